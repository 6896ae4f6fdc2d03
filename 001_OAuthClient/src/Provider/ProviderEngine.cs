// The engine behind QuickBooksOnlineConnection (its "engine" field), written from the
// connection's calls: connection properties, session state, transactions and logging; plus
// statement execution: a SELECT on a table reads the table's entities through ObjectSearchOperation
// (QueryBuilder translates the select list, the conditions on filterable columns and the ORDER BY into
// the service's query; the whole WHERE and ORDER BY are applied to the rows here), a SELECT on a report
// reads the report through RunReportOperation, GetOAuthAccessToken runs OAuthTokenOperation (see
// OperationJoin.cs), and CreateTransactionListReport creates a report definition.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.CData.QuickBooksOnline;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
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

		internal string GetLocation() { return GetConnectionProperty("Location"); }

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
			if (!string.IsNullOrEmpty(value)) return value;
			foreach (string other in new[] { GetConnectionProperty("Other"), Environment.GetEnvironmentVariable("QBO_OTHER") })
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

		public IResultSet Execute(SQLQuery query, QueryParameterCollection parameters, int timeout)
		{
			SqlStatement st = query.Parser.GetStatement();
			Log(2, "Execute", query.Text);
			st.BindParameters(parameters);
			ListResultSet result = st.Type == StatementType.EXEC ? ExecuteProcedure(st, parameters) : ExecuteSelect(query.Parser);
			LastResult = new Hashtable(StringComparer.OrdinalIgnoreCase);
			if (result.RowCount == 1)
				for (int i = 0; i < result.Columns.Length; i++) LastResult[result.Columns[i].GetColumnName()] = result.Rows[0][i];
			return result;
		}

		private ListResultSet ExecuteSelect(SqlParser parser)
		{
			SqlQueryStatement st = parser.GetSelect();
			TableInfo table = Definitions.FindTable(st.Table.Name, GetLocation());
			if (table == null) throw new QuickBooksOnlineException("The table " + st.Table.Name + " does not exist.", null, null);
			// A report is read by RunReportOperation, a table's entities by ObjectSearchOperation (see OperationJoin.cs).
			List<object[]> rows = table.IsReport ? RunReport(table) : Search(table, parser);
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
				return Regex.IsMatch(Convert.ToString(actual, CultureInfo.InvariantCulture), "^" + Regex.Escape(expected.ToString()).Replace("%", ".*").Replace("_", ".") + "$", RegexOptions.IgnoreCase);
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

		// ---- procedures

		private ListResultSet ExecuteProcedure(SqlStatement st, QueryParameterCollection parameters)
		{
			SpInfo proc = Definitions.FindProcedure(st.Table.Name);
			if (proc == null) throw new QuickBooksOnlineException("The procedure " + st.Table.Name + " does not exist.", null, null);
			Dictionary<string, object> inputs = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
			foreach (SpParameterInfo p in proc.Parameters.Where(p => !p.IsOutput))
			{
				object value = null;
				KeyValuePair<string, SqlExpression> arg = st.Arguments.FirstOrDefault(a => string.Equals(a.Key, p.Name, StringComparison.OrdinalIgnoreCase));
				if (arg.Value != null) value = arg.Value is SqlValueExpression ? arg.Value.Evaluate().Value : null;
				else parameters.TryGet(p.Name, out value);
				value = ConvertValue(value ?? p.DefaultValue, p.DataType);
				if (value == null && p.Required) throw new QuickBooksOnlineException("The procedure " + proc.Name + " needs the input " + p.Name + ".", null, null);
				inputs[p.Name] = value;
			}
			ColumnInfo[] outputs = proc.Parameters.Where(p => p.IsOutput).Select(p => new ColumnInfo(p.Name, p.Name) { DataType = p.DataType, TableName = proc.Name }).ToArray();
			Dictionary<string, object> result;
			if (proc.Operation == "oauth") result = GetAccessToken(inputs);
			else if (proc.Operation == "createreport") result = CreateReport(proc, inputs);
			else throw new QuickBooksOnlineException("The procedure " + proc.Name + " has an unknown operation " + proc.Operation + ".", null, null);
			object[] row = outputs.Select(c => { object v; return result.TryGetValue(c.GetColumnName(), out v) ? v : null; }).ToArray();
			return new ListResultSet(outputs, new List<object[]> { row }, 1);
		}

		/// <summary>Writes the definition of a report table: the report it reads, the inputs of QuickBooksReport
		/// that the procedure's inputs give (param: the name QuickBooksReport reads), and the report's columns as
		/// QuickBooksReport names them (path: the output of a row that holds the column's value); to Location
		/// when it is set (else it is kept for this process).</summary>
		private Dictionary<string, object> CreateReport(SpInfo proc, Dictionary<string, object> inputs)
		{
			string name = Convert.ToString(inputs["ReportName"], CultureInfo.InvariantCulture);
			List<KeyValuePair<string, string>> reportInputs = new List<KeyValuePair<string, string>>();
			foreach (SpParameterInfo p in proc.Parameters.Where(p => p.ServiceName != null))
			{
				object value = inputs[p.Name];
				if (value == null) continue;
				reportInputs.Add(new KeyValuePair<string, string>(p.ServiceName, value is DateTime ? ((DateTime)value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture)));
			}
			List<string> columns = NewClient().ReportColumns(proc.Report, reportInputs);
			XmlDocument doc = new XmlDocument();
			XmlElement root = doc.CreateElement("table");
			root.SetAttribute("name", name);
			root.SetAttribute("report", proc.Report);
			doc.AppendChild(root);
			foreach (KeyValuePair<string, string> input in reportInputs)
			{
				XmlElement param = doc.CreateElement("param");
				param.SetAttribute("name", input.Key);
				param.SetAttribute("value", input.Value);
				root.AppendChild(param);
			}
			for (int i = 0; i < columns.Count; i++)
			{
				XmlElement column = doc.CreateElement("column");
				column.SetAttribute("name", columns[i]);
				column.SetAttribute("path", "ColumnValue" + (i + 1));
				root.AppendChild(column);
			}
			string file = Definitions.SaveReport(GetLocation(), name, doc);
			Log(2, "CreateReport", "Report table " + name + (file == null ? " kept in memory." : " written to " + file + "."));
			return new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase) { { "Success", true }, { "FileName", file } };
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
