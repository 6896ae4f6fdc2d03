/*
 * Holds the execution context shared by the paged cursors and turns each fetched page into the
 * rows a caller sees. Subclasses supply FetchRows and AdvanceToNextPage; GetRows caches the
 * fetched list in Rows until a subclass clears it. On the first pass only, GetRows separates
 * leading schema rows into FilteredRows, builds column metadata for procedure-style or unparsed
 * queries, and trims rows by the command mode flags; later pages are stored unchanged. The static
 * helpers run a request or read its results and throw its first recorded failure.
 */
using EvdeFen.Sql;
using System;
using System.Collections;

namespace OAuthClient {
    // Wrapper class that abstracts the type of SQLStatement in the query,
    // and returns ResultRow's uniformly.
    internal abstract class QueryCursor : ResultCursor {
        protected internal IDataAccessor Executor;
        protected internal DataStatementBase Context;
        protected internal BaseDataConnection Connection;
        protected internal SQLQuery Query;
        protected internal QueryParameterCollection Parameters;
        protected internal int Mode;
        protected internal object State;
        protected internal int CommandTimeout;
        protected internal PagingMode ExecutionOptions;
        protected internal ProviderParameter BoundParameters;
        protected internal int CommandType;
        /// <summary>
        /// Running total of rows from pages already logged; the subclasses add to it and read it
        /// for the final query log line.
        /// </summary>
        protected internal int RowCount;
        protected internal long StartTicks;  // execution start time
        /// <summary>
        /// Set after the first page has been processed, so later pages skip schema splitting,
        /// metadata and mode trimming.
        /// </summary>
        protected internal bool IsPrepared;
        /// <summary>
        /// Cached page; GetRows returns it while it is non-null, so subclasses set it to null to
        /// make the next call fetch.
        /// </summary>
        protected internal ParameterList<ResultRow> Rows;
        protected internal ParameterList<ResultRow> FilteredRows;
        protected internal ColumnInfoList Metadata;

        public abstract bool AdvanceToNextPage();
        protected internal abstract ParameterList<ResultRow> FetchRows();

        protected internal QueryCursor(IDataAccessor s, BaseDataConnection rpConnection, DataStatementBase icjdStatement, SQLQuery query, QueryParameterCollection parameter,
            int nCommandMode, object pagesize, int vpCommandTimeout, PagingMode iParamFetcher, ProviderParameter sqlProps) {
            Executor = s;
            Connection = rpConnection;
            Context = icjdStatement;
            Query = query;
            Parameters = parameter;
            Mode = nCommandMode;
            State = pagesize;
            CommandTimeout = vpCommandTimeout;
            ExecutionOptions = iParamFetcher;
            BoundParameters = sqlProps;

            IsPrepared = false;
            CommandType = query.GetCommandType();
        }
        public ParameterList<ResultRow> GetFilteredRows() {
            var ts = FilteredRows;
            return ts;
        }
        public ColumnInfoList GetMetadata() {
            var ts = Metadata;
            return ts;
        }
        /// <summary>
        /// A non-null cache is returned without fetching; otherwise FetchRows runs and its result
        /// is shaped and cached.
        /// </summary>
        public ParameterList<ResultRow> GetRows() {
            ParameterList<ResultRow> hh;
            bool vr;
            bool vt;

            vt = Rows == null;

            if (!vt) {
                return Rows;
            }

            hh = FetchRows();

            // From the second page on, fetched rows are stored as they are.
            if (IsPrepared) {
                Rows = hh;
                return Rows;
            }

            bool dr;

            // With command type 1 and the connection's QueryPassthrough property true, no metadata
            // is built.
            dr = (CommandType == 1);
            dr = dr && StringHelper.ToBool(Connection.GetConnectionProperty("QueryPassthrough"), false);

            // Otherwise metadata is needed for exec or callable queries, and for queries that have
            // no parsed statement.
            vr = dr == true ? false :
                (Query.GetQuery().GetExec() != null) || (Query.GetQuery().GetCallable() != null) ||
                (Query.GetQuery().GetStatement() == null);

            // Schema handling applies only when the first row carries an "@isschema" value.
            vt = (this.HasSchemaMarker(hh) == true);

            if (vt) {
                bool isValueMetadata;
                ParameterList<ResultRow> valueColumns;

                isValueMetadata = true;

                this.FilteredRows = new ParameterList<ResultRow>();
                valueColumns = new ParameterList<ResultRow>();

                // split schema output from schema columns
                for (var nIndex = 0; nIndex < hh.Count(); nIndex++) {
                    var objTCH = hh.Get(nIndex);

                    // Leading schema rows go to FilteredRows; once a non-schema row follows them,
                    // later rows go to the values even if they are marked, so [S, S, V, S] gives
                    // two filtered rows and two values.
                    if ((isValueMetadata) && (objTCH.GetValue("@isschema") != null)) {
                        this.FilteredRows.Add(objTCH);
                    }
                    else {
                        if (this.FilteredRows.Count() > 0) {
                            isValueMetadata = false;
                        }
                        valueColumns.Add(objTCH);
                    }
                }

                // For update/delete commands, return an empty array.
                if (ColumnFlagChecks.HasFlagTwo(this.Mode)) {
                    Rows = new ParameterList<ResultRow>();
                } else if (ColumnFlagChecks.HasFlagEight(this.Mode)) {
                    // Only the first value row is kept; when there are none, Rows stays null, so
                    // the next GetRows call fetches again.
                    if (valueColumns != null && valueColumns.Count() > 0) {
                        ParameterList<ResultRow> resultColumns = new ParameterList<ResultRow>();
                        resultColumns.Add(valueColumns.Get(0));

                        Rows = resultColumns;
                    }
                } else {
                    Rows = valueColumns;
                }
            } else {
                SqlTable opTable;

                // Metadata needs a table name: the parsed statement's table, or for unparsed text
                // the third word of the original query.
                if (vr == true) {

                    opTable = null;

                    if (Query.GetQuery().GetStatement() == null) {
                        SqlTokenizer tokenizer = new SqlTokenizer(Query.GetQuery().GetOriginal());
                        string[] queryWords;

                        queryWords = ExpressionParser.o(tokenizer);

                        // Texts with fewer than three words, and statements without a table, fall
                        // back to a table named "DUMMY".
                        if (queryWords.Length >= 3) {
                            opTable = new SqlTable(queryWords[2]);
                        }
                    }
                    else {
                        opTable = Query.GetQuery().GetStatement().GetTable();
                    }

                    if (opTable == null) {
                        opTable = new SqlTable("DUMMY");
                    }

                    // Metadata is built from the rows of this first page only.
                    this.Metadata = BuildMetadata(opTable.GetCatalog(), opTable.GetSchema(), opTable.GetName(), hh);
                }

                // For update/delete commands, return an empty array.
                if (ColumnFlagChecks.HasFlagTwo(this.Mode)) {
                    Rows = new ParameterList<ResultRow>();
                } else if (ColumnFlagChecks.HasFlagEight(this.Mode)) {
                    // As in the schema branch, an empty result leaves Rows null instead of an
                    // empty list.
                    if (hh != null && hh.Count() > 0) {
                        var vs = new ParameterList<ResultRow>();

                        vs.Add(hh.Get(0));
                        Rows = vs;
                    }
                } else {
                    Rows = hh;
                }
            }

            // store this result for future calls.
            this.IsPrepared = true;

            // IsPrepared has just been set, so the next call with a non-null Rows returns this
            // cache directly.
            return Rows;
        }

        /// <summary>
        /// Runs the request to completion and throws the first recorded failure; other failures are
        /// dropped.
        /// </summary>
        protected internal static void ExecuteOrThrow(QueryRequestBase jNC) {
            RetryingExecutor instance;
            ParameterList<QueryError> jvColl;
            QueryError ex;

            instance = new RetryingExecutor(jNC.GetLogger(), jNC);
            instance.Execute();

            jvColl = instance.GetFailures();

            if (jvColl.Count() > 0) {
                ex = jvColl.Get(0);
                throw ex;
            }
        }

        /// <summary>
        /// Reads the results of a request that has already run, throwing the first failure instead
        /// of returning partial rows.
        /// </summary>
        protected internal ParameterList<ResultRow> RunAndCollect(RetryingExecutor cdsInstance) {
            ParameterList<ResultRow> b;
            ParameterList<QueryError> vp;
            ParameterList<ResultRow> vd;
            bool vt;
            QueryError ex;

            b = cdsInstance.GetResults();
            vp = cdsInstance.GetFailures();

            vt = vp.Count() > 0;

            if (vt) {
                ex = vp.Get(0);
                throw ex;
            }
            vd = b;
            return vd;
        }

        /// <summary>
        /// Copies the key–value pairs into a new collection; a null source gives an empty one, so
        /// callers can always add "rows@next".
        /// </summary>
        protected internal static ProviderParameter CopyParameters(ProviderParameter sp) {
            ProviderParameter vb;
            KeyIterator vs;
            bool vt;
            object vz;

            vt = sp == null;

            if (vt) {
                return new ProviderParameter();
            }

            vb = new ProviderParameter();

            vs = sp.GetKeys();

            while (vs.HasNext()) {
                vz = vs.Next();

                vb.Put(vz, sp.Get(vz));
            }

            return vb;
        }

        /// <summary>
        /// Clears the cached list in place, so Rows stays non-null and GetRows keeps returning the
        /// emptied list unless a subclass sets Rows to null.
        /// </summary>
        public virtual void Reset() {
            bool vt;
            vt = Rows == null;

            if (!vt) {
                Rows.Clear();
            }
        }

        protected internal bool HasSchemaMarker(ParameterList<ResultRow> q) {
            bool vt;

            vt = q != null;
            if (vt) {
                vt = q.Count() > 0;

                if (vt) {
                    var k = q.Get(0);

                    // A CacheException while reading the marker counts as no schema rows.
                    try {
                        vt = k.GetValue("@isschema") != null;

                        if (vt) {
                            return true;
                        }
                    } catch (CacheException) {
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Builds the column list in two stages: procedure parameters of kind 4 for the table come
        /// first, then string columns named from the result rows, skipping any name already present
        /// regardless of case.
        /// </summary>
        private ColumnInfoList BuildMetadata(string catalog, string schema, string table, ParameterList<ResultRow> c) {
            ProcedureMetadata mds = Connection.ListProcedureParameters(catalog, schema, table);
            ParameterList<ColumnInfo> mdcol = new ParameterList<ColumnInfo>();

            string csc;
            string cscma;

            int nIndex;
            var ckMetadataColumns = new ParameterList<string>();

            for (nIndex = 0; nIndex < mds.X(); nIndex++) {
                {
                    var vt = mds.z(nIndex) == 4;

                    if (vt) {
                        object objParamName = mds.v(nIndex);
                        object objTypeName = mds.e(nIndex);
                        string objIndexName = mds.G(nIndex);
                        string objStrColname = mds.U(nIndex);
                        int iSize = mds.W(nIndex);
                        int iNullableVal = mds.sa(nIndex);
                        string strDotNetTypeName = ColumnInfoFactory.H(mds.k(nIndex));

                        mdcol.Add(ColumnInfoFactory.Q(
                          /* catalog */ (string) objParamName,
                          /* schema  */ (string) objTypeName,
                          /* table   */ objIndexName,
                          /* column  */ objStrColname,
                          /* coltype */ iSize.ToString(),
                          /* colordinal */ iNullableVal,
                          /* datatype   */ strDotNetTypeName,
                          /* islikeable */ false,
                          /* issearcheable */ true,
                          /* default value */ null,
                          /* keyname       */ "",
                          /* keyrefchild   */ "",
                          /* keyrefparent  */ "",
                          /* iscalculated  */ false,
                          /* original iso type name */ null,
                          /* keyseq        */ false
                          ));

                        ckMetadataColumns.Add(objStrColname);
                    }
                }
            }

            // A null catalog or schema takes the connection's current name.
            csc = catalog;

            {
                var vm = csc == null;

                if (vm) {
                    csc = Connection.GetCatalogName();
                }
            }
            cscma = schema;

            {
                var vm = cscma == null;

                if (vm) {
                    cscma = Connection.GetSchemaName();
                }
            }

            int dt = 0;
            System.Collections.Hashtable objProjs = null;
            {
                // When the first row reports a projection table, column names come from it,
                // arranged by OrderedKeyList, instead of from the rows.
                var vm = c != null && c.Count() > 0 && ((IRowSource)c.Get(0)).cK();

                if (vm) {
                    objProjs = ((IRowSource)c.Get(0)).cJ();
                }
            }

            if (objProjs != null) {
                var objEnum = new OrderedKeyList(objProjs);

                // Generated ordinals start from 0 in dt, independent of the procedure entries
                // added above.
                objEnum.T();

                for (nIndex = 0; nIndex < objEnum.X(); nIndex++) {
                    string strColname = objEnum.I(nIndex);
                    if (! ContainsName( ckMetadataColumns, strColname)) {
                        mdcol.Add(
                            ColumnInfoFactory.Q(csc, cscma, table, objEnum.I(nIndex),
                            "2000",
                            dt++, /* order */ 
                            "string",
                            false,
                            true,
                            null,
                            "", "", "",
                            false, null, false
                            ));

                        ckMetadataColumns.Add(strColname);
                    }
                }
            } else {
                // Without a projection every row is scanned, so a column seen only in a later row
                // is still listed.
                ItemEnumerator<ResultRow> colObj = c.GetItems();

                try {
                    while (colObj.MoveNext()) {
                        ResultRow handle = colObj.get_Current();

                        string[] objProjsKeys = handle.cx();
                        foreach (var key in objProjsKeys) {
                            int k, ln;

                            // Here objProjs is null, so ln is the number of values the row holds
                            // under the key.
                            ln = objProjs == null ? handle.GetCount(key) : 1;
                            {
                                var dc = this.Connection.IsBypassed();

                                // Bypassed connections treat every key as single-valued, but a key
                                // with no values still gives no column.
                                if (dc) {
                                    ln = ln > 0 ? 1 : 0;
                                }
                            }

                            // A multi-valued key gets a "key#" column, followed by one column per
                            // value with the 1-based index formatted by StringHelper.dt; with
                            // three values that is four columns.
                            if (ln > 1) {
                                string objTK = key + "#";

                                if (! ContainsName(ckMetadataColumns, objTK)) {
                                    mdcol.Add(
                                        ColumnInfoFactory.Q(csc, cscma, table, objTK,
                                                "2000",
                                                dt++,
                                                "string",
                                                false,
                                                true,
                                                null,
                                                "", "", "",
                                                false, null, false
                                                ));

                                    ckMetadataColumns.Add( objTK );
                                }
                            }

                            for (k = 0; k < ln; k++) {
                                string colName;

                                if (ln > 1) {
                                    colName = key + "#" + StringHelper.dt(k + 1);
                                } else {
                                    colName = key;
                                }

                                // The "rows@next" paging token never becomes a column.
                                if (StringHelper.EqualsIgnoreCase(colName, "rows@next")){
                                    continue;
                                }

                                // Case-insensitive de-duplication lets the same key in many rows
                                // add its columns only once.
                                if (! ContainsName(ckMetadataColumns, colName)) {
                                    mdcol.Add(
                                        ColumnInfoFactory.Q(csc, cscma, table, colName,
                                            "2000",
                                            dt++,
                                            "string",
                                            false,
                                            true,
                                            null,
                                            "", "", "",
                                            false, null, false
                                            ));

                                    ckMetadataColumns.Add(colName);
                                }
                            }
                        }
                    }
                } finally {

                    {
                        var vm = colObj != null;

                        if (vm) {
                            ((System.IDisposable)colObj).Dispose();
                        }
                    }
                }
            }
            var vw = new ColumnInfoList(mdcol.y(typeof(ColumnInfo)));

            return vw;
        }
        /// <summary>
        /// Linear, case-insensitive search of the names collected so far.
        /// </summary>
        private bool ContainsName(ParameterList<string> cnv, string cnx) {
            ItemEnumerator<string> iterCollString = cnv.GetItems();
            string StringC = "";
            bool vt;

            try {
                while (iterCollString.MoveNext()) {
                    StringC = iterCollString.get_Current();

                    vt = StringHelper.EqualsIgnoreCase(StringC, cnx);
                    if (vt) {
                        return true;
                    }
                }

            } finally {
                vt = iterCollString != null;
                if (vt) {
                    ((System.IDisposable)iterCollString).Dispose();
                }
            }

            return false;
        }

    }
}
