/*
 * Exposes a relational database, reached through a CacheConnection, as an EvdeFen.Sql data source
 * and as a local store that data is cached into. Queries are normalized to the connection's SQL
 * and then run either as readers wrapped in result-set layers or as row-count commands. Caching
 * runs as a session: BeginCache opens the connection, creates the target table or reconciles its
 * schema, and sets the transaction mode; the row methods write inside that session; EndCaching
 * commits or rolls back and releases. The connection is shared through an open count that
 * OpenConnection raises and ReleaseConnection lowers, so nested helpers can each open and release
 * safely. The asys_* tables hold table, column, constraint and procedure metadata, written with
 * positional INSERTs whose value order must match the column order used when those tables are
 * created.
 */
using EvdeFen.Sql;
using System;
using System.Data;
using System.Data.Common;
namespace OAuthClient
{
  /// <summary>
  /// Implements both the data-access and data-node roles; as a node it holds a parent but GetNext
  /// returns null, so nothing follows it in a chain.
  /// </summary>
  internal class CacheDataAccess : EvdeFen.Sql.IDataAccess, EvdeFen.Sql.IDataNode 
  {
    /// <summary>
    /// Delegates to the full constructor with kind value 6, a fresh options object and no schema,
    /// so the same driver and connection-string checks apply.
    /// </summary>
    public CacheDataAccess(string driver, string connectionString) : this(driver, connectionString, (CacheDriverKind)6, new ConnectionOptions(), (string)null) { }
    /// <summary>
    /// A static lock, so one lock covers every instance; column adds, drops and resizes and table
    /// drops are run under it so that schema changes from different instances do not interleave.
    /// </summary>
    private static object syncRoot = new object();
    /// <summary>
    /// Non-null only between BeginCacheWithSchema and EndCaching; EnsureChangeSet treats a null
    /// value as "no active session" and rejects row writes.
    /// </summary>
    private EvdeFen.Sql.SqlTable currentTable = null;
    public CacheLogger Logger;
    internal static string[] jsonFunctionNames = { "JSON_EXTRACT", "JSON_AVG", "JSON_COUNT", "JSON_MAX", "JSON_MIN", "JSON_SUM" };
    /// <summary>
    /// Nesting depth of OpenConnection calls; it is reset to 0 whenever OpenConnection performs a
    /// fresh Connect, and ReleaseConnection disconnects when it falls to 0 or below.
    /// </summary>
    private int openCount = 0;
    /// <summary>
    /// When true, ReleaseConnection returns before decrementing, so the connection stays open
    /// across releases.
    /// </summary>
    private bool keepConnectionOpen = false;
    public BatchProcessor Settings;
    private int defaultBatchSize = 5000;
    public bool shouldDisconnect = true;
    /// <summary>
    /// True while a caching session is active; a second BeginCacheWithSchema call before EndCaching
    /// throws.
    /// </summary>
    private bool caching;
    private string connectionDescription;
    private CacheConnection cacheConnection;
    /// <summary>
    /// Also overwritten by BeginCacheWithSchema with its commit argument; EndCaching commits when
    /// this is true even if it is called with commit false.
    /// </summary>
    private bool autoCommit;
    private CachedCommandBuilder commandBuilder;
    private EvdeFen.Sql.SqlStatement currentStatement;
    private CacheDictionary<string, ParameterList<string>> tableColumns = new CacheDictionary<string, ParameterList<string>>();
    private string cacheSchema;
    private ConnectionOptions options = new ConnectionOptions();
    private BaseDataConnection connection;
    private EvdeFen.Sql.IDataNode parent;
    /// <summary>
    /// Rows written since the last intermediate commit; SubmitBatchIfNeeded compares it against the
    /// options counter.
    /// </summary>
    private int pendingChanges = 0;
    /// <summary>
    /// When true, BeginCacheWithSchema leaves the connection's auto-commit setting alone,
    /// EndCaching neither commits nor rolls back, and SubmitBatchIfNeeded does nothing.
    /// </summary>
    public bool autoSubmit = false;
    public CacheDataAccess(string driver, string connectionString, CacheDriverKind kind, ConnectionOptions settings, string schema)
    {
      // A null or empty driver or connection string is rejected before any connection object is
      // built, each with its own CacheException message.
      bool valid = driver != null && driver.Length > 0;
      if (!valid) { throw CacheErrors.Q("CacheException", "No driver for the cache database was configured. Set this with the CacheDriver property.", new object[] {  }); }
      valid = connectionString != null && connectionString.Length > 0;
      if (!valid) { throw CacheErrors.Q("CacheException", "The connection string to the cache was not configured. Set this with the CacheConnection property.", new object[] {  }); }

      // The connection must exist before ApplyOptions, which writes settings into it; the command
      // builder is then created with this instance so it can reach the same connection.
      cacheConnection = new CacheConnection(driver, connectionString, kind, settings, schema);
      ApplyOptions(settings);
      commandBuilder = new CachedCommandBuilder(this);
      cacheSchema = schema;
    }

    public EvdeFen.Sql.DbOption GetDbOption()
    {
      // Returns null until SetConnection has supplied a data connection.
      return (this.connection == null) ? null : this.connection.GetDbOption();
    }

    public void SetConnection(EvdeFen.Sql.IDataConnection conn)
    {
      // The cast requires the connection to be a BaseDataConnection; any other IDataConnection
      // implementation throws InvalidCastException here.
      this.connection = (BaseDataConnection)conn;
    }

    public bool GetAutoCommit()
    {
      return this.autoCommit;
    }

    public void SetAutoCommit(bool value)
    {
      // The setting is forwarded through I(value) only when a cache connection exists, but the
      // field is updated in every case, so GetAutoCommit reflects the last value requested.
      if (this.cacheConnection != null)
      {
        this.cacheConnection.I(value);
      }

      this.autoCommit = value;
    }

    public void BeginTransaction() {
      // Starting a transaction here only sets auto-commit to false on the connection; commit and
      // rollback are delegated directly to the cache connection.
      this.SetAutoCommit(false);
    }

    public void CommitTransaction() {
      // Makes the same a() call that EndCaching and SubmitBatchIfNeeded make on their commit
      // paths.
      this.cacheConnection.a();
    }

    public void RollbackTransaction() {
      // Makes the same e() call that EndCaching makes when it does not commit.
      this.cacheConnection.e();
    }

    public int GetIsolationLevel()
    {
      // Always reports 0; SetIsolationLevel below ignores its argument, so setting a level has no
      // effect on what is reported.
      int ret = 0;
      return ret;
    }

    public void SetIsolationLevel(int level)
    {
    }

    /// <summary>
    /// This method and the discovery methods after it return a new empty array on each call, so
    /// callers see no catalogs, schemas, tables, views, columns, indexes, procedures or procedure
    /// parameters.
    /// </summary>
    public string[] GetCatalogs()
    {
      string[] ret = new string[0];
      return ret;
    }

    public EvdeFen.Sql.SchemaInfo[] GetSchemas(string catalog)
    {
      EvdeFen.Sql.SchemaInfo[] ret = new EvdeFen.Sql.SchemaInfo[0];
      return ret;
    }

    public EvdeFen.Sql.TableInfo[] GetTables(string catalog, string schema)
    {
      EvdeFen.Sql.TableInfo[] ret = new EvdeFen.Sql.TableInfo[0];
      return ret;
    }

    public EvdeFen.Sql.TableInfo[] GetViews(string catalog, string schema)
    {
      EvdeFen.Sql.TableInfo[] ret = new EvdeFen.Sql.TableInfo[0];
      return ret;
    }

    public EvdeFen.Sql.ColumnInfo[] GetColumns(string catalog, string schema, string table)
    {
      EvdeFen.Sql.ColumnInfo[] ret = new EvdeFen.Sql.ColumnInfo[0];
      return ret;
    }

    public EvdeFen.Sql.IndexInfo[] GetIndexes(string catalog, string schema, string table)
    {
      EvdeFen.Sql.IndexInfo[] ret = new EvdeFen.Sql.IndexInfo[0];
      return ret;
    }

    public EvdeFen.Sql.SpInfo[] GetProcedures(string catalog, string schema)
    {
      EvdeFen.Sql.SpInfo[] ret = new EvdeFen.Sql.SpInfo[0];
      return ret;
    }
    
    public EvdeFen.Sql.SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure)
    {
      EvdeFen.Sql.SpParameterInfo[] ret = new EvdeFen.Sql.SpParameterInfo[0];
      return ret;
    }
    
    public EvdeFen.Sql.IResultSet PrepareQuery(EvdeFen.Sql.SQLQuery query)
    {
      // Returns null without touching the connection; preparation is not supported through this
      // path.
      EvdeFen.Sql.IResultSet ret = null;
      return ret;
    }

    public EvdeFen.Sql.IResultSet ExecuteQuery(EvdeFen.Sql.SQLQuery query, EvdeFen.Sql.QueryParameterCollection parameters, int behavior)
    {
      // Reapplies the current options so the connection's identifier-case and invalid-date
      // settings are in place before the query is normalized and run.
      ConnectionOptions config = this.GetOptions();
      this.ApplyOptions(config);
      EvdeFen.Sql.SqlParser parser = query.GetQuery();
      // Starts as the original SQL text and is replaced only when normalization succeeds, so a
      // failure further down still leaves runnable text.
      string toPrint = parser.GetOriginal();

      // The option tells the normalizer that the source resolves functions and aliases itself, so
      // those are left for the database rather than rewritten here.
      EvdeFen.Sql.DbOptionBuilder builder = new EvdeFen.Sql.DbOptionBuilder();
      builder.Config(DbOptions.SourceResolvesFunctions, true);
      builder.Config(DbOptions.SourceResolvesAliases, true);
      DbOption option = builder.Build();

      /* Normalize SQL text */
      try
      {
        // The parser is cloned so that normalizing does not alter the original tree, which later
        // steps still read through parser.GetStatement and parser.GetSelect.
        EvdeFen.Sql.SqlParser normalizedQuery = (EvdeFen.Sql.SqlParser)parser.Clone();
        QueryNormalizer normalizer = new QueryNormalizer(normalizedQuery, new ServerFunctionResolver(), option);
        normalizer.Modify(normalizedQuery);

        toPrint = this.cacheConnection.d(normalizedQuery);
      }
      catch (Exception e)
      {
        // A normalization failure is logged at level 1 and the query continues with the original
        // text instead of failing.
        this.Log(StringHelper.sQ("Normalizing '{0}' query is failed. Error:{1}.", new string[] { toPrint, e.Message}), 1);
      }

      /* Statements that return no rows are executed as commands. */
      bool isCommand = !this.connection.IsSqlParsingDisabled() && 
                       parser.GetSelect() == null && 
                       parser.GetGetDeleted() == null &&
                       parser.GetMetaQuery() == null &&
                       parser.GetMemoryQuery() == null;
      // When SQL parsing is disabled on the data connection, isCommand is false and every query
      // takes this reader path. A parsed INSERT, for example, has no select, get-deleted, meta or
      // memory part, so it goes to the else branch and returns a CountResultSet.
      if (!isCommand)
      {
        // KeyInfo is OR-ed into the caller's behavior so the reader also carries key-column
        // information for the schema reader below.
        System.Data.IDataReader reader = this.ExecuteReader(toPrint, ((System.Data.CommandBehavior)behavior | System.Data.CommandBehavior.KeyInfo), parameters);

        /* Analyze the query tree and build metadata needed later */
        CacheSchemaReader metadataIdentifier = new CacheSchemaReader(this.connection, this, reader, parser.GetStatement().GetTableName());

        // The first visit collects column metadata from the original statement; that metadata is
        // what the asterisk expansion below needs.
        EvdeFen.Sql.SqlStatement updatedStatement = parser.GetStatement();
        updatedStatement.Accept(metadataIdentifier);

        // Columns are keyed by lower-cased table alias, with unaliased columns placed under the
        // statement's table name.
        CacheDictionary<string, ColumnInfoList> metadata = GroupColumnsByTable(metadataIdentifier.GetColumns(), updatedStatement.GetTableName());
        if (parser.GetSelect() != null && parser.GetSelect().IsAsteriskQuery())
        {
          /* Expand asterisk queries using the collected metadata */
          updatedStatement = QueryRewriter.e(parser, metadata, null).GetSelect();
        }
        // Visiting again picks up the columns of the statement as rewritten; when nothing was
        // expanded, the same statement is simply visited twice.
        updatedStatement.Accept(metadataIdentifier);

        /* Get a reader with all conversion applied */
        EvdeFen.Sql.IResultSet result = new CachedResultSet(this, reader, updatedStatement, this.connection);
        // Only select queries get the alias and formula processing and the PagingResultSet
        // wrapper; get-deleted, meta and memory queries return the CachedResultSet as it is.
        if (parser.GetSelect() != null)
        {
          /* Apply all cache-side clauses */
          EvdeFen.Sql.SqlTable table = (updatedStatement == null) ? new EvdeFen.Sql.SqlTable("") : updatedStatement.GetTable();
          FormulaCache visitor = new FormulaCache(this.connection);
          visitor.CollectFormulas(parser.GetStatement());
          ColumnAliasVisitor factory = new ColumnAliasVisitor(this.connection, visitor, table.GetCatalog(), table.GetSchema(), table.GetValidName(), metadata);
          updatedStatement.Accept(factory);
          result = new PagingResultSet(result, updatedStatement, this.connection, true);
        }

        return result;
      }
      else
      {
        // The affected-row count from the command becomes the single value of the returned result
        // set.
        int x = this.ExecuteNonQuery(toPrint, parameters);

        return new CountResultSet(x);
      }
    }

    /// <summary>
    /// Does nothing, so a connection problem surfaces only on the first real Connect.
    /// </summary>
    public void TestConnection()
    {
    }

    public void Connect()
    {
      // Connects directly without counting; code in this class goes through OpenConnection, which
      // calls this only on a fresh connect.
      this.cacheConnection.r();
    }

    public void Disconnect()
    {
      // Disconnects directly and leaves openCount unchanged; ReleaseConnection and CloseConnection
      // call this after adjusting the count themselves.
      this.cacheConnection.v();
    }

    public EvdeFen.Sql.IDataAccess GetNext()
    {
      return null;
    }

    public void SetParent(EvdeFen.Sql.IDataNode node)
    {
      this.parent = node;
    }

    public EvdeFen.Sql.IDataNode GetParent()
    {
      return this.parent;
    }

    public void BeginCache(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.SqlStatement statement, EvdeFen.Sql.ColumnInfo[] columns, bool alterSchema, bool commit) {
      // Same as BeginCacheWithSchema with schema checking enabled.
      this.BeginCacheWithSchema(table, statement, columns, alterSchema, commit, false);
    }

    public void BeginCacheWithSchema(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.SqlStatement statement, EvdeFen.Sql.ColumnInfo[] columns, bool alterSchema, bool commit, bool skipSchema)
    {
      // Sessions cannot nest: this check runs before any state is changed, so the session already
      // open is left intact.
      if (this.caching) { throw CacheErrors.Q("CacheException", "Cannot cache until the previous caching operation has completed.", new object[] {  }); }

      this.currentStatement = statement;

      this.currentTable = table;

      // This open is deliberately not released here; it keeps the connection open for the whole
      // session, and EndCaching's ReleaseConnection balances it.
      this.OpenConnection();
      if (!skipSchema) {
        this.EnsureSchema(table, this.currentStatement, columns, alterSchema);
      }

      // Makes the same I(false) call as SetAutoCommit(false) but leaves the autoCommit field
      // alone; that field is overwritten with commit a few lines below.
      if (!this.autoSubmit) {
        this.cacheConnection.I(false);
      }

      this.caching = true;
      // Each session gets a new builder, and EndCaching disposes its commands, so prepared
      // commands are never carried into the next session.
      this.commandBuilder = new CachedCommandBuilder(this);
      // Remembered for EndCaching, which commits when either this value or its own argument is
      // true.
      this.autoCommit = commit;
    }

    public EvdeFen.Sql.SqlStatement CurrentStatement()
    {
      return this.currentStatement;
    }

    internal void ApplyOptions(ConnectionOptions settings)
    {
      this.options = settings;
      // Each identifier-case setting is copied into the connection only when its flag is set in
      // the options, while the invalid-date setting is copied every time.
      if (this.options.HasFlag(1)) {
        bool upper_case = this.options.GetStoresUpperCaseIdentifiers();
        this.cacheConnection.k().s().SetStoresUpperCaseIdentifiers(upper_case);
      }
      if (this.options.HasFlag(2)) {
        bool lower_case = this.options.GetStoresLowerCaseIdentifiers();
        this.cacheConnection.k().s().SetStoresLowercaseIdentifiers(lower_case);
      }

      this.cacheConnection.k().P(this.options.GetReplaceInvalidDatesWithNull());
    }

    internal ConnectionOptions GetOptions()
    {
      return this.options;
    }

    public EvdeFen.Sql.SqlTable GetCurrentTable()
    {
      return this.currentTable;
    }

    public void EndCaching(bool commit) {
      try
      {
        // Cleared before committing so that EnsureChangeSet rejects further writes even if the
        // commit or rollback below throws.
        this.currentTable = null;

        // Without an active session, or in autoSubmit mode, nothing is committed or rolled back;
        // the finally block still resets state and releases the connection.
        if (this.caching && !this.autoSubmit) {
          if (commit || this.autoCommit) {
            this.cacheConnection.a();
          } else {
            this.cacheConnection.e();
          }
        }
      }
      finally {
        // Errors while disposing commands are swallowed so that the state reset and the connection
        // release after them always run.
        if (this.commandBuilder != null) {
          try {
            this.commandBuilder.DisposeCommands();
          }
          catch (Exception) {
          }
        }
        
        this.caching = false;
        this.currentStatement = null;
        this.ReleaseConnection();
      }
    }

    public virtual void OpenConnection()
    {
      // When d() is true, a fresh Connect is made, the description used in later log lines is
      // built, and the count restarts at 0; the count then rises on every call. Trace: DropTable
      // opens (count 1), TableExists inside it opens (2) and releases (1), then DropTable releases
      // (0) and the connection disconnects.
      if (this.cacheConnection.d())
      {
        this.Connect();
      
        this.connectionDescription = this.cacheConnection.k().P() + "[" + StringHelper.mv(cacheConnection.C()) + "]";
        this.Log(StringHelper.sQ("Opening connection: {0}.", new string[] { this.connectionDescription }), 4);
        this.openCount = 0;
      }

      this.openCount++;
    }

    public virtual void ReleaseConnection()
    {
      // When d() is true there is nothing to release. Otherwise the count is decremented and the
      // connection is disconnected once it reaches 0 or below, unless keepConnectionOpen is set,
      // in which case the count is left untouched.
      if (!this.cacheConnection.d())
      {
        if (this.keepConnectionOpen)
        {
          return;
        }

        if (--this.openCount <= 0)
        {
          this.Disconnect();
          
          this.Log(StringHelper.sQ("Releasing connection: {0}.", new string[] { this.connectionDescription }), 4);
        }
      }
    }

    public virtual void CloseConnection()
    {
      // Disconnects whatever the current count is and zeroes it, so any later ReleaseConnection
      // from a nested caller does not disconnect a second time.
      if (this.cacheConnection != null && !this.cacheConnection.d())
      {
        this.Log(StringHelper.sQ("Closing connection: {0}.", new string[] { this.connectionDescription }), 2);
        this.openCount = 0;     
        this.Disconnect();
      }
    }

    internal CacheConnection GetCacheConnection() {
      return this.cacheConnection;
    }

    public virtual System.Data.IDataReader ExecuteReader(string sql, System.Data.CommandBehavior behavior, EvdeFen.Sql.QueryParameterCollection parameters)
    {
      // Public reader path; statements run this way are logged at level 2.
      System.Data.IDataReader ret = this.ExecuteReaderInternal(sql, behavior, parameters, 2);
      return ret;
    }

    public virtual System.Data.IDataReader ExecuteReaderInternal(string sql, System.Data.CommandBehavior behavior, EvdeFen.Sql.QueryParameterCollection parameters, int logLevel)
    {
      // Query parameters are converted to cache parameters in their original order; a null
      // collection becomes an empty list.
      System.Data.IDataReader ret = this.ExecuteReaderWithParameters(sql, behavior, this.ConvertParameters(parameters), logLevel);
      return ret;
    }

    private System.Data.IDataReader ExecuteReaderWithParameters(string sql, System.Data.CommandBehavior behavior, ParameterList<CacheParameter> args, int logLevel)
    {
      // PrepareReader logs, checks the connection, sets the SQL and binds the parameters; G() then
      // returns the reader.
      this.PrepareReader(sql, behavior, args, logLevel);
      System.Data.IDataReader ret = this.cacheConnection.G();
      return ret;
    }

    public virtual System.Data.IDataReader ExecuteReaderBatch(string sql, System.Data.CommandBehavior behavior, EvdeFen.Sql.QueryParameterCollection parameters) {
      // Unlike PrepareReader this sets the SQL through e(sql) instead of k(sql, false), and it
      // always logs at level 2. The log line is written before the connection check, so a call
      // that throws is still logged.
      ParameterList<CacheParameter> args = this.ConvertParameters(parameters);
      this.Log(this.FormatCommandLog(sql, args), 2);
      if (this.cacheConnection.d()) { throw new System.Exception("You must first connect."); }
      this.cacheConnection.e(sql);
      this.cacheConnection.L(behavior);
      ItemEnumerator<CacheParameter> argEnum = args.GetItems();
      try
      {
        while (argEnum.MoveNext())
        {
          this.cacheConnection.o(argEnum.Current);
        }
      }
      finally
      {
        // The enumerator is disposed even when binding a parameter throws.
        if (argEnum != null) ((IDisposable)argEnum).Dispose();
      }
      this.cacheConnection.I();
      System.Data.IDataReader ret = this.cacheConnection.G();
      return ret;
    }

    public virtual int ExecuteNonQuery(string sql, EvdeFen.Sql.QueryParameterCollection parameters)
    {
      int ret = this.ExecuteCommand(sql, this.ConvertParameters(parameters));
      return ret;
    }

    private ParameterList<CacheParameter> ConvertParameters(EvdeFen.Sql.QueryParameterCollection parameters)
    {
      // Never returns null: a null collection gives an empty list, so the binding loops can
      // enumerate the result without a check.
      ParameterList<CacheParameter> result = new ParameterList<CacheParameter>();

      if (parameters == null)
      {
        return result;
      }

      foreach(EvdeFen.Sql.QueryParameter arg in parameters)
      {
        // The parameter's numeric type code is cast straight to System.Data.DbType, so the
        // numbering must match that enum; the name is attached through M().
        CacheParameter param = new CacheParameter((System.Data.DbType)arg.GetDataType(), arg.GetOriginalValue());
        param.M(arg.GetName());
        result.Add(param);
      }

      return result;
    }

    private int ExecuteCommand(string sql, ParameterList<CacheParameter> args)
    {
      // Commands issued through this helper are logged at level 4.
      int ret = this.ExecuteCommandWithLevel(sql, args, 4);
      return ret;
    }

    private int ExecuteCommandWithLevel(string sql, ParameterList<CacheParameter> args, int logLevel)
    {
      // Call order on the connection: set the SQL, bind each parameter in list order, execute with
      // N(), then read the count with SC().
      this.Log(this.FormatCommandLog(sql, args), logLevel);
      if (this.cacheConnection.d()) { throw CacheErrors.Q("ExecuteException", "You must first connect.", new object[] {  }); }
      this.cacheConnection.k(sql, false);
      // A null argument list is allowed here and skips binding; AlterColumn, ModifyColumn,
      // DropTable and RenameTable pass null.
      if(args != null)
      {
      ItemEnumerator<CacheParameter> argEnum = args.GetItems();
      try
      {
        while (argEnum.MoveNext())
        {
          this.cacheConnection.o(argEnum.Current);
        }
      }
      finally
      {
        if (argEnum != null) ((IDisposable)argEnum).Dispose();
      }
      }
      this.cacheConnection.N();
      // Returns the same SC() value that GetChangeCount reports.
      int ret = this.cacheConnection.SC();
      return ret;
    }

    private int ExecutePreparedCommand(System.Data.Common.DbCommand command, string sql, ParameterList<CacheParameter> args)
    {
      this.Log(this.FormatCommandLog(sql, args), 4);
      if (this.cacheConnection.d()) { throw CacheErrors.Q("ExecuteException", "You must first connect.", new object[] {  }); }
      // N(command) installs the builder's prepared command instead of SQL text; the sql argument
      // is used only for the log line.
      this.cacheConnection.N(command);

      if(args != null)
      {
      ItemEnumerator<CacheParameter> argEnum = args.GetItems();
      try
      {
        while (argEnum.MoveNext())
        {
          this.cacheConnection.o(argEnum.Current);
        }
      }
      finally
      {
        if (argEnum != null) ((IDisposable)argEnum).Dispose();
      }
      }

      this.cacheConnection.N();

      int ret = this.cacheConnection.SC();
      return ret;
    }

    /// <summary>
    /// Unlike the command helpers, this has no null check on args, so callers must pass a list; the
    /// builder's GetResults supplies one.
    /// </summary>
    private void ExecutePreparedReader(System.Data.Common.DbCommand command, string sql, System.Data.CommandBehavior behavior, ParameterList<CacheParameter> args, int logLevel) {
      this.Log(this.FormatCommandLog(sql, args), logLevel);

      if (this.cacheConnection.d()) { throw CacheErrors.Q("ExecuteException", "You must first connect.", new object[] {  }); }
      this.cacheConnection.N(command);
      this.cacheConnection.L(behavior);

      ItemEnumerator<CacheParameter> argEnum = args.GetItems();
      try
      {
        while (argEnum.MoveNext())
        {
          this.cacheConnection.o(argEnum.Current);
        }
      }
      finally
      {
        if (argEnum != null) ((IDisposable)argEnum).Dispose();
      }

      this.cacheConnection.I();
    }

    /// <summary>
    /// Convenience overload that logs at level 2.
    /// </summary>
    private void ExecutePreparedReader(System.Data.Common.DbCommand command, string sql, System.Data.CommandBehavior behavior, ParameterList<CacheParameter> args)
    {
      this.ExecutePreparedReader(command, sql, behavior, args, 2);
    }

    public int GetChangeCount()
    {
      int ret = this.cacheConnection.SC();
      return ret;
    }

    /// <summary>
    /// Same sequence as ExecuteCommandWithLevel up to binding, but it sets the reader behavior and
    /// finishes with I() instead of executing a command; the caller then fetches the reader.
    /// </summary>
    private void PrepareReader(string sql, System.Data.CommandBehavior behavior, ParameterList<CacheParameter> args, int logLevel)
    {
      this.Log(this.FormatCommandLog(sql, args), logLevel);
      if (this.cacheConnection.d()) { throw CacheErrors.Q("ExecuteException", "You must first connect.", new object[] {  }); }
      this.cacheConnection.k(sql, false);
      this.cacheConnection.L(behavior);
      ItemEnumerator<CacheParameter> argEnum = args.GetItems();
      try
      {
        while (argEnum.MoveNext())
        {
          this.cacheConnection.o(argEnum.Current);
        }
      }
      finally
      {
        if (argEnum != null) ((IDisposable)argEnum).Dispose();
      }

      this.cacheConnection.I();
    }

    /// <summary>
    /// Builds the log line. For example, with sql "DELETE FROM t" and two parameters, the first
    /// unnamed with value 5 and the second named x with a null value, the text is "Executing cache
    /// query: [DELETE FROM t] Args: [p1='5',x='NULL']." With no parameters the Args part is left
    /// out.
    /// </summary>
    private string FormatCommandLog(string sql, ParameterList<CacheParameter> args)
    {
      SchemaXmlBuilder message = new SchemaXmlBuilder();
      message.Append(MessageFormatter.Format("Executing cache query: [{0}]", new object[] { sql }));

      if (args != null && args.Count() > 0)
      {
        bool first = true;

        SchemaXmlBuilder values = new SchemaXmlBuilder();
        for (int x = 1; x <= args.Count(); x++)
        {
          if (!first)
          {
            values.Append(",");
          }
          CacheParameter arg = args.Get(x - 1);
          // An unnamed parameter is labelled by its 1-based position, so the third unnamed
          // parameter appears as p3.
          string name = (arg.F() == null) ? ("p" + x) : (arg.F());
          string value = (arg.s() == null) ? ("NULL") : (arg.s().ToString());
          values.Append(name).Append("=").Append("'").Append(value).Append("'");
          first = false;
        }
        message.Append(" ").Append(MessageFormatter.Format("Args: [{0}].", new object[] { values.ToString() }));
      }

      return message.ToString();
    }

    public void EnsureSchema(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.SqlStatement statement, EvdeFen.Sql.ColumnInfo[] columns, bool alterSchema) {
      // Get-deleted statements never create or alter the cache table.
      if (statement is EvdeFen.Sql.SqlGetDeletedStatement) return;

      // A missing table is created from the column infos; an existing one is compared with the
      // statement's columns and adjusted.
      bool tableExists = this.TableExists(table);

      if (!tableExists)
      {
        this.CreateTable(table, columns);
      }
      else
      {
        this.AlterSchema(table, statement, columns, alterSchema);
      }
    }

    /// <summary>
    /// Opens and releases its own connection reference, so it can be called both inside and outside
    /// a session.
    /// </summary>
    public bool TableExists(EvdeFen.Sql.SqlTable table)
    {
      System.Data.IDataReader reader = null;
      bool flag = false;

      try
      {
        OpenConnection();
        ProviderBase dialect = GetCacheConnection().k();
        if (dialect is OracleProvider)
        {
          // On Oracle, existence is checked against USER_TABLES using the upper-cased table alias
          // as a bound parameter, and a returned row means the table exists.
          string sqlStatement = "SELECT table_name FROM USER_TABLES WHERE table_name = " + this.ParameterName("p0");
          ParameterList<CacheParameter> args = new ParameterList<CacheParameter>();
          args.Add(new CacheParameter(CacheConnection.M, table.GetAlias().ToUpper()));
          reader = this.ExecuteReaderWithParameters(sqlStatement, CommandBehavior.Default, args, 4);
          if (reader.Read())
          {
            flag = true;
          }
        }
        else
        {
          // Other databases run a query that can return no rows; if it runs without error the
          // table exists, and any error sends control to the catch below, which reports false.
          string sqlStatement = "SELECT * FROM " + this.cacheConnection.UU(table) + " WHERE 0=1";
          reader = this.ExecuteReaderInternal(sqlStatement, CommandBehavior.Default, null, 4);
          flag = true;
        }
      }
      catch (Exception)
      {
        // Any failure, including a missing table, a connection error or a SQL error, is reported
        // as the table not existing.
        flag = false;
      }
      finally
      {
        try
        {
          // The connection reference is released before the reader is closed; errors from either
          // step are swallowed so the result is still returned.
          ReleaseConnection();
        }
        catch (Exception) { }
        if (reader != null)
        {
          try
          {
            reader.Close();
          }
          catch (Exception) { }
        }
      }

      return flag;
    }

    /// <summary>
    /// Key columns are collected alongside the column list. For example, columns id (key) and name
    /// give "CREATE TABLE t (id ..., name ..., PRIMARY KEY (id))" when primary keys are enforced,
    /// and the same text without the PRIMARY KEY clause otherwise.
    /// </summary>
    private void CreateTable(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.ColumnInfo[] columns)
    {
      OpenConnection();
      SchemaXmlBuilder sqlCommand = new SchemaXmlBuilder();
      SchemaXmlBuilder keys = new SchemaXmlBuilder();
      sqlCommand.Append("CREATE TABLE ").Append(this.cacheConnection.U(table, false)).Append(" (");
      bool first = true;

      try
      {
        for (int index = 0; index < columns.Length; index++)
        {
          if (!first)
          {
            sqlCommand.Append(", ");
          }
          string columnName = columns[index].GetColumnAlias();
          // The column type comes from the connection using the key flag, data type, size,
          // precision and scale.
          string columnType = this.cacheConnection.v(columns[index].GetIsKey(), columns[index].GetDataType(), columns[index].GetColumnSize(), columns[index].GetPrecision(), columns[index].GetScale());
          sqlCommand.Append(ResultSetHelper.QuoteIdentifier(this.cacheConnection, columnName)).Append(" ").Append(columnType);
          if (columns[index].GetIsKey())
          {
            if (keys.Length() > 0)
            {
              keys.Append(", ");
            }
            keys.Append(ResultSetHelper.QuoteIdentifier(this.cacheConnection, columnName));
          }
          first = false;
        }

        if (keys.Length() > 0 && this.options.GetEnforcePrimaryKeys())
        {
          // The final ")" closes both the key list and the column list.
          sqlCommand.Append(", PRIMARY KEY (").Append(keys).Append("))");
        }
        else
        {
          sqlCommand.Append(")");
        }

        // Runs with an empty parameter list and logs at level 2.
        this.ExecuteCommandWithLevel(sqlCommand.ToString(), new ParameterList<CacheParameter>(), 2);
      }
      finally
      {
        ReleaseConnection();
      }
    }

    /// <summary>
    /// The added, removed and resized lists are filled by CompareColumns and then acted on in this
    /// order: re-added names are dropped, new columns are added, and then columns are resized.
    /// </summary>
    private void AlterSchema(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.SqlStatement statement, EvdeFen.Sql.ColumnInfo[] columnInfos, bool alterSchema)
    {
      ParameterList<EvdeFen.Sql.SqlColumn> addedColumns = new ParameterList<EvdeFen.Sql.SqlColumn>();
      ParameterList<string> removedColumns = new ParameterList<string>();
      ParameterList<EvdeFen.Sql.SqlColumn> resizedColumns = new ParameterList<EvdeFen.Sql.SqlColumn>();
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> statementColumns = statement.GetColumns();
      this.CompareColumns(table, statement, addedColumns, removedColumns, resizedColumns);

      // Adding also requires the connection's SX() check, and dropping requires alterSchema and
      // the connection's Sd() check; resizing needs only alterSchema and something to resize.
      bool addColumns = addedColumns.Count() > 0 && this.cacheConnection.SX();
      bool dropColumns = alterSchema && (removedColumns.Count() > 0 && this.cacheConnection.Sd());
      bool resizeColumns = alterSchema && resizedColumns.Count() > 0;

      /* Drop cached columns that are added again under the same name */
      ItemEnumerator<EvdeFen.Sql.SqlColumn> added = addedColumns.GetItems();
      try
      {
        while (added.MoveNext())
        {
          EvdeFen.Sql.SqlColumn column = added.Current;
          string columnName = column.GetMetadata().GetInfo().GetColumnName();
          ItemEnumerator<string> removed = removedColumns.GetItems();
          try
          {
            while (removed.MoveNext())
            {
              string removedName = removed.Current;
              // The added column is matched by its metadata column name, not its alias, so a
              // column whose alias is new but whose underlying name matches a cached column,
              // ignoring case, frees that name before the ADD below. Key columns are never dropped
              // this way.
              if (dropColumns && addColumns && columnName.ToLower().Equals(removedName.ToLower()) && !column.GetMetadata().GetInfo().GetIsKey())
              {
                this.DropColumn(table, removedName);
                break;
              }
            }
          }
          finally
          {
            if (removed != null) ((IDisposable)removed).Dispose();
          }
        }
      }
      finally
      {
        if (added != null) ((IDisposable)added).Dispose();
      }

      try
      {
        // With alterSchema false nothing was dropped above, because dropColumns needs alterSchema.
        // This exception is caught by the handler at the end and rethrown as "Unable to alter the
        // table schema", with this message included.
        if (!alterSchema && addColumns)
        {
          throw CacheErrors.Q("EnsureSchemaException", "Unable to cache data. The table schema has been modified.", new object[] { });
        }

        if (addColumns)
        {
          ItemEnumerator<EvdeFen.Sql.SqlColumn> toAdd = addedColumns.GetItems();
          try
          {
            while (toAdd.MoveNext())
            {
              EvdeFen.Sql.SqlColumn column = toAdd.Current;
              // The type comes from columnInfos at the column's position in the statement, so
              // columnInfos must follow the same order as statement.GetColumns(); a column not
              // found there is skipped.
              int index = statementColumns.IndexOf(column);
              if (index > -1)
              {
                string columnType = this.cacheConnection.v(columnInfos[index].GetIsKey(), columnInfos[index].GetDataType(), columnInfos[index].GetColumnSize(), columnInfos[index].GetPrecision(), columnInfos[index].GetScale());
                this.AddColumn(table, column.GetAlias(), columnType);
              }
            }
          }
          finally
          {
            if (toAdd != null) ((IDisposable)toAdd).Dispose();
          }
        }

        if (resizeColumns)
        {
          ItemEnumerator<EvdeFen.Sql.SqlColumn> toResize = resizedColumns.GetItems();
          try
          {
            while (toResize.MoveNext())
            {
              EvdeFen.Sql.SqlColumn column = toResize.Current;
              EvdeFen.Sql.ColumnInfo info = column.GetMetadata().GetInfo();
              // Key columns are never resized. The new type is built from the statement column's
              // size as it stands, without the bytes-per-character factor used when the sizes were
              // compared.
              if (!info.GetIsKey())
              {
                this.ModifyColumn(table, column.GetAlias(), this.cacheConnection.U(info.GetIsKey(), info.GetDataTypeName(), info.GetColumnSize()));
              }
            }
          }
          finally
          {
            if (toResize != null) ((IDisposable)toResize).Dispose();
          }
        }
      }
      catch (Exception ex)
      {
        // Every failure while adding or resizing, and the schema-changed error above, is reported
        // under a single EnsureSchemaException message.
        throw CacheErrors.Q("EnsureSchemaException", "Unable to alter the table schema. Error: {0}", new object[] { StringHelper.MessageOrEmpty(ex) });
      }
    }

    /// <summary>
    /// Returns 1 when any column was added, -1 when columns were only removed, and 0 otherwise;
    /// added columns decide the result even when some were also removed. It holds its own
    /// connection reference for the comparison.
    /// </summary>
    internal int CompareColumns(EvdeFen.Sql.SqlTable table, EvdeFen.Sql.SqlStatement statement, ParameterList<EvdeFen.Sql.SqlColumn> addedColumns, ParameterList<string> removedColumns, ParameterList<EvdeFen.Sql.SqlColumn> resizedColumns)
    {
      OpenConnection();

      try
      {
        ParameterList<string> cachedColumns = new ParameterList<string>();
        DataReplicator replicator = new DataReplicator(this, table);
        bool isOdbc = this.cacheConnection.k() is OdbcProvider;

        for (int index = 0; index < replicator.GetColumnCount(); index++)
        {
          DataReplicator.ColumnDefinition cached = replicator.GetColumn(index);
          cachedColumns.Add(cached.GetName());

          foreach (EvdeFen.Sql.SqlColumn column in statement.GetColumns())
          {
            EvdeFen.Sql.ColumnInfo info = column.GetMetadata().GetInfo();
            if (!StringHelper.EqualsIgnoreCase(cached.GetName(), column.GetAlias()))
            {
              continue;
            }

            string typeName = info.GetDataTypeName();
            int dataType = info.GetDataType();
            // The statement's size is scaled by the bytes-per-character option before comparison;
            // for example, size 50 with 2 bytes per character gives 100, so a cached size of 80
            // triggers a resize.
            int size = info.GetColumnSize() * this.options.GetBytesPerCharacter();
            string cacheType = this.cacheConnection.U(info.GetIsKey(), typeName, cached.GetSize());
            // Types count as matching when the type codes are equal, or when either the
            // connection-mapped type name or the statement's type name starts with the cached type
            // name, ignoring case.
            bool typeMatches = dataType == cached.GetTypeCode() || cacheType.ToLower().StartsWith(cached.GetTypeName().ToLower()) || typeName.ToLower().StartsWith(cached.GetTypeName().ToLower());

            // A type mismatch is only logged at level 1 and never alters the schema. A matching
            // column is queued for resizing only when its type code is 16, its cached size is
            // smaller than the scaled size, and the connection is not ODBC.
            if (!typeMatches)
            {
              this.Log(MessageFormatter.Format("Column {0} datatype '{1}' does not match the datatype found in the cache.", new object[] { column.GetAlias(), typeName }), 1);
            }
            else if (dataType == 16 && cached.GetSize() < size && !isOdbc)
            {
              resizedColumns.Add(column);
              this.Log(MessageFormatter.Format("Column {0} size ({1}) does not match the column size found in the cache ({2}).", new object[] { column.GetAlias(), size, cached.GetSize() }), 1);
            }
          }
        }

        // Statement columns that NameComparer.F does not match to any cached column name are
        // reported as added.
        EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = statement.GetColumns();
        foreach (EvdeFen.Sql.SqlColumn column in columns)
        {
          string alias = column.GetAlias();
          bool found = false;
          for (int index = 0; index < cachedColumns.Count(); index++)
          {
            if (NameComparer.F(cachedColumns.Get(index), alias))
            {
              found = true;
              break;
            }
          }

          if (!found)
          {
            this.Log("The column [" + alias + "] has been added to the schema.", 1);
            addedColumns.Add(column);
          }
        }

        // Cached columns with no matching statement alias are reported as removed, by name only.
        ItemEnumerator<string> cachedEnum = cachedColumns.GetItems();
        try
        {
          while (cachedEnum.MoveNext())
          {
            string cachedName = cachedEnum.Current;
            bool found = false;
            foreach (EvdeFen.Sql.SqlColumn column in columns)
            {
              if (NameComparer.F(cachedName, column.GetAlias()))
              {
                found = true;
                break;
              }
            }

            if (!found)
            {
              this.Log("The column [" + cachedName + "] is no longer a part of the schema.", 1);
              removedColumns.Add(cachedName);
            }
          }
        }
        finally
        {
          if (cachedEnum != null) ((IDisposable)cachedEnum).Dispose();
        }
      }
      finally
      {
        ReleaseConnection();
      }

      if (addedColumns.Count() > 0)
      {
        return 1;
      }
      else if (removedColumns.Count() > 0)
      {
        return -1;
      }

      return 0;
    }

    private void DropColumn(EvdeFen.Sql.SqlTable table, string column)
    {
      // A drop passes a null type, which the string concatenation turns into an empty string, so
      // the command ends with a trailing space.
      this.AlterColumn(table, column, (string)null, true);
    }

    private void AddColumn(EvdeFen.Sql.SqlTable table, string column, string columnType)
    {
      this.AlterColumn(table, column, columnType, false);
    }

    private void AlterColumn(EvdeFen.Sql.SqlTable table, string column, string columnType, bool drop)
    {
      // For example, dropping column c from table t gives "ALTER TABLE t DROP COLUMN c ", and
      // adding c with type T gives "ALTER TABLE t ADD c T".
      string action = drop ? " DROP COLUMN " : " ADD ";
      string sqlCommand = "ALTER TABLE " + this.cacheConnection.UU(table) + action + this.cacheConnection.B(column) + " " + columnType;

      // The static lock serializes this across all instances, and the connection reference is
      // opened and released inside the lock.
      lock (CacheDataAccess.syncRoot)
      {
        this.OpenConnection();
        try
        {
          this.ExecuteCommand(sqlCommand, null);
        }
        finally
        {
          ReleaseConnection();
        }
      }
    }

    private void ModifyColumn(EvdeFen.Sql.SqlTable table, string column, string columnType)
    {
      // The syntax depends on the connection's provider: SQL Server and SQLite give "ALTER TABLE t
      // ALTER COLUMN c T", MySQL gives "ALTER TABLE t ALTER COLUMN c TYPE T", Oracle gives "ALTER
      // TABLE t MODIFY c T", and any other provider gives "ALTER TABLE t MODIFY COLUMN c T".
      SchemaXmlBuilder sqlCommand = new SchemaXmlBuilder("ALTER TABLE ");
      sqlCommand.Append(this.cacheConnection.UU(table));

      ProviderBase dialect = this.cacheConnection.k();
      if (dialect is SqlServerProvider || dialect is MySqlProvider || dialect is SqliteProvider)
      {
        sqlCommand.Append(" ALTER");
      }
      else
      {
        sqlCommand.Append(" MODIFY");
      }
      sqlCommand.Append(dialect is OracleProvider ? " " : " COLUMN ");
      sqlCommand.Append(this.cacheConnection.B(column));
      if (dialect is MySqlProvider)
      {
        sqlCommand.Append(" TYPE");
      }
      sqlCommand.Append(" ");
      sqlCommand.Append(columnType);

      lock (CacheDataAccess.syncRoot)
      {
        this.OpenConnection();
        try
        {
          this.ExecuteCommandWithLevel(sqlCommand.ToString(), null, 2);
        }
        finally
        {
          ReleaseConnection();
        }
      }
    }

    public void DropTable(EvdeFen.Sql.SqlTable table) {
      // Dropping a table that does not exist is a no-op; TableExists nests its own open and
      // release inside this method's reference.
      lock (CacheDataAccess.syncRoot)
      {
        this.OpenConnection();
        try
        {
          if (this.TableExists(table))
          {
            this.ExecuteCommand("DROP TABLE " + this.cacheConnection.UU(table), null);
          }
        }
        finally
        {
          ReleaseConnection();
        }
      }
    }

    public void ClearTable()
    {
      // Requires an active session and deletes every row of the session's table, leaving its
      // schema in place.
      this.EnsureChangeSet();
      
      string sqlCommand = StringHelper.sQ("DELETE FROM {0}", new string[] { this.cacheConnection.UU(this.currentTable) });

      this.ExecuteCommand(sqlCommand, new ParameterList<CacheParameter>());
    }

    /// <summary>
    /// Row writes and ClearTable are rejected outside BeginCache/EndCaching, because only then is
    /// currentTable set.
    /// </summary>
    private void EnsureChangeSet()
    {
      if (this.currentTable == null)
      {
        throw CacheErrors.Q("EnsureChangeSetException", "Can only modify cache while in a changeset that is active", new object[] {});
      }
    }

    /// <summary>
    /// Commits in batches when a positive counter is configured and autoSubmit is off. With a
    /// counter of 3, the first three rows raise pendingChanges to 3; the fourth call commits those
    /// rows, resets the count to 0 and then counts itself as 1.
    /// </summary>
    private void SubmitBatchIfNeeded()
    {
      if (!this.autoSubmit && this.options.GetCounter() > 0)
      {
        if (this.pendingChanges >= this.options.GetCounter())
        {
          this.cacheConnection.a();
          this.Log("Submitting Transaction: ", 2);

          // After the intermediate commit, I(false) is called again, the same call
          // BeginCacheWithSchema makes, before the next batch of rows.
          this.cacheConnection.I(false);
          this.pendingChanges = 0;
        }
        ++this.pendingChanges;
      }
    }

    public void InsertRecords(EvdeFen.Sql.IResultSet row)
    {
      this.EnsureChangeSet();
      this.SubmitBatchIfNeeded();
      // The builder must produce the command before GetResults is called, because GetResults
      // returns the parameter values for the command just built.
      System.Data.Common.DbCommand cmd = this.commandBuilder.GetInsertCommand(row);
      ParameterList<CacheParameter> parms = this.commandBuilder.GetResults();
      this.ExecutePreparedCommand(cmd, this.commandBuilder.GetInsertText(), parms);
    }

    public void UpdateRecords(EvdeFen.Sql.IResultSet row)
    {
      this.EnsureChangeSet();
      this.SubmitBatchIfNeeded();
      System.Data.Common.DbCommand cmd = this.commandBuilder.GetUpdateCommand(row);
      ParameterList<CacheParameter> parms = this.commandBuilder.GetResults();
      this.ExecutePreparedCommand(cmd, this.commandBuilder.GetUpdateText(), parms);
    }

    /// <summary>
    /// Returns false without querying when the builder has no select command or primary keys are
    /// not enforced, so SaveChanges then always inserts. The lookup is logged at level 5.
    /// </summary>
    private bool RecordExists(EvdeFen.Sql.IResultSet row)
    {
      System.Data.Common.DbCommand cmd = this.commandBuilder.GetSelectCommand(row);
      if (cmd == null || !this.options.GetEnforcePrimaryKeys())
      {
        return false;
      }
      ParameterList<CacheParameter> parms = this.commandBuilder.GetResults();
      this.ExecutePreparedReader(cmd, this.commandBuilder.GetSelectText(), System.Data.CommandBehavior.Default, parms, 5);
      return this.cacheConnection.Q();
    }

    /// <summary>
    /// When the builder reports HasUpdatedRows, the update runs as a reader, Q() gives the result,
    /// and 1 or 0 is returned after o(); otherwise the update runs as a command and returns the
    /// connection's count.
    /// </summary>
    private int UpdateRecord(EvdeFen.Sql.IResultSet row)
    {
      this.EnsureChangeSet();
      this.SubmitBatchIfNeeded();
      System.Data.Common.DbCommand cmd = this.commandBuilder.GetUpdateCommand(row);
      ParameterList<CacheParameter> parms = this.commandBuilder.GetResults();

      if (this.commandBuilder.HasUpdatedRows())
      {
        this.ExecutePreparedReader(cmd, this.commandBuilder.GetUpdateText(), System.Data.CommandBehavior.Default, parms);
        bool result = this.cacheConnection.Q();
        this.cacheConnection.o();
        return result ? 1 : 0;
      }

      return this.ExecutePreparedCommand(cmd, this.commandBuilder.GetUpdateText(), parms);
    }

    public virtual string NormalizeQuery(EvdeFen.Sql.SqlParser parser)
    {
      // Produces the same normalized text that ExecuteQuery runs.
      string ret = this.cacheConnection.d(parser);
      return ret;
    }

    /// <summary>
    /// The rename command text comes from the connection, so its syntax follows the connection's
    /// dialect.
    /// </summary>
    public void RenameTable(EvdeFen.Sql.SqlTable source, EvdeFen.Sql.SqlTable target)
    {
      this.OpenConnection();

      try
      {
        string sqlCommand = this.cacheConnection.d(source, target);
        this.ExecuteCommand(sqlCommand, null);
      }
      finally
      {
        this.ReleaseConnection();
      }
    }

    /// <summary>
    /// An upsert: an existing row is updated and a missing row is inserted. The lookup itself is
    /// not counted as a batch change; only the write that follows it is.
    /// </summary>
    public void SaveChanges(EvdeFen.Sql.IResultSet row)
    {
      this.EnsureChangeSet();

      if (this.RecordExists(row))
      {
        this.UpdateRecord(row);
      }
      else {
        this.InsertRecords(row);
      }
    }

    /// <summary>
    /// Counts tables whose lower-cased name starts with "asys_table"; CreateSystemTables makes
    /// asys_tables and asys_tablecolumns, so two matches are needed. Any error is reported as
    /// false.
    /// </summary>
    public bool HasUserTables()
    {
      string[] tableList;

      try
      {
        OpenConnection();

        tableList = this.cacheConnection.UY(this.cacheSchema);

        int count = 0;
        for (int i = 0; i < tableList.Length; i++)
        {
          string table = tableList[i];
          if (table.ToLower().StartsWith("asys_table"))
          {
            count++;
          }
        }

        if (count >= 2)
        {
          return true;
        }
      }
      catch (Exception) { }
      finally
      {
        ReleaseConnection();
      }

      return false;
    }

    /// <summary>
    /// Creates all six metadata tables while holding a single connection reference; each one is
    /// dropped and recreated, so existing metadata rows are lost.
    /// </summary>
    public void CreateSystemTables()
    {
      OpenConnection();

      try
      {
        CreateTablesTable();
        this.CreateTableColumnsTable();
        CreateProceduresTable();
        CreateProcedureParametersTable();
        this.CreateConstraintsTable();
        CreateConstraintColumnsTable();
      }
      finally
      {
        ReleaseConnection();
      }
    }

    /// <summary>
    /// The columns array alternates name and type, so it must have an even length; for example, {
    /// "Id", T, "Name", U } gives "CREATE TABLE x (Id T, Name U, PRIMARY KEY (Id))". An existing
    /// table of the same name is dropped first.
    /// </summary>
    private void CreateSystemTable(string tableName, string[] columns, string primaryKey)
    {
      OpenConnection();

      try
      {
        ParameterList<CacheParameter> _params = new ParameterList<CacheParameter>();
        
        /* Delete table if it already exists */
        if (this.TableExists(new EvdeFen.Sql.SqlTable(tableName)))
        {
          this.ExecuteCommand("DROP TABLE " + this.cacheConnection.Uq(tableName), _params);
        }

        /* Create table */
        SchemaXmlBuilder sqlCommand = new SchemaXmlBuilder("CREATE TABLE ");
        sqlCommand.Append(this.cacheConnection.Uq(tableName)).Append(" (");
        for (int index = 0; index < columns.Length; index += 2)
        {
          if (index > 0)
          {
            sqlCommand.Append(", ");
          }
          sqlCommand.Append(ResultSetHelper.QuoteIdentifier(this.cacheConnection, columns[index])).Append(" ").Append(columns[index + 1]);
        }
        sqlCommand.Append(", PRIMARY KEY (").Append(ResultSetHelper.QuoteIdentifier(this.cacheConnection, primaryKey)).Append("))");

        this.Log("Running command: " + sqlCommand.ToString(), 2);
        
        this.ExecuteCommand(sqlCommand.ToString(), _params);

        this.Log("Command completed successfully: " + sqlCommand.ToString(), 2);
      }
      finally
      {
        ReleaseConnection();
      }
    }

    private void CreateConstraintColumnsTable()
    {
      string vc200 = this.cacheConnection.a("string", 200);
      
      // The primary key here is ConstraintId rather than Id, so this table holds one row per
      // constraint id.
      this.CreateSystemTable("asys_constraintcolumns", new string[] { 
        "Id", vc200, 
        "ConstraintId", vc200, 
        "ColumnId", vc200 
      }, "ConstraintId");
    }

    private void CreateConstraintsTable()
    {
      string vc200 = this.cacheConnection.a("string", 200);
      string vc40 = this.cacheConnection.a("string", 40);
      
      this.CreateSystemTable("asys_constraints", new string[] { 
        "Id", vc200, 
        "TableName", vc200, 
        "ConstraintName", vc200, 
        "ConstraintType", vc40
      }, "Id");
    }

    private void CreateProcedureParametersTable()
    {
      string vc200 = this.cacheConnection.a("string", 200);
      string vc10 = this.cacheConnection.a("string", 10);
      // The int type is requested with size 0.
      string vc0 = this.cacheConnection.a("int", 0);
      
      this.CreateSystemTable("asys_procedureparameters", new string[] { 
        "Id", vc200, 
        "ParentId", vc200, 
        "CatalogName", vc200, 
        "SchemaName", vc200,
        "ProcedureName", vc200,
        "ParameterName", vc200, 
        "Ordinal", vc0, 
        "Direction", vc10, 
        "DataType", vc200, 
        "Scale", vc0 
      }, "Id");
    }

    private void CreateProceduresTable()
    {
      string vc200 = this.cacheConnection.a("string", 200);
      
      this.CreateSystemTable("asys_procedures", new string[] { 
        "Id", vc200, 
        "CatalogName", vc200, 
        "SchemaName", vc200, 
        "ProcedureName", vc200, 
        "ProcedureType", vc200
      }, "Id");
    }

    private void CreateTableColumnsTable()
    {
      string vc200 = this.cacheConnection.a("string", 200);
      string vc0 = this.cacheConnection.a("int", 0);
      
      this.CreateSystemTable("asys_tablecolumns", new string[] { 
        "Id", vc200, 
        "ParentId", vc200, 
        "CatalogName", vc200, 
        "SchemaName", vc200, 
        "ColumnName", vc200, 
        "Ordinal", vc0,
        "IsNullable", vc0,
        "DataType", vc200,
        "IsDbGenerated", vc0, 
        "IsOwnedByDB", vc0, 
        "Scale", vc0 
      }, "Id");
    }

    private void CreateTablesTable()
    {
      string vc200 = this.cacheConnection.a("string", 200);
      
      this.CreateSystemTable("asys_tables", new string[] { 
        "Id", vc200, 
        "TableName", vc200, 
        "TableType", vc200, 
        "CatalogName", vc200, 
        "SchemaName", vc200
      }, "Id");
    }

    /// <summary>
    /// Writes the table row, then one row per column, then the key constraints. Each helper takes
    /// its own nested connection reference inside this one.
    /// </summary>
    public void WriteTableMetadata(string catalog, string schema, string table, bool isView, ColumnInfoList columns)
    {
      try
      {
        this.OpenConnection();

        this.WriteTableEntry(catalog, schema, table, isView ? "VIEW" : "TABLE");

        for (int col = 0; col < columns.Count(); ++col)
        {
          this.WriteColumnMetadata(table, columns, col);
        }

        this.WriteConstraints(table, columns);
      }
      finally
      {
        this.ReleaseConnection();
      }
    }

    /// <summary>
    /// Prefixes a name with the connection's parameter marker, so the INSERT texts below use that
    /// dialect's placeholder syntax.
    /// </summary>
    private string ParameterName(string name)
    {
      string p = this.cacheConnection.Su();
      return p + name;
    }

    /// <summary>
    /// For each key column, one constraint row and one constraint-column row are inserted; table
    /// orders with key column id gives the id "pk_orders_id", used as both the Id and the
    /// ConstraintName.
    /// </summary>
    private void WriteConstraints(string table, ColumnInfoList columns)
    {
      this.OpenConnection();

      try
      {
        for (int n = 0; n < columns.Count(); ++n)
        {
          if (columns.IsKeyAt(n))
          {
            string unqColumn = columns.GetColumnNameAt(n);
            string sql = "INSERT INTO asys_constraints VALUES (" + ParameterName("p0") + "," + ParameterName("p1") + "," + ParameterName("p2") + ",'PRIMARY KEY')";
            ParameterList<CacheParameter> vals = new ParameterList<CacheParameter>();
            string ConstraintObjectId = "pk_" + table + "_" + unqColumn;
            vals.Add(new CacheParameter(CacheConnection.M, ConstraintObjectId));
            vals.Add(new CacheParameter(CacheConnection.M, table));
            vals.Add(new CacheParameter(CacheConnection.M, ConstraintObjectId));
            this.ExecuteCommand(sql, vals);

            vals.Clear();
            // Both Id and ConstraintId hold the constraint id; ColumnId is built the same way as
            // the Id in asys_tablecolumns, which links the two rows.
            sql = "INSERT INTO asys_constraintcolumns VALUES (" + ParameterName("p0") + "," + ParameterName("p1") + "," + ParameterName("p2") + ")";
            vals.Add(new CacheParameter(CacheConnection.M, ConstraintObjectId));
            vals.Add(new CacheParameter(CacheConnection.M, ConstraintObjectId));
            vals.Add(new CacheParameter(CacheConnection.M, BuildId(new string[] { columns.GetCatalogNameAt(n), columns.GetSchemaNameAt(n), columns.GetTableNameAt(n), columns.GetColumnNameAt(n) })));
            this.ExecuteCommand(sql, vals);
          }
        }
      }
      finally
      {
        ReleaseConnection();
      }
    }

    /// <summary>
    /// The eleven placeholders follow the asys_tablecolumns column order: Id, ParentId,
    /// CatalogName, SchemaName, ColumnName, Ordinal, IsNullable, DataType, IsDbGenerated,
    /// IsOwnedByDB and Scale.
    /// </summary>
    private void WriteColumnMetadata(string table, ColumnInfoList columns, int index)
    {
      this.OpenConnection();

      try
      {
        string sql = "INSERT INTO asys_tablecolumns VALUES (" + ParameterName("p0") + "," + ParameterName("p1") + "," + ParameterName("p2") + "," + ParameterName("p3") + "," + ParameterName("p4") + "," + ParameterName("p5") + "," + ParameterName("p6") + "," + ParameterName("p7") + "," + ParameterName("p8") + "," + ParameterName("p9") + "," + ParameterName("p10") + ")";
        
        string dt = columns.GetDataTypeNameAt(index);
        string lower_dt = dt.ToLower();
        // The renamed type is passed only to ColumnInfoFactory.C for the Scale value; the DataType
        // value is produced separately by ColumnTypeMapper.W.
        if (lower_dt.Equals("bool")) dt = "boolean";
        if (lower_dt.Equals("decimal")) dt = "double";

        ParameterList<CacheParameter> vals = new ParameterList<CacheParameter>();

        // ParentId is built like the asys_tables Id (catalog, schema, table), so the rows link
        // when the column list's names equal the arguments given to WriteTableMetadata.
        vals.Add(new CacheParameter(CacheConnection.M, BuildId(new string[] { columns.GetCatalogNameAt(index), columns.GetSchemaNameAt(index), columns.GetTableNameAt(index), columns.GetColumnNameAt(index) })));
        vals.Add(new CacheParameter(CacheConnection.M, BuildId(new string[] { columns.GetCatalogNameAt(index), columns.GetSchemaNameAt(index), columns.GetTableNameAt(index) })));
        vals.Add(new CacheParameter(CacheConnection.M, columns.GetCatalogNameAt(index)));
        vals.Add(new CacheParameter(CacheConnection.M, columns.GetSchemaNameAt(index)));
        vals.Add(new CacheParameter(CacheConnection.M, columns.GetColumnNameAt(index)));
        vals.Add(new CacheParameter(CacheConnection.atg, columns.GetOrdinalAt(index)));
        vals.Add(new CacheParameter(CacheConnection.atg, columns.IsNullableAt(index)));
        vals.Add(new CacheParameter(CacheConnection.M, ColumnTypeMapper.W(columns.Add(index), "varchar")));
        vals.Add(new CacheParameter(CacheConnection.atg, IsGenerated(index, columns)));
        vals.Add(new CacheParameter(CacheConnection.atg, columns.IsOwnedByDbAt(index)));
        vals.Add(new CacheParameter(CacheConnection.atg, ColumnInfoFactory.C(dt)));

        this.ExecuteCommand(sql, vals);
      }
      finally
      {
        ReleaseConnection();
      }
    }

    private void WriteTableEntry(string catalog, string schema, string table, string tableType)
    {
      this.OpenConnection();

      try
      {
        string sql = "INSERT INTO asys_tables VALUES (" + ParameterName("p0") + "," + ParameterName("p1") + "," + ParameterName("p2") + "," + ParameterName("p3") + "," + ParameterName("p4") + ")";
        
        ParameterList<CacheParameter> vals = new ParameterList<CacheParameter>();

        string id = BuildId(new string[] { catalog, schema, table });
        vals.Add(new CacheParameter(CacheConnection.M, id));
        vals.Add(new CacheParameter(CacheConnection.M, table));
        vals.Add(new CacheParameter(CacheConnection.M, tableType));
        vals.Add(new CacheParameter(CacheConnection.M, catalog));
        vals.Add(new CacheParameter(CacheConnection.M, schema));
        this.ExecuteCommand(sql, vals);
      }
      finally
      {
        ReleaseConnection();
      }
    }

    /// <summary>
    /// Entries are grouped by the upper-cased s(index) value, and one row is written per key in the
    /// dictionary's key order.
    /// </summary>
    public void WriteProcedureMetadata(string catalog, string schema, string procedure, ProcedureMetadata parameters)
    {
      this.OpenConnection();
      try
      {
        this.WriteProcedureEntry(catalog, schema, procedure, "PROCEDURE");
        CacheDictionary<string, int> readIndex = new CacheDictionary<string, int>();

        for (int index = 0; index < parameters.X(); index++)
        {
          string cur = parameters.s(index).ToUpper();
          if (readIndex.ContainsKey(cur)) {
            int old = parameters.z(readIndex.Get(cur));
            int value = parameters.z(index);
            // A later entry replaces an earlier one only when the earlier z value is 1 and the
            // later is not. For example, the same key at index 0 with z=1 and at index 3 with z=2
            // keeps index 3, which is written as INOUT.
            if (old == 1 && value != 1) {
              readIndex.Put(cur, index);
            }
          }
          else {
            readIndex.Put(cur, index);
          }
        }

        KeyIterator enumer = readIndex.GetKeys();
        while(enumer.HasNext()) {
          string cur = (string)enumer.Next();
          this.WriteProcedureParameter(procedure, parameters, readIndex.Get(cur));
        }
      }
      finally
      {
        this.ReleaseConnection();
      }
    }
    
    /// <summary>
    /// ParentId is built from the v, e and G values in the same way the asys_procedures Id is
    /// built, and Ordinal is bound as the string form of sa(index).
    /// </summary>
    private void WriteProcedureParameter(string procedure, ProcedureMetadata parameters, int index)
    {
      this.OpenConnection();
      try
      {
        string sql = "INSERT INTO asys_procedureparameters VALUES (" + ParameterName("p0") + "," + ParameterName("p1") + "," + ParameterName("p2") + "," + ParameterName("p3") + "," + ParameterName("p4") + "," + ParameterName("p5") + "," + ParameterName("p6") + "," + ParameterName("p7") + "," + ParameterName("p8") + "," + ParameterName("p9") + ")";

        ParameterList<CacheParameter> vals = new ParameterList<CacheParameter>();
        vals.Add(new CacheParameter(CacheConnection.M, parameters.s(index)));
        vals.Add(new CacheParameter(CacheConnection.M, BuildId(new string[] { parameters.v(index), parameters.e(index), parameters.G(index) })));
        vals.Add(new CacheParameter(CacheConnection.M, parameters.v(index)));
        vals.Add(new CacheParameter(CacheConnection.M, parameters.e(index)));
        vals.Add(new CacheParameter(CacheConnection.M, parameters.G(index)));
        vals.Add(new CacheParameter(CacheConnection.M, parameters.U(index)));
        vals.Add(new CacheParameter(CacheConnection.atg, parameters.sa(index) + ""));
        // A z value of 1 is stored as IN and any other value as INOUT.
        vals.Add(new CacheParameter(CacheConnection.M, (parameters.z(index) == 1) ? "IN" : "INOUT"));
        string dataType = parameters.I(index);
        vals.Add(new CacheParameter(CacheConnection.M, dataType));
        vals.Add(new CacheParameter(CacheConnection.atg, ColumnInfoFactory.C(dataType)));
        this.ExecuteCommand(sql, vals);
      }
      finally
      {
        ReleaseConnection();
      }
    }

    private void WriteProcedureEntry(string catalog, string schema, string procedure, string procedureType)
    {
      this.OpenConnection();
      try
      {
        // The placeholder order follows the asys_procedures columns: Id, CatalogName, SchemaName,
        // ProcedureName, ProcedureType.
        string sql = "INSERT INTO asys_procedures VALUES (" + (ParameterName("p0")) + "," + (ParameterName("p1")) + "," + (ParameterName("p2")) + "," + (ParameterName("p3")) + "," + (ParameterName("p4")) + ")";
        ParameterList<CacheParameter> vals = new ParameterList<CacheParameter>();
        string id = BuildId(new string[] { catalog, schema, procedure });
        vals.Add(new CacheParameter(CacheConnection.M, id));
        vals.Add(new CacheParameter(CacheConnection.M, catalog));
        vals.Add(new CacheParameter(CacheConnection.M, schema));
        vals.Add(new CacheParameter(CacheConnection.M, procedure));
        vals.Add(new CacheParameter(CacheConnection.M, procedureType));
        this.ExecuteCommand(sql, vals);
      }
      finally
      {
        ReleaseConnection();
      }
    }

    /// <summary>
    /// When no Logger is set, messages are dropped silently.
    /// </summary>
    public void Log(string message, int level)
    {
      if (Logger != null)
      {
        Logger.hi(message, level);
      }
    }

    /// <summary>
    /// Each non-empty part is wrapped in brackets and null or empty parts are skipped; for example,
    /// { "sales", "", "orders" } gives "[sales][orders]", and all-empty parts give an empty string.
    /// </summary>
    private static string BuildId(string[] parts)
    {
      SchemaXmlBuilder id = new SchemaXmlBuilder();

      for (int i = 0; i < parts.Length; i++)
      {
        if (StringHelper.IsNullOrEmpty(parts[i])) continue;

        id.Append("[").Append(parts[i]).Append("]");
      }

      string result = id.ToString();

      return result;
    }

    /// <summary>
    /// A column counts as generated when it is either database-generated or read-only.
    /// </summary>
    private static bool IsGenerated(int index, ColumnInfoList columns)
    {
      bool isKey = columns.IsReadonlyAt(index);
      bool isAlias = columns.IsDbGeneratedAt(index);

      if (isAlias)
      {
        return true;
      }
      else if (isKey)
      {
        return true;
      }
      else
      {
        return false;
      }
    }
    
    /// <summary>
    /// Keys are lower-cased. For example, column a with alias "O" and column b with no alias,
    /// grouped under the default table "Orders", give { "o": [a], "orders": [b] }. defaultTable
    /// must be non-null whenever any column lacks an alias.
    /// </summary>
    private static CacheDictionary<string, ColumnInfoList> GroupColumnsByTable(ColumnInfoList columns, string defaultTable)
    {
      /* Group the columns by table alias. */
      CacheDictionary<string, ColumnInfoList> ret = new CacheDictionary<string, ColumnInfoList>();

      for (int colIndex = 0; colIndex < columns.Count(); colIndex++)
      {
        EvdeFen.Sql.ColumnInfo col = columns.GetAt(colIndex);

        string tableAlias = col.GetTableAlias();
        if (StringHelper.IsNullOrEmpty(tableAlias))
        {
          tableAlias = defaultTable.ToLower();
        }
        else
        {
          tableAlias = tableAlias.ToLower();
        }

        ColumnInfoList table;
        if (ret.ContainsKey(tableAlias))
        {
          table = ret.Get(tableAlias);
        }
        else
        {
          table = new ColumnInfoList();
          ret.Put(tableAlias, table);
        }

        table.Add(col);
      }

      return ret;
    }
  }
}
