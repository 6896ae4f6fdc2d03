/*
 * Converts arbitrary values to double, float, int, long, bool, DateTimeValue or text. Each numeric
 * and boolean method returns the caller's default for null and parses strings with the shared
 * ValueFormatter. They take DateTimeValue through G(), turn DateTime and TimeSpan into their
 * Ticks, and leave every other type to System.Convert. ToCellValue and ConvertToText build on
 * these same paths, and the formatter is fetched once and kept in a static field.
 */
using System;
using System.Xml.XPath;

namespace OAuthClient
{
    class ValueConverter {
        /// <summary>
        /// Stores ValueFormatter.n in the static field on first use and returns that cached
        /// instance afterwards.
        /// </summary>
        private static ValueFormatter GetFormatter()
        {
            bool NJ = formatter == null;
            if (NJ)
            {
                formatter = ValueFormatter.n;
            }
            ValueFormatter r = formatter;
            return r;
        }

        public double ToDouble(object o, double defaultValue)
        {
            bool NJ = o == null;
            if (NJ)
            {
                return defaultValue;
            }
            NJ = o is string;
            if (NJ)
            {
                return (double)GetFormatter().Parse(o.ToString(), 8, 0);
            }
            NJ = o is DateTimeValue;
            if (NJ)
            {
                return ((DateTimeValue)o).G();
            }
            NJ = o is DateTime;
            if (NJ)
            {
                return Convert.ToDouble(((DateTime)o).Ticks);
            }
            NJ = o is TimeSpan;
            if (NJ)
            {
                return Convert.ToDouble(((TimeSpan)o).Ticks);
            }
            return Convert.ToDouble(o);
        }

        public float ToSingle(object o, float defaultValue)
        {
            bool NJ = o == null;
            if (NJ)
            {
                return defaultValue;
            }
            NJ = o is string;
            if (NJ)
            {
                return (float)GetFormatter().Parse(o.ToString(), 15, 0);
            }
            NJ = o is DateTimeValue;
            if (NJ)
            {
                // The result of G() is converted implicitly to float here, whereas ToInt32 casts
                // it explicitly.
                return ((DateTimeValue)o).G();
            }
            NJ = o is DateTime;
            if (NJ)
            {
                return Convert.ToSingle(((DateTime)o).Ticks);
            }
            NJ = o is TimeSpan;
            if (NJ)
            {
                return Convert.ToSingle(((TimeSpan)o).Ticks);
            }
            return Convert.ToSingle(o);
        }

        public int ToInt32(object o, int defaultValue)
        {
            bool NJ = o == null;
            if (NJ)
            {
                return defaultValue;
            }
            NJ = o is string;
            if (NJ)
            {
                return (int)GetFormatter().Parse(o.ToString(), 11, 0);
            }
            NJ = o is DateTimeValue;
            if (NJ)
            {
                return (int)((DateTimeValue)o).G();
            }
            NJ = o is DateTime;
            if (NJ)
            {
                // Int32 holds at most 2,147,483,647 ticks, about 214.7 seconds, so Convert.ToInt32
                // throws OverflowException for any DateTime or TimeSpan with more ticks than that.
                return Convert.ToInt32(((DateTime)o).Ticks);
            }
            NJ = o is TimeSpan;
            if (NJ)
            {
                return Convert.ToInt32(((TimeSpan)o).Ticks);
            }
            return Convert.ToInt32(o);
        }

        public long ToInt64(object o, long defaultValue)
        {
            bool NJ = o == null;
            if (NJ)
            {
                return defaultValue;
            }
            NJ = o is string;
            if (NJ)
            {
                return (long)GetFormatter().Parse(o.ToString(), 12, 0);
            }
            NJ = o is DateTimeValue;
            if (NJ)
            {
                return ((DateTimeValue)o).G();
            }
            NJ = o is DateTime;
            if (NJ)
            {
                return Convert.ToInt64(((DateTime)o).Ticks);
            }
            NJ = o is TimeSpan;
            if (NJ)
            {
                return Convert.ToInt64(((TimeSpan)o).Ticks);
            }
            return Convert.ToInt64(o);
        }

        public bool ToBoolean(object o, bool defaultValue)
        {
            long G;
            int bool5;
            bool NJ = o == null;
            if (NJ)
            {
                return defaultValue;
            }
            NJ = o is string;
            if (NJ)
            {
                return (bool)GetFormatter().Parse(o.ToString(), 3, 0);
            }
            NJ = o is DateTimeValue;
            if (NJ)
            {
                // A DateTimeValue is true exactly when G() is nonzero; DateTime and TimeSpan below
                // likewise become true for nonzero Ticks through Convert.ToBoolean(long).
                G = ((DateTimeValue)o).G();
                bool5 = G == 0L ? 0 : 1;
                return bool5 != 0;
            }
            NJ = o is DateTime;
            if (NJ)
            {
                return Convert.ToBoolean(((DateTime)o).Ticks);
            }
            NJ = o is TimeSpan;
            if (NJ)
            {
                return Convert.ToBoolean(((TimeSpan)o).Ticks);
            }
            return Convert.ToBoolean(o);
        }

        /// <summary>
        /// Strings go through ConvertToText and DateTimeValue.e, and TimeSpan becomes a value built
        /// from its Ticks. The listed numeric types go through ToInt64, where Convert rounds float
        /// and double to the nearest integer with ties to even, so 2.5 gives 2 and 3.5 gives 4.
        /// Unlisted types such as decimal or uint reach the throw at the end.
        /// </summary>
        public DateTimeValue ToCellValue(object o, DateTimeValue A)
        {
            long W;
            bool NJ = o == null;
            if (NJ)
            {
                return A;
            }
            NJ = o is string;
            if (NJ)
            {
                return DateTimeValue.e(this.ConvertToText(o, ""));
            }
            NJ = o is DateTimeValue;
            if (NJ)
            {
                return (DateTimeValue)o;
            }
            NJ = (o is float) || (o is double) || (o is int) || (o is short) ||
                       (o is byte) || (o is long);
            if (NJ)
            {
                W = this.ToInt64(o, 0L);
                return new DateTimeValue(W);
            }
            NJ = o is TimeSpan;
            if (NJ)
            {
                return new DateTimeValue(((TimeSpan)o).Ticks);
            }
            NJ = o is DateTime;
            if (NJ)
            {
                return new DateTimeValue((DateTime)o);
            }
            throw ErrorFactory.U("Function", ErrorFactory.v("It doesn't support to convert the '{0}' to '{1}'.",
                new object[] { o.GetType().ToString(), "Date" }));
        }

        /// <summary>
        /// Null returns an empty string whatever defaultValue is; every other value is rendered by
        /// the shared formatter.
        /// </summary>
        public string ConvertToText(object o, string defaultValue)
        {
            bool NJ = o == null;
            if (NJ)
            {
                return "";
            }
            return GetFormatter().Format(o);
        }

        private static ValueFormatter formatter = null;
    }
}
