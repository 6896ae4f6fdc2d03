/*
 * Fetches a query one page at a time without prefetching, requesting the next page only after the
 * client advances. FetchRows runs the request synchronously, using the bound parameters for the
 * first page and a copy carrying the "rows@next" token for later ones, then reads the following
 * token from the last returned row. AdvanceToNextPage clears the cached rows only when a new token
 * is waiting, and each completed page is logged with its row count and timing.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
    internal sealed class StreamingQueryCursor : QueryCursor
    {
        /// <summary>
        /// Token read from the last row of the most recent page; cleared before every request.
        /// </summary>
        private string nextPage;
        /// <summary>
        /// Token last sent, used so the same page is never requested twice.
        /// </summary>
        private string requestedPage;

        // Wrapper around live execution query, pagesize = -1
        public StreamingQueryCursor(IDataAccessor sn, BaseDataConnection conn, DataStatementBase stmnt, SQLQuery q, QueryParameterCollection param, int commandmode, object size,
            int timeout, PagingMode fetcher, ProviderParameter props)
            : base(sn, conn, stmnt, q, param, commandmode, size, timeout, fetcher, props)
        {
        }

        protected internal override ParameterList<ResultRow> FetchRows()
        {
            ProviderParameter sblok;
            QueryRequestBase resContainer;
            ResultRow rd;

            bool vt;

            vt = Rows != null;

            if (vt)
            {
                return Rows;
            }

            // No token, or one equal to the last request ignoring case, means this is the first
            // request and it uses the unchanged bound parameters.
            vt = StringHelper.IsNullOrEmpty(nextPage) || StringHelper.EqualsIgnoreCase(nextPage, this.requestedPage);

            if (vt == false)
            {
                sblok = QueryCursor.CopyParameters(this.BoundParameters);

                sblok.Put("rows@next", this.nextPage); // Page fetch requests update NextPage
                this.requestedPage = this.nextPage;
            }
            else
            {
                sblok = this.BoundParameters;
            }

            // StartTicks is set here only when still zero; after each page it is reset below, so
            // every page's time starts where the previous page ended.
            vt = !(this.StartTicks != 0L);

            if (vt)
            {
                this.StartTicks = Timer2.ClockMillis();
            }

            // Cleared before executing, so a request that throws leaves no token and
            // AdvanceToNextPage then returns false.
            this.nextPage = null;

            resContainer = this.Executor.d(this.Query, this.Parameters, this.CommandTimeout, this.Mode, this.State, sblok, this.ExecutionOptions);
            QueryCursor.ExecuteOrThrow(resContainer);
            this.Rows = resContainer.GetResults();

            vt = this.Rows.Count() > 0;

            if (vt)
            {
                // Only the last row of the page carries the token used for the next request.
                rd = this.Rows.Get((this.Rows.Count() - 1));
                this.nextPage = this.GetNextPage(rd);
            }

            LogPageCompletion(this.nextPage, this.Rows.Count());

            this.StartTicks = Timer2.ClockMillis();

            return Rows;
        }

        public override bool AdvanceToNextPage()
        {
            bool vt;

            // In the modes flagged two or eight only one page is read.
            vt = ColumnFlagChecks.HasFlagTwo(this.Mode) || ColumnFlagChecks.HasFlagEight(this.Mode);
            if (vt)
            {
                return false;
            }

            // Advancing needs a token different from the last one requested; clearing Rows makes
            // the next GetRows call FetchRows.
            vt = StringHelper.IsNullOrEmpty(nextPage) || StringHelper.EqualsIgnoreCase(nextPage, this.requestedPage);

            if (vt == false)
            {
                this.Rows = null;
                return true;
            }
            else
            {
                return false;
            }
        }

        private string GetNextPage(ResultRow pxResClone)
        {
            string nP = pxResClone.GetValue("rows@next"), ws;
            bool vt;

            vt = (StringHelper.IsNullOrEmpty(nP) || (nextPage != null && nP.Equals(nextPage)));

            if (vt == false)
            {
                ws = nP;
            }
            else
            {
                ws = null;
            }

            return ws;
        }

        // Log the completed page, and the query once the last page has been read.
        private void LogPageCompletion(string a, int rowsp)
        {
            var novl = a;

            bool vt;

            // A final page, with no token and with a statement context, logs the page and the
            // query total, RowCount plus this page, timed from the context's start; any other page
            // adds its count to RowCount and logs the page alone.
            vt = StringHelper.IsNullOrEmpty(novl) && this.Context != null;
            if (vt) {
                // Log the completion of the page read.
                ConnectionHelpers.LogPageResult(Connection, novl, rowsp, StartTicks);

                // Log the completion of the query execution.
                ConnectionHelpers.LogQueryResult(Connection, Query.GetQuery(), 0, this.RowCount + rowsp, Context.startTicks);
            } else {
                RowCount = RowCount + rowsp;

                ConnectionHelpers.LogPageResult(Connection, novl, rowsp, StartTicks);
            }
        }
    }
}
