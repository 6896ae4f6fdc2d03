/*
 * Holds a function's name, return type code and argument bounds, as ArgumentCheckedFunction does.
 * It declares no argument validation and no IsAggregate, and IsEvaluatedOnServer defaults to
 * false.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;

	internal abstract class SqlFunction : IFunction
	{
		private readonly string name;
		private readonly int returnDataType;
		private readonly int minArgs;
		private readonly int maxArgs;

		public abstract object Evaluate(object[] p0);

		public SqlFunction(string a, int b, int c, int d)
		{
			name = a;
			returnDataType = b;
			minArgs = c;
			maxArgs = d;
		}

		public string GetName()
		{
			string a = name;
			return a;
		}

		public int GetReturnDataType()
		{
			int a = returnDataType;
			return a;
		}

		public int GetMaxArgs()
		{
			int a = maxArgs;
			return a;
		}

		public int GetMinArgs()
		{
			int a = minArgs;
			return a;
		}

		public virtual bool IsEvaluatedOnServer()
		{
			bool a = false;
			return a;
		}
	}
}
