/*
 * Resolves a function name to the System.Type that implements it. One static table, built on the
 * first call to ResolveFunctionType and kept for the life of the process, pairs 77 fully prefixed
 * names with types, and later calls only look names up in it. A name the table does not hold is
 * not rejected here but handed to TEC.U, so the table is a fixed first stage in front of that
 * call. Whatever TEC.U returns, null included, reaches the caller unchanged.
 */
using System;

using System.Windows.Forms;

namespace OAuthClient
{
	/// <summary>
	/// Maps full function names, including the MELMETRO.FORMATTERS prefix, to the types that
	/// implement them. The keys are upper case, so a name only matches when the caller passes it in
	/// exactly that form.
	/// </summary>
	internal class FunctionTypeLookup
	{
		/// <summary>
		/// Returns the table's type for a listed name and the result of TEC.U(name) for any other.
		/// The caller cannot tell which branch answered, so an unexpected result from TEC.U looks
		/// the same as a table hit. Every key carries the prefix, so a bare name such as ACOS
		/// misses the table and takes the TEC.U branch.
		/// </summary>
		public static System.Type ResolveFunctionType(string name)
		{
			// The null field is the only sign that the table has not been built yet. The fill
			// below runs on the first call that finds it null, and from then on that same instance
			// serves every call.
			bool flag = FunctionTypeLookup.functionTypes == null;
			if (flag)
			{
				// The table is assigned to the field before its entries are added, so the field is
				// already non-null while it is being filled. To register another function, add one
				// Put with the full prefixed name. Because the table is static and built once, a
				// new entry takes effect only when the table is built again, in a new process.
				FunctionTypeLookup.functionTypes = new CacheDictionary<string, System.Type>();
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ABS2", typeof(dy));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ACOS", typeof(da));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ASCII", typeof(dN));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ASIN", typeof(dv));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ATAN", typeof(dU));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ATN2", typeof(dp));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.CEILING2", typeof(dH));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.CHAR2", typeof(dq));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.CHARINDEX", typeof(@do));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.CONCAT", typeof(dE));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.CONTAINS2", typeof(dd));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.COS", typeof(dG));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.COT", typeof(dl));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.CURRENT_DATE", typeof(dw));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.CURRENT_TIMESTAMP", typeof(dZ));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DATEADD2", typeof(Gx));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DATEDIFF2", typeof(GT));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DATEFROMPARTS", typeof(Gr));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DATENAME", typeof(GJ));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DATEPART", typeof(GF));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DATETIME2FROMPARTS", typeof(Gb));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DATETIMEFROMPARTS", typeof(GK));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DAY2", typeof(GC));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.DEGREES", typeof(GI));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.EOMONTH", typeof(GM));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ENDSWITH2", typeof(GS));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.EXP", typeof(Gy));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.EXPR2", typeof(Ga));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.FLOOR2", typeof(GN));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.FORMAT", typeof(Gv));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.GETDATE", typeof(GH));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.GETUTCDATE", typeof(Go));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.INDEXOF", typeof(GE));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ISDATE", typeof(Gd));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ISNULL", typeof(GG));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.JSON_EXTRACT", typeof(GZ));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.LEFT", typeof(lJ));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.LEN", typeof(lF));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.LOG", typeof(lb));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.LOG10", typeof(lK));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.LOWER", typeof(lC));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.LTRIM", typeof(lI));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.MONTH2", typeof(lM));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.NCHAR", typeof(ly));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.PATINDEX", typeof(la));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.PI", typeof(lN));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.POWER", typeof(lv));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.QUOTENAME", typeof(lU));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.RADIANS", typeof(lp));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.RAND2", typeof(lH));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.REPLACE2", typeof(lq));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.REPLICATE", typeof(lo));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.REVERSE", typeof(lE));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.RIGHT", typeof(ld));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.ROUND2", typeof(lG));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.RTRIM", typeof(ll));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SIGN", typeof(lw));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SIN", typeof(lZ));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SMALLDATETIMEFROMPARTS", typeof(wx));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SOUNDEX", typeof(wT));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SPACE", typeof(wr));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SQRT2", typeof(wJ));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SQUARE", typeof(wF));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.STARTSWITH2", typeof(wb));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.STR", typeof(wK));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.STUFF", typeof(wC));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SUBSTRING2", typeof(wI));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SYSDATETIME", typeof(wS));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.SYSUTCDATETIME", typeof(Gq));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.TAN", typeof(wM));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.TIMEFROMPARTS", typeof(wy));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.TRIM2", typeof(wN));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.TOSTRING", typeof(wa));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.UNICODE", typeof(wv));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.UPPER", typeof(wU));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.XML_EXTRACT", typeof(wp));
				FunctionTypeLookup.functionTypes.Put("MELMETRO.FORMATTERS.YEAR2", typeof(wH));
			}
			// Get is called only after ContainsKey confirms the name, so a miss never reaches Get
			// and goes to TEC.U instead.
			flag = FunctionTypeLookup.functionTypes.ContainsKey(name);
			System.Type result;
			if (flag)
			{
				result = FunctionTypeLookup.functionTypes.Get(name);
			}
			else
			{
				// Covers every name outside the 77 listed ones. The result is neither checked nor
				// stored, so a repeated unknown name calls TEC.U again each time.
				result = TEC.U(name);
			}
			return result;
		}

		/// <summary>
		/// Stays null until the first ResolveFunctionType call. Being static, it is shared by all
		/// callers, and this class never clears or rebuilds it.
		/// </summary>
		private static CacheDictionary<string, System.Type> functionTypes = null;
	}
}
