// The syntax-tree members the statement classes (DataStatementBase, DirectStatement, CachedStatement3 and the
// statements of OAuthClient.cs) call: writing a statement back as SQL text (SqlBuilder) and parsing it again
// (SqlParser.Parse), the statement kinds the parser does not read (INSERT, UPDATE...: none), constant
// conditions (IsEvaluatable, Evaluate), the normalization options of DbOptions.NormalizationOptions, a
// command's parameters by enumeration, and the query the data-access chain runs for a parsed statement.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using OAuthClient;

namespace EvdeFen.Sql
{
	/// <summary>Writes a statement of the syntax tree as text that SqlParser reads again: SELECT columns FROM table
	/// [WHERE criteria] [ORDER BY ...], or EXEC procedure name = value, .... Names are quoted in brackets and
	/// parameters written as @name.</summary>
	public class SqlBuilder
	{
		private SqlStatement statement;
		private SqlConditionNode criteria;
		private bool criteriaSet;
		private readonly string dialect;

		private SqlBuilder(string dialect) { this.dialect = dialect; }

		/// <summary>A builder for the dialect (the options' Dialect, "Sqlite" by default). The statements of the
		/// syntax tree are written the same way in each.</summary>
		public static SqlBuilder CreateBuilder(string dialect) { return new SqlBuilder(string.IsNullOrEmpty(dialect) ? "Sqlite" : dialect); }
		public static SqlBuilder CreateBuilder() { return CreateBuilder("Sqlite"); }

		public string GetDialect() { return dialect; }

		/// <summary>The statement Build() writes.</summary>
		public void SetStatement(SqlStatement value) { statement = value; criteriaSet = false; }

		/// <summary>The WHERE criteria Build() writes instead of the statement's own (null: none).</summary>
		public void SetCriteria(SqlConditionNode value) { criteria = value; criteriaSet = true; }

		public string Build()
		{
			if (statement == null) throw new InvalidOperationException("The builder has no statement.");
			return Write(statement, criteriaSet ? criteria : CriteriaOf(statement));
		}

		public string Build(SqlStatement value) { return Write(value, CriteriaOf(value)); }

		private static SqlConditionNode CriteriaOf(SqlStatement value) { SqlQueryStatement select = value as SqlQueryStatement; return select == null ? null : select.GetCriteria(); }

		private string Write(SqlStatement st, SqlConditionNode where)
		{
			StringBuilder sql = new StringBuilder();
			if (st.Type == StatementType.EXEC)
			{
				sql.Append("EXEC ").Append(BuildTable(st.GetTable()));
				for (int i = 0; i < st.Arguments.Count; i++)
					sql.Append(i == 0 ? " " : ", ").Append(st.Arguments[i].Key).Append(" = ").Append(BuildExpression(st.Arguments[i].Value));
				return sql.ToString();
			}
			sql.Append("SELECT ").Append(BuildColumns(st.GetColumns())).Append(" FROM ").Append(BuildTable(st.GetTable()));
			string criteriaText = BuildCriteria(where);
			if (criteriaText.Length > 0) sql.Append(" WHERE ").Append(criteriaText);
			SqlQueryStatement select = st as SqlQueryStatement;
			if (select != null && select.GetOrderBy().Count > 0)
			{
				sql.Append(" ORDER BY ");
				for (int i = 0; i < select.GetOrderBy().Count; i++)
				{
					if (i > 0) sql.Append(", ");
					sql.Append(BuildExpression(select.GetOrderBy()[i].GetExpr())).Append(select.GetOrderBy()[i].GetOrder() == SortOrder.Desc ? " DESC" : " ASC");
				}
			}
			return sql.ToString();
		}

		/// <summary>The select list, separated by commas.</summary>
		public string BuildColumns(List<SqlColumn> columns)
		{
			StringBuilder sql = new StringBuilder();
			foreach (SqlColumn c in columns)
			{
				if (sql.Length > 0) sql.Append(", ");
				sql.Append(BuildExpression(c));
			}
			return sql.ToString();
		}

		/// <summary>The table's name in brackets (a closing bracket in it doubled).</summary>
		public string BuildTable(SqlTable table)
		{
			if (table == null || table.GetName() == null) return "";
			return Quote(table.GetName());
		}

		/// <summary>The criteria as text, "" for none.</summary>
		public string BuildCriteria(SqlConditionNode node)
		{
			if (node == null) return "";
			if (node is SqlCondition)
			{
				SqlCondition c = (SqlCondition)node;
				return "(" + BuildCriteria((SqlConditionNode)c.GetLeft()) + (c.GetLogicOp() == SqlLogicalOperator.And ? " AND " : " OR ") + BuildCriteria((SqlConditionNode)c.GetRight()) + ")";
			}
			if (node is SqlConditionNot) return "NOT " + BuildCriteria(((SqlConditionNot)node).GetCondition());
			SqlCriteria criteria = (SqlCriteria)node;
			string left = BuildExpression(criteria.GetLeft());
			switch (criteria.GetOperator())
			{
				case ComparisonType.IS: return left + " IS NULL";
				case ComparisonType.IS_NOT: return left + " IS NOT NULL";
				default: return left + " " + Operator(criteria.GetOperator()) + " " + BuildExpression(criteria.GetRight());
			}
		}

		private static string Operator(ComparisonType op)
		{
			switch (op)
			{
				case ComparisonType.LIKE: return "LIKE";
				case ComparisonType.NOT_EQUAL: return "<>";
				case ComparisonType.SMALLER: return "<";
				case ComparisonType.SMALLER_EQUAL: return "<=";
				case ComparisonType.BIGGER: return ">";
				case ComparisonType.BIGGER_EQUAL: return ">=";
				default: return "=";
			}
		}

		/// <summary>A column, a function call, a parameter (@name) or a literal.</summary>
		public string BuildExpression(SqlExpression e)
		{
			if (e is SqlWildcardColumn) return "*";
			if (e is SqlFormulaColumn)
			{
				SqlFormulaColumn f = (SqlFormulaColumn)e;
				List<string> args = new List<string>();
				foreach (SqlExpression a in f.GetParameters()) args.Add(BuildExpression(a));
				return f.GetColumnName() + "(" + string.Join(", ", args.ToArray()) + ")";
			}
			if (e is SqlColumn) return Quote(((SqlColumn)e).GetColumnName());
			SqlValueExpression v = e as SqlValueExpression;
			if (v != null && v.GetParameterName() != null) return "@" + v.GetParameterName();
			if (v != null) return Literal(v.Evaluate().Value);
			throw new ArgumentException("The builder cannot write a " + (e == null ? "null" : e.GetType().Name) + ".");
		}

		private static string Literal(object value)
		{
			if (value == null) return "NULL";
			if (value is bool) return (bool)value ? "TRUE" : "FALSE";
			if (value is DateTime) return "'" + ((DateTime)value).ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture) + "'";
			if (value is string) return "'" + ((string)value).Replace("'", "''") + "'";
			return Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		private static string Quote(string name) { return "[" + name.Replace("]", "]]") + "]"; }
	}

	/// <summary>The transformations of NormalizationOptions a query is to get before it runs (DbOptions.
	/// NormalizationOptions lists their names).</summary>
	public partial class NormalizationOption
	{
		private readonly List<NormalizationOptions> options = new List<NormalizationOptions>();

		/// <summary>The options named (case does not matter; an unknown name is an error), or null when none is.</summary>
		public static NormalizationOption BuildNormalizationOption(string[] names)
		{
			if (names == null || names.Length == 0) return null;
			NormalizationOption result = new NormalizationOption();
			foreach (string name in names)
				result.options.Add((NormalizationOptions)Enum.Parse(typeof(NormalizationOptions), name.Trim(), true));
			return result;
		}

		public bool Has(NormalizationOptions option) { return options.Contains(option); }
	}

	public partial class SqlParser
	{
		/// <summary>A parser over a statement built in code; its text is the statement as SqlBuilder writes it.</summary>
		public SqlParser(string text, SqlStatement statement, StatementType type)
		{
			this.statement = statement;
			statement.Type = type;
			original = text ?? SqlBuilder.CreateBuilder().Build(statement);
		}

		/// <summary>Parses a statement's text (not a bare procedure name).</summary>
		public static SqlParser Parse(string text) { return new SqlParser(text, false); }

		/// <summary>Whether the text is a SELECT.</summary>
		public static bool IsSelect(string text) { return text != null && text.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase); }

		/// <summary>A parser of the same text, with a syntax tree of its own.</summary>
		public object Clone() { return new SqlParser(original, callable); }

		/// <summary>The statement as an INSERT, UPDATE or UPSERT of its kind; the parser reads none of these
		/// (nor DELETE or GETDELETED), so these are null for its statements.</summary>
		public SqlStatement GetInsert() { return statement.Type == StatementType.INSERT ? statement : null; }
		public SqlStatement GetUpdate() { return statement.Type == StatementType.UPDATE ? statement : null; }
		public SqlStatement GetUpsert() { return statement.Type == StatementType.UPSERT ? statement : null; }
		public SqlStatement GetDelete() { return null; }
		public SqlStatement GetGetDeleted() { return null; }

		/// <summary>Applies the normalization options. Each rewrites a form the parser does not read (comma,
		/// natural or inner joins, table expressions, IN subqueries), so the statement stays as it is.</summary>
		public void Normalize(NormalizationOption option)
		{
			if (option == null) return;
			SqlQueryStatement select = GetSelect();
			if (select != null && select.GetJoins().Count > 0 && (option.Has(NormalizationOptions.ImplicitInnerJoin) || option.Has(NormalizationOptions.ImplicitNaturalJoin)))
				throw new NotSupportedException("Joins cannot be normalized: " + original);
		}
	}

	public partial class SQLQuery
	{
		/// <summary>The query of a parsed statement, as a statement class hands it to the data-access chain (command
		/// type 4 is a stored procedure).</summary>
		public SQLQuery(SqlParser parser, int commandType)
		{
			Parser = parser;
			Text = parser.GetOriginal();
			CommandType = commandType;
		}

		public int CommandType { get; private set; }
		/// <summary>The result kept when the query was prepared, else null.</summary>
		public IResultSet PreparedResult { get; set; }
		public IResultSet GetPreparedResult() { return PreparedResult; }
	}

	public partial class SqlTable
	{
		/// <summary>The table a statement names. Tables are named as they are (the definitions find them without
		/// regard to case), so the table itself.</summary>
		public SqlTable Resolve() { return this; }
	}

	public partial class SqlValue
	{
		/// <summary>The value as a boolean (text true/false/1/0, a number other than 0), or defaultValue.</summary>
		public bool GetValueAsBool(bool defaultValue)
		{
			if (Value == null) return defaultValue;
			if (Value is bool) return (bool)Value;
			string text = Convert.ToString(Value, CultureInfo.InvariantCulture).Trim();
			if (string.Equals(text, "true", StringComparison.OrdinalIgnoreCase) || text == "1") return true;
			if (string.Equals(text, "false", StringComparison.OrdinalIgnoreCase) || text == "0") return false;
			decimal number;
			return decimal.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, out number) ? number != 0 : defaultValue;
		}
	}

	public abstract partial class SqlConditionNode
	{
		/// <summary>Whether the condition has a value without a row: it names no column (its value is then
		/// SqlConditionNode.Evaluate's).</summary>
		public virtual bool IsEvaluatable() { return false; }
	}

	public partial class SqlCondition
	{
		public override bool IsEvaluatable() { return left.IsEvaluatable() && right.IsEvaluatable(); }
	}

	public partial class SqlConditionNot
	{
		public override bool IsEvaluatable() { return condition.IsEvaluatable(); }
	}

	public partial class SqlCriteria
	{
		public override bool IsEvaluatable() { return left is SqlValueExpression && (right == null || right is SqlValueExpression); }
	}

	public partial class SqlQueryStatement
	{
		/// <summary>Whether the select list is a lone *.</summary>
		public bool IsAsteriskQuery() { return GetColumns().Count == 1 && GetColumns()[0] is SqlWildcardColumn; }
	}

	public partial class SqlCollection<T>
	{
		/// <summary>A list of the same nodes.</summary>
		public object Clone() { SqlCollection<T> copy = new SqlCollection<T>(); copy.AddRange(this); return copy; }
	}

	/// <summary>Walks a collection's values: MoveNext, then Current.</summary>
	public class SqlCollectionEnum<T> : ItemEnumerator<T>
	{
		public SqlCollectionEnum(List<T> list) : base(list) { }
	}

	public partial class QueryParameterCollection
	{
		/// <summary>The parameters in order; setting a parameter's value (SetValue) sets it in this collection.</summary>
		public SqlCollectionEnum<QueryParameter> GetEnumerator()
		{
			List<QueryParameter> list = new List<QueryParameter>();
			for (int i = 0; i < Size(); i++)
			{
				QueryParameter p = Get(i);
				p.Owner = this;
				list.Add(p);
			}
			return new SqlCollectionEnum<QueryParameter>(list);
		}

		public void Add(QueryParameter parameter) { Add(parameter.GetName(), parameter.GetOriginalValue()); }

		public void Clear() { values.Clear(); order.Clear(); }
	}

	public partial class QueryParameter
	{
		internal QueryParameterCollection Owner;

		/// <summary>Sets the value (the type code stays), also in the collection it was read from.</summary>
		public void SetValue(object newValue)
		{
			value = newValue;
			if (Owner != null) Owner.Add(name, newValue);
		}
	}
}
