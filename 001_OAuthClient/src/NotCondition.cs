/*
 * A logical NOT node over one operand. Its truth value is swapped by mapping ExpressionConstants.G
 * to v and anything else to G. It allows null if its base does or the constructor flag says so. It
 * reports the alias of the joined table, when one is given, ahead of its base's alias.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
	internal class NotCondition : UnaryOperator, IQueryChild, IValueBindable
	{
		private bool allowNull;

		private string tableAlias;

		public NotCondition(SqlConditionNot condition, IQueryChild operand, SqlJoin join, bool allowsNull)
			: base("NOT", operand)
		{
			allowNull = allowsNull;
			RegisterGroupKey(condition);
			// Without a join, or when the join has no table, tableAlias stays null, and
			// HasTableAlias and GetAlias fall back to the base class.
			SqlTable sqlTable = ((join != null) ? join.GetTable() : null);
			tableAlias = ((sqlTable != null) ? sqlTable.GetAlias() : null);
		}

		protected override IExpressionValue SwapTruthValue(IExpressionValue value)
		{
			return value.Equals(ExpressionConstants.G) ? ExpressionConstants.v : ExpressionConstants.G;
		}

		public override bool IsSingleTerm()
		{
			return true;
		}

		public override bool AllowsNull()
		{
			return base.AllowsNull() || allowNull;
		}

		public override bool HasTableAlias()
		{
			return tableAlias != null || base.HasTableAlias();
		}

		public override string GetAlias()
		{
			return tableAlias ?? base.GetAlias();
		}

		protected override IExpressionValue ApplyNegation(IExpressionValue value)
		{
			return SwapTruthValue(value);
		}

		/// <summary>
		/// A NOT node has no column metadata of its own.
		/// </summary>
		protected override ColumnInfo GetColumnInfo()
		{
			return null;
		}
	}
}
