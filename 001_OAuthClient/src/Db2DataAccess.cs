/*
 * Adapts a BaseDataConnection and a CacheDataAccess root to the EvdeFen.Sql IDataAccess and
 * IDataNode interfaces. Transaction and parent calls do nothing, and most metadata calls return
 * empty arrays; only column metadata is real, obtained by running a schema-only SELECT through
 * ExecuteQuery. ExecuteQuery turns primary-key enforcement off on the root's options and opens the
 * root connection. It then sends statements that return rows to ExecuteSelect and all others to
 * the root's non-query path. Identifier quoting and type text defer to the root's cache connection
 * when there is one, and otherwise fall back to brackets and "Text".
 */
using System;
using System.Data;
namespace OAuthClient
{
    internal class Db2DataAccess : EvdeFen.Sql.IDataAccess, EvdeFen.Sql.IDataNode
    {
        private CacheDataAccess root;
        private BaseDataConnection connection;

        public Db2DataAccess(BaseDataConnection connection, CacheDataAccess root)
        {
            this.connection = connection;
            this.root = root;
        }

        // EvdeFen.Sql.IDataAccess Implementation
        public EvdeFen.Sql.DbOption GetDbOption()
        {
            EvdeFen.Sql.DbOption option = connection.GetDbOption();
            return option;
        }

        // EvdeFen.Sql.IDataNode Implementation
        public void SetParent(EvdeFen.Sql.IDataNode parent)
        {
           // Not Allowed
        }
        public EvdeFen.Sql.IDataNode GetParent()
        {
           // There is never a parent, which matches SetParent ignoring its argument.
           return null;
        }
        public void SetConnection(EvdeFen.Sql.IDataConnection connection)
        {
            this.connection = (BaseDataConnection)connection;
        }
        public bool GetAutoCommit()
        {
            // Auto-commit is always reported as on, consistent with the transaction methods below
            // doing nothing.
            return true;
        }
        public void SetAutoCommit(bool option)
        {
            // Not Allowed
        }
        public void BeginTransaction()
        {
            // Not Allowed
        }
        public void CommitTransaction()
        {
            // Not Allowed
        }
        public void RollbackTransaction()
        {
            // Not Allowed
        }
        public int GetIsolationLevel()
        {
            return 0;
        }
        public void SetIsolationLevel(int level)
        {
            // Not Allowed
        }

        // Meta Nodes
        public string[] GetCatalogs()
        {
            // Not Supported
            return new string[0];
        }
        public EvdeFen.Sql.SchemaInfo[] GetSchemas(string catalog)
        {
            // Not Supported
            return new EvdeFen.Sql.SchemaInfo[0];
        }

        public EvdeFen.Sql.TableInfo[] GetTables(string catalog, string schema)
        {
            // Not Supported
            return new EvdeFen.Sql.TableInfo[0];
        }
        public EvdeFen.Sql.TableInfo[] GetViews(string catalog, string schema)
        {
            // Not Supported
            return new EvdeFen.Sql.TableInfo[0];
        }
        public EvdeFen.Sql.ColumnInfo[] GetColumns(string catalog, string schema, string table)
        {
            // Will fetch column metadata by selecting from the table 
            string escapedTable = (table == null) ? null : table.Replace("]", "]]");
            // Each ']' in the table name is doubled so the name stays inside the bracket quoting:
            // a]b becomes [a]]b]. The catalog and schema arguments are not used.
            EvdeFen.Sql.SqlParser parser = EvdeFen.Sql.SqlParser.Parse("SELECT * FROM [" + escapedTable + "]");
            // SchemaOnly asks for column shape without rows, and ExecuteSelect later adds KeyInfo
            // to this behavior.
            EvdeFen.Sql.IResultSet results = this.ExecuteQuery(new EvdeFen.Sql.SQLQuery(parser, 1), null, (int)CommandBehavior.SchemaOnly);
            try
            {
                return results.GetMetadata();
            }
            finally
            {
                // The result set is closed in finally, so it is closed whether or not GetMetadata
                // throws.
                results.Close();
            }
        }
        public EvdeFen.Sql.IndexInfo[] GetIndexes(string catalog, string schema, string table)
        {
            // Not Supported
             return new EvdeFen.Sql.IndexInfo[0];
        }
        public EvdeFen.Sql.SpInfo[] GetProcedures(string catalog, string schema)
        {
            // Not Supported
            return new EvdeFen.Sql.SpInfo[0];
        }
        public EvdeFen.Sql.SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string name)
        {
            // Not Supported
            return new EvdeFen.Sql.SpParameterInfo[0];
        }

        // Query Execution
        public EvdeFen.Sql.IResultSet PrepareQuery(EvdeFen.Sql.SQLQuery query)
        {
            // Not Supported
            return null;
        }
        public virtual EvdeFen.Sql.IResultSet ExecuteQuery(EvdeFen.Sql.SQLQuery query, EvdeFen.Sql.QueryParameterCollection inputParams, int behavior)
        {
            // Primary-key enforcement is set to false and pushed back to the root through
            // ApplyOptions on every query, before the connection is opened.
            ConnectionOptions cache = this.root.GetOptions();
            cache.SetEnforcePrimaryKeys(false);
            this.root.ApplyOptions(cache);

            // The connection opened here is released in finally on both paths. ExecuteSelect calls
            // OpenConnection again and calls ReleaseConnection itself only when it fails.
            this.root.OpenConnection();
            try
            {
                EvdeFen.Sql.SqlParser parser = query.GetQuery();
                // The string NormalizeQuery returns is the SQL text that is executed in both
                // branches below.
                string connType = this.root.NormalizeQuery(parser);
                if (ReturnsResultSet(parser, this.connection))
                {
                    return ExecuteSelect(this.root, this.connection, connType, parser.GetStatement().GetTableName(), inputParams, behavior);
                }
                else
                {
                    int effectedRows = this.root.ExecuteNonQuery(connType, inputParams);
                    // Statements that return no rows report their affected-row count wrapped in a
                    // CountResultSet.
                    return new CountResultSet(effectedRows);
                }
            }
            finally
            {
                this.root.ReleaseConnection();
            }
        }

        public void TestConnection()
        {
        }

        // Open/Close
        public void Connect()
        {
            this.root.OpenConnection();
        }
        public void Disconnect()
        {
            this.root.ReleaseConnection();
        }

        public EvdeFen.Sql.IDataAccess GetNext()
        {
            return null;
        }

        public string QuoteIdentifier(string identifier)
        {
            string build;
            // Quoting goes to the cache connection when both the root and that connection exist;
            // otherwise the identifier is wrapped in brackets as it stands.
            if (this.root != null && this.root.GetCacheConnection() != null)
            {
                build = this.root.GetCacheConnection().B(identifier);
            }
            else
            {
                build = "[" + identifier + "]";
            }
            return build;
        }

        public string FormatTypeText(bool flag, int first, int second, int third, int fourth)
        {
            string build;
            if (this.root != null && this.root.GetCacheConnection() != null)
            {
                build = this.root.GetCacheConnection().v(flag, first, second, third, fourth);
            }
            else
            {
                build = "Text";
            }
            return build;
        }

        private static CachedResultSet ExecuteSelect(CacheDataAccess root, BaseDataConnection connection, string sql, string table, EvdeFen.Sql.QueryParameterCollection parameters, int behavior)
        {
            try
            {
                root.OpenConnection();
                // KeyInfo is OR-ed into the caller's behavior, so the SchemaOnly sent from
                // GetColumns arrives here as SchemaOnly|KeyInfo.
                IDataReader reader = root.ExecuteReader(sql, (CommandBehavior)(behavior | (int)CommandBehavior.KeyInfo), parameters);
                CacheSchemaReader node = new CacheSchemaReader(connection, root, reader, table);
                EvdeFen.Sql.SqlParser parser = ColumnAliasVisitor.C(node.GetColumns());
                EvdeFen.Sql.SqlStatement select = parser.GetSelect();
                select.Accept(node);
                // On success the reader is not closed here; it is handed to CachedResultSet
                // together with the select that node has visited.
                return new CachedResultSet(root, reader, select, connection);
            }
            catch (Exception e)
            {
                // On failure the connection opened above is released before the exception is
                // rethrown.
                root.ReleaseConnection();
                throw e;
            }
        }

        private static bool ReturnsResultSet(EvdeFen.Sql.SqlParser parser, BaseDataConnection connection)
        {
            // When SQL parsing is disabled, every statement is treated as returning rows.
            // Otherwise a parsed select, get-deleted, meta or memory query counts as returning
            // rows.
            if (connection.IsSqlParsingDisabled())
            {
                return true;
            }
            return (parser.GetSelect() != null || parser.GetGetDeleted() != null || parser.GetMetaQuery() != null || parser.GetMemoryQuery() != null);
        }

    }
}
