using System;


namespace OAuthClient {

	using QueryParameterCollection = global::EvdeFen.Sql.QueryParameterCollection;
	using SqlParser = global::EvdeFen.Sql.SqlParser;


	/// <summary>
	/// Result slot for one queued statement. AddBatch creates it, ExecuteBatch fills it, and it is
	/// read back by index.
	/// </summary>
	internal class BatchItemResult {

		/// <summary>
		/// Batch query.
		/// </summary>
		private SqlParser query;
		/// <summary>
		/// paramters for the batch query.
		/// </summary>
		private QueryParameterCollection parameters;
		/// <summary>
		///  The update count of the query.
		/// </summary>
		private int result;
		/// <summary>
		/// The error to the query.
		/// </summary>
		private System.Exception error;

		public BatchItemResult(SqlParser q, QueryParameterCollection p) {
			query = q;
			this.parameters = p;
			// The count starts at 0 and the error at null, so statements that were never applied
			// report no rows affected and no error.
			result = 0;
		}

		/// <summary>
		/// Set affected count.
		/// </summary>
		/// <param name="r"> affected count. </param>
		public void SetAffectedRows(int r) {
			// ExecuteBatch sets only 1 for a reported success or 0 otherwise. This is not a real
			// row count.
			result = r;
		}

		/// <summary>
		/// Set error.
		/// </summary>
		/// <param name="e"> error. </param>
		public void SetError(System.Exception e) {
			error = e;
		}

		/// <summary>
		/// Return update.
		/// </summary>
		/// <returns cref="int"> update count. </returns>
		public int GetAffectedRows() {
			int ret = result;
			return ret;
		}

		/// <summary>
		/// Return error.
		/// </summary>
		/// <returns cref="System.Exception"> error. </returns>
		public System.Exception GetError() {
			System.Exception ret = error;
			return ret;
		}
	}

}
