// Types that QueryBuilder, ColumnInfoList and ColumnListBase call and that are missing from the
// build, written from those callers with only the members they use: the operands QueryBuilder
// reads a criterion into (ValueWriter, CriteriaOperand) and their kind (ConnectionHelpers.ValueKind;
// ConnectionHelpers.FindColumn, AppendValue and AppendExpressionList fill them), the date reader of
// its value formatting (KeyGenerator), and small text, error and list helpers.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using EvdeFen.Sql;

namespace EvdeFen.Sql.Util
{
	// ColumnInfoList and ColumnListBase import this namespace; the helpers they use from it
	// (CacheDictionary, ItemEnumerator, StringHelper) are in OAuthClient.
}

namespace EvdeFen.Sql
{
	/// <summary>Holds the conditions of name filters (ColumnListBase.Filter).</summary>
	public static class SqlCollection
	{
		/// <summary>The values are the filter modes of table name patterns: 1 a name, 2 name%, 3 %name, 4 %name%.</summary>
		public enum Condition { EqualsTo = 1, StartsWith = 2, EndsWith = 3, Contains = 4 }
	}
}

namespace OAuthClient
{
	/// <summary>The kind of an operand, which ConnectionHelpers.AppendValue and AppendExpressionList write
	/// and QueryBuilder reads.</summary>
	internal partial class ConnectionHelpers
	{
		/// <summary>What a criterion's operand holds.</summary>
		public enum ValueKind { Null, String, DateTime, Number, Boolean, List, Column, Parameter }
	}

	/// <summary>Receives an operand's kind, text and, for a list, its values.</summary>
	class ValueWriter
	{
		public ConnectionHelpers.ValueKind Kind;
		public string Text;
		public ParameterList<string> Values;

		public void SetValueType(ConnectionHelpers.ValueKind kind) { Kind = kind; }
		public void SetValue(string text) { Text = text; }
		public void SetValues(ParameterList<string> values) { Values = values; }
	}

	/// <summary>One side of a criterion: a column (with its metadata), a value or a list.</summary>
	class CriteriaOperand : ValueWriter
	{
		public ColumnInfo Column;
	}

	/// <summary>A date or date-time read from a statement's text.</summary>
	partial class KeyGenerator
	{
		private static readonly string[] IsoForms = { "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ssK", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss.fffK", "yyyy-MM-dd HH:mm:ss" };
		private readonly DateTime value;
		private readonly bool hasTime;

		protected KeyGenerator(DateTime value, bool hasTime) { this.value = value; this.hasTime = hasTime; }

		/// <param name="utc">A time without a zone is UTC (else local time).</param>
		/// <param name="lenient">Besides the ISO forms, accept the provider's and the caller's culture's forms
		/// (Visual Basic writes a Date as 12/1/2026).</param>
		public static KeyGenerator Parse(string text, bool utc, bool lenient)
		{
			string s = (text ?? "").Trim();
			DateTimeStyles styles = utc ? DateTimeStyles.AssumeUniversal | DateTimeStyles.AdjustToUniversal : DateTimeStyles.AssumeLocal;
			DateTime date;
			if (DateTime.TryParseExact(s, IsoForms, CultureInfo.InvariantCulture, styles, out date)
				|| (lenient && (DateTime.TryParse(s, CultureHandler.Culture, styles, out date) || DateTime.TryParse(s, CultureInfo.CurrentCulture, styles, out date))))
				return new KeyGenerator(date, s.IndexOf(':') >= 0);
			throw new FormatException("Not a date: " + text);
		}

		/// <summary>The same moment in UTC. A date without a time names a day, not a moment, so it stays that
		/// day (turned to UTC, midnight east of Greenwich would fall on the day before).</summary>
		public KeyGenerator ToUniversal() { return hasTime ? new KeyGenerator(value.ToUniversalTime(), true) : this; }

		public string Format(string pattern) { return value.ToString(pattern, CultureInfo.InvariantCulture); }
	}

	/// <summary>Errors of the service operations.</summary>
	static class SettingsLookup
	{
		public static CacheException CreateService(string code, string format, params object[] args)
		{
			return new CacheException(code, CacheErrors.Format(format, args));
		}
	}

	partial class ExceptionMessage : Exception
	{
		public ExceptionMessage(string message) : base(message) { }
	}

	/// <summary>A column that a table accepts as an input without listing it among its columns.</summary>
	class PseudoColumnInfo
	{
		public PseudoColumnInfo(string name) { Name = name; }
		public string Name { get; private set; }
	}

	static partial class ColumnInfoFactory
	{
		/// <summary>The pseudo columns of a table: its definition's columns marked IsPseudoColumn.</summary>
		public static ParameterList<PseudoColumnInfo> X(string catalog, string tableName)
		{
			ParameterList<PseudoColumnInfo> list = new ParameterList<PseudoColumnInfo>();
			TableInfo table = Definitions.FindTable(tableName, null);
			if (table != null)
				foreach (ColumnInfo c in table.Columns)
					if (StringHelper.ToBool(c.GetExtraInfo("IsPseudoColumn"), false)) list.Add(new PseudoColumnInfo(c.GetColumnName()));
			return list;
		}

		/// <summary>Whether the list holds a pseudo column of that name.</summary>
		public static bool I(ParameterList<PseudoColumnInfo> list, string name)
		{
			return list.Any(p => StringHelper.EqualsIgnoreCase(p.Name, name));
		}
	}

	static partial class StringHelper
	{
		/// <summary>true for 1, y, yes, true; false for 0, n, no, false; else the fallback.</summary>
		public static bool ToBool(string s, bool fallback)
		{
			switch ((s ?? "").Trim().ToLowerInvariant())
			{
				case "1": case "y": case "yes": case "true": return true;
				case "0": case "n": case "no": case "false": return false;
				default: return fallback;
			}
		}

		public static int ToInt(string s, int fallback) { return ParseInt(s, fallback); }
		public static string dP(string s) { return s == null ? null : s.ToLowerInvariant(); }

		/// <summary>A sorted copy of the items.</summary>
		public static object[] SortArray(object[] items, IComparer comparer)
		{
			object[] sorted = (object[])items.Clone();
			Array.Sort(sorted, comparer);
			return sorted;
		}
	}

	static class QueryContextExtensions
	{
		/// <summary>Sets the single value of a setting.</summary>
		public static void Set(this ResultRow row, string name, string value) { row.SetValue(name, value); }

		/// <summary>Sets the value at a position of a setting with several values (property#0, property#1...).</summary>
		public static void SetIndexed(this ResultRow row, string name, string value, int index) { row.SetIndexedProperty(name, value, index); }

		/// <summary>A value of the operation: a property set while it runs, else its setting of that name.</summary>
		public static string GetString(this IRequestContext context, string name)
		{
			return context.GetProperty(name) ?? context.nf().GetValue(name);
		}
	}
}
