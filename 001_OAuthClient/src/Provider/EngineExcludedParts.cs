// Parts of classes whose first-commit files are out of the build (see OAuthClient.csproj), holding only
// the members the generic engine (BaseDataConnection) calls, as those files have them (the precedent is
// ConnectionHelpers' part in QuerySupport.cs): ColumnModeFlags and ConnectionPool (OAuthClient.cs),
// PagedQueryRequest.ClearSlots (System.Data.EvdeFen.QuickBooksOnline.cs), and the constructors of
// ConnectionProxy, MetadataDataAccess and Db2DataAccess and CachedResultSetBase.Close/GetBaseOffset (their own files).
// When a file comes into the build, mark its class partial and remove the class's part here (ColumnModeFlags,
// ConnectionPool: the whole part; PagedQueryRequest: ClearSlots and semaphores; ConnectionProxy,
// MetadataDataAccess, CachedResultSetBase: the whole part; Db2DataAccess: the whole part, base class included).
using System;
using System.Threading;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>ClearSlots and the semaphores of the paged reads, as System.Data.EvdeFen.QuickBooksOnline.cs has them.</summary>
	internal sealed partial class PagedQueryRequest
	{
		public static void ClearSlots(IDataConnection connection)
		{
			object obj = PagedQueryRequest.semaphores;
			lock (obj)
			{
				string text = connection.GetConnectionProperty("_userconnection");
				KeyIterator iterator = PagedQueryRequest.semaphores.v();
				while (iterator.cR())
				{
					string key = (string)iterator.cV();
					// The trailing ':' keeps "conn1" from also clearing keys of "conn10".
					if (key.StartsWith(text + ":"))
					{
						PagedQueryRequest.semaphores.I(key);
					}
				}
			}
		}

		private static CacheDictionary<string, Semaphore> semaphores = new CacheDictionary<string, Semaphore>();
	}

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
