// The settings side of the generic engine (BaseDataConnection, PooledConnection): value formatting,
// the connection's own settings (edition, cultures, data-access type), the provider-wide options,
// the data-access options, the SQL rebuild options, and the text, path and clock helpers the
// engine calls; written from those callers with only the members they use.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>How values are read from text and written as text: the culture (B), the date-time format written
	/// (y) and the formats tried first when reading (r), the time-zone rules (k: dates are kept in UTC; Q: times
	/// without an offset are UTC; P: dates are written in UTC), whether an unreadable date or value becomes null
	/// (C, v) and how a time of day is written (F). n is the default formatter; v() copies one so that a
	/// connection can set its own. Type codes are the provider's (Definitions.ParseTypeCode): 3 bool, 5 date,
	/// 6 datetime, 7 decimal, 12 long, 16 string.</summary>
	partial class ValueFormatter
	{
		/// <summary>How a time of day (a TimeSpan) is written: NUMBER as its milliseconds, SPAN as [-][d.]hh:mm:ss[.fffffff].</summary>
		public enum DateStorageMode { NUMBER, SPAN }

		/// <summary>The default formatter: invariant culture, ISO 8601 date-times, local times.</summary>
		public static readonly ValueFormatter n = new ValueFormatter();

		private CultureInfo culture = CultureInfo.InvariantCulture;
		private bool utcDates;
		private bool inputIsUtc;
		private bool writeUtc;
		private string dateTimeFormat = "yyyy-MM-dd'T'HH:mm:ss.fffzzz";
		private string[] readFormats = new string[0];
		private bool invalidDatesAsNull;
		private bool invalidValuesAsNull;
		private DateStorageMode storageMode = DateStorageMode.SPAN;

		private static readonly string[] IsoForms = { "yyyy-MM-dd'T'HH:mm:ss.FFFFFFFzzz", "yyyy-MM-dd'T'HH:mm:ss.FFFFFFF'Z'", "yyyy-MM-dd'T'HH:mm:ss.FFFFFFF",
			"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd'T'HH:mm:sszzz", "yyyy-MM-dd'T'HH:mm:ss", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd" };

		/// <summary>A copy whose settings can be changed without changing this one.</summary>
		public ValueFormatter v()
		{
			ValueFormatter copy = (ValueFormatter)MemberwiseClone();
			copy.readFormats = (string[])readFormats.Clone();
			return copy;
		}

		/// <summary>Dates read are kept in UTC (else in local time).</summary>
		public void k(bool value) { utcDates = value; }
		/// <summary>A time read without an offset is UTC (else local time).</summary>
		public void Q(bool value) { inputIsUtc = value; }
		/// <summary>Date-times are written in UTC (else in local time).</summary>
		public void P(bool value) { writeUtc = value; }
		/// <summary>The culture of numbers and of dates in no fixed format.</summary>
		public void B(CultureInfo value) { culture = value ?? CultureInfo.InvariantCulture; }
		/// <summary>The format date-times are written in (and the first one tried after r's when reading).</summary>
		public void y(string format) { dateTimeFormat = string.IsNullOrEmpty(format) ? "yyyy-MM-dd'T'HH:mm:ss.fffzzz" : format; }
		/// <summary>The formats tried first when a date is read.</summary>
		public void r(string[] formats) { readFormats = formats == null ? new string[0] : (string[])formats.Clone(); }
		/// <summary>An unreadable date becomes null (else an error).</summary>
		public void C(bool value) { invalidDatesAsNull = value; }
		/// <summary>An unreadable value of another type becomes null (else an error).</summary>
		public void v(bool value) { invalidValuesAsNull = value; }
		public void F(DateStorageMode mode) { storageMode = mode; }

		/// <summary>A culture by name: "Current" is the thread's current culture, "" or "Invariant" the invariant one.</summary>
		public static CultureInfo lw(string name)
		{
			if (string.IsNullOrEmpty(name) || string.Equals(name, "Invariant", StringComparison.OrdinalIgnoreCase)) return CultureInfo.InvariantCulture;
			if (string.Equals(name, "Current", StringComparison.OrdinalIgnoreCase)) return CultureInfo.CurrentCulture;
			return CultureInfo.GetCultureInfo(name.Trim());
		}

		/// <summary>The configured culture: the invariant culture when none is named, else the named one (an unknown
		/// name is an error).</summary>
		public static CultureInfo lP(string name)
		{
			return string.IsNullOrEmpty(name) ? CultureInfo.InvariantCulture : lw(name);
		}

		/// <summary>A value as text (null stays null).</summary>
		public string Format(object value)
		{
			if (value == null || value is DBNull) return null;
			if (value is string) return (string)value;
			if (value is DateTime) return FormatDate(new DateTimeOffset((DateTime)value));
			if (value is DateTimeOffset) return FormatDate((DateTimeOffset)value);
			if (value is TimeSpan)
			{
				TimeSpan span = (TimeSpan)value;
				return storageMode == DateStorageMode.NUMBER ? ((long)span.TotalMilliseconds).ToString(CultureInfo.InvariantCulture) : span.ToString("c", CultureInfo.InvariantCulture);
			}
			if (value is bool) return (bool)value ? "true" : "false";
			if (value is byte[]) return Convert.ToBase64String((byte[])value);
			return Convert.ToString(value, culture);
		}

		private string FormatDate(DateTimeOffset date)
		{
			DateTimeOffset shown = writeUtc ? date.ToUniversalTime() : date.ToLocalTime();
			return shown.ToString(dateTimeFormat, culture);
		}

		/// <summary>Text as a value of a type code; scale rounds a decimal. Empty text is null for every type but string.</summary>
		public object Parse(string text, int dataType, int scale)
		{
			if (text == null) return null;
			if (dataType == 16) return text;
			string s = text.Trim();
			if (s.Length == 0) return null;
			switch (dataType)
			{
				case 3:
					switch (s.ToLowerInvariant())
					{
						case "true": case "1": case "yes": case "y": return true;
						case "false": case "0": case "no": case "n": return false;
					}
					return Invalid(text, "boolean", invalidValuesAsNull);
				case 5:
				case 6:
					DateTime date;
					if (!TryParseDate(s, out date)) return Invalid(text, "date", invalidDatesAsNull);
					return dataType == 5 ? date.Date : date;
				case 7:
					decimal number;
					if (!decimal.TryParse(s, NumberStyles.Number | NumberStyles.AllowExponent, culture, out number)
						&& !decimal.TryParse(s, NumberStyles.Number | NumberStyles.AllowExponent, CultureInfo.InvariantCulture, out number))
						return Invalid(text, "decimal", invalidValuesAsNull);
					return scale > 0 ? Math.Round(number, scale, MidpointRounding.AwayFromZero) : number;
				case 12:
					long whole;
					if (!long.TryParse(s, NumberStyles.Integer | NumberStyles.AllowThousands, culture, out whole)
						&& !long.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out whole))
						return Invalid(text, "integer", invalidValuesAsNull);
					return whole;
				default:
					return text;
			}
		}

		private static object Invalid(string text, string type, bool asNull)
		{
			if (asNull) return null;
			throw new CacheException("ValueFormatter", "The value [" + text + "] is not a valid " + type + ".");
		}

		private bool TryParseDate(string s, out DateTime date)
		{
			DateTimeStyles zone = inputIsUtc ? DateTimeStyles.AssumeUniversal : DateTimeStyles.AssumeLocal;
			DateTimeOffset parsed;
			string[] formats = readFormats.Concat(new[] { dateTimeFormat }).Concat(IsoForms).ToArray();
			if (!DateTimeOffset.TryParseExact(s, formats, CultureInfo.InvariantCulture, zone, out parsed)
				&& !DateTimeOffset.TryParse(s, culture, zone, out parsed))
			{
				date = default(DateTime);
				return false;
			}
			date = utcDates ? parsed.UtcDateTime : parsed.LocalDateTime;
			return true;
		}
	}

	/// <summary>The settings of a connection besides its properties: the edition of the product that opened it
	/// (U), the current culture (C, read by a()) and the configured one (v, read by B()), and the base data
	/// access a driver asks for (v()). A null culture reads as the current, respectively the invariant, one.</summary>
	partial class ConnectionStringBuilder
	{
		private string edition;
		private CultureInfo currentCulture;
		private CultureInfo configuredCulture;
		private Type dataAccessType;

		public void U(string value) { edition = value; }
		/// <summary>The edition ("" when none was given).</summary>
		public string U() { return edition ?? ""; }
		public void C(CultureInfo culture) { currentCulture = culture; }
		public CultureInfo a() { return currentCulture ?? CultureInfo.CurrentCulture; }
		public void v(CultureInfo culture) { configuredCulture = culture; }
		public CultureInfo B() { return configuredCulture ?? CultureInfo.InvariantCulture; }
		/// <summary>The type of the base data access the driver asks for; null: the provider's own.</summary>
		public Type v() { return dataAccessType; }
		public void v(Type type) { dataAccessType = type; }
	}

	// ---- text, path and clock helpers

	static partial class StringHelper
	{
		/// <summary>The message of an exception; "" for none.</summary>
		public static string MessageOrEmpty(Exception e) { return e == null ? "" : e.Message; }

		/// <summary>A file in a folder; a rooted name stays as it is.</summary>
		public static string e(string folder, string name)
		{
			if (string.IsNullOrEmpty(folder)) return name;
			if (string.IsNullOrEmpty(name)) return folder;
			return Path.IsPathRooted(name) ? name : Path.Combine(folder, name);
		}

		/// <summary>The parts of a list split at a separator: trimmed when trim, without empty parts when dropEmpty,
		/// without surrounding quotes or brackets when unquote.</summary>
		public static string[] m(string s, bool trim, char separator, bool dropEmpty, bool unquote)
		{
			List<string> parts = new List<string>();
			foreach (string part in (s ?? "").Split(separator))
			{
				string p = trim ? part.Trim() : part;
				if (unquote && p.Length >= 2 && ((p[0] == '[' && p[p.Length - 1] == ']') || (p[0] == '"' && p[p.Length - 1] == '"') || (p[0] == '\'' && p[p.Length - 1] == '\'')))
					p = p.Substring(1, p.Length - 2);
				if (dropEmpty && p.Length == 0) continue;
				parts.Add(p);
			}
			return parts.ToArray();
		}

		/// <summary>The parts of a list split at a separator, trimmed when trim; empty parts are dropped.</summary>
		public static string[] t(string s, bool trim, char separator) { return m(s, trim, separator, true, false); }

		public static bool z(string path) { return File.Exists(path); }

		/// <summary>Whether a file or a folder exists at the path.</summary>
		public static bool B(string path) { return !string.IsNullOrEmpty(path) && (File.Exists(path) || Directory.Exists(path)); }

		public static string B(string s, string pattern, string replacement) { return Regex.Replace(s ?? "", pattern, replacement); }

		public static string sQ(string format, params string[] args) { return string.Format(CultureInfo.InvariantCulture, format, args); }

		/// <summary>The text of a file.</summary>
		public static string r(string path) { return File.ReadAllText(path); }

		public static string dt(int value) { return value.ToString(CultureInfo.InvariantCulture); }

		/// <summary>The folder of a path: the path itself when it is a folder, else the folder that holds it.</summary>
		public static string @do(string path)
		{
			if (string.IsNullOrEmpty(path)) return path;
			if (Directory.Exists(path)) return path;
			return Path.GetDirectoryName(path.TrimEnd('/', '\\')) ?? path;
		}

		/// <summary>Whether a file name needs no resolving: a rooted path or a URL.</summary>
		public static bool dm(string name) { return !string.IsNullOrEmpty(name) && (name.Contains("://") || Path.IsPathRooted(name)); }

		/// <summary>A value made fit to be read again from a connection string: the parser ends a string at a NUL
		/// character, so NULs are dropped.</summary>
		public static string Nx(string key, string value) { return value == null ? null : value.Replace("\0", ""); }

		/// <summary>A nested connection string (the cache connection's) written again pair by pair, each value quoted
		/// as ConnectionStringBuilder quotes it; keys keep their original spelling when originalKeys, else they are
		/// normalized. A string that does not parse is kept as it is.</summary>
		public static string NN(string connectionString, bool originalKeys)
		{
			if (string.IsNullOrEmpty(connectionString)) return connectionString;
			try
			{
				ConnectionStringParser parser = new ConnectionStringParser(connectionString);
				ConnectionStringBuilder builder = new ConnectionStringBuilder();
				ConnectionStringPair pair;
				while ((pair = parser.ReadNextPair()) != null)
					if (pair.NormalizedKey != null) builder.AppendPair(originalKeys ? pair.OriginalKey : pair.NormalizedKey, pair.ParsedValue);
				return builder.ToConnectionString();
			}
			catch (ArgumentException)
			{
				return Nx(null, connectionString);
			}
		}
	}

	/// <summary>Formats the engine's messages (invariant culture).</summary>
	static class MessageFormatter
	{
		public static string Format(string format, object[] args) { return args == null || args.Length == 0 ? format : string.Format(CultureInfo.InvariantCulture, format, args); }
	}

	/// <summary>Ids that name a connection instance (its pool entry, its sink log).</summary>
	static class IdGenerator
	{
		public static string P() { return Guid.NewGuid().ToString("N"); }
	}

	/// <summary>The Timeout property in seconds (0: none); anything else is an error.</summary>
	static class TimeoutParser
	{
		public static int r(string value)
		{
			int seconds = int.Parse((value ?? "").Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture);
			if (seconds < 0) throw new CacheException("ConnectionException", "The Timeout property must not be negative.");
			return seconds;
		}
	}

	/// <summary>A path as given in a property, made usable here: surrounding whitespace dropped, environment
	/// variables (%NAME%) expanded, and backslashes turned into the platform's separator where that is '/'.</summary>
	static class PathNormalizer
	{
		public static string T(string path)
		{
			if (string.IsNullOrEmpty(path)) return path;
			string result = Environment.ExpandEnvironmentVariables(path.Trim());
			if (Path.DirectorySeparatorChar == '/') result = result.Replace('\\', '/');
			return result;
		}
	}

	static partial class Timer2
	{
		/// <summary>The clock in milliseconds (timings and pool expiry times).</summary>
		public static long ClockMillis() { return DateTime.UtcNow.Ticks / TimeSpan.TicksPerMillisecond; }
	}

	partial class FileHelper
	{
		public bool B() { return Exists(); }
		/// <summary>The folder that holds the file.</summary>
		public string r() { return Path.GetDirectoryName(Path.GetFullPath(path)); }
	}

	partial class CacheDictionary<K, V>
	{
		public int Count() { return values.Count; }
	}

}

namespace EvdeFen.Sql
{
	/// <summary>Which data-access chain a statement asks for (Default, EnhancedQuery with retries, CacheQuery on the
	/// cache database), and the type of the base data access a driver asks for (null: the provider's own).
	/// Options compare equal by their kind.</summary>
	public sealed class DataAccessOptions
	{
		public enum Kind { Default, EnhancedQuery, CacheQuery }

		public static readonly DataAccessOptions Default = new DataAccessOptions(Kind.Default, null);
		public static readonly DataAccessOptions EnhancedQuery = new DataAccessOptions(Kind.EnhancedQuery, null);
		public static readonly DataAccessOptions CacheQuery = new DataAccessOptions(Kind.CacheQuery, null);

		public DataAccessOptions(Kind optionType, Type dataAccessType)
		{
			OptionType = optionType;
			DataAccessType = dataAccessType;
		}

		public Kind OptionType { get; private set; }
		public Type DataAccessType { get; private set; }

		public static bool operator ==(DataAccessOptions a, DataAccessOptions b)
		{
			if (ReferenceEquals(a, null) || ReferenceEquals(b, null)) return ReferenceEquals(a, b);
			return a.OptionType == b.OptionType;
		}
		public static bool operator !=(DataAccessOptions a, DataAccessOptions b) { return !(a == b); }
		public override bool Equals(object obj) { return obj is DataAccessOptions && this == (DataAccessOptions)obj; }
		public override int GetHashCode() { return (int)OptionType; }
	}

	/// <summary>How a statement is written again for the cache database: the form of a quoted identifier ("{0}" is
	/// the name), the prefix of a parameter, and five switches in the order callers give them. The cache database's
	/// dialects read them; in this build BaseDataConnection only makes them. SQLite is the default form.</summary>
	public sealed class RebuildOptions
	{
		public static readonly RebuildOptions SQLite = new RebuildOptions("\"{0}\"", "@", true, false, true, false, false);

		public RebuildOptions(string identifierFormat, string parameterPrefix, bool switch1, bool switch2, bool switch3, bool switch4, bool switch5)
		{
			IdentifierFormat = identifierFormat;
			ParameterPrefix = parameterPrefix;
			Switches = new[] { switch1, switch2, switch3, switch4, switch5 };
		}

		public string IdentifierFormat { get; private set; }
		public string ParameterPrefix { get; private set; }
		public bool[] Switches { get; private set; }
	}

	/// <summary>A snapshot of the provider-wide options (DbOptionBuilder.Build).</summary>
	public partial class DbOption
	{
		/// <summary>Whether the connection's dynamic properties are read from its sys_connect script.</summary>
		public bool GetHasDynamicProperty()
		{
			object value;
			return Values.TryGetValue(DbOptions.HasDynamicProperty, out value) && value != null && (value is bool ? (bool)value : string.Equals(value.ToString(), "true", StringComparison.OrdinalIgnoreCase));
		}
	}

	public partial class DbOptionBuilder
	{
		public bool GetConfigAsBoolean(DbOptions key) { return GetConfigAsBoolean(key, false); }

		public string GetConfigAsString(DbOptions key) { return GetConfigAsString(key, null); }

		/// <summary>An option as text; a list of values is joined with commas.</summary>
		public string GetConfigAsString(DbOptions key, string defaultValue)
		{
			object value = GetConfigAsObject(key);
			if (value == null) return defaultValue;
			string[] list = value as string[];
			return list != null ? string.Join(",", list) : Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		/// <summary>An option as a list: a list as it is, text split at commas.</summary>
		public string[] GetConfigAsStringArray(DbOptions key, string[] defaultValue)
		{
			object value = GetConfigAsObject(key);
			if (value == null) return defaultValue;
			string[] list = value as string[];
			if (list != null) return (string[])list.Clone();
			return Convert.ToString(value, CultureInfo.InvariantCulture).Split(',').Select(p => p.Trim()).Where(p => p.Length > 0).ToArray();
		}

		public object GetConfigAsObject(DbOptions key)
		{
			object value;
			return option.Values.TryGetValue(key, out value) ? value : null;
		}

		/// <summary>A snapshot of the options as they are now.</summary>
		public DbOption Build()
		{
			DbOption snapshot = new DbOption();
			foreach (KeyValuePair<DbOptions, object> entry in option.Values) snapshot.Values[entry.Key] = entry.Value;
			return snapshot;
		}
	}
}
