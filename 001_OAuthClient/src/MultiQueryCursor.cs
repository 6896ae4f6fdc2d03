/*
 * Chains the results of several queries into one cursor. The constructor opens a cursor for the
 * first query, and AdvanceToNextPage moves through that cursor's pages before opening a cursor for
 * the next query with the same parameters and options. GetRows skips empty or null pages, so
 * callers see only pages with rows until every query is used up.
 */
using System;
using EvdeFen.Sql;

namespace OAuthClient {
    // Runs a sequence of queries and returns their results one after another.
    internal sealed class MultiQueryCursor : ResultCursor {
        private int queryIndex;
        private SQLQuery[] queries;
        private ResultCursor current;
        private IDataAccessor accessor;
        private QueryParameterCollection parameters;
        private int commandMode;
        private int commandOption;
        private String queryOption;
        private ProviderParameter properties;

        public MultiQueryCursor(IDataAccessor session, SQLQuery[] ts, QueryParameterCollection pb, int pmpr, int lvh, string c, ProviderParameter props) {
            queryIndex = 0;
            queryOption = c;
            queries = ts;
            accessor = session;
            commandMode = pmpr;
            commandOption = lvh;
            properties = props;

            parameters = pb;

            // Reads queries[0] at once, so the array must hold at least one query.
            current = accessor.J(queries[queryIndex], parameters, commandMode, commandOption, queryOption, properties);
        }

        public ParameterList<ResultRow> GetRows() {
            ParameterList<ResultRow> vy;

            vy = current.GetRows();

            // Keeps advancing past null or empty pages, crossing into later queries, and stops at
            // the first non-empty page or when nothing remains; the last result, possibly empty,
            // is returned.
            while ((vy==null || vy.Count()==0) && this.AdvanceToNextPage()) {
                vy = current.GetRows();
            }

            return vy;
        }

        public ParameterList<ResultRow> GetFilteredRows() {
            ParameterList<ResultRow> vy = this.current.GetFilteredRows();
            return vy;
        }

        public ColumnInfoList GetMetadata() {
            ColumnInfoList vy = current.GetMetadata();
            return vy;
        }

        public bool AdvanceToNextPage() {
            bool vt;

            vt = this.current.AdvanceToNextPage();
            if (vt) {
                return true;
            }

            // When the current cursor has no further page, the next query is opened and true is
            // returned even before its rows are known.
            vt = queryIndex + 1 < queries.Length;
            if (vt) {
                ++queryIndex;
                var query = this.queries[queryIndex];
                current = accessor.J(query, parameters, commandMode, commandOption, queryOption, properties);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Only the active cursor is reset; cursors for earlier queries are no longer referenced.
        /// </summary>
        public void Reset() {
            this.current.Reset();
        }
    }
}
