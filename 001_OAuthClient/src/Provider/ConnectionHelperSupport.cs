// Members that ConnectionHelpers and OAuthConnectionBuilder call on the provider's own classes, written
// from those callers with only the members they use: the settings row's property layer (SetProperty with
// its "name#" form, SetIndexedProperty, GetProperty, GetPropertyNames), the metadata getters of tables and columns that the
// script writer (ConnectionHelpers.BuildScriptXml) reads, and small text, clock,
// file and message helpers.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using EvdeFen.Sql;
using OAuthClient;

namespace OAuthClient
{
	/// <summary>The property layer of the settings: a name ending in "#" adds one more value under the name
	/// without it (header:name#, internalconfig#: HttpSession reads them by count and index), another name
	/// sets the single value.</summary>
	partial class ResultRow
	{
		public void SetProperty(string name, string value)
		{
			if (name.EndsWith("#")) Add(name.Substring(0, name.Length - 1), value);
			else SetValue(name, value);
		}

		/// <summary>Sets the value at a position of a setting with several values (cookiename at i, cookievalue
		/// at i); the positions before it that hold nothing yet hold null.</summary>
		public void SetIndexedProperty(string name, string value, int index)
		{
			List<string> values = new List<string>();
			for (int i = 0; i < GetCount(name); i++) values.Add(GetValueAt(name, i));
			while (values.Count <= index) values.Add(null);
			values[index] = value;
			SetValue(name, values[0]);
			for (int i = 1; i < values.Count; i++) Add(name, values[i]);
		}

		/// <summary>The (first) value of a setting, or null.</summary>
		public string GetProperty(string name) { return GetValue(name); }

		public string[] GetPropertyNames() { return Names().ToArray(); }

	}

	static partial class StringHelper
	{
		public static string[] Split(string s, char separator) { return (s ?? "").Split(separator); }

		/// <summary>A name usable as a script's attribute or table name: each character other than a letter,
		/// a digit or '_' becomes '_'.</summary>
		public static string ToSafeName(string s)
		{
			StringBuilder name = new StringBuilder(s ?? "");
			for (int i = 0; i < name.Length; i++)
				if (!char.IsLetterOrDigit(name[i]) && name[i] != '_') name[i] = '_';
			return name.ToString();
		}

		/// <summary>Text as the content of an XML attribute ("" for null).</summary>
		public static string XmlEscape(string s) { return XmlEncode(s); }

	}

	static partial class CacheErrors
	{
		public static string FormatMessage(string format, object[] args) { return Format(format, args); }
	}

	static partial class Timer2
	{
		/// <summary>Milliseconds since 1970-01-01 UTC.</summary>
		public static long CurrentTimeMillis() { return DateTimeOffset.UtcNow.ToUnixTimeMilliseconds(); }
	}

	partial class FileHelper
	{
		/// <summary>The separator of a path's folders.</summary>
		public static string GetSeparator() { return Path.DirectorySeparatorChar.ToString(); }
	}

	partial class SchemaXmlBuilder
	{
		public SchemaXmlBuilder() { }

		/// <summary>An empty buffer with room for capacity characters.</summary>
		public SchemaXmlBuilder(int capacity) { text.Capacity = Math.Max(capacity, 16); }
	}

	static partial class ColumnInfoFactory
	{
		/// <summary>The script type name (xs:type) of a type code: 3 boolean, 5 date, 6 datetime, 17 time,
		/// 7 decimal, 8 and 15 double, 2, 10 and 11 int, 12 long, 13 object, else string; ConnectionHelpers.ResolveType
		/// reads each back.</summary>
		public static string GetTypeName(int dataType)
		{
			switch (dataType)
			{
				case 3: return "boolean";
				case 5: return "date";
				case 6: return "datetime";
				case 17: return "time";
				case 7: return "decimal";
				case 8: case 15: return "double";
				case 2: case 10: case 11: return "int";
				case 12: return "long";
				case 13: return "object";
				default: return "string";
			}
		}
	}
}
