/*
 * MIN aggregate with type -99, so AggregateFunctionBase resolves its type. Evaluate returns the
 * first argument, or null when there is none.
 */
namespace OAuthClient
{
	internal sealed class MinFunction : AggregateFunctionBase
	{
		public MinFunction() : base("MIN", -99)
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
