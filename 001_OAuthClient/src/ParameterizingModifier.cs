/*
 * Replaces literal values in a statement's criteria and column clauses with numbered parameters
 * that are added to the statement's parameter list. Expression lists are rewritten element by
 * element, and a general column whose value expression changes is rebuilt around the new
 * expression.
 */
using EvdeFen.Sql;

namespace OAuthClient {
    internal class ParameterizingModifier : SqlModifier {
        protected override SqlExpression Visit(SqlExpression e) {
            bool vt;

            vt = this._clause == CLAUSE_TYPE.CRITERIA || this._clause == CLAUSE_TYPE.COLUMNS;
            if (vt) {
                vt = e is SqlValueExpression;
                if (vt) {
                    var expr = (SqlValueExpression) e;
                    vt = expr.IsParameter() == false;

                    if (vt) {
                        // Names follow the list size, so with two parameters already present the
                        // next one is "@3", and each literal is numbered in visiting order.
                        string p = "@" + (_statement.GetParameterList().Size() + 1);
                        var newExpr = new SqlValueExpression(p, expr.Evaluate());
                        _statement.GetParameterList().Add(newExpr);
                        return newExpr;
                    }
                } else {
                    vt = e is SqlExpressionList;

                    if (vt) {
                        var el = ((SqlExpressionList) e).GetExprList();

                        // The list's array is overwritten in place and the same list object is
                        // returned.
                        for (int i = 0; i < el.Length; i++) {
                            SqlExpression sx = el[i];
                            el[i] = this.Visit(sx);
                        }
                        return e;
                    }
                }
            }

            return base.Visit(e);
        }
        protected override SqlColumn Visit(SqlColumn e)
        {
            bool vt;
            vt = _clause == SqlModifier.CLAUSE_TYPE.COLUMNS;

            if (vt)
            {
                vt = (e is SqlGeneralColumn);
                if (vt)
                {
                    SqlGeneralColumn c = (SqlGeneralColumn)e;
                    vt = (c.GetValueExpr() != null);
                    if (vt)
                    {
                        SqlExpression valueExpr = Visit(c.GetValueExpr());
                        // Compares by reference, so a new column is built only when Visit returned
                        // a different object; the rebuilt column takes only the name and the new
                        // expression.
                        vt = (valueExpr != (c.GetValueExpr()));
                        if (vt)
                        {
                            // expression changed so return an altered column
                            return new SqlGeneralColumn(c.GetColumnName(), valueExpr);
                        }
                    }
                }
            }
            return base.Visit(e);
        }

    }
}
