// Parts of classes whose first-commit files are out of the build (see OAuthClient.csproj), holding only
// the members the generic engine (BaseDataConnection) calls, as those files have them (the precedent is
// ConnectionHelpers' part in QuerySupport.cs): the constructor of Db2DataAccess (Db2DataAccess.cs).
// When the file comes into the build, mark its class partial and remove the whole part here, base class included.
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>The constructor of Db2DataAccess as Db2DataAccess.cs has it, but for the type of root: the file's
	/// is CacheDataAccess (the cache database, not in this build; the engine passes null). Its IDataAccess members
	/// are the file's; here ProxyIDataAccess answers them with no next layer, i.e. a cache query reaches no cache
	/// database.</summary>
	internal partial class Db2DataAccess : EvdeFen.Sql.ProxyIDataAccess
	{
		private object root;
		private BaseDataConnection connection;

		public Db2DataAccess(BaseDataConnection connection, object root) : base(null)
		{
			this.connection = connection;
			this.root = root;
		}
	}

}
