/*
 * Serves query results page by page from a fixed ring of PageSlot objects while fetching the
 * following pages ahead. FetchRows collects the slot for the current page, and starts that slot's
 * request itself if no prefetch has reached it. Each slot's hE callback passes the row buffer to
 * OnNextPage, which starts the next request in the following slot and only then queues the
 * next-page token. AdvanceToNextPage takes one queued token per call and moves to the next slot. A
 * semaphore sized to the ring caps how many pages are started but not yet collected, and Reset
 * stops further prefetching.
 */
using EvdeFen.Sql;
using System;
using System.Collections.Generic;
using System.Threading;

namespace OAuthClient
{
    // Data structure for result page lifecycle management
    internal sealed class CachedQueryCursor : QueryCursor
    {

        // Table of pages
        private PageSlot[] pages;

        /// <summary>
        /// Set only by Reset; once true, OnNextPage ignores any further next-page tokens, so no new
        /// prefetch starts.
        /// </summary>
        private bool closed;
        /// <summary>
        /// Consumer counter: FetchRows reads slot currentPage % pages.Length, and only
        /// AdvanceToNextPage increases it, so with 5 slots page 7 is served from slot 2.
        /// </summary>
        private int currentPage = 0;
        /// <summary>
        /// Producer counter, increased in StartNextPage under the pages lock before the slot is
        /// chosen; with 5 slots the first prefetch uses slot 1, and the fifth wraps to slot 0.
        /// </summary>
        private int lastPage = 0;
        private int pageCount;
        /// <summary>
        /// Next-page tokens whose fetch has already been started; guarded by syncRoot, and
        /// AdvanceToNextPage removes one per call.
        /// </summary>
        private Queue<string> nextPages;
        private Object syncRoot = new Object();

        /// <summary>
        /// One permit is taken when a slot's request starts, either in FetchRows or in
        /// StartNextPage, and is returned when FetchRows collects that slot or the start fails, so
        /// at most pageCount pages are in progress or waiting.
        /// </summary>
        private System.Threading.Semaphore pageSemaphore = null;

        // Constructor
        public CachedQueryCursor(IDataAccessor sn, BaseDataConnection conn, DataStatementBase stmnt, SQLQuery q, QueryParameterCollection param, int commandmode, Object size,
            int timeout, PagingMode fetcher, ProviderParameter props) : base(sn, conn, stmnt, q, param,
               commandmode, size, timeout, fetcher, props)
        {

            currentPage = lastPage = 0;

            // The configured count, 5 by default, sizes both the slot ring and the semaphore, so
            // the two limits always match.
            pageCount = OnlineOperations.OptionBuilder.GetConfigAsInteger(DbOptions.MaxCachePageCount, 5);
            pages = new PageSlot[pageCount];

            nextPages = new Queue<string>();

            // The initial and maximum counts are equal, so every slot is free at the start.
            pageSemaphore = new System.Threading.Semaphore(pageCount, pageCount);

            // Each slot keeps a reference back to this cursor so that its callbacks can reach
            // OnNextPage.
            for (int i = 0; i < pageCount; i++) {
                this.pages[i] = new PageSlot(this);
                this.pages[i].Index = i;
            }
        }

        /// <summary>
        /// Returns the current slot's rows, or null if that slot was already consumed; any failure
        /// recorded by the slot's executor is rethrown by RunAndCollect.
        /// </summary>
        protected internal override ParameterList<ResultRow> FetchRows()
        {
            PageSlot slot;
            ParameterList<ResultRow> vr;
            int dn;
            QueryRequestBase resContainer;

            // get the newest fetched page
            dn = (this.currentPage) % (pages.Length);
            slot = pages[dn];

            lock (slot) {
                // State 0 means no prefetch reached this slot, for example the very first page, so
                // the request is started here with the unchanged bound parameters.
                if (slot.State == 0) {
                    this.pageSemaphore.WaitOne();

                    try {
                        slot.NextKey = null;

                        slot.StartTicks = Timer2.ClockMillis();

                        // The slot is passed as the result sink, so its hE and xu callbacks fire
                        // while this page is produced.
                        resContainer = this.Executor.n(this.Query, this.Parameters, this.CommandTimeout, this.Mode, this.State, this.BoundParameters, this.ExecutionOptions, slot);
                        slot.Task = new RetryingExecutor(this.Connection, resContainer);
                        slot.Task.ExecuteInner();
                        slot.Plan = resContainer;
                        slot.State = 1;
                    } catch {
                        // Returns the permit taken just above, because FetchRows will not collect
                        // a request that failed to start.
                        this.pageSemaphore.Release(1);
                        throw;
                    }
                } else if (slot.State == 2) {
                    // State 2 means this slot was already collected, so nothing is fetched again.
                    return null;
                }

                // Whether the request was started just above or by StartNextPage, it holds a
                // permit, so the finally block returns it even when RunAndCollect throws.
                try {
                    slot.Rows = this.RunAndCollect(slot.Task);
                    slot.State = 2;

                    vr = slot.Rows;
                } finally {
                    this.pageSemaphore.Release(1);
                }

                // This must run before Rows is cleared, because the logging reads Rows.Count().
                this.CompletePage(slot);
                slot.Rows = null;
            }

            return vr;
        }

        // When the client calls NEXT, determine whether there is any more data to serve.
        //
        public override bool AdvanceToNextPage()
        {
            // Takes the same lock that OnNextPage holds while queuing, so a token is never read
            // while it is half added.
            lock (this.syncRoot) {
                bool vt;
                string ts = null;

                vt = nextPages.Count > 0;
                if (vt) {
                    ts = nextPages.Dequeue();
                }

                // An empty queue and an empty token both end paging.
                vt = StringHelper.IsNullOrEmpty(ts);
                if (vt) {
                    return false;
                }

                // Clearing Rows makes the next GetRows call FetchRows again, which then reads the
                // slot after this one.
                this.currentPage++;

                this.Rows = null;
                return true;
            }
        }

        // Close has been called on a page. For live queries we will end the query here.
        // There will not be more requests for pages.
        public override void Reset()
        {
            // Clears any cached rows before closed is set, so in-flight callbacks stop starting
            // new fetches.
            base.Reset();
            closed = true;

            PagedQueryRequest.RemoveSemaphore(this.Connection, this.Query.GetQueryId());
        }

        // Track the next page and start fetching it.
        //
        private void OnNextPage(PageSlot run, DataRowBuffer rows)
        {
            // Get the NextPage returned.
            string nextpage = rows.Kx("rows@next", false);

            // Nothing happens when the buffer has no token or the cursor has been reset; a token
            // equal to the slot's recorded key is also skipped, so the same page is not fetched
            // twice.
            if (!(StringHelper.IsNullOrEmpty(nextpage) || this.closed)) {
                // If we have a new nextpage, update our local version and fetch it.
                if (!( (run.NextKey != null && run.NextKey.Equals(nextpage)) )) {
                    {
                        // In the modes flagged two or eight, GetRows keeps at most one row, so no
                        // further page is requested.
                        var sk = ColumnFlagChecks.HasFlagTwo(this.Mode) || ColumnFlagChecks.HasFlagEight(this.Mode);

                        if (sk) {
                            return;
                        }
                    }


                    // record the next page in both the slot and the queue
                    run.NextKey = nextpage;
                    // Make a new Run
                    StartNextPage(run);

                    // The token is queued once the fetch has started so that AdvanceToNextPage
                    // only moves to a slot that is already in progress.
                    lock (this.syncRoot) {
                        nextPages.Enqueue(nextpage);
                    }
                }
            }
        }

        // Asynchronous I/O to the next page.
        private void StartNextPage(PageSlot prevrun)
        {
            PageSlot run;
            ProviderParameter sblok;
            QueryRequestBase pageStore;

            try {
                bool lockTaken = false;

                try {
                    // The pages lock serializes lastPage increments, so concurrent callbacks pick
                    // distinct slots.
                    System.Threading.Monitor.Enter((this.pages), ref lockTaken);
                    lastPage++;
                    run = this.pages[(lastPage) % pages.Length];

                    // Blocks here while all permits are held, that is, while pageCount pages have
                    // been started but not collected.
                    this.pageSemaphore.WaitOne();

                    bool lt2 = false;
                    try {
                        System.Threading.Monitor.Enter(run, ref lt2);
                        this.StartTicks = Timer2.ClockMillis();

                        // The token goes into a copy, so the shared BoundParameters keep
                        // describing the first page.
                        sblok = QueryCursor.CopyParameters(this.BoundParameters);

                        sblok.Put("rows@next", prevrun.NextKey);

                        // Clearing the new slot's key lets OnNextPage treat the token this page
                        // returns as new.
                        run.NextKey = null;

                        run.StartTicks=Timer2.ClockMillis();

                        pageStore = this.Executor.n(this.Query, this.Parameters, this.CommandTimeout, this.Mode, this.State, sblok, this.ExecutionOptions, run);
                        run.Task = new RetryingExecutor(this.Connection, pageStore);
                        run.Task.ExecuteInner();
                        run.Plan = pageStore;
                        // State 1 tells FetchRows that the request is already running and only its
                        // results need collecting.
                        run.State = 1;
                    } catch {
                        this.pageSemaphore.Release(1);
                        throw;
                    } finally {
                        if (lt2) {
                            System.Threading.Monitor.Exit(run);
                        }
                    }
                } finally {
                    if (lockTaken) {
                        System.Threading.Monitor.Exit((this.pages));
                    }
                }
            } catch (Exception ex) {
				// Every failure is logged first and then rethrown as a CacheException, including
				// the rethrow that follows a permit release.
				Connection.LogMessage("Error: " + StringHelper.MessageOrEmpty(ex), 0);
                throw new CacheException("", ExceptionMessage.GetMessage(ex));
            }
        }

        // Retrieving the next page
        private void CompletePage(PageSlot padding)
        {
            // The last page, with no next key and with a statement context, logs the query with
            // RowCount plus this page's count but leaves RowCount unchanged; any other page adds
            // its count, for example 100 + 50 becomes 150.
            if (StringHelper.IsNullOrEmpty(padding.NextKey) && this.Context != null) {
                LogPage(this.Connection, padding);
                LogQuery(this.Connection, this.Query.GetQuery(), 0, padding, this.RowCount);
            } else {
                RowCount = RowCount + padding.Rows.Count();
                LogPage(this.Connection, padding);
            }
        }
        /// <summary>
        /// Logs the page's row count and its elapsed time, EndTicks minus StartTicks, adding the
        /// next key when there is one.
        /// </summary>
        private static void LogPage(BaseDataConnection rp, PageSlot q)
        {

            var lstrLog = new SchemaXmlBuilder();

            lstrLog.Append(MessageFormatter.Format("Page successful: {0} results ({1} ms).",
                new object[] { q.Rows.Count(), q.EndTicks - q.StartTicks }));

            if (q.NextKey != null)
                lstrLog.Append( " ").
                    Append(
                        MessageFormatter.Format("NextPage: [{0}].", new object[] { q.NextKey }));

            rp.LogMessage(lstrLog.ToString(), 2);
        }

        /// <summary>
        /// The total reported is the earlier pages' count bbr plus this page's rows; when the query
        /// has no SELECT, only the time is logged.
        /// </summary>
        private static void LogQuery(BaseDataConnection rConn, SqlParser p, int nCommandMode, PageSlot pb, int bbr)
        {
            var strBldr = new SchemaXmlBuilder();
            strBldr.Append(MessageFormatter.Format("Executed query: [{0}].", new object[] { p.GetOriginal() }));
            
            bool vt = ColumnFlagChecks.HasFlagTwo(nCommandMode);

            if (vt)
            {
                strBldr.Append(" ").Append(MessageFormatter.Format("Mode: [Schema Only].", new object[0]));
            }

            var hasSelect = (p.GetSelect() != null);

            if (hasSelect)
            {
                strBldr.Append(" ").
                      Append(
                      MessageFormatter.Format("Success: {0} results ({1} ms).",
                          new object[] { bbr + pb.Rows.Count(), pb.EndTicks - pb.StartTicks }));
            }
            else
            {
                strBldr.Append(" ").
                      Append(
                      MessageFormatter.Format("Success: ({0} ms).",
                          new object[] { pb.EndTicks - pb.StartTicks }));
            }

            rConn.LogMessage(strBldr.ToString(), 1);
        }
        /// <summary>
        /// One entry in the ring, reused for every page whose number maps to its Index; it also
        /// receives execution callbacks for its request.
        /// </summary>
        internal sealed class PageSlot : IResultSink, IPageObserver
        {
            private CachedQueryCursor owner;

            // 0 - page has not yet been accessed;
            // 1 - page is being produced
            // 2 - page already available for consumption
            public int State = 0;

            // result structure instance
            public QueryRequestBase Plan = null;
            // wrapper around a result structure instance
            public RetryingExecutor Task = null;
            /// <summary>
            /// Replaced by the collected results in FetchRows and set to null once the page has
            /// been logged.
            /// </summary>
            public ParameterList<ResultRow> Rows = new ParameterList<ResultRow>();
            /// <summary>
            /// Token of the page after this one, recorded by OnNextPage; null until the slot's
            /// response supplies one.
            /// </summary>
            public string NextKey = null;

            /* 0..n-1 */
            public int Index = 0;

            /* fetch start time. */
            public long StartTicks = 0;

            /* fetch end time. */
            public long EndTicks = 0;

            public PageSlot(CachedQueryCursor dq)
            {
                owner = dq;
            }

            // track any interesting events like "end of rows".
            public void hE(ExecutionEventArgs jobj, DataRowBuffer rows)
            {
                // Forwards every event with its row buffer, so the token is checked as the rows
                // arrive.
                owner.OnNextPage(this, rows);
            }

            public void xu(int rl)
            {
                bool vt;
                // Only the value 3 records the end time used by the page and query log lines.
                vt = rl == 3;

                if (vt) {
                    this.EndTicks = Timer2.ClockMillis();
                }
            }

        }
    }
}
