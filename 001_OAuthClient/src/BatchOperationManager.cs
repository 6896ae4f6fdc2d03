using System;
using EvdeFen.Sql;

namespace OAuthClient {
	using IBatchOperationMgr = global::EvdeFen.Sql.IBatchOperationMgr;
	using QueryParameterCollection = global::EvdeFen.Sql.QueryParameterCollection;
	using SqlCollection = global::EvdeFen.Sql.SqlCollection;
	using SqlColumn = global::EvdeFen.Sql.SqlColumn;
	using SqlCollectionEnum = global::EvdeFen.Sql.SqlCollectionEnum;
	using SqlCondition = global::EvdeFen.Sql.SqlCondition;
	using SqlConditionNode = global::EvdeFen.Sql.SqlConditionNode;
	using SqlCriteria = global::EvdeFen.Sql.SqlCriteria;
	using SqlFormulaColumn = global::EvdeFen.Sql.SqlFormulaColumn;
	using SqlGeneralColumn = global::EvdeFen.Sql.SqlGeneralColumn;
	using SqlParser = global::EvdeFen.Sql.SqlParser;
	using SqlStatement = global::EvdeFen.Sql.SqlStatement;
	using SqlUpdateStatement = global::EvdeFen.Sql.SqlUpdateStatement;
	using SqlValue = global::EvdeFen.Sql.SqlValue;
	using SqlValueExpression = global::EvdeFen.Sql.SqlValueExpression;
	using SqlValueType = global::EvdeFen.Sql.SqlValueType;

	/// <summary>
	/// Queues INSERT, UPDATE, DELETE and UPSERT statements. Each one is written as a row into a
	/// temporary table keyed by target table and operation. ExecuteBatch then applies every
	/// temporary table in one transaction and records a result for each queued statement, in the
	/// order it was added.
	/// </summary>
	internal class BatchOperationManager : IBatchOperationMgr {
		// Source connection.
		private BaseDataConnection src;

		// Batch group list, with key as temporary table name.
		// <temporary table key> - <batch group>
		protected internal CacheDictionary<string, BatchStatement> Batches = null;

		// Batch Queries/Results;
		private ParameterList<BatchItemResult> batch_result;

		// Current batch state.
		private bool batched = false;

		// Batch identifier.
		private int batch_id = 1;

		// Operation types.
		private const int BATCH_OP_INSERT = 1;
		private const int BATCH_OP_UPDATE = 2;
		private const int BATCH_OP_DELETE = 3;
		private const int BATCH_OP_UPSERT = 4;

		// Operation tags used in temporary table names.
		private const string BATCH_OP_INSERT_QUERY = "@INSERT";
		private const string BATCH_OP_UPDATE_QUERY = "@UPDATE";
		private const string BATCH_OP_DELETE_QUERY = "@DELETE";
		private const string BATCH_OP_UPSERT_QUERY = "@UPSERT";

		// constructor.
		public BatchOperationManager(BaseDataConnection sc) {
			src = sc;
			Batches = new CacheDictionary<string, BatchStatement>();
			batch_result = new ParameterList<BatchItemResult>();
			batched = false;
		}

		/// <summary>
		/// Add command to the batch operation queue.
		/// </summary>
		/// <param name="parser">The batch command statement.</param>
		public void AddBatch(SqlParser parser) {
			AddBatch(parser, null);
		}

		/// <summary>
		/// Add command to the batch operation queue.
		/// </summary>
		/// <param name="parser">The batch command statement.</param>
		/// <param name="param">Parameters for the query.</param>
		public void AddBatch(SqlParser parser, QueryParameterCollection param) {
			// Every public batch entry point checks the same bulk-mode option first, so nothing is
			// queued or cleared when bulk mode is off.
			if (!OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.IsBulkModeSupport)) {
				throw new Exception(CacheErrors.Format("Batch operations are not supported.", new object[0]));
			}

			// Queuing after a completed ExecuteBatch first drops the old queue, its results and
			// its temporary tables, so a new batch starts empty.
			if (batched) {
				ClearBatch();
			}

			// Get operator [INSERT | UPDATE | DELETE | UPSERT]
			int batch_op;
			string op_tag;
			SqlStatement org_statement = parser.GetStatement();
			if (org_statement is SqlInsertStatement) {
				batch_op = BATCH_OP_INSERT;
				op_tag = BATCH_OP_INSERT_QUERY;
			} else if (org_statement is SqlUpdateStatement) {
				batch_op = BATCH_OP_UPDATE;
				op_tag = BATCH_OP_UPDATE_QUERY;
			} else if (org_statement is SqlDeleteStatement) {
				batch_op = BATCH_OP_DELETE;
				op_tag = BATCH_OP_DELETE_QUERY;
			} else if (org_statement is SqlUpsertStatement) {
				batch_op = BATCH_OP_UPSERT;
				op_tag = BATCH_OP_UPSERT_QUERY;
			} else {
				throw new Exception(CacheErrors.Format("The query cannot be executed: {0} is not supported.", new object[] { parser.GetOriginal() }));
			}

			// Get table name.
			string tableName = parser.GetStatement().GetTableName();

			// Parse the batch query.
			SqlParser batch_query_parser;
			string tmp_table_name;
			try {
				// The name joins the target table and an operation tag, for example "Invoice" +
				// "@UPDATE" + "#Temp". Statements on the same table with the same operation
				// therefore share one temporary table and one group.
				tmp_table_name = tableName + op_tag + "#Temp";

				SchemaXmlBuilder columns = new SchemaXmlBuilder();
				SchemaXmlBuilder values = new SchemaXmlBuilder();
				// WHERE criteria are flattened into extra columns after the SET or VALUES columns.
				// That way an UPDATE or DELETE carries its key values in the same staged row.
				MakeBatchQuery(parser, columns, values);

				SchemaXmlBuilder batch_query = new SchemaXmlBuilder();
				batch_query.Append("INSERT INTO [").Append(tmp_table_name).Append("] (").Append(columns.ToString()).Append(")").Append(" VALUES (").Append(values.ToString()).Append(")");
				batch_query_parser = SqlParser.Parse(batch_query.ToString());
			} catch (Exception e) {
				throw new Exception(ExceptionMessage.GetMessage(e));
			}

			// Get batch group.
			BatchStatement batch_group = new BatchStatement(tableName, tmp_table_name, batch_op);
			string key = batch_group.GetTempTableKey();
			// Keys are upper-cased, so table names that differ only in case join the same group.
			if (Batches.ContainsKey(key)) {
				batch_group = Batches.Get(key);
			} else {
				Batches.Put(key, batch_group);
			}

			// Execute the batch query against the temporary table.
			DataStatementBase stmt = new LastResultCommand();
			stmt.context = src;
			stmt.behavior = 0;
			stmt.commandType = 1;
			stmt.parser = batch_query_parser;
			try {
				stmt.Execute(param);
			} catch (Exception e) {
				throw new Exception(ExceptionMessage.GetMessage(e));
			} finally {
				stmt.Reset();
			}

			// Create batch query/result.
			BatchItemResult qyt = new BatchItemResult(batch_query_parser, param);
			batch_group.AddItem(qyt);
			// Items are added to the flat result list in call order. Indexes from
			// GetBatchAffectedRows, GetBatchError and ExecuteBatch follow that order, not the
			// order in which groups are applied.
			batch_result.Add(qyt);

			// Append column to the batch group.
			batch_group.IncrementExecutionCount();
			// The group's column list is the union of columns across its statements. A statement
			// that omits a column sent by another one still shares the same apply query.
			foreach (SqlColumn col in batch_query_parser.GetInsert().GetColumns()) {
				batch_group.AddColumnName(col.GetColumnName());
			}
		}

		/// <summary>
		/// Clear the batch queue.
		/// </summary>
		public void ClearBatch() {
			// Not support if the connection does not support batching.
			if (!OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.IsBulkModeSupport)) {
				throw new Exception(CacheErrors.Format("Batch operations are not supported.", new object[0]));
			}

			// Clear queue.
			try {
				if (Batches != null) {
					KeyIterator keys = Batches.GetKeys();
					ResultInfoStore cache = src.GetConnectionFactory();
					while (keys.HasNext()) {
						string key = (string)keys.Next();
						BatchStatement batch_group = Batches.Get(key);
						if (batch_group != null) {
							cache.H(batch_group.GetTempTableName());
						}
					}
				}
			} catch (Exception) {
				// Ignore all exception.
			} finally {
				// Clear queue and result.
				Batches.Clear();
				batch_result.Clear();
				batched = false;
			}
		}

		/// <summary>
		/// Execute the query queued.
		/// </summary>
		/// <returns>Array of affected by each command.</returns>
		public int[] ExecuteBatch() {
			// Not support if the connection does not support batching.
			if (!OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.IsBulkModeSupport)) {
				throw new Exception(CacheErrors.Format("Batch operations are not supported.", new object[0]));
			}

			// Nothing to return if already executed.
			if (batched) {
				return new int[0];
			}

			// Disable auto-commit.
			bool auto_commit = false;
			try {
				if (src.GetBoolConnectionProperty("DisableAutoCommitInBatch", true) && GetAutoCommit()) {
					auto_commit = SetAutoCommit(false);
				}
			} catch (Exception e) {
				src.LogMessage(e.Message, 2);
			}

			// Execute batch query.
			try {
				// INSERT
				ProcessBatchComplete(BATCH_OP_INSERT);

				// UPDATE
				ProcessBatchComplete(BATCH_OP_UPDATE);

				// UPSERT
				ProcessBatchComplete(BATCH_OP_UPSERT);

				// DELETE
				ProcessBatchComplete(BATCH_OP_DELETE);

				// Commit.
				src.CommitTransaction();

				int result_size = 0;
				if (batch_result != null) {
					result_size = batch_result.Count();
				}

				// Return affected counts.
				int[] counts = new int[result_size];
				for (int i = 0; i < result_size; i++) {
					counts[i] = batch_result.Get(i).GetAffectedRows();
				}

				this.batched = true;
				return counts;
			} catch (Exception e) {
				// Rollback.
				src.RollbackTransaction();

				// throw batch exception
				throw new CacheException("Batch", ExceptionMessage.GetMessage(e));
			} finally {
				// The batch id is incremented after every attempt, successful or not. Each apply
				// query binds the current value as @batchid.
				batch_id++;
				// Restore auto-commit
				if (auto_commit) {
					SetAutoCommit(true);
				}
			}
		}

		/// <summary>
		/// Return the update count of the specified query in queue.
		/// </summary>
		/// <param name="index">Query index.</param>
		/// <returns>Affected count for the query in[index].</returns>
		public int GetBatchAffectedRows(int index) {
			// Out-of-range indexes return 0 rather than throwing. GetBatchError returns null in
			// the same way.
			if (index > -1 && index < batch_result.Count()) {
				return this.batch_result.Get(index).GetAffectedRows();
			} else {
				return 0;
			}
		}

		/// <summary>
		/// Return the error of the specified query in queue.
		/// </summary>
		/// <param name="index">Query index.</param>
		/// <returns>Error for the query in[index].</returns>
		public System.Exception GetBatchError(int index) {
			if (index > -1 && index < batch_result.Count()) {
				return batch_result.Get(index).GetError();
			} else {
				return null;
			}
		}

		/// <summary>
		/// Return the size of the queue.
		/// </summary>
		/// <returns>Size of the queue.</returns>
		public int GetBatchCount() {
			int sz = batch_result.Count();
			return sz;
		}

		// <summary>
		// Process for batch operation.
		// </summary>
		// <param name="batch_op"> batch operation type.
		// @throws Exception </param>
		private void ProcessBatchComplete(int batch_op) {
			int log_level = src.GetVerbosity();
			BatchStatement[] batch_group = GetBatchGroups(batch_op);
			for (int j = 0; j < batch_group.Length; j++) {
				BatchStatement bgroup = batch_group[j];
				string query = null;
				System.Exception no_exception = null;
				DataStatementBase work_statment = null;

				try {
					// Apply the temporary table to the base table.
					query = bgroup.BuildSql();
					work_statment = new CacheCommandFactory().l(src, 1, query);
					work_statment.SetParameter("batchid", batch_id);
					work_statment.Execute(null);
				} catch (System.Exception e) {
					no_exception = e;
					if (log_level > 0) {
						src.LogMessage(ExceptionMessage.GetMessage(e), 0);
					}
				} finally {
					if (work_statment != null) {
						work_statment.Reset();
					}
				} 

				// Read the result of each row.

				ResultInfoStore cache = src.GetConnectionFactory();
				ResultRow[] info = null;
				if (cache.B("LastResultInfo")) {
					info = cache.r("LastResultInfo");
				} else {
					info = new ResultRow[0];
				}

				BatchItemResult[] results = bgroup.GetItems();

				// Set the result for each query.
				for (int i = 0; i < results.Length; i++) {
					System.Exception prev_exception = null;
					BatchItemResult qyt = results[i];
					int success = 0;
					if (i < info.Length) {
						ResultRow result_info = info[i];
						if (result_info != null) {
							if (StringHelper.ToBool(result_info.GetValue("Success"), false)) {
								success = 1;
							}
							string error_message = result_info.GetValue("ErrorMessage");
							string error_status_code = result_info.GetValue("ErrorStatusCode");
							// A row with an error message but no status code gets "BatchException"
							// as its code.
							error_status_code = StringHelper.IsNullOrEmpty(error_status_code) ? "BatchException" : error_status_code;
							if (!StringHelper.IsNullOrEmpty(error_message)) {
								prev_exception = CacheErrors.Q(error_status_code, error_message, new object[0]);
							}
						}
					}

					// An exception from the apply query itself outranks the per-row message and
					// marks every item in the group.
					System.Exception exception = (no_exception != null) ? no_exception : prev_exception;

					// set the qyt info.
					qyt.SetAffectedRows(success);
					qyt.SetError(exception);

					// Log the error.
					if (log_level > 0 && (exception != null)) {
						src.LogMessage(ExceptionMessage.GetMessage(exception), 0);
					}
				}
			}
		}

		// <summary>
		// Return the batch groups having the operation type.
		// </summary>
		// <param name="batch_op"> Batch operation.
		// @throws Exception </param>
		private BatchStatement[] GetBatchGroups(int batch_op) {
			ParameterList<BatchStatement> tmp_batch_group = new ParameterList<BatchStatement>();
			if (Batches != null) {
				KeyIterator keys = Batches.GetKeys();
				while (keys.HasNext()) {
					string key = (string)keys.Next();
					BatchStatement batch_group = Batches.Get(key);
					if (batch_group.GetOperationType() == batch_op) {
						tmp_batch_group.Add(batch_group);
					}
				}
			}
			BatchStatement[] value = tmp_batch_group.y(typeof(BatchStatement));
			return value;
		}

		private static void MakeBatchQuery(SqlParser parser, SchemaXmlBuilder column, SchemaXmlBuilder value) {
			SqlStatement statement = parser.GetStatement();
			MakeBatchQuery(statement.GetColumns(), column, value);
			MakeBatchQuery(statement.GetCriteria(), column, value);
		}

		private static void MakeBatchQuery(SqlCollection<SqlColumn> cols, SchemaXmlBuilder column, SchemaXmlBuilder value) {
			foreach (SqlColumn col in cols) {
				if (column.Length() > 0) {
					column.Append(", ");
					value.Append(", ");
				}
				column.Append("[").Append(col.GetColumnName()).Append("]");
				// Parameter placeholders are kept as they are, so the staged INSERT is executed
				// with the caller's own parameter collection.
				if (col.IsValueParameter()) {
					value.Append(((SqlGeneralColumn)col).GetValueParameterName());
				} else {
					SqlValue val = col.EvaluateValue();
					if (val.GetValueType() == SqlValueType.NULL) {
						value.Append("NULL");
					} else {
						// Literal values are re-quoted as strings, with embedded single quotes
						// doubled by EscapeLiteral.
						value.Append("'").Append(EscapeLiteral(val.GetValueAsString(""))).Append("'");
					}
				}
			}
		}

		private static void MakeBatchQuery(SqlConditionNode node, SchemaXmlBuilder column, SchemaXmlBuilder value) {
			if (node is SqlCriteria) {
				SqlCriteria c = (SqlCriteria)node;
				string columnName = null;
				string parameterName = null;
				SqlValue sqlValue = null;
				// The right operand is checked after the left one, so when both sides are the same
				// kind, the right side wins.
				if (c.IsLeftParameter()) {
					parameterName = ((SqlValueExpression)c.GetLeft()).GetParameterName();
				} else if (c.GetLeft() is SqlGeneralColumn) {
					columnName = ((SqlGeneralColumn)c.GetLeft()).GetColumnName();
				} else if (c.GetLeft() is SqlValueExpression) {
					sqlValue = ((SqlValueExpression)c.GetLeft()).Evaluate();
				} else if (c.GetLeft() is SqlFormulaColumn) {
					sqlValue = ((SqlFormulaColumn)c.GetLeft()).Evaluate();
				}
				if (c.IsRightParameter()) {
					parameterName = ((SqlValueExpression)c.GetRight()).GetParameterName();
				} else if (c.GetRight() is SqlGeneralColumn) {
					columnName = ((SqlGeneralColumn)c.GetRight()).GetColumnName();
				} else if (c.GetRight() is SqlValueExpression) {
					sqlValue = ((SqlValueExpression)c.GetRight()).Evaluate();
				} else if (c.GetRight() is SqlFormulaColumn) {
					sqlValue = ((SqlFormulaColumn)c.GetRight()).Evaluate();
				}

				// Criteria with no plain column on either side add nothing to the staged row.
				if (!StringHelper.IsNullOrEmpty(columnName)) {
					if ((column.Length() > 0)) {
						column.Append(", ");
						value.Append(", ");
					}
					column.Append("[").Append(columnName).Append("]");
					if ((parameterName != null)) {
						value.Append(parameterName);
					} else if (sqlValue.GetValueType() == SqlValueType.NULL) {
						value.Append("NULL");
					} else {
						value.Append("'").Append(EscapeLiteral(sqlValue.GetValueAsString(""))).Append("'");
					}
				}
			} else if (node is SqlCondition) {
				SqlCondition c = (SqlCondition)node;
				if (c.GetLeft() is SqlConditionNode) {
					MakeBatchQuery((SqlConditionNode)c.GetLeft(), column, value);
				}
				if (c.GetRight() is SqlConditionNode) {
					MakeBatchQuery((SqlConditionNode)c.GetRight(), column, value);
				}
			}
		}

		// Double the single quotes of a value written as a string literal.
		private static string EscapeLiteral(string text) {
			// For example, O'Brien becomes O''Brien. A null value stays null.
			return text == null ? null : text.Replace("'", "''");
		}

		// Return the auto-commit mode.
		/// <summary>
		/// Return the auto-commit mode.
		/// </summary>
		/// <returns cref="bool">auto-commit mode.
		/// @throws Exception </returns>
		private bool GetAutoCommit() {
			IDataAccess trans = src.GetDataAccess();
			bool value;
			if (trans != null) {
				value = trans.GetAutoCommit();
			} else {
				// With no data access object, auto-commit counts as off. ExecuteBatch then leaves
				// the mode untouched.
				value = false;
			}
			return value;
		}

		// Set auto-commit mode.
		/// <summary>
		/// Set auto-commit mode.
		/// </summary>
		/// <param name="autocommit"> auto-commit mode.
		/// @throws Exception </param>
		private bool SetAutoCommit(bool autocommit) {
			IDataAccess trans = src.GetDataAccess();
			bool value;
			if (trans != null) {
				trans.SetAutoCommit(autocommit);
				// The return value tells the caller whether the mode was actually set.
				// ExecuteBatch uses it to decide whether to restore auto-commit.
				value = true;
			} else {
				value = false;
			}
			return value;
		}
	}

}
