// The public ADO.NET classes of the provider that frmQuickBooksOnline uses besides the connection:
// command, parameters, reader, adapter, factory, transaction, exception and log event arguments.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using EvdeFen.Sql;
using OAuthClient;

namespace System.Data.CData.QuickBooksOnline
{
	/// <summary>A statement (CommandType.Text) or a procedure (CommandType.StoredProcedure) run on a QuickBooksOnlineConnection.</summary>
	public class QuickBooksOnlineCommand : DbCommand
	{
		/// <summary>
		/// The one connection field behind both Connection and DbConnection; Run throws
		/// InvalidOperationException while it is null, and setting it through DbConnection casts,
		/// so a connection of another type throws InvalidCastException there.
		/// </summary>
		private QuickBooksOnlineConnection connection;
		/// <summary>
		/// A single collection for the command's whole life; each Run copies its items into a fresh
		/// QueryParameterCollection, so later changes apply to the next run.
		/// </summary>
		private readonly QuickBooksOnlineParameterCollection parameters = new QuickBooksOnlineParameterCollection();

		public QuickBooksOnlineCommand() : this("", null) { }
		public QuickBooksOnlineCommand(string commandText) : this(commandText, null) { }
		/// <summary>
		/// The shorter constructors pass empty text and no connection; every command starts as Text
		/// with a 60-second timeout and no row source update.
		/// </summary>
		public QuickBooksOnlineCommand(string commandText, QuickBooksOnlineConnection connection)
		{
			CommandText = commandText;
			this.connection = connection;
			CommandType = CommandType.Text;
			// The timeout is handed to the engine's Execute unchanged on each run.
			CommandTimeout = 60;
			UpdatedRowSource = UpdateRowSource.None;
		}

		public override string CommandText { get; set; }
		public override int CommandTimeout { get; set; }
		public override CommandType CommandType { get; set; }
		public override bool DesignTimeVisible { get; set; }
		public override UpdateRowSource UpdatedRowSource { get; set; }

		public new QuickBooksOnlineConnection Connection { get { return connection; } set { connection = value; } }
		protected override DbConnection DbConnection { get { return connection; } set { connection = (QuickBooksOnlineConnection)value; } }
		public new QuickBooksOnlineParameterCollection Parameters { get { return parameters; } }
		protected override DbParameterCollection DbParameterCollection { get { return parameters; } }
		protected override DbTransaction DbTransaction { get; set; }

		public override void Cancel() { }
		public override void Prepare() { }
		protected override DbParameter CreateDbParameter() { return new QuickBooksOnlineParameter(); }
		public new QuickBooksOnlineParameter CreateParameter() { return new QuickBooksOnlineParameter(); }

		/// <summary>Runs the statement. The program never opens its connections itself, so a closed
		/// connection is opened here and closed again with the reader.</summary>
		private IResultSet Run(out bool openedHere)
		{
			// openedHere is set before any work, so the caller learns whether the connection was
			// opened by this call even when the reader is what must later close it.
			if (connection == null) throw new InvalidOperationException("The command has no connection.");
			openedHere = connection.State != ConnectionState.Open;
			if (openedHere) connection.Open();
			try
			{
				// The license check runs after opening; when it throws, the catch below closes a
				// connection opened here.
				connection.CheckLicense();
				QueryParameterCollection values = new QueryParameterCollection();
				// Only name and value travel on, in collection order; DbType, Direction and Size
				// are not passed to the engine.
				foreach (QuickBooksOnlineParameter p in parameters) values.Add(p.ParameterName, p.Value);
				// A stored procedure differs from a statement only by the flag given to SQLQuery;
				// the same text and parameters go either way.
				return connection.engine.Execute(new SQLQuery(CommandText, CommandType == CommandType.StoredProcedure), values, CommandTimeout);
			}
			catch (Exception e)
			{
				// A connection the caller had opened stays open after a failure; only one opened
				// by this call is closed before the error is converted and rethrown.
				if (openedHere) connection.Close();
				throw SQLiteException.ConvertToADONetException(e);
			}
		}

		public new QuickBooksOnlineDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }

		public new QuickBooksOnlineDataReader ExecuteReader(CommandBehavior behavior)
		{
			bool openedHere;
			IResultSet result = Run(out openedHere);
			// The reader gets the connection to close when this call opened it or the caller asked
			// for CloseConnection; otherwise it gets null and Close leaves the connection alone.
			// For example, a closed connection with CommandBehavior.Default is opened here and
			// closed by the reader.
			return new QuickBooksOnlineDataReader(result, openedHere || (behavior & CommandBehavior.CloseConnection) != 0 ? connection : null);
		}

		protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }

		public override int ExecuteNonQuery()
		{
			// The reader is disposed right after RecordsAffected is read, which also closes a
			// connection opened for this call.
			using (QuickBooksOnlineDataReader reader = ExecuteReader()) return reader.RecordsAffected;
		}

		public override object ExecuteScalar()
		{
			// Yields the first column of the first row, null when there is no row or no column,
			// and DBNull.Value when that value is null, since GetValue maps null to DBNull.
			using (QuickBooksOnlineDataReader reader = ExecuteReader()) return reader.Read() && reader.FieldCount > 0 ? reader.GetValue(0) : null;
		}
	}

	public class QuickBooksOnlineParameter : DbParameter
	{
		private string name = "";
		private object value;

		/// <summary>
		/// New parameters are inputs typed String until a value sets another type.
		/// </summary>
		public QuickBooksOnlineParameter() { Direction = ParameterDirection.Input; DbType = DbType.String; }
		public QuickBooksOnlineParameter(string parameterName, object value) : this() { ParameterName = parameterName; Value = value; }

		public override DbType DbType { get; set; }
		public override ParameterDirection Direction { get; set; }
		public override bool IsNullable { get; set; }
		/// <summary>
		/// A null name is kept as an empty string, so IndexOf never normalizes a null name.
		/// </summary>
		public override string ParameterName { get { return name; } set { name = value ?? ""; } }
		public override int Size { get; set; }
		public override string SourceColumn { get; set; }
		public override bool SourceColumnNullMapping { get; set; }
		public override DataRowVersion SourceVersion { get; set; }

		public override object Value
		{
			get { return value; }
			set
			{
				this.value = value;
				// Setting a value infers its DbType: DateTime, decimal or double, int or long, and
				// bool each pick a type; any other value, null included, keeps the type already
				// set. For example, Value = 5 then Value = "x" leaves DbType.Int64.
				if (value is DateTime) DbType = DbType.DateTime;
				else if (value is decimal || value is double) DbType = DbType.Decimal;
				else if (value is int || value is long) DbType = DbType.Int64;
				else if (value is bool) DbType = DbType.Boolean;
			}
		}

		/// <summary>
		/// Returns to the String default that the constructor sets.
		/// </summary>
		public override void ResetDbType() { DbType = DbType.String; }
	}

	public class QuickBooksOnlineParameterCollection : DbParameterCollection
	{
		private readonly List<QuickBooksOnlineParameter> items = new List<QuickBooksOnlineParameter>();

		/// <summary>
		/// Duplicates are not checked; two parameters of one name are both kept and both sent.
		/// </summary>
		public QuickBooksOnlineParameter Add(QuickBooksOnlineParameter parameter) { items.Add(parameter); return parameter; }
		public QuickBooksOnlineParameter AddWithValue(string name, object value) { return Add(new QuickBooksOnlineParameter(name, value)); }

		/// <summary>
		/// The object overload casts, so anything but a QuickBooksOnlineParameter throws
		/// InvalidCastException; it returns the new item's index.
		/// </summary>
		public override int Add(object value) { items.Add((QuickBooksOnlineParameter)value); return items.Count - 1; }
		public override void AddRange(Array values) { foreach (object v in values) Add(v); }
		public override void Clear() { items.Clear(); }
		public override bool Contains(object value) { return items.Contains(value as QuickBooksOnlineParameter); }
		public override bool Contains(string value) { return IndexOf(value) >= 0; }
		public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
		public override int Count { get { return items.Count; } }
		public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
		public override int IndexOf(object value) { return items.IndexOf(value as QuickBooksOnlineParameter); }
		public override int IndexOf(string parameterName)
		{
			// Both the wanted name and each stored name go through
			// QueryParameterCollection.Normalize and are compared ignoring case; the first match
			// wins and -1 means none.
			string wanted = QueryParameterCollection.Normalize(parameterName);
			return items.FindIndex(p => string.Equals(QueryParameterCollection.Normalize(p.ParameterName), wanted, StringComparison.OrdinalIgnoreCase));
		}
		public override void Insert(int index, object value) { items.Insert(index, (QuickBooksOnlineParameter)value); }
		public override bool IsFixedSize { get { return false; } }
		public override bool IsReadOnly { get { return false; } }
		public override bool IsSynchronized { get { return false; } }
		public override void Remove(object value) { items.Remove(value as QuickBooksOnlineParameter); }
		public override void RemoveAt(int index) { items.RemoveAt(index); }
		/// <summary>
		/// A name not in the collection gives index -1, which List.RemoveAt rejects with
		/// ArgumentOutOfRangeException.
		/// </summary>
		public override void RemoveAt(string parameterName) { RemoveAt(IndexOf(parameterName)); }
		public override object SyncRoot { get { return items; } }
		protected override DbParameter GetParameter(int index) { return items[index]; }
		/// <summary>
		/// Unlike the removing and setting overloads, a missing name here yields null.
		/// </summary>
		protected override DbParameter GetParameter(string parameterName) { int i = IndexOf(parameterName); return i < 0 ? null : items[i]; }
		protected override void SetParameter(int index, DbParameter value) { items[index] = (QuickBooksOnlineParameter)value; }
		/// <summary>
		/// As with RemoveAt by name, a missing name gives -1 and the list indexer throws
		/// ArgumentOutOfRangeException.
		/// </summary>
		protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (QuickBooksOnlineParameter)value; }
	}

	/// <summary>Reads the rows of a statement's result forward only.</summary>
	public class QuickBooksOnlineDataReader : DbDataReader
	{
		private readonly IResultSet result;
		/// <summary>
		/// The connection Close also closes; null when the command left it to the caller.
		/// </summary>
		private readonly QuickBooksOnlineConnection closeWith;
		private readonly ColumnInfo[] columns;
		private bool closed;

		internal QuickBooksOnlineDataReader(IResultSet result, QuickBooksOnlineConnection closeWith)
		{
			this.result = result;
			this.closeWith = closeWith;
			// The column metadata is read once here; FieldCount, names, types and the schema table
			// all come from this array.
			columns = result.GetMetadata();
		}

		/// <summary>
		/// After Close, Read returns false without asking the result again.
		/// </summary>
		public override bool Read() { return !closed && result.Next(); }
		public override bool NextResult() { return false; }
		public override int FieldCount { get { return columns.Length; } }
		public override int Depth { get { return 0; } }
		/// <summary>
		/// Counts the rows through the result as a ListResultSet, independent of how far Read has
		/// moved.
		/// </summary>
		public override bool HasRows { get { return ((ListResultSet)result).RowCount > 0; } }
		public override bool IsClosed { get { return closed; } }
		public override int RecordsAffected { get { return result.GetRowsAffected(); } }

		public override void Close()
		{
			// The closed flag is set first, so a second Close, such as from Dispose after an
			// explicit Close, returns without closing the result or connection again.
			if (closed) return;
			closed = true;
			result.Close();
			if (closeWith != null) closeWith.Close();
		}

		public override string GetName(int ordinal) { return columns[ordinal].GetColumnName(); }
		public override Type GetFieldType(int ordinal) { return columns[ordinal].DataType; }
		public override string GetDataTypeName(int ordinal) { return GetFieldType(ordinal).Name; }

		public override int GetOrdinal(string name)
		{
			// The first column whose name matches ignoring case is taken; no match throws
			// IndexOutOfRangeException.
			for (int i = 0; i < columns.Length; i++)
				if (string.Equals(columns[i].GetColumnName(), name, StringComparison.OrdinalIgnoreCase)) return i;
			throw new IndexOutOfRangeException("No column named " + name + ".");
		}

		/// <summary>
		/// A null from the result becomes DBNull.Value, as DataTable.Load and ExecuteScalar see it.
		/// </summary>
		public override object GetValue(int ordinal) { return result.GetValue(ordinal) ?? DBNull.Value; }
		public override object this[int ordinal] { get { return GetValue(ordinal); } }
		public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }

		public override int GetValues(object[] values)
		{
			// Copies only as many values as both the array and the row hold; for example, a 3-slot
			// array on a 5-column row fills 3 and returns 3.
			int n = Math.Min(values.Length, FieldCount);
			for (int i = 0; i < n; i++) values[i] = GetValue(i);
			return n;
		}

		/// <summary>
		/// Tests the raw value for null rather than the DBNull that GetValue hands out.
		/// </summary>
		public override bool IsDBNull(int ordinal) { return result.GetValue(ordinal) == null; }
		public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture); }
		/// <summary>
		/// The Guid is parsed from the column's string form.
		/// </summary>
		public override Guid GetGuid(int ordinal) { return new Guid(GetString(ordinal)); }
		public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture); }
		public override string GetString(int ordinal) { return Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture); }

		public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
		{
			byte[] data = (byte[])GetValue(ordinal);
			// A null buffer asks only for the total length of the value.
			if (buffer == null) return data.Length;
			// Copies at most length bytes from dataOffset; for example, 10 bytes of data, offset 4
			// and length 8 copy 6.
			int n = (int)Math.Min(length, data.Length - dataOffset);
			Array.Copy(data, dataOffset, buffer, bufferOffset, n);
			return n;
		}

		public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
		{
			string data = GetString(ordinal);
			// As with GetBytes, a null buffer returns the whole string's length, and a copy stops
			// at the end of the string.
			if (buffer == null) return data.Length;
			int n = (int)Math.Min(length, data.Length - dataOffset);
			data.CopyTo((int)dataOffset, buffer, bufferOffset, n);
			return n;
		}

		/// <summary>
		/// The enumerator does not close the reader when it finishes.
		/// </summary>
		public override IEnumerator GetEnumerator() { return new DbEnumerator(this, false); }

		/// <summary>The schema DataTable.Load reads: one row per column with its name, ordinal, type and key flag.</summary>
		public override DataTable GetSchemaTable()
		{
			// The schema table holds the SchemaTableColumn names that DataTable.Load reads to
			// build its columns.
			DataTable schema = new DataTable("SchemaTable");
			schema.Columns.Add(SchemaTableColumn.ColumnName, typeof(string));
			schema.Columns.Add(SchemaTableColumn.ColumnOrdinal, typeof(int));
			schema.Columns.Add(SchemaTableColumn.ColumnSize, typeof(int));
			schema.Columns.Add(SchemaTableColumn.DataType, typeof(Type));
			schema.Columns.Add(SchemaTableColumn.AllowDBNull, typeof(bool));
			schema.Columns.Add(SchemaTableColumn.IsKey, typeof(bool));
			schema.Columns.Add(SchemaTableColumn.IsUnique, typeof(bool));
			schema.Columns.Add(SchemaTableColumn.BaseColumnName, typeof(string));
			schema.Columns.Add(SchemaTableColumn.BaseTableName, typeof(string));
			// Every column is reported nullable, not a key, not unique and with size -1; its base
			// name is its own name and its base table is from its metadata.
			for (int i = 0; i < columns.Length; i++)
				schema.Rows.Add(columns[i].GetColumnName(), i, -1, columns[i].DataType, true, false, false, columns[i].GetColumnName(), columns[i].GetTableName());
			return schema;
		}
	}

	public class QuickBooksOnlineDataAdapter : DbDataAdapter
	{
		public QuickBooksOnlineDataAdapter() { }
		public QuickBooksOnlineDataAdapter(QuickBooksOnlineCommand selectCommand) { SelectCommand = selectCommand; }
		public QuickBooksOnlineDataAdapter(string selectCommandText, QuickBooksOnlineConnection connection) { SelectCommand = new QuickBooksOnlineCommand(selectCommandText, connection); }
		public QuickBooksOnlineDataAdapter(string selectCommandText, string connectionString) : this(selectCommandText, new QuickBooksOnlineConnection(connectionString)) { }

		/// <summary>
		/// Reads back the base SelectCommand cast to this provider's command, so one of another
		/// type throws InvalidCastException.
		/// </summary>
		public new QuickBooksOnlineCommand SelectCommand { get { return (QuickBooksOnlineCommand)base.SelectCommand; } set { base.SelectCommand = value; } }

		public event RowUpdatedEventHandler RowUpdated;
		public event RowUpdatingEventHandler RowUpdating;

		/// <summary>
		/// Each event's handler is copied to a local before the null check so it cannot become null
		/// between check and call.
		/// </summary>
		protected override void OnRowUpdated(RowUpdatedEventArgs value) { RowUpdatedEventHandler h = RowUpdated; if (h != null) h(this, value); }
		protected override void OnRowUpdating(RowUpdatingEventArgs value) { RowUpdatingEventHandler h = RowUpdating; if (h != null) h(this, value); }
		/// <summary>
		/// Update events carry this provider's own event argument types.
		/// </summary>
		protected override RowUpdatedEventArgs CreateRowUpdatedEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
		{ return new TemplateRowUpdatedEventArgs(dataRow, command, statementType, tableMapping); }
		protected override RowUpdatingEventArgs CreateRowUpdatingEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
		{ return new TemplateRowUpdatingEventArgs(dataRow, command, statementType, tableMapping); }
	}

	class TemplateRowUpdatedEventArgs : RowUpdatedEventArgs
	{
		public TemplateRowUpdatedEventArgs(DataRow row, IDbCommand command, StatementType type, DataTableMapping mapping) : base(row, command, type, mapping) { }
	}

	class TemplateRowUpdatingEventArgs : RowUpdatingEventArgs
	{
		public TemplateRowUpdatingEventArgs(DataRow row, IDbCommand command, StatementType type, DataTableMapping mapping) : base(row, command, type, mapping) { }
	}

	public sealed class QuickBooksOnlineProviderFactory : DbProviderFactory
	{
		/// <summary>
		/// One shared instance serves every caller; each Create method returns a new object.
		/// </summary>
		public static readonly QuickBooksOnlineProviderFactory Instance = new QuickBooksOnlineProviderFactory();
		public override DbCommand CreateCommand() { return new QuickBooksOnlineCommand(); }
		public override DbConnection CreateConnection() { return new QuickBooksOnlineConnection(); }
		public override DbConnectionStringBuilder CreateConnectionStringBuilder() { return new QuickBooksOnlineConnectionStringBuilder(); }
		public override DbDataAdapter CreateDataAdapter() { return new QuickBooksOnlineDataAdapter(); }
		public override DbParameter CreateParameter() { return new QuickBooksOnlineParameter(); }
	}

	/// <summary>A transaction; commit and rollback go to the connection, which ends them on the engine when SupportTransaction is on.</summary>
	public class QuickBooksOnlineTransaction : DbTransaction
	{
		private readonly QuickBooksOnlineConnection connection;
		private readonly IsolationLevel level;

		/// <summary>
		/// A transaction made without a level reports IsolationLevel.Unspecified.
		/// </summary>
		internal QuickBooksOnlineTransaction(QuickBooksOnlineConnection connection) : this(connection, IsolationLevel.Unspecified) { }
		internal QuickBooksOnlineTransaction(QuickBooksOnlineConnection connection, IsolationLevel level) { this.connection = connection; this.level = level; }

		protected override DbConnection DbConnection { get { return connection; } }
		public override IsolationLevel IsolationLevel { get { return level; } }
		/// <summary>
		/// Commit and Rollback only forward to the connection, which holds the transaction state.
		/// </summary>
		public override void Commit() { connection.CommitTransaction(); }
		public override void Rollback() { connection.RollbackTransaction(); }
	}

	/// <summary>An error of the provider or of the service; Code is the service's error code when it gave one.</summary>
	[Serializable]
	public class QuickBooksOnlineException : DbException
	{
		/// <summary>
		/// Code is the error code the service returned, when it returned one.
		/// </summary>
		public QuickBooksOnlineException(string message, Exception inner, string code) : base(message, inner) { Code = code; }
		public string Code { get; private set; }
	}

	public class QuickBooksOnlineLogEventArgs : EventArgs
	{
		/// <summary>
		/// Level and Message are fixed when the event arguments are made.
		/// </summary>
		public QuickBooksOnlineLogEventArgs(int level, string message) { Level = level; Message = message; }
		public int Level { get; private set; }
		public string Message { get; private set; }
	}
}
