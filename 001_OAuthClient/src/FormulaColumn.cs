/*
 * Computes a column's value by applying a function to its operand nodes for each row. Operands are
 * added through ReplaceOperand and bound in BindOperands, which also fixes the column's data type
 * by asking the evaluator. Each evaluation turns operand values into an argument array, with
 * DateTime values wrapped. The result is tagged with that data type. Functions marked as evaluated
 * on the server skip all of this and return ConstantValue.m.
 */
using EvdeFen.Sql;
using System;

namespace OAuthClient
{
	internal class FormulaColumn : ColumnBase
	{
		private ItemList2<INodeContainer> operands;

		private FunctionEvaluator evaluator;

		private IExpressionValue lastValue;

		private bool evaluatedOnServer;

		private ColumnInfo columnInfo;

		internal FormulaColumn(SqlFormulaColumn column, string name, IQueryChild parent, IFunction function)
			: base(name, parent)
		{
			// Names that TextHelper.v accepts against "CAST" get the CAST evaluator, which reads
			// its type from an operand instead of from the function.
			evaluator = (TextHelper.v(name, "CAST") ? new CastFunctionEvaluator(function) : new FunctionEvaluator(function));
			evaluatedOnServer = function.IsEvaluatedOnServer();
			RegisterGroupKey(column);
		}

		/// <summary>
		/// This needs bound operands, so it is only called from BindOperands after each operand has
		/// been bound.
		/// </summary>
		protected ColumnInfo CreateColumnInfo()
		{
			int dataType = evaluator.GetReturnType(GetOperands());
			return new ColumnInfo(GetName2(), GetColumnAlias(), dataType, ColumnTypeMapper.v(dataType));
		}

		protected override ColumnInfo GetColumnInfo()
		{
			// Before BindOperands runs, only the name and alias are known, so a fresh ColumnInfo
			// without a data type is returned each time.
			return (columnInfo == null) ? new ColumnInfo(GetName2(), GetColumnAlias()) : columnInfo;
		}

		/// <summary>
		/// A null oldOperand appends, which is how operands are first added. Otherwise only the
		/// first operand matched by reference is replaced, and nothing happens if none matches.
		/// </summary>
		public override void ReplaceOperand(INodeContainer oldOperand, INodeContainer newOperand)
		{
			ItemList2<INodeContainer> zr = GetOperands();
			if (oldOperand == null)
			{
				zr.Add(newOperand);
				return;
			}
			for (int i = 0; i < zr.Count(); i++)
			{
				if (zr.Get(i) == oldOperand)
				{
					zr.H(i, newOperand);
					break;
				}
			}
		}

		public override ItemList2<INodeContainer> GetOperands()
		{
			if (operands == null)
			{
				operands = new ItemList2<INodeContainer>();
			}
			return operands;
		}

		/// <summary>
		/// An empty operand list counts as evaluatable.
		/// </summary>
		public override bool AllOperandsEvaluatable()
		{
			using (ItemEnumerator<INodeContainer> tMx = GetOperands().GetItems())
			{
				while (tMx.MoveNext())
				{
					if (!tMx.get_Current().Ji())
					{
						return false;
					}
				}
			}
			return true;
		}

		public override void BindOperands(BindingContext context)
		{
			using (ItemEnumerator<INodeContainer> tMx = GetOperands().GetItems())
			{
				while (tMx.MoveNext())
				{
					tMx.get_Current().KS(context);
				}
			}
			columnInfo = CreateColumnInfo();
		}

		public override IExpressionValue EvaluateWithContext(RowContext row)
		{
			// The operands are not read at all in this case.
			if (evaluatedOnServer)
			{
				lastValue = ConstantValue.m;
				return lastValue;
			}
			ItemList2<object> zr = new ItemList2<object>();
			using (ItemEnumerator<INodeContainer> tMx = GetOperands().GetItems())
			{
				while (tMx.MoveNext())
				{
					object obj = tMx.get_Current().KD(row).Kq();
					// DateTime arguments reach the function as DateTimeValue objects, and every
					// other value is passed as it is.
					if (obj != null && obj is DateTime)
					{
						obj = new DateTimeValue((DateTime)obj);
					}
					zr.Add(obj);
				}
			}
			// Before binding, columnInfo is null, so the value is tagged with -99 instead of a
			// real data type.
			lastValue = new TypedValue(evaluator.Evaluate(zr.y(typeof(object))), (columnInfo == null) ? (-99) : columnInfo.GetDataType());
			return lastValue;
		}

		public override IExpressionValue EvaluateNullable(RowContext row)
		{
			if (evaluatedOnServer)
			{
				lastValue = ConstantValue.m;
				return lastValue;
			}
			ItemList2<object> zr = new ItemList2<object>();
			using (ItemEnumerator<INodeContainer> tMx = GetOperands().GetItems())
			{
				while (tMx.MoveNext())
				{
					// Unlike EvaluateWithContext, this keeps a null operand value as a null
					// argument, so the argument count still matches the operand count.
					IExpressionValue operandValue = tMx.get_Current().Kl(row);
					if (operandValue != null)
					{
						object value = operandValue.Kq();
						if (value != null && value is DateTime)
						{
							value = new DateTimeValue((DateTime)value);
						}
						zr.Add(value);
					}
					else
					{
						zr.Add(null);
					}
				}
			}
			lastValue = new TypedValue(evaluator.Evaluate(zr.y(typeof(object))), (columnInfo == null) ? (-99) : columnInfo.GetDataType());
			return lastValue;
		}

		public override bool IsEvaluatedOnServer()
		{
			return evaluatedOnServer;
		}
	}
}
