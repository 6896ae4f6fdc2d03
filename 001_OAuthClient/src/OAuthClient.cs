/*
 * Runs SQL statements against a local cache database and a metadata cache, and includes helpers
 * for per-column null/empty mode flags and a shared connection registry. Each statement class
 * overrides ExecuteCore, and some also override PrepareStatement, on an inherited base that
 * supplies context, parser, parameters, commandType and behavior. CacheLoadQuery stores its chosen
 * data access on the cache as PrimaryDatabase, and MemoryQuery later reads it back when neither
 * offline nor autocache is set. QueryCacheQuery builds its SQLite query in PrepareStatement and
 * runs it in ExecuteCore, so that order is required. UpdategramQuery runs every sync block and
 * reports all block errors together in one exception at the end.
 */
namespace OAuthClient {
    /// <summary>
    /// Loads metadata into the cache database and answers the parsed metadata query from it,
    /// returning the rows under the table name "DUAL".
    /// </summary>
    internal sealed class MetadataQuery : ReaderStatementBase {
        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            CacheManager2 cache = this.context.GetMetadataCache();
            // The cache file is prepared before MetadataDatabase is read, and the connection is
            // opened before LoadMetadataIntoCache fills the tables that the later query reads.
            cache.PrepareCacheFile();
            CacheDataAccess dataAccess = cache.MetadataDatabase;
            try {
                dataAccess.OpenConnection();
                cache.LoadMetadataIntoCache();

                if (dataAccess != null) {
                    System.Data.IDataReader reader = dataAccess.ExecuteReader(parser.GetMetaQuery().GetQuery(),
                                                                              System.Data.CommandBehavior.Default, parameters);
                    CachedResultSet result = this.CreateResult(dataAccess, "DUAL", reader);
                    // Boolean conversion is switched off for this result, so column values are
                    // returned without being converted to booleans.
                    result.SetConvertBooleans(false);
                    return result;
                }
            } catch (System.Exception ex) {
                // On any failure, the six metadata tables are dropped, each inside its own try, so
                // one failed drop does not stop the rest. The connection is released only after
                // the drops, because they use it, and the error is then rethrown through
                // SqlErrors.AsException.
                string[] metadataTables = new string[] { "asys_tables", "asys_tablecolumns", 
                                                         "asys_procedures", "asys_procedureparameters", 
                                                         "asys_constraints", "asys_constraintcolumns" };

                for (int i = 0; i < metadataTables.Length; i++) {
                    try {
                        dataAccess.DropTable(new EvdeFen.Sql.SqlTable(metadataTables[i]));
                    } catch (System.Exception) {}
                }

                dataAccess.ReleaseConnection();
                throw SqlErrors.AsException(ex);
            }
            return new EmptyResult();
        }
    }

    /// <summary>
    /// Refreshes the in-memory cache by running the parser's load-memory query as a truncating
    /// CACHE statement, and records which data access it used for later memory queries.
    /// </summary>
    internal sealed class CacheLoadQuery : ReaderStatementBase {
        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            // In offline mode nothing is loaded and an empty result is returned at once.
            if (this.context.GetBoolConnectionProperty("offline", false)) {
                return new EmptyResult();
            }
            CacheManager2 cache = this.context.GetMetadataCache();
            CacheDataAccess dataAccess = null;
            // With autocache the shared CacheDatabase is reused. Otherwise a new CacheDataAccess
            // is built from the cache provider and connection string, and it is bound to this
            // connection context.
            if (this.context.GetBoolConnectionProperty("autocache", false)) {
                dataAccess = cache.CacheDatabase;
            } else {
                dataAccess = new CacheDataAccess(cache.GetCacheProvider(), cache.GetCacheConnectionString());
                dataAccess.SetConnection(this.context);
            }
            dataAccess.Logger = this.context;
            // A verbosity above 10 clears shouldDisconnect, which keeps the data access connected.
            if (this.context.GetVerbosity() > 10) {
                dataAccess.shouldDisconnect = false;
            }
            // MemoryQuery reads PrimaryDatabase when neither offline nor autocache is set, so this
            // assignment has to happen before such a query runs.
            cache.PrimaryDatabase = dataAccess;
            // The load query text is prefixed with "CACHE WITH TRUNCATE " and parsed again. Only
            // its cache part is passed on, and null parameters are replaced by an empty
            // collection.
            EvdeFen.Sql.SqlParser loadQuery =
                EvdeFen.Sql.SqlParser.Parse("CACHE WITH TRUNCATE " +
                                          parser.GetLoadMemoryQuery().GetQuery());
            EvdeFen.Sql.IResultSet result =
                cache.ExecuteCacheStatement(null, dataAccess, loadQuery.GetCache(), parameters != null ? parameters : new EvdeFen.Sql.QueryParameterCollection());
            return result;
        }
    }

    /// <summary>
    /// Reads a memory query from the cache: offline or autocache connections use CacheDatabase, and
    /// all others use the PrimaryDatabase stored by CacheLoadQuery.
    /// </summary>
    internal sealed class MemoryQuery : ReaderStatementBase {
        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            CacheManager2 cache = this.context.GetMetadataCache();
            CacheDataAccess dataAccess = null;
            if (this.context.GetBoolConnectionProperty("offline", false) ||
                this.context.GetBoolConnectionProperty("autocache", false)) {
                dataAccess = cache.CacheDatabase;
            } else {
                dataAccess = cache.PrimaryDatabase;
            }
            EvdeFen.Sql.SqlParser query = GetQuery();
            try {
                string tableName = query.GetMemoryQuery().GetTableName();
                // The inherited behavior field is reset to 0 before the reader is opened, so any
                // behavior set earlier is discarded for this query.
                behavior = 0;
                System.Data.IDataReader reader = this.OpenReader(dataAccess, query.GetMemoryQuery().GetQuery(), behavior);
                // The result is labelled with the memory query's table name.
                return this.CreateResult(dataAccess, tableName, reader);
            } catch (System.Exception ex) {
                // On failure the connection is released before the wrapped exception is rethrown.
                dataAccess.ReleaseConnection();
                throw SqlErrors.AsException(ex);
            }
        }
    }

    /// <summary>
    /// Runs a SELECT or other plain statement through a data access that the caller supplies. For
    /// SELECTs it rewrites the query for the cache, then maps the result columns back to the
    /// source's column names.
    /// </summary>
    internal sealed class SelectQuery : ReaderStatementBase {
        private CacheDataAccess dataAccess = null;

        public SelectQuery(CacheDataAccess dataAccess)
        {
            this.dataAccess = dataAccess;
        }
        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            CacheDataAccess source = this.dataAccess;
            // Only commandType 1 without an EXEC part is handled here. Otherwise an offline
            // connection gets error 450, and an online one gets null.
            if (commandType == 1 && parser.GetExec() == null) {
                source.SetConnection(this.context);
                source.Connect();
                EvdeFen.Sql.SqlParser query = parser;
                CacheDictionary<string, ColumnInfoList> sourceColumns = null;
                if (query.GetSelect() != null) {
                    // The parser is cloned before rewriting, so the original parser stays
                    // unchanged for the alias step below.
                    query = (EvdeFen.Sql.SqlParser) parser.Clone();
                    // The rewriter gets the source tables' columns, the cache schema and options,
                    // and a flag read from the cache connection. Modify then changes the cloned
                    // parser in place.
                    sourceColumns = LoadSourceColumns(this.context, query);
                    bool cacheFlag = source.GetCacheConnection().Sp();
                    CacheQueryRewriter rewriter = new CacheQueryRewriter(sourceColumns, query.GetStatement(), false, this.context.GetMetadataCache().GetCacheSchema(), this.context.GetMetadataCache().GetCacheOptions(),
                                                                         cacheFlag);
                    rewriter.Modify(query);
                }
                EvdeFen.Sql.IResultSet result = source.ExecuteQuery(new EvdeFen.Sql.SQLQuery(query, 1), parameters, behavior);
                // Post-processing runs only for SELECTs where at least one source table returned
                // column info.
                if (parser.GetSelect() != null && sourceColumns != null && sourceColumns.Count() > 0) {
                    EvdeFen.Sql.SqlParser aliasQuery = (EvdeFen.Sql.SqlParser) parser.Clone();
                    // Asterisk selects first go through QueryRewriter.e with the source columns,
                    // so the alias visitor sees explicit columns.
                    if (parser.GetSelect().IsAsteriskQuery()) {
                        aliasQuery = QueryRewriter.e(aliasQuery, sourceColumns, null);
                    }
                    EvdeFen.Sql.SqlStatement statement = aliasQuery.GetStatement();
                    EvdeFen.Sql.SqlTable table =
                        statement == null ? new EvdeFen.Sql.SqlTable("") : statement.GetTable();
                    // Formulas are collected from the statement first, so the alias visitor can
                    // use them while it walks the statement with the table's catalog, schema,
                    // valid name and the source columns.
                    FormulaCache formulas = new FormulaCache(this.context);
                    formulas.CollectFormulas(statement);
                    ColumnAliasVisitor visitor = new ColumnAliasVisitor(this.context, formulas, table.GetCatalog(), table.GetSchema(), table.GetValidName(), sourceColumns);
                    statement.Accept(visitor);
                    // The aliased result is wrapped in a PagingResultSet built on the aliased
                    // statement.
                    result =
                        new PagingResultSet(result, statement, this.context, true);
                }
                // The source is disconnected only when the original text is not a SELECT, so
                // SELECT results keep their connection while they are read.
                if (!EvdeFen.Sql.SqlParser.IsSelect(parser.GetOriginal())) {
                    source.Disconnect();
                }
                return result;
            } else {
                if (this.context.GetBoolConnectionProperty("offline", false)) {
                    throw SqlErrors.CreateException(450);
                } else {
                    return null;
                }
            }
        }

        /// <summary>
        /// Builds a map from lower-cased table name to column list for every source table of the
        /// statement. Offline connections read columns from the metadata cache, and online ones ask
        /// the connection. Tables with null columns are left out, so a query with no resolvable
        /// tables yields an empty map. Tables whose names differ only in case share one key, and
        /// the later table overwrites the earlier one. For example, FROM Orders JOIN Customers
        /// gives the keys "orders" and "customers".
        /// </summary>
        private CacheDictionary<string, ColumnInfoList> LoadSourceColumns(BaseDataConnection connection, EvdeFen.Sql.SqlParser query)
        {
            CacheDictionary<string, ColumnInfoList> columnsByTable = new CacheDictionary<string, ColumnInfoList>();
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlTable> tables = EvdeFen.Sql.SqlUtilities.GetSourceTables(query.GetStatement());
            for (int i = 0; i < tables.Size(); i++) {
                EvdeFen.Sql.SqlTable table = tables.Get(i);
                string key = table.GetName().ToLower();
                EvdeFen.Sql.ColumnInfo[] columns;
                if (connection.GetBoolConnectionProperty("offline", false)) {
                    columns = connection.GetMetadataCache().GetCachedColumns(table);
                } else {
                    columns = connection.GetColumns(table.GetCatalog(), table.GetSchema(), table.GetName());
                }
                if (columns != null) {
                    columnsByTable.Put(key, new ColumnInfoList(columns));
                }
            }
            return columnsByTable;
        }
    }

    /// <summary>
    /// Executes INSERT and similar statements against the cache database, creating the target cache
    /// table first if it is missing.
    /// </summary>
    internal class InsertQuery : ReaderStatementBase {
        /// <inheritdoc />
        protected internal override void PrepareStatement()
        {
            CacheParameterBinder binder;
            // A parameter collection is created when none was given, so the binder always has one
            // to add to.
            if (this.parameters == null) {
                this.parameters = new EvdeFen.Sql.QueryParameterCollection();
            }
            binder = new CacheParameterBinder(this.context, this.parameters);
            // When the binder changes the parse tree, the statement is rebuilt as Sqlite SQL and
            // parsed again, so the parser's text matches the bound form.
            if (binder.Modify(this.parser)) {
                EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder("Sqlite");
                this.parser = EvdeFen.Sql.SqlParser.Parse(builder.Build(this.parser.GetStatement()));
            }
            // The root table is resolved from the possibly reparsed statement before the base
            // preparation runs.
            this.rootTable = this.ResolveTable();
            base.PrepareStatement();
        }

        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            CacheManager2 cache = this.context.GetMetadataCache();
            if (cache.CacheDatabase == null) {
                throw CacheErrors.Q("ExecutionException", "Cannot execute command: Cache has not been configured.");
            }
            CacheDataAccess dataAccess = cache.CacheDatabase;
            // The connection is opened before the table check, and the finally block releases it
            // unless the original text is a SELECT.
            dataAccess.OpenConnection();
            try {
                if (this.parser.GetInsert() != null) {
                    // Only INSERT statements get the table check, using the insert's column list.
                    EnsureCacheTable(this.context, dataAccess, this.rootTable, this.parser.GetInsert().GetColumns(), parameters);
                }
                try {
                    EvdeFen.Sql.IResultSet result = dataAccess.ExecuteQuery(new EvdeFen.Sql.SQLQuery(this.parser, commandType), parameters, behavior);
                    return result;
                } catch (System.Exception ex) {
                    // Both the executed query and the failure message are logged at level 0 before
                    // the error is rethrown.
                    this.context.LogMessage("Executed query: " + this.parser.GetOriginal() + ". ", 0);
                    this.context.LogMessage("Cache failed: " + StringHelper.MessageOrEmpty(ex) + ".", 0);
                    throw SqlErrors.AsException(ex);
                }
            }
            finally { if(!EvdeFen.Sql.SqlParser.IsSelect(this.parser.GetOriginal())) { dataAccess.ReleaseConnection(); } }
        }

        /// <summary>
        /// Creates the cache table only when it does not exist yet. Without the FlexibleSchema
        /// option, a CACHE SCHEMA ONLY statement copies the source schema. With it, a CREATE TABLE
        /// is built from the insert's columns.
        /// </summary>
        private static void EnsureCacheTable(BaseDataConnection connection, CacheDataAccess dataAccess, EvdeFen.Sql.SqlTable table,
                                             EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns,
                                             EvdeFen.Sql.QueryParameterCollection queryParameters)
        {
            if (!dataAccess.TableExists(table)) {
                CacheConnection cacheConnection = dataAccess.GetCacheConnection();
                bool flexibleSchema = OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions
                                                                                            .FlexibleSchema, false);
                if (!flexibleSchema) {
                    // Any ']' in the table name is doubled inside the bracketed name, so a]b
                    // becomes [a]]b]. A null name becomes [].
                    string schemaQuery = "CACHE SCHEMA ONLY SELECT * FROM [" +
                                         (table.GetName() ?? "").Replace("]", "]]") + "]";
                    DataStatementBase statement = new CacheCommandFactory().l(connection, 1, schemaQuery);
                    try {
                        EvdeFen.Sql.IResultSet result = statement.Execute(null);
                        result.Close();
                    } finally {
                        dataAccess.GetCacheConnection().I(true);
                        statement.Reset();
                    }
                } else {
                    SchemaXmlBuilder columnDefinitions = new SchemaXmlBuilder();
                    for (int i = 0; i < columns.Size(); i++) {
                        EvdeFen.Sql.SqlColumn column = columns.Get(i);
                        // Only general columns get a definition, and their type string comes from
                        // cacheConnection.v based on the evaluated value's type. Any other column
                        // kind is left out of the CREATE TABLE.
                        if (column is EvdeFen.Sql.SqlGeneralColumn) {
                            EvdeFen.Sql.SqlValue value = column.EvaluateValue();
                            EvdeFen.Sql.SqlValueType valueType = value.GetValueType();
                            string dataType;
                            if (valueType == EvdeFen.Sql.SqlValueType.NUMBER) {
                                dataType = cacheConnection.v(false, 8, -1, -1, -1);
                            } else if (valueType == EvdeFen.Sql.SqlValueType.NUMBER) {
                                dataType = cacheConnection.v(false, 6, -1, -1, -1);
                            } else {
                                dataType = cacheConnection.v(false, 16, 65535, -1, -1);
                            }
                            // The separator is added before every definition except the first,
                            // giving "a T1, b T2".
                            if (columnDefinitions.Length() > 0) {
                                columnDefinitions.Append(", ");
                            }
                            columnDefinitions.Append(cacheConnection.B(column.GetColumnName())).Append(" ").Append(dataType);
                        }
                    }
                    SchemaXmlBuilder createTable = new SchemaXmlBuilder();
                    createTable.Append("CREATE TABLE ").Append(cacheConnection.UU(table)).Append(" (").Append(columnDefinitions).Append(")");
                    dataAccess.ExecuteNonQuery(createTable.ToString(), new EvdeFen.Sql.QueryParameterCollection());
                }
            }
        }
    }

    /// <summary>
    /// Answers a QUERY CACHE statement by turning the inner statement into a SQLite SELECT over the
    /// cached table and running it through a shared CacheManager in a mode chosen by statement
    /// kind.
    /// </summary>
    internal sealed class QueryCacheQuery : DataStatementBase {
        private EvdeFen.Sql.SqlParser cacheQueryParser;
        private int queryMode;

        /// <inheritdoc />
        protected internal override void PrepareStatement()
        {
            if (this.cacheManager == null) {
                // Managers are keyed by "LocalCache:" plus the connection string, so statements
                // with the same connection string share one manager. A fixed TTL of -1 is set on
                // every prepare.
                this.cacheManager = CacheManager.GetOrCreateInstance(this.cacheKeyPrefix + this.context.GetConnectionString(true));
            }
            this.cacheManager.SetFixedTtl(-1);
            EvdeFen.Sql.SqlStatement statement = parser.GetStatement();
            string query = null;
            if (statement is EvdeFen.Sql.SqlQueryCacheStatement) {
                query = ((EvdeFen.Sql.SqlQueryCacheStatement) statement).GetQuery();
                EvdeFen.Sql.SqlStatement inner = EvdeFen.Sql.SqlParser.Parse(query).GetStatement();
                // A CACHE statement first invalidates the cached table and then selects without
                // its criteria (mode 0). SELECT uses mode 0, UPDATE mode 2 and DELETE mode 3, all
                // keeping their criteria. Any other inner statement throws.
                if (inner is EvdeFen.Sql.SqlCacheStatement) {
                    inner = ((EvdeFen.Sql.SqlCacheStatement) inner).GetCacheStatement();
                    this.cacheManager.Invalidate(inner.GetTable().GetName());
                    queryMode = 0;
                    query = BuildCacheQuery(inner, false, queryMode);
                } else if (inner is EvdeFen.Sql.SqlSelectStatement) {
                    queryMode = 0;
                    query = BuildCacheQuery(inner, true, queryMode);
                } else if (inner is EvdeFen.Sql.SqlUpdateStatement) {
                    queryMode = 2;
                    query = BuildCacheQuery(inner, true, queryMode);
                } else if (inner is EvdeFen.Sql.SqlDeleteStatement) {
                    queryMode = 3;
                    query = BuildCacheQuery(inner, true, queryMode);
                } else {
                    throw new CacheException("QueryCacheStatement", "Not Implemented.");
                }
            } else {
                throw new CacheException("QueryCacheStatement", "Not Implemented.");
            }
            cacheQueryParser = EvdeFen.Sql.SqlParser.Parse(query);
        }

        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            // Relies on PrepareStatement having set cacheQueryParser and cacheManager. A fresh
            // DirectStatement carries the prepared query with commandType 1, behavior 0 and the
            // current parameters.
            DataStatementBase statement = new DirectStatement();
            statement.parser = cacheQueryParser;
            statement.context = this.context;
            statement.commandType = 1;
            statement.SetBehavior(0);
            statement.SetParameters(parameters);
            EvdeFen.Sql.IResultSet result = this.cacheManager.ExecuteQueryWithMode(queryMode, statement);
            // A null result from the manager becomes a zero-count result set.
            return result == null ? new CountResultSet(0) : result;
        }

        /// <summary>
        /// Builds the SELECT text with the Sqlite builder. Every visible column is listed when the
        /// statement has a single wildcard or the mode is not 0, and the statement's own columns
        /// are used otherwise. The table is referenced by name only, so catalog and schema are
        /// dropped. A WHERE clause is added only when criteria are requested and render to
        /// non-empty text.
        /// </summary>
        private string BuildCacheQuery(EvdeFen.Sql.SqlStatement statement, bool includeCriteria, int mode)
        {
            EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder("Sqlite");
            EvdeFen.Sql.SqlTable table = statement.GetTable();
            SchemaXmlBuilder query = new SchemaXmlBuilder();
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            query.Append("SELECT ");
            if ((statement.GetColumns().Size() == 1 && statement.GetColumns().Get(0) is EvdeFen.Sql.SqlWildcardColumn) ||
                mode != 0) {
                EvdeFen.Sql.ColumnInfo[] columnInfos = this.context.GetColumns(table.GetCatalog(), table.GetSchema(), table.GetName
                                                                                                                   ());
                foreach (EvdeFen.Sql.ColumnInfo columnInfo in columnInfos) {
                    // Hidden columns and columns whose IsPseudoColumn extra info parses as true
                    // are skipped.
                    if (columnInfo.GetIsHidden() || StringHelper.ToBool(columnInfo.GetExtraInfo("IsPseudoColumn"), false)) {
                        continue;
                    }
                    EvdeFen.Sql.SqlGeneralColumn generalColumn = new EvdeFen.Sql.SqlGeneralColumn(columnInfo.GetColumnName());
                    columns.Add(generalColumn);
                }
            } else {
                foreach (EvdeFen.Sql.SqlColumn column in statement.GetColumns()) {
                    EvdeFen.Sql.SqlColumn cacheColumn;
                    if (column is EvdeFen.Sql.SqlFormulaColumn) {
                        // ISNULL formulas are renamed to IFNULL, keeping their alias and
                        // parameters. Other formulas are kept as they are, while plain columns are
                        // reduced to their bare name, which drops any alias. For example,
                        // ISNULL(a,0) AS x with b AS y becomes IFNULL(a,0) AS x and b.
                        if (StringHelper.EqualsIgnoreCase("ISNULL", column.GetColumnName())) {
                            cacheColumn = new EvdeFen.Sql.SqlFormulaColumn("IFNULL", column.GetAlias(), ((EvdeFen.Sql.SqlFormulaColumn) column)
                                                                                                      .
                                                                                                      GetParameters());
                        } else {
                            cacheColumn = column;
                        }
                    } else {
                        cacheColumn = new EvdeFen.Sql.SqlGeneralColumn(column.GetColumnName());
                    }
                    columns.Add(cacheColumn);
                }
            }
            query.Append(builder.BuildColumns(columns));
            query.Append(" FROM ");
            query.Append(builder.BuildTable(new EvdeFen.Sql.SqlTable(table.GetName())));
            if (includeCriteria) {
                string criteria = builder.BuildCriteria(statement.GetCriteria());
                if (criteria.Length > 0) {
                    query.Append(" WHERE ");
                    query.Append(criteria);
                }
            }
            string result = query.ToString();
            return result;
        }

        private CacheManager cacheManager = null;
        private string cacheKeyPrefix = "LocalCache:";
    }

    /// <summary>
    /// Runs the parsed CHECK CACHE part through a CacheChecker created for this connection and
    /// returns its result directly.
    /// </summary>
    internal sealed class CheckCacheQuery : DataStatementBase {
        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            CacheChecker checker = new CacheChecker(this.context);
            EvdeFen.Sql.IResultSet result = checker.Execute(parser.GetCheckCache());
            return result;
        }
    }

    internal partial class ColumnFlagChecks {
        public static bool HasFlagTwo(int value)
        {
            // Each check masks one bit, and the mask is positive, so > 0 is a bit test. For
            // example, HasFlagEight(10) gives 10 & 8 = 8, which is true.
            bool result = (value & 2) > 0;
            return result;
        }
        public static bool HasFlagEight(int value)
        {
            bool result = (value & 8) > 0;
            return result;
        }
        public static bool HasFlagSixteen(int value)
        {
            bool result = (value & 16) > 0;
            return result;
        }
    }

    internal class EmptyHelper {
    }

    /// <summary>
    /// Packs three column modes into one int: bits 16–23 hold the read mode, bits 8–15 the update
    /// mode and bits 0–7 the insert mode, with one bit for each option.
    /// </summary>
    internal sealed class ColumnModeFlags {
        private static CacheDictionary<string, int> modeValues = new CacheDictionary<string, int>();
        private static CacheDictionary<int, string> modeNames = new CacheDictionary<int, string>();
        /// <summary>
        /// 65793 is READASNULL 65536 + UPDATETONULL 256 + INSERTASNULL 1.
        /// </summary>
        public static ColumnModeFlags AsNull = new ColumnModeFlags(65793);
        /// <summary>
        /// 131586 is READASEMPTY 131072 + UPDATETOEMPTY 512 + INSERTASEMPTY 2.
        /// </summary>
        public static ColumnModeFlags AsEmpty = new ColumnModeFlags(131586);
        internal int flags;

        static ColumnModeFlags()
        {
            // Mode names are stored in upper case, because AddMode upper-cases its input before
            // looking it up.
            modeValues.Put("READASNULL", 65536);
            modeValues.Put("READASEMPTY", 131072);
            modeValues.Put("UPDATETONULL", 256);
            modeValues.Put("UPDATETOEMPTY", 512);
            modeValues.Put("IGNOREINUPDATE", 1024);
            modeValues.Put("INSERTASNULL", 1);
            modeValues.Put("INSERTASEMPTY", 2);
            modeValues.Put("IGNOREININSERT", 4);
            modeNames.Put(65536, "READASNULL");
            modeNames.Put(131072, "READASEMPTY");
            modeNames.Put(256, "UPDATETONULL");
            modeNames.Put(512, "UPDATETOEMPTY");
            modeNames.Put(1024, "IGNOREINUPDATE");
            modeNames.Put(1, "INSERTASNULL");
            modeNames.Put(2, "INSERTASEMPTY");
            modeNames.Put(4, "IGNOREININSERT");
        }

        private ColumnModeFlags(int value)
        {
            flags = value;
        }

        /// <summary>
        /// A null or empty setting gives the shared AsEmpty. Otherwise the named modes are parsed,
        /// and every category left unnamed gets its "empty" value. For example, "IgnoreInUpdate"
        /// gives 1024 + 131072 + 2 = 132098.
        /// </summary>
        public static ColumnModeFlags ParseEmpty(string value)
        {
            if (value == null || value.Length <= 0) {
                return AsEmpty;
            } else {
                return ParseModes(value, new int[] { modeValues.Get("READASEMPTY"), modeValues.Get("UPDATETOEMPTY"), modeValues.Get("INSERTASEMPTY") });
            }
        }

        /// <summary>
        /// Mirrors ParseEmpty, using AsNull and the "null" defaults for categories left unnamed.
        /// </summary>
        public static ColumnModeFlags ParseNull(string value)
        {
            if (value == null || value.Length <= 0) {
                return AsNull;
            } else {
                return ParseModes(value, new int[] { modeValues.Get("READASNULL"), modeValues.Get("UPDATETONULL"), modeValues.Get("INSERTASNULL") });
            }
        }
        /// <summary>
        /// Each of the three categories may hold at most one option. An unset category takes
        /// defaults[0], [1] or [2] in read, update, insert order. More than one bit in a category
        /// throws, so "ReadAsNull,ReadAsEmpty" gives read bits 1|2 = 3, which has two bits and
        /// fails.
        /// </summary>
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
        /// <summary>
        /// Each pass clears the lowest set bit with value &amp; (value - 1), so the loop runs once
        /// per set bit. For example, 3 becomes 2, then 0, giving a count of 2.
        /// </summary>
        private static int CountBits(int value)
        {
            int count = 0;
            while (value != 0) {
                count++;
                value &= (value - 1);
            }
            return count;
        }

        /// <summary>
        /// The value is split on commas through StringHelper.t, and each part is ORed in. A
        /// repeated mode sets the same bit again and has no further effect.
        /// </summary>
        public void AddModes(string value)
        {
            string[] modes = StringHelper.t(value, true, ',');
            foreach (string mode in modes) {
                AddMode(mode);
            }
        }
        private void AddMode(string mode)
        {
            // Matching ignores case. An unknown name throws a ConnectionException that quotes the
            // name as written.
            string key = mode.ToUpper();
            if (!modeValues.ContainsKey(key)) {
                throw CacheErrors.Q("ConnectionException", "Unknown mode encountered: [{0}]", mode);
            }
            this.flags |= modeValues.Get(key);
        }
        private int GetReadMode()
        {
            // The shift binds tighter than the mask, so this is (flags >> 16) & 255. For 132098 it
            // gives 2, the update mode gives (132098 >> 8) & 255 = 4, and the insert mode gives
            // 132098 & 255 = 2.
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
    /// Registry of open connections by key. The map, lock and limit are static, so every caller
    /// shares them, and the single instance comes from GetInstance.
    /// </summary>
    internal class ConnectionPool {
        private ConnectionPool()
        {
        }

        public void RemoveEntry(string key)
        {
            lock (syncRoot) { connections.Remove(key); }
        }

        public void AddConnection(string key, BaseDataConnection connection)
        {
            lock (syncRoot) {
                // The limit is checked before the connection is added, so with the default of 255
                // the 256th registered connection throws.
                if (connections.Count() >= maxConnections) {
                    throw CacheErrors.Q("ConnectionException",
                                        "Too many open connections. You have configured the provider to have no more than {0} connections open at a time. Ensure that connections are closed after use.",
                                        maxConnections);
                }

                connections.Put(key, connection);
            }
        }

        public static ConnectionPool GetInstance()
        {
            return instance;
        }

        public static void SetMaxConnections(int value)
        {
            // The limit is changed under the same lock that guards adding, so a concurrent
            // AddConnection sees either the old limit or the new one.
            lock (syncRoot) { maxConnections = value; }
        }

        private static CacheDictionary<string, BaseDataConnection> connections = new CacheDictionary<string, BaseDataConnection>();
        private static object syncRoot = new object();
        private static int maxConnections = 255;
        private static ConnectionPool instance = new ConnectionPool();
    }

    /// <summary>
    /// Runs the sync blocks of an XML updategram against the cache one after another and returns
    /// the total rows affected. A failing block does not stop the ones after it.
    /// </summary>
    internal sealed class UpdategramQuery : DataStatementBase {
        /// <inheritdoc />
        protected internal override void StampStart()
        {}

        protected internal EvdeFen.Sql.IResultSet WrapResult(EvdeFen.Sql.IResultSet result)
        {
            return result;
        }
        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            EvdeFen.Sql.SqlXmlStatement xmlStatement = parser.GetXml();
            UpdategramReader reader = new UpdategramReader(xmlStatement.GetXmlString());
            SchemaXmlBuilder errors = new SchemaXmlBuilder();
            int syncIndex = 1;
            UpdategramBlock[] blocks = reader.C();
            // More than one block is rejected only when enablemultiplesyncs is explicitly set to a
            // false value.
            if (blocks.Length > 1 && !IsMultipleSyncsEnabled()) {
                throw CacheErrors.Q("ExecutionException", "Multiple sync blocks were detected but EnableMultipleSyncs was set to false.");
            }
            int rowsAffected = 0;
            foreach (UpdategramBlock block in blocks) {
                try {
                    // A block with more than one statement needs bulk-mode support. Otherwise its
                    // error is recorded and the next block runs.
                    if (block.F() > 1 && !OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.IsBulkModeSupport)) {
                        throw CacheErrors.Q("ExecutionException", "Batch operations are not supported.");
                    }
                    if (block.F() > 1) {
                        ParameterList<UpdategramGroups> groups = UpdategramGroups.a(block);
                        for (int groupIndex = 0; groupIndex < groups.Count(); groupIndex++) {
                            UpdategramGroups group = groups.Get(groupIndex);
                            // The temp table name is the statement's i value followed by "#Temp",
                            // and it is dropped after the group statement runs.
                            string tempTable = block.KA(groupIndex).i + "#Temp";
                            for (int rowIndex = 0; rowIndex < group.y.Count(); rowIndex++) {
                                ParameterList<UpdategramParameters> rowValues = group.y.Get(rowIndex);
                                // The inherited parameters collection is cleared and refilled for
                                // each row, so values passed in by the caller are replaced. Each
                                // parameter gets its name from w and its value from l.
                                parameters.Clear();
                                using (ItemEnumerator<UpdategramParameters> values = rowValues.GetItems()) {
                                    while (values.MoveNext()) {
                                        UpdategramParameters value = values.Current;
                                        parameters.Add(new EvdeFen.Sql.QueryParameter(value.w, (object) value.l));
                                    }
                                }
                                string rowSql = group.o.Get(rowIndex);
                                // With AllowNormalizeSQL on, every statement is parsed and rebuilt
                                // by the default builder before it runs.
                                if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.AllowNormalizeSQL, false)) {
                                    rowSql = DataStatementBase.CreateBuilder().Build(EvdeFen.Sql.SqlParser.Parse(rowSql).GetStatement());
                                }
                                this.ExecuteStatement(rowSql, parameters);
                            }
                            // The group statement runs with no parameters, and its positive row
                            // count is added to the total.
                            parameters.Clear();
                            string groupSql = group.M();
                            if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.AllowNormalizeSQL, false)) {
                                groupSql = DataStatementBase.CreateBuilder().Build(EvdeFen.Sql.SqlParser.Parse(groupSql).GetStatement());
                            }
                            rowsAffected += this.ExecuteAndDropTable(groupSql, parameters, tempTable);
                        }
                    } else if (block.F() == 1) {
                        UpdategramStatement statement = block.KA(0);
                        string sql = statement.v(false);
                        if (OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.AllowNormalizeSQL, false)) {
                            sql = DataStatementBase.CreateBuilder().Build(EvdeFen.Sql.SqlParser.Parse(sql).GetStatement());
                        }
                        ParameterList<UpdategramParameters> statementValues = statement.aqf;
                        parameters.Clear();
                        using (ItemEnumerator<UpdategramParameters> values = statementValues.GetItems()) {
                            while (values.MoveNext()) {
                                UpdategramParameters value = values.Current;
                                parameters.Add(new EvdeFen.Sql.QueryParameter(value.w, (object) value.l));
                            }
                        }
                        EvdeFen.Sql.IResultSet result = this.ExecuteStatement(sql, parameters);
                        // Only positive row counts are added, so statements that report -1 do not
                        // lower the total.
                        if (result.GetRowsAffected() > 0) {
                            rowsAffected += result.GetRowsAffected();
                        }
                    }
                } catch (System.Exception ex) {
                    // Block errors are joined with newlines and numbered from 1, for example
                    // "Sync[2]: msg". Rows from successful blocks are not returned when any block
                    // fails.
                    if (errors.Length() > 0) {
                        errors.Append(System.Environment.NewLine);
                    }
                    errors.Append("Sync[" + syncIndex + "]: " + StringHelper.MessageOrEmpty(ex));
                }
                syncIndex++;
            }
            if (errors.Length() > 0) {
                throw CacheErrors.Q("ExecutionException", "Updategrams error: {0}", errors.ToString
                                                                                          ());
            }
            return new CountResultSet(rowsAffected);
        }

        private EvdeFen.Sql.IResultSet ExecuteStatement(string sql, EvdeFen.Sql.QueryParameterCollection values)
        {
            // Each SQL string runs as a new factory-built statement with commandType 1 in this
            // connection's context.
            DataStatementBase statement = new CacheCommandFactory().l(this.context, 1, sql);
            return statement.Execute(values);
        }

        /// <summary>
        /// The temp table is dropped in the finally block, so it is removed whether or not the
        /// statement succeeds, and any drop failure is ignored. The method returns the positive row
        /// count, or 0 otherwise.
        /// </summary>
        private int ExecuteAndDropTable(string sql, EvdeFen.Sql.QueryParameterCollection values, string tempTable)
        {
            try {
                EvdeFen.Sql.IResultSet result = this.ExecuteStatement(sql, values);
                if (result.GetRowsAffected() > 0) {
                    return result.GetRowsAffected();
                }
            } finally {
                try {
                    if (!StringHelper.IsNullOrEmpty(tempTable)) {
                        this.ExecuteStatement("DROP TABLE " + tempTable, values);
                    }
                } catch (System.Exception) {}
            }
            return 0;
        }

        /// <summary>
        /// An absent or empty property leaves the feature on. Any other text is parsed by ToBool,
        /// which defaults to false.
        /// </summary>
        private bool IsMultipleSyncsEnabled()
        {
            string setting = this.context.GetConnectionProperty("enablemultiplesyncs");
            bool enabled = true;
            if (setting != null && setting.Length > 0) {
                enabled = StringHelper.ToBool(setting, false);
            }
            return enabled;
        }
    }

    /// <summary>
    /// Answers a statement with a zero-count result without touching any database.
    /// </summary>
    internal sealed class EmptyQuery : DataStatementBase {
        /// <inheritdoc />
        protected internal override void StampStart()
        {}

        protected internal EvdeFen.Sql.IResultSet WrapResult(EvdeFen.Sql.IResultSet result)
        {
            return result;
        }
        /// <inheritdoc />
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            EvdeFen.Sql.IResultSet result = new CountResultSet(0);
            return result;
        }
    }
}
