/*
 * COUNT aggregate with return type 11; Evaluate returns 1 regardless of its input.
 */
namespace OAuthClient
{
	internal sealed class CountFunction : AggregateFunctionBase
	{
		public CountFunction() : base("COUNT", 11)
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
