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
	/// <summary>
	/// Bit layout: insert modes occupy bits 0-7, update modes bits 8-15 and read modes bits 16-23,
	/// so each group can be isolated by shift and mask. (As OAuthClient.cs has it.)
	/// </summary>
	internal sealed partial class ColumnModeFlags
	{
		private static CacheDictionary<string, int> modeValues = new CacheDictionary<string, int>();
		private static CacheDictionary<int, string> modeNames = new CacheDictionary<int, string>();
		/// <summary>READASNULL | UPDATETONULL | INSERTASNULL, the result when no null mode is given.</summary>
		public static ColumnModeFlags AsNull = new ColumnModeFlags(65793);
		/// <summary>READASEMPTY | UPDATETOEMPTY | INSERTASEMPTY, the result when no empty mode is given.</summary>
		public static ColumnModeFlags AsEmpty = new ColumnModeFlags(131586);
		internal int flags;

		static ColumnModeFlags()
		{
			modeValues.P("READASNULL", 65536);
			modeValues.P("READASEMPTY", 131072);
			modeValues.P("UPDATETONULL", 256);
			modeValues.P("UPDATETOEMPTY", 512);
			modeValues.P("IGNOREINUPDATE", 1024);
			modeValues.P("INSERTASNULL", 1);
			modeValues.P("INSERTASEMPTY", 2);
			modeValues.P("IGNOREININSERT", 4);
			modeNames.P(65536, "READASNULL");
			modeNames.P(131072, "READASEMPTY");
			modeNames.P(256, "UPDATETONULL");
			modeNames.P(512, "UPDATETOEMPTY");
			modeNames.P(1024, "IGNOREINUPDATE");
			modeNames.P(1, "INSERTASNULL");
			modeNames.P(2, "INSERTASEMPTY");
			modeNames.P(4, "IGNOREININSERT");
		}

		private ColumnModeFlags(int value)
		{
			flags = value;
		}

		public static ColumnModeFlags ParseEmpty(string value)
		{
			if (value == null || value.Length <= 0) {
				return AsEmpty;
			} else {
				return ParseModes(value, new int[] { modeValues.k("READASEMPTY"), modeValues.k("UPDATETOEMPTY"), modeValues.k("INSERTASEMPTY") });
			}
		}

		public static ColumnModeFlags ParseNull(string value)
		{
			if (value == null || value.Length <= 0) {
				return AsNull;
			} else {
				return ParseModes(value, new int[] { modeValues.k("READASNULL"), modeValues.k("UPDATETONULL"), modeValues.k("INSERTASNULL") });
			}
		}

		private static ColumnModeFlags ParseModes(string value, int[] defaults)
		{
			ColumnModeFlags result = new ColumnModeFlags(0);
			result.AddModes(value);
			int readMode = result.GetReadMode();
			if (readMode == 0) {
				result.flags |= defaults[0];
			} else if (CountBits(readMode) > 1) {
				throw CacheErrors.Q("ConnectionException", "Only one value can be specified. Possible values are ReadAsNull and ReadAsEmpty.");
			}
			int updateMode = result.GetUpdateMode();
			if (updateMode == 0) {
				result.flags |= defaults[1];
			} else if (CountBits(updateMode) > 1) {
				throw CacheErrors.Q("ConnectionException", "Only one value can be specified. Possible values are UpdateToNull, UpdateToEmpty, and IgnoreInUpdate.");
			}
			int insertMode = result.GetInsertMode();
			if (insertMode == 0) {
				result.flags |= defaults[2];
			} else if (CountBits(insertMode) > 1) {
				throw CacheErrors.Q("ConnectionException", "Only one value can be specified. Possible values are InsertAsNull, InsertAsEmpty, and IgnoreInInsert.");
			}
			return result;
		}

		private static int CountBits(int value)
		{
			int count = 0;
			while (value != 0) {
				count++;
				value &= (value - 1);
			}
			return count;
		}

		public void AddModes(string value)
		{
			string[] modes = StringHelper.t(value, true, ',');
			foreach (string mode in modes) {
				AddMode(mode);
			}
		}

		private void AddMode(string mode)
		{
			string key = mode.ToUpper();
			if (!modeValues.ContainsKey(key)) {
				throw CacheErrors.Q("ConnectionException", "Unknown mode encountered: [{0}]", mode);
			}
			this.flags |= modeValues.k(key);
		}

		private int GetReadMode()
		{
			int result = this.flags >> 16 & 255;
			return result;
		}

		private int GetUpdateMode()
		{
			int result = this.flags >> 8 & 255;
			return result;
		}

		private int GetInsertMode()
		{
			int result = this.flags & 255;
			return result;
		}
	}

	/// <summary>
	/// Connections are held in a static map shared by all callers, and each change to it takes
	/// syncRoot. (As OAuthClient.cs has it.)
	/// </summary>
	internal partial class ConnectionPool
	{
		private ConnectionPool()
		{
		}

		public void RemoveEntry(string key)
		{
			lock (syncRoot) { connections.I(key); }
		}

		public void AddConnection(string key, BaseDataConnection connection)
		{
			lock (syncRoot) {
				if (connections.M() >= maxConnections) {
					throw CacheErrors.Q("ConnectionException",
										"Too many open connections. You have configured the provider to have no more than {0} connections open at a time. Ensure that connections are closed after use.",
										maxConnections);
				}

				connections.P(key, connection);
			}
		}

		public static ConnectionPool GetInstance()
		{
			return instance;
		}

		public static void SetMaxConnections(int value)
		{
			lock (syncRoot) { maxConnections = value; }
		}

		private static CacheDictionary<string, BaseDataConnection> connections = new CacheDictionary<string, BaseDataConnection>();
		private static object syncRoot = new object();
		private static int maxConnections = 255;
		private static ConnectionPool instance = new ConnectionPool();
	}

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

	/// <summary>The constructor of ConnectionProxy, as ConnectionProxy.cs has it.</summary>
	partial class ConnectionProxy : IDataAccessor
	{
		public ConnectionProxy(EvdeFen.Sql.IDataAccess dataAccess) : base(dataAccess)
		{
		}
	}

	/// <summary>The constructor and SetConnection of MetadataDataAccess, as MetadataDataAccess.cs has them. The
	/// system tables' columns (GetColumns) are the file's; here the next layer (none) answers.</summary>
	internal partial class MetadataDataAccess : EvdeFen.Sql.ProxyIDataAccess
	{
		private BaseDataConnection connection;

		public MetadataDataAccess()
		  : base(null)
		{
		}

		public override void SetConnection(EvdeFen.Sql.IDataConnection conn)
		{
			if (conn is BaseDataConnection) connection = (BaseDataConnection) conn;
			base.SetConnection(conn);
		}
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

	/// <summary>Close and GetBaseOffset, as CachedResultSetBase.cs has them.</summary>
	internal abstract partial class CachedResultSetBase
	{
		protected internal EvdeFen.Sql.SqlStatement statement;

		public virtual void Close()
		{
			statement = null;
		}

		public virtual int GetBaseOffset()
		{
			return 0;
		}
	}
}
