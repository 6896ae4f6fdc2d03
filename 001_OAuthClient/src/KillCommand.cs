/*
 * Handles a kill statement by disabling the StatementCache entry for the statement's query id,
 * then reports zero affected rows.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;
	using EvdeFen.Sql.Util;	
	
	#pragma warning disable 0168, 1591
	sealed class KillCommand : DataStatementBase
	{
		protected internal override void StampStart() 
		{
		}

		protected internal IResultSet WrapResult(IResultSet iResultSet)
		{
			IResultSet result = iResultSet	;
			return result;
		}

		protected internal override IResultSet ExecuteCore()
		{
			SqlKillStatement statement = this.parser.GetKill();
			string queryId = statement.GetQueryId();
			// An empty or missing query id skips the cache call but still returns the zero count.
			if(!StringHelper.IsNullOrEmpty(queryId))
			{
				StatementCache.SetEnabled(queryId, false);
			}

			IResultSet result = new CountResultSet(0);
			return result;
		}
	}
	#pragma warning restore 0168, 1591
}
