// Types of the engine's result context (ResultContext) and of BaseDataConnection.GetConnectionFactory:
// the error of a statement's columns, the result set of a statement that returns no rows to its reader but keeps the rows the service
// answered (EmptyResultSet), the store of an operation's result information, and the error of
// reading a result row.
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>An error met while reading a result's rows.</summary>
	class ApiException : CacheException
	{
		public ApiException(string code, string message) : base(code, message) { }
		public ApiException(string code, string message, Exception inner) : base(code, message, inner) { }
	}

	/// <summary>The result of a statement that gives its reader no rows, only a count of affected rows,
	/// and keeps the rows the service answered for each item (an id, a message...), which the result
	/// context hands on (GetRows).</summary>
	class EmptyResultSet : IResultSet
	{
		private readonly ItemList2<ResultRow> rows;
		private readonly int rowsAffected;

		public EmptyResultSet() : this(new ItemList2<ResultRow>(), -1) { }

		public EmptyResultSet(ItemList2<ResultRow> rows, int rowsAffected)
		{
			this.rows = rows ?? new ItemList2<ResultRow>();
			this.rowsAffected = rowsAffected;
		}

		/// <summary>The rows the service answered.</summary>
		public ItemList2<ResultRow> GetRows() { return rows; }

		public bool Previous() { return false; }
		public bool Next() { return false; }
		public bool Absolute(int row) { return false; }
		public void Close() { }
		public ColumnInfo[] GetMetadata() { return new ColumnInfo[0]; }
		public object GetValue(int colIndex) { throw new CacheException("SqlException", "The result has no rows."); }
		public object GetValue(int colIndex, int dataType) { return GetValue(colIndex); }
		public int GetColumnCount() { return 0; }
		public int GetRowsAffected() { return rowsAffected; }
		/// <summary>The result has a single page: no watcher is ever told of another.</summary>
		public void AddNextPageWatcher(INextPageWatcher watcher) { }
	}

	/// <summary>The result information of a connection's operations (LastResultInfo and temporary
	/// tables), kept for the statements that read it back.</summary>
	partial class ResultInfoStore
	{
		private readonly BaseDataConnection connection;

		/// <param name="connection">The connection whose results are kept.</param>
		public ResultInfoStore(BaseDataConnection connection) { this.connection = connection; }
	}
}
