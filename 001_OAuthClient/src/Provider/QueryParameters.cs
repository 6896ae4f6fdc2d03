// A command's parameters as ConnectionHelpers binds them (BindParameters, FindParameterByName,
// GetParameterAt): the parameter (name, type code, value as given), the collection's positional reading
// (Size, Get), the value a parameter binds as (SqlValue of a type code) and the list a statement's
// parameters are kept in (SqlCollection).
using System;
using System.Collections.Generic;
using System.Globalization;
using OAuthClient;

namespace EvdeFen.Sql
{
	/// <summary>A parameter of a command: its name, its type code (3 boolean, 5 date, 6 datetime, 7 decimal,
	/// 8 double, 11 int, 12 long, 16 string...) and its value as the command gave it.</summary>
	public partial class QueryParameter
	{
		private readonly string name;
		private readonly int dataType;
		private object value;

		/// <summary>A parameter whose type code is its value's.</summary>
		public QueryParameter(string name, object value) : this(name, TypeCodeOf(value), value) { }

		public QueryParameter(string name, int dataType, object value)
		{
			this.name = name;
			this.dataType = dataType;
			this.value = value;
		}

		public string GetName() { return name; }
		public int GetDataType() { return dataType; }
		public object GetOriginalValue() { return value; }

		/// <summary>The type code of a value: 16 (string) for none.</summary>
		private static int TypeCodeOf(object value)
		{
			if (value == null || value is DBNull) return 16;
			if (value is TimeSpan) return 17;
			switch (Type.GetTypeCode(value.GetType()))
			{
				case TypeCode.Boolean: return 3;
				case TypeCode.DateTime: return 6;
				case TypeCode.Decimal: return 7;
				case TypeCode.Double: return 8;
				case TypeCode.Single: return 15;
				case TypeCode.SByte: case TypeCode.Byte: case TypeCode.Int16: case TypeCode.UInt16: return 2;
				case TypeCode.Int32: case TypeCode.UInt32: return 11;
				case TypeCode.Int64: case TypeCode.UInt64: return 12;
				case TypeCode.String: case TypeCode.Char: return 16;
				default: return 13;
			}
		}
	}

	/// <summary>The parameters by position, in the order their names were first added.</summary>
	public partial class QueryParameterCollection
	{
		public int Size() { return order.Count; }
		public QueryParameter Get(int index) { return new QueryParameter(order[index], values[order[index]]); }
	}

	/// <summary>A parameter's value as the type its code names: text given for a boolean, number or date is
	/// read as one (a date by the formats given, else in the invariant culture); text that does not read
	/// stays text.</summary>
	public partial class SqlValue
	{
		public SqlValue(int dataType, object value, string[] dateFormats)
		{
			Value = As(ConnectionHelpers.ToSqlValueType(dataType), value is DBNull ? null : value, dateFormats);
		}

		private static object As(SqlValueType type, object value, string[] dateFormats)
		{
			string text = value as string;
			if (text == null) return value;
			switch (type)
			{
				case SqlValueType.BOOLEAN:
					string b = text.Trim().ToLowerInvariant();
					if (b == "1" || b == "y" || b == "yes" || b == "true") return true;
					if (b == "0" || b == "n" || b == "no" || b == "false") return false;
					return text;
				case SqlValueType.NUMBER:
					decimal number;
					return decimal.TryParse(text.Trim(), NumberStyles.Number | NumberStyles.AllowExponent, CultureInfo.InvariantCulture, out number) ? (object)number : text;
				case SqlValueType.DATETIME:
					DateTime date;
					if (dateFormats != null && dateFormats.Length > 0
						? DateTime.TryParseExact(text.Trim(), dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out date)
						: DateTime.TryParse(text.Trim(), CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
						return date;
					return text;
				default:
					return value;
			}
		}
	}

}
