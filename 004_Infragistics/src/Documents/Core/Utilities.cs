// Written for 004 (missing from the first commit): small helpers its namespace definitions call.
using System;

namespace Infragistics.Documents.Core
{
    internal static class Utilities
    {
        /// <summary>Parses the exact (case-sensitive) name of a defined member of T; numbers and undefined names fail.</summary>
        public static bool EnumTryParse<T>(string value, out T result) where T : struct
        {
            if (!string.IsNullOrEmpty(value) && Enum.TryParse(value, false, out result) && Enum.IsDefined(typeof(T), result))
                return true;
            result = default(T);
            return false;
        }
    }
}
