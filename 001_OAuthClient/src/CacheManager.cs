/*
 * Keeps a per-key cache of query results in a SQLite database opened through
 * Community.CsharpSqlite, in memory unless a location is configured. A query passes the static
 * lock in Dispatch, then ExecuteCached lets PrepareCache reuse, drop or refill the cached table
 * before reading the query back from SQLite. tableStates records each cached table with its
 * creation time and TTL. RegisterTable starts the CacheCleaner, whose timer calls Invalidate. Once
 * no table is left, DropCachedTable resets the cache, closing the connection and stopping the
 * timer.
 */
using System;
namespace OAuthClient
{
	internal class CacheManager
	{
		private bool useDefaultTtl = true;
		
		private int fixedTtl = -1;
		
		private CacheDictionary<string, TableCacheState> tableStates = new CacheDictionary<string, TableCacheState>();
		
		private CacheCleaner cleaner = null;
		
		private CacheDataAccess dataAccess = null;
		
		private CacheManager()
		{
			cleaner = new CacheCleaner(this);
		}
		
		public static CacheManager GetInstance(string key)
		{
			lock (instances)
			{
				return instances.Get(key);
			}
		}
		
		/// <summary>
		/// Replaces the connection's query cache duration with a fixed TTL for tables checked or
		/// registered afterwards; -1 makes them never expire.
		/// </summary>
		public void SetFixedTtl(int seconds)
		{
			fixedTtl = seconds;
			useDefaultTtl = false;
		}
		
		/// <summary>
		/// One manager per key: the lookup and the insert share the lock, so two threads asking for
		/// the same new key get the same instance.
		/// </summary>
		public static CacheManager GetOrCreateInstance(string key)
		{
			lock (instances)
			{
				if (instances.ContainsKey(key))
				{
					return instances.Get(key);
				}
				CacheManager manager = new CacheManager();
				instances.Put(key, manager);
				return manager;
			}
		}
		
		/// <summary>
		/// Drops the table's cached copy through the locked mode-1 path; any failure is swallowed,
		/// so the cleaner's timer thread never sees it.
		/// </summary>
		public void Invalidate(string tableName)
		{
			try
			{
				Dispatch(1, tableName);
			}
			catch (System.Exception)
			{
			}
		}
		
		public string[] GetCachedTableNames()
		{
			ParameterList<string> names = new ParameterList<string>();
			KeyIterator keys = tableStates.GetKeys();
			while (keys.HasNext())
			{
				names.Add((string) keys.Next());
			}
			return names.y(typeof(string));
		}
		
		public TableCacheState GetTableState(string tableName)
		{
			return tableStates.Get(tableName.ToLower());
		}
		
		public EvdeFen.Sql.IResultSet ExecuteQuery(DataStatementBase statement)
		{
			return this.ExecuteQueryWithMode(0, statement);
		}
		
		/// <summary>
		/// Mode 0 reuses a cached table that has not expired, and modes 2 and 3 cache the whole
		/// table. Returns null when the select uses a server-side function or when caching or
		/// reading fails.
		/// </summary>
		public EvdeFen.Sql.IResultSet ExecuteQueryWithMode(int mode, DataStatementBase statement)
		{
			if (this.HasServerSideFunctions(statement))
			{
				return null;
			}
			object result = Dispatch(mode, statement);
			if (result == null)
			{
				return null;
			}
			return (EvdeFen.Sql.IResultSet) result;
		}
		
		/// <summary>
		/// True when the select lists a column matching any server-side function name from the
		/// connection's DbOption; such queries bypass the cache.
		/// </summary>
		private bool HasServerSideFunctions(DataStatementBase statement)
		{
			EvdeFen.Sql.SqlQueryStatement select = statement.GetQuery().GetSelect();
			if (select != null)
			{
				string[] functions = statement.GetContext().GetDbOption().GetServerSideFunctions();
				foreach (string function in functions)
				{
					EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = select.GetColumns(function, (string) null);
					if (columns != null && columns.Size() > 0)
					{
						return true;
					}
				}
			}
			return false;
		}
		
		public bool IsCached(string tableName)
		{
			return tableStates.ContainsKey(tableName.ToLower());
		}
		
		/// <summary>
		/// Copies rows into a SQLite table and registers it with ttl. Modes 2 and 3 cache every row
		/// of the table with CACHE WITH TRUNCATE, and mode 3 uses CacheQueryRows. Other modes
		/// prefix the rebuilt statement with CACHE and keep its parameters. Returns false without a
		/// data access or a select, or when no rows were stored.
		/// </summary>
		private bool PopulateCache(int mode, DataStatementBase statement, int ttl)
		{
			if (dataAccess == null)
			{
				return false;
			}
			EvdeFen.Sql.SqlParser query = statement.GetQuery();
			if (query.GetSelect() == null)
			{
				return false;
			}
			try
			{
				dataAccess.OpenConnection();
				string tableName = query.GetSelect().GetTable().GetName();
				string schema = query.GetSelect().GetTable().GetSchema();
				EvdeFen.Sql.SqlParser cacheParser = null;
				EvdeFen.Sql.QueryParameterCollection parameters = null;
				if (mode != 2 && mode != 3)
				{
					cacheParser = EvdeFen.Sql.SqlParser.Parse("CACHE " + EvdeFen.Sql.SqlBuilder.CreateBuilder().Build(query.GetStatement()));
					parameters = statement.GetCommandParameters();
				}
				else
				{
					string[] parts = new string[5];
					parts[0] = "CACHE WITH TRUNCATE SELECT * FROM ";
					// The schema prefix is added only when present, e.g. schema dbo and table
					// Orders give [dbo].[Orders].
					parts[1] = !StringHelper.IsNullOrEmpty(schema) ? "[" + EscapeIdentifier(schema) + "]." : "";
					parts[2] = "[";
					parts[3] = EscapeIdentifier(tableName);
					parts[4] = "]";
					cacheParser = EvdeFen.Sql.SqlParser.Parse(string.Concat(parts));
				}
				EvdeFen.Sql.IResultSet result = null;
				int rowsAffected = 0;
				try
				{
					CacheManager2 metadataCache = statement.GetContext().GetMetadataCache();
					if (mode == 3)
					{
						result = metadataCache.CacheQueryRows((BaseDataConnection) null, dataAccess, cacheParser.GetCache(), parameters);
					}
					else
					{
						result = metadataCache.ExecuteCacheStatement((BaseDataConnection) null, dataAccess, cacheParser.GetCache(), parameters);
					}
					rowsAffected = result.GetRowsAffected();
				}
				finally
				{
					if (result != null)
					{
						try
						{
							result.Close();
						}
						catch (System.Exception)
						{
						}
					}
				}
				// An empty result leaves no usable copy, so the table is dropped rather than
				// registered.
				if (rowsAffected <= 0)
				{
					DropCachedTable(tableName);
					return false;
				}
				this.RegisterTable(tableName, ttl);
				return true;
			}
			finally
			{
				try
				{
					dataAccess.ReleaseConnection();
				}
				catch (System.Exception)
				{
				}
			}
		}
		
		private void RegisterTable(string tableName, int ttl)
		{
			tableStates.Put(tableName.ToLower(), new TableCacheState(ttl));
			cleaner.StartTimer();
		}
		
		private object Dispatch(int mode, object argument)
		{
			// syncRoot is static, so drops and cached queries of all managers run one at a time.
			lock (syncRoot)
			{
				if (mode == 1)
				{
					DropCachedTable((string) argument);
					return null;
				}
				return ExecuteCached(mode, argument);
			}
		}
		
		/// <summary>
		/// Runs the query against the SQLite copy once PrepareCache has made it current, building
		/// SQL in the Sqlite dialect with the statement's parameters and behavior. An exception
		/// raised after preparation drops the table and yields null instead of propagating.
		/// </summary>
		private object ExecuteCached(int mode, object argument)
		{
			DataStatementBase statement = (DataStatementBase) argument;
			EvdeFen.Sql.SqlParser query = statement.GetQuery();
			string tableName = query.GetSelect().GetTableName();
			BaseDataConnection connection = statement.GetContext();
			if (!this.PrepareCache(statement, mode))
			{
				return null;
			}
			try
			{
				dataAccess.OpenConnection();
				string sql = EvdeFen.Sql.SqlBuilder.CreateBuilder("Sqlite").Build(query.GetStatement());
				System.Data.IDataReader reader = dataAccess.ExecuteReader(sql, (System.Data.CommandBehavior) statement.GetBehavior(), statement.GetCommandParameters());
				ParameterList<ResultRow> rows = CacheManager2.ReadRows(reader, connection);
				CacheSchemaReader schemaReader = new CacheSchemaReader(connection, dataAccess, reader, tableName);
				query.GetStatement().Accept(schemaReader);
				if (rows != null)
				{
					return new QueryResultSet(rows, query.GetStatement(), connection, statement);
				}
			}
			catch (System.Exception)
			{
				DropCachedTable(tableName);
			}
			finally
			{
				if (dataAccess != null)
				{
					dataAccess.ReleaseConnection();
				}
			}
			return null;
		}
		
		/// <summary>
		/// Drops the SQLite table and its state when registered, resetting the whole cache first if
		/// the DROP fails. Once no tables remain, the connection is closed and the cleaner stopped.
		/// </summary>
		private void DropCachedTable(string tableName)
		{
			if (dataAccess == null)
			{
				return;
			}
			if (tableStates.ContainsKey(tableName.ToLower()))
			{
				try
				{
					string sql = "DROP TABLE [" + EscapeIdentifier(tableName) + "]";
					dataAccess.ExecuteNonQuery(sql, (EvdeFen.Sql.QueryParameterCollection) null);
				}
				catch (System.Exception)
				{
					this.ResetCache();
				}
				tableStates.Remove(tableName.ToLower());
			}
			if (tableStates.Count() <= 0)
			{
				this.ResetCache();
			}
		}
		
		private static string EscapeIdentifier(string name)
		{
			// Doubles closing brackets so the name stays inside [...], e.g. a]b becomes [a]]b].
			return name == null ? null : name.Replace("]", "]]");
		}
		
		/// <summary>
		/// Mode 0 with a cached table younger than ttl returns true at once so the copy is reused;
		/// an expired one is dropped and refilled. The data access is created on first use, and a
		/// failure resets the cache and becomes a connection error.
		/// </summary>
		private bool PrepareCache(DataStatementBase statement, int mode)
		{
			EvdeFen.Sql.SqlQueryStatement select = statement.GetQuery().GetSelect();
			BaseDataConnection connection = statement.GetContext();
			CacheManager2 metadataCache = connection.GetMetadataCache();
			int ttl = useDefaultTtl ? metadataCache.GetQueryCacheDuration() : fixedTtl;
			if (mode == 0 && IsCached(select.GetTableName()))
			{
				TableCacheState state = GetTableState(select.GetTableName());
				if (!state.IsExpiredAfter(ttl))
				{
					return true;
				}
				DropCachedTable(select.GetTableName());
			}
			string location = connection.GetConnectionProperty("QueryCacheLocation");
			if (location == null || location.Length == 0)
			{
				location = ":memory:";
			}
			try
			{
				if (dataAccess == null)
				{
					dataAccess = new CacheDataAccess("Community.CsharpSqlite.SQLiteClient.SqliteConnection", "data source=file:" + location);
					dataAccess.SetConnection(connection);
					dataAccess.OpenConnection();
					dataAccess.Logger = connection;
				}
			}
			catch (System.Exception)
			{
				this.ResetCache();
				string category = "ConnectionException";
				string message = "Unable to establish a connection. The following drivers are supported with QueryCache: [{0}].";
				object[] args = new object[1];
				args[0] = "Community.CsharpSqlite.SQLiteClient.SqliteConnection";
				throw CacheErrors.Q(category, message, args);
			}
			return this.PopulateCache(mode, statement, ttl);
		}
		
		/// <summary>
		/// Leaves the manager empty and closed; the next PrepareCache creates a new data access.
		/// </summary>
		private void ResetCache()
		{
			try
			{
				if (dataAccess != null)
				{
					dataAccess.CloseConnection();
				}
			}
			catch (System.Exception)
			{
			}
			dataAccess = null;
			cleaner.StopTimer();
			tableStates.Clear();
		}
		
		private static CacheDictionary<string, CacheManager> instances = new CacheDictionary<string, CacheManager>();
		
		private static object syncRoot = new object();
	}
}
