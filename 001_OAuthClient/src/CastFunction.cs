/*
 * Evaluate passes its first argument through unchanged. The static helpers map the target type
 * name in argument 1 to a canonical name, then read optional precision and scale from arguments 2
 * and 3.
 */
namespace OAuthClient
{
	using System;

	internal sealed class CastFunction : ArgumentCheckedFunction
	{
		public CastFunction() : base("CAST", -99, 2, 255)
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

		/// <summary>
		/// The lowercased name is tested in order, and prefix tests let "INTEGER" map to "int" and
		/// "DateTime2" map to "datetime". "date" is chosen only when the name does not start with
		/// "datetime", and "timestamp" also maps to "datetime". The canonical name then goes to
		/// ColumnInfoFactory.M.
		/// </summary>
		public static int ValidateArguments(object[] a)
		{
			string b = ((string) a[1]).ToLower();
			string c;
			int d;
			bool e = !b.Equals("varchar") && !b.Equals("string");
			if (!e)
			{
				c = "string";
			}
			else
			{
				e = !b.StartsWith("short");
				if (!e)
				{
					c = "short";
				}
				else
				{
					e = !b.StartsWith("int");
					if (!e)
					{
						c = "int";
					}
					else
					{
						e = !b.Equals("long") && !b.Equals("bigint");
						if (!e)
						{
							c = "long";
						}
						else
						{
							e = !b.Equals("float");
							if (!e)
							{
								c = "float";
							}
							else
							{
								e = !b.Equals("double") && !b.Equals("real");
								if (!e)
								{
									c = "double";
								}
								else
								{
									e = !b.Equals("decimal");
									if (!e)
									{
										c = "decimal";
									}
									else
									{
										e = !b.Equals("bool") && !b.Equals("boolean");
										if (!e)
										{
											c = "boolean";
										}
										else
										{
											e = !b.StartsWith("date") || b.StartsWith("datetime");
											if (!e)
											{
												c = "date";
											}
											else
											{
												e = !b.StartsWith("datetime") && !b.Equals("timestamp");
												if (!e)
												{
													c = "datetime";
												}
												else
												{
													e = !b.Equals("time");
													if (!e)
													{
														c = "time";
													}
													else
													{
														// Any name not matched above, such as "blob", is
														// reported through CacheErrors.Q with the lowercased
														// name as the message argument.
														string m = "sql:function";
														string n = "Unknown datatype: {0}.";
														object[] f = new object[1];
														f[0] = b;
														throw CacheErrors.Q(m, n, f);
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
			}

			d = ColumnInfoFactory.M(c);
			return d;
		}

		/// <summary>
		/// Returns -1 when there are fewer than three arguments; otherwise -1 is the default passed
		/// to Converter.ToInt32. Any exception is rethrown as a plain System.Exception carrying the
		/// text from ExceptionMessage.GetMessage.
		/// </summary>
		public static int GetPrecision(object[] a)
		{
			int c;
			try
			{
				bool d = a.Length < 3;
				if (!d)
				{
					c = Converter.ToInt32(a[2], -1);
				}
				else
				{
					c = -1;
				}
			}
			catch (System.Exception b)
			{
				throw new System.Exception(ExceptionMessage.GetMessage(b));
			}

			return c;
		}

		/// <summary>
		/// Same as GetPrecision, except that it reads the scale from index 3 and needs four
		/// arguments.
		/// </summary>
		public static int GetScale(object[] a)
		{
			int c;
			try
			{
				bool d = a.Length < 4;
				if (!d)
				{
					c = Converter.ToInt32(a[3], -1);
				}
				else
				{
					c = -1;
				}
			}
			catch (System.Exception b)
			{
				throw new System.Exception(ExceptionMessage.GetMessage(b));
			}

			return c;
		}
	}
}
