// The nodes of the SQL syntax tree that ColumnCollector (System.Data.EvdeFen.QuickBooksOnline.cs) walks and the
// provider's parser does not make (its statements are SELECTs on one table and procedure calls): a UNION of two
// queries, a sub-query used as a value or as a column, an operation on two values (a + b) and the column it
// makes, EXISTS (sub-query) and x IN (sub-query); and what it reads of the nodes the parser does make: a
// criteria's custom operator and LIKE escape, a join's ON condition, a column's expression.
using System;

namespace EvdeFen.Sql
{
	/// <summary>Two queries joined by UNION (ALL, INTERSECT, EXCEPT).</summary>
	public partial class SqlSelectUnionStatement : SqlQueryStatement
	{
		private readonly SqlQueryStatement left, right;
		private readonly UnionType unionType;

		public SqlSelectUnionStatement(SqlQueryStatement left, UnionType unionType, SqlQueryStatement right)
		{
			this.left = left;
			this.unionType = unionType;
			this.right = right;
			Type = StatementType.SELECT;
		}

		public SqlQueryStatement GetLeft() { return left; }
		public SqlQueryStatement GetRight() { return right; }
		public UnionType GetUnionType() { return unionType; }
	}

	/// <summary>A sub-query used as a value: (SELECT ...).</summary>
	public partial class SqlSubQueryExpression : SqlExpression
	{
		private readonly SqlQueryStatement query;

		public SqlSubQueryExpression(SqlQueryStatement query) { this.query = query; }

		public SqlQueryStatement GetQuery() { return query; }
	}

	/// <summary>An operation on two values: left operator right (a + b, a || b).</summary>
	public partial class SqlOperationExpression : SqlExpression
	{
		private readonly SqlExpression left, right;
		private readonly SqlOperationType operation;

		public SqlOperationExpression(SqlExpression left, SqlOperationType operation, SqlExpression right)
		{
			this.left = left;
			this.operation = operation;
			this.right = right;
		}

		public SqlExpression GetLeft() { return left; }
		public SqlExpression GetRight() { return right; }
		public SqlOperationType GetOperation() { return operation; }
	}

	public abstract partial class SqlColumn
	{
		/// <summary>The expression the column stands for: a plain column is its own; a sub-query or operation
		/// column, the sub-query or operation it is computed by.</summary>
		public virtual SqlExpression GetExpr() { return this; }
	}

	/// <summary>A column of a select list computed by a sub-query: (SELECT ...) AS name.</summary>
	public partial class SqlSubQueryColumn : SqlColumn
	{
		private readonly SqlSubQueryExpression expression;

		public SqlSubQueryColumn(string name, SqlSubQueryExpression expression) : base(name) { this.expression = expression; }

		public override SqlExpression GetExpr() { return expression; }
	}

	/// <summary>A column of a select list computed by an operation: a + b AS name.</summary>
	public partial class SqlOperationColumn : SqlColumn
	{
		private readonly SqlOperationExpression expression;

		public SqlOperationColumn(string name, SqlOperationExpression expression) : base(name) { this.expression = expression; }

		public override SqlExpression GetExpr() { return expression; }
	}

	/// <summary>EXISTS (sub-query).</summary>
	public partial class SqlConditionExists : SqlConditionNode
	{
		private readonly SqlQueryStatement subQuery;

		public SqlConditionExists(SqlQueryStatement subQuery) { this.subQuery = subQuery; }

		public SqlQueryStatement GetSubQuery() { return subQuery; }
	}

	/// <summary>left IN (sub-query): the right side is the sub-query as a value.</summary>
	public partial class SqlConditionInSelect : SqlConditionNode
	{
		private readonly SqlExpression left;
		private readonly SqlSubQueryExpression right;

		public SqlConditionInSelect(SqlExpression left, SqlSubQueryExpression right)
		{
			this.left = left;
			this.right = right;
		}

		public SqlExpression GetLeft() { return left; }
		public SqlExpression GetRight() { return right; }
	}

	public partial class SqlCriteria
	{
		/// <summary>An operator the grammar does not name (a custom one, PREDICT TRUE), else null: the parser
		/// reads only the named comparisons.</summary>
		public string CustomOp { get; set; }
		/// <summary>The escape character of a LIKE (LIKE 'a!%' ESCAPE '!'), else null.</summary>
		public SqlExpression Escape { get; set; }

		public string GetCustomOp() { return CustomOp; }
		public SqlExpression GetEscape() { return Escape; }
	}

	public partial class SqlJoin
	{
		/// <summary>The ON condition of the join, else null (a cross join).</summary>
		public SqlConditionNode Condition { get; set; }

		public SqlConditionNode GetCondition() { return Condition; }
	}
}
