// Written for 004 (missing from the first commit): W3C date-time (W3CDTF) text of the core-properties dates.
using System;
using System.Globalization;

namespace Infragistics.Documents.Core.Packaging
{
    internal static class PackageUtilities
    {
        private static readonly string[] W3CDTFFormats =
        {
            "yyyy", "yyyy-MM", "yyyy-MM-dd",
            "yyyy-MM-ddTHH:mmK", "yyyy-MM-ddTHH:mm:ssK", "yyyy-MM-ddTHH:mm:ss.FFFFFFFK",
        };

        /// <summary>Parses a W3CDTF value (a year, year-month, date, or date and time with a time zone) as UTC.</summary>
        public static DateTime ParseW3CDTFValue(string value)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));
            return DateTime.ParseExact(value.Trim(), W3CDTFFormats, CultureInfo.InvariantCulture,
                DateTimeStyles.AdjustToUniversal | DateTimeStyles.AssumeUniversal);
        }

        /// <summary>Writes a date as W3CDTF in UTC to the second, e.g. 2024-05-01T13:45:00Z. Unspecified kinds count as local.</summary>
        public static string DateTimeToW3CDTFValue(DateTime value)
        {
            DateTime utc = value.Kind == DateTimeKind.Utc ? value : value.ToUniversalTime();
            return utc.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture);
        }
    }
}
