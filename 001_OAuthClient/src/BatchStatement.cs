using System;
using EvdeFen.Sql;

namespace OAuthClient {
	/// <summary>
	/// Batch group that contains batch statement of which their temporary table and
	/// real table same. It has temporary table and generates the query that applies
	/// it to the real table.
	/// </summary>
	internal class BatchStatement {

		// Operation types.
		private const int BATCH_OP_INSERT = 1;
		private const int BATCH_OP_UPDATE = 2;
		private const int BATCH_OP_DELETE = 3;
		private const int BATCH_OP_UPSERT = 4;

		/// <summary>
		/// Constructor. </summary>
		/// <param name="bt"> the real table updated. </param>
		/// <param name="tt"> the temporary table having batch data. </param>
		/// <param name="batch_id"> the operation type. </param>
		public BatchStatement(string bt, string tt, int batch_id) {
			this.baseTable = bt;
			this.tempTable = tt;
			this.batch_id = batch_id;
		}

		/// <summary>
		/// Add query to the batch group.
		/// </summary>
		/// <param name="qyt">the batch query statement</param>
		public void AddItem(BatchItemResult qyt) {
			queries.Add(qyt);
		}

		/// <summary>
		/// Return the key value for this batch group. </summary>
		/// <returns cref="string"> String </returns>
		public string GetTempTableKey() {
			string str = tempTable;
			return str.ToUpper();
		}

		/// <summary>
		/// Return the temporary table name. </summary>
		/// <returns cref="string"> String </returns>
		public string GetTempTableName() {
			string str = tempTable;
			return str;
		}

		/// <summary>
		/// Return the operation type. </summary>
		/// <returns cref="int"> int </returns>
		public int GetOperationType() {
			int ret = batch_id;
			return ret;
		}

		/// <summary>
		/// Append the column to be used in this batch.
		/// Process column if it does not exist.
		/// </summary>
		/// <param name="column"></param>
		public void AddColumnName(string column) {
			// Columns are de-duplicated without regard to case, keeping the spelling that was seen
			// first. vcolumn keeps first-seen order, which BuildSql uses for both the column list
			// and the SELECT list.
			string uno = column.ToUpper();
			if (!columns.ContainsKey(uno)) {
				columns.Put(uno, column);
				vcolumn.Add(column);
			}
		}

		/// <summary>
		/// Increment the execution count of this batch.
		/// </summary>
		public void IncrementExecutionCount() {
			++tag;
		}

		/// <summary>
		/// Return the query results in this batch group.
		/// </summary>
		/// <returns cref="BatchItemResult"> qyts </returns>
		public BatchItemResult[] GetItems() {
			BatchItemResult[] arr = queries.y(typeof(BatchItemResult));
			return arr;
		}

		/// <summary>
		/// Return the query that applies the temporary table to the real table. </summary>
		/// <returns cref="string"> String </returns>
		public string BuildSql() {
			SchemaXmlBuilder column_buff = new SchemaXmlBuilder();
			int i;
			for (i = 0; i < vcolumn.Count(); i++) {
				if ((column_buff.Length() > 0)) {
					column_buff.Append(", ");
				}
				column_buff.Append("[").Append(vcolumn.Get(i)).Append("]");
			}
			if (BATCH_OP_INSERT == batch_id) {
				SchemaXmlBuilder query = new SchemaXmlBuilder();
				query.Append("INSERT INTO [").Append(baseTable).Append("] (").Append(column_buff.ToString()).Append(") ");
				query.Append("SELECT ").Append(column_buff.ToString()).Append(" FROM [").Append(tempTable).Append("]");
				return query.ToString();
			} else if (BATCH_OP_UPDATE == batch_id) {
				SchemaXmlBuilder query = new SchemaXmlBuilder();
				query.Append("UPDATE [").Append(baseTable).Append("] (").Append(column_buff.ToString()).Append(") ");
				query.Append("SELECT ").Append(column_buff.ToString()).Append(" FROM [").Append(tempTable).Append("]");
				return query.ToString();
			} else if (BATCH_OP_DELETE == batch_id) {
				SchemaXmlBuilder query = new SchemaXmlBuilder();
				query.Append("DELETE FROM [").Append(baseTable).Append("] ");
				// For a DELETE, the staged columns are selected from the temporary table after
				// WHERE EXISTS.
				query.Append("WHERE EXISTS SELECT ").Append(column_buff.ToString()).Append(" FROM [").Append(tempTable).Append("]");
				return query.ToString();
			} else if (BATCH_OP_UPSERT == batch_id) {
				SchemaXmlBuilder query = new SchemaXmlBuilder();
				query.Append("UPSERT INTO [").Append(baseTable).Append("] (").Append(column_buff.ToString()).Append(") ");
				query.Append("SELECT ").Append(column_buff.ToString()).Append(" FROM [").Append(tempTable).Append("]");
				return query.ToString();
			} else {
				throw new Exception(CacheErrors.Format("Invalid query [{0}].", new object[] { baseTable }));
			}
		}

		private string tempTable;

		private string baseTable;

		private int tag = 0;

		private CacheDictionary<string, string> columns = new CacheDictionary<string, string>();

		private ParameterList<string> vcolumn = new ParameterList<string>();

		private int batch_id;

		private ParameterList<BatchItemResult> queries = new ParameterList<BatchItemResult>();
	}

}
