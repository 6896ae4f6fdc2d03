using System;
using System.Data;
using EvdeFen.Sql;

namespace OAuthClient
{
    internal sealed class SelectIntoStatement : DirectStatement
    {
        private SqlTable targetTable = null;

        private string targetDatabase = null;

        private string exportProvider = null;

        private string exportConnection = null;

        protected internal override void PrepareStatement()
        {
            SqlSelectIntoStatement selectInto = this.parser.GetSelectInto();
            this.targetTable = selectInto.GetSelectIntoTable();
            this.targetDatabase = selectInto.GetSelectIntoDatabase();
            // The URL is taken from the first non-empty of the INTO database, the target catalog,
            // schema and table name.
            string text = this.targetDatabase;
            SqlTable sqlTable = this.targetTable;
            bool flag = !StringHelper.IsNullOrEmpty(text);
            if (!flag)
            {
                text = sqlTable.GetCatalog();
            }
            flag = !StringHelper.IsNullOrEmpty(text);
            if (!flag)
            {
                text = sqlTable.GetSchema();
            }
            flag = !StringHelper.IsNullOrEmpty(text);
            if (!flag)
            {
                text = sqlTable.GetName();
            }
            string[] array = SplitDatabaseUrl(text);
            // Only a string containing "://" splits into two parts. Anything else leaves
            // exportProvider null, and the statement then runs as a plain DirectStatement.
            flag = (array != null && array.Length == 2);
            if (flag)
            {
                this.exportProvider = array[0];
                this.exportConnection = array[1];
            }
            flag = StringHelper.IsNullOrEmpty(this.exportProvider);
            if (!flag)
            {
                // For an export, the parser becomes just the inner SELECT, rendered in the
                // configured dialect and parsed again. Base preparation and execution then read
                // rows and write nothing on the source.
                SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder(OnlineOperations.OptionBuilder.GetConfigAsString(DbOptions.Dialect));
                this.parser = SqlParser.Parse(sqlBuilder.Build(selectInto.GetSelectStatement()));
            }
            base.PrepareStatement();
        }

        protected internal override IResultSet ExecuteCore()
        {
            IResultSet resultSet = base.ExecuteCore();
            bool flag = StringHelper.IsNullOrEmpty(this.exportProvider);
            IResultSet result;
            if (flag)
            {
                result = resultSet;
            }
            else
            {
                // The create-table statement is built from the result's metadata, so the target
                // columns follow the rows actually returned.
                IDataAccess db = CreateExportDataAccess(this.exportProvider, this.exportConnection);
                db.Connect();
                ColumnInfo[] metadata = resultSet.GetMetadata();
                string cmd = BuildCreateTableSql(this.targetTable, metadata);
                SqlParser sqlParser = SqlParser.Parse(cmd);
                db.ExecuteQuery(new SQLQuery(sqlParser, 1), null, 0);
                string cmd2 = BuildInsertSql(this.targetTable, metadata);
                SqlParser sqlParser2 = SqlParser.Parse(cmd2);
                SQLQuery sQLQuery = new SQLQuery(sqlParser2, 1);
                db.PrepareQuery(sQLQuery);
                QueryParameterCollection insertParameters = CreateInsertParameters(metadata);
                int num = 0;
                while (resultSet.Next())
                {
                    // Parameter i is filled with column i of the current row. The parameters come
                    // from the same metadata, so counts and order match.
                    for (int i = 0; i < insertParameters.Size(); i++)
                    {
                        insertParameters.Get(i).SetValue(resultSet.GetValue(i));
                    }
                    IResultSet iResultSet = db.ExecuteQuery(sQLQuery, insertParameters, 0);
                    num += iResultSet.GetRowsAffected();
                }
                db.Disconnect();
                // Only the summed affected-row count is returned; the copied rows themselves are
                // not.
                result = new CountResultSet(num);
            }
            return result;
        }
        /// <summary>
        /// Each column uses its alias as the name. The size and scale ints become their decimal
        /// text through string.Concat, and a null type name becomes "".
        /// </summary>
        private static string BuildCreateTableSql(SqlTable table, ColumnInfo[] columns)
        {
            SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();
            sqlBuilder.SetCreateStatement(new SqlCreateTableStatement(null));
            sqlBuilder.SetTable(table);
            SqlCollection<SqlColumnDefinition> sqlCollection = new SqlCollection<SqlColumnDefinition>();
            for (int i = 0; i < columns.Length; i++)
            {
                ColumnInfo columnInfo = columns[i];
                SqlColumnDefinition item = new SqlColumnDefinition
                {
                    ColumnName = columnInfo.GetColumnAlias(),
                    ColumnSize = string.Concat(columnInfo.GetColumnSize()),
                    Scale = string.Concat(columnInfo.GetScale()),
                    DataType = (columnInfo.GetDataTypeName() ?? ""),
                    IsKey = columnInfo.GetIsKey()
                };
                sqlCollection.Add(item);
            }
            sqlBuilder.SetCreateColumns(sqlCollection);
            string result = sqlBuilder.Build();
            return result;
        }
        private static string BuildInsertSql(SqlTable table, ColumnInfo[] columns)
        {
            SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();
            sqlBuilder.SetStatement(new SqlInsertStatement(null));
            sqlBuilder.SetTable(table);
            SqlCollection<SqlColumn> collection = new SqlCollection<SqlColumn>();
            for (int i = 0; i < columns.Length; i++)
            {
                ColumnInfo columnInfo = columns[i];
                // Every column gets a "?" placeholder, and the same collection supplies both the
                // column list and the VALUES list, in metadata order.
                collection.Add(new SqlGeneralColumn(columnInfo.GetColumnAlias(), new SqlValueExpression("?")));
            }
            sqlBuilder.SetColumns(collection);
            sqlBuilder.SetValues(collection);
            string result = sqlBuilder.Build();
            return result;
        }

        private static QueryParameterCollection CreateInsertParameters(ColumnInfo[] columns)
        {
            QueryParameterCollection queryParameterCollection = new QueryParameterCollection();
            for (int i = 0; i < columns.Length; i++)
            {
                ColumnInfo columnInfo = columns[i];
                // Values start as null and are replaced for each row in ExecuteCore.
                queryParameterCollection.Add(new QueryParameter(columnInfo.GetColumnAlias(), columnInfo.GetDataType(), null));
            }
            QueryParameterCollection result = queryParameterCollection;
            return result;
        }
        private static IDataAccess CreateExportDataAccess(string provider, string connectionString)
        {
            IDataAccess csv;
            // Only "csv" is accepted, compared ignoring case. Any other provider raises "Invalid
            // database URL" naming it.
            bool flag = StringHelper2.EqualsIgnoreCase(provider, "csv");
            if (flag)
            {
                csv = new CsvDataAccess(null);
            }
            else
            {
                throw new CacheException("", CacheErrors.Format("Invalid database URL: '{0}'", new object[] { provider }));
            }
            BaseDataConnection connection = new PooledConnection("Data Export Provider");
            // The whole connection string is kept under "_connection", and each parsed key/value
            // pair is also set as its own property.
            connection.SetConnectionProperty("_connection", connectionString);
            ConnectionStringParser pairParser = new ConnectionStringParser(connectionString);
            while (true)
            {
                try
                {
                    ConnectionStringPair pair = pairParser.ReadNextPair();
                    if (pair == null)
                    {
                        break;
                    }
                    connection.SetConnectionProperty(pair.OriginalKey, pair.ParsedValue);
                }
                catch (Exception)
                {
                    break;
                }
            }
            csv.SetConnection(connection);
            IDataAccess result = csv;
            return result;
        }

        private static string[] SplitDatabaseUrl(string url)
        {
            bool flag = url != null;
            string[] result;
            if (flag)
            {
                string text = url.ToLower();
                int num = text.IndexOf("://");
                flag = (num > -1);
                if (flag)
                {
                    result = new string[]
                    {
                        StringHelper2.Substring(url, 0, num),
                        StringHelper2.Substring(url, num + 3, url.Length)
                    };
                    return result;
                }
            }
            result = null;
            return result;
        }
    }
}
