// The engine behind QuickBooksOnlineConnection (its "engine" field), written from the
// connection's calls: connection properties, session state, transactions and logging; plus
// statement execution: a command's statement runs through the part's statement classes (Execute: the statement
// factory of the engine's session, DirectStatement, the session's data-access chain), at whose end ConnectionProxy
// runs the part's operations (ScriptOperations.cs): a SELECT on a table reads the table's entities through
// ObjectSearchOperation (QueryBuilder translates the select list, the conditions on filterable columns and the
// ORDER BY into the service's query), a SELECT on a report reads the report through RunReportOperation,
// GetOAuthAccessToken runs OAuthTokenOperation and CreateTransactionListReport ReportSchemaBuilder. The engine
// evaluates the rows that come back as the SQL engine would: the whole WHERE, the ORDER BY and the select list.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.CData.QuickBooksOnline;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using EvdeFen.Sql;

namespace OAuthClient
{
	partial class ProviderEngine : IDataConnection, ILogger, IFunctionResolver
	{
		private readonly Dictionary<string, string> properties = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
		private ProviderConnectionBase listener;
		private bool connected;
		private bool inTransaction;
		internal int cacheTolerance;
		internal Hashtable LastResult = new Hashtable(StringComparer.OrdinalIgnoreCase);

		// ---- session and properties (called by the connection)

		public bool IsConnected() { return connected; }

		public void Connect()
		{
			if (connected) throw SQLiteException.ConvertToADONetException(SQLiteResult.BUSY);
			connected = true;
			((EnginePool)ProviderConnectionBase.dbFactory).Track(this);
			Log(2, "Connect", "Connected.");
		}

		public void Disconnect()
		{
			if (!connected) return;
			connected = false;
			inTransaction = false;
			if (dataConnection != null) dataConnection.Close();
			dataConnection = null;
			// Properties taken from the connection string are read again at the next Open.
			properties.Clear();
			((EnginePool)ProviderConnectionBase.dbFactory).Untrack(this);
		}

		public string GetConnectionProperty(string name) { string v; return properties.TryGetValue(name, out v) ? v : null; }
		public void SetConnectionProperty(string name, string value) { properties[name] = value; }
		public void SetPropertyValue(string name, object value) { properties[name] = value == null ? null : Convert.ToString(value, CultureInfo.InvariantCulture); }
		public ParameterList<string> ListConnectionPropertyNames() { ParameterList<string> names = new ParameterList<string>(); names.AddRange(properties.Keys); return names; }

		public int GetClientConnectionTimeout() { int t; return int.TryParse(GetConnectionProperty("Timeout"), out t) ? t : 60; }

		public void SetLogListener(ProviderConnectionBase connection) { listener = connection; }

		public void TransBegin(int isolationLevel) { if (inTransaction) throw new InvalidOperationException("A transaction is already open."); inTransaction = true; }
		public void TransSetAutoCommit() { properties["AutoCommit"] = inTransaction ? "false" : "true"; }
		public void TransCommit() { inTransaction = false; properties["AutoCommit"] = "true"; }
		public void TransRollback() { inTransaction = false; properties["AutoCommit"] = "true"; }

		/// <summary>The folder of the schemas of report tables: Location, else the connection's default location
		/// (where ReportSchemaBuilder writes them, ConnectionService).</summary>
		internal string GetLocation()
		{
			string location = GetConnectionProperty("Location");
			return StringHelper.IsNullOrEmpty(location) ? Definitions.Location(DataConnection()) : location;
		}

		// ---- IDataConnection, ILogger, IFunctionResolver

		public string GetCatalogName() { return "CData"; }
		public string GetSchemaName() { return "QuickBooksOnline"; }
		public TableInfo[] GetTables(string catalog, string schema) { return Definitions.Tables(GetLocation()).Where(t => !t.IsReport).ToArray(); }
		public TableInfo[] GetViews(string catalog, string schema) { return Definitions.Tables(GetLocation()).Where(t => t.IsReport).ToArray(); }
		public ColumnInfo[] GetColumns(string catalog, string schema, string table) { TableInfo t = Definitions.FindTable(table, GetLocation()); return t == null ? new ColumnInfo[0] : t.Columns.ToArray(); }
		public SpInfo[] GetProcedures(string catalog, string schema) { return Definitions.Procedures().ToArray(); }
		public SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure) { SpInfo p = Definitions.FindProcedure(procedure); return p == null ? new SpParameterInfo[0] : p.Parameters.ToArray(); }
		public void RegisterFunction(IFunction function) { SQLiteFunction.RegisterFunctionObject(function); }
		public IFunction ResolveFunction(string name) { IFunction f; lock (SQLiteFunction.Functions) return SQLiteFunction.Functions.TryGetValue(name, out f) ? f : null; }
		public IFunction GetRegisteredFunction(string name) { return ResolveFunction(name); }
		public void Register(IFunction function) { RegisterFunction(function); }
		public bool IsServerSideFunction(string tableName, string functionName) { IFunction f = ResolveFunction(functionName); return f != null && f.IsEvaluatedOnServer(); }
		public IFunctionResolver GetFunctionResolver() { return this; }
		public ILogger GetLogger() { return this; }

		public void Log(int logLevel, string code, string message)
		{
			int verbosity;
			if (!int.TryParse(GetConnectionProperty("Verbosity"), out verbosity)) verbosity = 1;
			if (logLevel > verbosity) return;
			string line = DateTime.Now.ToString("s", CultureInfo.InvariantCulture) + " [" + code + "] " + message;
			if (listener != null) listener.RaiseLog(logLevel, line);
			string logfile = GetConnectionProperty("Logfile");
			if (!string.IsNullOrEmpty(logfile)) File.AppendAllText(logfile, line + Environment.NewLine);
		}

		public void Log(int logLevel, string code, byte[] message) { Log(logLevel, code, Encoding.UTF8.GetString(message)); }
		public void Log(int logLevel, string code, string format, string[] args) { Log(logLevel, code, string.Format(CultureInfo.InvariantCulture, format, args)); }

		/// <summary>Checks the connection by reading the company's first account.</summary>
		public void TestConnection() { NewClient().Query("SELECT * FROM Account STARTPOSITION 1 MAXRESULTS 1", "Account"); }

		// ---- settings

		/// <summary>A setting from the connection property, then from Other ("name=value" pairs split by ';' or
		/// new lines), then from the QBO_OTHER environment variable in the same form.</summary>
		internal string Setting(string name)
		{
			string value = GetConnectionProperty(name);
			return !string.IsNullOrEmpty(value) ? value : OtherSetting(name, GetConnectionProperty("Other"));
		}

		/// <summary>A setting from the pairs of Other, then from those of the QBO_OTHER environment variable.</summary>
		internal static string OtherSetting(string name, string otherProperty)
		{
			foreach (string other in new[] { otherProperty, Environment.GetEnvironmentVariable("QBO_OTHER") })
			{
				if (string.IsNullOrEmpty(other)) continue;
				foreach (string pair in other.Split(';', '\n', '\r'))
				{
					int eq = pair.IndexOf('=');
					if (eq > 0 && string.Equals(pair.Substring(0, eq).Trim(), name, StringComparison.OrdinalIgnoreCase)) return pair.Substring(eq + 1).Trim();
				}
			}
			return null;
		}

		private QboClient NewClient() { return new QboClient(this); }

		// ---- execution

		/// <summary>Runs a command's statement as the part designed it: the statement factory of the engine's session
		/// (DataConnection(): BuildConnectionInfo, CacheCommandFactory.l) makes its statement (DirectStatement), whose
		/// Execute prepares it and hands it to the session's data-access chain, at whose end ConnectionProxy runs the
		/// operation of the table's or procedure's definition (ScriptOperations). The rows it gives back are
		/// evaluated here, as the SQL engine would (Evaluate). The outputs of a one-row result are kept (LastResult).</summary>
		public IResultSet Execute(SQLQuery query, QueryParameterCollection parameters, int timeout)
		{
			Log(2, "Execute", query.Text);
			LastResult = new Hashtable(StringComparer.OrdinalIgnoreCase);
			parameters = parameters ?? new QueryParameterCollection();
			BaseDataConnection session = DataConnection();
			DataStatementBase statement = session.BuildConnectionInfo().l(session, query.Parser.GetCallable() != null ? 4 : 1, query.Text);
			sourceError = null;
			IResultSet source;
			try { source = statement.Execute(parameters); }
			catch (CacheException e)
			{
				// The statement rethrows every failure as a CacheException of its message alone; a failure of the
				// source is reported as the source gave it (with the service's error code).
				if (sourceError != null && e.Message == sourceError.Message) throw sourceError;
				throw new QuickBooksOnlineException(e.Message, e, e.Code);
			}
			finally { sourceError = null; }
			ListResultSet result = Evaluate(query.Parser, parameters, source);
			if (result.RowCount == 1)
				for (int i = 0; i < result.Columns.Length; i++) LastResult[result.Columns[i].GetColumnName()] = result.Rows[0][i];
			return result;
		}

		/// <summary>The provider's error of the last statement run on the source, while a statement runs (set by
		/// the end of the chain, ScriptOperations).</summary>
		internal QuickBooksOnlineException sourceError;

		/// <summary>The statement's result from the rows its source gave: a procedure's outputs (Outputs), or a
		/// SELECT's table rows (ReadRows) filtered by the whole WHERE, sorted and projected.</summary>
		private ListResultSet Evaluate(SqlParser parser, QueryParameterCollection parameters, IResultSet source)
		{
			SqlStatement statement = parser.GetStatement();
			statement.BindParameters(parameters);
			if (statement.Type == StatementType.EXEC)
			{
				SpInfo proc = Definitions.FindProcedure(statement.Table.Name);
				if (proc == null) throw new QuickBooksOnlineException("The procedure " + statement.Table.Name + " does not exist.", null, null);
				return Outputs(proc, source);
			}
			SqlQueryStatement st = parser.GetSelect();
			TableInfo table = Definitions.FindTable(st.Table.Name, GetLocation());
			// The connection's own metadata tables (sys_tables...) are described by the rows MetadataDataAccess gives.
			if (table == null && ColumnInfoFactory.k(st.Table.Name) && source != null)
			{
				table = new TableInfo(st.Table.Name, null, null);
				table.Columns.AddRange(source.GetMetadata().Select(c => new ColumnInfo(c.GetColumnName(), c.GetColumnName()) { DataType = c.DataType ?? typeof(string), TableName = st.Table.Name }));
			}
			if (table == null) throw new QuickBooksOnlineException("The table " + st.Table.Name + " does not exist.", null, null);
			List<object[]> rows = ReadRows(table, source);
			// The whole WHERE is applied here, so conditions the service cannot take still filter.
			if (st.GetCriteria() != null) rows = rows.Where(r => Matches(table, r, st.GetCriteria())).ToList();
			foreach (SqlOrderSpec order in Enumerable.Reverse(st.GetOrderBy()))
			{
				int index = ColumnIndex(table, ((SqlColumn)order.GetExpr()).GetColumnName());
				Comparison<object[]> compare = (a, b) => CompareValues(a[index], b[index]);
				rows = (order.GetOrder() == SortOrder.Desc ? rows.OrderByDescending(r => r, Comparer<object[]>.Create(compare)) : rows.OrderBy(r => r, Comparer<object[]>.Create(compare))).ToList();
			}
			return Project(table, st.GetColumns(), rows);
		}

		private static ListResultSet Project(TableInfo table, List<SqlColumn> wanted, List<object[]> rows)
		{
			if (wanted.Count == 1 && wanted[0] is SqlWildcardColumn) return new ListResultSet(table.Columns.ToArray(), rows, -1);
			List<int> indexes = new List<int>();
			foreach (SqlColumn c in wanted)
			{
				if (c is SqlFormulaColumn) throw new QuickBooksOnlineException("Functions are not supported in the select list: " + c.GetColumnName() + ".", null, null);
				if (c is SqlWildcardColumn) indexes.AddRange(Enumerable.Range(0, table.Columns.Count));
				else indexes.Add(ColumnIndex(table, c.GetColumnName()));
			}
			ColumnInfo[] columns = indexes.Select(i => table.Columns[i]).ToArray();
			return new ListResultSet(columns, rows.Select(r => indexes.Select(i => r[i]).ToArray()).ToList(), -1);
		}

		private static int ColumnIndex(TableInfo table, string name)
		{
			int index = table.Columns.FindIndex(c => string.Equals(c.GetColumnName(), name, StringComparison.OrdinalIgnoreCase));
			if (index < 0) throw new QuickBooksOnlineException("The column " + name + " does not exist in " + table.Name + ".", null, null);
			return index;
		}

		private static bool Matches(TableInfo table, object[] row, SqlConditionNode node)
		{
			if (node is SqlCondition)
			{
				SqlCondition c = (SqlCondition)node;
				return c.GetLogicOp() == SqlLogicalOperator.And
					? Matches(table, row, (SqlConditionNode)c.GetLeft()) && Matches(table, row, (SqlConditionNode)c.GetRight())
					: Matches(table, row, (SqlConditionNode)c.GetLeft()) || Matches(table, row, (SqlConditionNode)c.GetRight());
			}
			if (node is SqlConditionNot) return !Matches(table, row, ((SqlConditionNot)node).GetCondition());
			SqlCriteria criteria = (SqlCriteria)node;
			int index = ColumnIndex(table, ((SqlColumn)criteria.GetLeft()).GetColumnName());
			object actual = row[index];
			ComparisonType op = criteria.GetOperator();
			if (op == ComparisonType.IS) return actual == null;
			if (op == ComparisonType.IS_NOT) return actual != null;
			object expected = criteria.GetRight() is SqlValueExpression ? ConvertValue(criteria.GetRight().Evaluate().Value, table.Columns[index].DataType) : null;
			if (actual == null || expected == null) return false;
			if (op == ComparisonType.LIKE)
				return LikeMatcher.IsMatch(Convert.ToString(actual, CultureInfo.InvariantCulture), StringHelper.PrepareLikePattern(expected.ToString()));
			int cmp = CompareValues(actual, expected);
			switch (op)
			{
				case ComparisonType.EQUAL: return cmp == 0;
				case ComparisonType.NOT_EQUAL: return cmp != 0;
				case ComparisonType.SMALLER: return cmp < 0;
				case ComparisonType.SMALLER_EQUAL: return cmp <= 0;
				case ComparisonType.BIGGER: return cmp > 0;
				default: return cmp >= 0;
			}
		}

		private static int CompareValues(object a, object b)
		{
			if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
			if (a is string || b is string) return string.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase);
			return ((IComparable)a).CompareTo(Convert.ChangeType(b, a.GetType(), CultureInfo.InvariantCulture));
		}

		/// <summary>A value given in a statement or read from the service, as the column's type. Dates in
		/// statements come as the caller wrote them: ISO, the provider's culture, or the caller's culture.</summary>
		internal static object ConvertValue(object value, Type type)
		{
			if (value == null || value is DBNull) return null;
			if (type == typeof(string)) return value is DateTime ? ((DateTime)value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
			if (type.IsInstanceOfType(value)) return value;
			string text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim();
			if (text.Length == 0) return null;
			if (type == typeof(DateTime))
			{
				DateTime date;
				if (DateTime.TryParseExact(text, new[] { "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ssK", "yyyy-MM-ddTHH:mm:ss.fffK", "yyyy-MM-ddTHH:mm:ss" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out date)
					|| DateTime.TryParse(text, CultureHandler.Culture, DateTimeStyles.None, out date)
					|| DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out date)) return date;
				throw new FormatException("Not a date: " + text);
			}
			if (type == typeof(bool)) return text == "1" || string.Equals(text, "true", StringComparison.OrdinalIgnoreCase);
			return Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
		}
	}

	/// <summary>Rows held in memory, read forward by the data reader.</summary>
	class ListResultSet : IResultSet
	{
		internal readonly ColumnInfo[] Columns;
		internal readonly List<object[]> Rows;
		private readonly int rowsAffected;
		private int current = -1;
		private readonly List<INextPageWatcher> watchers = new List<INextPageWatcher>();

		public ListResultSet(ColumnInfo[] columns, List<object[]> rows, int rowsAffected) { Columns = columns; Rows = rows; this.rowsAffected = rowsAffected; }

		public int RowCount { get { return Rows.Count; } }
		public bool Previous() { if (current <= 0) return false; current--; return true; }
		public bool Next() { if (current + 1 >= Rows.Count) { current = Rows.Count; return false; } current++; return true; }
		public bool Absolute(int row) { if (row < 0 || row >= Rows.Count) return false; current = row; return true; }
		public void Close() { current = Rows.Count; }
		public ColumnInfo[] GetMetadata() { return Columns; }
		public object GetValue(int colIndex)
		{
			if (current < 0 || current >= Rows.Count) throw new InvalidOperationException("No current row; call Read first.");
			return Rows[current][colIndex];
		}
		public object GetValue(int colIndex, int dataType) { return GetValue(colIndex); }
		public int GetColumnCount() { return Columns.Length; }
		public int GetRowsAffected() { return rowsAffected; }
		public void AddNextPageWatcher(INextPageWatcher watcher) { watchers.Add(watcher); }
	}
}
