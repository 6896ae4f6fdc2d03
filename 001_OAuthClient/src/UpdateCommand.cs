/*
 * Implements the commands that carry out parsed UPDATE, DELETE and UPSERT statements, along with
 * several read-only query commands. For UPDATE and DELETE, PrepareStatement applies rewrites and
 * resolves the root table, then calls GetContext. GetContext either rewrites and checks the
 * criteria against the key columns, or parses a SELECT of the key columns into keySelectParser.
 * When keySelectParser is set, ExecuteCore reads those key rows and applies the change row by row,
 * with a WHERE clause built from each row's key values. If the IsBulkModeSupport option is on and
 * more than one row matched, it instead runs one statement over a "#TEMP" table. The other classes
 * run their query through the data access, the connection monitor's stored results, or the
 * auxiliary metadata cache.
 */
namespace OAuthClient
{
    using System;
    using System.Text;
    using EvdeFen.Sql;

    // Performs update operations; rows are located through the key columns of the target table.
    internal class UpdateCommand : WriteStatement
    {
        /// <summary>
        /// Set by GetContext when the criteria needs a key lookup. A non-null value sends
        /// ExecuteCore to the bulk path, and ExecuteBulkModeQuery resets it to null afterwards, so
        /// a later execution without a new PrepareStatement goes through the base path.
        /// </summary>
        private SqlParser keySelectParser = null;

        #region Public Methods

        /// <summary>
        /// Chooses the path by whether GetContext left a key-lookup query. Without one, the
        /// statement runs unchanged through the base implementation.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            if (keySelectParser != null)
            {
                return ExecuteBulkModeQuery();
            }
            else
            {
                return base.ExecuteCore();
            }
        }

        /// <summary>
        /// Fills schemaCache once, from the columns collected for the tables in the parsed
        /// statement; a cache set earlier is reused. SetUpdateKeyCondition, GetNewSelectExp and
        /// SetUpdateCatchAllCriteria all look up the target table in it by lower-cased name.
        /// </summary>
        public override bool ApplyRewrites()
        {
            if (schemaCache == null)
            {
                schemaCache = context.CollectColumnsByTable(parser.GetStatement());
            }

            return base.ApplyRewrites();
        }

        #endregion

        #region Protected and Internal Methods

        /// <summary>
        /// The order matters. ApplyRewrites fills schemaCache before the read-only check reads it,
        /// and rootTable must be resolved before GetContext, because GetNewSelectExp and
        /// BuildKeyLookupSql read its name.
        /// </summary>
        protected internal override void PrepareStatement()
        {
            EnsureParameterFormats();

            if (ApplyRewrites())
            {
                rootTable = ResolveTable();
            }

            // Checks each SET column against the table metadata. This runs even when SQL parsing
            // is disabled, unlike GetContext below.
            SetUpdateKeyCondition(context, parser.GetUpdate(), schemaCache);

            if (!context.IsSqlParsingDisabled())
            {
                GetContext();
            }
        }

        /// <summary>
        /// True only for an UPDATE that carries a SELECT source. GetContext skips the key lookup in
        /// that case.
        /// </summary>
        protected internal override bool HasInsertSelect()
        {
            return parser != null && parser.GetUpdate() != null && parser.GetUpdate().GetSelect() != null;
        }

        /// <summary>
        /// Builds one column list: the SET columns as rendered by BuildColumns, followed by each
        /// metadata column in brackets. The same list is used both as the target and as the SELECT
        /// list. For example, with SET column X and key column ID on table T, the output is "UPDATE
        /// &lt;T&gt; (X, [ID]) (SELECT X, [ID] FROM [T#TEMP])".
        /// </summary>
        protected internal virtual string BuildUpdateFromTempSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.ColumnInfo[] columnInfos)
        {
            SqlBuilder builder = SqlBuilder.CreateBuilder();
            String inColumnNames = builder.BuildColumns(columns);

            StringBuilder builderSql = new StringBuilder(inColumnNames);
            for (int i = 0; i < columnInfos.Length; i++)
            {
                EvdeFen.Sql.ColumnInfo column = columnInfos[i];
                builderSql.Append(", [").Append(column.GetColumnName()).Append("]");
            }
            inColumnNames = builderSql.ToString();
            // The same StringBuilder is cleared and reused, so the column list is kept in
            // inColumnNames before the statement text is written.
            builderSql.Remove(0, builderSql.Length);

            String tableName = builder.BuildTable(rootTable);
            builderSql.Append("UPDATE ").Append(tableName);
            builderSql.Append(" (").Append(inColumnNames).Append(")");
            builderSql.Append(" (SELECT ").Append(inColumnNames);
            // This name must match the temporary table name that Update1 creates and fills.
            builderSql.Append(" FROM ").Append("[").Append(rootTable.GetName() + "#TEMP").Append("]");
            builderSql.Append(")");

            String sql = builderSql.ToString();
            return sql;
        }

        /// <summary>
        /// Takes the SET clause of the original UPDATE and drops the criteria. Update2 appends its
        /// own WHERE clause of key conditions to this text for each row.
        /// </summary>
        protected internal virtual string BuildUpdateSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns)
        {
            SqlUpdateStatement updateStmt = GetQuery().GetUpdate();
            SqlBuilder builder = SqlBuilder.CreateBuilder();
            builder.SetUpdateStatement(updateStmt);
            builder.SetUpdateColumns(columns);
            builder.SetCriteria(null);
            String sql = builder.Build();
            return sql;
        }

        /// <summary>
        /// Builds a SELECT of the key columns restricted by the criteria of the statement.
        /// Returns null when the criteria uses only the key columns.
        /// </summary>
        protected internal virtual string BuildKeyLookupSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> keyColumns)
        {
            // A lookup with no key columns could not identify rows, so an empty list is rejected
            // before any SQL is built.
            if (keyColumns.Size() == 0)
            {
                throw new Exception("There is no PK to use by update, delete or upsert operation");
            }

            // Gets current SQL content
            SqlBuilder bdr = SqlBuilder.CreateBuilder();
            SqlConditionNode criteria = GetQuery().GetStatement().GetCriteria();

            // If the criteria uses only the key columns, no lookup is needed.
            string origCriteria = null;
            // With no criteria, the SELECT below has no WHERE clause and returns the keys of every
            // row in the table.
            if (criteria != null)
            {
                // A null result makes GetNewSelectExp return null, so GetContext rewrites the
                // criteria and applies SetUpdateCatchAllCriteria instead of using the bulk path.
                if (IsCriteriaColumnOnlyPK(criteria, keyColumns))
                {
                    return null;
                }

                origCriteria = bdr.BuildCriteria(criteria);
            }

            StringBuilder temporarySQL = new StringBuilder();
            temporarySQL.Append("SELECT ");
            temporarySQL.Append(bdr.BuildColumns(keyColumns));
            // The table name is fully qualified, with bracket quoting.
            temporarySQL.Append(" FROM ").Append(rootTable.GetFullName('[', ']'));
            if (origCriteria != null)
            {
                temporarySQL.Append(" WHERE ").Append(origCriteria);
            }

            String sql = temporarySQL.ToString();

            return sql;
        }

        /// <summary>
        /// Rewrites the criteria of the statement, or prepares the lookup of the rows by their key columns.
        /// </summary>
        protected internal new void GetContext()
        {
            // The connection property defaults to true. When it is false, the criteria is
            // rewritten in place and no key lookup is prepared.
            bool allowNonKeyColumn = context.GetBoolConnectionProperty("AllowNonKeyColumnInWhereClause", true);

            // If non-key columns are not allowed in the criteria, the criteria is rewritten
            if (!allowNonKeyColumn)
            {
                // ReplaceParser runs only when CriteriaModifier reports that it changed the
                // parser.
                if (new CriteriaModifier(schemaCache, ResolveTable(), true).Modify(parser))
                {
                    ReplaceParser(parser);
                }
            }
            else if (!HasInsertSelect() && !OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.AllowNonKeyColumnInWhereClause, false))
            {
                keySelectParser = GetNewSelectExp();
                // Null means no table name, no key columns, or criteria that uses exactly the key
                // columns. The criteria is then rewritten and must name every key column, or
                // SetUpdateCatchAllCriteria throws.
                if (keySelectParser == null)
                {
                    if (new CriteriaModifier(schemaCache, ResolveTable(), true).Modify(parser))
                    {
                        ReplaceParser(parser);
                    }

                    // GetUpdate is passed here. When it gives null, SetUpdateCatchAllCriteria
                    // returns without checking.
                    SetUpdateCatchAllCriteria(parser.GetUpdate(), schemaCache);
                }
            }
        }

        /// <summary>
        /// Builds the key-column list for the root table from schemaCache, in metadata order, and
        /// hands it to BuildKeyLookupSql. It returns null when the table name is empty, the table
        /// has no key columns, or BuildKeyLookupSql returns null.
        /// </summary>
        private SqlParser GetNewSelectExp()
        {
            string tableName = rootTable.GetName();
            if (StringHelper.IsNullOrEmpty(tableName))
            {
                return null;
            }

            // Gets column info from metadata
            ColumnInfoList columns = schemaCache.Get(tableName.ToLower());

            // Gets the key columns from query
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> keyColumns = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            for (int i = 0; i < columns.Count(); i++)
            {
                if (!columns.IsKeyAt(i))
                {
                    continue;
                }

                String columnName = columns.GetColumnNameAt(i);
                if (columns.ContainsName(columnName))
                {
                    keyColumns.Add(new EvdeFen.Sql.SqlGeneralColumn(columnName, columnName));
                }
            }

            // If there is no key column in a table...
            if (keyColumns.Size() == 0)
            {
                return null;
            }

            // The SQL text is parsed here so that ExecuteStatement can run it as a parsed
            // statement.
            string temporarySQL = BuildKeyLookupSql(keyColumns);
            return temporarySQL == null ? null : SqlParser.Parse(temporarySQL);
        }

        /// <summary>
        /// Renders the parsed statement back to SQL with SqlBuilder and parses it again. The query
        /// passed to the data access is built from that output, using this command's command type
        /// and behavior. The parser argument hides the field of the same name.
        /// </summary>
        private EvdeFen.Sql.IResultSet ExecuteStatement(SqlParser parser, EvdeFen.Sql.QueryParameterCollection parameters)
        {
            SqlStatement statement = parser.GetStatement();

            SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();

            parser = SqlParser.Parse(sqlBuilder.Build(statement));

            IDataAccess dataAccess = context.GetDataAccess();

            SQLQuery query = new SQLQuery(parser, GetCommandType());
            EvdeFen.Sql.IResultSet rs = dataAccess.ExecuteQuery(query, parameters, GetBehavior());
            return rs;
        }

        /// <summary>
        /// Enforces that an UPDATE or DELETE without a SELECT source has criteria naming every key
        /// column of its table. Null inputs and statements of any other kind pass unchecked.
        /// </summary>
        private static void SetUpdateCatchAllCriteria(SqlStatement statement, CacheDictionary<string, ColumnInfoList> envTables)
        {
            if (statement == null || envTables == null)
            {
                return;
            }

            // UPDATE or DELETE statements with a SELECT are not checked.
            bool isUpdateWithSelect = statement is SqlUpdateStatement && ((SqlUpdateStatement)statement).GetSelect() != null;
            bool isDeleteWithSelect = statement is SqlDeleteStatement && ((SqlDeleteStatement)statement).GetSelect() != null;
            if (isUpdateWithSelect || isDeleteWithSelect)
            {
                return;
            }

            // Only UPDATE and DELETE statements are checked
            if (!(statement is SqlUpdateStatement) && !(statement is SqlDeleteStatement))
            {
                return;
            }

            // The table is looked up by lower-cased name, matching how the cache keys are stored
            // elsewhere in this class.
            ColumnInfoList curTab = envTables.Get(statement.GetTableName().ToLower());
            if (statement.GetCriteria() != null)
            {
                // Take keys ID and REGION with criteria "ID = 1 AND NAME = 'x'". ID is found,
                // REGION is missing, so isNullIndepenent becomes false and the method throws. A
                // table with no key columns leaves hitColCnt at 0 and also throws.
                int hitColCnt = 0;
                bool isNullIndepenent = true;
                for (int i = 0; i < curTab.Count(); i++)
                {
                    if (!curTab.IsKeyAt(i))
                    {
                        continue;
                    }

                    hitColCnt++;
                    String colName = curTab.GetColumnNameAt(i);
                    // A key column missing from the criteria makes isNullIndepenent false, which
                    // leads to error 405 below.
                    if (!CriteriaContainsColumn(statement.GetCriteria(), colName))
                    {
                        isNullIndepenent = false;
                        break;
                    }
                }

                // Error 405 is raised unless at least one key column was seen and all of them were
                // found in the criteria.
                if (hitColCnt == 0 || !isNullIndepenent)
                {
                    throw SqlErrors.CreateException(405);
                }
            }
            else
            {
                // An UPDATE or DELETE with no criteria at all is rejected on this path.
                throw SqlErrors.CreateException(405);
            }
        }

        /// <summary>
        /// Compares only the column name, ignoring case, against each column collected from the
        /// condition tree.
        /// </summary>
        private static bool CriteriaContainsColumn(SqlConditionNode criteria, string columnName)
        {
            using (ItemEnumerator<EvdeFen.Sql.SqlColumn> itor = ColumnCollector.Collect(criteria).GetItems())
            {
                while (itor.MoveNext())
                {
                    if (StringHelper2.EqualsIgnoreCase(itor.Current.GetColumnName(), columnName))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Runs CheckReadOnlyColumn for each SET column against the table's cached metadata. It
        /// returns early for null inputs, for UPDATE ... SELECT, and when the table is not in the
        /// cache.
        /// </summary>
        private static void SetUpdateKeyCondition(BaseDataConnection connection, SqlUpdateStatement query, CacheDictionary<string, ColumnInfoList> envTables)
        {
            if (query == null || envTables == null)
            {
                return;
            }

            // UPDATE ... SELECT statements are not checked.
            bool isSelectExist = query.GetSelect() != null;
            if (isSelectExist)
            {
                return;
            }

            ColumnInfoList curTab = envTables.Get(query.GetTableName().ToLower());
            if (curTab == null)
            {
                return;
            }

            foreach (EvdeFen.Sql.SqlColumn column in query.GetColumns())
            {
                DataStatementBase.CheckReadOnlyColumn(connection, column, curTab);
            }
        }

        /// <summary>
        /// True when the set of distinct, lower-cased column names in the criteria equals the key
        /// set. With key ID, "ID = 1 OR ID = 2" collapses to {id} and gives true. "ID = 1 AND NAME
        /// = 'x'" gives a map of size 2, not 1, and gives false.
        /// </summary>
        private bool IsCriteriaColumnOnlyPK(SqlConditionNode criteria, EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> keyColumns)
        {
            ParameterList<EvdeFen.Sql.SqlColumn> criteriaColumns = ColumnCollector.Collect(criteria);
            CacheDictionary<string, EvdeFen.Sql.SqlColumn> criteriaColumnsMap = new CacheDictionary<string, EvdeFen.Sql.SqlColumn>();
            using (ItemEnumerator<EvdeFen.Sql.SqlColumn> criteriaItor = criteriaColumns.GetItems())
            {
                while (criteriaItor.MoveNext())
                {
                    EvdeFen.Sql.SqlColumn sqlColumn = criteriaItor.Current;
                    String columnName = sqlColumn.GetColumnName();
                    criteriaColumnsMap.Put(columnName.ToLower(), sqlColumn);
                }
            }

            foreach (EvdeFen.Sql.SqlColumn sqlColumn in keyColumns)
            {
                if (!criteriaColumnsMap.ContainsKey(sqlColumn.GetColumnName().ToLower()))
                {
                    return false;
                }
            }

            // After every key is found in the map, equal sizes rule out any extra non-key column
            // in the criteria.
            return (keyColumns.Size() == criteriaColumnsMap.Count());
        }

        /// <summary>
        /// Picks, from the table's column metadata, every column flagged as key plus every other
        /// column whose name matches one in columns, ignoring case. Order follows columnInfos.
        /// Update1 uses the result as the column layout of the temporary table.
        /// </summary>
        private EvdeFen.Sql.ColumnInfo[] GetPKColumns(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.ColumnInfo[] columnInfos)
        {
            ParameterList<EvdeFen.Sql.ColumnInfo> pkColumnList = new ParameterList<EvdeFen.Sql.ColumnInfo>();
            for (int i = 0; i < columnInfos.Length; i++)
            {
                EvdeFen.Sql.ColumnInfo columnInfo = columnInfos[i];
                if (columnInfo.GetIsKey())
                {
                    pkColumnList.Add(columnInfo);
                    continue;
                }

                if (columns != null)
                {
                    foreach (EvdeFen.Sql.SqlColumn column in columns)
                    {
                        String columnName = column.GetColumnName();
                        if (StringHelper2.EqualsIgnoreCase(columnName, columnInfo.GetColumnName()))
                        {
                            pkColumnList.Add(columnInfo);
                            break;
                        }
                    }
                }
            }

            EvdeFen.Sql.ColumnInfo[] pkColumns = pkColumnList.y(typeof(EvdeFen.Sql.ColumnInfo));
            return pkColumns;
        }

        /// <summary>
        /// Fills the given row with each SET column's evaluated value, formatted by the read-date
        /// settings. A null SqlValue or a null formatted value is stored as the string "NULL". The
        /// same row object is returned.
        /// </summary>
        private ResultRow getDMLColMap(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns, ResultRow column_data_map)
        {
            ValueFormatter map;

            if (columns != null)
            {
                map = context.GetReadDateSettings();

                foreach (EvdeFen.Sql.SqlColumn column in columns)
                {
                    EvdeFen.Sql.SqlValue sqlValue = column.EvaluateValue();
                    String val = sqlValue == null ? "NULL" : map.Format(sqlValue.GetOriginalValue());
                    String key = StringHelper.dg(column.GetColumnName());
                    column_data_map.SetValue(key, val == null ? "NULL" : val);
                }
            }

            return column_data_map;
        }

        /// <summary>
        /// Removes SET columns whose name matches a column in PKColumns, ignoring case. Callers
        /// pass the metadata of the key lookup result here. For example, with key ID, SET ID=5,
        /// NAME='x' yields [NAME], while SET ID=5 alone yields null, because an empty result is
        /// returned as null.
        /// </summary>
        private EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> getUpdateColumnsExceptPK(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.ColumnInfo[] PKColumns)
        {
            if (columns == null)
            {
                return null;
            }

            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> cs = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn>();
            foreach (EvdeFen.Sql.SqlColumn column in columns)
            {
                String columnName = column.GetColumnName();
                System.Boolean isPKColumn = false;
                for (int i = 0; i < PKColumns.Length; i++)
                {
                    isPKColumn = StringHelper2.EqualsIgnoreCase(columnName, PKColumns[i].GetColumnName());
                    if (isPKColumn)
                    {
                        break;
                    }
                }

                if (isPKColumn)
                {
                    continue;
                }

                cs.Add(column);
            }

            return (cs.Size() == 0 ? null : cs);
        }

        /// <summary>
        /// Runs the key SELECT with the statement's own parameters, since its WHERE clause comes
        /// from the original criteria. The finally block closes the key result set and clears
        /// keySelectParser even when an update throws.
        /// </summary>
        private EvdeFen.Sql.IResultSet ExecuteBulkModeQuery()
        {
            EvdeFen.Sql.IResultSet resultSet = null;
            try
            {
                resultSet = ExecuteStatement(keySelectParser, parameters);
                // With IsBulkModeSupport on, Update1 stages the rows in a temporary table.
                // Otherwise Update2 updates each key row separately, with no row cached in
                // advance.
                return OnlineOperations.OptionBuilder.GetConfigAsBoolean(EvdeFen.Sql.DbOptions.IsBulkModeSupport) ? Update1(resultSet) : Update2(resultSet, null);
            }
            finally
            {
                if (resultSet != null)
                {
                    resultSet.Close();
                }

                keySelectParser = null;
            }
        }

        /// <summary>
        /// Copies each key row into the "#TEMP" table and chooses a strategy by row count. With 0
        /// rows it returns a count of 0 and runs no change. With 1 row it goes through Update2 with
        /// that row's values. With more rows it runs the statement from BuildUpdateFromTempSql.
        /// store.ix runs in the finally block on every path.
        /// </summary>
        private EvdeFen.Sql.IResultSet Update1(EvdeFen.Sql.IResultSet resultSet)
        {
            ResultInfoStore store = context.GetConnectionFactory();
            EvdeFen.Sql.IResultSet newResultSet;
            try
            {
                EvdeFen.Sql.ColumnInfo[] metaData = resultSet.GetMetadata();
                EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = getUpdateColumnsExceptPK(GetQuery().GetStatement().GetColumns(), metaData);
                EvdeFen.Sql.ColumnInfo[] pkColumns = GetPKColumns(columns, context.GetColumns(rootTable.GetCatalog(), rootTable.GetSchema(), rootTable.GetName()));

                // Rows to update are stored in a temporary table.
                String tempTableName = rootTable.GetName() + "#TEMP";
                store.M(tempTableName, pkColumns);

                ValueFormatter formatter = context.GetReadDateSettings();
                // The formatted SET values are gathered once and reused for every staged row.
                ResultRow updatedValues = getDMLColMap(columns, RowFactory.j());
                ParameterList<object> lastRow = new ParameterList<object>();
                int rowCount = 0;
                while (resultSet.Next())
                {
                    // Cleared for each row, so after the loop lastRow holds only the raw values of
                    // the final row. The single-row case needs them because the result set has
                    // already been read to its end.
                    lastRow.Clear();
                    ResultRow row = RowFactory.U(updatedValues);
                    for (int i = 0; i < resultSet.GetColumnCount(); i++)
                    {
                        object value = resultSet.GetValue(i);
                        lastRow.Add(value);
                        String literal = formatter.Format(value);
                        String key = StringHelper.dg(metaData[i].GetColumnName());
                        // Key values are stored as literals formatted with the same read-date
                        // settings as the SET values.
                        row.SetValue(key, literal);
                    }

                    store.v(tempTableName, row);
                    rowCount++;
                }

                if (rowCount == 0)
                {
                    newResultSet = new CountResultSet(0);
                }
                else if (rowCount == 1)
                {
                    store.H(tempTableName);
                    // The result set is already exhausted here, so Update2 reads the one row only
                    // from lastRow.
                    newResultSet = Update2(resultSet, lastRow);
                }
                else
                {
                    String sqlUpdate = BuildUpdateFromTempSql(columns, metaData);
                    newResultSet = ExecuteStatement(SqlParser.Parse(sqlUpdate), null);
                }
            }
            finally
            {
                store.ix();
            }

            return newResultSet;
        }

        /// <summary>
        /// Runs one "&lt;BuildUpdateSql&gt; WHERE ..." statement for each key row and returns the
        /// summed rows affected as a count result. Rows come first from dataCache, then from
        /// whatever is left in resultSet.
        /// </summary>
        private EvdeFen.Sql.IResultSet Update2(EvdeFen.Sql.IResultSet resultSet, ParameterList<object> dataCache)
        {
            // Gets metadata of the key rows.
            EvdeFen.Sql.ColumnInfo[] cInfo = resultSet.GetMetadata();
            EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns = getUpdateColumnsExceptPK(GetQuery().GetStatement().GetColumns(), cInfo);
            String sqlUpdate = BuildUpdateSql(columns);

            int rowsAffected = 0;

            EvdeFen.Sql.QueryParameterCollection parameters = this.parameters;

            ParameterList<object[]> updatedRows = new ParameterList<object[]>();
            // From Update1, dataCache holds the single staged row. From ExecuteBulkModeQuery, it
            // is null and every row comes from the result set.
            if (dataCache != null && dataCache.Count() > 0)
            {
                updatedRows.Add(dataCache.ToArray());
            }

            while (resultSet.Next())
            {
                // Get values from result set via metadata.
                object[] dynamicBindPrimitive = new object[cInfo.Length];
                for (int i = 0; i < cInfo.Length; i++)
                {
                    dynamicBindPrimitive[i] = resultSet.GetValue(i);
                }

                updatedRows.Add(dynamicBindPrimitive);
            }

            // Updates each row by its key values.
            for (int row = 0; row < updatedRows.Count(); row++)
            {
                // Each row gets its own statement text and parameter collection. Nothing from the
                // previous row carries over.
                StringBuilder updateBuilder = new StringBuilder(sqlUpdate).Append(" WHERE ");

                EvdeFen.Sql.QueryParameterCollection cacheParameters = new EvdeFen.Sql.QueryParameterCollection();

                // Parameters of the update statement come first.
                int parameterIndex = parameters.Size() + 1;
                foreach (EvdeFen.Sql.QueryParameter parameter in parameters)
                {
                    cacheParameters.Add(parameter);
                }

                object[] updatedValue = updatedRows.Get(row);
                // The result-set columns, cInfo and the row arrays are indexed together, so all
                // three are read with the same column order.
                for (int i = 0; i < resultSet.GetColumnCount(); i++)
                {
                    if (i > 0)
                    {
                        updateBuilder.Append(" AND ");
                    }

                    updateBuilder.Append("[").Append(cInfo[i].GetColumnName()).Append("]");

                    object value = updatedValue[i];
                    if (value == null)
                    {
                        // A null key value is matched with IS NULL, because "= NULL" would match
                        // no row.
                        updateBuilder.Append(" IS NULL");
                    }
                    else
                    {
                        String parameterName = (parameterIndex++).ToString();
                        EvdeFen.Sql.QueryParameter parameter = new EvdeFen.Sql.QueryParameter(parameterName, cInfo[i].GetDataType(), value);
                        cacheParameters.Add(parameter);
                        updateBuilder.Append("=").Append("@" + parameterName);
                    }
                }

                String whereString = updateBuilder.ToString();

                EvdeFen.Sql.IResultSet updatedResult = ExecuteStatement(SqlParser.Parse(whereString), cacheParameters);
                // Each row's statement runs separately, so the total is the sum of the per-row
                // counts.
                rowsAffected += updatedResult.GetRowsAffected();
            }

            EvdeFen.Sql.IResultSet newResultSet = new CountResultSet(rowsAffected);
            return newResultSet;
        }

        #endregion
    }

    // Performs delete operations; rows are located through the key columns of the target table.
    internal sealed class DeleteCommand : UpdateCommand
    {
        #region Protected and Internal Methods

        /// <summary>
        /// Same sequence as the UPDATE version, but without the read-only check on SET columns,
        /// since a DELETE has none.
        /// </summary>
        protected internal override void PrepareStatement()
        {
            EnsureParameterFormats();

            if (ApplyRewrites())
            {
                rootTable = ResolveTable();
            }

            if (!context.IsSqlParsingDisabled())
            {
                GetContext();
            }
        }

        /// <summary>
        /// True only for a DELETE that carries a SELECT source, which makes GetContext skip the key
        /// lookup.
        /// </summary>
        protected internal override bool HasInsertSelect()
        {
            return parser != null && parser.GetDelete() != null && parser.GetDelete().GetSelect() != null;
        }

        /// <summary>
        /// The column list is built only from columnInfos, joined with ", ". For table T with keys
        /// ID and CODE, the output is "DELETE FROM &lt;T&gt; WHERE EXISTS (SELECT [ID], [CODE] FROM
        /// &lt;T#TEMP&gt;)". The temporary table keeps the catalog and schema of the root table.
        /// </summary>
        protected internal override string BuildUpdateFromTempSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.ColumnInfo[] columnInfos)
        {
            StringBuilder builderSql = new StringBuilder();

            int cnt = 0;
            for (int i = 0; i < columnInfos.Length; i++)
            {
                EvdeFen.Sql.ColumnInfo column = columnInfos[i];
                if (cnt++ > 0)
                {
                    builderSql.Append(", ");
                }

                builderSql.Append("[").Append(column.GetColumnName()).Append("]");
            }

            String inColumnNames = builderSql.ToString();
            builderSql.Remove(0, builderSql.Length);

            SqlBuilder builder = SqlBuilder.CreateBuilder();

            String originalTableName = builder.BuildTable(rootTable);
            String deletedTableName = builder.BuildTable(new SqlTable(rootTable.GetCatalog(), rootTable.GetSchema(), rootTable.GetName() + "#TEMP"));
            builderSql.Append("DELETE FROM ").Append(originalTableName);
            builderSql.Append(" WHERE EXISTS");
            builderSql.Append(" (SELECT ").Append(inColumnNames).Append(" FROM ").Append(deletedTableName).Append(")");

            String sql = builderSql.ToString();
            return sql;
        }

        /// <summary>
        /// Returns only "DELETE FROM &lt;table&gt;". Update2 appends the per-row key conditions, so
        /// each executed statement deletes the rows matching one key. The text does not depend on
        /// columns.
        /// </summary>
        protected internal override string BuildUpdateSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns)
        {
            SqlBuilder builder = SqlBuilder.CreateBuilder();
            String tableName = builder.BuildTable(rootTable);

            StringBuilder builderSql = new StringBuilder();
            builderSql.Append("DELETE FROM ").Append(tableName);

            String sql = builderSql.ToString();
            return sql;
        }

        #endregion
    }

    // Performs upsert operations.
    internal sealed class UpsertCommand : UpdateCommand
    {
        #region Protected and Internal Methods

        /// <summary>
        /// Same sequence as DeleteCommand, with no read-only check on columns.
        /// </summary>
        protected internal override void PrepareStatement()
        {
            EnsureParameterFormats();

            if (ApplyRewrites())
            {
                rootTable = ResolveTable();
            }

            if (!context.IsSqlParsingDisabled())
            {
                GetContext();
            }
        }

        /// <summary>
        /// True only for an UPSERT that carries a SELECT source.
        /// </summary>
        protected internal override bool HasInsertSelect()
        {
            return parser != null && parser.GetUpsert() != null && parser.GetUpsert().GetSelect() != null;
        }

        // UPSERT does not look up the rows by their key columns.
        protected internal override string BuildKeyLookupSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> keyColumns)
        {
            String sqlSelect = null;
            return sqlSelect;
        }

        /// <summary>
        /// Reached only through Update1 on the bulk path, which this command does not take.
        /// </summary>
        protected internal override string BuildUpdateFromTempSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns, EvdeFen.Sql.ColumnInfo[] columnInfos)
        {
            String sqlInsert = null;
            return sqlInsert;
        }

        /// <summary>
        /// Reached only through Update2 on the bulk path, which this command does not take.
        /// </summary>
        protected internal override string BuildUpdateSql(EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumn> columns)
        {
            String sqlUpdate = null;
            return sqlUpdate;
        }

        #endregion
    }

    // Executes the statement directly through the data access of the connection.
    internal sealed class DirectQueryCommand : DirectStatement
    {
        /// <summary>
        /// Runs the parsed statement as it is, with this command's parameters, command type and
        /// behavior.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet CreateResultSet()
        {
            EvdeFen.Sql.IDataAccess dataAccess = context.GetDataAccess();
            SQLQuery query = new SQLQuery(parser, GetCommandType());

            int behavior = GetBehavior();
            EvdeFen.Sql.IResultSet resultSet = dataAccess.ExecuteQuery(query, parameters, behavior);
            return resultSet;
        }
    }

    // Returns the results kept by the connection monitor.
    internal sealed class ViewCommand : DataStatementBase
    {
        /// <summary>
        /// Column binder built from the connection during PrepareStatement and handed to the alias
        /// visitor.
        /// </summary>
        private QueryColumnBinder sqlLayer;

        /// <summary>
        /// The base preparation runs first. The binder and ColumnAliasVisitor are then applied to
        /// the SELECT of the parsed statement.
        /// </summary>
        protected internal override void PrepareStatement()
        {
            base.PrepareStatement();
            sqlLayer = new QueryColumnBinder(context);
            sqlLayer.F(parser, null);
            EvdeFen.Sql.SqlQueryStatement query = parser.GetSelect();

            ColumnAliasVisitor extractor = new ColumnAliasVisitor(context, sqlLayer, null, null, null, null);
            query.Accept(extractor);
        }

        /// <summary>
        /// Without a connection monitor the result is an empty set. Otherwise a QueryResultSet
        /// wraps every table result the monitor holds, together with this statement.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            ResultContext monitor = context.GetConnectionMonitor();
            if (monitor == null)
            {
                return new EmptyResult();
            }

            ParameterList<ResultRow> resultInfo = monitor.GetTableResults();
            EvdeFen.Sql.IResultSet resultSet = new QueryResultSet(resultInfo, parser.GetStatement(), context, this);
            return resultSet;
        }
    }

    // Answers SELECT ... FROM LAST statements from the last results; the table is queried again when a column is missing.
    internal sealed class FromLastCommand : DirectStatement
    {
        /// <summary>
        /// Set by PrepareStatement when the cached rows lack a selected column. ExecuteCore then
        /// queries the table instead of reading the cache.
        /// </summary>
        private bool requeryNeeded = false;

        /// <summary>
        /// Only a SELECT marked FROM LAST with at least one cached row goes past the early returns.
        /// The first cached row then decides whether the table must be queried again.
        /// </summary>
        protected internal override void PrepareStatement()
        {
            base.PrepareStatement();
            GetTableCache();

            ColumnInfoList columns = null;
            string tableName = rootTable == null ? null : rootTable.GetName();
            if (schemaCache != null && tableName != null)
            {
                string key = tableName.ToLower();
                if (schemaCache.ContainsKey(key))
                {
                    columns = schemaCache.Get(key);
                }
            }

            EvdeFen.Sql.SqlQueryStatement select = parser.GetSelect();
            if (select == null || !select.GetFromLast())
            {
                return;
            }

            ParameterList<ResultRow> rows = GetCachedRows();
            if (rows == null || rows.Count() <= 0)
            {
                return;
            }

            ResultRow firstRow = rows.Get(0);
            if (columns == null || parser.GetSelect().GetColumns().Size() <= 0)
            {
                // A FROM LAST query over cached rows needs the table's metadata and at least one
                // selected column, or it fails here.
                throw new CacheException("", CacheErrors.Format("The table '{0}' was not found in the metadata database.", new object[] { tableName }));
            }

            foreach (EvdeFen.Sql.SqlColumn column in parser.GetSelect().GetColumns())
            {
                // A selected column with a null value in the first cached row counts as missing.
                // For example, with cached columns ID and NAME, selecting PRICE triggers the
                // requery.
                if (firstRow.GetValue(column.GetColumnName()) == null)
                {
                    requeryNeeded = true;
                    break;
                }
            }

            if (requeryNeeded)
            {
                // The FROM LAST flag is cleared and the criteria is replaced with key equalities
                // taken from the first cached row. The rebuilt SQL then replaces the parser.
                SqlParser keyQuery = BuildKeyQuery(tableName, columns, firstRow);
                SqlBuilder builder = SqlBuilder.CreateBuilder();
                select.SetFromLast(false);
                builder.SetStatement(select);
                builder.SetCriteria(keyQuery.GetSelect().GetCriteria());
                ReplaceParser(SqlParser.Parse(builder.Build()));
            }
        }

        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            // When a requery was prepared, the rebuilt SELECT runs through the base path.
            if (requeryNeeded)
            {
                return base.ExecuteCore();
            }

            ResultContext monitor = context.GetConnectionMonitor();
            // Without a monitor the query runs over an empty row list, so it returns no rows.
            ParameterList<ResultRow> rows = monitor == null ? new ParameterList<ResultRow>() : GetCachedRows();
            SqlParser statementParser = GetStatementParser();
            return new QueryResultSet(rows, statementParser.GetStatement(), context, this);
        }

        /// <summary>
        /// Returns null without a monitor, and all table results when there is no table name.
        /// Otherwise it returns the last results recorded for the table.
        /// </summary>
        private ParameterList<ResultRow> GetCachedRows()
        {
            string tableName = rootTable == null ? null : rootTable.GetName();
            ResultContext monitor = context.GetConnectionMonitor();
            if (monitor == null)
            {
                return null;
            }

            if (rootTable == null || StringHelper.IsNullOrEmpty(tableName))
            {
                return monitor.GetTableResults();
            }

            return monitor.GetLastResults(tableName);
        }

        /// <summary>
        /// Builds a SELECT of the table with one equality for each key column, taking values from
        /// the given row. int and long values are written as they are. Other values are quoted,
        /// with single quotes doubled. For example, keys ID (int 7) and CODE (text O'B) give
        /// "SELECT * FROM [T] WHERE [ID] = 7 AND [CODE] = 'O''B'".
        /// </summary>
        private static SqlParser BuildKeyQuery(string tableName, ColumnInfoList columns, ResultRow row)
        {
            StringBuilder sql = new StringBuilder();
            sql.Append("SELECT * FROM [").Append(tableName).Append("] WHERE ");

            bool first = true;
            for (int i = 0; i < columns.Count(); i++)
            {
                if (!columns.IsKeyAt(i))
                {
                    continue;
                }

                if (!first)
                {
                    sql.Append(" AND ");
                }

                string columnName = columns.GetColumnNameAt(i);
                sql.Append("[").Append(columnName).Append("] = ");

                string value = Convert.ToString(row.GetValue(columnName));
                Type type = ConnectionHelpers.ParseType(columns.GetDataTypeNameAt(i));
                if (type != null && (type == typeof(int) || type == typeof(long)))
                {
                    sql.Append(value);
                }
                else
                {
                    sql.Append("'").Append(value == null ? null : value.Replace("'", "''")).Append("'");
                }

                first = false;
            }

            return SqlParser.Parse(sql.ToString());
        }
    }

    // Executes queries on tables through the data access of the connection.
    internal sealed class TableQueryCommand : DataStatementBase
    {
        /// <summary>
        /// Runs the parsed statement through the connection's data access, using the commandType
        /// and behavior fields.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            SQLQuery query = new SQLQuery(parser, commandType);
            EvdeFen.Sql.IResultSet resultSet = context.GetDataAccess().ExecuteQuery(query, parameters, behavior);
            return resultSet;
        }
    }

    // Executes queries on the system tables.
    internal sealed class SystemTablesCommand : DataStatementBase
    {
        /// <summary>
        /// Runs the parsed statement through the connection's data access, the same way as
        /// TableQueryCommand.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            SQLQuery query = new SQLQuery(parser, commandType);
            EvdeFen.Sql.IResultSet resultSet = context.GetDataAccess().ExecuteQuery(query, parameters, behavior);
            return resultSet;
        }
    }

    // Executes queries on the system tables.
    internal sealed class SystemTablesQueryCommand : DataStatementBase
    {
        /// <summary>
        /// Runs the parsed statement through the connection's data access, the same way as
        /// SystemTablesCommand.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            SQLQuery query = new SQLQuery(parser, commandType);
            EvdeFen.Sql.IResultSet resultSet = context.GetDataAccess().ExecuteQuery(query, parameters, behavior);
            return resultSet;
        }
    }

    // Reads from the cache when possible and falls back to the data access when the cache fails.
    internal sealed class CachedQueryCommand : DirectStatement
    {
        /// <summary>
        /// When CacheMode is not 1 and GetContext returns true, ExecuteFromDataAccess is tried
        /// first. Any exception from it is logged at level 1 and is not rethrown. Every other case,
        /// and every failure, ends in CreateResultSet.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            if (CacheMode != 1 && GetContext())
            {
                try
                {
                    return ExecuteFromDataAccess();
                }
                catch (Exception ex)
                {
                    context.LogMessage(MessageFormatter.Format("Cache failed: {0}", new object[] { StringHelper.MessageOrEmpty(ex) }), 1);
                }
            }

            return CreateResultSet();
        }

        /// <summary>
        /// Returns the result set as it is, with no wrapping.
        /// </summary>
        protected internal override EvdeFen.Sql.IResultSet WrapResult(EvdeFen.Sql.IResultSet resultSet)
        {
            return resultSet;
        }
    }

    // Executes queries against the cached last results.
    internal sealed class LastResultCommand : DataStatementBase
    {
        /// <summary>
        /// Builds a new dictionary on each call, holding at most one entry: the root table's
        /// columns from the auxiliary cache, under its lower-cased name. It is empty when rootTable
        /// is null.
        /// </summary>
        protected internal override CacheDictionary<string, ColumnInfoList> GetTableCache()
        {
            CacheDictionary<string, ColumnInfoList> result = new CacheDictionary<string, ColumnInfoList>();
            if (rootTable != null)
            {
                AuxiliaryCacheStore store = context.GetMetadataCache().GetAuxiliaryCache();
                var tableName = rootTable.GetName();
                result.Put(tableName.ToLower(), new ColumnInfoList(store.GetColumns(null, null, rootTable.GetName())));
            }

            return result;
        }

        /// <summary>
        /// Does nothing when the statement has no table name. Otherwise it rebuilds the statement
        /// with the "Sqlite" builder against a new SqlTable for the mapped name, then applies
        /// QueryRewriter to SELECT statements.
        /// </summary>
        protected internal override void PrepareStatement()
        {
            string tableName = parser.GetStatement().GetTableName();
            SqlBuilder builder;
            SqlParser rewritten;

            if (tableName != null)
            {
                tableName = ColumnInfoFactory.L(tableName);

                if (StringHelper.EqualsIgnoreCase("LastResultInfo", tableName))
                {
                    ResultInfoStore store = context.GetConnectionFactory();
                    // For the LastResultInfo table, store.ii runs only when store.B returns false
                    // for that name.
                    if (!store.B("LastResultInfo"))
                    {
                        store.ii();
                    }
                }

                rootTable = new SqlTable(tableName);

                builder = SqlBuilder.CreateBuilder("Sqlite");
                builder.SetStatement(parser.GetStatement());
                builder.SetTable(rootTable);

                parser = SqlParser.Parse(builder.Build());

                if (parser.GetSelect() != null && rootTable != null && !StringHelper.IsNullOrEmpty(rootTable.GetName()))
                {
                    rewritten = QueryRewriter.U(parser, this);
                    // The rewritten parser is adopted only when it differs from the current one.
                    if (!rewritten.Equals(parser))
                    {
                        parser = rewritten;
                    }
                }

                // Parameter formats are set up after the final parser is in place, since the
                // statement may have been rebuilt above.
                EnsureParameterFormats();
            }
        }

        protected internal override EvdeFen.Sql.IResultSet ExecuteCore()
        {
            CacheManager2 cache = context.GetMetadataCache();
            AuxiliaryCacheStore store = cache.GetAuxiliaryCache();
            // The query runs against the auxiliary metadata cache store rather than the
            // connection's data access.
            EvdeFen.Sql.IResultSet resultSet = store.ExecuteQuery(new SQLQuery(parser, commandType), parameters, behavior);
            return resultSet;
        }
    }
}
