/*
 * Tracks replication progress per table in a status table placed in the replicated table's catalog
 * and schema. The constructor opens the store's connection at once, and Open also quotes the five
 * column names through the provider, so every statement built afterwards uses the quoted forms.
 * Reads and writes first call EnsureTable, which probes with a zero-row query and creates the
 * table if the probe fails; SaveStatus then calls GetStatus to choose between INSERT and UPDATE.
 * Placeholders are numbered p1, p2 and so on in list order, and Execute binds them by that
 * position. Static helpers rewrite the cache connection string's Pooling value to False.
 */
using EvdeFen.Sql;
using System;
using System.Collections.Concurrent;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;

namespace OAuthClient
{
    /// <summary>
    /// Reads and writes per-table sync status rows in EVDEFEN_SYNC_STATUS, creating that table on
    /// demand. It uses its own non-pooled connection separate from the cache connection.
    /// </summary>
    internal class SyncStatusStore
    {
        /// <summary>
        /// Name is informational only. Execute binds each entry by its position, p1 for the first,
        /// so list order must follow the placeholder numbers in the SQL.
        /// </summary>
        internal sealed class StatusParameter
        {
            public string Name;

            public object Value;

            public StatusParameter(string name, object value)
            {
                Name = name;
                Value = value;
            }
        }

        /// <summary>
        /// One status row; the parameterless constructor leaves Table and both times null and
        /// Status and Info empty.
        /// </summary>
        public sealed class SyncStatus
        {
            public EvdeFen.Sql.SqlTable Table;

            public KeyGenerator LastModified;

            public KeyGenerator LastRun;
            
            public string Status;

            public string Info;

            public SyncStatus() : this(null, null, null, "", "")
            {

            }

            public SyncStatus(EvdeFen.Sql.SqlTable table, KeyGenerator lastModified, KeyGenerator lastRun,
                string status, string info)
            {
                Table = table;
                LastModified = lastModified;
                LastRun = lastRun;
                Status = status;
                Info = info;
            }
        }

        private ProviderBase provider;

        /// <summary>
        /// Provider-supplied pattern that FormatParameterName fills with a name such as p1 to give
        /// the placeholder text.
        /// </summary>
        private string parameterFormat;

        private DbConnection connection;

        private CacheConnection cacheConnection;

        private bool isOpen;

        private CacheDataAccess dataAccess;

        /// <summary>
        /// These hold bare names until Open replaces each with the provider's quoted form;
        /// ReadStatus looks up result columns by the literal bare names instead.
        /// </summary>
        private string 
            tableNameColumn = "TableName", 
            lastModColumn = "LastModTime", 
            lastRunColumn = "LastRunTime", 
            statusColumn = "Status", 
            infoColumn = "Info";

        /// <summary>
        /// Open runs here and throws when it cannot build a connection, so a store constructed
        /// without error has a non-null connection.
        /// </summary>
        public SyncStatusStore(CacheDataAccess access)
        {
            this.cacheConnection = access.GetCacheConnection();
            this.dataAccess = access;
            this.isOpen = false;
            this.Open();
        }

        /// <summary>
        /// A null table deletes every row of the status table that has no catalog or schema;
        /// otherwise only the row whose TableName equals the table's alias is deleted. EnsureTable
        /// is not called first, so an absent status table surfaces as Execute's exception.
        /// </summary>
        public bool DeleteStatus(EvdeFen.Sql.SqlTable table)
        {
            SqlTable statusTable = this.GetStatusTable(table);
            ParameterList<StatusParameter> list = new ParameterList<StatusParameter>();
            string str = "DELETE FROM " + this.cacheConnection.UU(statusTable);
            if (table != null)
            {
                str += " WHERE " + this.tableNameColumn + " = " + this.FormatParameterName("p1");
                list.Add(new StatusParameter(this.tableNameColumn, table.GetAlias()));
            }
            return this.Execute(str, list);
        }

        /// <summary>
        /// Returns null when the status table cannot be ensured or holds no row for the table's
        /// alias; only the first matching row is read. table must be non-null.
        /// </summary>
        public SyncStatus GetStatus(EvdeFen.Sql.SqlTable table)
        {
            SyncStatus result;
            if (!this.EnsureTable(table.GetCatalog(), table.GetSchema()))
            {
                result = null;
            }
            else
            {
                SyncStatus status = new SyncStatus();
                status.Table = table;
                string cmdText = "SELECT * FROM " + this.GetStatusTableName(table) + " WHERE " +
                    this.tableNameColumn + " =" + this.FormatParameterName("p1");
                DbDataReader dbDataReader = null;
                try
                {
                    DbCommand dbCommand = this.connection.CreateCommand();
                    dbCommand.CommandText = cmdText;
                    DbParameter dbParameter = dbCommand.CreateParameter();
                    dbParameter.ParameterName = this.FormatParameterName("p1");
                    // A null alias is bound as DBNull.
                    dbParameter.Value = (object)table.GetAlias() ?? System.DBNull.Value;
                    CacheConnection.W(this.provider, dbParameter);
                    dbCommand.Parameters.Add(dbParameter);
                    dbDataReader = dbCommand.ExecuteReader();
                    if (dbDataReader.Read())
                    {
                        status = this.ReadStatus(dbDataReader, table.GetCatalog(), table.GetSchema());
                    }
                    else
                    {
                        status = null;
                    }
                }
                catch (Exception exc)
                {
                    throw exc;
                }
                finally
                {
                    if (dbDataReader != null)
                    {
                        dbDataReader.Close();
                    }
                }
                result = status;
            }
            return result;
        }

        /// <summary>
        /// Returns false when the store cannot open, the status table cannot be ensured, or there
        /// is nothing to write.
        /// </summary>
        public bool SaveStatus(EvdeFen.Sql.SqlTable table, KeyGenerator lastModified,
            KeyGenerator lastRun, string statusText, string info)
        {
            SyncStatus status = new SyncStatusStore.SyncStatus(table, lastModified, lastRun, statusText, info);
            bool result;
            if (!this.Open() || !this.EnsureTable(status.Table.GetCatalog(), status.Table.GetSchema()))
            {
                result = false;
            }
            else
            {
                string str = "";
                // flag is false when the table is null or all four fields are null or empty, and
                // the && below then skips Execute entirely.
                var flag = (status.LastModified != null || status.LastRun != null || !StringHelper.IsNullOrEmpty(status.Status) ||
                    !StringHelper.IsNullOrEmpty(status.Info)) && status.Table != null;
                ParameterList<StatusParameter> list = new ParameterList<StatusParameter>();
                // No existing row means an INSERT with all five values; Execute binds nulls as
                // DBNull.
                if (this.GetStatus(status.Table) == null)
                {
                    string text = this.FormatParameterName("p1") + "," + this.FormatParameterName("p2") + "," +
                        this.FormatParameterName("p3") + "," + this.FormatParameterName("p4") + "," +
                        this.FormatParameterName("p5");
                    string text2 = "INSERT INTO " + this.GetStatusTableName(status.Table) + " (" + this.tableNameColumn +
                        ", " + this.lastModColumn + ", " + this.lastRunColumn + ", " + this.statusColumn +
                        ", " + this.infoColumn + ") VALUES (" + text + ")";
                    list.Add(new StatusParameter(this.tableNameColumn, status.Table.GetAlias()));
                    list.Add(new StatusParameter(this.lastModColumn, status.LastModified));
                    list.Add(new StatusParameter(this.lastRunColumn, status.LastRun));
                    list.Add(new StatusParameter(this.statusColumn, status.Status));
                    list.Add(new StatusParameter(this.infoColumn, status.Info));
                    str = text2;
                }
                else
                {
                    // The UPDATE sets only non-null fields, so an empty string is still written
                    // but a null leaves the stored value alone. Example: with LastModified and
                    // Info null, the clauses set the quoted LastRunTime to p1 and Status to p2,
                    // and the WHERE compares TableName with p3, matching the list order.
                    SchemaXmlBuilder t = new SchemaXmlBuilder();
                    this.AppendSetter(t, list, this.lastModColumn, status.LastModified);
                    this.AppendSetter(t, list, this.lastRunColumn, status.LastRun);
                    this.AppendSetter(t, list, this.statusColumn, status.Status);
                    this.AppendSetter(t, list, this.infoColumn, status.Info);
                    t.Append(" WHERE ");
                    // noSeparator keeps a comma from following WHERE.
                    this.AppendValue(t, list, this.tableNameColumn, status.Table.GetAlias(), true);
                    t.j(0, "UPDATE " + this.GetStatusTableName(status.Table) + " SET ");
                    str = t.ToString();
                }
                result = (flag && this.Execute(str, list));
            }
            return result;
        }

        /// <summary>
        /// Unlike GetStatus, the table name is placed in the statement as a string value by
        /// BuildSelectSql and passed through provider.Kx, not bound as a parameter. The tableName
        /// argument, not the table's alias, selects the row. Returns null when no row matches or
        /// its LastModTime is null.
        /// </summary>
        public KeyGenerator GetLastModified(SqlTable table, string tableName)
        {
            KeyGenerator result;
            if (!this.EnsureTable(table.GetCatalog(), table.GetSchema()))
            {
                result = null;
            }
            else
            {
                string sql = BuildSelectSql(table, tableName);
                string str = provider.Kx(EvdeFen.Sql.SqlParser.Parse(sql));
                DbDataReader dbDataReader = null;
                SyncStatus status = null;
                try
                {
                    dbDataReader = DataReplicator.ExecuteReader(this.connection, str);
                    if (dbDataReader.Read())
                    {
                        status = this.ReadStatus(dbDataReader, table.GetCatalog(), table.GetSchema());
                    }
                    else
                    {
                        status = null;
                    }
                }
                catch (Exception exc)
                {
                    throw exc;
                }
                finally
                {
                    if (dbDataReader != null)
                    {
                        dbDataReader.Close();
                    }
                }

                if (status == null)
                {
                    result = null;
                }
                else
                {
                    result = status.LastModified;
                }
            }
            return result;
        }

        /// <summary>
        /// Once isOpen is true, it returns true at once. Pooling=False is tried first, and the
        /// plain connection string is used if building that string or the connection throws. Throws
        /// when no provider or connection string is available and may throw from connection.Open;
        /// returns false when the connection ends in any state other than Open.
        /// </summary>
        private bool Open()
        {
            bool result;
            if (this.isOpen)
            {
                result = true;
            }
            else
            {
                this.provider = this.cacheConnection.k();
                string text = this.cacheConnection.C();
                if (this.provider != null && !StringHelper.IsNullOrEmpty(text))
                {
                    try
                    {
                        this.connection = this.provider.Kh(SetConnectionProperty(text, "Pooling", "False"));
                    }
                    catch
                    {
                        this.connection = this.provider.Kh(text);
                    }

                    this.connection.Open();
                    this.isOpen = (this.connection.State == ConnectionState.Open);
                }
                if (this.connection == null || this.provider == null)
                {
                    throw new Exception("Couldn't create a cache connection," +
                        " please make sure you have set the cache settings properly.");
                }
                this.parameterFormat = this.provider.KS();
                this.tableNameColumn = this.provider.s().QuoteIdentifier(this.tableNameColumn);
                this.lastModColumn = this.provider.s().QuoteIdentifier(this.lastModColumn);
                this.lastRunColumn = this.provider.s().QuoteIdentifier(this.lastRunColumn);
                this.statusColumn = this.provider.s().QuoteIdentifier(this.statusColumn);
                this.infoColumn = this.provider.s().QuoteIdentifier(this.infoColumn);
                result = this.isOpen;
            }
            return result;
        }

        /// <summary>
        /// Any exception from the zero-row probe counts as absent; its message is logged at level 4
        /// under the fixed status table name.
        /// </summary>
        private bool TableExists(EvdeFen.Sql.SqlTable table)
        {
            bool result;
            if (this.connection == null || this.provider == null)
            {
                result = false;
            }
            else
            {
                string tableName = this.cacheConnection.UU(table);
                string cmdText = "SELECT * FROM " + tableName + " WHERE 0=1";
                bool exists = false;
                string text = null;
                DbDataReader dbDataReader = null;
                try
                {
                    DbCommand dbCommand = this.connection.CreateCommand();
                    dbCommand.CommandText = cmdText;
                    dbDataReader = dbCommand.ExecuteReader();
                    exists = true;
                }
                catch (Exception ex1)
                {
                    exists = false;
                    text = ex1.Message;
                }
                finally
                {
                    if (dbDataReader != null)
                    {
                        dbDataReader.Close();
                    }
                }
                if (text != null)
                {
                    this.dataAccess.Log(StringHelper.sQ("The table [{0}] might not exist, check failed with: [{1}].", new string[]
{
    "EVDEFEN_SYNC_STATUS",
    text
}), 4);
                }
                result = exists;
            }
            return result;
        }

        /// <summary>
        /// Creates the status table in the given catalog and schema when the probe fails. In the
        /// CREATE template, {4} to {8} are the quoted column names and {0} to {3} come from the
        /// provider: TableName uses hV(true, 250), both time columns use KK(), Status uses
        /// hV(false, 1), and Info uses KJ(), with TableName as the primary key.
        /// </summary>
        private bool EnsureTable(string catalog, string schema)
        {
            bool result;
            if (this.connection == null || this.provider == null)
            {
                result = false;
            }
            else
            {
                EvdeFen.Sql.SqlTable statusTable = new EvdeFen.Sql.SqlTable(catalog, schema, "EVDEFEN_SYNC_STATUS");
                if (!this.TableExists(statusTable))
                {
                    string str = "CREATE TABLE " + this.cacheConnection.UU(statusTable) +
                        " ({4} {0}, {5} {1}, {6} {1}, {7} " +
                        "{2}, {8} {3}, PRIMARY KEY ({4}))";
                    str = StringHelper.sQ(str, new string[]
    {
this.provider.hV(true, 250),
        this.provider.KK(),
        this.provider.hV(false, 1),
        this.provider.KJ(),
        this.tableNameColumn,
        this.lastModColumn,
        this.lastRunColumn,
        this.statusColumn,
        this.infoColumn
    });
                    result = this.Execute(str, new ParameterList<StatusParameter>());
                }
                else
                {
                    result = true;
                }
            }
            return result;
        }

        /// <summary>
        /// Binds list entries as p1, p2 and so on in order. It replaces KeyGenerator values in the
        /// list itself with hG()'s result, binds null as DBNull, and applies CacheConnection.W to
        /// each parameter. Any failure is rethrown as a new Exception carrying the SQL and only the
        /// original message, so the method never returns false.
        /// </summary>
        private bool Execute(string sql, ParameterList<SyncStatusStore.StatusParameter> list)
        {
            bool result;
            try
            {
                DbCommand dbCommand = this.connection.CreateCommand();
                dbCommand.CommandText = sql;

                for (int i = 0; i < list.Count; i++)
                {
                    DbParameter dbParameter = dbCommand.CreateParameter();
                    dbParameter.ParameterName = this.FormatParameterName("p" + (i + 1));
                    if (list[i].Value is KeyGenerator)
                    {
                        list[i].Value = (list[i].Value as KeyGenerator).hG();
                    }

                    dbParameter.Value = ((list[i].Value == null) ?
                        System.DBNull.Value : list[i].Value);
                    CacheConnection.W(this.provider, dbParameter);

                    dbCommand.Parameters.Add(dbParameter);
                }

                dbCommand.ExecuteNonQuery();
                result = true;
            }
            catch (Exception ex1)
            {
                throw new Exception("Query: [" + sql + "] failed. Details: " + ex1.Message);
            }
            return result;
        }

        private void AppendSetter(SchemaXmlBuilder t, ParameterList<SyncStatusStore.StatusParameter> list,
            string column, object value)
        {
            this.AppendValue(t, list, column, value, false);
        }

        /// <summary>
        /// A null value adds neither a clause nor a parameter. The placeholder number is the list
        /// count after the add, which keeps the clause text and the binding position in step.
        /// </summary>
        private void AppendValue(SchemaXmlBuilder t, ParameterList<SyncStatusStore.StatusParameter> list,
            string column, object value, bool noSeparator)
        {
            if (value != null)
            {
                if (t.Length() > 0 && !noSeparator)
                {
                    t.Append(",");
                }
                list.Add(new StatusParameter(column, value));
                t.Append(column).Append("=").Append(this.FormatParameterName("p" + list.Count()));
            }
        }

        private string GetStatusTableName(SqlTable table)
        {
            return this.cacheConnection.UU(this.GetStatusTable(table));
        }

        /// <summary>
        /// A null table gives a null catalog and schema, which DeleteStatus(null) relies on.
        /// </summary>
        private SqlTable GetStatusTable(SqlTable table)
        {
            string catalog = (table == null) ? null : table.GetCatalog();
            string schema = (table == null) ? null : table.GetSchema();
            return new SqlTable(catalog, schema, "EVDEFEN_SYNC_STATUS", "EVDEFEN_SYNC_STATUS");
        }

        private string FormatParameterName(string name)
        {
            string text = this.parameterFormat;
            string[] array = new string[1];
            array[0] = name;
            return StringHelper.sQ(text, array);
        }

        /// <summary>
        /// Time columns come back as DateTime and are wrapped in KeyGenerator, while nulls stay
        /// null. The Table is rebuilt from the given catalog and schema, with the stored TableName
        /// as both name and alias.
        /// </summary>
        private SyncStatus ReadStatus(DbDataReader dbDataReader, string catalog, string schema)
        {
            SyncStatus status = new SyncStatus();
            status.Info = (string)this.GetReaderValue(dbDataReader, "Info", false);
            status.Status = (string)this.GetReaderValue(dbDataReader, "Status", false);
            object obj = this.GetReaderValue(dbDataReader, "LastRunTime", true);
            if (obj != null)
            {
                status.LastRun = ((obj == null) ? null : new KeyGenerator((DateTime)obj));
            }

            obj = this.GetReaderValue(dbDataReader, "LastModTime", true);
            if (obj != null)
            {
                status.LastModified = ((obj == null) ? null : new KeyGenerator((DateTime)obj));
            }

            string tableName = (string)this.GetReaderValue(dbDataReader, "TableName", false);
            status.Table = new SqlTable(catalog, schema, tableName, tableName);
            return status;
        }

        /// <summary>
        /// Returns false only when Close throws, and true when there is no connection.
        /// </summary>
        public bool CloseConnection()
        {
            bool result;
            if (this.connection != null)
            {
                try
                {
                    this.connection.Close();
                }
                catch
                {
                    result = false;
                    return result;
                }
            }
            result = true;
            return result;
        }

        /// <summary>
        /// Adjusts the column name's case when the provider's Km() or v() returns true, with v()
        /// applied last; DBNull becomes null.
        /// </summary>
        private object GetReaderValue(DbDataReader dbDataReader, string column, bool isDate)
        {
            object result = null;
            if (this.provider.Km())
            {
                column = column.ToUpper();
            }

            if (this.provider.v())
            {
                column = column.ToLower();
            }

            if (dbDataReader[column] != null && dbDataReader[column] != System.DBNull.Value)
            {
                result = dbDataReader[column];
            }

            return result;
        }

        /// <summary>
        /// With a non-null prefix, the result is the prefix followed by ?key=value&amp;key=value.
        /// With a null prefix, it is a connection string built from the pairs, with each value
        /// passed through StringHelper.B and a pattern for a leading or trailing quote. The key
        /// matching name, compared case-insensitively, takes value and is left out when value is
        /// null or empty. Only keys already in properties are written, so name is not added if
        /// absent. Example: Server=x;Pooling=True with name pooling and value False gives pairs
        /// Server=x and Pooling=False.
        /// </summary>
        public static string BuildQueryString(ProviderParameter properties, string prefix, string name, string value)
        {
            bool flag = prefix != null;
            SchemaXmlBuilder str = new SchemaXmlBuilder(flag ? prefix : "");
            ConnectionStringBuilder builder = new ConnectionStringBuilder();
            KeyIterator iterator = properties.GetKeys();
            bool first = true;
            while (iterator.HasNext())
            {
                string key = iterator.Next().ToString();
                string text = key.ToLower().Equals(name.ToLower()) ? value : (string)properties.Get(key);
                if (!(key.ToLower().Equals(name.ToLower()) && string.IsNullOrEmpty(value)))
                {
                    if (flag)
                    {
                        str.Append(first ? "?" : "&").Append(key).Append("=").Append(text);
                        first = false;
                    }
                    else
                    {
                        builder.AppendPair(key, StringHelper.B(text, "^\"|\"$|^'|'$", ""));
                    }
                }
            }

            return flag ? str.ToString() : builder.ToConnectionString();
        }

        /// <summary>
        /// ParseConnectionString always leaves array[0] null, so this always takes
        /// BuildQueryString's connection-string branch.
        /// </summary>
        private static string SetConnectionProperty(string connectionString, string name, string value)
        {
            string[] array = new string[1];
            return BuildQueryString(ParseConnectionString(connectionString, array), array[0], name, value);
        }

        /// <summary>
        /// prefix must have at least one element, and its first entry is always set to null.
        /// </summary>
        public static ProviderParameter ParseConnectionString(string connectionString, string[] prefix)
        {
            ProviderParameter result = new ProviderParameter();
            string text = null;
            result = ConnectionHelpers.ParseKeyValues(connectionString);
            prefix[0] = text;
            return result;
        }

        /// <summary>
        /// Builds SELECT * on the status table in the table's catalog and schema, with TableName
        /// compared to tableName as a string value.
        /// </summary>
        private static string BuildSelectSql(EvdeFen.Sql.SqlTable table, string tableName)
        {
            SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();
            sqlBuilder.SetStatement(new SqlSelectStatement((Dialect)null));
            SqlCollection<SqlColumn> sqlCollection = new SqlCollection<SqlColumn>();
            sqlCollection.Add(new SqlWildcardColumn());
            sqlBuilder.SetColumns(sqlCollection);
            sqlBuilder.SetTable(new SqlTable(table.GetCatalog(), table.GetSchema(), "EVDEFEN_SYNC_STATUS"));
            SqlCriteria sqlCriteria = new SqlCriteria(new SqlGeneralColumn("TableName"), ComparisonType.EQUAL, new SqlValueExpression(SqlValueType.STRING, tableName));
            sqlBuilder.SetCriteria(sqlCriteria);
            return sqlBuilder.Build();
        }
    }
}
