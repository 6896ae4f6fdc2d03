/*
 * SUM aggregate with type -99, resolved by AggregateFunctionBase. Evaluate returns the first
 * argument unchanged, or null when there is none.
 */
namespace OAuthClient
{
	internal sealed class SumFunction : AggregateFunctionBase
	{
		public SumFunction() : base("SUM", -99)
		{
		}

		public override object Evaluate(object[] a)
		{
			object b;
			bool c = a == null || !(a.Length > 0);
			if (!c)
			{
				b = a[0];
			}
			else
			{
				b = null;
			}

			return b;
		}

		public override bool IsEvaluatedOnServer()
		{
			bool a = false;
			return a;
		}
	}
}
