/*
 * Loads rows from a result set into a staging table shaped like the target table, then merges that
 * staging table into the target. The caller constructs the object, calls ProcessStatement, then
 * calls WriteRow once per row. ProcessStatement first merges or drops a staging table left from an
 * earlier run and prepares a fresh one. WriteRow buffers rows in a DataTable, sends them as
 * adapter inserts, commits every TransactionSize rows, and sends the rest when the result set
 * ends. MergeIntoTarget then copies the staged rows into the target with a plain INSERT,
 * provider-built SQL or per-row INSERT/UPDATE, and on success drops the staging table and closes.
 * All statements share one connection and the Transaction field, and BuildClauses produces the
 * column list, parameter names and key indexes every later step relies on.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Text;
using EvdeFen.Sql;

namespace OAuthClient {
   class BatchProcessor {

      /// <summary>
      /// The target table name
      /// </summary>
      ///
      public string TableName;

      /// <summary>
      /// The generated name for the temporary table
      /// </summary>
      ///
      public string TempTableName;
      public SqlTable SourceTable;
      public SqlTable TempTable;
      /// <summary>
      /// Column aliases in column order, rebuilt by BuildClauses; each parameter's SourceColumn and
      /// each batchTable column name come from this list, which is how adapter.Update matches row
      /// values to parameters.
      /// </summary>
      public ItemList2<string> ColumnNames;

      /// <summary>
      /// Holds " SET ... WHERE ...": non-key columns are numbered first and the key columns
      /// continue that numbering, the same order AddParameters uses when forInsert is false.
      /// </summary>
      private string updateClause;
      /// <summary>
      /// Holds "(cols) VALUES (p0..pN-1)" with one parameter per column in column order; Initialize
      /// prefixes it with the staging table and MergeWithoutUpsert with the target table.
      /// </summary>
      private string insertValuesClause;
      private string insertSql;
      private string updateSql;
      private string columnList;
      private string parameterPrefix;
      private string connectionString;
      private CacheProvider provider;
      private IConnectionContext logger;
      public bool IsValid = true;
      public bool UseUpsert = true;
      public bool Initialized = false;
      public bool IsReplacing = false;
      /// <summary>
      /// Positions of the key columns within columns, in column order and parallel to
      /// KeyColumnNames; BuildClauses sets them, so Initialize must run before MergeIntoTarget
      /// reads KeyIndexes.Length.
      /// </summary>
      public int[] KeyIndexes = null;
      public string[] KeyColumnNames = null;
      private ColumnInfo[] columns;
      private CacheDataAccess dataAccess;
      private SqlStatement statement;
      /// <summary>
      /// Opened in Initialize; ExecuteSql, the adapter commands and the merge all run on it, and
      /// Close disposes it.
      /// </summary>
      private DbConnection connection = null;
      private DataReplicator replicator;
      private int batchSize = 100;
      private int commandTimeout = 300;
      public DbTransaction Transaction;
      /// <summary>
      /// Counts rows passed to WriteRow since Initialize; its remainder modulo TransactionSize
      /// decides when buffered rows are sent and committed.
      /// </summary>
      private long rowCount = 0L;
      /// <summary>
      /// Overwritten from the options in Initialize; it must be nonzero because WriteRow and
      /// FinishBatch use it as a modulus.
      /// </summary>
      public int TransactionSize = 50000;
      /// <summary>
      /// Created on the first WriteRow with one object-typed column per alias; rows build up here
      /// until adapter.Update sends them as inserts.
      /// </summary>
      private DataTable batchTable;
      /// <summary>
      /// Created only by Initialize(true); its insert command targets the staging table, and
      /// FinishBatch disposes it.
      /// </summary>
      private DbDataAdapter adapter = null;

      /// <summary>
      /// Only derives names here: TruncateName builds the staging name with the "_TEMP" suffix, and
      /// the staging table keeps the source's catalog and schema. No connection is opened before
      /// Initialize.
      /// </summary>
      public BatchProcessor(CacheDataAccess aConnection, ColumnInfo[] aColumnInfos, SqlStatement aOriginalStatement) {
         dataAccess = aConnection;
         columns = aColumnInfos;
         this.TableName = aOriginalStatement.GetTableName();
         SourceTable = aOriginalStatement.GetTable();
         TempTableName = ReplicateCommand2.TruncateName(dataAccess.GetCacheConnection(), dataAccess.GetOptions().s(), this.TableName, "_TEMP");
         this.TempTable = new SqlTable(SourceTable.GetCatalog(), SourceTable.GetSchema(), TempTableName, TempTableName);
      }

      /// <summary>
      /// An existing staging table is left from an earlier run. If the target exists, it is merged
      /// when option U() or d() is set and dropped otherwise. Initialize(false) first supplies the
      /// connection and key indexes the merge needs, and passing true makes the merge run even
      /// though rowCount is 0.
      /// </summary>
      public void ProcessStatement(SqlStatement aOriginalStatement) {
        bool bool5 = !dataAccess.TableExists(this.TempTable);
        if (!bool5) {
            Initialize(false);
            IsValid = false;
            IsReplacing = true;
            bool5 = !dataAccess.TableExists(SourceTable);
            if (!bool5) {
              bool5 = !dataAccess.GetOptions().U() && !dataAccess.GetOptions().d();
              if (bool5) {
                 RemoveTable(this.TempTable);
              }
              else {
                // MergeIntoTarget closes the connection when it finishes, so the Initialize(true)
                // below opens a new one.
                MergeIntoTarget(true);
              }
            }
        }

        // Opens the connection for the new load, creates the staging table and prepares the
        // adapter.
        Initialize(true);
        statement = aOriginalStatement;
      }

      /// <summary>
      /// connection.Open must come before SupportsUpsert, which reads ServerVersion. BuildClauses
      /// must come before the adapter setup, which uses columnList and insertValuesClause. With
      /// isBatchImport false only the connection, clauses and replicator are prepared, and no
      /// staging table is created.
      /// </summary>
      private void Initialize(bool isBatchImport) {
        this.logger = dataAccess.Logger;
        provider = dataAccess.GetCacheConnection().k();
        connectionString = dataAccess.GetCacheConnection().C();
        this.parameterPrefix = dataAccess.GetCacheConnection().Su();
        batchSize = dataAccess.GetOptions().o();
        commandTimeout = dataAccess.GetOptions().YR();
        // A new connection is created from the connection string each time Initialize runs.
        connection = provider.Kh(connectionString);
        TransactionSize = dataAccess.GetOptions().I();
        connection.Open();

        UseUpsert = SupportsUpsert();
        this.BuildClauses();
        this.rowCount = 0L;
        Initialized = true;

        bool bool5 = !isBatchImport;
        if (!bool5) {
            // The option N() value is passed on as EnsureSchema's drop-first flag; CreateTempTable
            // also drops an existing staging table itself.
            this.CreateTempTable(dataAccess.GetOptions().N());

            // adapt statement for batches
            // first prepare statement for one row
            insertSql = "INSERT INTO " + dataAccess.GetCacheConnection().UU(this.TempTable) + insertValuesClause;
            string andName = provider.xV();
            // This one SQLite provider name is served by SqliteProviderHolder; any other invariant
            // name goes through DbProviderFactories.GetFactory, which throws for an unregistered
            // name.
            bool5 = andName == "Community.CsharpSqlite.SQLiteClient.SqliteConnection";
            if (bool5) {
                adapter = SqliteProviderHolder.x.CreateDataAdapter();
            }
            else {
                adapter = DbProviderFactories.GetFactory(andName).CreateDataAdapter();
            }
            // A provider that rejects UpdateBatchSize is tolerated, and the adapter then sends one
            // insert per row.
            try {
              adapter.UpdateBatchSize = batchSize;
            }
            catch (Exception ee) {
                this.logger.hi("Batch Processor: Cache server or cache driver does not support batch operations. Using single statements.", 1);
            }
            adapter.SelectCommand = connection.CreateCommand();
            adapter.SelectCommand.CommandText = "SELECT " + columnList + " FROM " + dataAccess.GetCacheConnection().UU(this.TempTable);
            adapter.SelectCommand.CommandTimeout = commandTimeout;
            adapter.InsertCommand = connection.CreateCommand();
            adapter.InsertCommand.CommandText = insertSql;
            // ADO.NET batching needs UpdatedRowSource set to None or OutputParameters, so None
            // lets inserts go out in groups of batchSize.
            adapter.InsertCommand.UpdatedRowSource = UpdateRowSource.None;
            adapter.InsertCommand.CommandTimeout = commandTimeout;
        }

        // Built in both modes because MergeWithoutUpsert reads staging rows through the replicator
        // too.
        replicator = new DataReplicator(dataAccess, SourceTable);
      }

      /// <summary>
      /// Compares connection.ServerVersion with the provider's Ku() string. Element 0 of the two
      /// StringHelper.u results decides first, and on a tie the server's element 1 must be at least
      /// the provider's. For example, element 0 values 10 and 9 give true, while 9 and 9 with
      /// element 1 values 4 and 5 give false. A null Ku() or any exception, such as an index past
      /// the array, gives false.
      /// </summary>
      private bool SupportsUpsert() {
          try {
            string ac = provider.Ku();
            bool bool5 = ac == null;
            if (bool5) {
                return false;
            }

            string serverVersion = connection.ServerVersion;

            string[] toInsert = StringHelper.u(serverVersion, true, ".");
            string[] current = StringHelper.u(ac, true, ".");

            int major = (int) StringHelper.dE(toInsert[0]);
            int majorDef = (int) StringHelper.dE(current[0]);

            bool5 = major > majorDef;
            if (bool5) {
                return true;
            }

            bool5 = major == majorDef;
            if (bool5) {
                bool5 = (int) StringHelper.dE(toInsert[1]) >= (int) StringHelper.dE(current[1]);
                if (bool5) {
                   return true;
                }
                return false;
            }

            return false;
        } catch (Exception e) {
            return false;
        }
      }

      /// <summary>
      /// Precondition: aResultSet is positioned on the row to write. This method copies that row,
      /// advances the set and returns whether another row is available. The first row starts a
      /// transaction, and when the set ends FinishBatch sends what is still buffered.
      /// </summary>
      public bool WriteRow(IResultSet aResultSet, bool aIsLastBatch) {
        bool returnValue = false;
        this.rowCount++;
        bool bool5 = this.rowCount == 1;
        if (bool5) {
            SetTransaction(null);
            this.logger.hi("Batch Processor: Started transaction", 1);
        }

        // On the first row the insert parameters are bound with every column, named p0..pN-1 and
        // mapped by SourceColumn. batchTable is then built with matching column names so
        // adapter.Update can fill each parameter from its column.
        bool5 = batchTable == null;
        if (bool5) {
           IConnectionContext  var = this.logger;
           string fmt = "Batch Processor: Preparing statement: [{0}].";
           object[] bample = new object[] { insertSql };
           var.hi(MessageFormatter.Format(fmt, bample), 4);

         // Reads the current row; its values feed both the initial parameter values and the
         // DataTable row added below.
         replicator.ReadResultSet(aResultSet);

           var = this.logger;
           fmt = "Batch Processor: Prepared Parameters: {0}.";
           object[] sample = new object[] { replicator.GetValueLog() };
           var.hi(MessageFormatter.Format(fmt, sample), 4);

         object[] anyValues = replicator.GetAllValues();
         AddParameters(adapter.InsertCommand, true, null, anyValues, true);

         batchTable = new DataTable();

         // new Object().GetType() is typeof(object), so every DataTable column accepts values of
         // any type.
         Object colValue = new Object();
         for (var i = 0; i < columns.Length; i++) {
             DataColumn column = new DataColumn(columns[i].GetColumnAlias(), colValue.GetType());

             bool5 = provider is SqliteDialect;
             if (bool5) {
                 column.MaxLength = -1;
             }

             batchTable.Columns.Add(column);
         }
        }
        else {
            replicator.ReadResultSet(aResultSet);
        }

        // create row
        batchTable.Rows.Add(replicator.GetValues(batchTable.Columns.Count));

        // Example with TransactionSize 50000: rows 50000 and 100000 are sent and committed here,
        // and for 120000 rows the last 20000 are sent by FinishBatch.
        bool5 = this.rowCount % TransactionSize == 0;
        if (bool5) {
            adapter.Update(batchTable);
            this.CommitTransaction();

           string fmt = "Batch Processor: Ended transaction";
           this.logger.hi(fmt, 1);

         // Sent rows are removed so the buffer never holds more than TransactionSize rows.
         batchTable.Rows.Clear();
         returnValue = true;
        }

        bool hasNext = aResultSet.Next();

        // A new transaction is begun only after a commit and only if rows remain. When the commit
        // falls on the last row, none is opened, and FinishBatch skips its send because rowCount
        // is then a multiple of TransactionSize.
        bool5 = hasNext && returnValue;
        if (bool5) {
            SetTransaction(null);

           string fmt = "Batch Processor: Started transaction";
           this.logger.hi(fmt, 1);
        }

        bool5 = !hasNext;
        if (bool5) {
            FinishBatch();
        }

        return hasNext;
      }

      public void RemoveTable(SqlTable aTableToDrop) {
          DropTable(aTableToDrop, true);
      }

      /// <summary>
      /// With aLogError true, a failure is formatted, passed to logger.hi and rethrown. With false
      /// it is swallowed, and the executed-query message below is still produced.
      /// </summary>
      public void DropTable(SqlTable aTableToDrop, bool aLogError) {
        try {
            ExecuteSql("DROP TABLE " + dataAccess.GetCacheConnection().UU(aTableToDrop));
        } catch (Exception aException) {
            bool bool5 = !aLogError;
            if (!bool5) {
               string failFmt = "Batch Processor: Failed to drop table [{0}]. Error message: [{1}].";
               this.logger.hi(StringHelper.sQ(failFmt, new string[] { aTableToDrop.GetName(), StringHelper.MessageOrEmpty(aException) }), 1);
             throw aException;
            }
        }

       string fmt = "Batch Processor: Executed query: DROP TABLE [{0}].";
       this.logger.hi(StringHelper.sQ(fmt, new string[] { aTableToDrop.GetName() }), 1);
      }

      /// <summary>
      /// Releases what Initialize created, in the order table, transaction, adapter, connection.
      /// Each field is nulled, so a later call skips what an earlier one released. A transaction
      /// disposed here is never committed.
      /// </summary>
      public void Close() {
         bool bool5 = batchTable != null;
         if (bool5) {
            try {
               batchTable.Dispose();
            } catch (System.Exception) {}
            batchTable = null;
         }

         bool5 = Transaction != null;
         if (bool5) {
            Transaction.Dispose();
            Transaction = null;
         }

         bool5 = adapter != null;
         if (bool5) {
            adapter.Dispose();
            adapter = null;
         }

         bool5 = connection != null;
         if (bool5) {
            try {
               if (connection.State != ConnectionState.Closed) connection.Close();
            } catch (System.Exception) {}
            connection.Dispose();
            connection = null;
         }
      }

      /// <summary>
      /// When the target exists and the provider is not SQLite, the staging table copies the
      /// target's structure with a dialect-specific statement; otherwise EnsureSchema builds it
      /// from the column infos. The WHERE 1=0 forms copy the columns but no rows.
      /// </summary>
      private void CreateTempTable(bool aDropTempTableFirst) {
        SqlTextBuilder returnValue = new SqlTextBuilder();
        string originalTableName = dataAccess.GetCacheConnection().UU(SourceTable);
        string tempTableName = dataAccess.GetCacheConnection().UU(this.TempTable);

        bool bool5 = dataAccess.TableExists(this.TempTable);
        if (bool5) {
            RemoveTable(this.TempTable);
        }

        bool5 = !(provider is SqliteDialect) && dataAccess.TableExists(SourceTable);
        if (bool5) {
             bool5 = provider is MySqlDialect;
             if (bool5) {
                  // MySQL first reuses the target's own SHOW CREATE TABLE text so the copy keeps
                  // its definition; if that fails it falls back to CREATE TABLE ... SELECT with no
                  // rows.
                  try {
                    returnValue.Append(BuildMySqlCreateTable(connection, originalTableName, tempTableName));
                  } catch (Exception ee) {
                    this.logger.hi(MessageFormatter.Format("Error: {0}", new object[] { ee.Message }), 1);
                    returnValue.Append("CREATE TABLE ").Append(tempTableName)
                       .Append(" SELECT * FROM ").Append(originalTableName)
                       .Append(" WHERE 1=0");
                  }

             } else {
              bool5 = (provider is SqlServerDialect || provider is AccessDialect);
              if (bool5) {
                returnValue.Append("SELECT * INTO ")
                   .Append(tempTableName)
                   .Append(" FROM ")
                   .Append(originalTableName)
                   .Append(" WHERE 1=0");
              } else if (provider is PostgresDialect) {
                   // PostgreSQL's LIKE clause copies the column definitions without any data.
                   returnValue.Append("CREATE TABLE ").Append(tempTableName)
                      .Append(" ( LIKE ").Append(originalTableName).Append(")");
              } else {
                returnValue.Append("CREATE TABLE ").Append(tempTableName)
                   .Append(" AS SELECT * FROM ").Append(originalTableName)
                   .Append(" WHERE 1=0");
              }
             }

          ExecuteSql(returnValue.ToString());

         string fmt = "Executed query: [{0}].";
          this.logger.hi(MessageFormatter.Format(fmt, returnValue.ToString()), 3);
        } else {
          dataAccess.EnsureSchema(this.TempTable, statement, columns, aDropTempTableFirst);
        }
      }

      /// <summary>
      /// isBatchProcessEmpty true forces the merge even when rowCount is 0, which ProcessStatement
      /// needs for a leftover staging table. The whole merge runs in one transaction. On failure
      /// IsValid is cleared, Close disposes the uncommitted transaction and the connection, and the
      /// exception is rethrown before the staging table is dropped. Otherwise the staging table is
      /// dropped and everything is closed, whether or not a merge ran.
      /// </summary>
      public void MergeIntoTarget(bool isBatchProcessEmpty) {
         bool noKeys = KeyIndexes.Length == 0;
         bool bool5 = isBatchProcessEmpty || (this.rowCount > 0);
         if (bool5) {
            Transaction = connection.BeginTransaction();
            try {
                string originalTableName = dataAccess.GetCacheConnection().UU(SourceTable);
                string tempTableName = dataAccess.GetCacheConnection().UU(this.TempTable);

                // With no key columns every staging row is appended; SELECT * relies on both
                // tables having the same column order.
                bool5 = noKeys;
                if (bool5) {
                    string query = "INSERT INTO " + originalTableName +
                                   " SELECT * FROM " + tempTableName;

                    this.logger.hi("Batch Processor: Executing query: " + query, 1);
                    ExecuteSql(query);
                } else {
                   string startFmt = "Batch Processor: Executing merge from [{0}] to [{1}]";
                   this.logger.hi(StringHelper.sQ(startFmt, new string[] { TempTableName, this.TableName }), 1);


                   string sql = provider.E(originalTableName, tempTableName,
                                         ColumnNames, KeyIndexes);

                  // An empty result from E, or UseUpsert false, falls back to merging row by row.
                  bool5 = !StringHelper.IsNullOrEmpty(sql) && UseUpsert;
                   if (bool5) {
                     this.logger.hi("Batch Processor: Merge query: " + sql, 1);
                     ExecuteSql(sql);
                   }
                   else {
                      this.MergeWithoutUpsert();
                   }
                 }
           }
       catch (Exception ee) {
              IsValid = false;
              Close();
              throw ee;
           }

         this.CommitTransaction();

        string fmt = "Batch Processor: Executed merge from [{0}] to [{1}]. Transaction ended.";
        this.logger.hi(StringHelper.sQ(fmt, new string[] { TempTableName, this.TableName }), 1);
       }

        RemoveTable(this.TempTable);
        Close();
     }

    /// <summary>
    /// Sends the rows buffered since the last commit and commits them. When rowCount is an exact
    /// multiple of TransactionSize, WriteRow has already done this and no transaction is open. The
    /// adapter and its commands are disposed, but the connection stays open for MergeIntoTarget.
    /// </summary>
    private void FinishBatch() {
       bool bool5 = this.rowCount == 0;
       if (bool5) {
          RemoveTable(this.TempTable);
          Close();
          dataAccess.Settings = null;
          return;
       }

       bool5 = this.rowCount % TransactionSize != 0;
       if (bool5) {
          adapter.Update(batchTable);
          this.CommitTransaction();

         string fmt = "Batch Processor: Ended transaction";
         this.logger.hi(fmt, 1);
       }

       bool5 = adapter != null;
       if (bool5) {
         bool5 = adapter.SelectCommand != null;
          if (bool5) {
             adapter.SelectCommand.Dispose();
          }
         bool5 = adapter.InsertCommand != null;
          if (bool5) {
             adapter.InsertCommand.Dispose();
          }
          adapter.Dispose();
       }

    }

      /// <summary>
      /// Parameters are positional, so their order must match the clause BuildClauses built. An
      /// insert adds every column in column order, while an update adds the non-key columns first
      /// and then the keyValues. Example with columns id (key), name, age: insert gives p0=id,
      /// p1=name, p2=age, and update gives p0=name, p1=age, p2=id, matching SET name, age ... WHERE
      /// id.
      /// </summary>
      private void AddParameters(DbCommand insertCommand, bool forInsert, object[] keyValues, object[] anyValues, bool isBatchImport) {
         int index = 0;

         for (int t1 = 0; t1 < ColumnNames.Count(); t1++) {
            bool isKey = false;

            bool bool5 = !forInsert;
            if (bool5) {
               int[] LArr = KeyIndexes;

               for (int t = 0; t < LArr.Length; t++) {
                  int aColIndex = LArr[t];
                  bool5 = t1 == aColIndex;
                  if (bool5) {
                     isKey = true;
                  }
               }
            }

            bool5 = !isKey;
            if (bool5) this.AddParameter(insertCommand, index++, anyValues[t1], isBatchImport);
         }

         bool addKeys = !forInsert;
         if (addKeys) {
             for (int t = 0; t < KeyIndexes.Length; t++) {
                 this.AddParameter(insertCommand, index++, keyValues[t], isBatchImport);
             }
         }
      }

      /// <summary>
      /// The name is parameterPrefix + "p" + index, the same form BuildClauses writes into the SQL.
      /// SourceColumn comes from ColumnNames at the parameter index, which for inserts is the
      /// column's own alias and lets adapter.Update fill the value per row. The Value set here is
      /// what direct ExecuteNonQuery calls use.
      /// </summary>
      private void AddParameter(DbCommand aInsertCommand, int parameterIndex, object rowValue, bool isBatchImport) {
       DbParameter t1 = aInsertCommand.CreateParameter();
       t1.ParameterName = this.parameterPrefix + "p" + parameterIndex;

       bool bool5 = isBatchImport;
       if (bool5) {
         t1.Value = rowValue;
       }

       bool5 = parameterIndex < ColumnNames.Count();
       if (bool5) {
         t1.SourceColumn = ColumnNames.Get(parameterIndex);

         CacheSchemaHelper.W(provider, t1);

         aInsertCommand.Parameters.Add(t1);
        }
     }

      /// <summary>
      /// The first pass builds the column list, the VALUES list p0..pN-1 and the SET list, whose
      /// counter A numbers only the non-key columns. A second pass over the keys continues A for
      /// the WHERE list and fills KeyIndexes and KeyColumnNames. With only key columns the SET part
      /// is empty, and MergeWithoutUpsert then leaves updateSql null.
      /// </summary>
      private void BuildClauses() {
       ColumnNames = new ItemList2<string>();
       SqlTextBuilder q = new SqlTextBuilder();
       SqlTextBuilder r = new SqlTextBuilder();
       SqlTextBuilder t = new SqlTextBuilder();

       int v = this.columns.Length;

       ItemList2<int> y = new ItemList2<int>();
       ItemList2<string> z = new ItemList2<string>();

       int A = 0;
       int w = 0;
       while (w < v) {
           string aColumnAlias = columns[w].GetColumnAlias();
           ColumnNames.Add(aColumnAlias);

         if (q.Length() > 0) {
            q.Append(",");
         }
         q.Append(provider.KK(aColumnAlias));

         if (r.Length() > 0) {
            r.Append(",");
         }
         r.Append(this.parameterPrefix + "p" + w);

           bool bool5 = columns[w].GetIsKey();
           if (bool5) {
             z.Add(aColumnAlias);
             y.Add(w);
           } else {
             if (t.Length() > 0) t.Append(",");
             t.Append(provider.KK(aColumnAlias)).Append("=").Append(this.parameterPrefix + "p" + A++);
           }
           w++;
        }

       SqlTextBuilder anotherStringBuilder = new SqlTextBuilder();
       KeyIndexes = new int[y.Count()];
       KeyColumnNames = new string[z.Count()];
       for (w = 0; w < z.Count(); w++) {
         if (anotherStringBuilder.Length() > 0) {
            anotherStringBuilder.Append(" AND ");
         }
          anotherStringBuilder.Append(provider.KK(z.Get(w))).Append("=").Append(this.parameterPrefix + "p" + A++);

           KeyIndexes[w] = y.Get(w);
           KeyColumnNames[w] = z.Get(w);
        }

       this.columnList = q.ToString();
        this.updateClause = " SET " + t.ToString() + " WHERE " + anotherStringBuilder;
        this.insertValuesClause = "(" + q.ToString() + ") VALUES (" + r.ToString() + ")";
      }

    /// <summary>
    /// Runs on the shared connection inside whatever Transaction currently holds, which may be null
    /// outside a batch or merge.
    /// </summary>
    private void ExecuteSql(string v) {
      DbCommand returnValue = connection.CreateCommand();
      returnValue.CommandText = v;
      returnValue.Transaction = Transaction;
      returnValue.CommandTimeout = commandTimeout;
      returnValue.ExecuteNonQuery();
    }

      /// <summary>
      /// Errors are swallowed so this can be called while handling a failure; Transaction becomes
      /// null only when Rollback and Dispose both succeed.
      /// </summary>
      public void Rollback() {
        try {
            bool bool5 = Transaction != null;
            if (bool5) {
                Transaction.Rollback();
                Transaction.Dispose();
                Transaction = null;
            }
        } catch (Exception ee) {

        }
      }

      /// <summary>
      /// Loads every target key into a lookup, then streams the staging table. Each row is inserted
      /// into the target when its key is absent, or used to update the matching target row when its
      /// key is present. insertSql is reassigned here to point at the target, and rowCount is reset
      /// to 0.
      /// </summary>
      private void MergeWithoutUpsert() {
        DbConnection DbConn = null;
        IDataReader resultSetReader = null;

        this.rowCount = 0L;

        try {
            this.logger.hi("Batch processor: Executing merge without upsert", 1);
            insertSql = "INSERT INTO " + dataAccess.GetCacheConnection().UU(SourceTable) + insertValuesClause;
            updateSql = KeyIndexes.Length == ColumnNames.Count() ? null : "UPDATE " + dataAccess.GetCacheConnection().UU(SourceTable) + updateClause;

            LookupTable<string, string> nj = this.ReadExistingKeys();
            string v = "SELECT " + columnList + " FROM " + dataAccess.GetCacheConnection().UU(this.TempTable);

            // The staging rows are read on a second connection so the reader stays open while
            // inserts and updates run on the main connection inside the merge transaction.
            DbConn = provider.Kh(connectionString);
            DbConn.Open();

            DbCommand arD = DbConn.CreateCommand();
            arD.CommandText = v;
            arD.CommandTimeout = commandTimeout;
            DbCommand execInsert = null;

            resultSetReader = arD.ExecuteReader();
            DbCommand runSQL = connection.CreateCommand();
            runSQL.CommandText = insertSql;
            runSQL.UpdatedRowSource = UpdateRowSource.None;
            runSQL.Transaction = Transaction;
            runSQL.CommandTimeout = commandTimeout;
            DbCommand queryUpdate = null;

            bool bool5 = updateSql != null;
            if (bool5) {
                queryUpdate = connection.CreateCommand();
                queryUpdate.CommandText = updateSql;
                queryUpdate.UpdatedRowSource = UpdateRowSource.None;
                queryUpdate.Transaction = Transaction;
                queryUpdate.CommandTimeout = commandTimeout;
            }

            while (resultSetReader.Read()) {
              SqlTextBuilder aPreviousStringBuilder = new SqlTextBuilder();
              object[] Df5 = new object[KeyIndexes.Length];
              for (int x = 0; x < KeyIndexes.Length; x++) {
                  // Each key value is prefixed with its length, so different key tuples give
                  // different lookup strings.
                  string keyText = ((IDataRecord) resultSetReader)[KeyIndexes[x]].ToString();
                  // For example, keys ("ab", "c") give "2:ab1:c" and ("a", "bc") give "1:a2:bc";
                  // key columns are read by position because the SELECT lists columns in columns'
                  // order.
                  aPreviousStringBuilder.Append(keyText.Length + ":" + keyText);
                  Df5[x] = ((IDataRecord) resultSetReader)[KeyIndexes[x]];
              }

              // doExists is true when the key is not yet in the target, so it selects the insert
              // command and forInsert mode.
              bool doExists = !nj.ContainsKey(aPreviousStringBuilder.ToString());

              // When every column is a key there is nothing to update, so a row whose key already
              // exists is skipped.
              bool5 = !doExists && (updateSql == null);
              if (bool5) continue;

              replicator.ReadDataReader(resultSetReader);

              string fmt = "Batch Processor: Prepared Parameters: {0}.";
              object[] sample = new object[] { replicator.GetValueLog() };
              this.logger.hi(MessageFormatter.Format(fmt, sample), 4);

              object[] anyValues = replicator.GetAllValues();
              execInsert = doExists ? runSQL : queryUpdate;
              // Parameters are rebuilt for each row because insert and update use different
              // parameter orders.
              execInsert.Parameters.Clear();
              AddParameters(execInsert, doExists, Df5, anyValues, true);
              int updateCount = execInsert.ExecuteNonQuery();
            }

            runSQL.Dispose();
            if (queryUpdate != null) queryUpdate.Dispose();
            arD.Dispose();
        } finally {
            // Only the reader and the second connection are closed here; the main connection and
            // its transaction are left to MergeIntoTarget's error handling.
            bool bool5 = resultSetReader != null;
            if (bool5) {
               try {
                resultSetReader.Close();
                } catch (System.Exception)
                 {}
            }

            bool5 = DbConn != null;
            if (bool5) {
                DbConn.Close();
            }
        }
      }

    /// <summary>
    /// Selects only the key columns inside the merge transaction, so column i of each row is key i
    /// in KeyIndexes order. Each tuple's length-prefixed text is stored as a key with an empty
    /// value, and the whole key set is held in memory.
    /// </summary>
    private LookupTable<string, string> ReadExistingKeys() {
        IDataReader resultSetReader = null;
        LookupTable<string, string> returnValue = new LookupTable<string, string>();
        DbCommand readCommand = null;

        try {
            SqlTextBuilder aPreviousStringBuilder = new SqlTextBuilder();
            for (var i = 0; i < KeyColumnNames.Length; i++) {
                if (aPreviousStringBuilder.Length() > 0) {
                    aPreviousStringBuilder.Append(",");
                }
                aPreviousStringBuilder.Append(provider.KK(KeyColumnNames[i]));
            }

            string arK = "SELECT " + aPreviousStringBuilder + " FROM " + dataAccess.GetCacheConnection().UU(SourceTable);

            readCommand = connection.CreateCommand();
            readCommand.CommandText = arK;
            readCommand.Transaction = Transaction;
            readCommand.CommandTimeout = commandTimeout;
            resultSetReader = readCommand.ExecuteReader();

            while (resultSetReader.Read()) {
                SqlTextBuilder keyColumns = new SqlTextBuilder();
                for (var i = 0; i < KeyIndexes.Length; i++) {
                    string keyText = ((IDataRecord) resultSetReader)[i].ToString();
                    keyColumns.Append(keyText.Length + ":" + keyText);
                }
                returnValue.Put(keyColumns.ToString(), "");
            }
        } finally {
            bool bool5 = resultSetReader != null;
            if (bool5) {
                try {
                    resultSetReader.Close();
                } catch (Exception aSqlException) {}
            }

            try {
                readCommand.Dispose();
            } catch (Exception aSqlException) {}
        }

        return returnValue;
    }

      /// <summary>
      /// SHOW CREATE TABLE returns the table name and its CREATE statement, which is read from
      /// column 1. If that statement starts with CREATE TABLE, the name token after it is replaced
      /// by the staging name and TextHelper.P supplies the text from the tokenizer's position
      /// onward; otherwise the statement is returned unchanged. When no row comes back, the
      /// exception from ErrorFactory2.Q is thrown.
      /// </summary>
      private static string BuildMySqlCreateTable(DbConnection andName, string aOriginalTableName, string aTemporaryTableName) {
       string paramValue = null;
       IDataReader reader = null;
       DbCommand command = null;
       bool bool5;
       try {
         string sql = "SHOW CREATE TABLE " + aOriginalTableName;
         command = andName.CreateCommand();
         command.CommandText = sql;
         reader = command.ExecuteReader();

         bool5 = reader.Read();
         if (bool5) {
             paramValue = reader.GetString(1);
         }

         bool5 = paramValue == null;
         if (bool5) {
             string aMethod = "BatchProcessor";
             string aFormat = "The CREATE TABLE '{0}' query is not found for MySQL cache Db.";
             object[] sample = new object[] { aOriginalTableName };
             throw ErrorFactory2.Q(aMethod, aFormat, sample);
         }
       } finally {
         bool5 = reader != null;
         if (bool5) {
            try {
               reader.Close();
               reader = null;
            } catch (System.Exception) {}
         }
       }

      bool5 = paramValue != null;
       if (bool5) {
         SqlTokenizer tokenizer = new SqlTokenizer(paramValue);
         SqlToken token = tokenizer.NextToken();
         bool5 = StringHelper.EqualsIgnoreCase(token.Value, "CREATE");

         if (bool5) {
           token = tokenizer.NextToken();

           bool5 = StringHelper.EqualsIgnoreCase(token.Value, "TABLE");
           if (bool5) {
             tokenizer.NextToken();
             paramValue = "CREATE TABLE " + aTemporaryTableName + " " + TextHelper.P(paramValue, tokenizer.CurrentPosition());
           }
         }
       }

        return paramValue;
    }

      /// <summary>
      /// A null argument begins a new transaction on the shared connection. Both adapter commands
      /// are enlisted because ADO.NET commands on a connection with a pending local transaction
      /// must carry that transaction, and this needs the adapter from Initialize(true).
      /// </summary>
      public void SetTransaction(DbTransaction aDbTransaction) {
        Transaction = aDbTransaction;
        bool bool5 = Transaction == null;
        if (bool5) {
            Transaction = connection.BeginTransaction();
        }
        adapter.InsertCommand.Transaction = Transaction;
        adapter.SelectCommand.Transaction = Transaction;
      }

      /// <summary>
      /// Requires an open Transaction. Afterwards the field is null, so the next batch or merge
      /// must begin a new one.
      /// </summary>
      public void CommitTransaction() {
         Transaction.Commit();
         Transaction.Dispose();
         Transaction = null;
       }
   }
}
