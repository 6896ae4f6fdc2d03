/*
 * Executes write statements. It refuses them on a read-only connection, sends them to the
 * connection's data access, records the affected count, and clears the query cache for the root
 * table. It then packs any returned rows with that count into a CountResultSet. WrapResult stamps
 * result rows with Batch, Operation and Message columns; for INSERT ... SELECT the rows come from
 * the "LastResultInfo" entry. It finally puts a copy of the count result on a new connection
 * monitor. PrepareStatement applies rewrites first and resolves the root table again whenever they
 * report a change.
 */
using System;
using System.Data;
using EvdeFen.Sql;

namespace OAuthClient
{
    internal class WriteStatement : DataStatementBase
    {
        protected internal override IResultSet ExecuteCore()
        {
            // The "readonly" property blocks writes except when SQL parsing is disabled.
            bool flag = !this.context.GetBoolConnectionProperty("readonly", false) || this.context.IsSqlParsingDisabled();
            if (!flag)
            {
                throw CacheErrors.Q("ExecuteException", "The read-only data source supports only SELECT queries.", new object[0]);
            }
            IDataAccess iDataAccess = this.context.GetDataAccess();
            IResultSet iResultSet;
            // A preset query is sent as it is. Otherwise the root table is resolved and a query is
            // built from the parser.
            flag = this.query != null;
            if (!flag)
            {
                this.rootTable = this.ResolveTable();
                SQLQuery query = new SQLQuery(this.parser, this.commandType);
                iResultSet = iDataAccess.ExecuteQuery(query, this.parameters, this.behavior);
            }
            else
            {
                iResultSet = iDataAccess.ExecuteQuery(this.query, this.parameters, this.behavior);
            }
            this.rowsAffected = ((iResultSet == null) ? 0 : iResultSet.GetRowsAffected());
            // Runs after execution so that cached SELECT results for this table are not reused
            // after the write.
            this.InvalidateCache();
            IResultSet result;
            try
            {
                // A null result gives an empty row list with a count of 0. The result is closed
                // afterwards, and any error from closing is ignored.
                result = new CountResultSet((iResultSet == null) ? new ParameterList<ResultRow>() : this.CollectRows(iResultSet), this.rowsAffected);
            }
            finally
            {
                try
                {
                    iResultSet.Close();
                }
                catch (Exception)
                {
                }
            }
            return result;
        }

        protected internal override void PrepareStatement()
        {
            this.EnsureParameterFormats();
            // The root table is resolved again only when the rewrites report a change.
            bool flag = this.ApplyRewrites();
            if (flag)
            {
                this.rootTable = this.ResolveTable();
            }
        }

        protected internal override void OnInitializing()
        {
            base.OnInitializing();
        }

        protected internal override IResultSet WrapResult(IResultSet result)
        {
            result = base.WrapResult(result);
            ResultContext ml = new ResultContext(this.context, this.rootTable, this.parser);
            // For INSERT ... SELECT, the rows come from the connection's "LastResultInfo" entry
            // rather than from the result. Each row gets the "batchid" parameter as Batch when it
            // is set. The result is rebuilt with those rows and the original affected count.
            bool flag = this.HasInsertSelect() && result is CountResultSet;
            if (flag)
            {
                ResultInfoStore resultInfo = this.context.GetConnectionFactory();
                flag = resultInfo.B("LastResultInfo");
                if (flag)
                {
                    ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
                    ResultRow[] array = this.context.GetConnectionFactory().r("LastResultInfo");
                    flag = (array != null);
                    if (flag)
                    {
                        ResultRow[] array2 = array;
                        for (int i = 0; i < array2.Length; i++)
                        {
                            ResultRow item = array2[i];
                            object batchId = this.GetParameter("batchid");
                            flag = (batchId != null);
                            if (flag)
                            {
                                item.SetValue("Batch", batchId.ToString());
                            }
                            item.SetValue("Operation", this.GetOperationName());
                            item.SetValue("Message", this.GetResultMessage(item));
                            rows.Add(item);
                        }
                    }
                    result = new CountResultSet(rows, result.GetRowsAffected());
                }
            }
            else
            {
                flag = (result is CountResultSet);
                if (flag)
                {
                    ParameterList<ResultRow> rows = ((CountResultSet)result).U();
                    flag = (rows != null && rows.Count() > 0);
                    if (flag)
                    {
                        // Only the first row is stamped, with Batch always "1".
                        ResultRow row = rows.Get(0);
                        row.SetValue("Batch", "1");
                        row.SetValue("Operation", this.GetOperationName());
                        row.SetValue("Message", this.GetResultMessage(row));
                    }
                    else
                    {
                      rows = new ParameterList<ResultRow>();
                      ResultRow newRow = RowFactory.j();
                      newRow.SetValue("Batch", "1");
                      newRow.SetValue("Operation", this.GetOperationName());
                      rows.Add(newRow);
                    }
                }
            }
            flag = (result is CountResultSet);
            if (flag)
            {
                // The monitor gets a new CountResultSet built from the result rather than the
                // returned object itself.
                ml.SetSourceResultSet(new CountResultSet((CountResultSet)result));
            }
            this.context.SetConnectionMonitor(ml);
            return result;
        }

        public override bool ApplyRewrites()
        {
            // The parser is replaced only when parsing is enabled and StatementModifier reports a
            // change. The returned flag comes only from the base rewrites.
            bool num = this.context.IsSqlParsingDisabled() || !new StatementModifier(this.context).Modify(this.parser);
            if (!num)
            {
                this.ReplaceParser(this.parser);
            }
            return base.ApplyRewrites();
        }
        protected internal virtual bool HasInsertSelect()
        {
            bool result = this.parser != null && this.parser.GetInsert() != null && this.parser.GetInsert().GetSelect() != null;
            return result;
        }

        /// <summary>
        /// A QueryResultSet's own row list is reused directly. Other results are read to the end,
        /// and each value is stored as a string (or null) under its column name, passed through
        /// StringHelper.dg.
        /// </summary>
        private ParameterList<ResultRow> CollectRows(IResultSet resultSet)
        {
            ParameterList<ResultRow> result;
            bool flag = resultSet is QueryResultSet;
            if (flag)
            {
                result = ((QueryResultSet)resultSet).GetRows();
            }
            else
            {
                ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
                while (resultSet.Next())
                {
                    ResultRow item = RowFactory.j();
                    ColumnInfo[] metadata = resultSet.GetMetadata();
                    for (int i = 0; i < metadata.Length; i++)
                    {
                        ColumnInfo columnInfo = metadata[i];
                        object value = resultSet.GetValue(columnInfo.GetOrdinal());
                        string text = columnInfo.GetColumnName();
                        string value2 = null;
                        bool flag2 = value != null;
                        if (flag2)
                        {
                            value2 = value.ToString();
                        }
                        text = StringHelper.dg(text);
                        item.SetValue(text, value2);
                    }
                    rows.Add(item);
                }
                result = rows;
            }
            return result;
        }
        /// <summary>
        /// Only the root table's name is invalidated, and only when a query cache exists.
        /// </summary>
        private void InvalidateCache()
        {
            CacheManager2 metadataCache = this.context.GetMetadataCache();
            bool hasQueryCache = metadataCache.QueryCache != null;
            if (hasQueryCache)
            {
                metadataCache.QueryCache.Invalidate(this.rootTable.GetName());
            }
        }

        /// <summary>
        /// INSERTED is the default for any statement that is not an UpdateCommand, DeleteCommand or
        /// UpsertCommand.
        /// </summary>
        private string GetOperationName()
        {
            string result = "INSERTED";
            bool flag = this is UpdateCommand;
            string result2;
            if (flag)
            {
                result = "UPDATED";
            }
            else
            {
                flag = (this is DeleteCommand);
                if (flag)
                {
                    result = "DELETED";
                }
                else
                {
                    flag = (this is UpsertCommand);
                    if (flag)
                    {
                        result = "UPSERTED";
                    }
                }
            }
            result2 = result;
            return result2;
        }

        /// <summary>
        /// Returns "" on success. A failure is a Success value of "false" (ignoring case) or a
        /// non-empty ErrorMessage, and then gives "code:message", or "FAILED" when no status code
        /// is present. For example, code 404 with message "Not Found" gives "404:Not Found".
        /// </summary>
        private string GetResultMessage(ResultRow row)
        {
            string result = "";
            string value = row.GetValue("Success");
            string value2 = row.GetValue("ErrorMessage");
            string value3 = row.GetValue("ErrorStatusCode");
            bool flag = !StringHelper.EqualsIgnoreCase("false", value) && StringHelper.IsNullOrEmpty(value2);
            if (!flag)
            {
                result = StringHelper.IsNullOrEmpty(value3) ? "FAILED" : value3 + ":" + value2;
            }
            string result2 = result;
            return result2;
        }
        /// <summary>
        /// Set by ExecuteCore, and 0 when the data access returns no result.
        /// </summary>
        private int rowsAffected = 0;
    }
}
