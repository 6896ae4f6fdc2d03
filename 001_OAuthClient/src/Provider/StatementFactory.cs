// The statement factory of the generic engine (ConnectionInfo, CacheCommandFactory: BaseDataConnection.
// BuildConnectionInfo, and the callers in OAuthClient.cs and CacheManager2.cs): it parses a statement's text and
// makes the statement class that runs it. The parser reads SELECT and EXEC statements, which run on the data
// source: DirectStatement (through CachedStatement3's cache modes, then the connection's data-access chain).
// The other statement classes of OAuthClient.cs run statements the parser does not read (CACHE, META, MEMORY,
// updategrams...) against the cache database, which is not in this build.
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	abstract partial class ConnectionInfo
	{
		/// <summary>A statement for the text, initialized on the connection. commandType is ADO.NET's (1 text,
		/// 4 a stored procedure: the text is a bare procedure name).</summary>
		public abstract DataStatementBase l(BaseDataConnection connection, int commandType, string sql);
	}

	partial class CacheCommandFactory
	{
		public override DataStatementBase l(BaseDataConnection connection, int commandType, string sql)
		{
			SqlParser parser = new SqlParser(sql, commandType == 4);
			DataStatementBase statement = new DirectStatement();
			statement.Initialize(connection, parser, commandType);
			return statement;
		}
	}
}
