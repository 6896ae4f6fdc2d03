/*
 * Holds a function's name, return type code and argument-count bounds. Subclasses call
 * ValidateArguments to reject calls whose argument count falls outside those bounds. IsAggregate
 * and IsEvaluatedOnServer default to false, and subclasses may override them.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;
	using System;

	internal abstract class ArgumentCheckedFunction : IFunction
	{
		/// <summary>
		/// One converter shared by every subclass, for example AvgFunction's double conversion and
		/// CastFunction's precision and scale parsing.
		/// </summary>
		protected static ValueConverter Converter = new ValueConverter();
		private readonly string name;
		private readonly int returnDataType;
		private readonly int minArgs;
		private readonly int maxArgs;

		public abstract object Evaluate(object[] p0);

		public ArgumentCheckedFunction(string a, int b, int c, int d)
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

		public virtual bool IsAggregate()
		{
			bool a = false;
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

		/// <summary>
		/// A null array counts as zero arguments. Equal bounds demand that exact count, and each
		/// fixed count checked below has its own message. Unequal bounds are checked one side at a
		/// time.
		/// </summary>
		protected void ValidateArguments(object[] a)
		{
			int b = a == null ? 0 : a.Length;
			bool c = !(minArgs == maxArgs);
			if (!c)
			{
				c = minArgs != 0 || b == 0;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("No parameters are accepted.", new object[0]), new object[0]);
				}

				c = minArgs != 1 || b == 1;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("You must set one parameter.", new object[0]), new object[0]);
				}

				c = minArgs != 2 || b == 2;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("Two parameters are required.", new object[0]), new object[0]);
				}

				c = minArgs != 3 || b == 3;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("You must set three parameters.", new object[0]), new object[0]);
				}

				c = minArgs != 4 || b == 4;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("You must set four parameters.", new object[0]), new object[0]);
				}

				c = minArgs != 5 || b == 5;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("You must set five parameters.", new object[0]), new object[0]);
				}

				c = minArgs != 7 || b == 7;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("You must set seven parameters.", new object[0]), new object[0]);
				}

				c = minArgs != 8 || b == 8;
				if (!c)
				{
					throw ErrorFactory.U("Function", ErrorFactory.v("Eight parameters are required.", new object[0]), new object[0]);
				}
			}
			else
			{
				// A negative minimum turns the lower check off. For example, CASE with bounds 1
				// and 255 called with no arguments fails here, with 1 and 255 supplied for the
				// message placeholders.
				c = minArgs <= -1 || !(b < minArgs);
				object[] d;
				if (!c)
				{
					string r = "Function";
					string s = "You must set {0} to {1} parameters.";
					d = new object[2];
					d[0] = minArgs;
					d[1] = maxArgs;
					throw ErrorFactory.U(r, ErrorFactory.v(s, d), new object[0]);
				}

				// A negative maximum likewise leaves the count unbounded above. The message
				// reports the same range as the lower check.
				c = maxArgs <= -1 || !(b > maxArgs);
				if (!c)
				{
					string u = "Function";
					string x = "You must set {0} to {1} parameters.";
					d = new object[2];
					d[0] = minArgs;
					d[1] = maxArgs;
					throw ErrorFactory.U(u, ErrorFactory.v(x, d), new object[0]);
				}
			}
		}
	}
}
