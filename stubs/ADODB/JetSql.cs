// Stand-in for the COM ADO library (ADODB): the smallest translation of the program's Jet SQL into
// SQLite's dialect (True/False and #date# literals, "DELETE t.* FROM", qualified SET targets and
// "UPDATE a INNER JOIN b ON .. SET .."), and ADO's "?" parameter markers into named ones.
using System;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace ADODB
{
    internal static class JetSql
    {
        // String literals and bracketed names, left untouched by the rewrites.
        static readonly Regex Quoted = new Regex(@"('(?:[^']|'')*'|\[[^\]]*\])", RegexOptions.Compiled);

        static string OutsideQuotes(string sql, Func<string, string> rewrite)
        {
            var parts = Quoted.Split(sql);
            var sb = new StringBuilder();
            for (int i = 0; i < parts.Length; i++) sb.Append(i % 2 == 0 ? rewrite(parts[i]) : parts[i]);
            return sb.ToString();
        }

        internal static string Translate(string sql)
        {
            sql = OutsideQuotes(sql, s =>
            {
                s = Regex.Replace(s, @"\bTrue\b", "1", RegexOptions.IgnoreCase);
                s = Regex.Replace(s, @"\bFalse\b", "0", RegexOptions.IgnoreCase);
                return Regex.Replace(s, @"#([^#\r\n]+)#", m => "'" + JetDate(m.Groups[1].Value) + "'");
            });

            // DELETE t.* FROM t / DELETE t.*, t.col FROM t / DELETE * FROM t
            sql = Regex.Replace(sql, @"^\s*DELETE\s+(?:(?:\[?\w+\]?\.)?(?:\*|\[?\w+\]?)\s*,?\s*)+FROM\s+", "DELETE FROM ",
                RegexOptions.IgnoreCase);

            // UPDATE a INNER JOIN b ON cond SET x WHERE w  ->  UPDATE a SET x FROM b WHERE (cond) AND (w)
            var j = Regex.Match(sql, @"^\s*UPDATE\s+(?<t>\[?\w+\]?)\s+INNER\s+JOIN\s+(?<t2>\[?\w+\]?)\s+ON\s+(?<on>.+?)\s+SET\s+(?<set>.+?)(?:\s+WHERE\s+(?<w>.+?))?\s*;?\s*$",
                RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (j.Success)
                sql = "UPDATE " + j.Groups["t"].Value + " SET " + j.Groups["set"].Value + " FROM " + j.Groups["t2"].Value +
                      " WHERE (" + j.Groups["on"].Value + ")" + (j.Groups["w"].Success ? " AND (" + j.Groups["w"].Value + ")" : "");

            // SQLite takes no table qualifier on the columns a SET assigns.
            var u = Regex.Match(sql, @"^\s*UPDATE\s+\[?(?<t>\w+)\]?\s+SET\s+", RegexOptions.IgnoreCase);
            if (u.Success)
            {
                int start = u.Index + u.Length;
                var end = Regex.Match(sql.Substring(start), @"\s(FROM|WHERE)\s", RegexOptions.IgnoreCase);
                int len = end.Success ? end.Index : sql.Length - start;
                string set = Regex.Replace(sql.Substring(start, len), @"(^|,)(\s*)\[?" + Regex.Escape(u.Groups["t"].Value) + @"\]?\.",
                    "$1$2", RegexOptions.IgnoreCase);
                sql = sql.Substring(0, start) + set + sql.Substring(start + len);
            }
            return sql;
        }

        /// <summary>A Jet #date# literal (month first, as Jet reads it) as SQLite ISO text.</summary>
        static string JetDate(string text)
        {
            if (!DateTime.TryParse(text, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.AllowWhiteSpaces, out var d) &&
                !DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out d))
                return text;
            return d.ToString("yyyy-MM-dd HH:mm:ss");
        }

        /// <summary>ADO's positional "?" markers become @p0, @p1, ... (both SQLite and SqlClient take those).</summary>
        internal static string NameMarkers(string sql, int count)
        {
            if (count == 0 || sql.IndexOf('?') < 0) return sql;
            int n = 0;
            return OutsideQuotes(sql, s => Regex.Replace(s, @"\?", _ => "@p" + n++));
        }
    }
}
