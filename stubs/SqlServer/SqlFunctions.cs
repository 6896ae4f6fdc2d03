// Stand-in for Microsoft SQL Server: the SQL Server functions that the program's statements use,
// registered in SQLite (GETDATE, LEN, CONVERT as mssql_convert), and the dates' stored form.
using System;
using System.Globalization;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    public static class SqlFunctions
    {
        static bool registered;
        static readonly CultureInfo US = new CultureInfo("en-US");

        public static void Register()
        {
            if (registered) return;
            registered = true;
            SqliteFunction.RegisterFunction(typeof(GetDate));
            SqliteFunction.RegisterFunction(typeof(Len));
            SqliteFunction.RegisterFunction(typeof(MsConvert));
        }

        /// <summary>Dates are stored as ISO text, e.g. 2020-01-31 00:00:00 (milliseconds only when not 0).</summary>
        public static string StoreDate(DateTime d) => d.ToString(d.Millisecond != 0 ? "yyyy-MM-dd HH:mm:ss.fff" : "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

        static readonly string[] IsoForms = { "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd" };

        public static bool TryParseStored(string s, out DateTime d) =>
            DateTime.TryParseExact(s.Trim(), IsoForms, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);

        /// <summary>Reads a date as SQL Server does for a style (101/1 US, 103/3 British, 120/121 ODBC; none: US, then ISO).</summary>
        public static bool TryParseDate(string s, int style, out DateTime d)
        {
            s = s.Trim();
            if (TryParseStored(s, out d)) return true;
            switch (style)
            {
                case 3: case 103: case 4: case 104: case 5: case 105:
                    return DateTime.TryParse(s, new CultureInfo("en-GB"), DateTimeStyles.None, out d);
                default:
                    return DateTime.TryParse(s, US, DateTimeStyles.None, out d) || DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
            }
        }

        /// <summary>
        /// getdate gives the local time as ISO text, where SQL Server's GETDATE returns a datetime
        /// value.
        /// </summary>
        [SqliteFunction(Name = "getdate", Arguments = 0, FuncType = FunctionType.Scalar)]
        public sealed class GetDate : SqliteFunction
        {
            public override object Invoke(object[] args) => StoreDate(DateTime.Now);
        }

        [SqliteFunction(Name = "len", Arguments = 1, FuncType = FunctionType.Scalar)]
        public sealed class Len : SqliteFunction
        {
            public override object Invoke(object[] args) =>
                args[0] == null || args[0] is DBNull ? (object)DBNull.Value : (long)Convert.ToString(args[0], CultureInfo.InvariantCulture).TrimEnd(' ').Length;
        }

        /// <summary>CONVERT(type, value[, style]), written by the dialect translation as mssql_convert('type', value[, style]).</summary>
        [SqliteFunction(Name = "mssql_convert", Arguments = -1, FuncType = FunctionType.Scalar)]
        public sealed class MsConvert : SqliteFunction
        {
            public override object Invoke(object[] args)
            {
                if (args.Length < 2 || args[1] == null || args[1] is DBNull) return DBNull.Value;
                string type = Convert.ToString(args[0]).ToLowerInvariant();
                string baseType = type.Split('(')[0].Trim();
                int style = args.Length > 2 && !(args[2] is DBNull) ? Convert.ToInt32(args[2]) : 0;
                object v = args[1];
                switch (baseType)
                {
                    case "datetime": case "smalldatetime": case "date": case "datetime2":
                        {
                            DateTime d;
                            if (v is DateTime dt) d = dt;
                            else if (!TryParseDate(Convert.ToString(v, CultureInfo.InvariantCulture), style, out d))
                                throw new SqliteException("Conversion failed when converting date and/or time from character string.");
                            return StoreDate(baseType == "date" ? d.Date : d);
                        }
                    case "int": case "bigint": case "smallint": case "tinyint": case "bit":
                        {
                            long n;
                            if (v is string s)
                            {
                                if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) n = 1;
                                else if (s.Equals("false", StringComparison.OrdinalIgnoreCase)) n = 0;
                                else n = (long)Math.Truncate(double.Parse(s, CultureInfo.InvariantCulture));
                            }
                            else n = (long)Math.Truncate(Convert.ToDouble(v, CultureInfo.InvariantCulture));
                            return baseType == "bit" ? (n != 0 ? 1L : 0L) : n;
                        }
                    // All these types come back as a double, so money and decimal lose the exact
                    // decimal value SQL Server keeps.
                    case "float": case "real": case "money": case "smallmoney": case "decimal": case "numeric":
                        return Convert.ToDouble(v, CultureInfo.InvariantCulture);
                    default:
                        {
                            string text;
                            DateTime d;
                            if (v is string sv && style != 0 && TryParseStored(sv, out d)) text = FormatDate(d, style);
                            else if (v is double dbl) text = dbl.ToString(CultureInfo.InvariantCulture);
                            else text = Convert.ToString(v, CultureInfo.InvariantCulture);
                            // A character type written with no length keeps the whole text here,
                            // where SQL Server's CONVERT cuts it to 30 characters.
                            int open = type.IndexOf('('), close = type.IndexOf(')');
                            int max;
                            if (open > 0 && close > open && int.TryParse(type.Substring(open + 1, close - open - 1), out max) && text.Length > max) text = text.Substring(0, max);
                            return text;
                        }
                }
            }
        }

        static string FormatDate(DateTime d, int style)
        {
            switch (style)
            {
                case 1: return d.ToString("MM/dd/yy", CultureInfo.InvariantCulture);
                case 101: return d.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture);
                case 3: return d.ToString("dd/MM/yy", CultureInfo.InvariantCulture);
                case 103: return d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture);
                case 112: return d.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
                case 120: return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                case 121: return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
                default: return d.ToString("MMM d yyyy h:mmtt", CultureInfo.InvariantCulture);
            }
        }
    }
}
