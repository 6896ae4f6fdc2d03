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
		/// Returns the implementing type for a function name. Names that are not in the table go to
		/// TEC.U instead, so the table takes precedence but does not limit which names can resolve.
		/// </summary>
		public static System.Type ResolveFunctionType(string name)
		{
			// The table is built on the first call and kept in a static field for every later
			// call. The null check and the fill are not synchronized, so two threads arriving
			// first may each build a table with the same entries.
			bool flag = FunctionTypeLookup.functionTypes == null;
			if (flag)
			{
				FunctionTypeLookup.functionTypes = new CacheDictionary<string, System.Type>();
				// Several keys end in 2 (ABS2, CEILING2, DATEADD2 and others). A lookup must use
				// that exact spelling; ABS without the suffix misses the table and goes to the
				// fallback.
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ABS2", typeof(dy));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ACOS", typeof(da));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ASCII", typeof(dN));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ASIN", typeof(dv));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ATAN", typeof(dU));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ATN2", typeof(dp));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.CEILING2", typeof(dH));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.CHAR2", typeof(dq));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.CHARINDEX", typeof(@do));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.CONCAT", typeof(dE));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.CONTAINS2", typeof(dd));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.COS", typeof(dG));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.COT", typeof(dl));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.CURRENT_DATE", typeof(dw));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.CURRENT_TIMESTAMP", typeof(dZ));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DATEADD2", typeof(Gx));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DATEDIFF2", typeof(GT));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DATEFROMPARTS", typeof(Gr));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DATENAME", typeof(GJ));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DATEPART", typeof(GF));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DATETIME2FROMPARTS", typeof(Gb));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DATETIMEFROMPARTS", typeof(GK));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DAY2", typeof(GC));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.DEGREES", typeof(GI));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.EOMONTH", typeof(GM));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ENDSWITH2", typeof(GS));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.EXP", typeof(Gy));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.EXPR2", typeof(Ga));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.FLOOR2", typeof(GN));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.FORMAT", typeof(Gv));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.GETDATE", typeof(GH));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.GETUTCDATE", typeof(Go));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.INDEXOF", typeof(GE));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ISDATE", typeof(Gd));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ISNULL", typeof(GG));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.JSON_EXTRACT", typeof(GZ));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.LEFT", typeof(lJ));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.LEN", typeof(lF));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.LOG", typeof(lb));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.LOG10", typeof(lK));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.LOWER", typeof(lC));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.LTRIM", typeof(lI));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.MONTH2", typeof(lM));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.NCHAR", typeof(ly));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.PATINDEX", typeof(la));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.PI", typeof(lN));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.POWER", typeof(lv));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.QUOTENAME", typeof(lU));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.RADIANS", typeof(lp));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.RAND2", typeof(lH));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.REPLACE2", typeof(lq));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.REPLICATE", typeof(lo));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.REVERSE", typeof(lE));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.RIGHT", typeof(ld));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.ROUND2", typeof(lG));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.RTRIM", typeof(ll));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SIGN", typeof(lw));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SIN", typeof(lZ));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SMALLDATETIMEFROMPARTS", typeof(wx));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SOUNDEX", typeof(wT));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SPACE", typeof(wr));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SQRT2", typeof(wJ));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SQUARE", typeof(wF));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.STARTSWITH2", typeof(wb));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.STR", typeof(wK));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.STUFF", typeof(wC));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SUBSTRING2", typeof(wI));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SYSDATETIME", typeof(wS));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.SYSUTCDATETIME", typeof(Gq));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.TAN", typeof(wM));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.TIMEFROMPARTS", typeof(wy));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.TRIM2", typeof(wN));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.TOSTRING", typeof(wa));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.UNICODE", typeof(wv));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.UPPER", typeof(wU));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.XML_EXTRACT", typeof(wp));
				FunctionTypeLookup.functionTypes.P("MELMETRO.FORMATTERS.YEAR2", typeof(wH));
			}
			// The key is checked before it is read, so a name missing from the table never reaches
			// the table read.
			flag = FunctionTypeLookup.functionTypes.ContainsKey(name);
			System.Type result;
			if (flag)
			{
				result = FunctionTypeLookup.functionTypes.k(name);
			}
			else
			{
				result = TEC.U(name);
			}
			return result;
		}

		private static CacheDictionary<string, System.Type> functionTypes = null;
	}
}
