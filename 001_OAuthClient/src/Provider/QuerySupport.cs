// Types that QueryBuilder, ColumnInfoList and ColumnListBase call and that are missing from the
// build, written from those callers with only the members they use: the operands QueryBuilder
// reads a criterion into (ValueWriter, CriteriaOperand), the date reader of its value formatting
// (KeyGenerator), the three members of ConnectionHelpers it calls (ConnectionHelpers.cs stays out
// of the build, see OAuthClient.csproj), and small text, error and list helpers.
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
		public enum Condition { EqualsTo, Contains, StartsWith, EndsWith }
	}
}

namespace OAuthClient
{
	/// <summary>The members of ConnectionHelpers that QueryBuilder calls, as ConnectionHelpers.cs has them
	/// (FindColumn, AppendValue, AppendExpressionList), and the kind of an operand. ConnectionHelpers.cs
	/// itself is out of the build; these go when it comes in (its ValueKind is OperandKind).</summary>
	internal partial class ConnectionHelpers
	{
		/// <summary>What a criterion's operand holds.</summary>
		public enum OperandKind { Null, String, DateTime, Number, Boolean, List, Column, Parameter }

		/// <summary>The column of that name, or null when there are no columns; an unknown name is an error.</summary>
		public static ColumnInfo FindColumn(string columnName, ColumnInfoList columns)
		{
			ColumnInfo returnValue = null;
			try
			{
				if (columns != null && !columns.IsEmpty()) returnValue = columns.GetColumnByName(columnName);
			}
			catch (Exception)
			{
				throw CacheErrors.CreateException("SQLParser", "Unrecognized column [{0}] in query for table [{1}].", new object[] { columnName, columns.GetTableNameAt(0) });
			}
			return returnValue;
		}

		/// <summary>Writes a value's text and kind.</summary>
		public static ValueWriter AppendValue(SqlValueExpression expression, ValueWriter writer)
		{
			SqlValue val = expression.Evaluate();
			if (val.GetValueType() == SqlValueType.STRING) writer.SetValueType(OperandKind.String);
			if (val.GetValueType() == SqlValueType.DATETIME) writer.SetValueType(OperandKind.DateTime);
			else if (val.GetValueType() == SqlValueType.NUMBER) writer.SetValueType(OperandKind.Number);
			else if (val.GetValueType() == SqlValueType.BOOLEAN) writer.SetValueType(OperandKind.Boolean);
			writer.SetValue(val.GetValueAsString((string)null));
			if (val.GetValueType() == SqlValueType.NULL)
			{
				writer.SetValueType(OperandKind.Null);
				writer.SetValue(null);
			}
			return writer;
		}

		/// <summary>Writes the texts of a list's values; values that cannot be evaluated are left out.</summary>
		public static ValueWriter AppendExpressionList(SqlExpressionList list, ValueWriter writer)
		{
			ParameterList<string> strings = new ParameterList<string>();
			foreach (SqlExpression expr in list.GetExprList())
			{
				try { strings.Add(expr.Evaluate().GetValueAsString("")); }
				catch (Exception) { }
			}
			writer.SetValues(strings);
			writer.SetValueType(OperandKind.List);
			return writer;
		}
	}

	/// <summary>Receives an operand's kind, text and, for a list, its values.</summary>
	class ValueWriter
	{
		public ConnectionHelpers.OperandKind Kind;
		public string Text;
		public ParameterList<string> Values;

		public void SetValueType(ConnectionHelpers.OperandKind kind) { Kind = kind; }
		public void SetValue(string text) { Text = text; }
		public void SetValues(ParameterList<string> values) { Values = values; }
	}

	/// <summary>One side of a criterion: a column (with its metadata), a value or a list.</summary>
	class CriteriaOperand : ValueWriter
	{
		public ColumnInfo Column;
	}

	/// <summary>A date or date-time read from a statement's text.</summary>
	class KeyGenerator
	{
		private static readonly string[] IsoForms = { "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ssK", "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss.fffK", "yyyy-MM-dd HH:mm:ss" };
		private readonly DateTime value;
		private readonly bool hasTime;

		private KeyGenerator(DateTime value, bool hasTime) { this.value = value; this.hasTime = hasTime; }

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

	/// <summary>The date formatters of the operations' base that QueryBuilder's INSERT and UPDATE part calls.
	/// OperationBase.cs is out of the build with the script runtime; these two go when it comes in.</summary>
	class OperationBase
	{
		protected internal static string FormatDate(string value)
		{
			return string.IsNullOrEmpty(value) ? "" : KeyGenerator.Parse(value, false, true).Format("yyyy-MM-dd");
		}

		protected internal static string FormatDateTime(string value)
		{
			// Pattern with zzz appends the UTC offset, e.g. "+05:00".
			return string.IsNullOrEmpty(value) ? "" : KeyGenerator.Parse(value, false, true).Format("yyyy-MM-dd'T'HH:mm:sszzz");
		}
	}

	/// <summary>Errors of the service operations.</summary>
	static class SettingsLookup
	{
		public static CacheException CreateService(string code, string format, params object[] args)
		{
			return new CacheException(code, CacheErrors.Format(format, args));
		}
	}

	static class ExceptionMessage
	{
		public static string I(Exception e) { return e.Message; }
	}

	/// <summary>A column that a table accepts as an input without listing it among its columns.</summary>
	class PseudoColumnInfo
	{
		public PseudoColumnInfo(string name) { Name = name; }
		public string Name { get; private set; }
	}

	static class ColumnInfoFactory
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

		public static bool Q(string s, bool fallback) { return ToBool(s, fallback); }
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

	static partial class StringHelper2
	{
		/// <summary>Whether two names are equal whatever their case.</summary>
		public static bool v(string a, string b) { return StringHelper.EqualsIgnoreCase(a, b); }
	}

	partial class SchemaXmlBuilder
	{
		public int Length() { return G(); }
	}

	static class QueryContextExtensions
	{
		/// <summary>Sets the single value of a setting.</summary>
		public static void Set(this ResultRow row, string name, string value) { row.Kl(name, value); }

		/// <summary>Sets the value at a position of a setting with several values (property#0, property#1...).</summary>
		public static void SetIndexed(this ResultRow row, string name, string value, int index)
		{
			List<string> values = new List<string>();
			for (int i = 0; i < row.GetCount(name); i++) values.Add(row.GetValueAt(name, i));
			while (values.Count <= index) values.Add(null);
			values[index] = value;
			row.Kl(name, values[0]);
			for (int i = 1; i < values.Count; i++) row.Add(name, values[i]);
		}

		/// <summary>A value of the operation: a property set while it runs, else its setting of that name.</summary>
		public static string GetString(this IRequestContext context, string name)
		{
			return context.GetProperty(name) ?? context.nf().GetValue(name);
		}
	}
}
