// The metadata cache of the generic engine: the members of CacheManager2 that BaseDataConnection calls,
// as CacheManager2.cs has them on its in-memory path. CacheManager2.cs itself stays out of the build with
// the cache database (CacheDataAccess, CacheManager, the providers of five databases, replication), which
// its other members drive; these members go when it comes in. Schemas, tables, views, procedures,
// columns, indexes and parameters are kept in a SchemaCache shared by the connections of one cache key
// (the connection's public connection string), for SchemaCacheDuration seconds (3600 by default; 0 keeps
// them in the connection's own cache instead), and purged after 7200 seconds; column lookups lock per
// table through GetKeyLock.
using System;
using System.IO;
using System.Reflection;
using EvdeFen.Sql;

namespace OAuthClient
{
	partial class CacheManager2
	{
		/// <summary>
		/// Shares the connection-wide lock, so key locks and the schema caches serialize against
		/// BaseDataConnection.SyncRoot.
		/// </summary>
		private static object syncRoot = BaseDataConnection.SyncRoot;
		/// <summary>
		/// Lock objects by upper-cased key, handed out by GetKeyLock. Entries are added there and
		/// not removed here, so each distinct key keeps one lock object for the life of the
		/// process.
		/// </summary>
		public static CacheDictionary<string, object> keyLocks = new CacheDictionary<string, object>();
		/// <summary>
		/// Shared SchemaCache per lower-cased cache key. It is static, so every CacheManager2 whose
		/// connection builds the same key reads and writes the same instance.
		/// </summary>
		public static CacheDictionary<string, SchemaCache> cacheByName = new CacheDictionary<string, SchemaCache>();
		/// <summary>
		/// This manager's own cache. Every Store* helper writes it as well as the shared cache when
		/// the duration is 0, and the Load* helpers read it instead of the shared cache in that
		/// case, always with an age of 7200.
		/// </summary>
		public SchemaCache SchemaCache = new SchemaCache();
		/// <summary>
		/// Used by GetCacheFilePath only when Location yields a folder; the probing path names the
		/// file after the assembly instead.
		/// </summary>
		public string CacheFileName = "cache.db";
		private BaseDataConnection connection;
		private int queryCacheDuration = -1;
		/// <summary>
		/// Starts empty, and BuildCacheKey(false) does nothing while it is empty, so the first
		/// build has to be forced. Until then, every Set/Get call files entries under the empty
		/// key.
		/// </summary>
		private string cacheKey = "";
		/// <summary>
		/// Passed as the age argument to every shared-cache read; the value 0 switches all reads
		/// and extra writes to the per-manager SchemaCache.
		/// </summary>
		private int schemaCacheDuration = 3600;

		public CacheManager2(BaseDataConnection connection)
		{
			this.connection = connection;
		}

		/// <summary>
		/// Needs either the built-in SQLite provider or an explicit cache connection string. The
		/// cache database itself is not opened on this path: it stays out with the cache subsystem.
		/// </summary>
		public void EnsureCacheConnection()
		{
			string provider = connection.GetConnectionProperty("cacheprovider");
			bool builtInProvider = StringHelper.IsNullOrEmpty(provider) || StringHelper.EqualsIgnoreCase(provider, "Community.CsharpSqlite.SQLiteClient.SqliteConnection");
			// Throws only when a non-default provider is named and cacheconnection is empty; for
			// example, cacheprovider set to any other class with no cacheconnection fails here.
			if (!(builtInProvider || !StringHelper.IsNullOrEmpty(connection.GetConnectionProperty("cacheconnection"))))
			{
				throw CacheErrors.Q("ConnectionException", "The Cache Connection property was not set.");
			}
		}

		/// <summary>
		/// Closes every database this manager holds. On the in-memory path it holds none: the schema
		/// caches stay for the next connection of the same key, as they do with the cache database.
		/// </summary>
		public void CloseConnections()
		{
		}

		/// <summary>
		/// Without force, this only rebuilds a key that already exists; with force, it always
		/// builds. The key is GetConnectionString(true) plus ";name=hash" for each property whose
		/// raw value is not a string. For example, an Int32 property timeout of 30 appends
		/// ";timeout=30", because Int32.GetHashCode returns the value itself.
		/// </summary>
		public void BuildCacheKey(bool force)
		{
			if (!force && StringHelper.IsNullOrEmpty(this.cacheKey))
			{
				return;
			}
			string key = connection.GetConnectionString(true);
			using (ItemEnumerator<string> names = connection.ListConnectionPropertyNames().GetItems())
			{
				while (names.MoveNext())
				{
					string name = names.Current;
					object value = connection.GetRawConnectionProperty(name);
					if (!(value is string))
					{
						// Only the hash enters the key, so two non-string values with the same
						// hash give the same key and share one schema cache.
						key = key + ";" + name + "=" + value.GetHashCode();
					}
				}
			}
			this.cacheKey = key;
		}

		/// <summary>
		/// Parses the QueryCache and SchemaCacheDuration settings. An absent or empty value leaves
		/// the field default in place, which is -1 for the query cache and 3600 for the schema
		/// cache. The shared query cache that a positive QueryCache attaches stays out with the cache
		/// database; the value is still checked.
		/// </summary>
		public void ReadConnectionSettings()
		{
			string value = connection.GetConnectionProperty("querycache");
			if (value != null && value.Length > 0)
			{
				// Reset to 0 before parsing, so a failed parse leaves 0 in the field even though
				// the exception propagates.
				this.queryCacheDuration = 0;
				try
				{
					this.queryCacheDuration = int.Parse(value);
				}
				catch (Exception)
				{
					// int.Parse failures, including non-digits such as "abc" and overflow beyond
					// Int32 range, all surface as this ConnectionException. Negative numbers parse
					// and are kept.
					throw CacheErrors.Q("ConnectionException", "The QueryCache property requires a numeric value.");
				}
			}
			value = connection.GetConnectionProperty("schemacacheduration");
			if (value != null && value.Length > 0)
			{
				// "0" is a valid setting here: it makes every later lookup use the per-manager
				// cache instead of the shared one.
				this.schemaCacheDuration = 0;
				try
				{
					this.schemaCacheDuration = int.Parse(value);
				}
				catch (Exception)
				{
					throw CacheErrors.Q("ConnectionException", "The SchemaCacheDuration property requires an integer value.");
				}
			}
		}

		/// <summary>
		/// Case-insensitive: "dbo.Orders" and "DBO.ORDERS" return the same object, so callers
		/// locking on it serialize per table. Creation happens under syncRoot so two threads cannot
		/// each create a lock for one key. This map is upper-cased while cacheByName is
		/// lower-cased; the two are separate.
		/// </summary>
		public static object GetKeyLock(string key)
		{
			lock (syncRoot)
			{
				string upperKey = key.ToUpper();
				object keyLock;
				if (keyLocks.ContainsKey(upperKey))
				{
					keyLock = keyLocks.Get(upperKey);
				}
				else
				{
					keyLock = new object();
					keyLocks.Put(upperKey, keyLock);
				}
				return keyLock;
			}
		}

		public void SetCachedSchemas(string catalog, SchemaInfo[] schemas)
		{
			StoreSchemas(this.cacheKey, catalog, schemas, this.schemaCacheDuration);
		}

		public SchemaInfo[] GetCachedSchemas(string catalog)
		{
			SchemaInfo[] schemas = LoadSchemas(this.cacheKey, catalog, this.schemaCacheDuration);
			return schemas;
		}

		public void SetCachedTable(SqlTable table, TableInfo info, CacheObjectKind kind)
		{
			this.StoreTable(this.cacheKey, table, info, kind, this.schemaCacheDuration);
		}

		public void SetCachedProcedure(SqlTable procedure, SpInfo info)
		{
			StoreProcedure(this.cacheKey, procedure, info, this.schemaCacheDuration);
		}

		/// <summary>
		/// The result is a Clone of the cached TableInfo (see LoadTable), so callers can change it
		/// without touching the cache.
		/// </summary>
		public TableInfo GetCachedTable(SqlTable table, CacheObjectKind kind)
		{
			TableInfo info = LoadTable(this.cacheKey, table, kind, this.schemaCacheDuration);
			return info;
		}

		public TableInfo[] GetCachedTables(CacheObjectKind kind)
		{
			TableInfo[] tables = LoadTables(this.cacheKey, kind, this.schemaCacheDuration);
			return tables;
		}

		public SpInfo[] GetCachedProcedures()
		{
			SpInfo[] procedures = this.LoadProcedures(this.cacheKey, this.schemaCacheDuration);
			return procedures;
		}

		public void SetCachedColumns(SqlTable table, ColumnInfo[] columns)
		{
			StoreColumns(this.cacheKey, table, columns, this.schemaCacheDuration);
		}

		public void SetCachedIndexes(SqlTable table, IndexInfo[] indexes)
		{
			this.StoreIndexes(this.cacheKey, table, indexes, this.schemaCacheDuration);
		}

		public void SetCachedParameters(SqlTable procedure, SpParameterInfo[] procedureParameters)
		{
			this.StoreParameters(this.cacheKey, procedure, procedureParameters, this.schemaCacheDuration);
		}

		public ColumnInfo[] GetCachedColumns(SqlTable table)
		{
			ColumnInfo[] columns = LoadColumns(this.cacheKey, table, this.schemaCacheDuration);
			return columns;
		}

		public IndexInfo[] GetCachedIndexes(SqlTable table)
		{
			IndexInfo[] indexes = this.LoadIndexes(this.cacheKey, table, this.schemaCacheDuration);
			return indexes;
		}

		public SpParameterInfo[] GetCachedParameters(SqlTable procedure)
		{
			SpParameterInfo[] procedureParameters = LoadParameters(this.cacheKey, procedure, this.schemaCacheDuration);
			return procedureParameters;
		}

		public void ScheduleCacheCleanup()
		{
			// Purges immediately on the calling thread rather than deferring; 7200 is the age
			// passed to every shared cache.
			PurgeExpired(7200);
		}

		/// <summary>
		/// Chooses the cache file location. An explicit folder derived from Location wins.
		/// Otherwise the code probes whether a file named after the executing assembly can be
		/// written; if not, it falls back to a EvdeFen folder under ApplicationData.
		/// </summary>
		public string GetCacheFilePath()
		{
			connection.ValidateLocation();
			string path = "";
			string location = connection.GetLocation();
			// A Location of C:\data\app.db gives folder C:\data and the result C:\data\cache.db; a
			// bare file name gives an empty folder and falls through to probing.
			string folder = StringHelper.IsNullOrEmpty(location) ? "" : Path.GetDirectoryName(location);
			if (!StringHelper.IsNullOrEmpty(folder))
			{
				return Path.Combine(folder, this.CacheFileName);
			}
			// Kept as the fallback name if reading the assembly name below throws.
			string fileName = "cache.db";
			bool writable = false;
			// The probe creates and deletes a real file, so it runs under syncRoot to keep two
			// threads from racing on the same path.
			lock (syncRoot)
			{
				FileStream stream = null;
				try
				{
					try
					{
						Assembly assembly = Assembly.GetExecutingAssembly();
						fileName = assembly.GetName().Name + ".db";
						// Assemblies loaded from the GAC skip the probe, leaving writable false
						// and sending the path to ApplicationData.
						if (!assembly.GlobalAssemblyCache)
						{
							path = connection.ResolveFilePath(fileName, true);
							// OpenOrCreate creates the file if it is missing; succeeding with
							// read-write access is what counts as writable. Any exception before
							// this point is swallowed and leaves writable false.
							stream = File.Open(path, FileMode.OpenOrCreate, FileAccess.ReadWrite);
							writable = true;
						}
					}
					catch (Exception)
					{
					}
				}
				finally
				{
					if (stream != null)
					{
						stream.Close();
						try
						{
							// The probe file is removed once closed, and a failed delete is
							// ignored. The path is still returned, so the cache database can be
							// created there later.
							File.Delete(path);
						}
						catch
						{
						}
					}
				}
			}
			if (!writable)
			{
				try
				{
					string dataFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "EvdeFen");
					path = Path.Combine(dataFolder, fileName);
					if (!Directory.Exists(dataFolder))
					{
						Directory.CreateDirectory(dataFolder);
					}
				}
				catch (Exception)
				{
					// If the ApplicationData folder cannot be built or created, an empty path is
					// returned rather than an exception.
					path = "";
				}
			}
			return path;
		}

		private void StoreSchemas(string key, string catalog, SchemaInfo[] schemas, int duration)
		{
			// Null or empty schema lists and a missing catalog store nothing. The catalog is
			// upper-cased so later lookups ignore its case.
			if (schemas == null || schemas.Length == 0 || catalog == null || catalog.Length == 0)
			{
				return;
			}
			SchemaCache cache = GetSchemaCache(key);
			cache.SetSchemas(catalog.ToUpper(), schemas);
			// With duration 0 the entry goes to both caches, so the shared one still fills for
			// other connections.
			if (duration == 0)
			{
				this.SchemaCache.SetSchemas(catalog.ToUpper(), schemas);
			}
			connection.LogMessage("Caching " + schemas.Length + " schemas of the catalog " + catalog + ".", 5);
		}

		private SchemaInfo[] LoadSchemas(string key, string catalog, int duration)
		{
			// A null catalog is passed through as null rather than upper-cased.
			string upperCatalog = catalog == null ? null : catalog.ToUpper();
			SchemaInfo[] schemas;
			if (duration != 0)
			{
				schemas = GetSchemaCache(key).GetSchemas(upperCatalog, duration);
			}
			else
			{
				schemas = this.SchemaCache.GetSchemas(upperCatalog, 7200);
			}
			if (schemas != null)
			{
				// wp copies only the array, so the caller gets its own array while the SchemaInfo
				// elements remain the cached objects.
				schemas = ColumnInfoFactory.wp(schemas);
				connection.LogMessage("Retrieved " + schemas.Length + " cached schema of the catalog " + catalog + ".", 5);
			}
			return schemas;
		}

		private void StoreTable(string key, SqlTable table, TableInfo info, CacheObjectKind kind, int duration)
		{
			// Procedure kind matches neither branch below, so it stores nothing; procedures go
			// through StoreProcedure. GetFullName is read before the guard, so table must be
			// non-null.
			string fullName = table.GetFullName();
			if (info == null || fullName.Length == 0)
			{
				return;
			}
			SchemaCache cache = GetSchemaCache(key);
			if (kind == CacheObjectKind.Table)
			{
				cache.SetTable(fullName.ToUpper(), info);
				if (duration == 0)
				{
					this.SchemaCache.SetTable(fullName.ToUpper(), info);
				}
			}
			else if (kind == CacheObjectKind.View)
			{
				cache.SetView(fullName.ToUpper(), info);
				if (duration == 0)
				{
					this.SchemaCache.SetView(fullName.ToUpper(), info);
				}
			}
		}

		private void StoreProcedure(string key, SqlTable procedure, SpInfo info, int duration)
		{
			string fullName = procedure.GetFullName();
			if (info == null || fullName.Length == 0)
			{
				return;
			}
			SchemaCache cache = GetSchemaCache(key);
			cache.SetSp(fullName.ToUpper(), info);
			if (duration == 0)
			{
				this.SchemaCache.SetSp(fullName.ToUpper(), info);
			}
		}

		private void StoreColumns(string key, SqlTable table, ColumnInfo[] columns, int duration)
		{
			// The guard tests the short name, but the key is the upper-cased full name, matching
			// what LoadColumns looks up.
			if (columns == null || columns.Length == 0 || table == null || table.GetName().Length == 0)
			{
				return;
			}
			SchemaCache cache = GetSchemaCache(key);
			cache.SetColumnInfo(table.GetFullName().ToUpper(), columns);
			if (duration == 0)
			{
				this.SchemaCache.SetColumnInfo(table.GetFullName().ToUpper(), columns);
			}
			// Log level 5 is used by every cache message in this class.
			connection.LogMessage("Caching " + columns.Length + " columns of the table " + table.GetName() + ".", 5);
		}

		private void StoreIndexes(string key, SqlTable table, IndexInfo[] indexes, int duration)
		{
			if (indexes == null || indexes.Length == 0 || table == null || table.GetName().Length == 0)
			{
				return;
			}
			SchemaCache cache = GetSchemaCache(key);
			cache.SetIndexInfo(table.GetFullName().ToUpper(), indexes);
			if (duration == 0)
			{
				this.SchemaCache.SetIndexInfo(table.GetFullName().ToUpper(), indexes);
			}
			connection.LogMessage("Caching " + indexes.Length + " indexes of the table " + table.GetName() + ".", 5);
		}

		private void StoreParameters(string key, SqlTable procedure, SpParameterInfo[] procedureParameters, int duration)
		{
			string fullName = procedure.GetFullName();
			if (procedureParameters == null || procedureParameters.Length == 0 || fullName == null || fullName.Length == 0)
			{
				return;
			}
			SchemaCache cache = GetSchemaCache(key);
			cache.SetSpParameters(fullName.ToUpper(), procedureParameters);
			if (duration == 0)
			{
				this.SchemaCache.SetSpParameters(fullName.ToUpper(), procedureParameters);
			}
			connection.LogMessage("Caching " + procedureParameters.Length + " parameters of the procedure " + fullName + ".", 5);
		}

		private TableInfo[] LoadTables(string key, CacheObjectKind kind, int duration)
		{
			TableInfo[] tables = null;
			if (kind == CacheObjectKind.Table)
			{
				// Procedure kind matches neither branch and returns null.
				tables = duration != 0 ? GetSchemaCache(key).GetAllTables(duration) : this.SchemaCache.GetAllTables(7200);
			}
			else if (kind == CacheObjectKind.View)
			{
				tables = duration != 0 ? GetSchemaCache(key).GetAllViews(duration) : this.SchemaCache.GetAllViews(7200);
			}
			return tables;
		}

		private SpInfo[] LoadProcedures(string key, int duration)
		{
			SpInfo[] procedures = duration != 0 ? GetSchemaCache(key).GetAllSps(duration) : this.SchemaCache.GetAllSps(7200);
			return procedures;
		}

		private TableInfo LoadTable(string key, SqlTable table, CacheObjectKind kind, int duration)
		{
			string fullName = table.GetFullName();
			if (fullName == null || fullName.Length <= 0)
			{
				return null;
			}
			TableInfo info = null;
			if (kind == CacheObjectKind.Table)
			{
				info = duration != 0 ? GetSchemaCache(key).GetTable(fullName.ToUpper(), duration) : this.SchemaCache.GetTable(fullName.ToUpper(), 7200);
			}
			else if (kind == CacheObjectKind.View)
			{
				info = duration != 0 ? GetSchemaCache(key).GetView(fullName.ToUpper(), duration) : this.SchemaCache.GetView(fullName.ToUpper(), 7200);
			}
			// Cloned so callers of GetCachedTable cannot alter the cached TableInfo.
			return info == null ? null : info.Clone();
		}

		private ColumnInfo[] LoadColumns(string key, SqlTable table, int duration)
		{
			ColumnInfo[] columns = duration != 0
				? GetSchemaCache(key).GetColumnInfo(table.GetFullName().ToUpper(), duration)
				: this.SchemaCache.GetColumnInfo(table.GetFullName().ToUpper(), 7200);
			if (columns != null)
			{
				// e builds a new ColumnInfo per element, a deeper copy than the array-only copies
				// that F, T and wp make for indexes, parameters and schemas.
				columns = ColumnInfoFactory.e(columns);
				connection.LogMessage("Retrieved " + columns.Length + " cached columns of the table " + table.GetName() + ".", 5);
			}
			return columns;
		}

		private IndexInfo[] LoadIndexes(string key, SqlTable table, int duration)
		{
			IndexInfo[] indexes = duration != 0
				? GetSchemaCache(key).GetIndexInfo(table.GetFullName().ToUpper(), duration)
				: this.SchemaCache.GetIndexInfo(table.GetFullName().ToUpper(), 7200);
			if (indexes != null)
			{
				indexes = ColumnInfoFactory.F(indexes);
				connection.LogMessage("Retrieved " + indexes.Length + " cached indexes of the table " + table.GetName() + ".", 5);
			}
			return indexes;
		}

		private SpParameterInfo[] LoadParameters(string key, SqlTable procedure, int duration)
		{
			string fullName = procedure.GetFullName();
			SpParameterInfo[] procedureParameters = duration != 0
				? GetSchemaCache(key).GetSpParameters(fullName.ToUpper(), duration)
				: this.SchemaCache.GetSpParameters(fullName.ToUpper(), 7200);
			if (procedureParameters != null)
			{
				procedureParameters = ColumnInfoFactory.T(procedureParameters);
				connection.LogMessage("Retrieved " + procedureParameters.Length + " cached parameters of the procedure " + fullName + ".", 5);
			}
			return procedureParameters;
		}

		private void PurgeExpired(int maxAge)
		{
			lock (syncRoot)
			{
				// A non-positive maxAge skips the shared caches, but the per-manager cache is
				// purged with 7200 either way. syncRoot is held for the whole loop so
				// GetSchemaCache cannot add a key mid-iteration.
				if (maxAge > 0)
				{
					KeyIterator keys = cacheByName.GetKeys();
					while (keys.HasNext())
					{
						cacheByName.Get((string)keys.Next()).PurgeExpired(maxAge);
					}
				}
				this.SchemaCache.PurgeExpired(7200);
			}
		}

		private static SchemaCache GetSchemaCache(string key)
		{
			// Lower-casing means keys differing only in case share one cache. The cache is created
			// on first request under syncRoot, so concurrent callers get the same instance.
			string lowerKey = key.ToLower();
			lock (syncRoot)
			{
				SchemaCache cache = cacheByName.Get(lowerKey);
				if (cache == null)
				{
					cache = new SchemaCache();
					cacheByName.Put(lowerKey, cache);
				}
				return cache;
			}
		}
	}
}
