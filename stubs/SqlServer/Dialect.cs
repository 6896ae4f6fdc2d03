// Stand-in for Microsoft SQL Server: splits a T-SQL batch into statements and translates the parts of
// the SQL Server dialect that the program's statements use into SQLite (TOP n, N'..', dbo., ISNULL,
// CONVERT, SCOPE_IDENTITY/@@IDENTITY, WITH (NOLOCK), US-style date literals).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn
{
    public static class Dialect
    {
        const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant;

        // Session options SqlClient and the program put before or after a statement (SET FMTONLY ON, ...).
        static readonly Regex SetOption = new Regex(@"\bSET\s+(FMTONLY|NO_BROWSETABLE|NOCOUNT|XACT_ABORT|ANSI_NULLS|ANSI_WARNINGS|ANSI_PADDING|QUOTED_IDENTIFIER|ARITHABORT|CONCAT_NULL_YIELDS_NULL|IMPLICIT_TRANSACTIONS|ANSI_NULL_DFLT_ON|NUMERIC_ROUNDABORT|CURSOR_CLOSE_ON_COMMIT)\s+(ON|OFF)\b", I);

        /// <summary>Splits at ';' outside quotes, brackets, comments and parentheses, and around SET options.</summary>
        public static List<string> Split(string text)
        {
            var parts = new List<string>();
            var sb = new StringBuilder();
            int depth = 0;
            for (int i = 0; i < text.Length; i++)
            {
                char c = text[i];
                if (c == '\'' || c == '"' || c == '[')
                {
                    char end = c == '[' ? ']' : c;
                    int j = i + 1;
                    while (j < text.Length)
                    {
                        if (text[j] == end) { if (j + 1 < text.Length && text[j + 1] == end) { j += 2; continue; } break; }
                        j++;
                    }
                    sb.Append(text, i, Math.Min(j, text.Length - 1) - i + 1);
                    i = j;
                    continue;
                }
                if (c == '-' && i + 1 < text.Length && text[i + 1] == '-') { while (i < text.Length && text[i] != '\n') i++; sb.Append(' '); continue; }
                if (c == '/' && i + 1 < text.Length && text[i + 1] == '*') { int e = text.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? text.Length : e + 1; sb.Append(' '); continue; }
                if (c == '(') depth++;
                if (c == ')') depth--;
                if (c == ';' && depth == 0) { parts.Add(sb.ToString()); sb.Clear(); continue; }
                if (depth == 0 && (c == 'S' || c == 's') && (i == 0 || !char.IsLetterOrDigit(text[i - 1]) && text[i - 1] != '_' && text[i - 1] != '@'))
                {
                    var m = SetOption.Match(text, i);
                    if (m.Success && m.Index == i)
                    {
                        parts.Add(sb.ToString()); sb.Clear();
                        parts.Add(m.Value);
                        i += m.Length - 1;
                        continue;
                    }
                }
                sb.Append(c);
            }
            parts.Add(sb.ToString());
            parts.RemoveAll(p => p.Trim().Length == 0);
            for (int k = 0; k < parts.Count; k++) parts[k] = parts[k].Trim();
            return parts;
        }

        static readonly Regex Literal = new Regex(@"(?<n>\bN)?'(?<v>(?:[^']|'')*)'", I);
        static readonly Regex UsDate = new Regex(@"^\d{1,2}/\d{1,2}/\d{4}( \d{1,2}:\d{2}(:\d{2})?( ?[AP]M)?)?$", I);
        static readonly Regex IsoDay = new Regex(@"^\d{4}-\d{2}-\d{2}(T\d{2}:\d{2}:\d{2})?$");
        static readonly Regex ConvertCall = new Regex(@"\bconvert\s*\(\s*([a-z_0-9]+(?:\s*\(\s*\w+\s*(?:,\s*\d+\s*)?\))?)\s*,", I);
        static readonly Regex Top = new Regex(@"\bTOP\s*(?:\(\s*(\d+|@\w+)\s*\)|(\d+|@\w+))", I);

        /// <summary>Translates one statement into SQLite.</summary>
        public static string Translate(string sql)
        {
            // String literals are set aside so the rewrites see only code.
            var literals = new List<string>();
            string code = Literal.Replace(sql, m => { literals.Add(m.Groups["v"].Value); return "\u0001" + (literals.Count - 1) + "\u0002"; });
            code = Regex.Replace(code, @"\[dbo\]\.|\bdbo\.|\bmaster\.(dbo)?\.", "", I);
            code = Regex.Replace(code, @"\bWITH\s*\(\s*NOLOCK\s*\)", "", I);
            code = Regex.Replace(code, @"\bisnull\s*\(", "ifnull(", I);
            code = Regex.Replace(code, @"\bscope_identity\s*\(\s*\)|@@identity\b", "last_insert_rowid()", I);
            code = Regex.Replace(code, @"\bgetutcdate\s*\(\s*\)", "getdate()", I);
            code = ConvertCall.Replace(code, m => "mssql_convert('" + m.Groups[1].Value + "',");
            code = TranslateTop(code);
            // UPDATE t SET t.col = ... : SQLite takes no table name before a SET column.
            var upd = Regex.Match(code, @"^\s*UPDATE\s+(\[?\w+\]?)\s+SET\b", I);
            if (upd.Success)
            {
                string table = Regex.Escape(upd.Groups[1].Value.Trim('[', ']'));
                code = Regex.Replace(code, @"(\bSET\s+|,\s*)\[?" + table + @"\]?\.(?=\[?\w+\]?\s*=)", "$1", I);
                // ... FROM a INNER JOIN t ON c [WHERE w]: SQLite's FROM may not name t, so c joins the WHERE.
                var join = Regex.Match(code, @"\bFROM\s+\[?(\w+)\]?\s+INNER\s+JOIN\s+\[?(\w+)\]?\s+ON\s+(.*?)(?:\s+WHERE\s+(.*))?$", I | RegexOptions.Singleline);
                int at = !join.Success ? 0 : Regex.IsMatch(join.Groups[2].Value, "^" + table + "$", I) ? 1 : Regex.IsMatch(join.Groups[1].Value, "^" + table + "$", I) ? 2 : 0;
                if (at > 0)
                    code = code.Substring(0, join.Index) + "FROM " + join.Groups[at].Value + " WHERE (" + join.Groups[3].Value + ")" + (join.Groups[4].Success ? " AND (" + join.Groups[4].Value + ")" : "");
            }
            // Put the literals back; US and ISO day (or day and time) literals become the stored date form, except where
            // CONVERT reads them with its own style.
            var sb = new StringBuilder();
            int last = 0;
            foreach (Match m in Regex.Matches(code, "\u0001(\\d+)\u0002"))
            {
                sb.Append(code, last, m.Index - last);
                string v = literals[int.Parse(m.Groups[1].Value)];
                string before = sb.ToString();
                bool convertArg = Regex.IsMatch(before, @"mssql_convert\('[^']*',\s*$", I);
                DateTime d;
                if (!convertArg && (UsDate.IsMatch(v) || IsoDay.IsMatch(v)) && SqlFunctions.TryParseDate(v, 0, out d)) v = SqlFunctions.StoreDate(d);
                sb.Append('\'').Append(v).Append('\'');
                last = m.Index + m.Length;
            }
            sb.Append(code, last, code.Length - last);
            return sb.ToString();
        }

        // SELECT TOP n ... becomes SELECT ... LIMIT n, the LIMIT going at the end of the same (sub)query.
        static string TranslateTop(string code)
        {
            while (true)
            {
                var m = Top.Match(code);
                if (!m.Success) return code;
                string n = m.Groups[1].Success ? m.Groups[1].Value : m.Groups[2].Value;
                int depth = 0, end = code.Length;
                for (int i = m.Index + m.Length; i < code.Length; i++)
                {
                    if (code[i] == '(') depth++;
                    else if (code[i] == ')') { if (depth == 0) { end = i; break; } depth--; }
                }
                string limit = " LIMIT " + n;
                string body = code.Substring(m.Index + m.Length, end - m.Index - m.Length).TrimEnd();
                code = code.Substring(0, m.Index) + body + limit + code.Substring(end);
            }
        }

        /// <summary>The first keyword of a statement, upper case.</summary>
        public static string Verb(string sql)
        {
            var m = Regex.Match(sql, @"^\s*\(*\s*([A-Za-z_]+)");
            return m.Success ? m.Groups[1].Value.ToUpperInvariant() : "";
        }
    }
}
