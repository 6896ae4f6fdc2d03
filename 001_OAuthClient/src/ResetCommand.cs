/*
 * Handles a reset statement by clearing the schema caches or changing the connection pool limit,
 * then returns a zero count.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;
	using EvdeFen.Sql.Util;	
	
	#pragma warning disable 0168, 1591
	sealed class ResetCommand : DataStatementBase
	{
		protected internal override IResultSet ExecuteCore()
		{
			SqlResetStatement statement = this.parser.GetReset();
			CacheManager2 cache = this.context.GetMetadataCache();
			if(statement.GetResetSchemaCache())
			{
				CacheManager2.cacheByName.Clear();
				cache.SchemaCache = new SchemaCache();
			}
			else if(statement.GetMaxConnections() > 0)
			{
				// Runs only when no schema reset was asked for and the new limit is positive.
				ConnectionPool.SetMaxConnections(statement.GetMaxConnections());
			}

			IResultSet result = new CountResultSet(0);
			return result;
		}
	}
	#pragma warning restore 0168, 1591
}
