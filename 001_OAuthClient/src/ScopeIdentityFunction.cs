/*
 * Looks up a key column's value in the current table results, returning null whenever any step is
 * missing.
 */
namespace OAuthClient
{
	using System;

	internal sealed class ScopeIdentityFunction : SqlFunction
	{
		public ScopeIdentityFunction() : base("SCOPE_IDENTITY", 16, 0, 0)
		{
		}

		/// <summary>
		/// Needs at least two arguments with a FormulaEvaluator first. The BaseDataConnection from
		/// b.U() provides a monitor, and the columns of the monitor's table are scanned in order.
		/// The first key column that has a name, while results exist, returns its value from row 0
		/// under the lowercased name. Any exception gives null.
		/// </summary>
		public override object Evaluate(object[] a)
		{
			FormulaEvaluator b;
			BaseDataConnection c;
			ResultContext d;
			ColumnInfoList e;
			string g;
			ParameterList<ResultRow> h;
			bool k = a == null || a.Length < 2;
			if (!k)
			{
				b = (FormulaEvaluator) a[0];
				k = b == null;
				if (!k)
				{
					c = b.U();
					k = c == null;
					if (!k)
					{
						d = c.GetConnectionMonitor();
						k = d == null;
						if (!k)
						{
							try
							{
								e = c.ListColumns((string) null, (string) null, d.GetTableName());
								for (int f = 0; f < e.Count(); f++)
								{
									k = !e.IsKeyAt(f);
									if (!k)
									{
										g = e.GetColumnNameAt(f);
										h = d.GetTableResults();
										k = h == null || h.Count() <= 0 || g == null;
										if (!k)
										{
											return h.Get(0).GetValue(g.ToLower());
										}
									}
								}
							}
							catch (System.Exception)
							{
							}
						}
					}
				}
			}

			return null;
		}
	}
}
