/*
 * Function descriptor for calls left to the server: IsEvaluatedOnServer is true, and Evaluate
 * always returns null.
 */
namespace OAuthClient
{
	internal sealed class ServerEvaluatedFunction : SqlFunction
	{
		public ServerEvaluatedFunction(string a, int b, int c, int d) : base(a, b, c, d)
		{
		}

		public override object Evaluate(object[] a)
		{
			object b = null;
			return b;
		}

		public override bool IsEvaluatedOnServer()
		{
			bool a = true;
			return a;
		}
	}
}
