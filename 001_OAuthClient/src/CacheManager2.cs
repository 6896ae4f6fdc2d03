/*
 * Manages the cache side of one BaseDataConnection. It works out which provider and connection
 * string the cache database uses and where its file lives. It holds the open cache, temp, metadata
 * and auxiliary databases, and copies rows from source queries into cache tables. Schema metadata
 * (schemas, tables, views, procedures, columns, indexes, procedure parameters) goes into a
 * process-wide SchemaCache chosen by cache key, and also into the instance's own SchemaCache when
 * the schema cache duration is 0. ReadConnectionSettings and the schema helpers key on cacheKey,
 * so BuildCacheKey has to run first for them to use this connection's entry. Named cache
 * transactions and the shared caches are static, so an id opened through one instance can be used
 * or committed through another.
 */
namespace OAuthClient {
    using System;
    using System.Collections;
    using System.Collections.Generic;

    internal class CacheManager2 {
        /// <summary>
        /// The connection is kept for property lookup, metadata listing and logging, which almost
        /// every method below relies on.
        /// </summary>
        public CacheManager2(BaseDataConnection connection) {
            this.connection = connection;
        }
        
        
        /// <summary>
        /// Copies every row of an open reader into a list of ResultRow objects whose values are all
        /// set as strings. The finally block closes the reader on both the normal and the exception
        /// path. Column names come from the reader and may be replaced by internal column names
        /// before any row is read, so every row uses the same final names.
        /// </summary>
        public static ParameterList<ResultRow> ReadRows(System.Data.IDataReader reader, BaseDataConnection connection) {
            try {
                ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
                // The schema table is read once up front; its rows are indexed by column ordinal,
                // which the internal-name mapping below relies on to find each column's
                // BaseTableName.
                System.Data.DataTable schemaTable = reader.GetSchemaTable();
                string[] columnNames = new string[reader.FieldCount];
                string[] originalNames = new string[reader.FieldCount];
                for (int index = 0; index < columnNames.Length; index++) {
                    columnNames[index] = reader.GetName(index);
                    originalNames[index] = columnNames[index];
                }
                // With UseInternalName on, each column is mapped through its base table.
                // ListColumns is called for the lower-cased table, and its "internalcolumnname"
                // extra info gives a column-to-internal-name map. For example, a column "Name"
                // from table "Orders" whose internal name is "OrderName" is stored in the rows as
                // "OrderName".
                if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.UseInternalName)) {
                    CacheDictionary<string, CacheDictionary<string, string>> internalNames = new CacheDictionary<string, CacheDictionary<string, string>>();
                    for (int index = 0; index < columnNames.Length; index++) {
                        // A column with no base table name, such as a computed expression, is
                        // skipped and keeps the reader's name.
                        string tableName = schemaTable.Rows[index]["BaseTableName"] as string;
                        if (!StringHelper.IsNullOrEmpty(tableName) && !StringHelper.IsNullOrEmpty(columnNames[index])) {
                            tableName = tableName.ToLower();
                            // The per-table map is built only once, so ListColumns runs once for
                            // each distinct table even when many columns share it. A table with no
                            // internal names still gets an empty map stored, so it is not listed
                            // again.
                            if (!internalNames.ContainsKey(tableName)) {
                                ColumnInfoList columns = connection.ListColumns(null, null, tableName);
                                CacheDictionary<string, string> tableNames = new CacheDictionary<string, string>();
                                for (int column = 0; column < columns.Count(); column++) {
                                    string columnName = columns.GetColumnNameAt(column);
                                    string internalName = columns.GetExtraInfoByIndex(column, "internalcolumnname");
                                    if (!StringHelper.IsNullOrEmpty(columnName) && !StringHelper.IsNullOrEmpty(internalName)) {
                                        tableNames.Put(columnName, internalName);
                                    }
                                }
                                internalNames.Put(tableName, tableNames);
                            }
                            // Only a column found in its table's map is renamed; every other
                            // column keeps the name the reader reported.
                            if (internalNames.ContainsKey(tableName) && internalNames.Get(tableName).ContainsKey(columnNames[index])) {
                                originalNames[index] = columnNames[index];
                                columnNames[index] = internalNames.Get(tableName).Get(columnNames[index]);
                            }
                        }
                    }
                }
                // A new buffer and row are created for each record, so rows added to the list do
                // not share storage.
                while (reader.Read()) {
                    DataRowBuffer buffer = new DataRowBuffer();
                    IRowSource source = new IRowSource(buffer);
                    source.o(true);
                    ResultRow row = source;
                    for (int index = 0; index < columnNames.Length; index++) {
                        object value = reader.GetValue(index);
                        // Null and DBNull both become an empty string before conversion, so no
                        // stored value is null and a SQL NULL reads the same as an empty string.
                        if ((value == null) || (value == System.DBNull.Value)) {
                            value = "";
                        }
                        string name = StringHelper.dg(columnNames[index]);
                        string text = StringHelper.di(value);
                        // The text for a DateTime is first produced by StringHelper.di like any
                        // other value. When ReportsGMTTime reads as true, it is replaced with the
                        // "yyyy-MM-dd HH:mm:ss" form produced through KeyGenerator.
                        if ((value is System.DateTime)) {
                            System.DateTime dateTime = ((System.DateTime)(value));
                            if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.ReportsGMTTime, true)) {
                                KeyGenerator dateValue = new KeyGenerator(dateTime);
                                text = dateValue.d("yyyy-MM-dd HH:mm:ss", true);
                            }
                        }
                        row.SetValue(name, text);
                    }
                    rows.Add(row);
                }
                return rows;
            }
            finally {
                // Errors from Close are swallowed so they neither hide an exception thrown while
                // reading nor replace the list being returned.
                try {
                    reader.Close();
                }
                catch (System.Exception ) {
                }
            }
        }
        
        /// <summary>
        /// Throws only when the provider is not the built-in C# SQLite provider and no connection
        /// string could be found. For the SQLite provider, GetCacheConnectionString builds a "data
        /// source=file:" string from the cache file path, so the string is normally non-empty and
        /// CacheDatabase is created.
        /// </summary>
        public void EnsureCacheConnection() {
            string provider = this.GetCacheProvider();
            string connectionString = this.GetCacheConnectionString();
            if (!(StringHelper2.EqualsIgnoreCase(provider, "Community.CsharpSqlite.SQLiteClient.SqliteConnection") || !StringHelper.IsNullOrEmpty(connectionString))) {
                throw CacheErrors.Q("ConnectionException", "The Cache Connection property was not set.");
            }
            if (!StringHelper.IsNullOrEmpty(connectionString)) {
                // CacheDatabase is set to a new instance built from the current connection
                // properties on every call that reaches this line.
                this.CacheDatabase = this.CreateCacheDatabase();
            }
        }
        
        /// <summary>
        /// Each database field is handled only if set. The primary and temp databases are closed,
        /// the cache database's connection is released, and the auxiliary store goes through its
        /// own y call. The fields are not cleared afterwards.
        /// </summary>
        public void CloseConnections() {
            if ((this.PrimaryDatabase != null)) {
                this.PrimaryDatabase.CloseConnection();
            }
            if ((this.CacheDatabase != null)) {
                this.CacheDatabase.ReleaseConnection();
            }
            if ((this.AuxiliaryCache != null)) {
                this.AuxiliaryCache.y();
            }
            if ((this.TempDatabase != null)) {
                // A temp database close failure is logged at level 3 and rethrown as a new
                // exception carrying the original message. The success message below is logged
                // only when the close went through.
                try {
                    this.TempDatabase.CloseConnection();
                }
                catch (System.Exception ex) {
                    string message = ("Temp database failed to close. Error: " 
                                + StringHelper.MessageOrEmpty(ex));
                    connection.LogMessage(message, 3);
                    throw new System.Exception(CacheErrors.Format("Temp database creation failed. Error: {0}", StringHelper.MessageOrEmpty(ex)));
                }
                connection.LogMessage("Temp database closed successfully.", 3);
            }
        }
        
        /// <summary>
        /// Keeps a metadata cache file named cache.db in the settings folder. A file last accessed
        /// more than 30 minutes ago is deleted so it is rebuilt, and MetadataDatabase is opened on
        /// the path if not already open. For example, a file last accessed 45 minutes ago is
        /// removed, while one accessed 10 minutes ago is kept.
        /// </summary>
        public void PrepareCacheFile() {
            string folder = ConnectionHelpers.GetSettingsPath();
            System.IO.DirectoryInfo directory = new System.IO.DirectoryInfo(folder);
            // A settings folder that cannot be created turns into a CacheException, so no attempt
            // is made to open a database in a missing folder.
            if (!directory.Exists) {
                try {
                    directory.Create();
                }
                catch (System.Exception ex) {
                    throw CacheErrors.Q("CacheException", 
                                "The metadata used for additional design-time integration could not be loaded.", 
                                ex.Message);
                }
            }
            string path = System.IO.Path.Combine(folder, "cache.db");
            System.IO.FileInfo file = new System.IO.FileInfo(path);
            if ((file.Exists 
                        && (System.DateTime.Now.Subtract(file.LastAccessTime).TotalMinutes > 30))) {
                // The open metadata connection is closed before the delete, since it may still
                // hold the file. It is then set to null so the check below reopens it on a fresh
                // file.
                if ((MetadataDatabase != null)) {
                    MetadataDatabase.CloseConnection();
                    MetadataDatabase = null;
                }
                try {
                    file.Delete();
                }
                catch (System.Exception ex) {
                    throw CacheErrors.Q("CacheException", 
                                "The metadata used for additional design-time integration could not be loaded.", 
                                ex.Message);
                }
            }
            if ((MetadataDatabase == null)) {
                // Opened with the provider returned by ProviderBase.h.P() and a "data
                // source=file:" connection string on the cache path.
                MetadataDatabase = new CacheDataAccess(ProviderBase.h.P(), "data source=file:" + path);
                MetadataDatabase.SetConnection(connection);
            }
            // A new FileInfo is needed because FileInfo caches its state. The old object would
            // still report the file as it was before the delete or before the database created it.
            file = new System.IO.FileInfo(path);
            if (file.Exists) {
                // Stamping the access time restarts the 30-minute window, so a file touched on
                // every call is not deleted while in use.
                file.LastAccessTime = System.DateTime.Now;
            }
        }
        
        /// <summary>
        /// Fills the metadata database only when it exists and has no user tables yet, which is the
        /// state right after PrepareCacheFile created or recreated the file. The system tables come
        /// first, then every table (flagged false) and view (flagged true) with its columns, then
        /// every procedure with its parameters. One ListColumns or ListProcedureParameters call is
        /// made per object, so the cost grows with the size of the source.
        /// </summary>
        public void LoadMetadataIntoCache() {
            if ((this.MetadataDatabase != null) && !this.MetadataDatabase.HasUserTables()) {
                this.MetadataDatabase.CreateSystemTables();
                TableInfoList tables = connection.ListTables(null, null, null);
                for (int index = 0; index < tables.X(); index++) {
                    string tableName = tables.H(index);
                    string catalog = tables.j(index);
                    string schema = tables.s(index);
                    ColumnInfoList columns = connection.ListColumns(catalog, schema, tableName);
                    MetadataDatabase.WriteTableMetadata(catalog, schema, tableName, false, columns);
                }
                TableInfoList views = connection.ListViews(null, null, null);
                for (int index = 0; index < views.X(); index++) {
                    string viewName = views.H(index);
                    string catalog = views.j(index);
                    string schema = views.s(index);
                    ColumnInfoList columns = connection.ListColumns(catalog, schema, viewName);
                    MetadataDatabase.WriteTableMetadata(catalog, schema, viewName, true, columns);
                }
                ProcedureInfoList procedures = connection.ListProcedures(null, null, null);
                for (int index = 0; index < procedures.X(); index++) {
                    string procedureName = procedures.P(index);
                    string catalog = procedures.N(index);
                    string schema = procedures.d(index);
                    ProcedureMetadata procedureParameters = connection.ListProcedureParameters(catalog, schema, procedureName);
                    MetadataDatabase.WriteProcedureMetadata(catalog, schema, procedureName, procedureParameters);
                }
            }
        }
        
        /// <summary>
        /// The key is the full connection string from GetConnectionString(true), plus ";name=hash"
        /// for every connection property whose raw value is not a string. For example, "User=a"
        /// with a non-string property "Proxy" whose hash code is 42 gives "User=a;Proxy=42".
        /// Without force, a key already built is kept.
        /// </summary>
        public void BuildCacheKey(bool force) {
            if ((!force && !StringHelper.IsNullOrEmpty(this.cacheKey))) {
                return;
            }
            string key = connection.GetConnectionString(true);
            ItemEnumerator<string> names = connection.ListConnectionPropertyNames().G();
            try {
                while (names.MoveNext()) {
                    string name = names.get_Current();
                    object value = connection.GetRawConnectionProperty(name);
                    if (!(value is string)) {
                        key = (key + (";" + (name + ("=" + (value.GetHashCode() + "")))));
                    }
                }
            }
            finally {
                // The enumerator is disposed through an IDisposable cast, whether or not the loop
                // finished.
                if ((names != null)) {
                    ((System.IDisposable)(names)).Dispose();
                }
            }
            this.cacheKey = key;
        }
        
        /// <summary>
        /// Returns -1 until ReadConnectionSettings finds a querycache property. After that it holds
        /// the parsed value.
        /// </summary>
        public int GetQueryCacheDuration() {
            return this.queryCacheDuration;
        }
        
        /// <summary>
        /// Reads querycache and schemacacheduration from the connection. An empty or missing
        /// property leaves its field unchanged, and a value int.Parse rejects throws a
        /// ConnectionException.
        /// </summary>
        public void ReadConnectionSettings() {
            string value = connection.GetConnectionProperty("querycache");
            if (((value != null) 
                        && (value.Length > 0))) {
                // The field is reset to 0 before parsing, so a failed parse leaves 0 rather than
                // the earlier value.
                this.queryCacheDuration = 0;
                try {
                    this.queryCacheDuration = int.Parse(value);
                }
                catch (System.Exception ) {
                    throw CacheErrors.Q("ConnectionException", "The QueryCache property requires a numeric value.");
                }
                // Only a positive duration attaches a query cache. It reuses the CacheManager
                // registered under cacheKey, or creates one, so connections with the same key
                // share it. Zero or negative values leave QueryCache as it was.
                if ((this.queryCacheDuration > 0)) {
                    this.QueryCache = CacheManager.GetInstance(this.cacheKey);
                    if ((this.QueryCache == null)) {
                        this.QueryCache = CacheManager.GetOrCreateInstance(this.cacheKey);
                    }
                }
            }
            // The schema duration keeps its default of 3600 when the property is absent. A value
            // of 0 sends the schema Store/Load helpers to the instance cache instead of the shared
            // one.
            value = connection.GetConnectionProperty("schemacacheduration");
            if (((value != null) 
                        && (value.Length > 0))) {
                this.schemaCacheDuration = 0;
                try {
                    this.schemaCacheDuration = int.Parse(value);
                }
                catch (System.Exception ) {
                    throw CacheErrors.Q("ConnectionException", 
                                "The SchemaCacheDuration property requires an integer value.");
                }
            }
        }
        
        /// <summary>
        /// Dispatches a cache statement. Open, commit and rollback are handled first, and each
        /// returns a count of 0. Any other statement that names a transaction runs against that
        /// transaction's database instead of the dataAccess passed in, and an unknown id throws. A
        /// rename is applied before the optional row copy, and a statement with no cache statement
        /// returns a count of 0 after it.
        /// </summary>
        public EvdeFen.Sql.IResultSet ExecuteCacheStatement(string requestId, CacheDataAccess dataAccess, EvdeFen.Sql.SqlCacheStatement statement, EvdeFen.Sql.QueryParameterCollection parameters) {
            // The connection's metadata cache, not this instance, creates the database for a new
            // transaction, so its settings come from that object's connection.
            CacheManager2 metadataCache = connection.GetMetadataCache();
            if (statement.IsOpenTransaction()) {
                return this.OpenTransaction(metadataCache, statement);
            }
            else {
                if (statement.IsCommitTransaction()) {
                    return this.CommitTransaction(statement);
                }
                else {
                    if (statement.IsRollbackTransaction()) {
                        return this.RollbackTransaction(statement);
                    }
                    else {
                        if (!StringHelper.IsNullOrEmpty(statement.GetTransactionId())) {
                            dataAccess = transactions.Get(statement.GetTransactionId().ToUpper());
                            if ((dataAccess == null)) {
                                throw CacheErrors.Q("ExecutionException", 
                                            "The transaction [{0}] does not exist.", 
                                            statement.GetTransactionId());
                            }
                        }
                        if (statement.IsRenameStatement()) {
                            this.RenameTable(dataAccess, statement);
                        }
                        if ((statement.GetCacheStatement() == null)) {
                            return new CountResultSet(0);
                        }
                        else {
                            return this.ReplicateRows(requestId, dataAccess, statement, parameters);
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Runs the statement's cache query and applies each result row to an existing cache table
        /// through UpdateRecords. It returns how many rows changed something: for example, 5 rows
        /// of which 2 changed give a count of 2. If the target table does not exist in the cache,
        /// it returns 0 without caching, and the finally block still closes the results.
        /// </summary>
        public EvdeFen.Sql.IResultSet CacheQueryRows(string requestId, CacheDataAccess dataAccess, EvdeFen.Sql.SqlCacheStatement statement, EvdeFen.Sql.QueryParameterCollection parameters) {
            int affected = 0;
            EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();
            string sql = builder.Build(statement.GetCacheStatement());
            EvdeFen.Sql.SqlTable table = statement.GetTable();
            DataStatementBase command = new CacheCommandFactory().l(connection, 1, sql);
            EvdeFen.Sql.IResultSet results = null;
            try {
                results = command.Execute(parameters);
                if (!dataAccess.TableExists(table)) {
                    return new CountResultSet(affected);
                }
                // IsKeepSchema wins over both the option and the statement's own alter flag.
                // Auto-commit is on if either the statement or the options ask for it.
                bool alterSchema = (!statement.IsKeepSchema() 
                            && ((dataAccess.GetOptions().GetAlterSchema() || statement.IsAlterSchema())));
                bool autoCommit = (statement.IsAutoCommit() || dataAccess.GetOptions().GetAutoCommit());
                dataAccess.BeginCache(table, command.GetQuery().GetStatement(), results.GetMetadata(), alterSchema, autoCommit);
                int changed = 0;
                while (results.Next()) {
                    dataAccess.UpdateRecords(results);
                    if ((dataAccess.GetChangeCount() > 0)) {
                        changed++;
                    }
                }
                dataAccess.EndCaching(true);
                affected = changed;
            }
            catch (System.Exception ex) {
                dataAccess.EndCaching(false);
                throw ex;
            }
            finally {
                if ((results != null)) {
                    results.Close();
                }
            }
            return new CountResultSet(affected);
        }
        
        /// <summary>
        /// Builds a new cache database on every call from the current provider, connection string,
        /// database type, options and schema. It can throw when cachedbtype is not recognised. When
        /// the SQLite path has to compute a file location, it also stores cachelocation on the
        /// connection.
        /// </summary>
        public CacheDataAccess CreateCacheDatabase() {
            CacheDataAccess database = new CacheDataAccess(this.GetCacheProvider(), this.GetCacheConnectionString(), this.GetCacheDbType(), this.GetCacheOptions(), this.GetCacheSchema());
            database.SetConnection(connection);
            database.Logger = connection;
            return database;
        }
        
        /// <summary>
        /// Returns one lock object per key, compared without regard to case: "abc" and "ABC" give
        /// the same object. The lookup and insert happen under syncRoot, so two threads asking for
        /// a new key at once receive the same object. Entries are never removed.
        /// </summary>
        public static object GetKeyLock(string key) {
            lock (syncRoot) {
                string upperKey = key.ToUpper();
                object keyLock;
                if (keyLocks.ContainsKey(upperKey)) {
                    keyLock = keyLocks.Get(upperKey);
                }
                else {
                    keyLock = new object();
                    keyLocks.Put(upperKey, keyLock);
                }
                return keyLock;
            }
        }

        /// <summary>
        /// This and the Set/Get wrappers that follow pass this instance's cacheKey and
        /// schemaCacheDuration to the private Store/Load helpers. Which cache they read or write
        /// therefore depends on BuildCacheKey and ReadConnectionSettings having run.
        /// </summary>
        public void SetCachedSchemas(string catalog, EvdeFen.Sql.SchemaInfo[] schemas) {
            StoreSchemas(this.cacheKey, catalog, schemas, this.schemaCacheDuration);
        }
        
        public EvdeFen.Sql.SchemaInfo[] GetCachedSchemas(string catalog) {
            EvdeFen.Sql.SchemaInfo[] schemas = LoadSchemas(this.cacheKey, catalog, this.schemaCacheDuration);
            return schemas;
        }
        
        public void SetCachedTable(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.TableInfo info, CacheObjectKind kind) {
            this.StoreTable(this.cacheKey, table, info, kind, this.schemaCacheDuration);
        }
        
        public void SetCachedProcedure(EvdeFen.Sql.SqlTable procedure, EvdeFen.Sql.SpInfo info) {
            StoreProcedure(this.cacheKey, procedure, info, this.schemaCacheDuration);
        }
        
        /// <summary>
        /// The returned info is the result of Clone on the cached entry, not the stored reference.
        /// </summary>
        public EvdeFen.Sql.TableInfo GetCachedTable(EvdeFen.Sql.SqlTable table, CacheObjectKind kind) {
            EvdeFen.Sql.TableInfo info = LoadTable(this.cacheKey, table, kind, this.schemaCacheDuration);
            return info;
        }
        
        public EvdeFen.Sql.TableInfo[] GetCachedTables(CacheObjectKind kind) {
            EvdeFen.Sql.TableInfo[] tables = LoadTables(this.cacheKey, kind, this.schemaCacheDuration);
            return tables;
        }
        
        public EvdeFen.Sql.SpInfo[] GetCachedProcedures() {
            EvdeFen.Sql.SpInfo[] procedures = this.LoadProcedures(this.cacheKey, this.schemaCacheDuration);
            return procedures;
        }
        
        public void SetCachedColumns(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.ColumnInfo[] columns) {
            StoreColumns(this.cacheKey, table, columns, this.schemaCacheDuration);
        }
        
        public void SetCachedIndexes(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.IndexInfo[] indexes) {
            this.StoreIndexes(this.cacheKey, table, indexes, this.schemaCacheDuration);
        }
        
        public void SetCachedParameters(EvdeFen.Sql.SqlTable procedure, EvdeFen.Sql.SpParameterInfo[] procedureParameters) {
            this.StoreParameters(this.cacheKey, procedure, procedureParameters, this.schemaCacheDuration);
        }
        
        public EvdeFen.Sql.ColumnInfo[] GetCachedColumns(EvdeFen.Sql.SqlTable table) {
            EvdeFen.Sql.ColumnInfo[] columns = LoadColumns(this.cacheKey, table, this.schemaCacheDuration);
            return columns;
        }
        
        public EvdeFen.Sql.IndexInfo[] GetCachedIndexes(EvdeFen.Sql.SqlTable table) {
            EvdeFen.Sql.IndexInfo[] indexes = this.LoadIndexes(this.cacheKey, table, this.schemaCacheDuration);
            return indexes;
        }
        
        public EvdeFen.Sql.SpParameterInfo[] GetCachedParameters(EvdeFen.Sql.SqlTable procedure) {
            EvdeFen.Sql.SpParameterInfo[] procedureParameters = LoadParameters(this.cacheKey, procedure, this.schemaCacheDuration);
            return procedureParameters;
        }
        
        /// <summary>
        /// Created on first request with a null argument and bound to the connection. Later calls
        /// return the same store until CloseConnections handles it.
        /// </summary>
        public AuxiliaryCacheStore GetAuxiliaryCache() {
            if ((this.AuxiliaryCache == null)) {
                this.AuxiliaryCache = new AuxiliaryCacheStore(null);
                this.AuxiliaryCache.SetConnection(connection);
            }
            return this.AuxiliaryCache;
        }

        /// <summary>
        /// Runs the purge at once on the calling thread, with a maximum age of 7200 for every
        /// shared schema cache.
        /// </summary>
        public void ScheduleCacheCleanup() {
            PurgeExpired(7200);
        }
        
        /// <summary>
        /// Chooses the cache file location. An explicit folder derived from Location wins.
        /// Otherwise the code probes whether a file named after the executing assembly can be
        /// written; if not, it falls back to a EvdeFen folder under ApplicationData.
        /// </summary>
        public string GetCacheFilePath() {
            // Validation runs first, so a Location it rejects fails the call before any path is
            // computed.
            connection.ValidateLocation();
            string path = "";
            string location = connection.GetLocation();
            string folder = StringHelper.@do(location);
            // A location that the connection can resolve to a file path is the second choice, used
            // only when no folder was derived from Location.
            string resolvedLocation = connection.ResolveFilePath(connection.GetLocation(), false);
            if (!StringHelper.IsNullOrEmpty(folder)) {
                return StringHelper.e(folder, this.CacheFileName);
            }
            else {
                if (!StringHelper.IsNullOrEmpty(resolvedLocation)) {
                    return StringHelper.e(resolvedLocation, this.CacheFileName);
                }
                // Stays "cache.db" only if reading the assembly name fails. Otherwise both the
                // probe and the fallback use "<assembly name>.db".
                string fileName = "cache.db";
                bool writable = false;
                bool probeCreated = false;
                // The probe runs under the shared lock, so concurrent callers do not create and
                // delete the same probe file at the same time.
                lock (syncRoot) {
                    System.IO.FileStream stream = null;
                    try {
                        try {
                            System.Reflection.Assembly assembly = System.Reflection.Assembly.GetExecutingAssembly();
                            fileName = (assembly.GetName().Name + ".db");
                            // For an assembly loaded from the global assembly cache, no probe is
                            // attempted, writable stays false, and the ApplicationData fallback is
                            // used.
                            if (!assembly.GlobalAssemblyCache) {
                                path = connection.ResolveFilePath(fileName, true);
                                // Recorded before opening, because OpenOrCreate would otherwise
                                // hide whether this call created the file.
                                probeCreated = !System.IO.File.Exists(path);
                                stream = System.IO.File.Open(path, 
                                            System.IO.FileMode.OpenOrCreate, 
                                            System.IO.FileAccess.ReadWrite);
                                writable = true;
                            }
                        }
                        catch (System.Exception ) {
                        }
                    }
                    finally {
                        // A probe file created here is deleted right after a successful open. For
                        // such a file, only the fact that it could be written is kept, not the file
                        // itself; a file that already existed is left in place.
                        if ((stream != null)) {
                            stream.Close();
                            if (probeCreated) {
                                try {
                                    System.IO.File.Delete(path);
                                }
                                catch {
                                }
                            }
                        }
                    }
                }
                // The fallback is <ApplicationData>\EvdeFen\<fileName>, and the folder is created
                // if missing. If that fails, the path is reset to an empty string. After a
                // successful probe, the probed path is returned even though a newly created probe
                // file was deleted.
                if (!writable) {
                    try {
                        string dataFolder = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "EvdeFen");
                        path = System.IO.Path.Combine(dataFolder, fileName);
                        if (!System.IO.Directory.Exists(dataFolder)) {
                            System.IO.Directory.CreateDirectory(dataFolder);
                        }
                    }
                    catch (System.Exception ) {
                        path = "";
                    }
                }
                return path;
            }
        }
        
        /// <summary>
        /// An empty or missing cacheprovider property selects the built-in C# SQLite connection
        /// class. That name is also what EnsureCacheConnection and GetCacheConnectionString test
        /// against.
        /// </summary>
        public string GetCacheProvider() {
            string provider = null;
            provider = this.connection.GetConnectionProperty("cacheprovider");
            if (((provider == null) 
                        || (provider.Length <= 0))) {
                return "Community.CsharpSqlite.SQLiteClient.SqliteConnection";
            }
            else {
                return provider;
            }
        }
        
        /// <summary>
        /// An explicit cacheconnection property is returned unchanged. Only for the SQLite provider
        /// is a missing one built as "data source=file:" plus a location. Any other provider
        /// without cacheconnection gets the property value as read.
        /// </summary>
        public string GetCacheConnectionString() {
            string provider = this.GetCacheProvider();
            string connectionString = this.connection.GetConnectionProperty("cacheconnection");
            if (StringHelper.IsNullOrEmpty(connectionString)) {
                if (provider.ToLower().Equals("Community.CsharpSqlite.SQLiteClient.SqliteConnection".ToLower())) {
                    connectionString = this.GetCacheLocation();
                    // With no cachelocation set, the computed file path is stored back as
                    // cachelocation, so later calls reuse it instead of probing again.
                    if (StringHelper.IsNullOrEmpty(connectionString)) {
                        connectionString = this.GetCacheFilePath();
                        this.connection.StoreConnectionProperty("cachelocation", connectionString);
                    }
                    // A location that is an existing directory gets FileHelper.a() and
                    // CacheFileName appended. For a directory C:\data, the result is "data
                    // source=file:C:\data" followed by that separator and "cache.db".
                    if (System.IO.Directory.Exists(connectionString)) {
                        connectionString = (connectionString + (FileHelper.a() + this.CacheFileName));
                    }
                    connectionString = ("data source=file:" + connectionString);
                }
            }
            return connectionString;
        }
        
        public string GetCacheLocation() {
            string location = this.connection.GetConnectionProperty("cachelocation");
            // The raw cachelocation property passes through BaseDataConnection.ResolveLocation
            // before use.
            location = BaseDataConnection.ResolveLocation(location);
            return location;
        }
        
        /// <summary>
        /// Options are parsed from GetConnectionString(false). A CacheException while parsing
        /// yields default options, and any other exception propagates.
        /// </summary>
        public ConnectionOptions GetCacheOptions() {
            try {
                return ConnectionOptions.ParseConnectionString(connection.GetConnectionString(false));
            }
            catch (CacheException) {
                return new ConnectionOptions();
            }
        }
        
        /// <summary>
        /// Stores nothing when the array is null or empty or the catalog is null or empty. The
        /// shared cache is keyed by the upper-cased catalog, so "sales" and "SALES" hit one entry.
        /// With duration 0, the instance cache gets the same array as well.
        /// </summary>
        private void StoreSchemas(string key, string catalog, EvdeFen.Sql.SchemaInfo[] schemas, int duration) {
            if (((((schemas == null) 
                        || (schemas.Length == 0)) || (catalog == null)) 
                        || (catalog.Length == 0))) {
                return;
            }
            SchemaCache cache = GetSchemaCache(key);
            cache.SetSchemas(catalog.ToUpper(), schemas);
            if ((duration == 0)) {
                this.SchemaCache.SetSchemas(catalog.ToUpper(), schemas);
            }
            connection.LogMessage((("Caching " 
                        + (schemas.Length 
                        + (" schemas of the catalog " 
                        + (catalog + "."))))), 5);
        }
        
        /// <summary>
        /// A null catalog is passed on as null rather than upper-cased. With a non-zero duration,
        /// the shared cache is read with that duration as its age limit. With 0, the instance cache
        /// is read with 7200: a duration of 3600 reads the shared cache with 3600. A hit is passed
        /// through ColumnInfoFactory.wp and logged at level 5.
        /// </summary>
        private EvdeFen.Sql.SchemaInfo[] LoadSchemas(string key, string catalog, int duration) {
            string upperCatalog;
            if ((catalog == null)) {
                upperCatalog = null;
            }
            else {
                upperCatalog = catalog.ToUpper();
            }
            EvdeFen.Sql.SchemaInfo[] schemas;
            if ((duration != 0)) {
                schemas = GetSchemaCache(key).GetSchemas(upperCatalog, duration);
            }
            else {
                schemas = this.SchemaCache.GetSchemas(upperCatalog, 7200);
            }
            if ((schemas != null)) {
                schemas = ColumnInfoFactory.wp(schemas);
                connection.LogMessage(("Retrieved " 
                            + (schemas.Length 
                            + (" cached schema of the catalog " 
                            + (catalog + ".")))), 5);
            }
            return schemas;
        }
        
        /// <summary>
        /// Tables and views are kept apart under upper-cased full names, and any other kind is
        /// ignored. Info that is null, or an empty full name, stores nothing. As with the other
        /// Store helpers, duration 0 writes the instance cache too.
        /// </summary>
        private void StoreTable(string key, EvdeFen.Sql.SqlTable table, EvdeFen.Sql.TableInfo info, CacheObjectKind kind, int duration) {
            string fullName = table.GetFullName();
            if (((info == null) 
                        || (fullName.Length == 0))) {
                return;
            }
            SchemaCache cache = GetSchemaCache(key);
            if ((kind == CacheObjectKind.Table)) {
                cache.SetTable(fullName.ToUpper(), info);
                if ((duration == 0)) {
                    this.SchemaCache.SetTable(fullName.ToUpper(), info);
                }
            }
            else {
                if ((kind == CacheObjectKind.View)) {
                    cache.SetView(fullName.ToUpper(), info);
                    if ((duration == 0)) {
                        this.SchemaCache.SetView(fullName.ToUpper(), info);
                    }
                }
            }
        }
        
        /// <summary>
        /// Stores the procedure under its upper-cased full name in the shared cache, and in the
        /// instance cache when duration is 0. Null info or an empty name stores nothing.
        /// </summary>
        private void StoreProcedure(string key, EvdeFen.Sql.SqlTable procedure, EvdeFen.Sql.SpInfo info, int duration) {
            string fullName = procedure.GetFullName();
            if (((info == null) 
                        || (fullName.Length == 0))) {
                return;
            }
            SchemaCache cache = GetSchemaCache(key);
            cache.SetSp(fullName.ToUpper(), info);
            if ((duration == 0)) {
                this.SchemaCache.SetSp(fullName.ToUpper(), info);
            }
        }
        
        /// <summary>
        /// The guard checks the short table name, but the entry is keyed by the upper-cased full
        /// name. Loads must therefore use a table with the same full name to find it.
        /// </summary>
        private void StoreColumns(string key, EvdeFen.Sql.SqlTable table, EvdeFen.Sql.ColumnInfo[] columns, int duration) {
            if (((((columns == null) 
                        || (columns.Length == 0)) || (table == null)) 
                        || (table.GetName().Length == 0))) {
                return;
            }
            SchemaCache cache = GetSchemaCache(key);
            cache.SetColumnInfo(table.GetFullName().ToUpper(), columns);
            if ((duration == 0)) {
                this.SchemaCache.SetColumnInfo(table.GetFullName().ToUpper(), columns);
            }
            connection.LogMessage((("Caching " 
                        + (columns.Length 
                        + (" columns of the table " 
                        + (table.GetName() + "."))))), 5);
        }
        
        /// <summary>
        /// Follows the same pattern as StoreColumns: nothing is stored for an empty array or a
        /// nameless table, and duration 0 also writes the instance cache.
        /// </summary>
        private void StoreIndexes(string key, EvdeFen.Sql.SqlTable table, EvdeFen.Sql.IndexInfo[] indexes, int duration) {
            if (((((indexes == null) 
                        || (indexes.Length == 0)) || (table == null)) 
                        || (table.GetName().Length == 0))) {
                return;
            }
            SchemaCache cache = GetSchemaCache(key);
            cache.SetIndexInfo(table.GetFullName().ToUpper(), indexes);
            if ((duration == 0)) {
                this.SchemaCache.SetIndexInfo(table.GetFullName().ToUpper(), indexes);
            }
            connection.LogMessage((("Caching " 
                        + (indexes.Length 
                        + (" indexes of the table " 
                        + (table.GetName() + "."))))), 5);
        }
        
        /// <summary>
        /// Skips null or empty parameter arrays and empty names. Otherwise it stores under the
        /// upper-cased full name and logs the count at level 5.
        /// </summary>
        private void StoreParameters(string key, EvdeFen.Sql.SqlTable procedure, EvdeFen.Sql.SpParameterInfo[] procedureParameters, int duration) {
            string fullName = procedure.GetFullName();
            if ((((procedureParameters == null) 
                        || (procedureParameters.Length == 0)) 
                        || ((fullName == null) 
                        || (fullName.Length == 0)))) {
                return;
            }
            SchemaCache cache = GetSchemaCache(key);
            cache.SetSpParameters(fullName.ToUpper(), procedureParameters);
            if ((duration == 0)) {
                this.SchemaCache.SetSpParameters(fullName.ToUpper(), procedureParameters);
            }
            connection.LogMessage((("Caching " 
                        + (procedureParameters.Length 
                        + (" parameters of the procedure " 
                        + (fullName + "."))))), 5);
        }
        
        /// <summary>
        /// Returns null for any kind other than Table or View. Otherwise it chooses between the
        /// shared cache with the given duration and the instance cache with 7200, as the other Load
        /// helpers do.
        /// </summary>
        private EvdeFen.Sql.TableInfo[] LoadTables(string key, CacheObjectKind kind, int duration) {
            EvdeFen.Sql.TableInfo[] tables = null;
            if ((kind == CacheObjectKind.Table)) {
                if ((duration != 0)) {
                    tables = GetSchemaCache(key).GetAllTables(duration);
                }
                else {
                    tables = this.SchemaCache.GetAllTables(7200);
                }
            }
            else {
                if ((kind == CacheObjectKind.View)) {
                    if ((duration != 0)) {
                        tables = GetSchemaCache(key).GetAllViews(duration);
                    }
                    else {
                        tables = this.SchemaCache.GetAllViews(7200);
                    }
                }
            }
            return tables;
        }
        
        /// <summary>
        /// Reads all procedures from the shared cache when duration is non-zero. Otherwise it reads
        /// them from the instance cache with an age limit of 7200.
        /// </summary>
        private EvdeFen.Sql.SpInfo[] LoadProcedures(string key, int duration) {
            EvdeFen.Sql.SpInfo[] procedures = null;
            if ((duration != 0)) {
                procedures = GetSchemaCache(key).GetAllSps(duration);
            }
            else {
                procedures = this.SchemaCache.GetAllSps(7200);
            }
            return procedures;
        }
        
        /// <summary>
        /// An empty full name returns null without touching any cache. A hit is returned through
        /// info.Clone().
        /// </summary>
        private EvdeFen.Sql.TableInfo LoadTable(string key, EvdeFen.Sql.SqlTable table, CacheObjectKind kind, int duration) {
            string fullName = table.GetFullName();
            if (((fullName == null) 
                        || (fullName.Length <= 0))) {
                return null;
            }
            EvdeFen.Sql.TableInfo info = null;
            if ((kind == CacheObjectKind.Table)) {
                if ((duration != 0)) {
                    info = GetSchemaCache(key).GetTable(fullName.ToUpper(), duration);
                }
                else {
                    info = this.SchemaCache.GetTable(fullName.ToUpper(), 7200);
                }
            }
            else {
                if ((kind == CacheObjectKind.View)) {
                    if ((duration != 0)) {
                        info = GetSchemaCache(key).GetView(fullName.ToUpper(), duration);
                    }
                    else {
                        info = this.SchemaCache.GetView(fullName.ToUpper(), 7200);
                    }
                }
            }
            return ((info == null) 
                        ? null
                        : info.Clone());
        }
        
        /// <summary>
        /// The lookup key is the table's upper-cased full name, matching StoreColumns. A hit goes
        /// through ColumnInfoFactory.e and is logged with the short table name.
        /// </summary>
        private EvdeFen.Sql.ColumnInfo[] LoadColumns(string key, EvdeFen.Sql.SqlTable table, int duration) {
            EvdeFen.Sql.ColumnInfo[] columns = null;
            if ((duration != 0)) {
                columns = GetSchemaCache(key).GetColumnInfo(table.GetFullName().ToUpper(), duration);
            }
            else {
                columns = this.SchemaCache.GetColumnInfo(table.GetFullName().ToUpper(), 7200);
            }
            if ((columns != null)) {
                columns = ColumnInfoFactory.e(columns);
                connection.LogMessage((("Retrieved " 
                            + (columns.Length 
                            + (" cached columns of the table " 
                            + (table.GetName() + "."))))), 5);
            }
            return columns;
        }
        
        /// <summary>
        /// Mirrors LoadColumns for indexes, with ColumnInfoFactory.F applied to a hit.
        /// </summary>
        private EvdeFen.Sql.IndexInfo[] LoadIndexes(string key, EvdeFen.Sql.SqlTable table, int duration) {
            EvdeFen.Sql.IndexInfo[] indexes = null;
            if ((duration != 0)) {
                indexes = GetSchemaCache(key).GetIndexInfo(table.GetFullName().ToUpper(), duration);
            }
            else {
                indexes = this.SchemaCache.GetIndexInfo(table.GetFullName().ToUpper(), 7200);
            }
            if ((indexes != null)) {
                indexes = ColumnInfoFactory.F(indexes);
                connection.LogMessage((("Retrieved " 
                            + (indexes.Length 
                            + (" cached indexes of the table " 
                            + (table.GetName() + "."))))), 5);
            }
            return indexes;
        }
        
        /// <summary>
        /// Mirrors the other loaders for procedure parameters, using the upper-cased full name. A
        /// hit goes through ColumnInfoFactory.T.
        /// </summary>
        private EvdeFen.Sql.SpParameterInfo[] LoadParameters(string key, EvdeFen.Sql.SqlTable procedure, int duration) {
            string fullName = procedure.GetFullName();
            EvdeFen.Sql.SpParameterInfo[] procedureParameters = null;
            if ((duration != 0)) {
                procedureParameters = GetSchemaCache(key).GetSpParameters(fullName.ToUpper(), duration);
            }
            else {
                procedureParameters = this.SchemaCache.GetSpParameters(fullName.ToUpper(), 7200);
            }
            if ((procedureParameters != null)) {
                procedureParameters = ColumnInfoFactory.T(procedureParameters);
                connection.LogMessage((("Retrieved " 
                            + (procedureParameters.Length 
                            + (" cached parameters of the procedure " 
                            + (fullName + "."))))), 5);
            }
            return procedureParameters;
        }
        
        /// <summary>
        /// Holds syncRoot for the whole purge. A positive maxAge purges every shared cache over the
        /// keys from cacheByName.d(). The instance cache is purged with 7200 whatever maxAge is,
        /// including when maxAge is 0 or negative.
        /// </summary>
        private void PurgeExpired(int maxAge) {
            lock (syncRoot) {
                if ((maxAge > 0)) {
                    IEnumerator<string> keys = cacheByName.d().GetEnumerator();
                    try {
                        while (keys.MoveNext()) {
                            string key = keys.Current;
                            cacheByName.Get(key).PurgeExpired(maxAge);
                        }
                    }
                    finally {
                        if ((keys != null)) {
                            keys.Dispose();
                        }
                    }
                }
                this.SchemaCache.PurgeExpired(7200);
            }
        }
        
        /// <summary>
        /// Requires an id and refuses one already open. The check compares upper-cased ids, so "t1"
        /// and "T1" clash. The new database is registered before its connection is opened, with
        /// autoSubmit on, and the call returns a count of 0.
        /// </summary>
        private EvdeFen.Sql.IResultSet OpenTransaction(CacheManager2 metadataCache, EvdeFen.Sql.SqlCacheStatement statement) {
            if (((statement.GetTransactionId() == null) 
                        || (statement.GetTransactionId().Length <= 0))) {
                throw CacheErrors.Q("ExecutionException", "Transaction Id was missing.");
            }
            if (transactions.ContainsKey(statement.GetTransactionId().ToUpper())) {
                throw CacheErrors.Q("ExecutionException", 
                            "Transaction [{0}] is already open.", 
                            statement.GetTransactionId());
            }
            CacheDataAccess dataAccess = metadataCache.CreateCacheDatabase();
            transactions.Put(statement.GetTransactionId().ToUpper(), dataAccess);
            dataAccess.autoSubmit = true;
            dataAccess.OpenConnection();
            dataAccess.GetCacheConnection().I(false);
            CountResultSet result = new CountResultSet(0);
            return result;
        }
        
        /// <summary>
        /// Looks the transaction up by its upper-cased id, commits, closes, and only then removes
        /// the entry. An unknown or missing id throws an ExecutionException.
        /// </summary>
        private EvdeFen.Sql.IResultSet CommitTransaction(EvdeFen.Sql.SqlCacheStatement statement) {
            if (((statement.GetTransactionId() == null) 
                        || (statement.GetTransactionId().Length <= 0))) {
                throw CacheErrors.Q("ExecutionException", "Transaction Id was missing.");
            }
            CacheDataAccess dataAccess = transactions.Get(statement.GetTransactionId().ToUpper());
            if ((dataAccess == null)) {
                throw CacheErrors.Q("ExecutionException", 
                            "The transaction [{0}] does not exist.", 
                            statement.GetTransactionId());
            }
            dataAccess.CommitTransaction();
            dataAccess.CloseConnection();
            transactions.Remove(statement.GetTransactionId().ToUpper());
            EvdeFen.Sql.IResultSet result = new CountResultSet(0);
            return result;
        }
        
        /// <summary>
        /// Same lookup as CommitTransaction. Rollback and close happen before the entry is removed,
        /// and the call returns a count of 0.
        /// </summary>
        private EvdeFen.Sql.IResultSet RollbackTransaction(EvdeFen.Sql.SqlCacheStatement statement) {
            if (((statement.GetTransactionId() == null) 
                        || (statement.GetTransactionId().Length <= 0))) {
                throw CacheErrors.Q("ExecutionException", "Transaction Id was missing.");
            }
            CacheDataAccess dataAccess = transactions.Get(statement.GetTransactionId().ToUpper());
            if ((dataAccess == null)) {
                throw CacheErrors.Q("ExecutionException", 
                            "The transaction [{0}] does not exist.", 
                            statement.GetTransactionId());
            }
            dataAccess.RollbackTransaction();
            dataAccess.CloseConnection();
            transactions.Remove(statement.GetTransactionId().ToUpper());
            EvdeFen.Sql.IResultSet result = new CountResultSet(0);
            return result;
        }
        
        /// <summary>
        /// The renamed table keeps the original catalog and schema. The new name is passed for both
        /// of the last two SqlTable constructor arguments.
        /// </summary>
        private void RenameTable(CacheDataAccess dataAccess, EvdeFen.Sql.SqlCacheStatement statement) {
            EvdeFen.Sql.SqlTable table = statement.GetTable();
            string newName = statement.GetNewTableName();
            dataAccess.RenameTable(table, new EvdeFen.Sql.SqlTable(table.GetCatalog(), table.GetSchema(), newName, newName));
        }

        /// <summary>
        /// Runs the source query and writes each result row into the cache table through
        /// dataAccess, either directly or through a temp-table batch processor. It returns the
        /// number of rows processed. Each behaviour flag is on if either the statement or the
        /// parsed cache options set it.
        /// </summary>
        private EvdeFen.Sql.IResultSet ReplicateRows(string requestId, CacheDataAccess dataAccess, EvdeFen.Sql.SqlCacheStatement statement, EvdeFen.Sql.QueryParameterCollection parameters) {
            int affected = 0;
            EvdeFen.Sql.SqlTable table = statement.GetTable();
            EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();
            builder.SetBuildOptions(connection.GetRebuildOptions());
            builder.SetStatement(statement.GetCacheStatement());
            string sql = builder.Build();
            // Behaviour 2 is used for schema-only statements and 0 otherwise. The value is passed
            // to the command unchanged.
            EvdeFen.Sql.IResultSet results = this.ExecuteSourceQuery(sql, parameters, (statement.IsSchemaOnly() ? 2 : 0));
            ConnectionOptions options = this.GetCacheOptions();
            bool truncate = (statement.IsTruncate() || options.GetWithTruncate());
            bool dropExisting = (statement.IsDropExisting() || options.GetDropExisting());
            bool autoCommit = (statement.IsAutoCommit() || options.GetAutoCommit());
            // Altering the schema is off whenever the table is dropped first, and also when the
            // statement asks to keep the schema.
            bool alterSchema = ((!dropExisting 
                        && ((!statement.IsKeepSchema() 
                        && ((options.GetAlterSchema() || statement.IsAlterSchema())))))); 
            // With skipCacheUpdates set, drop, truncate and schema changes are all cancelled, so
            // rows go into the existing table as it stands.
            if (this.skipCacheUpdates) {
                dropExisting = false;
                truncate = false;
                alterSchema = false;
            }
            bool continueOnError = (statement.IsContinueOnError() || options.GetContinueOnError());
            bool failed = false;
            int rowCount = 0;
            // A temp table is never used for schema-only statements, since no rows are written
            // there.
            bool useTempTable = (statement.IsUseTempTable() 
                        && !statement.IsSchemaOnly());
            // Reset on every call, so the list only ever holds keys from the latest replication.
            replicatedKeys = new ParameterList<string>();
            try {
                // The drop happens before BeginCacheWithSchema and before any row is written.
                if (dropExisting) {
                    dataAccess.DropTable(table);
                }
                EvdeFen.Sql.SqlStatement cacheStatement = this.ResolveStatement(sql, results);
                if (useTempTable) {
                    // The batch processor is stored on the connection's metadata cache database,
                    // not on dataAccess. The finally block reads it from there to roll back or
                    // merge.
                    connection.GetMetadataCache().CacheDatabase.Settings = new BatchProcessor(dataAccess, results.GetMetadata(), statement);
                    connection.GetMetadataCache().CacheDatabase.Settings.ProcessStatement(statement);
                    connection.GetMetadataCache().CacheDatabase.autoSubmit = true;
                }
                dataAccess.BeginCacheWithSchema(table, cacheStatement, results.GetMetadata(), alterSchema, autoCommit, skipCacheUpdates);
                // Truncation happens after BeginCacheWithSchema, so it works on the table as
                // prepared for this run.
                if (truncate) {
                    dataAccess.ClearTable();
                }
                SchemaXmlBuilder errors = new SchemaXmlBuilder();
                int keyColumn = -1;
                // Keys are collected only when the table is listed by the
                // ReplicateQueryIndividualRecords option or connection property. The first result
                // column that ResultSetHelper treats as a key column is used.
                if (IsReplicatedQuery(table.GetName(), connection.GetConnectionProperty("ReplicateQueryIndividualRecords"))) {
                    for (int column = 0; (column < ResultSetHelper.GetColumnCount(results)); column++) { 
                        if (ResultSetHelper.IsKeyColumn(dataAccess, results, column)) {
                            keyColumn = column;
                            break;
                        }
                    }
                }
                bool hasRow = results.Next();
                while (hasRow) {
                    // Cancellation is checked once per row. When StatementCache no longer reports
                    // the request as enabled, the loop stops with "Operation interrupted.", which
                    // goes through the failure path below.
                    if (((requestId != null) 
                                && !StatementCache.IsEnabled(requestId))) {
                        throw new System.Exception("Operation interrupted.");
                    }
                    if ((keyColumn != -1)) {
                        replicatedKeys.Add(ResultSetHelper.GetColumnValue(results, keyColumn).ToString());
                    }
                    if (useTempTable) {
                        // On the temp-table path, the return value of WriteRow decides whether the
                        // loop continues, and results.Next is not called here.
                        hasRow = connection.GetMetadataCache().CacheDatabase.Settings.WriteRow(results, true);
                    }
                    else {
                        try {
                            // After a truncate or drop, the table starts empty, so rows are
                            // inserted directly. Otherwise SaveChanges merges each row into the
                            // existing data.
                            if ((truncate || dropExisting)) {
                                dataAccess.InsertRecords(results);
                            }
                            else {
                                dataAccess.SaveChanges(results);
                            }
                        }
                        catch (System.Exception ex) {
                            // With continueOnError, each failing row adds a line with its 1-based
                            // number, such as "Failed to cache row [3] ..." for the third row, and
                            // the loop moves on. The collected lines are thrown together after the
                            // loop, so every row is tried but the call still fails.
                            if (continueOnError) {
                                errors.Append("Failed to cache row [").Append((rowCount + 1)).Append("] ").Append(StringHelper.MessageOrEmpty(ex)).Append(System.Environment.NewLine);
                            }
                            else {
                                throw ex;
                            }
                        }
                        hasRow = results.Next();
                    }
                    // The count includes rows that failed under continueOnError and rows passed to
                    // the batch processor.
                    rowCount++;
                    StatementCache.IncrementCount(requestId, 1L);
                }
                if ((errors.Length() > 0)) {
                    throw new System.Exception(errors.ToString());
                }
                failed = false;
                affected = rowCount;
            }
            catch (System.Exception ex) {
                // Only the statement's own auto-commit flag, not the option, adds the partial
                // count. For example, a failure after 40 rows produces a message ending " Cache
                // update affected: 40.".
                if (((rowCount > 0) 
                            && statement.IsAutoCommit())) {
                    ex = new System.Exception((StringHelper.MessageOrEmpty(ex) 
                                    + (" Cache update affected: " 
                                    + (rowCount + "."))));
                }
                connection.LogMessage(("Cache failed: " + StringHelper.MessageOrEmpty(ex)), 0);
                failed = true;
                throw ex;
            }
            finally {
                // On failure, an initialized batch processor is rolled back, its temp table is
                // removed if it is valid, and it is closed and cleared. On success, any processor
                // is merged into the target with MergeIntoTarget(false) and cleared. The inner
                // finally makes EndCaching run even if this cleanup throws, passing true only when
                // nothing failed.
                try {
                    if (failed) {
                        if (((connection.GetMetadataCache().CacheDatabase.Settings != null) 
                                    && connection.GetMetadataCache().CacheDatabase.Settings.Initialized)) {
                            connection.GetMetadataCache().CacheDatabase.Settings.Rollback();
                            if (connection.GetMetadataCache().CacheDatabase.Settings.IsValid) {
                                connection.GetMetadataCache().CacheDatabase.Settings.RemoveTable(connection.GetMetadataCache().CacheDatabase.Settings.TempTable);
                            }
                            connection.GetMetadataCache().CacheDatabase.Settings.Close();
                            connection.GetMetadataCache().CacheDatabase.Settings = null;
                        }
                    }
                    else {
                        if ((connection.GetMetadataCache().CacheDatabase.Settings != null)) {
                            connection.GetMetadataCache().CacheDatabase.Settings.MergeIntoTarget(false);
                            connection.GetMetadataCache().CacheDatabase.Settings = null;
                        }
                    }
                }
                finally {
                    dataAccess.EndCaching(!failed);
                }
                // The source results are closed only after caching has ended.
                results.Close();
            }
            return new CountResultSet(affected);
        }
        
        /// <summary>
        /// The statement comes from CacheCommandFactory. A CachedStatement3 also gets
        /// SetCacheMode(1) before the behaviour value is applied and the query runs with the given
        /// parameters.
        /// </summary>
        private EvdeFen.Sql.IResultSet ExecuteSourceQuery(string sql, EvdeFen.Sql.QueryParameterCollection parameters, int behavior) {
            DataStatementBase command = new CacheCommandFactory().l(this.connection, 1, sql);
            if ((command is CachedStatement3)) {
                ((CachedStatement3)(command)).SetCacheMode(1);
            }
            command.SetBehavior(behavior);
            EvdeFen.Sql.IResultSet results = command.Execute(parameters);
            return results;
        }
        
        /// <summary>
        /// A cached result set already carries its parsed statement, which is reused. Otherwise the
        /// SQL is parsed, and a SELECT * query is rewritten through QueryRewriter.C using the
        /// actual results. A ColumnAliasVisitor built from the result metadata is then applied
        /// before the statement is returned.
        /// </summary>
        private EvdeFen.Sql.SqlStatement ResolveStatement(string sql, EvdeFen.Sql.IResultSet results) {
            if ((results is CachedResultSetBase)) {
                return ((CachedResultSetBase)(results)).GetStatement();
            }
            else {
                EvdeFen.Sql.SqlParser parser = EvdeFen.Sql.SqlParser.Parse(sql);
                if (((parser.GetSelect() != null) 
                            && parser.GetSelect().IsAsteriskQuery())) {
                    parser = QueryRewriter.C(parser, results);
                }
                ColumnAliasVisitor visitor = new ColumnAliasVisitor(this.connection, null, new ColumnInfoList(results.GetMetadata()));
                parser.GetStatement().Accept(visitor);
                return parser.GetStatement();
            }
        }
        
        /// <summary>
        /// Matches cachedbtype without regard to case against MySQL, SQLServer, Oracle, PostgreSQL
        /// and Generic. An empty or missing value gives Generic, and any other value throws a
        /// ConnectionException.
        /// </summary>
        private CacheDriverKind GetCacheDbType() {
            string value = this.connection.GetConnectionProperty("cachedbtype");
            CacheDriverKind kind = CacheDriverKind.Generic;
            if (((value == null) 
                        || (value.Length <= 0))) {
                return kind;
            }
            if (StringHelper2.EqualsIgnoreCase(value, "MySQL")) {
                return CacheDriverKind.MySQL;
            }
            else {
                if (StringHelper2.EqualsIgnoreCase(value, "SQLServer")) {
                    return CacheDriverKind.SQLServer;
                }
                else {
                    if (StringHelper2.EqualsIgnoreCase(value, "Oracle")) {
                        return CacheDriverKind.Oracle;
                    }
                    else {
                        if (StringHelper2.EqualsIgnoreCase(value, "PostgreSQL")) {
                            return CacheDriverKind.PostgreSQL;
                        }
                        else {
                            if (StringHelper2.EqualsIgnoreCase(value, "Generic")) {
                                return CacheDriverKind.Generic;
                            }
                            else {
                                throw CacheErrors.Q("ConnectionException", "The value for Cache DB Type was not recognized: [{0}]. Possible values are 'MySQL', 'SQLServer', 'Oracle', and 'Generic'.", value);
                            }
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Keys are lower-cased, so keys that differ only in case share one SchemaCache. A missing
        /// cache is created and registered under syncRoot, so concurrent callers get the same
        /// instance.
        /// </summary>
        private static SchemaCache GetSchemaCache(string key) {
            string lowerKey = key.ToLower();
            lock (syncRoot) {
                SchemaCache cache = cacheByName.Get(lowerKey);
                if ((cache == null)) {
                    cache = new SchemaCache();
                    cacheByName.Put(lowerKey, cache);
                }
                return cache;
            }
        }

        /// <summary>
        /// The table list is the global ReplicateQueryIndividualRecords option with any extra
        /// comma-separated names appended after a comma. For example, "Orders" plus "Customers"
        /// gives "Orders,Customers". The list is split through StringHelper.u and compared without
        /// regard to case, so "customers" matches.
        /// </summary>
        public static bool IsReplicatedQuery(string tableName, string extraTables) {
            string tables = OnlineOperations.OptionBuilder.GetConfigAsString(EvdeFen.Sql.DbOptions.ReplicateQueryIndividualRecords);
            if (((extraTables != null) 
                        && !extraTables.Equals(""))) {
                if (!tables.EndsWith(",")) {
                    tables = (tables + ",");
                }
                tables = (tables + extraTables);
            }
            bool replicated = false;
            if (((tables == null) 
                        || tables.Equals(""))) {
                replicated = false;
            }
            else {
                string[] names = StringHelper.u(tables, true, ",");
                for (int index = 0; (index < names.Length); index++) {
                    string name = names[index];
                    if (name.ToLower().Equals(tableName.ToLower())) {
                        replicated = true;
                    }
                }
            }
            return replicated;
        }

        /// <summary>
        /// Read by ReplicateRows, where it cancels drop, truncate and schema changes on later calls
        /// until it is set back.
        /// </summary>
        public void SetSkipCacheUpdates(bool skip) {
            skipCacheUpdates = skip;
        }

        /// <summary>
        /// Returns the cacheschema property as read, with no default applied.
        /// </summary>
        public string GetCacheSchema() {
            string schema = connection.GetConnectionProperty("cacheschema");
            return schema;
        }

        /// <summary>
        /// Shared by all instances and keyed by upper-cased transaction id. An entry lives from
        /// OpenTransaction until commit or rollback removes it.
        /// </summary>
        private static CacheDictionary<string, CacheDataAccess> transactions = new CacheDictionary<string, CacheDataAccess>();
        /// <summary>
        /// The lock is BaseDataConnection.SyncRoot itself, so locking here also serializes with any
        /// other code that locks on it.
        /// </summary>
        private static object syncRoot = BaseDataConnection.SyncRoot;
        /// <summary>
        /// Keyed by upper-cased key and only ever added to, so one lock object per distinct key
        /// stays for the life of the process.
        /// </summary>
        public static CacheDictionary<string, object> keyLocks = new CacheDictionary<string, object>();
        /// <summary>
        /// Keyed by lower-cased cache key and filled by GetSchemaCache. Each entry is purged by
        /// PurgeExpired but never removed.
        /// </summary>
        public static CacheDictionary<string, SchemaCache> cacheByName = new CacheDictionary<string, SchemaCache>();
        /// <summary>
        /// The instance cache is written alongside the shared one only when the schema duration is
        /// 0, and read with a fixed age limit of 7200.
        /// </summary>
        public SchemaCache SchemaCache = new SchemaCache();
        public AuxiliaryCacheStore AuxiliaryCache = null;
        public CacheDataAccess CacheDatabase = null;
        public CacheDataAccess TempDatabase = null;
        public CacheManager QueryCache = null;
        public CacheDataAccess MetadataDatabase = null;
        public CacheDataAccess PrimaryDatabase = null;
        /// <summary>
        /// Appended to a folder or resolved location, and to a cachelocation that is a directory,
        /// to form the cache database path.
        /// </summary>
        public string CacheFileName = "cache.db";
        private BaseDataConnection connection;
        /// <summary>
        /// -1 means querycache has not been read. ReadConnectionSettings overwrites it only when
        /// the property is non-empty.
        /// </summary>
        private int queryCacheDuration = -1;
        private string cacheKey = "";
        /// <summary>
        /// The default schema cache duration. It is passed as the age limit for shared-cache reads
        /// unless ReadConnectionSettings changes it.
        /// </summary>
        private int schemaCacheDuration = 3600;
        /// <summary>
        /// Filled by ReplicateRows with the value of the key column of each row, and only when a
        /// key column was found.
        /// </summary>
        private ParameterList<string> replicatedKeys = null;
        private bool skipCacheUpdates = false;
    }
}
