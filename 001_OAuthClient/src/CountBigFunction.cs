/*
 * COUNT_BIG aggregate with return type 12; Evaluate returns 1 whatever its argument.
 */
namespace OAuthClient
{
	internal sealed class CountBigFunction : AggregateFunctionBase
	{
		public CountBigFunction() : base("COUNT_BIG", 12)
		{
		}

		public override object Evaluate(object[] a)
		{
			object b = 1;
			return b;
		}

		public override bool IsEvaluatedOnServer()
		{
			bool a = false;
			return a;
		}
	}
}
