/*
 * AVG aggregate whose Evaluate converts its first argument to a double, with 0 as the default. Its
 * result type is 8 unless the base resolution yields 7.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;
	using System;

	internal sealed class AvgFunction : AggregateFunctionBase
	{
		public AvgFunction() : base("AVG", -99)
		{
		}

		public override object Evaluate(object[] a)
		{
			object b;
			bool c = a == null || !(a.Length > 0);
			if (!c)
			{
				b = Converter.ToDouble(a[0], (double) 0);
			}
			else
			{
				// Null or empty input returns a boxed integer 0, not a double.
				b = 0;
			}

			return b;
		}

		public override bool IsEvaluatedOnServer()
		{
			bool a = false;
			return a;
		}

		public override int GetAggregateDataType(SqlFormulaColumn a, SqlExpression b)
		{
			int c = base.GetAggregateDataType(a, b);
			int d;
			if (c != 7)
			{
				c = 8;
			}

			d = c;
			return d;
		}
	}
}
