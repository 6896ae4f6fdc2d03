/*
 * Builds and caches parameterized INSERT, UPDATE, DELETE and SELECT text for the current cache
 * table from a result set's column metadata, and compares a cache table with its source table.
 * CachedCommandBuilder builds each statement once, on the first matching Get*Command call, and
 * records which result-set column feeds each "p" parameter in order. Later calls reuse the cached
 * command, clear its parameters and refill parameterTypes, which GetResults exposes. FormulaCache
 * keeps formulas for select columns named in jsonFunctionNames. CacheChecker reads rows from both
 * sides, keys each row by an encoded string of its values, sorts mismatches into three lists and
 * optionally refreshes or deletes rows.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient {
	sealed class CachedCommandBuilder {
		private string insertText;
		private string updateText;
		private string deleteText;
		private string selectText;
		private DbCommand insertCommand;
		private DbCommand updateCommand;
		private DbCommand deleteCommand;
		private DbCommand selectCommand;
		/// <summary>
		/// Result-set column positions in parameter order, one list per statement; filled by the
		/// Build*Text methods and read by LoadParameterTypes on every Get*Command call.
		/// </summary>
		private ParameterList<int> insertIndexes;
		private ParameterList<int> updateIndexes;
		private ParameterList<int> deleteIndexes;
		private ParameterList<int> selectIndexes;
		private DataReplicator replicator;
		private ParameterList<CacheParameter> parameterTypes;
		private CacheDataAccess dataAccess;
		private CacheConnection connection;
		/// <summary>
		/// A one-element array so BuildUpdateText can set it through its parameter; true when the
		/// last built update text had no non-key column to set.
		/// </summary>
		private bool[] needRefresh;
		private CacheDictionary<string, int> columnPositions = new CacheDictionary<string, int>();
		public CachedCommandBuilder(CacheDataAccess dataAccess) {
			this.dataAccess = dataAccess;
			connection = dataAccess.GetCacheConnection();
			parameterTypes = new ParameterList<CacheParameter>();
			needRefresh = new Boolean[] { false };
		}
		/// <summary>
		/// Nulling the fields makes the next Get*Command call rebuild its text and column indexes
		/// from the result set it is given; the old text strings stay readable until then.
		/// </summary>
		public void DisposeCommands() {
			if (insertCommand != null) { insertCommand.Dispose(); }
			if (updateCommand != null) { updateCommand.Dispose(); }
			if (deleteCommand != null) { deleteCommand.Dispose(); }
			if (selectCommand != null) { selectCommand.Dispose(); }
			insertCommand = null;
			updateCommand = null;
			deleteCommand = null;
			selectCommand = null;
		}
		/// <summary>
		/// Stays false until GetUpdateCommand has built its text at least once.
		/// </summary>
		public bool HasUpdatedRows() {
			return needRefresh[0];
		}
		/// <summary>
		/// Refills parameterTypes with one CacheParameter per entry of columnIndexes, in that
		/// order, so entry k matches the k-th parameter marker in the statement text; each pairs
		/// the column's DbType with the replicator's value for the same column position.
		/// </summary>
		private void LoadParameterTypes(IResultSet resultSet, ParameterList<int> columnIndexes) {
			parameterTypes.Clear();
			ParameterList<CacheParameter> types;
			int column;
			int schemaIndex;
			DbType type;
			// The replicator is created on first use for the table current at that moment and
			// reused for every later call, but it rereads each new result set.
			if (replicator == null) {
				replicator = new DataReplicator(dataAccess, dataAccess.GetCurrentTable());
			}
			replicator.ReadResultSet(resultSet);
			types = replicator.GetParameters();
			for (column = 0; column < columnIndexes.Count(); column++) {
				schemaIndex = columnIndexes.Get(column);
				type = ResultSetHelper.GetColumnDbType(resultSet, schemaIndex);
				parameterTypes.Add(new CacheParameter(type, types.Get(schemaIndex).s()));
			}
		}
		public String GetInsertText() {
			return insertText;
		}
		public String GetUpdateText() {
			return updateText;
		}
		public String GetDeleteText() {
			return deleteText;
		}
		public String GetSelectText() {
			return selectText;
		}
		public DbCommand GetInsertCommand(IResultSet resultSet) {
			// The text and indexes are built only when no command is cached, so every later call
			// keeps the column layout of the first result set until DisposeCommands runs.
			if (insertCommand == null) {
				insertIndexes = new ParameterList<int>();
				insertText = BuildInsertText(resultSet, insertIndexes);
				insertCommand = connection.N(insertText, true);
			}
			// Parameters are cleared on every call, so callers add them again each time in the
			// order GetResults gives.
			insertCommand.Parameters.Clear();
			LoadParameterTypes(resultSet, insertIndexes);
			return insertCommand;
		}
		public DbCommand GetUpdateCommand(IResultSet resultSet) {
			if (updateCommand == null) {
				updateIndexes = new ParameterList<int>();
				updateText = BuildUpdateText(resultSet, updateIndexes, needRefresh);
				updateCommand = connection.N(updateText, true);
			}
			updateCommand.Parameters.Clear();
			LoadParameterTypes(resultSet, updateIndexes);
			return updateCommand;
		}
		public DbCommand GetDeleteCommand(IResultSet resultSet) {
			if (deleteCommand == null) {
				deleteIndexes = new ParameterList<int>();
				deleteText = this.BuildDeleteText(resultSet, deleteIndexes);
				deleteCommand = connection.N(deleteText, true);
			}
			deleteCommand.Parameters.Clear();
			LoadParameterTypes(resultSet, deleteIndexes);
			return deleteCommand;
		}
		public DbCommand GetSelectCommand(IResultSet resultSet) {
			// When the result set has no key column, BuildSelectText returns null and the command
			// stays null, so each later call tries the build again with a fresh index list and
			// returns null.
			if (selectCommand == null) {
				selectIndexes = new ParameterList<int>();
				selectText = BuildSelectText(resultSet, selectIndexes);
				if (selectText != null) {
					selectCommand = connection.N(selectText, true);
				}
			}
			if (selectCommand != null) {
				selectCommand.Parameters.Clear();
				LoadParameterTypes(resultSet, selectIndexes);
			}
			return selectCommand;
		}
		public ParameterList<CacheParameter> GetResults() {
			return parameterTypes;
		}
		/// <summary>
		/// Example: key columns at positions 0 and 2 with aliases Id and Ver give SELECT * FROM
		/// &lt;table&gt; WHERE &lt;Id&gt;=&lt;marker&gt;p0 AND &lt;Ver&gt;=&lt;marker&gt;p1, and
		/// primaryKeyIndexes becomes [0, 2].
		/// </summary>
		private String BuildSelectText(IResultSet resultSet, ParameterList<int> primaryKeyIndexes) {
			int columns = ResultSetHelper.GetColumnCount(resultSet);
			int column;
			for (column = 0; column < columns; ++column) {
				if (ResultSetHelper.IsKeyColumn(dataAccess, resultSet, column)) {
					primaryKeyIndexes.Add(column);
				}
			}
			if (primaryKeyIndexes.Count() <= 0) {
				return null;
			}
			SchemaXmlBuilder orderIdOnly = new SchemaXmlBuilder();
			string parameterMarker = connection.Su();
			orderIdOnly.Append("SELECT * FROM ").Append(connection.UU(dataAccess.GetCurrentTable())).Append(" WHERE ");
			int index = 0;
			for (column = 0; column < primaryKeyIndexes.Count(); column++) {
				if (column > 0) {
					orderIdOnly.Append(" AND ");
				}
				int primaryKeyIndex = primaryKeyIndexes.Get(column);
				string primaryKey = ResultSetHelper.GetColumnAlias2(resultSet, primaryKeyIndex);
				orderIdOnly.Append(ResultSetHelper.QuoteIdentifier(connection, primaryKey)).Append("=").Append(parameterMarker + "p" + index++);
			}
			string orderIdOnlyString = orderIdOnly.ToString();
			return orderIdOnlyString;
		}
		/// <summary>
		/// Non-key columns form the SET list and key columns the WHERE clause, with one running
		/// index, so key parameters follow the set parameters; for columns Id (key), Name, Qty the
		/// text is SET Name = &lt;marker&gt;p0, Qty = &lt;marker&gt;p1 WHERE Id = &lt;marker&gt;p2
		/// and parameterIndexes is [1, 2, 0].
		/// </summary>
		private String BuildUpdateText(IResultSet resultSet, ParameterList<int> parameterIndexes, Boolean[] needRefresh) {
			SchemaXmlBuilder sqlUpdate = new SchemaXmlBuilder();
			// Reset on every build so the flag reflects only the text built now.
			needRefresh[0] = false;
			string parameterMarker = connection.Su();
			int index = 0;
			sqlUpdate.Append("UPDATE ").Append(connection.UU(dataAccess.GetCurrentTable())).Append(" SET ");
			// keep track of the first time through in case there are no updateable columns and the record needs a refresh
			bool first = true;
			ParameterList<int> keyIndexes = new ParameterList<int>();
			int columns = ResultSetHelper.GetColumnCount(resultSet);
			for (int column = 0; column < columns; ++column) {
				if (!ResultSetHelper.IsColumnIgnored(resultSet, column)) {
					if (ResultSetHelper.IsKeyColumn(dataAccess, resultSet, column)) {
						// key columns go to the WHERE clause
						keyIndexes.Add(column);
						continue;
					}
					if (!first) {
						sqlUpdate.Append(", ");
					}
					sqlUpdate.Append(ResultSetHelper.QuoteIdentifier(connection, ResultSetHelper.GetColumnAlias2(resultSet, column))).Append(" = " + parameterMarker + "p" + index++);
					parameterIndexes.Add(column);
					first = false;
				}
			}
			// Checked before the no-set-column case, so a result set without keys fails even when
			// there is nothing to set.
			if (keyIndexes.Count() <= 0) {
				throw CacheErrors.Q("QueryException", "Primary keys are required to update cached rows.", new Object[] {  });
			}
			// When every non-ignored column is a key, needRefresh is set so HasUpdatedRows reports
			// true, and a SELECT * FROM the table is appended after sqlUpdate.M(0) for the WHERE
			// clause below to follow.
			if (first) {
				needRefresh[0] = true;
				sqlUpdate.M(0);
				sqlUpdate.Append("SELECT * FROM ").Append(connection.UU(dataAccess.GetCurrentTable()));
			}
			// Reset so the WHERE loop puts no AND before its first condition; index is not reset,
			// so key parameters keep counting on from the set parameters.
			first = true;
			sqlUpdate.Append(" WHERE ");
			for (int primaryKeyCount = 0; primaryKeyCount < keyIndexes.Count(); ++primaryKeyCount) {
				if (!first) {
					sqlUpdate.Append(" AND ");
				}
				int primaryKeyIndex = keyIndexes.Get(primaryKeyCount);
				string primaryKey = ResultSetHelper.GetColumnAlias2(resultSet, primaryKeyIndex);
				sqlUpdate
						.Append(ResultSetHelper.QuoteIdentifier(connection, primaryKey))
						.Append(" = ")
						.Append(parameterMarker + "p" + index++);
				parameterIndexes.Add(primaryKeyIndex);
				first = false;
			}

			string sqlUpdateString = sqlUpdate.ToString();
			return sqlUpdateString;
		}
		/// <summary>
		/// Columns and values come from two passes over the same columns, and each parameter is
		/// named by its column position; three columns a, b, c give (a, b, c) VALUES
		/// (&lt;marker&gt;p0, &lt;marker&gt;p1, &lt;marker&gt;p2) with columnIndexes [0, 1, 2].
		/// </summary>
		private String BuildInsertText(IResultSet resultSet, ParameterList<int> columnIndexes) {
			int columns = ResultSetHelper.GetColumnCount(resultSet);
			SchemaXmlBuilder sqlInsert = new SchemaXmlBuilder();
			string parameterMarker = connection.Su();
			sqlInsert
					.Append("INSERT INTO ")
					.Append(connection.UU(dataAccess.GetCurrentTable()))
					.Append(" (");
			for (int column = 0; column < columns; ++column) {
				if (!ResultSetHelper.IsColumnIgnored(resultSet, column)) {
					if (column > 0) {
						sqlInsert.Append(", ");
					}
					sqlInsert.Append(ResultSetHelper.QuoteIdentifier(connection, ResultSetHelper.GetColumnAlias2(resultSet, column)));
				}
			}
			sqlInsert.Append(") VALUES (");
			for (int column = 0; column < columns; ++column) {
				if (!ResultSetHelper.IsColumnIgnored(resultSet, column)) {
					if (column > 0) {
						sqlInsert.Append(", ");
					}
					sqlInsert.Append(parameterMarker + "p" + column);
					columnIndexes.Add(column);
				}
			}
			sqlInsert.Append(")");
			string sqlInsertString = sqlInsert.ToString();
			return sqlInsertString;
		}
		/// <summary>
		/// For a GETDELETED statement every column becomes a WHERE condition; otherwise only key
		/// columns do. Parameters are numbered in the order conditions are written.
		/// </summary>
		private String BuildDeleteText(IResultSet resultSet, ParameterList<int> primaryKeyIndexes) {
			int columns = ResultSetHelper.GetColumnCount(resultSet);
			SchemaXmlBuilder sqlDelete = new SchemaXmlBuilder();
			string parameterMarker = connection.Su();
			int index = 0;
			sqlDelete.Append("DELETE FROM ").Append(connection.UU(dataAccess.GetCurrentTable())).Append(" WHERE ");
			bool first = true;
			// Primary key is not required for GETDELETED
			SqlStatement stmt = dataAccess.CurrentStatement();
			bool deleteQueue = (stmt != null && stmt is EvdeFen.Sql.SqlGetDeletedStatement);

			for (int column = 0; column < columns; ++column) {
				// Primary key is not required for GETDELETED
				if (!ResultSetHelper.IsKeyColumn(dataAccess, resultSet, column) && !deleteQueue) {
					continue;
				}
				if (!first) {
					sqlDelete.Append(" AND ");
				}
				sqlDelete
						.Append(ResultSetHelper.QuoteIdentifier(connection, ResultSetHelper.GetColumnAlias2(resultSet, column)))
						.Append(" = ")
						.Append(parameterMarker + "p" + index++);
				primaryKeyIndexes.Add(column);
				first = false;
			}
			// No condition was written, for example no key column outside GETDELETED or a result
			// set with zero columns, so the builder throws instead of producing an empty WHERE.
			if (first) {
				throw CacheErrors.Q("QueryException", "Primary keys are required to update cached rows.", new Object[] {  });
			}
			string sqlDeleteString = sqlDelete.ToString();
			return sqlDeleteString;
		}
	}
	/// <summary>
	/// Static helpers that read column metadata from a result set and quote identifiers for the
	/// command builder.
	/// </summary>
	sealed class ResultSetHelper {
		public static Boolean IsColumnIgnored(IResultSet resultSet, int column) {
			// Always false, so the builders skip no column.
			bool readonly_Renamed = false;
			return readonly_Renamed;
		}
		public static Object GetColumnValue(IResultSet resultSet, int column) {
			object value = resultSet.GetValue(column);
			// A KeyGenerator value is replaced by the result of its hG(); any other value is
			// returned unchanged.
			if (value is KeyGenerator) {
				value = ((KeyGenerator)value).hG();
			}
			return value;
		}
		public static string GetColumnAlias2(IResultSet resultSet, int column) {
			string alias = resultSet.GetMetadata()[column].GetColumnAlias();
			return alias;
		}
		public static int GetColumnCount(IResultSet resultSet) {
			int columns = resultSet.GetColumnCount();
			return columns;
		}
		public static Boolean IsKeyColumn(CacheDataAccess connection, IResultSet resultSet, int column) {
			bool primaryKey = resultSet.GetMetadata()[column].GetIsKey();
			return primaryKey;
		}
		public static DbType GetColumnDbType(IResultSet resultSet, int column)
		{
			// The metadata data type is cast straight to DbType, so its numbering must follow
			// DbType's.
			DbType type = (DbType)resultSet.GetMetadata()[column].GetDataType();
			return type;
		}
		public static string QuoteIdentifier(CacheConnection dialect, String value) {
			string result = dialect.k().KK(value);
			return result;
		}
	}
	/// <summary>
	/// Only IsServerSideFunction makes a decision here; resolving returns null and registering does
	/// nothing.
	/// </summary>
	sealed class ServerFunctionResolver : IFunctionResolver {
		public IFunction ResolveFunction(String name) {
			IFunction result = null;
			return result;
		}

		public IFunction GetRegisteredFunction(String name) {
			IFunction result = null;
			return result;
		}
		public void Register(IFunction function) {
		}

		/// <summary>
		/// A name found in jsonFunctionNames, case-insensitively, is reported as not server-side;
		/// every other name, including null, is reported as server-side. The schema is not looked
		/// at.
		/// </summary>
		public bool IsServerSideFunction(String schema, String name) {
			for (int functionIndex = 0; functionIndex < CacheDataAccess.jsonFunctionNames.Length; ++functionIndex) {
				if (StringHelper.EqualsIgnoreCase(name, CacheDataAccess.jsonFunctionNames[functionIndex])) {
					return false;
				}
			}
			return true;
		}
	}
	/// <summary>
	/// Holds formulas for the select columns whose name appears in jsonFunctionNames, keyed by the
	/// column alias in upper case.
	/// </summary>
	sealed class FormulaCache : BinderBase {
		private BaseDataConnection parameter;
		private CacheDictionary<String, IFormula> formulas = new CacheDictionary<String, IFormula>();
		public FormulaCache(BaseDataConnection parameter) {
			this.parameter = parameter;
		}
		public void CollectFormulas(SqlStatement stmt) {
			// Cleared first so formulas from the previous statement never remain; anything other
			// than a SELECT with a column list leaves the cache empty.
			formulas.Clear();
			SqlCollection<SqlColumn> columns = stmt.GetColumns();
			if (stmt is SqlSelectStatement && columns != null) {
				for (int columnIndex = 0; columnIndex < columns.Size(); ++columnIndex) {
					SqlColumn column = columns.Get(columnIndex);
					if (column is SqlFormulaColumn) {
						SqlFormulaColumn formulaColumn = (SqlFormulaColumn) column;
						for (int passThroughIndex = 0; passThroughIndex < CacheDataAccess.jsonFunctionNames.Length; ++passThroughIndex) {
							if (StringHelper.EqualsIgnoreCase(formulaColumn.GetColumnName(), CacheDataAccess.jsonFunctionNames[passThroughIndex])) {
								formulas.Put(column.GetAlias().ToUpper(), FormulaEvaluator.E(parameter, stmt, formulaColumn, stmt.GetTableName(), null, null));
							}
						}
					}
				}
			}
		}
		public IFormula FindFormula(String columnName) {
			// Both the stored key and the lookup name are upper-cased, so lookups ignore case; a
			// name that is not stored returns null.
			String convertColumnName = columnName.ToUpper();
			if (formulas.ContainsKey(convertColumnName)) {
				return (IFormula) formulas.Get(convertColumnName);
			}
			return null;
		}
		public SqlValue FindValueColumn(String columnName) {
			// Always null; this binder resolves no value columns.
			return null;
		}
	}
	class CacheChecker {
		private BaseDataConnection parameter;
		private CacheLogger client;
		private Boolean localTimezone;
		/// <summary>
		/// Rows found in both sides whose timestamps differ, filled by CompareRows.
		/// </summary>
		private ParameterList<CachedRow> different = new ParameterList<CachedRow>();
		/// <summary>
		/// Rows found in the source but missing from the cache, filled by CompareRows.
		/// </summary>
		private ParameterList<CachedRow> source = new ParameterList<CachedRow>();
		/// <summary>
		/// Rows found in the cache but missing from the source, filled by CompareRows.
		/// </summary>
		private ParameterList<CachedRow> cache = new ParameterList<CachedRow>();
		public CacheChecker(BaseDataConnection parameter) {
			this.parameter = parameter;
			this.client = parameter;
		}
		/// <summary>
		/// values holds the read columns in order, without the timestamp column; timestamp keeps
		/// KeyGenerator(0) when no timestamp column is read.
		/// </summary>
		internal sealed class CachedRow {
			public String[] values = null;
			public KeyGenerator timestamp = new KeyGenerator(0L);
		}
		public IResultSet Execute(SqlCheckCacheStatement stmt) {
			// Read before ReadRows runs, since ReadRows uses it to choose how the date bounds are
			// passed.
			localTimezone = (Boolean) parameter.GetBoolConnectionProperty("convertdatetimetogmt", false);
			SqlTable table = stmt.GetTable();
			ColumnInfo[] columns = (ColumnInfo[]) ConnectionHelpers.FetchColumns(parameter, table.GetCatalog(),
					table.GetSchema(), table.GetName());
			SqlCollection<SqlColumn> timeComparisonColumns = GetKeyColumns(columns);
			String timestampColumn = this.FindTimestampColumn(columns);

			IResultSet resultSet;
			try {
				// The metadata cache connection is opened before any read and closed in the
				// finally block, even when a read or a repair throws.
				parameter.GetMetadataCache().o.OpenConnection();
				ColumnInfo parentId = FindParentIdColumn(columns);
				SqlCollection<SqlColumn> columnsToRetrieve = null;
				SqlCollection<SqlColumn> columnsToAlertASViolation = null;
				Boolean userOptionEnabled = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.CheckCacheUseParentId);
				// In parent-id mode the cache is read by the parent id column, while the source is
				// read by element 1 of the column's reference as split on "."; otherwise both
				// sides are read by the table's key columns.
				if (userOptionEnabled && parentId != null) {
					columnsToRetrieve = new SqlCollection<SqlColumn>();
					columnsToRetrieve.Add(new SqlGeneralColumn(parentId.GetColumnName()));

					String[] parentReference = StringHelper.u(parentId.GetReference(), true, ".");
					String otherColumnName = parentReference[1];
					columnsToAlertASViolation = new SqlCollection<SqlColumn>();
					columnsToAlertASViolation.Add(new SqlGeneralColumn(otherColumnName));
				}
				else {
					columnsToRetrieve = timeComparisonColumns;
					columnsToAlertASViolation = timeComparisonColumns;
				}
				CacheDictionary<String, CachedRow> sourceInCache = this.ReadRows(parameter.GetMetadataCache().o, stmt.GetCacheTable(), columnsToRetrieve, timestampColumn, stmt.GetStartDate(), stmt.GetEndDate());
				CacheDictionary<String, CachedRow> sourceInSource = this.ReadRows(parameter.GetDataAccess(), stmt.GetTable(), columnsToAlertASViolation, timestampColumn, stmt.GetStartDate(), stmt.GetEndDate());
				// Rows match only when both reads give the same encoded key, so the two column
				// lists must line up in count and order.
				Int32 outOfDateRecords = this.CompareRows(sourceInCache, sourceInSource, columnsToAlertASViolation, timestampColumn);
				// Source-only and out-of-date rows are refreshed; cache-only rows are repaired
				// only when deleted rows are not skipped.
				if (stmt.IsWithRepair()) {
					this.RefreshRows(stmt.GetCacheTable(), stmt.GetTable(), columnsToRetrieve, this.source);
					this.RefreshRows(stmt.GetCacheTable(), stmt.GetTable(), columnsToRetrieve, this.different);
				}
				if (stmt.IsWithRepair() && !stmt.IsSkipDeleted()) {
					this.RepairRows(stmt.GetCacheTable(), stmt.GetTable(), columnsToRetrieve, this.cache);
				}
				if (this.source.Count() <= 0 && this.different.Count() <= 0 && this.cache.Count() <= 0) {
					client.LogMessage("No inconsistencies found. Database is in-sync.", 1);
				}
				client.LogMessage("CheckCache complete.", 1);
				// The returned count is the number of mismatches found by CompareRows, not the
				// number of rows repaired.
				resultSet = new CountResultSet(outOfDateRecords);
			}
			finally {
				parameter.GetMetadataCache().o.CloseConnection();
			}
			return resultSet;
		}
		/// <summary>
		/// Reads the given columns, plus the timestamp column as the last column if one exists,
		/// into a dictionary keyed by the concatenated values. Each value is prefixed by its length
		/// (or marked as null), so rows with different values always get different keys.
		/// </summary>
		private CacheDictionary<String, CachedRow> ReadRows(IDataAccess dataAccess, SqlTable table, SqlCollection<SqlColumn> columns, String timestampColumn, KeyGenerator startTime,
				KeyGenerator endTime) {
			Boolean hasTimestampColumn = !StringHelper.IsNullOrEmpty(timestampColumn);
			SqlSelectStatement selectStatement = new SqlSelectStatement((Dialect)null);
			// Cloned so adding the timestamp column does not change the caller's collection.
			SqlCollection<SqlColumn> totalColumns = (SqlCollection<SqlColumn>) columns.Clone();
			if (hasTimestampColumn) {
				totalColumns.Add(new SqlGeneralColumn(timestampColumn));
			}
			selectStatement.SetColumns(totalColumns);
			selectStatement.SetTable(table);

			QueryParameterCollection queryParameters = new QueryParameterCollection();
			if (hasTimestampColumn) {
				// The date filter applies only when both bounds are set; with a timestamp column
				// and only one bound, no filter is applied.
				if (startTime != null && endTime != null) {
					SqlCriteria criteria = new SqlCriteria(new SqlGeneralColumn(timestampColumn), ComparisonType.BIGGER_EQUAL,
							new SqlValueExpression("@1"));
					SqlCriteria criteria2 = new SqlCriteria(new SqlGeneralColumn(timestampColumn), ComparisonType.SMALLER_EQUAL,
							new SqlValueExpression("@2"));
					selectStatement.SetCriteria(new SqlCondition(criteria, SqlLogicalOperator.And, criteria2));
					// When localTimezone is set, the bounds are passed through U() before they are
					// bound.
					queryParameters.Add(new QueryParameter("1", localTimezone ? (Object) startTime.U() : startTime));
					queryParameters.Add(new QueryParameter("2", localTimezone ? (Object) endTime.U() : endTime));
				}
			}
			else {
				if (startTime != null || endTime != null) {
					throw new Exception("This table does not support a date range for the CHECKCACHE statement.");
				}
			}
			SqlBuilder builder = SqlBuilder.CreateBuilder();
			builder.SetStatement(selectStatement);
			SqlParser parser = SqlParser.Parse(builder.Build());
			IResultSet resultSet = null;
			CacheDictionary<String, CachedRow> result;
			try {
				resultSet = dataAccess.ExecuteQuery(new SQLQuery(parser, 1), queryParameters, 0);
				CacheDictionary<String, CachedRow> list = new CacheDictionary<String, CachedRow>();
				int columnCount = resultSet.GetColumnCount();
				while (resultSet.Next()) {
					String everything = "";
					CachedRow row = new CachedRow();
					// One slot fewer when the last column read is the timestamp, which goes to
					// row.timestamp.
					row.values = new String[hasTimestampColumn ? columnCount - 1 : columnCount];
					for (int i = 0; i < columnCount; i++) {
						if (hasTimestampColumn && i == columnCount - 1) {
							row.timestamp = (KeyGenerator) resultSet.GetValue(i, 6);
						}
						else {
							row.values[i] = (String) resultSet.GetValue(i, 16);
							// For values "ab" and null the key is "2:ab;-;"; the length prefix
							// keeps "a;b" and "a", "b" from producing the same key.
							everything += row.values[i] == null ? "-;" : row.values[i].Length + ":" + row.values[i] + ";";
						}
					}
					// Rows with identical encoded values use the same key.
					list.Put(everything, row);
				}
				result = list;
			}
			finally {
				if (resultSet != null)
					resultSet.Close();
			}
			return result;
		}
		/// <summary>
		/// Key columns in metadata order; an empty collection when the table has no key.
		/// </summary>
		private SqlCollection<SqlColumn> GetKeyColumns(ColumnInfo[] columns) {
			SqlCollection<SqlColumn> list = new SqlCollection<SqlColumn>();
			foreach (ColumnInfo column in columns) {
				String columnName = column.GetColumnName();
				if (!column.GetIsKey()) {
					continue;
				}
				SqlColumn convertedColumn = new SqlGeneralColumn(columnName);
				list.Add(convertedColumn);
			}
			return list;
		}
		/// <summary>
		/// Returns the first key column that has a non-empty reference, or null when none does.
		/// </summary>
		private ColumnInfo FindParentIdColumn(ColumnInfo[] columns) {
			foreach (ColumnInfo column in columns) {
				if (column.GetIsKey()) {
					String reference = column.GetReference();
					if (!StringHelper.IsNullOrEmpty(reference)) {
						return column;
					}
				}
			}
			return null;
		}
		/// <summary>
		/// The option may list several names separated by commas; the first name in the option's
		/// order that exactly matches a column name wins. For "Modified,Updated" on a table with
		/// only Updated, the result is "Updated"; it is null when the option is empty or nothing
		/// matches.
		/// </summary>
		private String FindTimestampColumn(ColumnInfo[] columns) {
			String userColumns = OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.ReplicationTimeCheckColumn);
			String timestampColumn = null;
			if (!StringHelper.IsNullOrEmpty(userColumns)) {
				String[] possibleColumns;
				if (userColumns.Contains(",")) {
					possibleColumns = StringHelper.t(userColumns, true, ',');
				}
				else {
					possibleColumns = new String[] { userColumns };
				}
				if (possibleColumns != null) {
					foreach (String possibleColumn in possibleColumns) {
						foreach (ColumnInfo column in columns) {
							if (possibleColumn.Equals(column.GetColumnName())) {
								timestampColumn = possibleColumn;
								break;
							}
						}
						if (!StringHelper.IsNullOrEmpty(timestampColumn)) {
							break;
						}
					}
				}
			}
			return timestampColumn;
		}
		/// <summary>
		/// Each source key is looked up in the cache, and each match is removed from cacheRow, so
		/// whatever is left over is cache-only. The caller's dictionary is changed. Example: source
		/// {A, B} and cache {A, C}, with A's timestamps differing, put A in different, B in source
		/// and C in cache, and return 3.
		/// </summary>
		private Int32 CompareRows(CacheDictionary<String, CachedRow> cacheRow, CacheDictionary<String, CachedRow> sourceRow, SqlCollection<SqlColumn> columns, String timestampColumn) {
			KeyIterator iterator = sourceRow.GetKeys();
			Boolean hasTimestampColumn = !StringHelper.IsNullOrEmpty(timestampColumn);
			int numberOfUpdates = 0;
			while (iterator.HasNext()) {
				String everything = (String) iterator.Next();
				CachedRow sourceInfo = (CachedRow) sourceRow.Get(everything);
				if (cacheRow.ContainsKey(everything)) {
					// Without a timestamp column, rows with matching keys count as in sync.
					if (hasTimestampColumn) {
						CachedRow cacheInfo = (CachedRow) cacheRow.Get(everything);
						if (!cacheInfo.timestamp.C(sourceInfo.timestamp)) {
							this.different.Add(sourceInfo);
							this.LogRow("Record from source with [{0}] = '{1}' is out of date in the cache.", columns, sourceInfo,
									4);
							numberOfUpdates++;
						}
					}
					cacheRow.Remove(everything);
				}
				else {
					this.LogRow("Record from source with [{0}] = '{1}' could not be found in the cache.", columns, sourceInfo,
							4);
					this.source.Add(sourceInfo);
					numberOfUpdates++;
				}
			}
			if (cacheRow.Count() > 0) {
				iterator = cacheRow.GetKeys();
				while (iterator.HasNext()) {
					String everything = (String) iterator.Next();
					CachedRow cacheInfo = (CachedRow) cacheRow.Get(everything);
					this.cache.Add(cacheInfo);
					this.LogRow(
							"Record from cache with [{0}] = '{1}' could not be found in the data source.",
							columns, cacheInfo, 4);
					numberOfUpdates++;
				}
			}
			return numberOfUpdates;
		}
		/// <summary>
		/// Builds a SELECT * on the source table filtered by the key condition, wrapped in a
		/// SqlCacheStatement that targets the cache table.
		/// </summary>
		private String BuildCacheSelect(SqlTable cacheTable, SqlTable table, SqlCollection<SqlColumn> columns) {
			SqlSelectStatement selectCommand = new SqlSelectStatement((Dialect)null);
			selectCommand.SetTable(table);
			SqlCollection<SqlColumn> list = new SqlCollection<SqlColumn>();
			list.Add(new SqlWildcardColumn());
			selectCommand.SetColumns(list);
			selectCommand.SetCriteria(this.BuildKeyCondition(columns));

			SqlCacheStatement cmd = new SqlCacheStatement((Dialect)null);
			cmd.SetTable(cacheTable);
			cmd.SetCacheStatement(selectCommand);
			SqlBuilder builder = SqlBuilder.CreateBuilder();
			builder.SetStatement(cmd);
			String selectStatement = builder.Build();
			return selectStatement;
		}
		/// <summary>
		/// Builds a DELETE on the cache table with the same key condition as BuildCacheSelect.
		/// </summary>
		private String BuildCacheDelete(SqlTable cacheTable, SqlCollection<SqlColumn> columns) {
			SqlDeleteStatement deleteStatemnet = new SqlDeleteStatement((Dialect)null);
			deleteStatemnet.SetTable(cacheTable);
			deleteStatemnet.SetCriteria(this.BuildKeyCondition(columns));
			SqlBuilder builder = SqlBuilder.CreateBuilder();
			builder.SetStatement(deleteStatemnet);
			String deleteStatement = builder.Build();
			return deleteStatement;
		}
		/// <summary>
		/// Creates one parameter p0 to pn-1 per column, sets them from each row's values in order,
		/// and runs the cache select once per row; it returns the total rows affected, which
		/// Execute does not use.
		/// </summary>
		private Int32 RefreshRows(SqlTable cacheTable, SqlTable table, SqlCollection<SqlColumn> columns, ParameterList<CachedRow> rows) {
			int affectedRows = 0;
			QueryParameterCollection dataParameters = new QueryParameterCollection();
			String selectStatement = this.BuildCacheSelect(cacheTable, table, columns);
			for (int i = 0; i < columns.Size(); i++) {
				dataParameters.Add(new QueryParameter("p" + i, null));
			}
			for (int rowIndex = 0; rowIndex < rows.Count(); rowIndex++) {
				CachedRow values = rows.Get(rowIndex);
				// Each row must have at least as many values as there are columns, since
				// parameters are filled by position.
				for (int i = 0; i < dataParameters.Size(); i++) {
					dataParameters.Get(i).SetValue(values.values[i]);
				}
				DataStatementBase selectCommand = new CacheCommandFactory().l(parameter, 1, selectStatement);
				IResultSet insertResults = selectCommand.Execute(dataParameters);
				affectedRows += insertResults.GetRowsAffected();
			}
			return affectedRows;
		}
		/// <summary>
		/// Runs the cache select for each row first; only when that reports no affected rows is the
		/// row deleted from the cache through the metadata cache connection, which is released in
		/// the finally block.
		/// </summary>
		private Int32 RepairRows(SqlTable cacheTable, SqlTable table, SqlCollection<SqlColumn> columns, ParameterList<CachedRow> rows) {
			int affectedRows = 0;
			QueryParameterCollection dataParameters = new QueryParameterCollection();
			String selectStatement = this.BuildCacheSelect(cacheTable, table, columns);
			String deleteStatement = this.BuildCacheDelete(cacheTable, columns);
			for (int i = 0; i < columns.Size(); i++) {
				dataParameters.Add(new QueryParameter("p" + i, null));
			}
			for (int rowIndex = 0; rowIndex < rows.Count(); rowIndex++) {
				CachedRow values = rows.Get(rowIndex);
				for (int i = 0; i < dataParameters.Size(); i++) {
					dataParameters.Get(i).SetValue(values.values[i]);
				}
				DataStatementBase selectCommand = new CacheCommandFactory().l(parameter, 1, selectStatement);
				IResultSet selectResults = selectCommand.Execute(dataParameters);
				if (selectResults.GetRowsAffected() < 1) {
					try {
						parameter.GetMetadataCache().o.OpenConnection();
						selectResults = parameter.GetMetadataCache().o.ExecuteQuery(new SQLQuery(SqlParser.Parse(deleteStatement), 1),
								dataParameters, 0);
					}
					finally {
						parameter.GetMetadataCache().o.ReleaseConnection();
					}
				}
				// After a delete, the count comes from the delete result rather than the select.
				affectedRows += selectResults.GetRowsAffected();
			}
			return affectedRows;
		}
		private SqlConditionNode BuildKeyCondition(SqlCollection<SqlColumn> columns) {
			SqlConditionNode condition = null;
			for (int i = 0; i < columns.Size(); i++) {
				SqlColumn column = columns.Get(i);
				SqlCriteria newCondition = new SqlCriteria(column, ComparisonType.EQUAL, new SqlValueExpression("@p" + i));
				if (condition == null) {
					condition = newCondition;
				}
				else {
					condition = new SqlCondition(condition, SqlLogicalOperator.And, newCondition);
				}
			}
			return condition;
		}
		private void LogRow(String logMessage, SqlCollection<SqlColumn> columns, CachedRow row, int verbosity) {
			// A message is logged when verbosity is -1 or not above the connection's level; a row
			// message at 4 is skipped when the level is 3.
			if (verbosity == -1 || !(verbosity > parameter.GetVerbosity())) {
				String columnNames = "", values = "";
				for (int columnIndex = 0; columnIndex < columns.Size(); columnIndex++) {
					if (columnNames.Length > 0) {
						columnNames += ",";
						values += ",";
					}
					columnNames += columns.Get(columnIndex).GetColumnName();
					// Names and values are joined with commas in column order; a null value adds
					// nothing to the text.
					values += row.values[columnIndex];
				}
				client.LogMessage(StringHelper.sQ(logMessage, columnNames, values), verbosity);
			}
		}
	}
}
