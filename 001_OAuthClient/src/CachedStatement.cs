/*
 * Runs a cache statement against the cache database. ExecuteCore picks the data access and checks
 * the statement kind. It sends selects, and statements with no inner query, to
 * ExecuteCacheStatement, and get-deleted queries to CacheQueryRows. When no key was set
 * beforehand, the statement is registered in StatementCache only for the length of the call.
 * WrapResult then logs and replaces a QueryResultSet with a row count.
 */
using System;

namespace OAuthClient
{
	internal sealed class CachedStatement : ReaderStatementBase
	{
		public void SetCacheKey(string name)
		{
			this.cacheKey = name;
		}

		protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
		{
			// Set here because WrapResult, which runs after ExecuteCore, uses it to pick its log
			// message.
			this.isCacheQuery = ((this.parser.GetCache() != null) && (this.parser.GetCache().GetCacheStatement() is EvdeFen.Sql.SqlSelectStatement || this.parser.GetCache().GetCacheStatement() is EvdeFen.Sql.SqlGetDeletedStatement));

			CacheManager2 cacheManager = this.context.GetMetadataCache();

			CacheDataAccess eo = this.dataAccess;

			if (eo == null)
			{
				eo = cacheManager.CacheDatabase;
			}
			
			if (eo == null)
			{
				throw CacheErrors.Q("ExecutionException", "Cannot execute command: Cache has not been configured.", new object[0]);
			}

			EvdeFen.Sql.SqlCacheStatement sqlCacheStatement = (EvdeFen.Sql.SqlCacheStatement)this.parser.GetStatement();
			
			// A statement with no inner query is accepted only as a rename or transaction
			// statement.
			if (sqlCacheStatement.GetCacheStatement() == null && !sqlCacheStatement.IsRenameStatement() && !sqlCacheStatement.IsTransactionStatement())
			{
				throw CacheErrors.Q("ExecutionException", "Invalid query [{0}].", new object[]
				{
					this.parser.GetOriginal()
				});
			}

			if (sqlCacheStatement.GetCacheStatement() == null || sqlCacheStatement.GetCacheStatement() is EvdeFen.Sql.SqlSelectStatement)
			{
				string registeredKey = null;

				EvdeFen.Sql.IResultSet result;
				try
				{
					registeredKey = this.RegisterStatement();
					
					result = cacheManager.ExecuteCacheStatement(this.cacheKey, eo, sqlCacheStatement, this.parameters);
				}
				finally
				{
					// Only a key created by RegisterStatement is removed; a key given through
					// SetCacheKey stays registered.
					if (!StringHelper.IsNullOrEmpty(registeredKey))
					{
						StatementCache.Remove(registeredKey);
					}
				}
				return result;
			}
			if (sqlCacheStatement.GetCacheStatement() is EvdeFen.Sql.SqlGetDeletedStatement)
			{
				string registeredKey = null;

				EvdeFen.Sql.IResultSet result;
				try
				{
					registeredKey = this.RegisterStatement();
					
					result = cacheManager.CacheQueryRows(this.cacheKey, eo, sqlCacheStatement, this.parameters);
				}
				finally
				{
					if (!StringHelper.IsNullOrEmpty(registeredKey))
					{
						StatementCache.Remove(registeredKey);
					}
				}
				return result;
			}
			throw CacheErrors.Q("CacheStatement", "Unsupported cache query: {0}", new object[]
			{
				DataStatementBase.CreateBuilder().Build(((EvdeFen.Sql.SqlCacheStatement)this.parser.GetStatement()).GetCacheStatement())
			});
		}

		/// <summary>
		/// The row count is read before the base wrap. A QueryResultSet coming back from the base
		/// is then closed, with errors ignored, and replaced by a CountResultSet holding that
		/// count.
		/// </summary>
		protected internal override EvdeFen.Sql.IResultSet WrapResult(EvdeFen.Sql.IResultSet RecordsAffected)
		{
			int rowsAffected = RecordsAffected.GetRowsAffected();
			
			if (this.isCacheQuery)
			{
				this.context.LogMessage(MessageFormatter.Format("Cache: {0} rows inserted or updated.", new object[]
				{
					rowsAffected
				}), 1);
			}
			else if (this.context.GetBoolConnectionProperty("offline", false))
			{
				long num = ConnectionHelpers.GetAffectedRows(RecordsAffected);
				ConnectionHelpers.LogQueryResult(this.context, this.parser, this.behavior, num, this.startTicks);
			}
			
			RecordsAffected = base.WrapResult(RecordsAffected);
			
			if (RecordsAffected != null && RecordsAffected is QueryResultSet)
			{
				try
				{
					RecordsAffected.Close();
				}
				catch (System.Exception)
				{
				}
				RecordsAffected = new CountResultSet(rowsAffected);
			}
			
			return RecordsAffected;
		}

		/// <summary>
		/// Returns the newly created key so ExecuteCore removes it afterwards, and null when
		/// cacheKey was already set.
		/// </summary>
		private string RegisterStatement()
		{
			string key;
			
			if (StringHelper.IsNullOrEmpty(this.cacheKey))
			{
				this.cacheKey = StatementCache.GetOrAdd(this, KeyGenerator.F());

				StatementCache.SetEnabled(this.cacheKey, true);
				
				key = this.cacheKey;
			}
			else
			{
				key = null;
			}
			
			return key;
		}

		private bool isCacheQuery;

		private CacheDataAccess dataAccess = null;

		private string cacheKey = null;
	}
}
