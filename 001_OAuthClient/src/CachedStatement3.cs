/*
 * Decides where a statement's result comes from: the query cache, a cache database refreshed by
 * replication, a live result recorded into the cache database while it is read, or the source
 * alone. Initialize settles CacheMode from the "autocache" and "CacheQueryResult" connection
 * properties, and only while the mode is still 0. PrepareStatement then rejects mode 2 unless a
 * replication time-check column is configured. ExecuteCore tries the paths in a fixed order:
 * schema-only answers, the query cache, a one-row answer for a SELECT with an empty table name,
 * and finally the CacheMode branch. Subclasses supply the live source query through
 * CreateResultSet.
 */
using System;
using System.Data;
using EvdeFen.Sql;
using StatementType = EvdeFen.Sql.StatementType;

namespace OAuthClient
{
    internal abstract class CachedStatement3 : DataStatementBase
    {
        /// <summary>
        /// Runs the statement against the live source. ExecuteCore falls back to it when no cache
        /// path applies, and in mode 3 its result is wrapped so it is recorded into the cache
        /// database.
        /// </summary>
        protected internal abstract IResultSet CreateResultSet();

        public override void Initialize(BaseDataConnection b, SqlParser c, int d)
        {
            // f is true when automatic mode selection is skipped: a mode is already set,
            // "autocache" is off, or the statement is a GetDeleted query. Otherwise mode 3 is
            // picked, and it becomes mode 2 only for a SELECT with "CacheQueryResult" off. For
            // example, autocache on and a SELECT gives 2, or 3 if CacheQueryResult is on;
            // autocache on and a non-SELECT gives 3.
            bool f = this.CacheMode != 0 || !b.GetBoolConnectionProperty("autocache", false) || c.GetGetDeleted() != null;
            if (!f)
            {
                this.CacheMode = 3;
                f = c.GetSelect() == null || b.GetBoolConnectionProperty("CacheQueryResult", false);
                if (!f)
                {
                    this.CacheMode = 2;
                }
            }
            base.Initialize(b, c, d);
        }

        /// <summary>
        /// A nonzero value set before Initialize is kept, because Initialize only picks a mode
        /// while CacheMode is 0. In ExecuteCore, 1 skips the query cache, 2 replicates and reads
        /// the cache database, 3 records the live result, and any other value reads the source.
        /// </summary>
        public void SetCacheMode(int b)
        {
            this.CacheMode = b;
        }

        /// <summary>
        /// Error 240 is raised when there is no context and error 201 when the context is not open,
        /// so later steps can use this.context freely.
        /// </summary>
        protected internal override void OnBeforeRun()
        {
            bool b = !(this.context == null);
            if (!b)
            {
                throw SqlErrors.CreateException(240);
            }
            b = this.context.IsOpen();
            if (!b)
            {
                throw SqlErrors.CreateException(201);
            }
        }

        protected internal override void PrepareStatement()
        {
            // Mode 2 needs the ReplicationTimeCheckColumn option because replication relies on it
            // to refresh tables. Without the option, the message is logged at level 1 and
            // preparation stops with a CacheException.
            bool b = this.CacheMode != 2 || !StringHelper.IsNullOrEmpty(OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.ReplicationTimeCheckColumn));
            if (!b)
            {
                this.context.LogMessage(CacheErrors.Format("Auto Cache is not supported in this provider unless you also set CacheQueryResult. This is because incremental updates are not possible.", new object[0]), 1);
                throw new CacheException("SelectStatement", "Auto Cache is not supported in this provider unless you also set CacheQueryResult. This is because incremental updates are not possible.");
            }
            base.PrepareStatement();
        }

        protected internal override IResultSet ExecuteCore()
        {
            // n is false for a schema-only behavior on a provider without SupportSchemaOnlyQuery.
            // Such a request gets an empty QueryResultSet bound to the statement's bound columns,
            // and neither the source nor the cache is touched.
            bool n = !ColumnFlagChecks.HasFlagTwo(this.behavior) || OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportSchemaOnlyQuery, false);
            IResultSet m = null;
            if (!n)
            {
                SqlParser b = this.GetStatementParser();
                m = new QueryResultSet(new ParameterList<ResultRow>(), b.GetStatement(), this.context, this);
            }
            else
            {
                // A statement with isPrepared set also returns only an empty, metadata-bound result
                // without reaching the source; nothing sets it, so every statement goes on below.
                n = !this.isPrepared;
                if (!n)
                {
                    SqlParser b = this.GetStatementParser();
                    m = new QueryResultSet(new ParameterList<ResultRow>(), b.GetStatement(), this.context, this);
                }
                else
                {
                    bool cached = false;
                    // The query cache is tried unless the mode is 1 or GetContext rules it out.
                    // Any exception it throws is only logged, and execution falls through to the
                    // other paths, so a cache failure does not fail the query.
                    n = this.CacheMode == 1 || !this.GetContext();
                    if (!n)
                    {
                        try
                        {
                            m = this.ExecuteFromDataAccess();
                            cached = true;
                        }
                        catch (Exception ex)
                        {
                            this.context.LogMessage(MessageFormatter.Format("Cache failed: {0}", new object[] { StringHelper.MessageOrEmpty(ex) }), 1);
                        }
                    }
                    if (!cached)
                    {
                        // n is false only when the provider lacks SupportNoTableQuery and the
                        // SELECT's table name is exactly "". Such a query is answered locally from
                        // a single row holding column X = "X", with the statement rebound by
                        // passing "Disable" to BuildStatement.
                        n = OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.SupportNoTableQuery, false) || this.parser.GetSelect() == null || !this.parser.GetSelect().GetTableName().Equals("");
                        if (!n)
                        {
                            ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
                            ResultRow row = RowFactory.j();
                            row.SetValue("X", "X");
                            rows.Add(row);
                            SqlParser b = this.BuildStatement("Disable");
                            m = new PagingResultSet(new QueryResultSet(rows, b.GetStatement(), this.context, this), b.GetStatement(), this.context);
                        }
                        else
                        {
                            // In mode 3 the live result is wrapped for recording into the cache
                            // database, unless ExpressionParser.X returns true for the SELECT, in
                            // which case the unwrapped result is returned.
                            n = this.CacheMode == 3;
                            if (n)
                            {
                                IResultSet iResultSet = this.CreateResultSet();
                                n = (this.parser.GetStatement() is SqlSelectStatement && ExpressionParser.X((SqlSelectStatement)this.parser.GetSelect()));
                                if (!n)
                                {
                                    iResultSet = this.WrapResultSet(this.context.GetMetadataCache().CacheDatabase, iResultSet);
                                }
                                m = iResultSet;
                            }
                            else
                            {
                                // In mode 2 every source table of the statement is replicated
                                // first, and the same statement is then run against the cache
                                // database instead of the source.
                                n = this.CacheMode == 2;
                                if (n)
                                {
                                    SqlCollection<SqlTable> sourceTables = SqlUtilities.GetSourceTables(this.parser.GetStatement());
                                    this.ReplicateTables(sourceTables);
                                    m = this.ExecuteOnSource(this.context.GetMetadataCache().CacheDatabase);
                                }
                                else
                                {
                                    // Modes 0 and 1, and any value other than 2 or 3, read the
                                    // live source directly.
                                    m = this.CreateResultSet();
                                }
                            }
                        }
                    }
                }
            }
            return m;
        }
        /// <summary>
        /// Builds and parses a REPLICATE statement for each table in turn. Replication runs only
        /// when ReadCache returns null, or when KeyGenerator.F().F(cacheTime, 3) exceeds the clock
        /// skew interval plus the "CacheTolerance" property (600 by default). For example, with a
        /// skew of 0 and the default tolerance, a value of 600 skips the table and 601 replicates
        /// it.
        /// </summary>
        private void ReplicateTables(SqlCollection<SqlTable> b)
        {
            int i = 0;
            while (true)
            {
                bool n = i < b.Size();
                if (!n)
                {
                    break;
                }
                SqlTable table = b.Get(i);
                SqlReplicateStatement sqlReplicateStatement = new SqlReplicateStatement(null);
                sqlReplicateStatement.SetTable(table);
                SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();
                sqlBuilder.SetStatement(sqlReplicateStatement);
                ReplicateCommand2 replicateCommand = new ReplicateCommand2(this.context, SqlParser.Parse(sqlBuilder.Build()));
                replicateCommand.SetIgnoreTolerance(true);
                KeyGenerator cacheTime = replicateCommand.ReadCache();
                n = (cacheTime != null && KeyGenerator.F().F(cacheTime, 3) <= replicateCommand.CacheContext.GetOptions().GetClockSkewInterval() + this.context.GetIntConnectionProperty("CacheTolerance", 600));
                if (!n)
                {
                    replicateCommand.Replicate(StatementCache.GetOrAdd(this, KeyGenerator.F()));
                }
                i++;
            }
        }
        /// <summary>
        /// Runs this statement's parser and parameters through a fresh SelectQuery bound to the
        /// given cache access. Mode 2 uses it to read from the cache database after replication.
        /// </summary>
        protected internal IResultSet ExecuteOnSource(CacheDataAccess b)
        {
            SelectQuery selectQuery = new SelectQuery(b);
            selectQuery.Initialize(this.context, this.parser, 1);
            selectQuery.SetParameters(this.parameters);
            return selectQuery.ExecuteCore();
        }
        /// <summary>
        /// Returns c unchanged when there is no target or no SELECT table name. Otherwise it drops
        /// the cache table if the DropExisting option is set, and starts caching into a table whose
        /// name is derived from the SELECT's table name. It then returns a ProxyResultSet that
        /// hands the result to SaveChanges and a flag to EndCaching through the holder.
        /// </summary>
        protected internal IResultSet WrapResultSet(CacheDataAccess b, IResultSet c)
        {
            CachedStatement3.CallbackHolder holder = new CachedStatement3.CallbackHolder();
            holder.Target = b;
            bool flag = holder.Target == null || this.parser.GetSelect() == null || StringHelper.IsNullOrEmpty(this.parser.GetSelect().GetTableName());
            IResultSet result;
            if (flag)
            {
                result = c;
            }
            else
            {
                string text = ColumnInfoFactory.L(this.parser.GetSelect().GetTableName());
                SqlSelectStatement sqlSelectStatement = new SqlSelectStatement(null);
                SqlParser sqlParser = QueryRewriter.U(this.parser, this);
                // The column list comes from the asterisk-expanded copy of the parser and is
                // cloned, so setting metadata below does not touch the statement being executed.
                sqlSelectStatement.SetColumns((SqlCollection<SqlColumn>)sqlParser.GetSelect().GetColumns().Clone());
                sqlSelectStatement.SetTable(new SqlTable(text));
                SqlParser sqlParser2 = new SqlParser(null, sqlSelectStatement, StatementType.SELECT);
                ColumnInfo[] metadata = c.GetMetadata();
                // Metadata is matched to columns by position. The cloned list therefore needs at
                // least as many columns as the live result reports.
                for (int i = 0; i < metadata.Length; i++)
                {
                    SqlColumn column = sqlParser2.GetSelect().GetColumns().Get(i);
                    SqlColumnMeta metadata2 = new SqlColumnMeta(metadata[i]);
                    column.SetMetadata(metadata2);
                }
                // The local names differ from the options they read: verbose holds DropExisting,
                // caseInsensitive holds AutoCommit and createSequence holds AlterSchema.
                bool verbose = holder.Target.GetOptions().GetDropExisting();
                bool caseInsensitive = holder.Target.GetOptions().GetAutoCommit();
                bool createSequence = holder.Target.GetOptions().GetAlterSchema();
                if (verbose)
                {
                    holder.Target.DropTable(new SqlTable(text));
                }
                holder.Target.BeginCache(new SqlTable(text), sqlParser2.GetStatement(), metadata, createSequence, caseInsensitive);
                // If building the proxy throws, caching is ended with false and the plain live
                // result is returned, so the query still produces rows.
                try
                {
                    result = new ProxyResultSet(c, new Action<IResultSet>(holder.HandleResult), new Action<bool>(holder.HandleFlag));
                    return result;
                }
                catch (Exception)
                {
                    holder.Target.EndCaching(false);
                }
                result = c;
            }
            return result;
        }
		
        /// <summary>
        /// GetContext has already checked that QueryCache is not null before ExecuteCore calls
        /// this. Exceptions propagate to ExecuteCore, which logs them and falls back.
        /// </summary>
        protected internal IResultSet ExecuteFromDataAccess()
        {
            CacheManager2 metadataCache = this.context.GetMetadataCache();
            CacheManager queryCache = metadataCache.QueryCache;
            return queryCache.ExecuteQuery(this);
        }
        protected internal SqlParser GetStatementParser()
        {
            return this.BuildStatement(null);
        }

        /// <summary>
        /// An asterisk SELECT is expanded into a rewritten copy; any other statement uses
        /// this.parser itself. Column binding runs only when the original statement's first column
        /// still lacks metadata. The argument is passed to the binder, so GetStatementParser passes
        /// null and the no-table path passes "Disable".
        /// </summary>
        protected internal SqlParser BuildStatement(string b)
        {
            this.GetTableCache();
            SqlParser sqlParser = this.parser;
            SqlCollection<SqlColumn> columns = this.parser.GetStatement().GetColumns();
            bool flag = this.parser.GetSelect() != null && this.parser.GetSelect().IsAsteriskQuery();
            if (flag)
            {
                sqlParser = QueryRewriter.U(this.parser, this);
            }
            bool flag2 = columns.Size() > 0 && columns.Get(0).GetMetadata() == null;
            if (flag2)
            {
                // When there is no root table, an empty-named table stands in. sqlTable is
                // therefore never null at the next check, and binding depends only on GetName
                // being non-null.
                SqlTable sqlTable = this.rootTable;
                bool flag3 = sqlTable == null;
                if (flag3)
                {
                    sqlTable = new SqlTable("");
                }
                bool flag4 = sqlTable != null && sqlTable.GetName() != null;
                if (flag4)
                {
                    QueryColumnBinder binder = new QueryColumnBinder(this.context);
                    binder.I(b);
                    binder.F(this.parser, this.schemaCache);
                    ColumnAliasVisitor visitor = new ColumnAliasVisitor(this.context, binder, sqlTable.GetCatalog(), sqlTable.GetSchema(), sqlTable.GetName(), this.schemaCache);
                    // The visitor walks the returned parser, which may be the rewritten copy,
                    // while the first-column test above read the original statement.
                    sqlParser.GetStatement().Accept(visitor);
                }
            }
            return sqlParser;
        }
        /// <summary>
        /// The query cache is usable only when one exists, the connection is not offline, the
        /// request is not schema-only and the SELECT has no joins. A non-SELECT parser does not
        /// use it.
        /// </summary>
        protected internal bool GetContext()
        {
            bool b = this.context.GetBoolConnectionProperty("offline", false);
            CacheManager2 metadataCache = this.context.GetMetadataCache();
            return metadataCache.QueryCache != null && !b && !ColumnFlagChecks.HasFlagTwo(this.behavior) && this.parser.GetSelect() != null && this.parser.GetSelect().GetJoins().Size() <= 0;
        }
        /// <summary>
        /// 0 means no mode has been chosen yet; see Initialize and SetCacheMode.
        /// </summary>
        protected internal int CacheMode = 0;
        /// <summary>
        /// Keeps the cache target in a field so that the two delegates given to ProxyResultSet can
        /// reach SaveChanges and EndCaching on it.
        /// </summary>
        private sealed class CallbackHolder
        {
            public CacheDataAccess Target;

            public CallbackHolder()
            {
            }
            public void HandleResult(IResultSet b)
            {
                Target.SaveChanges(b);
            }
            public void HandleFlag(bool b)
            {
                Target.EndCaching(b);
            }
        }

    }
}
