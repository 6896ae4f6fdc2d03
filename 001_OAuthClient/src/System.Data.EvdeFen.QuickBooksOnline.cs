/*
 * Collects the column references inside parsed SQL trees, keeps a lock-guarded registry of
 * statements under generated ids, and runs data requests with retries and per-connection page
 * limits. ColumnCollector recurses through queries, tables, conditions and expressions and keeps
 * only general columns as leaves. StatementCache stores each statement once, matched by reference,
 * and hands callers clones of its entries. RetryingExecutor wraps another IRequestExecutor and
 * retries on QueryError with doubling waits. The request classes configure a shared channel before
 * running a procedure, a script or a cached command. PagedQueryRequest takes a semaphore permit
 * and a SlotAllocator slot in Execute and gives both back in GetResults, so each Execute needs one
 * later GetResults.
 */
using System;
using System.Collections;
using System.Threading;
using EvdeFen.Sql;

namespace OAuthClient {
	/// <summary>
	/// Stateless recursive walker; every helper appends to the one list that Collect creates, so
	/// results come out in depth-first visit order and the same column can be added more than once.
	/// </summary>
	internal sealed class ColumnCollector
	{
		/// <summary>
		/// Entry point for a condition tree; returns an empty list when nothing in the tree reduces
		/// to a general column.
		/// </summary>
		public static ParameterList<EvdeFen.Sql.SqlColumn> Collect(EvdeFen.Sql.SqlConditionNode condition)
		{
			ParameterList<EvdeFen.Sql.SqlColumn> columns = new ParameterList<EvdeFen.Sql.SqlColumn>();
			CollectCondition(columns, condition);
			return columns;
		}
		/// <summary>
		/// Composite columns are unwrapped and only SqlGeneralColumn instances are stored; any
		/// other column type adds nothing.
		/// </summary>
		private static void CollectColumn(ParameterList<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.SqlColumn column)
		{
			if (column is EvdeFen.Sql.SqlFormulaColumn)
			{
				foreach (EvdeFen.Sql.SqlExpression parameter in ((EvdeFen.Sql.SqlFormulaColumn)column).GetParameters())
				{
					CollectExpression(columns, parameter);
				}
			}
			else if ((column is EvdeFen.Sql.SqlSubQueryColumn) || (column is EvdeFen.Sql.SqlOperationColumn))
			{
				// Subquery and operation columns hold one inner expression, which may lead back
				// into CollectQuery or CollectCondition.
				CollectExpression(columns, column.GetExpr());
			}
			else if (column is EvdeFen.Sql.SqlGeneralColumn)
			{
				columns.Add(column);
			}
		}
		/// <summary>
		/// Visits the table's own query first; the join condition, the joined table (recursively,
		/// so chained joins are followed) and the table-valued function column are visited only
		/// when a join is present.
		/// </summary>
		private static void CollectTable(ParameterList<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.SqlTable table)
		{
			CollectQuery(columns, table.GetQuery());
			EvdeFen.Sql.SqlJoin join = table.GetJoin();
			if (join != null)
			{
				CollectCondition(columns, join.GetCondition());
				CollectTable(columns, join.GetTable());
				CollectColumn(columns, table.GetTableValueFunction());
			}
		}
		/// <summary>
		/// A union is split into its left and right statements; a plain select contributes its
		/// select list, then its criteria, then its tables, in that order. Other statement types
		/// add nothing.
		/// </summary>
		private static void CollectQuery(ParameterList<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.SqlQueryStatement statement)
		{
			if (statement is EvdeFen.Sql.SqlSelectUnionStatement)
			{
				EvdeFen.Sql.SqlSelectUnionStatement sqlSelectUnionStatement = (EvdeFen.Sql.SqlSelectUnionStatement)statement;
				CollectQuery(columns, sqlSelectUnionStatement.GetLeft());
				CollectQuery(columns, sqlSelectUnionStatement.GetRight());
			}
			else if (statement is EvdeFen.Sql.SqlSelectStatement)
			{
				EvdeFen.Sql.SqlSelectStatement sqlSelectStatement = (EvdeFen.Sql.SqlSelectStatement)statement;
				foreach (EvdeFen.Sql.SqlColumn column in sqlSelectStatement.GetColumns())
				{
					CollectColumn(columns, column);
				}
				CollectCondition(columns, sqlSelectStatement.GetCriteria());
				foreach (EvdeFen.Sql.SqlTable table in sqlSelectStatement.GetTables())
				{
					CollectTable(columns, table);
				}
			}
		}
		/// <summary>
		/// Dispatches on the runtime type and returns after the first match; an expression of none
		/// of these types, including null, contributes nothing.
		/// </summary>
		private static void CollectExpression(ParameterList<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.SqlExpression expression)
		{
			if (expression is EvdeFen.Sql.SqlColumn)
			{
				CollectColumn(columns, (EvdeFen.Sql.SqlColumn)expression);
				return;
			}
			if (expression is EvdeFen.Sql.SqlSubQueryExpression)
			{
				CollectQuery(columns, ((EvdeFen.Sql.SqlSubQueryExpression)expression).GetQuery());
				return;
			}
			if (expression is EvdeFen.Sql.SqlOperationExpression)
			{
				CollectExpression(columns, ((EvdeFen.Sql.SqlOperationExpression)expression).GetLeft());
				CollectExpression(columns, ((EvdeFen.Sql.SqlOperationExpression)expression).GetRight());
				return;
			}
			if (expression is EvdeFen.Sql.SqlConditionNode)
			{
				CollectCondition(columns, (EvdeFen.Sql.SqlConditionNode)expression);
				return;
			}
			if (expression is EvdeFen.Sql.SqlExpressionList)
			{
				foreach (EvdeFen.Sql.SqlExpression item in ((EvdeFen.Sql.SqlExpressionList)expression).GetExprList())
				{
					CollectExpression(columns, item);
				}
			}
		}
		/// <summary>
		/// Each condition kind routes its operands back to CollectExpression or CollectQuery; a NOT
		/// wraps its inner condition, and EXISTS holds only a subquery.
		/// </summary>
		private static void CollectCondition(ParameterList<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.SqlConditionNode condition)
		{
			if (condition is EvdeFen.Sql.SqlCondition)
			{
				EvdeFen.Sql.SqlCondition sqlCondition = (EvdeFen.Sql.SqlCondition)condition;
				CollectExpression(columns, sqlCondition.GetLeft());
				CollectExpression(columns, sqlCondition.GetRight());
				return;
			}
			if (condition is EvdeFen.Sql.SqlConditionNot)
			{
				EvdeFen.Sql.SqlConditionNot sqlConditionNot = (EvdeFen.Sql.SqlConditionNot)condition;
				CollectExpression(columns, sqlConditionNot.GetCondition());
				return;
			}
			if (condition is EvdeFen.Sql.SqlConditionExists)
			{
				EvdeFen.Sql.SqlConditionExists sqlConditionExists = (EvdeFen.Sql.SqlConditionExists)condition;
				CollectQuery(columns, sqlConditionExists.GetSubQuery());
				return;
			}
			if (condition is EvdeFen.Sql.SqlConditionInSelect)
			{
				EvdeFen.Sql.SqlConditionInSelect sqlConditionInSelect = (EvdeFen.Sql.SqlConditionInSelect)condition;
				CollectExpression(columns, sqlConditionInSelect.GetLeft());
				EvdeFen.Sql.SqlExpression right = sqlConditionInSelect.GetRight();
				// The right side of an IN-select is cast to a subquery expression; when it is null
				// only the left operand has been collected.
				if (right != null)
				{
					CollectQuery(columns, ((EvdeFen.Sql.SqlSubQueryExpression)right).GetQuery());
					return;
				}
			}
			else if (condition is EvdeFen.Sql.SqlCriteria)
			{
				EvdeFen.Sql.SqlCriteria sqlCriteria = (EvdeFen.Sql.SqlCriteria)condition;
				if (sqlCriteria.GetLeft() != null)
				{
					CollectExpression(columns, sqlCriteria.GetLeft());
					// For the custom operator "PREDICT TRUE" (compared without regard to case) the
					// right operand is not visited, so columns in it are not returned.
					if (!StringHelper.EqualsIgnoreCase("PREDICT TRUE", sqlCriteria.GetCustomOp()))
					{
						CollectExpression(columns, sqlCriteria.GetRight());
					}
				}
				// The escape expression is visited whether or not a left operand exists.
				CollectExpression(columns, sqlCriteria.GetEscape());
			}
		}
	}

	/// <summary>
	/// Process-wide registry of statements keyed by generated id; every public method locks on the
	/// entries dictionary itself, so all callers share one lock.
	/// </summary>
	internal class StatementCache
	{
		/// <summary>
		/// Returns the id of the entry already holding this exact statement object, or creates one;
		/// lookup and insert share one lock, so two concurrent callers with the same statement get
		/// the same id.
		/// </summary>
		public static string GetOrAdd(DataStatementBase statement, KeyGenerator context)
		{
			object syncRoot = StatementCache.entries;
			string text;
			lock (syncRoot)
			{
				// Matching is by reference, so two statement objects with identical SQL get
				// separate entries.
				CachedStatement2 entry = StatementCache.FindByStatement(statement);
				if (entry == null)
				{
					entry = new CachedStatement2(statement, context);
					StatementCache.entries.Put(entry.Id, entry);
				}
				text = entry.Id;
			}
			return text;
		}
		/// <summary>
		/// Returns copies, so changing Enabled or Count on a result does not change the cached
		/// entry; use SetEnabled and IncrementCount for that.
		/// </summary>
		public static CachedStatement2[] Find(string fingerprint, string id)
		{
			object syncRoot = StatementCache.entries;
			CachedStatement2[] result;
			lock (syncRoot)
			{
				ParameterList<CachedStatement2> list = new ParameterList<CachedStatement2>();
				// With an id only that entry is checked, and a null fingerprint matches any
				// fingerprint; the fingerprint comparison ignores case.
				if (!StringHelper.IsNullOrEmpty(id))
				{
					CachedStatement2 entry = StatementCache.GetEntry(id);
					if (entry != null && (fingerprint == null || StringHelper.EqualsIgnoreCase(entry.Fingerprint, fingerprint)))
					{
						list.Add(entry.Clone());
					}
				}
				else
				{
					// Without an id every entry is scanned and filtered by fingerprint, again
					// ignoring case.
					KeyIterator iterator = StatementCache.entries.GetKeys();
					while (iterator.HasNext())
					{
						CachedStatement2 entry = StatementCache.entries.Get((string)iterator.Next());
						if (fingerprint == null || StringHelper.EqualsIgnoreCase(fingerprint, entry.Fingerprint))
						{
							if (id == null || StringHelper.EqualsIgnoreCase(id, entry.Id))
							{
								list.Add(entry.Clone());
							}
						}
					}
				}
				result = list.ToArray();
			}
			return result;
		}
		/// <summary>
		/// A null or unknown id reads as disabled.
		/// </summary>
		public static bool IsEnabled(string id)
		{
			object syncRoot = StatementCache.entries;
			bool result;
			lock (syncRoot)
			{
				if (id != null)
				{
					CachedStatement2 entry = StatementCache.GetEntry(id);
					if (entry != null)
					{
						result = entry.Enabled;
						return result;
					}
				}
				result = false;
			}
			return result;
		}
		/// <summary>
		/// A null or unknown id is ignored without error.
		/// </summary>
		public static void SetEnabled(string id, bool enabled)
		{
			object syncRoot = StatementCache.entries;
			lock (syncRoot)
			{
				if (id != null)
				{
					CachedStatement2 entry = StatementCache.GetEntry(id);
					if (entry != null)
					{
						entry.Enabled = enabled;
					}
				}
			}
		}
		/// <summary>
		/// Adds amount to the entry's running total under the lock; unknown ids are ignored.
		/// </summary>
		public static void IncrementCount(string id, long amount)
		{
			object syncRoot = StatementCache.entries;
			lock (syncRoot)
			{
				if (id != null)
				{
					CachedStatement2 entry = StatementCache.GetEntry(id);
					if (entry != null)
					{
						entry.Count += amount;
					}
				}
			}
		}
		/// <summary>
		/// Removing an id that is not present does nothing.
		/// </summary>
		public static void Remove(string id)
		{
			object syncRoot = StatementCache.entries;
			lock (syncRoot)
			{
				if (StatementCache.entries.ContainsKey(id))
				{
					StatementCache.entries.Remove(id);
				}
			}
		}
		/// <summary>
		/// Takes no lock of its own, so callers must already hold the entries lock, as GetOrAdd
		/// does, to iterate safely.
		/// </summary>
		public static CachedStatement2 FindByStatement(IDataStatement statement)
		{
			KeyIterator iterator = StatementCache.entries.GetKeys();
			while (iterator.HasNext())
			{
				CachedStatement2 entry = StatementCache.entries.Get((string)iterator.Next());
				if (statement == entry.GetStatement())
				{
					return entry;
				}
			}
			return null;
		}
		/// <summary>
		/// Locks again although callers already hold the same monitor; .NET monitors are
		/// re-entrant, so this nested lock does not block.
		/// </summary>
		private static CachedStatement2 GetEntry(string id)
		{
			object syncRoot = StatementCache.entries;
			lock (syncRoot)
			{
				if (StatementCache.entries.ContainsKey(id))
				{
					return StatementCache.entries.Get(id);
				}
				return null;
			}
		}
		/// <summary>
		/// Both the store and the lock object for every StatementCache method.
		/// </summary>
		private static CacheDictionary<string, CachedStatement2> entries = new CacheDictionary<string, CachedStatement2>();
	}

	/// <summary>
	/// One registry entry; Id, Fingerprint and OriginalQuery are fixed at construction, while
	/// Enabled and Count are the only values that change later.
	/// </summary>
	internal class CachedStatement2
	{
		public readonly string Id;
		public readonly string Fingerprint;
		public readonly string OriginalQuery;
		public readonly KeyGenerator Context;
		/// <summary>
		/// Starts false for new entries; flipped through StatementCache.SetEnabled.
		/// </summary>
		public bool Enabled;
		public long Count;
		private readonly DataStatementBase statement;
		/// <summary>
		/// Public construction always gets a fresh GUID id, starts disabled and with a zero count.
		/// </summary>
		public CachedStatement2(DataStatementBase statement, KeyGenerator context) : this(statement, CachedStatement2.NewId(), context, false, 0L)
		{
		}
		private CachedStatement2(DataStatementBase statement, string id, KeyGenerator context, bool enabled, long count)
		{
			this.statement = statement;
			this.Id = id;
			this.Context = context;
			this.Enabled = enabled;
			this.Count = count;
			// The fingerprint is the connection name from the statement's context, which is what
			// StatementCache.Find filters on.
			this.Fingerprint = this.statement.GetContext().GetConnectionName();
			this.OriginalQuery = this.statement.GetQuery().GetOriginal();
		}
		public IDataStatement GetStatement()
		{
			return this.statement;
		}
		/// <summary>
		/// Copies every field into a new object that shares the same statement and context
		/// references.
		/// </summary>
		public CachedStatement2 Clone()
		{
			return new CachedStatement2(this.statement, this.Id, this.Context, this.Enabled, this.Count);
		}
		private static string NewId()
		{
			string text = Guid.NewGuid().ToString();
			return text;
		}
	}

	/// <summary>
	/// Retries the wrapped executor on QueryError, sleeping before each retry; the attempt counter
	/// and wait time live in fields, so Execute and GetResults draw on one shared budget per
	/// instance.
	/// </summary>
	internal class RetryingExecutor : IRequestExecutor
	{
		private IDataConnection connection;
		private int attempts;
		/// <summary>
		/// Milliseconds to sleep before the next attempt; doubled after every failure.
		/// </summary>
		private int waitTime;
		/// <summary>
		/// Upper bound on the attempts counter; GetMaxRetries never returns less than 1.
		/// </summary>
		private int maxRetries;
		private IRequestExecutor inner;
		private ParameterList<QueryError> failures;
		public RetryingExecutor(IDataConnection connection, IRequestExecutor inner)
		{
			this.connection = connection;
			this.inner = inner;
			this.failures = new ParameterList<QueryError>();
			this.attempts = 0;
			this.waitTime = this.GetRetryWaitTime();
			this.maxRetries = this.GetMaxRetries();
		}
		/// <summary>
		/// If every attempt fails, the method returns without throwing and the errors stay in the
		/// failure list for GetFailures; only a success clears that list.
		/// </summary>
		public void Execute()
		{
			bool flag = false;
			// Exceptions other than QueryError are not caught and leave the loop at once.
			while (!this.IsExhausted())
			{
				try
				{
					this.inner.Execute();
					flag = true;
				}
				catch (QueryError error)
				{
					// Sleeps with the current wait before RecordFailure doubles it, so with the
					// default 2000 ms the waits run 2000, 4000, 8000 and 16000 ms across four
					// failures.
					Thread.Sleep(this.waitTime);
					this.RecordFailure(error);
					continue;
				}
				break;
			}
			// A success discards the errors from earlier failed attempts.
			if (flag)
			{
				this.failures.Clear();
			}
		}
		public void ExecuteInner()
		{
			this.inner.Execute();
		}
		/// <summary>
		/// Returns null when every attempt fails, because result is never assigned.
		/// </summary>
		public ParameterList<ResultRow> GetResults()
		{
			bool flag = false;
			ParameterList<ResultRow> result = null;
			while (!this.IsExhausted())
			{
				try
				{
					result = this.inner.GetResults();
					flag = true;
				}
				catch (QueryError error)
				{
					Thread.Sleep(this.waitTime);
					this.RecordFailure(error);
					// Re-runs the inner request before the next read; this call is outside the
					// try, so an error it raises propagates to the caller.
					this.ExecuteInner();
					continue;
				}
				break;
			}
			if (flag)
			{
				this.failures.Clear();
			}
			return result;
		}
		public ParameterList<QueryError> GetFailures()
		{
			return this.failures;
		}
		/// <summary>
		/// Once attempts reaches maxRetries neither loop runs again, even in a later call on the
		/// same instance.
		/// </summary>
		private bool IsExhausted()
		{
			return this.attempts >= this.maxRetries;
		}
		/// <summary>
		/// Counts the attempt, doubles the wait, keeps the error and, when the connection supports
		/// it, logs the attempt number and the error message at level 2.
		/// </summary>
		private void RecordFailure(QueryError error)
		{
			this.attempts++;
			// The doubling has no cap; starting at 2000 ms it would pass int.MaxValue after about
			// twenty doublings.
			this.waitTime *= 2;
			this.failures.Add(error);
			if (this.connection is BaseDataConnection)
			{
				BaseDataConnection baseConnection = (BaseDataConnection)this.connection;
				baseConnection.LogMessage(MessageFormatter.Format("Retrying the request attempt number [{0}] after finding error: {1}", new object[]
				{
					this.attempts,
					StringHelper.MessageOrEmpty(error)
				}), 2);
			}
		}
		/// <summary>
		/// Precedence: the "RetryWaitTime" connection property, then the DbOptions.RetryWaitTime
		/// setting, then 2000 ms; a CacheException while reading the property counts as no value.
		/// </summary>
		private int GetRetryWaitTime()
		{
			int num = 0;
			try
			{
				num = StringHelper.ParseInt(this.connection.GetConnectionProperty("RetryWaitTime"), -1);
			}
			catch (CacheException)
			{
				num = -1;
			}
			int result;
			// Zero is a valid result here, meaning no sleep between attempts.
			if (num > -1)
			{
				result = num;
			}
			else if (OnlineOperations.OptionBuilder.GetConfigAsInteger(DbOptions.RetryWaitTime) > -1)
			{
				result = OnlineOperations.OptionBuilder.GetConfigAsInteger(DbOptions.RetryWaitTime);
			}
			else
			{
				result = 2000;
			}
			return result;
		}
		/// <summary>
		/// Same precedence as the wait time, with a default of 4; for example a property of "0" is
		/// kept as 0 by the first check and then raised to 1 below.
		/// </summary>
		private int GetMaxRetries()
		{
			int num = 0;
			try
			{
				num = StringHelper.ParseInt(this.connection.GetConnectionProperty("MaximumRequestRetries"), -1);
			}
			catch (CacheException)
			{
				num = -1;
			}
			if (num <= -1)
			{
				if (OnlineOperations.OptionBuilder.GetConfigAsInteger(DbOptions.MaximumRequestRetries) > -1)
				{
					num = OnlineOperations.OptionBuilder.GetConfigAsInteger(DbOptions.MaximumRequestRetries);
				}
				else
				{
					num = 4;
				}
			}
			// Raising zero to 1 ensures the loops in Execute and GetResults run at least once.
			if (num <= 0)
			{
				num = 1;
			}
			return num;
		}
	}

	/// <summary>
	/// Shared state and channel setup for request executors; subclasses call ResolveCommand and
	/// PrepareRequest before running anything on the channel.
	/// </summary>
	internal abstract class QueryRequestBase : IRequestExecutor
	{
		public abstract void Execute();
		public abstract ParameterList<ResultRow> GetResults();
		public QueryRequestBase(IDataChannel channel, BaseDataConnection logger, DataStatementBase owner, LookupCache host, SQLQuery query, QueryParameterCollection parameters, int behavior, object connectionKey, int pageIndex, PagingMode pagingMode, ProviderParameter options, IDataAccessor dataAccess)
		{
			this.channel = channel;
			this.logger = logger;
			this.owner = owner;
			this.host = host;
			this.query = query;
			this.parameters = parameters;
			this.behavior = behavior;
			this.connectionKey = connectionKey;
			this.pageIndex = pageIndex;
			this.pagingMode = pagingMode;
			this.options = options;
			this.dataAccess = dataAccess;
		}
		public BaseDataConnection GetLogger()
		{
			return this.logger;
		}
		/// <summary>
		/// Clears any earlier result first; a command is built only when
		/// OnlineOperations.CachedTypes holds the connection key, which is cast to string.
		/// </summary>
		protected internal void ResolveCommand()
		{
			this.resolvedCommand = null;
			if (OnlineOperations.CachedTypes != null && OnlineOperations.CachedTypes.ContainsKey((string)this.connectionKey))
			{
				this.resolvedCommand = (IOperation)CommandFactory.N(OnlineOperations.CachedTypes.Get((string)this.connectionKey));
			}
		}
		/// <summary>
		/// Configures the channel, attaches the buffer when given, and records the method code in
		/// the options before handing the options to the channel.
		/// </summary>
		protected internal void PrepareRequest(SQLQuery query, QueryParameterCollection qpc, SqlParser parser, int behavior, ProviderParameter options, int method, ResultBuffer buffer)
		{
			this.ConfigureChannel(this.logger, parser, qpc, behavior, (query == null) ? "" : query.GetQueryId());
			if (buffer != null)
			{
				this.channel.o(buffer);
			}
			// Codes 0 to 4 map to GET, POST, MERGE, DELETE and GETDELETED under "@x-http-method";
			// any other code leaves that option as it was.
			switch (method)
			{
			case 0:
				options.Put("@x-http-method", "GET");
				break;
			case 1:
				options.Put("@x-http-method", "POST");
				break;
			case 2:
				options.Put("@x-http-method", "MERGE");
				break;
			case 3:
				options.Put("@x-http-method", "DELETE");
				break;
			case 4:
				options.Put("@x-http-method", "GETDELETED");
				break;
			}
			this.channel.a(options);
		}
		/// <summary>
		/// Sets two flags, passes the parser, parameters, behavior, connection, query id, data
		/// accessor and logger to the channel's context under string names, then installs two
		/// handlers built from the connection and from the parser, parameters and behavior.
		/// </summary>
		private void ConfigureChannel(BaseDataConnection connection, SqlParser parser, QueryParameterCollection queryParameters, int queryBehavior, string queryId)
		{
			((IRequestHandler)this.channel.s()).C().h.axb = true;
			((IRequestHandler)this.channel.s()).C().h.j = true;
			this.channel.s().xp("query", parser);
			this.channel.s().xp("parameters", queryParameters);
			this.channel.s().xp("behavior", queryBehavior);
			this.channel.s().xp("connection", connection);
			this.channel.s().xp("queryid", queryId);
			this.channel.s().xp("dataaccess", this.dataAccess);
			this.channel.s().xp("logger", connection.GetLogger());
			ConnectionPropertyHandler[] handlers = new ConnectionPropertyHandler[]
			{
				new ConnectionPropertyAccessor(connection),
				new ParameterHook(parser, queryParameters, queryBehavior)
			};
			this.channel.G(handlers);
			// The statement is passed only when this request has an owner.
			if (this.owner != null)
			{
				this.channel.s().xp("statement", this.owner);
			}
		}
		protected internal IDataChannel channel;
		protected internal LookupCache host;
		protected internal DataStatementBase owner;
		protected internal BaseDataConnection logger;
		protected internal IDataAccessor dataAccess;
		protected internal object connectionKey;
		protected internal int behavior;
		protected internal SQLQuery query;
		protected internal ProviderParameter options;
		protected internal QueryParameterCollection parameters;
		/// <summary>
		/// Set only by ResolveCommand; when non-null, subclasses run it instead of looking up a
		/// procedure or script.
		/// </summary>
		internal IOperation resolvedCommand;
		protected internal int pageIndex;
		protected internal PagingMode pagingMode;
	}

	/// <summary>
	/// Runs the request once and gathers its rows into a ResultBuffer that GetResults reads
	/// afterwards.
	/// </summary>
	internal sealed class SimpleQueryRequest : QueryRequestBase
	{
		private ResultBuffer buffer;
		public SimpleQueryRequest(IDataChannel channel, BaseDataConnection logger, DataStatementBase owner, LookupCache host, SQLQuery query, QueryParameterCollection parameters, int behavior, object connectionKey, int pageIndex, PagingMode pagingMode, ProviderParameter options, IDataAccessor dataAccess) : base(channel, logger, owner, host, query, parameters, behavior, connectionKey, pageIndex, pagingMode, options, dataAccess)
		{
		}
		/// <summary>
		/// Order matters: the command is resolved and the options defaulted before PrepareRequest,
		/// which uses both.
		/// </summary>
		public override void Execute()
		{
			this.ResolveCommand();
			SqlParser parser = (this.query == null) ? null : this.query.GetQuery();
			if (this.options == null)
			{
				this.options = new ProviderParameter();
			}
			// A fresh buffer each run, so rows from an earlier Execute are not returned again.
			this.buffer = new ResultBuffer();
			this.PrepareRequest(this.query, this.parameters, parser, this.behavior, this.options, this.pageIndex, this.buffer);
			string script;
			if (this.resolvedCommand != null)
			{
				this.channel.y(this.resolvedCommand);
			}
			else
			{
				string location = this.logger.ResolveFilePath(this.logger.GetScopedLocation(), false);
				string procName = StringHelper.N(this.channel.s(), (string)this.connectionKey);
				string tableAlias = StringHelper.a(this.channel.s(), (string)this.connectionKey);
				string procId = StringHelper.e(location, procName);
				if (!StringHelper.B(procId))
				{
					this.ExecuteProcedure(procId);
				}
				else if (StringHelper.IsNullOrEmpty(script = this.host.P(procName)))
				{
					// When no script is found the object name is logged as invalid, prefixed with
					// the schema when one is set; for schema "dbo" and alias "Invoice" the message
					// names "dbo.Invoice". Nothing is thrown, so GetResults then returns an empty
					// or partial list.
					string objectName = tableAlias;
					string schema = this.logger.GetSchemaSetting();
					if (schema != null && schema.Length > 0)
					{
						objectName = schema + "." + objectName;
					}
					BaseDataConnection connection = this.logger;
					string strMessage = "Invalid object name '{0}'.";
					object[] args = new object[]
					{
						objectName
					};
					connection.LogMessage(MessageFormatter.Format(strMessage, args), 2);
				}
				else
				{
					this.ExecuteScript(script, procName, location);
				}
			}
		}
		/// <summary>
		/// Execute must run first, since the buffer is created there; a null row list from the
		/// buffer becomes an empty list.
		/// </summary>
		public override ParameterList<ResultRow> GetResults()
		{
			ParameterList<ResultRow> rows = this.buffer.a();
			if (rows == null)
			{
				return new ParameterList<ResultRow>();
			}
			return rows;
		}
		private void ExecuteProcedure(string procId)
		{
			IRequestContext context = this.channel.s();
			((IRequestHandler)context).nu(procId);
		}
		/// <summary>
		/// Marks the execution arguments, gives them the logger's location, and runs the script
		/// through a new unnamed QueryRequest.
		/// </summary>
		private void ExecuteScript(string script, string procName, string location)
		{
			IRequestContext context = this.channel.s();
			ExecutionEventArgs args = ((IRequestHandler)context).C();
			QueryRequest request = new QueryRequest((string)null);
			args.yW().e = true;
			args.yW().x = this.logger.GetLocation();
			request.e(location, procName, script, null, null);
			request.nZ(args);
		}
	}

	/// <summary>
	/// Reads rows through a DataReader while holding a per-connection page slot and a per-query
	/// semaphore permit; Execute takes both and GetResults gives them back.
	/// </summary>
	internal sealed class PagedQueryRequest : QueryRequestBase
	{
		private IResultSink sink;
		private DataReader reader;
		private string queryId;
		/// <summary>
		/// Slot index from AcquirePage, kept so GetResults can release the same slot.
		/// </summary>
		private int iteratorKey;
		public PagedQueryRequest(IDataChannel channel, BaseDataConnection logger, DataStatementBase owner, LookupCache host, SQLQuery query, QueryParameterCollection parameters, int behavior, object connectionKey, int pageIndex, PagingMode pagingMode, ProviderParameter options, IResultSink sink, IDataAccessor dataAccess) : base(channel, logger, owner, host, query, parameters, behavior, connectionKey, pageIndex, pagingMode, options, dataAccess)
		{
			this.sink = sink;
			if (query != null)
			{
				this.queryId = query.GetQueryId();
				return;
			}
			this.queryId = "";
		}
		/// <summary>
		/// The slot is taken before any other work, so every path, including the early return after
		/// an invalid object name, leaves a slot for GetResults to release.
		/// </summary>
		public override void Execute()
		{
			if (this.options == null)
			{
				this.options = new ProviderParameter();
			}
			// Also writes the slot number into the options under "iterator@key" before
			// PrepareRequest sends the options to the channel.
			this.iteratorKey = PagedQueryRequest.AcquirePage(this.logger, this.queryId, this.options);
			this.ResolveCommand();
			SqlParser parser = (this.query == null) ? null : this.query.GetQuery();
			this.PrepareRequest(this.query, this.parameters, parser, this.behavior, this.options, this.pageIndex, null);
			if (this.resolvedCommand != null)
			{
				this.reader = this.OpenReader(this.resolvedCommand, this.options, this.sink);
			}
			else
			{
				string key = (string)this.connectionKey;
				// With the default paging mode, or when the key passes StringHelper.B, the key
				// itself is handed to the reader instead of a procedure or script lookup.
				if (this.pagingMode == default(PagingMode) || StringHelper.B(key))
				{
					this.reader = this.OpenReader(key, this.options, this.sink);
				}
				else
				{
					string location = this.logger.ResolveFilePath(this.logger.GetScopedLocation(), false);
					string procName = StringHelper.N(this.channel.s(), key);
					string tableAlias = StringHelper.a(this.channel.s(), key);
					string procId = StringHelper.e(location, procName);
					if (!StringHelper.B(procId))
					{
						this.reader = this.OpenProcedureReader(procId, this.options);
					}
					else
					{
						string script;
						if (StringHelper.IsNullOrEmpty(script = this.host.P(procName)))
						{
							string objectName = tableAlias;
							string schema = this.logger.GetSchemaSetting();
							if (schema != null && schema.Length > 0)
							{
								objectName = schema + "." + objectName;
							}
							BaseDataConnection connection = this.logger;
							string strMessage = "Invalid object name '{0}'.";
							object[] args = new object[]
							{
								objectName
							};
							connection.LogMessage(MessageFormatter.Format(strMessage, args), 2);
							// Returns with no reader, so GetResults yields an empty list but still
							// releases the slot and permit.
							return;
						}
						this.reader = this.OpenScriptReader(script, procName, location, this.options, this.sink);
					}
				}
			}
			// A sink that also implements IPageObserver is additionally given to the reader.
			if (this.reader != null)
			{
				this.reader.F(1);
				this.reader.C(-1);
				if (this.sink is IPageObserver)
				{
					this.reader.e((IPageObserver)this.sink);
				}
			}
		}
		/// <summary>
		/// Reads all remaining rows into one list; the finally block returns the slot and permit
		/// even when reading throws or no reader was opened.
		/// </summary>
		public override ParameterList<ResultRow> GetResults()
		{
			try
			{
				ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
				if (this.reader == null)
				{
					return rows;
				}
				while (!this.reader.T() && this.reader.a(-1))
				{
					rows.Add(this.reader.Q());
				}
				return rows;
			}
			finally
			{
				// Call this once per Execute; a second call releases a permit and slot that were
				// not taken again.
				PagedQueryRequest.ReleasePage(this.logger, this.queryId, this.iteratorKey);
			}
		}
		private DataReader OpenProcedureReader(string procId, ProviderParameter options)
		{
			IRequestHandler handler = (IRequestHandler)this.channel.s();
			ExecutionEventArgs args = handler.C();
			QueryRequest request = new QueryRequest(procId);
			args.yW().e = true;
			args.yW().x = this.logger.GetLocation();
			request.X();
			return DataReader.R(handler, request, null, options, null, true);
		}
		private DataReader OpenReader(object definition, ProviderParameter options, IResultSink resultSink)
		{
			IRequestHandler handler = (IRequestHandler)this.channel.s();
			return DataReader.R(handler, definition, null, options, resultSink, true);
		}
		private DataReader OpenScriptReader(string script, string procName, string location, ProviderParameter options, IResultSink resultSink)
		{
			IRequestHandler handler = (IRequestHandler)this.channel.s();
			ExecutionEventArgs args = handler.C();
			QueryRequest request = new QueryRequest((string)null);
			args.yW().e = true;
			args.yW().x = this.logger.GetLocation();
			request.e(location, procName, script, null, null);
			return DataReader.R(handler, request, null, options, resultSink, true);
		}
		/// <summary>
		/// Limits each user connection to five open pages in total and to five at once for each
		/// query id, and returns the slot index it reserved.
		/// </summary>
		private static int AcquirePage(IDataConnection connection, string queryId, ProviderParameter options)
		{
			int num = 0;
			Semaphore semaphore = null;
			// The "_userconnection" property keys both maps; for connection "c1" and query "q7"
			// the semaphore key is "c1:q7", while the slot allocator key is "c1".
			string text = connection.GetConnectionProperty("_userconnection");
			if (StringHelper.IsNullOrEmpty(text))
			{
				throw new CacheException("rsb:pageresult:acquire page", "Unknown connection.  Shouldn't happen!");
			}
			object obj = PagedQueryRequest.semaphores;
			lock (obj)
			{
				// Creation and lookup happen under the semaphores lock, so concurrent first
				// callers for one key share a single five-permit semaphore.
				if (!PagedQueryRequest.semaphores.ContainsKey(text + ":" + queryId))
				{
					semaphore = new Semaphore(5, 5);
					PagedQueryRequest.semaphores.Put(text + ":" + queryId, semaphore);
				}
				else
				{
					semaphore = PagedQueryRequest.semaphores.Get(text + ":" + queryId);
				}
			}
			object obj2 = PagedQueryRequest.slotAllocators;
			lock (obj2)
			{
				SlotAllocator allocator = null;
				if (!PagedQueryRequest.slotAllocators.ContainsKey(text))
				{
					// One allocator per user connection, shared by all its query ids.
					allocator = new SlotAllocator(5);
					PagedQueryRequest.slotAllocators.Put(text, allocator);
				}
				else
				{
					allocator = PagedQueryRequest.slotAllocators.Get(text);
				}
				// Acquire can wait up to 120 seconds while the slotAllocators lock is held, so
				// other callers needing that lock wait as well.
				num = allocator.Acquire();
				options.Put("iterator@key", string.Concat(num));
			}
			try
			{
				// The slot number is reserved before this wait, so a failure frees the slot
				// before throwing; any exception from WaitOne, including the timeout, surfaces
				// as "semaphore acquire failed."
				if (!semaphore.WaitOne(120000))
				{
					throw new CacheException("rsb:iterator", "Timeout.");
				}
			}
			catch (Exception)
			{
				PagedQueryRequest.slotAllocators.Get(text).Release(num);
				throw new CacheException("rsb:iterator", "semaphore acquire failed.");
			}
			return num;
		}
		/// <summary>
		/// Returns the slot first and then one semaphore permit; the two maps are read here without
		/// their locks.
		/// </summary>
		private static void ReleasePage(IDataConnection connection, string queryId, int iteratorIndex)
		{
			string connectionProperty = connection.GetConnectionProperty("_userconnection");
			Semaphore semaphore = null;
			if (PagedQueryRequest.semaphores.ContainsKey(connectionProperty + ":" + queryId))
			{
				semaphore = PagedQueryRequest.semaphores.Get(connectionProperty + ":" + queryId);
			}
			if (PagedQueryRequest.slotAllocators.ContainsKey(connectionProperty))
			{
				SlotAllocator allocator = PagedQueryRequest.slotAllocators.Get(connectionProperty);
				allocator.Release(iteratorIndex);
			}
			semaphore.Release(1);
		}
		/// <summary>
		/// Drops every query semaphore for this user connection by prefix match on "connection:";
		/// slot allocators are kept.
		/// </summary>
		public static void ClearSlots(IDataConnection connection)
		{
			object obj = PagedQueryRequest.semaphores;
			lock (obj)
			{
				string text = connection.GetConnectionProperty("_userconnection");
				KeyIterator iterator = PagedQueryRequest.semaphores.GetKeys();
				while (iterator.HasNext())
				{
					string key = (string)iterator.Next();
					if (key.StartsWith(text + ":"))
					{
						PagedQueryRequest.semaphores.Remove(key);
					}
				}
			}
		}
		/// <summary>
		/// Drops only the semaphore for one connection and query id; a missing key is ignored.
		/// </summary>
		public static void RemoveSemaphore(IDataConnection connection, string queryId)
		{
			object obj = PagedQueryRequest.semaphores;
			lock (obj)
			{
				string connectionProperty = connection.GetConnectionProperty("_userconnection");
				if (PagedQueryRequest.semaphores.ContainsKey(connectionProperty + ":" + queryId))
				{
					PagedQueryRequest.semaphores.Remove(connectionProperty + ":" + queryId);
				}
			}
		}
		private static CacheDictionary<string, SlotAllocator> slotAllocators = new CacheDictionary<string, SlotAllocator>();
		private static CacheDictionary<string, Semaphore> semaphores = new CacheDictionary<string, Semaphore>();
	}

	/// <summary>
	/// Fixed-size table of in-use flags; Acquire blocks until a flag is free, and Release clears
	/// one and wakes waiters.
	/// </summary>
	internal sealed class SlotAllocator
	{
		public SlotAllocator(int max)
		{
			this.slots = new bool[max];
		}
		/// <summary>
		/// Returns the lowest free index; for five slots with 0 and 1 taken it returns 2.
		/// </summary>
		public int Acquire()
		{
			int result = -1;
			object obj = SlotAllocator.syncRoot;
			lock (obj)
			{
				// Waits, up to 120 seconds per wakeup, until a slot is free; if a wait times
				// out with no free slot, a timeout is thrown.
				while (!this.HasFreeSlot())
				{
					// Monitor.Wait returns false when 120000 ms pass without a pulse; the while
					// loop rechecks after each wakeup because PulseAll wakes all waiters, not just
					// one.
					if (!Monitor.Wait(SlotAllocator.syncRoot, 120000))
					{
						throw new CacheException("rsb:iterator", "Timeout.");
					}
				}
				result = this.FindFreeSlot();
				this.slots[result] = true;
			}
			return result;
		}
		/// <summary>
		/// Clears the flag and wakes every thread waiting on the shared lock so each can recheck
		/// its own slots.
		/// </summary>
		public void Release(int index)
		{
			object obj = SlotAllocator.syncRoot;
			lock (obj)
			{
				// The index is reduced modulo the slot count, so index 7 on a five-slot allocator
				// clears slot 2.
				int num = index % this.slots.Length;
				this.slots[num] = false;
				Monitor.PulseAll(SlotAllocator.syncRoot);
			}
		}
		private int FindFreeSlot()
		{
			int result = -1;
			for (int i = 0; i < this.slots.Length; i++)
			{
				if (!this.slots[i])
				{
					result = i;
					break;
				}
			}
			return result;
		}
		private bool HasFreeSlot()
		{
			for (int i = 0; i < this.slots.Length; i++)
			{
				if (!this.slots[i])
				{
					return true;
				}
			}
			return false;
		}
		/// <summary>
		/// Static, so one lock and one wait queue serve every allocator instance; a release on one
		/// connection also wakes waiters on others, which then recheck their own slots.
		/// </summary>
		private static object syncRoot = new object();
		private bool[] slots = null;
	}

	/// <summary>
	/// Orders string keys by the integer each maps to in a Hashtable, instead of by the text.
	/// </summary>
	internal sealed class OrderedKeyList : ColumnListBase<string>
	{
		/// <summary>
		/// Items are taken from the table's keys in the table's enumeration order; the table is
		/// kept for later comparisons.
		/// </summary>
		public OrderedKeyList(Hashtable indexes) : base(new string[0])
		{
			IEnumerator enumerator = indexes.Keys.GetEnumerator();
			try
			{
				while (enumerator.MoveNext())
				{
					object obj = enumerator.Current;
					this.items.Add((string)obj);
				}
			}
			finally
			{
				IDisposable disposable = enumerator as IDisposable;
				if (disposable != null)
				{
					disposable.Dispose();
				}
			}
			this.positions = indexes;
		}
		/// <summary>
		/// Both items must be keys of the table with boxed int values, since the values are unboxed
		/// directly; for positions {"b": 0, "a": 1} this sorts "b" before "a", and equal positions
		/// compare as 0.
		/// </summary>
		public override int CompareItems(string left, string right)
		{
			int num = (int)this.positions[left];
			int num2 = (int)this.positions[right];
			int result;
			if (num > num2)
			{
				result = 1;
			}
			else if (num < num2)
			{
				result = -1;
			}
			else
			{
				result = 0;
			}
			return result;
		}
		protected internal override string GetItemName(string item)
		{
			// No name is supplied for any item.
			return null;
		}
		private Hashtable positions = null;
	}
}
