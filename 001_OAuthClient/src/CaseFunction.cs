/*
 * Evaluates CASE over a flat argument list and infers its result type. Index 0 holds the input,
 * then come condition–result pairs, then a trailing default when the count is even. InferDataType
 * reads the same layout from the formula's parameters.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;
	using System;

	internal sealed class CaseFunction : ArgumentCheckedFunction
	{
		private static FunctionCatalog comparer = new FunctionCatalog();

		public CaseFunction() : base("CASE", -99, 1, 255)
		{
		}

		public override object Evaluate(object[] a)
		{
			bool b;
			int c, d;
			object e;
			bool f;
			object g;
			bool h = a.Length <= 0;
			if (!h)
			{
				// For example, 6 arguments give pairs at 1–2 and 3–4 with the default at 5, so c =
				// 4. Five arguments also give c = 4, but with no default.
				b = a.Length % 2 == 0;
				c = b ? a.Length - 2 : a.Length - 1;
				h = !(a[0] == null);
				if (!h)
				{
					// With a null input, the first result whose condition is a boolean true is
					// chosen; any other condition value is skipped.
					for (d = 1; d <= c; d += 2)
					{
						h = !(a[d] is bool) || !(bool) a[d];
						if (!h)
						{
							return a[d + 1];
						}
					}
				}
				else
				{
					e = a[0];
					for (d = 1; d <= c; d += 2)
					{
						// With a non-null input, the chosen result is the one after the first a[d]
						// for which comparer.v reports true under ComparisonType.EQUAL.
						f = comparer.v(e, a[d], ComparisonType.EQUAL);
						if (f)
						{
							return a[d + 1];
						}
					}
				}

				// If nothing matches, an even-length list returns its default and an odd-length
				// list returns null.
				g = b ? a[a.Length - 1] : null;
			}
			else
			{
				g = null;
			}

			return g;
		}

		public override bool IsEvaluatedOnServer()
		{
			bool a = false;
			return a;
		}

		/// <summary>
		/// The metadata type wins when present. Otherwise only a formula named CASE, compared
		/// without regard to case, is analysed, and anything else gives 16. Each result at
		/// parameter i + 1 either replaces h or is merged into it.
		/// </summary>
		public static int InferDataType(SqlFormulaColumn a, CacheDictionary<string, ColumnInfoList> b, ColumnInfoList c)
		{
			SqlColumnMeta d = a.GetMetadata();
			SqlCollection<SqlExpression> e;
			bool f;
			int g, h, i;
			SqlExpression j;
			SqlValue k;
			SqlGeneralColumn m;
			string n;
			ColumnInfoList p;
			int r;
			bool s = d == null || d.GetInfo() == null;
			if (!s)
			{
				r = d.GetInfo().GetDataType();
			}
			else
			{
				s = !StringHelper.EqualsIgnoreCase("CASE", a.GetColumnName());
				if (!s)
				{
					e = a.GetParameters();
					f = e.Size() % 2 == 0;
					g = f ? e.Size() - 2 : e.Size() - 1;
					h = -99;
					i = 1;
					while (i <= g)
					{
						j = e.Get(i + 1);
						s = !(j is SqlValueExpression);
						if (!s)
						{
							k = ((SqlValueExpression) j).Evaluate();
							h = MergeDataType(h, k.GetDataType());
						}
						else
						{
							s = !(j is SqlGeneralColumn);
							if (!s)
							{
								m = (SqlGeneralColumn) j;
								n = m.GetTable() == null ? null : m.GetTable().GetAlias();
								p = StringHelper.IsNullOrEmpty(n) ? c : b.Get(n.ToLower());
								s = p == null;
								if (!s)
								{
									h = p.GetDataTypeByName(m.GetColumnName());
								}
								else
								{
									h = 16;
								}
							}
							else
							{
								s = !(j is SqlOperationExpression);
								if (!s)
								{
									s = !(((SqlOperationExpression) j).GetOperator() == SqlOperationType.CONCAT);
									if (!s)
									{
										h = 16;
									}
									else
									{
										h = 8;
									}
								}
								else
								{
									s = !(j is SqlFormulaColumn);
									if (!s)
									{
										h = InferDataType((SqlFormulaColumn) j, b, c);
									}
									else
									{
										h = 16;
									}
								}
							}
						}

						// With 6 parameters g = 4 and i runs 1, 3, 4, so parameter 5, the default,
						// is typed as well. With 5 parameters i runs 1, 3.
						s = !f || !(i + 2 > g);
						if (!s)
						{
							i++;
						}
						else
						{
							i += 2;
						}
					}

					r = h;
				}
				else
				{
					r = 16;
				}
			}

			return r;
		}

		/// <summary>
		/// An accumulated -99 simply takes the new type. For example, 12 merged with 7 gives 8, and
		/// 8 merged with 12 gives 8. Any accumulated type other than -99, 12 or 8 gives 16.
		/// </summary>
		private static int MergeDataType(int a, int b)
		{
			int c;
			bool d = !(a == -99);
			if (!d)
			{
				c = b;
			}
			else if (a == 12)
			{
				switch (b)
				{
					case 2:
					case 10:
					case 11:
					case 12:
						c = 12;
						break;
					case 7:
					case 8:
					case 15:
						c = 8;
						break;
					default:
						c = 16;
						break;
				}
			}
			else if (a == 8)
			{
				switch (b)
				{
					case 2:
					case 7:
					case 8:
					case 10:
					case 11:
					case 12:
					case 15:
						c = 8;
						break;
					default:
						c = 16;
						break;
				}
			}
			else
			{
				c = 16;
			}

			return c;
		}
	}
}
