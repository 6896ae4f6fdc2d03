/*
 * Runs a statement directly on the connection's data access chain, adding provider-specific
 * preparation on top of the cache choices made in CachedStatement3. Preparation runs the base
 * checks, lets StatementModifier alter any SELECT or write statement, and then resolves columns,
 * which can be looked up once a ConnectionProxy appears in the chain. OnInitializing rejects joins
 * when the provider lacks join support. ApplyRewrites simplifies constant WHERE clauses,
 * normalizes the statement and can expand asterisks, reporting whether the parser changed.
 * WrapResult stores each result on the connection monitor.
 */
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
    internal class DirectStatement : CachedStatement3
    {
        protected internal override void PrepareStatement()
        {
            // The base check for mode 2 runs before the statement is modified here.
            base.PrepareStatement();
            IDataAccess iDataAccess = this.context.GetDataAccess();
            ColumnInfo[] _columns = null;
            bool flag;
            bool flag2 = this.parser.GetSelect() != null || this.parser.GetInsert() != null || this.parser.GetUpdate() != null || this.parser.GetDelete() != null || this.parser.GetUpsert() != null || this.parser.GetGetDeleted() != null;

            if (flag2)
            {
                new StatementModifier(this.context).Modify(this.parser);
                // Walks the chain through GetNext only until the first ConnectionProxy. If none is
                // found, _columns stays null and ColumnResolver still runs with null.
                while (iDataAccess != null)
                {
                    flag = iDataAccess is ConnectionProxy;
                    if (flag)
                    {
                        try
                        {
                            // The lookup uses a new ConnectionProxy bound to the context, not the
                            // instance found in the chain. Any error from it is swallowed, leaving
                            // _columns null.
                            ConnectionProxy db = new ConnectionProxy(null);
                            db.SetConnection(this.context);
                            SqlTable table = this.parser.GetStatement().GetTable();
                            flag = !(table == null);
                            if (flag)
                            {
                                _columns = db.GetColumns(table.GetCatalog(), table.GetSchema(), table.GetName());
                            }
                        }
                        catch (Exception)
                        {
                        }
                        break;
                    }
                    iDataAccess = iDataAccess.GetNext();
                }
                new ColumnResolver(_columns).Modify(this.parser);
            }
        }

        protected internal override void OnInitializing()
        {
            base.OnInitializing();
            // When the provider has no join support, a SELECT with joins throws error 402.
            bool flag = this.parser.GetSelect() != null && this.parser.GetSelect().GetJoins().Size() > 0 && !OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.IsJoinSupport);
            if (flag)
            {
                throw SqlErrors.CreateException(402);
            }
        }
        protected internal override IResultSet WrapResult(IResultSet b)
        {
            b = base.WrapResult(b);
            // An existing monitor is reused and keeps the root table and parser it was created
            // with. Only a missing monitor is built from the current ones. Either way, the newest
            // result set is stored on it.
            ResultContext ml = this.context.GetConnectionMonitor();
            bool flag = ml == null;
            if (flag)
            {
                ml = new ResultContext(this.context, this.rootTable, this.parser);
                this.context.SetConnectionMonitor(ml);
            }
            ml.SetResultSet(b);
            return b;
        }

        /// <summary>
        /// Sends the current parser, command type and behavior to the first data access in the
        /// chain.
        /// </summary>
        protected internal override IResultSet CreateResultSet()
        {
            IDataAccess iDataAccess = this.context.GetDataAccess();
            SQLQuery query = new SQLQuery(this.parser, this.GetCommandType());
            int behavior = this.GetBehavior();
            IResultSet result = iDataAccess.ExecuteQuery(query, this.parameters, behavior);
            return result;
        }
        /// <summary>
        /// Returns true when the parser was replaced or Normalize produced a new statement object,
        /// which signals callers that the statement changed.
        /// </summary>
        public override bool ApplyRewrites()
        {
            base.ApplyRewrites();
            bool flag = false;
            bool flag2 = this.parser.GetSelect() != null;
            if (flag2)
            {
                EvdeFen.Sql.SqlUtilities.CheckTableReference(this.parser.GetSelect());
            }
            flag2 = (this.parser.GetSelect() != null);
            if (flag2)
            {
                ColumnValidator.C(this.parser.GetSelect().GetColumns());
            }
            // Constant criteria are folded only when SQL parsing is enabled, AllowEvaluateCriteria
            // is on (the default), and the SELECT has evaluatable criteria.
            flag2 = (this.context.IsSqlParsingDisabled() || !OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.AllowEvaluateCriteria, true) || this.parser.GetSelect() == null || this.parser.GetSelect().GetCriteria() == null || !this.parser.GetSelect().GetCriteria().IsEvaluatable());
            if (!flag2)
            {
                SqlValue sqlValue = this.parser.GetSelect().GetCriteria().Evaluate();
                // A boolean criterion that evaluates to false, such as WHERE 1=0, sets behavior to
                // 2 and leaves the parser as it is. A value equal to true, such as WHERE 1=1,
                // rebuilds the SELECT without a WHERE clause.
                flag2 = (sqlValue.GetValueType() != SqlValueType.BOOLEAN || sqlValue.GetValueAsBool(true));
                if (!flag2)
                {
                    this.behavior = 2;
                }
                else
                {
                    flag2 = (sqlValue.Equals(true));
                    if (flag2)
                    {
                        SqlBuilder sqlBuilder = SqlBuilder.CreateBuilder();
                        sqlBuilder.SetStatement(this.parser.GetSelect());
                        sqlBuilder.SetCriteria(null);
                        this.ReplaceParser(SqlParser.Parse(sqlBuilder.Build()));
                        flag = true;
                    }
                }
            }
            SqlStatement statement = this.parser.GetStatement();
            this.Normalize(this.parser);
            // A reference comparison is used, so only a new statement object returned by Normalize
            // counts as a change.
            flag2 = ((object)statement != this.parser.GetStatement());
            if (flag2)
            {
                flag = true;
            }
            // Asterisk expansion needs parsing enabled, ExpandAsteriskColumn on (off by default)
            // and a named root table. The parser is replaced only when the expanded copy differs
            // from the current one.
            flag2 = (this.context.IsSqlParsingDisabled() || !OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.ExpandAsteriskColumn, false) || this.rootTable == null || StringHelper.IsNullOrEmpty(this.rootTable.GetName()));
            if (!flag2)
            {
                SqlParser sqlParser = QueryRewriter.U(this.parser, this);
                flag2 = (!sqlParser.Equals(this.parser));
                if (flag2)
                {
                    flag = true;
                    this.ReplaceParser(sqlParser);
                }
            }
            bool result = flag;
            return result;
        }
    }
}
