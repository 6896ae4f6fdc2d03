/*
 * Replicates one source table into a cache table, driven by the REPLICATE statement the parser
 * holds. Replicate resolves the source and destination tables and a time-check column, then finds
 * a start point from the sync status store, a MAX query on the cache, a configured start date or a
 * minimum-value query. It copies rows in successive time ranges by wrapping generated SELECTs in
 * cache statements run through ExecuteCacheQuery, saving status after each pass. When no
 * time-check column is found ("*"), the cache table is truncated and reloaded in one pass. Deleted
 * rows are handled before inserts when supported, and a TableSwapper backs up, restores or drops
 * the cache table around reloads and failures.
 */
using System;
using System.Data;

namespace OAuthClient {
  /// <summary>
  /// Works on one parser and one connection; ignoreTolerance is per instance, so SetIgnoreTolerance
  /// must be called before Replicate for it to have any effect.
  /// </summary>
  internal class ReplicateCommand2 {
    /// <summary>
    /// Source-side connection: supplies connection properties, column metadata, the metadata cache
    /// whose flags steer Replicate, and the log sink every method here writes to.
    /// </summary>
    protected internal BaseDataConnection Connection;
    /// <summary>
    /// Cache-side access taken from the connection's metadata cache in the constructor; cache
    /// queries, cache options and every SyncStatusStore go through it.
    /// </summary>
    protected internal CacheDataAccess CacheContext;
    /// <summary>
    /// Expected to already hold a REPLICATE statement: GetReplicate is read on each ReadCache and
    /// Replicate call, and GetOriginal supplies the text written to the log.
    /// </summary>
    protected internal EvdeFen.Sql.SqlParser Parser;

    /// <summary>
    /// When true, Replicate keeps the tolerance check only if both vv() flags are false, and the
    /// CacheProvider requirement is lifted.
    /// </summary>
    private bool ignoreTolerance = false;

    internal ReplicateCommand2(BaseDataConnection connection, EvdeFen.Sql.SqlParser parser) {
      Connection = connection;
      Parser = parser;
      CacheContext = Connection.GetMetadataCache().N();
      // Cache-side messages are routed to the same connection log that this class writes to.
      CacheContext.Logger = Connection;
    }

    public void SetIgnoreTolerance(bool value) {
      ignoreTolerance = value;
    }

    /// <summary>
    /// Resolves the same tables and time-check column as Replicate and returns what GetLastModified
    /// finds, without reading or writing cache data; null for a "*" column or when neither the
    /// status store nor the cache MAX gives a value.
    /// </summary>
    public KeyGenerator ReadCache() {
      EvdeFen.Sql.SqlReplicateStatement statement = Parser.GetReplicate();
      EvdeFen.Sql.SqlTable sourceTable = GetSourceTable(statement);
      EvdeFen.Sql.SqlTable destinationTable = GetDestinationTable(CacheContext, statement);
      string timeCheckColumn = GetTimeCheckColumn(Connection, sourceTable.GetName());
      KeyGenerator lastModified = this.GetLastModified(destinationTable, statement.GetTableName(), timeCheckColumn);

      return lastModified;
    }

    /// <summary>
    /// Runs generated SQL against the cache through a statement from CacheCommandFactory; the
    /// result set is returned open, so each caller is responsible for closing it.
    /// </summary>
    private EvdeFen.Sql.IResultSet ExecuteCacheQuery(
      string cacheKey,
      EvdeFen.Sql.QueryParameterCollection parameters,
      string sql,
      bool isDataLoad) {
      DataStatementBase statement = new CacheCommandFactory().l(Connection, 1, sql);
      EvdeFen.Sql.IResultSet results;

      // The cache key is attached only when it is non-empty and the statement is a
      // CachedStatement; other statements run without a key.
      if (!StringHelper.IsNullOrEmpty(cacheKey) && statement is CachedStatement) {
        ((CachedStatement) statement).SetCacheKey(cacheKey);
      }

      // isDataLoad is passed to the statement context's metadata cache through d() before Execute,
      // so it applies to this execution.
      statement.GetContext().GetMetadataCache().d(isDataLoad);

      if (statement is CachedStatement3) {
        ((CachedStatement3) statement).SetCacheMode(1);
      }

      results = statement.Execute(parameters);

      return results;
    }

    /// <summary>
    /// Replicate uses this answer to choose between treating the run as a first load and continuing
    /// incrementally.
    /// </summary>
    private bool CacheTableExists(EvdeFen.Sql.SqlTable table) {
      bool exists = CacheContext.TableExists(table);

      return exists;
    }

    /// <summary>
    /// Runs COUNT(column) on a cache table and returns the value read. Failures are logged at level
    /// 0 and swallowed, leaving 0, which makes ReplicateDeleted return without running GETDELETED.
    /// </summary>
    private int CountRows(EvdeFen.Sql.SqlTable table, string column) {
      int count = 0;
      EvdeFen.Sql.IResultSet results = null;
      SchemaXmlBuilder log = new SchemaXmlBuilder();
      long start = Timer2.ClockMillis();

      try {
        CacheContext.OpenConnection();

        string sql = BuildCountQuery(table, column);

        log.Append("Executed cache query: " + sql);

        results = CacheContext.ExecuteQuery(
          new EvdeFen.Sql.SQLQuery(EvdeFen.Sql.SqlParser.Parse(sql), 1), null, 0);

        // When several rows come back the last value read is kept; a single aggregate query gives
        // one row.
        while (results.Next()) {
          count = (int) results.GetValue(0, 11);
        }
      }
      catch (System.Exception ex) {
        log.Append("Error: " + StringHelper.MessageOrEmpty(ex));
        Connection.LogMessage(log.ToString(), 0);
      }
      finally {
        // Releasing the connection and closing the results are wrapped separately, so an exception
        // in one does not stop the other or replace the outcome of the try block.
        try {
          CacheContext.ReleaseConnection();
        }
        catch (System.Exception) {}

        if (results != null) {
          try {
            results.Close();
          }
          catch (System.Exception) {}
        }
      }

      long end = Timer2.ClockMillis();

      log.Append(" Success: ");
      log.Append("(").Append(end - start).Append(" ms)");
      Connection.LogMessage(log.ToString(), 1);

      return count;
    }

    /// <summary>
    /// Finds the start of the next incremental range: the checkpoint stored for the table in the
    /// sync status store, or, only when none is stored, the MAX of the time-check column in the
    /// cache table. Returns null for a "*" column, for an empty MAX or when the fallback query
    /// fails.
    /// </summary>
    private KeyGenerator GetLastModified(EvdeFen.Sql.SqlTable table, string tableName, string timeCheckColumn) {
      EvdeFen.Sql.IResultSet results;
      SchemaXmlBuilder log;
      KeyGenerator lastModified;
      long start;
      SyncStatusStore store;

      if (StringHelper2.EqualsIgnoreCase(timeCheckColumn, "*")) {
        return null;
      }

      results = null;
      log = new SchemaXmlBuilder();
      start = Timer2.ClockMillis();
      store = new SyncStatusStore(CacheContext);
      lastModified = store.GetLastModified(table, tableName);

      // The status store's connection is closed before the cache connection is opened for the
      // fallback query.
      store.CloseConnection();

      if (lastModified == null) {
        try {
          CacheContext.OpenConnection();

          string sql = BuildMaxQuery(table, timeCheckColumn);

          log.Append(
            MessageFormatter
              .Format("Executing cache query: [{0}]",
              new object[] {
                sql
              })
          );
          results = CacheContext.ExecuteQuery(
            new EvdeFen.Sql.SQLQuery(EvdeFen.Sql.SqlParser.Parse(sql), 1), null, 0);

          // The single aggregate row is read once; a null MAX leaves lastModified null.
          while (results.Next()) {
            lastModified = (KeyGenerator) results.GetValue(0);
          }
        }
        catch (System.Exception ex) {
          // The space separates the error text from the query text already appended.
          if (log.Length() > 0) {
            log.Append(" ");
          }

          log.Append(
            MessageFormatter.Format("Error: {0}",
              new object[] {
                StringHelper.MessageOrEmpty(ex)
              })
          );
          Connection.LogMessage(log.ToString(), 0);
        }
        finally {
          if (results != null) {
            try {
              results.Close();
            }
            catch (System.Exception) {}
          }

          try {
            CacheContext.ReleaseConnection();
          }
          catch (System.Exception) {}
        }
      }

      // The elapsed-time line is logged at level 1 in every case that reaches here, whether the
      // value came from the store, the query or a failed query.
      long end = Timer2.ClockMillis();
      SchemaXmlBuilder builder = log.Append(" ");
      string format = "Success: ({0} ms).";
      object[] args = new object[] {
        end - start
      };

      builder.Append(MessageFormatter.Format(format, args));
      Connection.LogMessage(log.ToString(), 1);

      // Any non-null result is passed through v() with the negated clock skew interval before it
      // is returned, so ReadCache and Replicate both receive the adjusted value, not the stored
      // one.
      if (lastModified != null) {
        lastModified.v(-CacheContext.GetOptions().GetClockSkewInterval());
      }

      return lastModified;
    }

    /// <summary>
    /// Runs the configured minFunction over the time-check column of the source table and parses
    /// the first value through KeyGenerator.e. Null is returned for a "*" column, a result without
    /// exactly one column, no rows, or any exception, and Replicate then proceeds without a start
    /// point.
    /// </summary>
    private KeyGenerator GetMinimumValue(
      string cacheKey,
      EvdeFen.Sql.SqlTable table,
      string timeCheckColumn,
      string minFunction) {
      string sql;
      EvdeFen.Sql.IResultSet results;

      if (StringHelper2.EqualsIgnoreCase(timeCheckColumn, "*")) {
        return null;
      }

      sql = BuildMinQuery(table, minFunction, timeCheckColumn);
      results = null;

      try {
        results = this.ExecuteCacheQuery(cacheKey, null, sql, false);

        if (results.GetColumnCount() == 1) {
          while (results.Next()) {
            // Concatenating with "" turns a null value into an empty string before parsing; a
            // parse failure is caught below and ends in null.
            return KeyGenerator.e(results.GetValue(0) + "");
          }
        }
      }
      catch (System.Exception) {
      }
      finally {
        if (results != null) {
          try {
            results.Close();
          }
          catch (System.Exception) {}
        }
      }

      return null;
    }

    /// <summary>
    /// Replicates deletions into the cache with a GETDELETED statement on the source, bounded below
    /// by startTime, and returns the rows-affected count. Returns 0 without querying when there is
    /// no start point or CountRows gives 0 for the cache table.
    /// </summary>
    private int ReplicateDeleted(
      string cacheKey,
      EvdeFen.Sql.SqlTable sourceTable,
      EvdeFen.Sql.SqlTable destinationTable,
      string timeCheckColumn,
      KeyGenerator startTime) {
      KeyGenerator since;
      KeyGenerator limit;
      string sql;
      EvdeFen.Sql.IResultSet results;
      int deletedCount;
      System.Exception error;
      bool ignoreErrors;

      if (startTime == null) {
        return 0;
      }

      if (CountRows(destinationTable, timeCheckColumn) <= 0) {
        return 0;
      }

      // since is a fresh copy, so the clamp below never alters the caller's startTime.
      since = new KeyGenerator(startTime.hG());
      limit = KeyGenerator.F();

      // limit starts from KeyGenerator.F() and is passed through L(-28).
      limit.L(-28);

      // When k() reports since as lower than limit, limit becomes the lower bound instead.
      if (since.k(limit) < 0) {
        since = limit;
      }

      sql = BuildGetDeletedQuery(destinationTable, sourceTable, timeCheckColumn, since);
      results = null;
      deletedCount = 0;

      try {
        results = this.ExecuteCacheQuery(cacheKey, null, sql, false);
        deletedCount = results.GetRowsAffected();
      }
      catch (System.Exception ex) {
        error = ex;

        // An error is tolerated when the ReplicateIgnoreDeletedErrors connection property or the
        // IgnoreDeletedErrors cache option is true; a warning is logged and deletedCount stays 0.
        // Otherwise the exception propagates out of Replicate.
        ignoreErrors =
          StringHelper
            .ToBool(Connection.GetConnectionProperty("ReplicateIgnoreDeletedErrors"),
          false) ||
          CacheContext.GetOptions().GetIgnoreDeletedErrors();

        if (!ignoreErrors) {
          throw error;
        } else {
          Connection.LogMessage(MessageFormatter.Format("Warning: ReplicateIgnoreDeletedErrors is set to true, an error occured in GETDELETED but was ignored.", new object[0]), 1);
        }
      }
      finally {
        if (results != null) {
          try {
            results.Close();
          }
          catch (System.Exception) {}
        }
      }

      return deletedCount;
    }

    /// <summary>
    /// Splits a wide source table into several SELECTs of at most maxColumns columns, each
    /// repeating all key columns, and runs each through ReplicateRange over the same time range
    /// with isDataLoad true. Replicate uses it when the cache connection's k() is a SqliteProvider.
    /// </summary>
    private int ReplicateInChunks(
      string cacheKey,
      EvdeFen.Sql.SqlTable sourceTable,
      EvdeFen.Sql.SqlTable destinationTable,
      string timeCheckColumn,
      KeyGenerator startTime,
      KeyGenerator endTime,
      bool inclusiveStart,
      bool isDataLoad) {
      // A schema-only cache statement over SELECT * from the source runs first, before any partial
      // column set is written to the destination.
      string schemaSql = BuildSchemaQuery(destinationTable, sourceTable);

      this.ExecuteCacheQuery(cacheKey, null, schemaSql, isDataLoad);

      // With keyCount key columns, each chunk holds every key plus up to maxColumns - keyCount
      // other columns.
      int maxColumns = 126;
      int rowsAffected = 0;
      int keyCount = 0;
      CacheDictionary<string, ColumnInfoList> tables = new CacheDictionary<string, ColumnInfoList>();
      ColumnInfoList columns =
        ConnectionHelpers.CreateColumnList(Connection, sourceTable.GetCatalog(), sourceTable.GetSchema(), sourceTable.GetName());

      tables.Put(sourceTable.GetName().ToLower(), columns);

      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> keyColumns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> otherColumns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();

      for (int index = 0; index < columns.Count(); index++) {
        EvdeFen.Sql.ColumnInfo column = columns.GetColumn(index);
        // A non-key column is dropped when its ISPSEUDOCOLUMN info is non-empty and not "true"
        // ignoring case; key columns are kept regardless of that info.
        bool skipColumn =
          !StringHelper.IsNullOrEmpty(column.GetExtraInfo("ISPSEUDOCOLUMN")) &&
          !column.GetExtraInfo("ISPSEUDOCOLUMN").ToLower().Equals("true");

        if (column.GetIsKey()) {
          keyColumns.Add(new EvdeFen.Sql.SqlGeneralColumn(column.GetColumnName()));

          keyCount++;
        }
        else if (!skipColumn) {
          otherColumns.Add(new EvdeFen.Sql.SqlGeneralColumn(column.GetColumnName()));
        }
      }

      // A keyless table with more than maxColumns columns is rejected; a keyless table of up to
      // 126 columns is chunked like any other.
      if (keyColumns.Size() == 0 && columns.Count() > maxColumns) {
        throw new System.Exception("This table cannot be replicated");
      }

      ParameterList<EvdeFen.Sql.SqlQueryStatement> queries = new ParameterList<EvdeFen.Sql.SqlQueryStatement>();
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> chunk = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
      bool storesUpperCase = CacheContext.GetCacheConnection().Sp();

      for (int index = 0; index < otherColumns.Size(); index++) {
        // step cycles from 0 to maxColumns - keyCount - 1. Example: 2 keys and 300 other columns
        // give a capacity of 124, so chunks close at indices 123, 247 and 299, yielding queries of
        // 126, 126 and 54 columns.
        int step = index % (maxColumns - keyCount);

        // Every new chunk begins with all key columns.
        if (chunk.Size() == 0) {
          for (int key = 0; key < keyColumns.Size(); key++) {
            chunk.Add(keyColumns.Get(key));
          }
        }

        chunk.Add(otherColumns.Get(index));

        // A chunk closes when it is full or the last column has been added, so a partial final
        // chunk is still queried.
        if ((step == (maxColumns - keyCount - 1)) ||
          (index == (otherColumns.Size() - 1))) {
          EvdeFen.Sql.SqlQueryStatement chunkQuery = BuildSelectQuery(tables, sourceTable, chunk, CacheContext.GetCacheConnection().Sh(), CacheContext.GetOptions(), storesUpperCase);
          queries.Add(chunkQuery);
          chunk.Clear();
        }
      }

      // If the table has no non-key columns, no query is built, the loop does not run and 0 is
      // returned.
      ItemEnumerator<EvdeFen.Sql.SqlQueryStatement> enumerator = queries.GetItems();

      try {
        while (enumerator.MoveNext()) {
          EvdeFen.Sql.SqlQueryStatement query = enumerator.Current;

          rowsAffected = this.ReplicateRange(cacheKey, destinationTable, timeCheckColumn, startTime, endTime, inclusiveStart, true, query);
        }
      }
      finally {
        if (enumerator != null) {
          ((System.IDisposable) enumerator).Dispose();
        }
      }

      return rowsAffected;
    }

    /// <summary>
    /// Copies the rows of query whose time-check column falls in the given range into
    /// destinationTable by wrapping a filtered copy of the query in a cache statement, and returns
    /// the rows-affected count that execution reports.
    /// </summary>
    private int ReplicateRange(
      string cacheKey,
      EvdeFen.Sql.SqlTable destinationTable,
      string timeCheckColumn,
      KeyGenerator startTime,
      KeyGenerator endTime,
      bool inclusiveStart,
      bool isDataLoad,
      EvdeFen.Sql.SqlQueryStatement query) {
      EvdeFen.Sql.SqlCacheStatement cacheStatement = new EvdeFen.Sql.SqlCacheStatement(null);

      if (CacheContext.GetOptions().GetUseTempTable()) {
        cacheStatement.SetUseTempTable(true);
      }

      cacheStatement.SetTable(destinationTable);

      // The query is cloned so the criteria set here do not build up on selectQuery, which
      // Replicate passes again on every loop pass.
      EvdeFen.Sql.SqlSelectStatement select = (EvdeFen.Sql.SqlSelectStatement) query.Clone();
      EvdeFen.Sql.QueryParameterCollection parameters = null;
      EvdeFen.Sql.SqlCriteria lowerBound = null;
      EvdeFen.Sql.SqlCriteria upperBound = null;

      // Lower bound is >= @p1 when inclusiveStart is true, otherwise > @p1; upper bound is <= @p2.
      // Example: start T1, end T2, exclusive start gives column > T1 AND column <= T2, so two
      // passes sharing T2 do not both copy a row stamped T2.
      if ((startTime != null) || (endTime != null)) {
        // When convertdatetimetogmt is true, each bound value is passed through U() before
        // binding.
        bool convertToGmt = Connection.GetBoolConnectionProperty("convertdatetimetogmt", false);

        parameters = new EvdeFen.Sql.QueryParameterCollection();

        if (startTime != null) {
          if (inclusiveStart) {
            lowerBound =
              new EvdeFen.Sql.SqlCriteria(
                new EvdeFen.Sql.SqlGeneralColumn(timeCheckColumn),
                EvdeFen.Sql.ComparisonType.BIGGER_EQUAL,
                new EvdeFen.Sql.SqlValueExpression("@p1")
              );
          }
          else {
            lowerBound =
              new EvdeFen.Sql.SqlCriteria(
                new EvdeFen.Sql.SqlGeneralColumn(timeCheckColumn),
                EvdeFen.Sql.ComparisonType.BIGGER,
                new EvdeFen.Sql.SqlValueExpression("@p1")
              );
          }

          parameters
            .Add(
            new EvdeFen.Sql.QueryParameter(
              "@p1",
              6,
              convertToGmt ? startTime.U() : startTime
            )
          );
        }

        // The upper bound is added only with both ends present; an endTime without a startTime
        // leaves the query unfiltered.
        if (startTime != null && endTime != null) {
          string parameterName = "@p2";

          upperBound =
            new EvdeFen.Sql.SqlCriteria(
              new EvdeFen.Sql.SqlGeneralColumn(timeCheckColumn),
              EvdeFen.Sql.ComparisonType.SMALLER_EQUAL,
              new EvdeFen.Sql.SqlValueExpression(parameterName)
            );

          parameters
            .Add(
            new EvdeFen.Sql.QueryParameter(
              parameterName,
              6,
              convertToGmt ? endTime.U() : endTime
            )
          );
        }
      }

      if ((lowerBound != null) && (upperBound != null)) {
        select
          .SetCriteria(
          new EvdeFen.Sql.SqlCondition(
            lowerBound,
            EvdeFen.Sql.SqlLogicalOperator.And,
            upperBound
          )
        );
      }
      else if (lowerBound != null) {
        select.SetCriteria(lowerBound);
      }
      else if (upperBound != null) {
        select.SetCriteria(upperBound);
      }

      cacheStatement.SetCacheStatement(select);

      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();

      builder.SetStatement(cacheStatement);

      // parameters stays null when neither bound was built.
      EvdeFen.Sql.IResultSet results = this.ExecuteCacheQuery(cacheKey, parameters, builder.Build(), isDataLoad);

      // The result set is closed even if reading the count throws.
      try {
        int rows = results.GetRowsAffected();

        return rows;
      }
      finally {
        results.Close();
      }
    }

    /// <summary>
    /// Issues a schema-only cache statement for query against destinationTable ahead of any data
    /// copy. The table is truncated when WithTruncate is set or there is no time-check column, so a
    /// "*" table is fully reloaded on each run.
    /// </summary>
    private void CreateCacheSchema(
      string cacheKey,
      EvdeFen.Sql.SqlReplicateStatement statement,
      EvdeFen.Sql.SqlTable destinationTable,
      EvdeFen.Sql.SqlQueryStatement query,
      string timeCheckColumn) {
      EvdeFen.Sql.SqlCacheStatement cacheStatement = new EvdeFen.Sql.SqlCacheStatement(null);

      bool keepSchema = statement != null && statement.IsKeepSchema();

      bool alterSchema =
        (statement != null && statement.IsAlterSchema()) ||
        CacheContext.GetOptions().GetAlterSchema();

      // keepSchema takes precedence: when both keep and alter are requested only SetKeepSchema is
      // applied, and without an alter request the schema is also kept.
      if (keepSchema || !alterSchema) {
        cacheStatement.SetKeepSchema(true);
      }
      else {
        cacheStatement.SetAlterSchema(true);
      }

      cacheStatement.SetSchemaOnly(true);

      if (CacheContext.GetOptions().GetDropExisting()) {
        cacheStatement.SetDropExisting(true);
      }

      if (CacheContext.GetOptions().GetWithTruncate() || (timeCheckColumn == null || timeCheckColumn.Equals("*"))) {
        cacheStatement.SetTruncate(true);
      }

      cacheStatement.SetTable(destinationTable);
      cacheStatement.SetCacheStatement(query);

      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();

      builder.SetStatement(cacheStatement);

      this.ExecuteCacheQuery(cacheKey, null, builder.Build(), false);
    }

    /// <summary>
    /// Runs one REPLICATE and returns a CountResultSet with the total rows inserted or updated. A
    /// tolerance skip or ReplicateBusyException returns a zero count; any other exception saves an
    /// error status, restores the table and is rethrown.
    /// </summary>
    public CachedResultSetBase Replicate(string cacheKey) {
      KeyGenerator now = KeyGenerator.F();
      KeyGenerator checkpoint = null;
      // tolerance is the clock skew interval plus CacheTolerance (600 when unset). It is reset to
      // 0 unless ignoreTolerance is true and both vv() flags U() and d() are false; example: skew
      // 0, property unset, flag set, both false keeps 600.
      int tolerance = CacheContext.GetOptions().GetClockSkewInterval() + Connection.GetIntConnectionProperty("CacheTolerance", 600);

      if (!(ignoreTolerance &&
          !Connection.GetMetadataCache().vv().U() &&
          !Connection.GetMetadataCache().vv().d()
        )) {
        tolerance = 0;
      }

      string provider = Connection.GetConnectionProperty("cacheprovider");
      string location = Connection.GetConnectionProperty("cachelocation");

      // Throws unless ignoreTolerance is set, cacheprovider is non-empty, or cachelocation is null
      // or empty; only a non-empty cachelocation without a cacheprovider is refused.
      if (!(ignoreTolerance || provider != null && !provider.Equals("") || location == null || location.Equals(""))) {
        throw
          CacheErrors
            .Q("Replicate",
            "The CacheProvider property is required for REPLICATE commands.",
            new object[] {}
          );
      }

      // An interval of 0 minutes, from an unknown unit or a zero interval, makes ApplyInterval
      // return null, so the data is copied in a single range.
      int intervalMinutes = GetIntervalMinutes(CacheContext.GetOptions());
      // minFunction is optional; when it is empty the minimum-value start point is never used.
      string minFunction =
        OnlineOperations.OptionBuilder
          .GetConfigAsString(EvdeFen.Sql.DbOptions.ReplicationMinFunction, null);
      EvdeFen.Sql.SqlReplicateStatement statement = Parser.GetReplicate();
      EvdeFen.Sql.SqlTable sourceTable = GetSourceTable(statement);
      EvdeFen.Sql.SqlTable destinationTable = GetDestinationTable(CacheContext, statement);
      string tableName = statement.GetTableName();
      string timeCheckColumn = GetTimeCheckColumn(Connection, sourceTable.GetName());
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> excludedColumns = statement.GetExcludedColumns();
      // Keyed by the lower-cased source table name, the same shape ReplicateInChunks builds for
      // BuildSelectQuery.
      CacheDictionary<string, ColumnInfoList> tables = new CacheDictionary<string, ColumnInfoList>();
      ColumnInfoList columns =
        ConnectionHelpers.CreateColumnList(Connection, sourceTable.GetCatalog(), sourceTable.GetSchema(), sourceTable.GetName());

      tables.Put(sourceTable.GetName().ToLower(), columns);

      // Throws a CacheException when the SELECT list names no primary key column and has no
      // wildcard.
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columnList = GetColumnList(columns, statement.GetCacheStatement(), excludedColumns);
      bool storesUpperCase = CacheContext.GetCacheConnection().Sp();
      EvdeFen.Sql.SqlQueryStatement selectQuery = BuildSelectQuery(tables, sourceTable, columnList, CacheContext.GetCacheConnection().Sh(), CacheContext.GetOptions(), storesUpperCase);
      ReplicationTask task = ReplicatorFactory.Create(Connection, destinationTable.GetCatalog(), destinationTable.GetSchema(), destinationTable.GetAlias(), ReplicationMode.Default);
      TableSwapper swapper = new TableSwapper(CacheContext.GetCacheConnection(), destinationTable);

      try {
        // task runs before the tolerance check and is cancelled in finally on every exit path,
        // including the early returns.
        task.Execute();

        KeyGenerator lastModified = this.GetLastModified(destinationTable, tableName, timeCheckColumn);

        // When KeyGenerator.F().F(lastModified, 3) is below tolerance, nothing is replicated; with
        // tolerance 0 this needs a negative value.
        if (lastModified != null && KeyGenerator.F().F(lastModified, 3) < tolerance) {
          Connection.LogMessage("LastModifiedTime, '" + lastModified
              .ToString() + "' is within Cache Tolerance. Skipping Replicate command.", 2);

          return new CountResultSet(null, 0);
        }

        Connection.LogMessage(
          MessageFormatter
            .Format("Executed query: [{0}].",
            new object[] {
              Parser.GetOriginal()
            }
          ),
          2
        );

        KeyGenerator nextCheckpoint = null;
        // ignoreIntervals is computed from cacheExists before the vv() check below may clear it,
        // so reloading an existing table does not ignore intervals.
        bool cacheExists = this.CacheTableExists(destinationTable);
        bool ignoreIntervals = this.IgnoreIntervals(cacheExists, sourceTable);
        int deletedCount = 0;
        bool firstReplication = false;

        // Restore runs before Backup may be called; the same swapper is restored again in the
        // catch block and its backup dropped only on success.
        swapper.Restore();

        // When either vv() flag is set on an existing cache table, its stored status is deleted,
        // the table backed up, and the run continues as a first load.
        if ((Connection.GetMetadataCache().vv().U() || Connection.GetMetadataCache().vv().d()) && cacheExists) {
          this.DeleteStatus(CacheContext, destinationTable);
          swapper.Backup();

          cacheExists = false;
        }

        CreateCacheSchema(cacheKey, statement, destinationTable, selectQuery, timeCheckColumn);

        // Start point, in order: the checkpoint found above (kept only if the cache table exists),
        // then ReplicateStartDate, then minFunction over the source; ignoreIntervals skips the
        // last two, leaving a null start and one unbounded range.
        if (!StringHelper2.EqualsIgnoreCase(timeCheckColumn, "*")) {
          if (!cacheExists) {
            lastModified = null;
          }

          if (!ignoreIntervals && lastModified == null) {
            string startDate = CacheContext.GetOptions().GetReplicateStartDate();

            if (!StringHelper.IsNullOrEmpty(startDate)) {
              try {
                lastModified = KeyGenerator.e(startDate);
              }
              catch (System.Exception) {
                throw
                  CacheErrors
                    .Q("ReplicationException",
                    "Failed to parse ReplicateStartDate.",
                    new object[] {}
                  );
              }
            }
          }

          // firstReplication makes only the first range's lower bound inclusive, so the row
          // holding the minimum value is itself copied.
          if (!ignoreIntervals && lastModified == null && !StringHelper.IsNullOrEmpty(minFunction)) {
            lastModified = this.GetMinimumValue(cacheKey, sourceTable, timeCheckColumn, minFunction);
            firstReplication = true;
          }

          // nextCheckpoint is null when there is no start or the advanced start does not compare
          // below KeyGenerator.F(); then the loop runs once with at most a lower bound.
          nextCheckpoint = ApplyInterval(lastModified, intervalMinutes);

          // Deletions are replicated only into an existing cache table, from the same lastModified
          // the inserts start at.
          if (this.SupportsDeleted(Connection, statement, sourceTable) && cacheExists) {
            deletedCount = this.ReplicateDeleted(cacheKey, sourceTable, destinationTable, timeCheckColumn, lastModified);
          }
        }

        int rowsAffected = 0;
        int totalRows = 0;

        // The statement cache for cacheKey is enabled for the data loop; finally disables it
        // whenever cacheKey is non-null.
        if (!StringHelper.IsNullOrEmpty(cacheKey)) {
          StatementCache.SetEnabled(cacheKey, true);
        }

        // Each pass copies the range from lastModified to nextCheckpoint, saves status, then moves
        // lastModified to the old nextCheckpoint and advances nextCheckpoint through
        // ApplyInterval. The loop ends after a pass run with a null nextCheckpoint, which has only
        // a lower bound and saves now as the checkpoint.
        while (true) {
          if (lastModified != null) {
            // checkpoint records the start of the current pass so the catch block can save it with
            // the error status.
            checkpoint = new KeyGenerator(lastModified.hG());
          }

          if (CacheContext.GetCacheConnection().k() is SqliteProvider) {
            rowsAffected =
              ReplicateInChunks(
                cacheKey,
                sourceTable,
                destinationTable,
                timeCheckColumn,
                lastModified,
                nextCheckpoint,
                firstReplication,
                true
              );
          }
          else {
            rowsAffected =
              this
                .ReplicateRange(
                cacheKey,
                destinationTable,
                timeCheckColumn,
                lastModified,
                nextCheckpoint,
                firstReplication,
                true,
                selectQuery
              );
          }

          if (firstReplication) {
            firstReplication = false;
          }

          // A negative count ends the loop without saving status for that pass.
          if (rowsAffected <= -1) {
            break;
          }

          totalRows += rowsAffected;

          // Status is saved after every completed pass with the running total; the stored
          // checkpoint is nextCheckpoint, or now on the final open-ended pass.
          this.SaveStatus(CacheContext, "", destinationTable, nextCheckpoint == null ? now : nextCheckpoint, now, totalRows);

          if (nextCheckpoint == null) {
            break;
          }

          // The next pass starts at the old end; since that upper bound was inclusive and later
          // lower bounds are exclusive, a boundary row is copied once.
          lastModified = new KeyGenerator(nextCheckpoint.hG());

          if (rowsAffected == 0) {
            nextCheckpoint = ApplyInterval(nextCheckpoint, intervalMinutes);
          }
          else {
            nextCheckpoint = ApplyInterval(lastModified, intervalMinutes);
          }
        }

        KeyGenerator end = KeyGenerator.F();
        SchemaXmlBuilder log = new SchemaXmlBuilder();

        log
          .Append(MessageFormatter.Format(
            "Executed query: [{0}].  Success: {1} rows deleted {2}  rows inserted/updated ({3} ms).",
            new object[] {
              Parser.GetOriginal(),
              deletedCount,
              totalRows,
              StringHelper.Dy(end.hG(), now.hG(), "millisecond")
            }));

        Connection.LogMessage(log.ToString(), 1);
        swapper.DropBackup();

        return new CountResultSet(null, totalRows);
      }
      catch (ReplicateBusyException) {
        return new CountResultSet(null, 0);
      }
      catch (System.Exception ex) {
        // Unless o.g is null or its aru or arw is set, the error checkpoint is the current pass
        // start advanced through ApplyInterval, falling back to that start when ApplyInterval
        // returns null; otherwise the error status carries no checkpoint.
        if (!(Connection.GetMetadataCache().o.g == null ||
            Connection.GetMetadataCache().o.g.aru ||
            Connection.GetMetadataCache().o.g.arw)) {
          KeyGenerator adjusted = ApplyInterval(checkpoint, intervalMinutes);
          checkpoint = adjusted != null ? adjusted : checkpoint;
        }
        else {
          checkpoint = null;
        }

        // The table is restored before the error status (mode E, count -1) is written; o.g is then
        // passed through k() and cleared before the exception is rethrown.
        swapper.Restore();
        this.SaveStatus(CacheContext, StringHelper.MessageOrEmpty(ex), destinationTable, checkpoint, now, -1);

        if (Connection.GetMetadataCache().o.g != null) {
          Connection.GetMetadataCache().o.g.k();
          Connection.GetMetadataCache().o.g = null;
        }

        throw;
      }
      finally {
        task.Cancel();

        if (cacheKey != null) {
          StatementCache.SetEnabled(cacheKey, false);
        }
      }
    }

    /// <summary>
    /// Removes the stored status for table, so the next GetLastModified for it finds nothing stored
    /// and falls back to the cache MAX query.
    /// </summary>
    private void DeleteStatus(CacheDataAccess dataAccess, EvdeFen.Sql.SqlTable table) {
      SyncStatusStore store = new SyncStatusStore(dataAccess);
      store.DeleteStatus(table);
      store.CloseConnection();
    }

    /// <summary>
    /// Writes one status entry: mode S with "Records affected: n" when error is null or empty,
    /// otherwise mode E with the error text. Each call opens its own store and closes it
    /// afterwards.
    /// </summary>
    private void SaveStatus(
      CacheDataAccess dataAccess,
      string error,
      EvdeFen.Sql.SqlTable table,
      KeyGenerator checkpoint,
      KeyGenerator time,
      int rowCount) {
      SyncStatusStore store = new SyncStatusStore(dataAccess);
      string mode = "";
      string message = "";

      if (StringHelper.IsNullOrEmpty(error)) {
        mode = "S";
        message = "Records affected: " + rowCount;
      }
      else {
        mode = "E";
        message = error;
      }

      store.SaveStatus(table, checkpoint, time, mode, message);
      store.CloseConnection();
    }

    /// <summary>
    /// Shortens name only when connection.Sp() is true, maxLength is positive and name plus suffix
    /// is at least maxLength long, keeping the suffix whole. Example: "ORDERS_HISTORY" with suffix
    /// "_B" and maxLength 10 becomes "ORDERS_H" + "_B", exactly 10 characters.
    /// </summary>
    public static string TruncateName(
      CacheConnection connection,
      int maxLength,
      string name,
      string suffix) {
      string result = name + suffix;

      if (connection.Sp()) {
        if (maxLength > 0) {
          if (result.Length >= maxLength) {
            result = StringHelper2.Substring(name, 0, maxLength - suffix.Length) + suffix;
          }
        }
      }

      return result;
    }

    /// <summary>
    /// Returns a copy of value passed through a(minutes), but only when minutes is positive, value
    /// is non-null and k() reports the copy as lower than KeyGenerator.F(); every other case gives
    /// null, which Replicate treats as the last range.
    /// </summary>
    private KeyGenerator ApplyInterval(KeyGenerator value, int minutes) {
      if (minutes > 0 && value != null) {
        KeyGenerator next = new KeyGenerator(value.hG());

        next.a(minutes);

        if (next.k(KeyGenerator.F()) < 0) {
          return next;
        }
      }

      return null;
    }

    /// <summary>
    /// Returns null for an empty setting, the F(value, ",") result for the first entry whose key
    /// equals tableName ignoring case, or an empty array when no entry matches.
    /// </summary>
    private static string[] GetTableColumns(string tableName, string setting) {
      if (StringHelper.IsNullOrEmpty(setting)) {
        return null;
      }

      string[] entries = StringHelper2.F(setting, ";");

      for (int index = 0; index < entries.Length; index++) {
        string entry = entries[index];
        string key = StringHelper2.F(entry, "=")[0];
        string value = StringHelper2.F(entry, "=")[1];

        if (key.ToLower().Equals(tableName.ToLower())) {
          return StringHelper2.F(value, ",");
        }
      }

      return new string[0];
    }

    /// <summary>
    /// Null or empty input gives an empty array instead of null, so callers can concatenate the
    /// result directly.
    /// </summary>
    private static string[] SplitColumns(string value) {
      string[] columns = StringHelper.IsNullOrEmpty(value) ?
        new string[0] :
        StringHelper.t(value, true, ',');

      return columns;
    }

    /// <summary>
    /// Returns the first candidate present in columns, or "*" when none is, including null or empty
    /// candidates. Example: candidates {Modified, Updated} against a table that has only Updated
    /// gives Updated.
    /// </summary>
    private static string FindTimeCheckColumn(ColumnInfoList columns, string[] candidates) {
      string found = "*";

      if (candidates != null) {
        string[] names = candidates;

        for (int index = 0; index < names.Length; index++) {
          string name = names[index];

          if (columns.ContainsName(name)) {
            found = name;
          }

          if (!found.Equals("*")) {
            break;
          }
        }
      }

      string result = found;

      return result;
    }

    /// <summary>
    /// Chooses the time-check column for a table from the ReplicateTimeCheckColumns connection
    /// property and the replication config, trying connection-configured names before config
    /// defaults against the table's listed columns.
    /// </summary>
    private static string GetTimeCheckColumn(BaseDataConnection connection, string tableName) {
      string setting =
        connection.GetConnectionProperty("ReplicateTimeCheckColumns");

      string[] configured = new string[0];
      string[] defaults = null;

      if (setting != null && !setting.Equals("")) {
        string[] entries = StringHelper.sM(setting, ",");

        // The first entry decides the format: if it contains "=", every entry must, and only the
        // entry naming this table ignoring case contributes; without "=", every entry is a
        // candidate for every table.
        if (entries[0].Contains("=")) {
          string[] items = entries;

          for (int index = 0; index < items.Length; index++) {
            string entry = items[index];

            if (!entry.Contains("=")) {
              throw
                new CacheException("Replicate",
                "The format for ReplicateTimeCheckColumns is incorrect, accepted formats are 'ReplicateTimeCheckColumns=CustomColumn' and 'ReplicateTimeCheckColumns=Table=CustomColumn,...'."
              );
            }

            string[] pair = StringHelper2.F(entry, "=");

            if (StringHelper.EqualsIgnoreCase(pair[0], tableName)) {
              configured = new string[] {
                pair[1]
              };

              break;
            }
          }
        }
        else {
          configured = entries;
        }
      }

      // Config defaults come from the per-table ReplicationTimeCheckTables when it is set,
      // otherwise from the global ReplicationTimeCheckColumn list.
      string tableSetting = OnlineOperations.OptionBuilder
        .GetConfigAsString(EvdeFen.Sql.DbOptions.ReplicationTimeCheckTables);

      if (!StringHelper.IsNullOrEmpty(tableSetting)) {
        defaults = GetTableColumns(tableName, tableSetting);
      }
      else {
        defaults = SplitColumns(OnlineOperations.OptionBuilder
          .GetConfigAsString(EvdeFen.Sql.DbOptions.ReplicationTimeCheckColumn));
      }

      if (defaults == null) {
        defaults = new string[0];
      }

      // Connection-configured names fill the front of candidates, so they take priority in
      // FindTimeCheckColumn.
      string[] candidates = new string[configured.Length + defaults.Length];
      int position = 0;

      foreach (string name in configured) {
        candidates[position++] = name;
      }

      foreach (string name in defaults) {
        candidates[position++] = name;
      }

      // A "*" result means no time-check column: Replicate then has no start point, truncates the
      // cache table and reloads it in one pass.
      string column = FindTimeCheckColumn(connection.ListColumns(null, null, tableName), candidates);

      return column;
    }

    /// <summary>
    /// True only when the cache table does not exist yet and the source table name is listed,
    /// ignoring case, in IgnoreIntervalsOnInitialReplicate; an existing table always gives false.
    /// </summary>
    private bool IgnoreIntervals(bool cacheExists, EvdeFen.Sql.SqlTable table) {
      string tableName = table.GetName().ToLower();
      bool listed = false;
      string[] names =
        OnlineOperations.OptionBuilder
          .GetConfigAsStringArray(EvdeFen
          .Sql
          .DbOptions
          .IgnoreIntervalsOnInitialReplicate);

      if (names != null) {
        string[] items = names;

        for (int index = 0; index < items.Length; index++) {
          string name = items[index];

          if (name.ToLower().Equals(tableName)) {
            listed = true;
          }
        }
      }

      bool result = cacheExists ? false : listed;

      return result;
    }

    /// <summary>
    /// Decides whether Replicate runs the GETDELETED pass. False when ReplicationSupportDeleted is
    /// off or the statement or cache options ask to skip deletes; otherwise the table's
    /// SupportGetDeleted info decides, and a table without that info counts as supporting it.
    /// </summary>
    private bool SupportsDeleted(
      BaseDataConnection connection,
      EvdeFen.Sql.SqlStatement statement,
      EvdeFen.Sql.SqlTable table) {
      bool skipDeleted =
        ((EvdeFen.Sql.SqlCacheStatement) statement).IsSkipDeleted() ||
        CacheContext.GetOptions().GetSkipDeleted();

      bool supportDeleted =
        OnlineOperations.OptionBuilder
          .GetConfigAsBoolean(
          EvdeFen.Sql.DbOptions.ReplicationSupportDeleted,
          false);

      bool result;

      if (supportDeleted && !skipDeleted) {
        EvdeFen
          .Sql
          .TableInfo tableInfo =
          ConnectionHelpers
            .FindTableInfo(connection, table.GetCatalog(), table.GetSchema(),
            table.GetName(), false, false);

        if (tableInfo != null && !StringHelper.IsNullOrEmpty(tableInfo.GetExtraInfo("SupportGetDeleted"))) {
          result =
            StringHelper
              .ToBool(tableInfo.GetExtraInfo("SupportGetDeleted"),
              false);
        }
        else {
          result = true;
        }
      }
      else {
        result = false;
      }

      return result;
    }

    /// <summary>
    /// Case-insensitive name match; GetColumnList uses it to drop excluded columns.
    /// </summary>
    private static bool ContainsColumn(
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns,
      string name) {
      for (int index = 0; index < columns.Size(); index++) {
        if (StringHelper.EqualsIgnoreCase(name, columns.Get(index).GetColumnName())) {
          return true;
        }
      }

      return false;
    }

    /// <summary>
    /// With an inner cache statement the source is that statement's table; otherwise it is the
    /// REPLICATE statement's own table.
    /// </summary>
    private static EvdeFen.Sql.SqlTable GetSourceTable(EvdeFen.Sql.SqlReplicateStatement statement) {
      EvdeFen.Sql.SqlTable table;

      if (statement.GetCacheStatement() != null) {
        table = statement.GetCacheStatement().GetTable();
      }
      else {
        table = statement.GetTable();
      }

      return table;
    }

    /// <summary>
    /// The destination name is the statement's table name passed through TruncateName with
    /// ColumnNameMaxSize and no suffix. With an inner cache statement it takes the catalog and
    /// schema of statement.GetTable(); otherwise it has no catalog, the cache connection's Sh() as
    /// schema, and the name as alias too.
    /// </summary>
    private static EvdeFen.Sql.SqlTable GetDestinationTable(
      CacheDataAccess dataAccess,
      EvdeFen.Sql.SqlReplicateStatement statement) {
      string name =
        TruncateName(dataAccess.GetCacheConnection(), dataAccess.GetOptions().GetColumnNameMaxSize(), statement.GetTableName(), "");

      EvdeFen.Sql.SqlTable table;

      if (statement.GetCacheStatement() != null) {
        table =
          new EvdeFen.Sql.SqlTable(
            statement.GetTable().GetCatalog(),
            statement.GetTable().GetSchema(),
            name
          );
      }
      else {
        table =
          new EvdeFen.Sql.SqlTable(
            null,
            dataAccess.GetCacheConnection().Sh(),
            name,
            name,
            null,
            null,
            null,
            null
          );
      }

      return table;
    }

    /// <summary>
    /// Builds SELECT MAX(column) aliased Max on table; GetLastModified runs it against the cache
    /// table.
    /// </summary>
    private static string BuildMaxQuery(
      EvdeFen.Sql.SqlTable table,
      string column) {
      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();

      builder.SetStatement(new EvdeFen.Sql.SqlSelectStatement(null));

      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression> arguments = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>();

      arguments.Add(new EvdeFen.Sql.SqlGeneralColumn(column));

      columns.Add(new EvdeFen.Sql.SqlFormulaColumn("MAX", "Max", arguments, null));

      builder.SetColumns(columns);
      builder.SetTable(table);

      string sql = builder.Build();

      return sql;
    }

    /// <summary>
    /// Same shape as BuildMaxQuery, with the aggregate function name taken from configuration and
    /// the alias Min; GetMinimumValue runs it against the source table.
    /// </summary>
    private static string BuildMinQuery(
      EvdeFen.Sql.SqlTable table,
      string function,
      string column) {
      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();

      builder.SetStatement(new EvdeFen.Sql.SqlSelectStatement(null));

      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression> arguments = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>();

      arguments.Add(new EvdeFen.Sql.SqlGeneralColumn(column));

      columns.Add(new EvdeFen.Sql.SqlFormulaColumn(function, "Min", arguments, null));

      builder.SetColumns(columns);
      builder.SetTable(table);

      string sql = builder.Build();

      return sql;
    }

    /// <summary>
    /// Builds SELECT COUNT(column) aliased Count on table, run by CountRows.
    /// </summary>
    private static string BuildCountQuery(
      EvdeFen.Sql.SqlTable table,
      string column) {
      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();

      builder.SetStatement(new EvdeFen.Sql.SqlSelectStatement(null));

      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression> arguments = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlExpression>();

      arguments.Add(new EvdeFen.Sql.SqlGeneralColumn(column));

      columns.Add(new EvdeFen.Sql.SqlFormulaColumn("COUNT", "Count", arguments, null));

      builder.SetColumns(columns);
      builder.SetTable(table);

      string sql = builder.Build();

      return sql;
    }

    /// <summary>
    /// Wraps GETDELETED on the source table, filtered by column &gt;= since sent as a DATETIME
    /// literal from since.ToString(), in a cache statement that targets the cache table.
    /// </summary>
    private static string BuildGetDeletedQuery(
      EvdeFen.Sql.SqlTable cacheTable,
      EvdeFen.Sql.SqlTable sourceTable,
      string column,
      KeyGenerator since) {
      EvdeFen.Sql.SqlGetDeletedStatement getDeleted = new EvdeFen.Sql.SqlGetDeletedStatement(null);

      getDeleted.SetTable(sourceTable);

      EvdeFen.Sql.SqlCriteria criteria =
        new EvdeFen.Sql.SqlCriteria(
          new EvdeFen.Sql.SqlGeneralColumn(column),
          EvdeFen.Sql.ComparisonType.BIGGER_EQUAL,
          new EvdeFen.Sql.SqlValueExpression(
            new EvdeFen.Sql.SqlValue(EvdeFen.Sql.SqlValueType.DATETIME,
            since.ToString()
          )
        )
      );

      getDeleted.SetCriteria(criteria);

      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();
      EvdeFen.Sql.SqlCacheStatement cacheStatement = new EvdeFen.Sql.SqlCacheStatement(null);

      cacheStatement.SetTable(cacheTable);
      cacheStatement.SetCacheStatement(getDeleted);

      builder.SetStatement(cacheStatement);

      string sql = builder.Build();

      return sql;
    }

    /// <summary>
    /// Wraps SELECT * from the source table in a schema-only cache statement that targets the cache
    /// table; ReplicateInChunks runs it before copying any chunk.
    /// </summary>
    private static string BuildSchemaQuery(
      EvdeFen.Sql.SqlTable cacheTable,
      EvdeFen.Sql.SqlTable sourceTable) {
      EvdeFen.Sql.SqlSelectStatement select = new EvdeFen.Sql.SqlSelectStatement(null);

      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();

      columns.Add(new EvdeFen.Sql.SqlWildcardColumn());

      select.SetTable(sourceTable);
      select.SetColumns(columns);

      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();
      EvdeFen.Sql.SqlCacheStatement cacheStatement = new EvdeFen.Sql.SqlCacheStatement(null);

      cacheStatement.SetTable(cacheTable);
      cacheStatement.SetSchemaOnly(true);
      cacheStatement.SetCacheStatement(select);

      builder.SetStatement(cacheStatement);

      string sql = builder.Build();

      return sql;
    }

    /// <summary>
    /// Builds SQL text for the column list on table, parses it again, and lets CacheQueryRewriter
    /// modify it using the tables map, the cache schema, the options and storesUpperCase before
    /// returning the resulting SELECT.
    /// </summary>
    private static EvdeFen.Sql.SqlQueryStatement BuildSelectQuery(
      CacheDictionary<string, ColumnInfoList> tables,
      EvdeFen.Sql.SqlTable table,
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns,
      string schema,
      ConnectionOptions options,
      bool storesUpperCase) {
      EvdeFen.Sql.SqlBuilder builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();

      builder.SetStatement(new EvdeFen.Sql.SqlSelectStatement(null));
      builder.SetColumns(columns);
      builder.SetTable(table);

      EvdeFen.Sql.SqlParser parser = EvdeFen.Sql.SqlParser.Parse(builder.Build());
      CacheQueryRewriter rewriter = new CacheQueryRewriter(tables, parser.GetStatement(), true, schema, options, storesUpperCase);

      rewriter.Modify(parser);

      EvdeFen.Sql.SqlQueryStatement select = parser.GetSelect();

      return select;
    }

    /// <summary>
    /// Turns the REPLICATE column list into explicit columns, minus excludedColumns, and requires a
    /// primary key among them. A null statement is treated like a wildcard and selects every table
    /// column.
    /// </summary>
    private static EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> GetColumnList(
      ColumnInfoList columns,
      EvdeFen.Sql.SqlStatement statement,
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> excludedColumns) {
      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> result = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
      bool containsWildcard = statement == null;
      bool keySelected = containsWildcard;

      if (statement != null) {
        EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> selected = statement.GetColumns();

        for (int index = 0; index < selected.Size(); index++) {
          EvdeFen.Sql.SqlColumn column = selected.Get(index);

          if (column is EvdeFen.Sql.SqlWildcardColumn) {
            containsWildcard = true;
            keySelected = true;

            break;
          }

          // Exclusion only affects the output list; an excluded key column still counts as the
          // selected key below.
          if (!ContainsColumn(excludedColumns, column.GetColumnName())) {
            result
              .Add(new EvdeFen.Sql.SqlGeneralColumn(column.GetColumnName(),
                column.GetAlias()));
          }

          if (!keySelected) {
            EvdeFen.Sql.ColumnInfo info = columns.GetColumnByName(column.GetColumnName());

            if (info != null && info.GetIsKey()) {
              keySelected = true;
            }
          }
        }
      }

      if (!keySelected) {
        throw
          new CacheException("ReplicationException",
          "You must SELECT the primary key to replicate this table."
        );
      }

      // With a wildcard, every table column not excluded is appended, aliased by its own name,
      // after any explicit columns listed before the wildcard.
      if (containsWildcard) {
        for (int index = 0; index < columns.Count(); index++) {
          EvdeFen.Sql.ColumnInfo info = columns.GetColumn(index);

          if (!ContainsColumn(excludedColumns, info.GetColumnName())) {
            result
              .Add(new EvdeFen.Sql.SqlGeneralColumn(info.GetColumnName(),
                info.GetColumnName()));
          }
        }
      }

      EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> list = result;

      return list;
    }

    /// <summary>
    /// Converts the replicate interval to minutes by the unit's prefix: min 1, h 60, d 1440, w
    /// 10080, mon 43200, y 525600. Example: interval 2 with unit "Hours" gives 120; an unrecognised
    /// unit leaves factor 0 and gives 0.
    /// </summary>
    private static int GetIntervalMinutes(ConnectionOptions options) {
      string unit = options.GetReplicateIntervalUnit().ToLower();
      int factor = 0;

      if (unit.StartsWith("min")) {
        factor = 1;
      }

      if (unit.StartsWith("h")) {
        factor = 60;
      }

      if (unit.StartsWith("d")) {
        factor = 1440;
      }

      if (unit.StartsWith("w")) {
        factor = 10080;
      }

      if (unit.StartsWith("mon")) {
        factor = 43200;
      }

      if (unit.StartsWith("y")) {
        factor = 525600;
      }

      int minutes = options.GetReplicateInterval();

      minutes *= factor;

      int result = minutes;

      return result;
    }
  }
}
