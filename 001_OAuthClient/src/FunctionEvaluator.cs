/*
 * Holds an IFunction and forwards argument arrays and return-type requests to it. Subclasses can
 * override the return type.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
	internal class FunctionEvaluator
	{
		private IFunction function;

		public FunctionEvaluator(IFunction function)
		{
			this.function = function;
		}

		public object Evaluate(object[] arguments)
		{
			return function.Evaluate(arguments);
		}

		public virtual int GetReturnType(ItemList2<INodeContainer> operands)
		{
			return function.GetReturnDataType();
		}
	}
}
