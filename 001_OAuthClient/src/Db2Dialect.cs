/*
 * Supplies the DB2 specifics of the EvdeFen.Sql dialect for table aliases, identifier case, column
 * definitions and ALTER TABLE actions. ParseAlterAction reads ADD, ALTER ... SET DATA TYPE and
 * DROP clauses into single-column action objects. BuildAlterAction turns those actions back into
 * SQL text, and requires exactly one column definition for each. Anything else falls through to
 * the base Dialect. Column definitions are parsed and built through ColumnSyntax, using the
 * TypeNames list and the DB2 rebuild options.
 */
using System;

namespace OAuthClient
{
    internal class Db2Dialect : EvdeFen.Sql.Dialect
    {
        /// <summary>
        /// This one set of DB2 quoting options is shared by the ALTER and column-definition methods
        /// below.
        /// </summary>
        private static EvdeFen.Sql.RebuildOptions Db2Options = EvdeFen.Sql.RebuildOptions.DB2;
        /// <summary>
        /// These are the type keywords the column parsers accept; multi-word types such as
        /// CHARACTER VARYING are listed as single entries.
        /// </summary>
        private static string[] TypeNames = { "SMALLINT", "INTEGER", "INT", "BIGINT", "DECIMAL", "DEC", "NUMERIC", "NUM", "FLOAT", "REAL", "DOUBLE", "DECFLOAT", "CHARACTER", "CHAR", "VARCHAR", "CHARACTER VARYING", "CHAR VARYING", "CLOB", "CHAR", "GRAPHIC", "VARGRAPHIC", "DBCLOB", "NCHAR", "NATIONAL CHAR", "NATIONAL CHARACTER", "NVARCHAR", "NCHAR VARYING", "CHARACTER", "NCLOB", "BLOB", "DATE", "TIME", "TIMESTAMP", "XML", "DB2SECURITYLABEL" };

        // *** Identifier Qualification ***

        public override string BuildTableAlias(EvdeFen.Sql.SqlTable table)
        {
            SchemaXmlBuilder sb = new SchemaXmlBuilder();
            // A table without an alias yields an empty string; with an alias, the result is a
            // space followed by the alias quoted by the DB2 options.
            if (table.HasAlias())
            {
                sb.Append(" ");
                sb.Append(EvdeFen.Sql.RebuildOptions.DB2.QuoteIdentifierWithDot(table.GetAlias()));
            }
            return sb.ToString();
        }

        public override string ParseIdentifierName(EvdeFen.Sql.SqlToken token)
        {
            // A quoted identifier keeps its exact text, while an unquoted one passes through
            // StringHelper.dc.
            if (token.WasQuoted)
            {
                return token.Value;
            }
            else
            {
                return StringHelper.dc(token.Value);
            }
        }

        public override string BuildAlterAction(EvdeFen.Sql.AlterAction action)
        {
            if (action is EvdeFen.Sql.AlterTableAction)
            {
                EvdeFen.Sql.AlterTableAction alterAction = (EvdeFen.Sql.AlterTableAction)action;
                EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumnDefinition> columnList = alterAction.GetColumnDefinitions();
                if (alterAction.GetAlterOption() == EvdeFen.Sql.SqlAlterOptions.ADD_COLUMN)
                {
                    // ADD, ALTER and DROP each throw CacheException unless there is exactly one
                    // column definition, so an empty or multi-column list never produces partial
                    // SQL.
                    if (columnList.Size() != 1)
                    {
                        throw new CacheException("DB2Dialect", "Add column action must have one column definition.");
                    }
                    SchemaXmlBuilder sb = new SchemaXmlBuilder();
                    sb.Append(" ADD");
                    sb.Append(BuildColumnDefinition(columnList.Get(0)));
                    return sb.ToString();
                }
                if (alterAction.GetAlterOption() == EvdeFen.Sql.SqlAlterOptions.ALTER_COLUMN)
                {
                    if (columnList.Size() != 1)
                    {
                        throw new CacheException("DB2Dialect", "Alter column action must have one column definition.");
                    }
                    SchemaXmlBuilder sb = new SchemaXmlBuilder();
                    sb.Append(" ALTER");
                    EvdeFen.Sql.SqlColumnDefinition column = columnList.Get(0);
                    sb.Append(" ").Append(Db2Options.QuoteIdentifierWithDot(Enclosure.r(column.ColumnName, Db2Options)));
                    // Only the type, size and scale are emitted, producing " ALTER <quoted name>
                    // SET DATA TYPE <type>"; no other part of the column definition appears in the
                    // text.
                    sb.Append(" SET DATA TYPE ").Append(ColumnSyntax.X(column.DataType, column.ColumnSize, column.Scale));
                    return sb.ToString();
                }
                if (alterAction.GetAlterOption() == EvdeFen.Sql.SqlAlterOptions.DROP_COLUMN)
                {
                    SchemaXmlBuilder sb = new SchemaXmlBuilder();
                    sb.Append(" DROP");
                    if (columnList.Size() != 1)
                    {
                        throw new CacheException("DB2Dialect", "Drop column action must have one column definition.");
                    }
                    EvdeFen.Sql.SqlColumnDefinition column = columnList.Get(0);
                    sb.Append(" ").Append(Db2Options.QuoteIdentifierWithDot(Enclosure.r(column.ColumnName, Db2Options)));
                    return sb.ToString();
                }
            }

            // Other action classes, and AlterTableAction options other than these three, use the
            // base dialect's text.
            return base.BuildAlterAction(action);
        }
        public override EvdeFen.Sql.AlterAction ParseAlterAction(EvdeFen.Sql.SqlTokenizer tokenizer)
        {
            // The next token is only peeked at, so when none of the three words matches, the base
            // parser at the end still sees it.
            EvdeFen.Sql.SqlToken token = tokenizer.LookaheadToken2();
            EvdeFen.Sql.AlterAction action;
            if (token.Equals("ADD"))
            {
                EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumnDefinition> columnList = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumnDefinition>();
                // Consumes ADD, and ParseColumnDefinition starts on the token right after it.
                tokenizer.NextToken();
                columnList.Add(ParseColumnDefinition(tokenizer));
                action = new EvdeFen.Sql.AddColumnAction(columnList, false, false);
                return action;
            }
            else if (token.Equals("ALTER"))
            {
                EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumnDefinition> columnList = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumnDefinition>();
                tokenizer.NextToken();
                // Skips ALTER, then takes the following token as the column name.
                token = tokenizer.NextToken();
                EvdeFen.Sql.SqlColumnDefinition column = new EvdeFen.Sql.SqlColumnDefinition();
                column.ColumnName = ColumnSyntax.s(token, this);
                token = tokenizer.LookaheadToken2();
                // Only ALTER name SET DATA TYPE returns from this branch; other ALTER forms go on
                // to the base parser at the end.
                if (token.Equals("SET"))
                {
                    tokenizer.NextToken();
                    token = tokenizer.LookaheadToken2();
                    if (token.Equals("DATA"))
                    {
                        tokenizer.NextToken();
                        // TYPE is required after DATA, and the check is left to EnsureNextToken.
                        tokenizer.EnsureNextToken("TYPE");
                        TypeSpec p = ColumnSyntax.U(tokenizer, TypeNames);
                        column.DataType = p.G();
                        // The first size argument is the size and the second, when present, is the
                        // scale, as in DECIMAL(10,2).
                        if (p.v().Length >= 1)
                        {
                            column.ColumnSize = p.v()[0];
                        }
                        if (p.v().Length >= 2)
                        {
                            column.Scale = p.v()[1];
                        }
                        columnList.Add(column);
                        action = new EvdeFen.Sql.AlterColumnAction(columnList);
                        return action;
                    }
                }
            }
            else if (token.Equals("DROP"))
            {
                EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumnDefinition> columnList = new EvdeFen.Sql.SqlCollection<EvdeFen.Sql.SqlColumnDefinition>();
                tokenizer.NextToken();
                // DROP reads exactly one further token, which becomes the column name.
                token = tokenizer.NextToken();
                EvdeFen.Sql.SqlColumnDefinition column = new EvdeFen.Sql.SqlColumnDefinition();
                column.ColumnName = ColumnSyntax.s(token, this);
                columnList.Add(column);
                action = new EvdeFen.Sql.DropColumnAction(columnList, false);
                return action;
            }

            return base.ParseAlterAction(tokenizer);
        }

        public override string BuildColumnDefinition(EvdeFen.Sql.SqlColumnDefinition column)
        {
            string result = ColumnSyntax.d(column, Db2Options);
            return result;
        }
        public override EvdeFen.Sql.SqlColumnDefinition ParseColumnDefinition(EvdeFen.Sql.SqlTokenizer tokenizer)
        {
            // Parses with the same TypeNames list that ALTER ... SET DATA TYPE uses.
            return ColumnSyntax.f(tokenizer, TypeNames, this);
        }
    }
}
