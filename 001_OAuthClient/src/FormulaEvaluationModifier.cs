/*
 * Rewrites a parsed SQL statement so that parts which can be computed locally become literal
 * values. In the criteria and column clauses, a formula column with only evaluatable parameters
 * that is not resolved as a server-side function is evaluated against an empty result set and
 * replaced by its value. In the column clause, an EXISTS condition is run as its own query and
 * replaced by a true or false literal. Any case that fails or does not qualify is left to the base
 * visitor unchanged.
 */
using EvdeFen.Sql;
using System;

namespace OAuthClient {
    // Evaluates formula columns and EXISTS subqueries before the query is sent.
    internal class FormulaEvaluationModifier : SqlModifier {
        private readonly BaseDataConnection connection;

        public FormulaEvaluationModifier(BaseDataConnection c) {
            this.connection = c;
        }

        protected override SqlExpression Visit(SqlExpression e)
        {
            bool vt;

            vt = e is SqlFormulaColumn;

            // Only the criteria and column clauses are rewritten; formula columns elsewhere go to
            // the base visitor.
            vt = vt && (this._clause == CLAUSE_TYPE.CRITERIA || this._clause == CLAUSE_TYPE.COLUMNS);
            if (vt)
            {
                SqlFormulaColumn expr = (SqlFormulaColumn)e;

                // Skip formula quals that contain SQLParameters
                string cp = null;

                // With no statement the table name stays null, and the server-side check is made
                // without a table.
                if (this._statement != null)
                {
                    cp = this._statement.GetTableName();
                }

                // Formulas the function resolver reports as server-side are left in the SQL, as
                // are formulas whose arguments include anything not evaluatable.
                var fq = this.connection.GetFunctionResolver().IsServerSideFunction(cp, expr.GetColumnName());
                vt = AreParametersEvaluatable(expr.GetParameters()) && !fq;
                if (vt)
                {
                    FormulaEvaluator p = null;
                    Exception ex = null;

                    try
                    {
                        // A failure while building the evaluator leaves p null, so the expression
                        // falls through to the base visitor.
                        p = FormulaEvaluator.E(this.connection, this._statement, expr, null, null, null);
                    }
                    catch (Exception w)
                    {
                        ex = w;
                    }

                    object result = null;

                    bool c = true;

                    vt = p != null;
                    if (vt)
                    {
                        try
                        {
                            // The result set has no rows or columns and GetValue throws, so any
                            // formula that reads a column value fails here and is not replaced.
                            result = p.Evaluate(new EmptyResultSet());
                        }
                        catch (Exception i)
                        {
                            ex = i;
                            c = false;
                        }

                        vt = c;
                        if (vt)
                        {
                            EvdeFen.Sql.IFunction f = p.GetFunction();
                            int dt = f.GetReturnDataType();

                            SqlValue v;

                            // Only return types 5, 6 and 17 receive the configured source
                            // date-time string formats; every other type gets an empty format
                            // list.
                            vt = dt == 5 || dt == 6 || dt == 17;
                            if (vt)
                            {
                                v = new SqlValue(dt, result, OnlineOperations.OptionBuilder.GetConfigAsStringArray(DbOptions.SourceDatetimeStringFormat));
                            }
                            else
                            {
                                v = new SqlValue(dt, result, new string[] { });
                            }

                            return new SqlValueExpression(v);
                        }
                    }
                }
            } else {
                vt = e is SqlConditionExists;
                // EXISTS is replaced only in the column clause; a null subquery is left untouched.
                if (this._clause == CLAUSE_TYPE.COLUMNS && vt)
                {
                    SqlConditionExists sce = (SqlConditionExists)e;

                    var es = sce.GetSubQuery();

                    vt = es != null;
                    if (vt)
                    {
                        var builder = EvdeFen.Sql.SqlBuilder.CreateBuilder();

                        builder.SetStatement(es);

                        var q = builder.Build();

                        DataStatementBase database;

                        // The subquery is rebuilt as text and executed immediately through a new
                        // command, so this rewrite runs a query on the connection.
                        database = new CacheCommandFactory().l(this.connection, 1, q);

                        var y = database.Execute(null);

                        // A single row is enough for true; a result with no rows gives false.
                        vt = y.Next();

                        if (vt)
                        {
                            return new SqlValueExpression(SqlValueType.BOOLEAN, "true");
                        }
                        else
                        {
                            return new SqlValueExpression(SqlValueType.BOOLEAN, "false");
                        }

                    }
                }
            }

            return base.Visit(e);
        }
        /// <summary>
        /// In the column clause, a general column whose value is a formula is rebuilt with the
        /// visited expression, keeping its table, name and alias.
        /// </summary>
        protected override SqlColumn Visit(SqlColumn c) {
            if (this._clause == CLAUSE_TYPE.COLUMNS)
            {
                if (c is SqlGeneralColumn)
                {
                    var gc = (SqlGeneralColumn) c;
                    var ex = gc.GetValueExpr();
                    if (ex != null && ex is SqlFormulaColumn) {
                        return new SqlGeneralColumn(gc.GetTable(), gc.GetColumnName(), gc.GetAlias(), Visit(ex));
                    }
                }
            }

            return base.Visit(c);
        }

        /// <summary>
        /// Returns true for an empty list, and null entries are accepted; nested formula columns
        /// are checked recursively, and the first non-evaluatable argument at any depth makes the
        /// whole result false.
        /// </summary>
        private static bool AreParametersEvaluatable(SqlCollection<SqlExpression> fn) {
            bool ws = true;

            var enum0 = fn.GetEnumerator();
            try {
                while (enum0.MoveNext()) {
                    SqlExpression x1 = enum0.Current;

                    // A nested formula counts through its own arguments instead of through
                    // IsEvaluatable.
                    if (x1 is SqlFormulaColumn) {
                        ws = AreParametersEvaluatable(((SqlFormulaColumn) x1).GetParameters());
                        if (ws) {
                            continue;
                        }
                        break;
                    }

                    if (x1 != null && !x1.IsEvaluatable()) {
                        ws = false;
                        break;
                    }
                }
            } finally {
                if (enum0 != null) {
                    ((IDisposable)enum0).Dispose();
                }
            }
            return ws;
        }
        /// <summary>
        /// A row source with no data, used only as the input to local formula evaluation.
        /// </summary>
        private sealed class EmptyResultSet : IResultSet
        {
            public bool Previous()
            {
                bool result = false;
                return result;
            }

            public bool Next()
            {
                bool result = false;
                return result;
            }

            public bool Absolute(int ngc)
            {
                bool result = false;
                return result;
            }

            public void Close()
            {
            }

            public ColumnInfo[] GetMetadata()
            {
                ColumnInfo[] columnInfoArray = new ColumnInfo[0];
                return columnInfoArray;
            }

            public object GetValue(int ngc)
            {
                // Reading any value throws, which makes column-dependent formulas fail evaluation.
                throw CacheErrors.Q("PreEvalResultSet", "Feature is not supported.", new object[0]);
            }

            public object GetValue(int ngc, int nIndex)
            {
                throw CacheErrors.Q("PreEvalResultSet", "Feature is not supported.", new object[0]);
            }

            public int GetColumnCount()
            {
                int ngc = 0;
                return ngc;
            }

            public int GetRowsAffected()
            {
                int ngc = 0;
                return ngc;
            }

            public void AddNextPageWatcher(INextPageWatcher ngc)
            {
            }

        }
    }
}
