/*
 * Base for aggregates that take exactly one argument. It works out the result type in this order:
 * column metadata first, then the argument expression, then the declared return type.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;

	internal abstract class AggregateFunctionBase : ArgumentCheckedFunction
	{
		public abstract override object Evaluate(object[] p0);

		public AggregateFunctionBase(string a, int b) : base(a, b, 1, 1)
		{
		}

		public override bool IsAggregate()
		{
			bool a = true;
			return a;
		}

		/// <summary>
		/// A metadata type of -99 counts as unresolved and falls through. In that case a
		/// SqlValueExpression argument supplies its evaluated type, a SqlGeneralColumn supplies its
		/// metadata type, and anything else gets GetReturnDataType().
		/// </summary>
		public virtual int GetAggregateDataType(SqlFormulaColumn a, SqlExpression b)
		{
			SqlColumnMeta c = a.GetMetadata();
			int d;
			SqlValue e;
			int f;
			bool g = c == null || c.GetInfo() == null;
			if (!g)
			{
				d = c.GetInfo().GetDataType();
				g = d == -99;
				if (!g)
				{
					return d;
				}
			}

			g = !(b is SqlValueExpression);
			if (!g)
			{
				e = ((SqlValueExpression) b).Evaluate();
				f = e.GetDataType();
			}
			else
			{
				g = !(b is SqlGeneralColumn);
				if (!g)
				{
					c = ((SqlGeneralColumn) b).GetMetadata();
					g = c == null || c.GetInfo() == null;
					if (!g)
					{
						return c.GetInfo().GetDataType();
					}
				}

				f = GetReturnDataType();
			}

			return f;
		}
	}
}
