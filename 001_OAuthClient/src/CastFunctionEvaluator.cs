/*
 * Gives CAST calls a return type taken from the value of their second operand, while evaluation
 * itself stays with the base FunctionEvaluator.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
	internal sealed class CastFunctionEvaluator : FunctionEvaluator
	{
		public CastFunctionEvaluator(IFunction function)
			: base(new FunctionRegistry2())
		{
		}

		private int GetTypeCode(string typeName)
		{
			return FunctionRegistry2.e(typeName);
		}

		public override int GetReturnType(ItemList2<INodeContainer> operands)
		{
			IQueryChild val = operands.Get(1);
			if (val.Ji() && val is ComparisonCondition)
			{
				SqlExpression val2 = ((ComparisonCondition)val).GetExpression();
				if (val2.IsEvaluatable())
				{
					return GetTypeCode(val2.Evaluate().GetValueAsString("varchar"));
				}
			}
			// This is reached when operand 1 fails Ji(), is not a ComparisonCondition, or its
			// expression cannot be evaluated.
			return -1;
		}
	}
}
