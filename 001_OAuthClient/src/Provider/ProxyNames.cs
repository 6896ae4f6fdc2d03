// The short names that ConnectionProxy, QueryResultSet and CachedResultSetBase call on the connection, the
// rows, the metadata factory and the syntax tree, joined to the members those classes already have, and the
// column metadata a statement's columns carry into a result set (SqlColumnMeta).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	abstract partial class BaseDataConnection
	{
		/// <summary>A connection property as a boolean.</summary>
		public bool o(string name, bool fallback) { return GetBoolConnectionProperty(name, fallback); }
		/// <summary>The folder of the connection's scripts (Location, with the schema's subfolder).</summary>
		public string eI() { return GetScopedLocation(); }
		/// <summary>Location as set.</summary>
		public string eu() { return GetLocation(); }
		/// <summary>The schema (or profile) the scripts are kept under; "" when there are none.</summary>
		public string eV() { return GetSchemaSetting(); }
		/// <summary>Whether names are upper-cased.</summary>
		public bool er() { return IsUpperCaseIdentifiers(); }
		/// <summary>The catalogs.</summary>
		public string[] I() { return ListCatalogs(); }
		/// <summary>The schemas of a catalog.</summary>
		public SchemaInfo[] W(string catalog) { return GetSchemas(catalog); }
	}

	partial class ResultRow
	{
		/// <summary>The names of the row that a pattern matches: "info:*" every name that starts with "info:", else
		/// the name itself when the row has it.</summary>
		public string[] cx(string pattern)
		{
			if (pattern != null && pattern.EndsWith("*"))
			{
				string prefix = pattern.Substring(0, pattern.Length - 1);
				return Names().Where(n => n.StartsWith(prefix, StringComparison.OrdinalIgnoreCase)).ToArray();
			}
			return Names().Where(n => StringHelper.EqualsIgnoreCase(n, pattern)).ToArray();
		}
	}

	static partial class ColumnInfoFactory
	{
		/// <summary>Where a table's columns come from: its script when the Location or the built-in scripts hold one.</summary>
		public static MatchKind t(string location, BuiltInScriptStore scripts, string table)
		{
			if (StringHelper.B(StringHelper.e(location, table + ".rsd")) || scripts.e(table + ".rsd")) return MatchKind.Script;
			return MatchKind.None;
		}

		/// <summary>The type code of a type name (ignoretypeerrors): 3 bool, 5 date, 6 datetime, 7 decimal, 12
		/// long, 16 string.</summary>
		public static int M(string typeName) { return Definitions.ParseTypeCode((typeName ?? "").Trim()); }

		/// <summary>A result column's identifier: [table alias or table][column alias or column].</summary>
		public static string R(string table, string tableAlias, string column, string columnAlias)
		{
			return "[" + (tableAlias ?? table) + "][" + (columnAlias ?? column) + "]";
		}

		/// <summary>A procedure parameter from its script row.</summary>
		public static SpParameterInfo Q(string catalog, string schema, string procedure, string name, string direction, string dataType, string size, string defaultValue, string description, int ordinal, ProviderParameter extra)
		{
			bool output = !StringHelper.EqualsIgnoreCase(direction, "IN");
			SpParameterInfo p = new SpParameterInfo(name, output)
			{
				DataType = Definitions.ParseType(dataType), CatalogName = catalog, SchemaName = schema, ProcedureName = procedure,
				ColumnSize = StringHelper.ParseInt(size, 2000), Description = description, Ordinal = ordinal, DefaultValue = defaultValue
			};
			return p;
		}

		/// <summary>A table's column from its script row.</summary>
		public static ColumnInfo w(string catalog, string schema, string table, string name, string columnSize, int ordinal, string dataType, bool isKey, bool isReadonly,
			string isNullable, string description, string properties, string scale, bool isHidden, string id, bool isDbGenerated, bool isAutoIncrement, string reference, ProviderParameter extra)
		{
			// An "other:" option is also given under its plain name (path), as the definitions name it.
			ProviderParameter info = MetadataExtra.Copy(extra);
			if (properties != null) info.Put("Properties", properties);
			KeyIterator keys = extra == null ? new KeyIterator(new object[0]) : extra.GetKeys();
			while (keys.HasNext())
			{
				string key = Convert.ToString(keys.Next(), CultureInfo.InvariantCulture);
				if (key.StartsWith("other:") && !info.ContainsKey(key.Substring(6))) info.Put(key.Substring(6), extra.Get(key));
			}
			ColumnInfo c = new ColumnInfo(ordinal, id, catalog, schema, table, name, Definitions.ParseTypeCode(dataType), StringHelper.ParseInt(columnSize, 2000), 0, StringHelper.ParseInt(scale, 0), dataType,
				isDbGenerated, false, isHidden, isNullable == null || StringHelper.ToBool(isNullable, true), isReadonly, isKey, isAutoIncrement, description, reference, info);
			return c;
		}
	}

}

namespace EvdeFen.Sql
{
	/// <summary>Tests on the names a statement gives.</summary>
	public static partial class SqlUtilities
	{
		/// <summary>Whether a table is the deleted-records form of another (its name ends in "Deleted"), which the
		/// provider does not offer: none of the definitions is one.</summary>
		public static bool IsDeletedTable(string table)
		{
			return table != null && table.EndsWith("Deleted", StringComparison.OrdinalIgnoreCase) && OAuthClient.Definitions.FindTable(table, null) == null
				&& OAuthClient.Definitions.FindTable(table.Substring(0, table.Length - 7), null) != null;
		}
	}

	public partial class SQLQuery
	{
		private OAuthClient.CacheDictionary<string, object> settings = new OAuthClient.CacheDictionary<string, object>();

		/// <summary>A statement already parsed (the engine's), with its text.</summary>
		public SQLQuery(SqlParser parser) { Text = parser.GetOriginal(); Parser = parser; }

		/// <summary>The parsed statement.</summary>
		public SqlParser GetQuery() { return Parser; }
		/// <summary>1 for a statement's text, 4 for a bare procedure name (CommandType.StoredProcedure).</summary>
		public int GetCommandType() { return Parser.GetCallable() != null ? 4 : 1; }
		/// <summary>The settings a table's script gave the statement (set: values).</summary>
		internal void SetSettings(OAuthClient.CacheDictionary<string, object> values) { settings = values ?? new OAuthClient.CacheDictionary<string, object>(); }
		internal OAuthClient.CacheDictionary<string, object> GetSettings() { return settings; }
	}

	public partial class SpInfo
	{
		/// <summary>An empty description, for its type.</summary>
		public SpInfo() : this(null, null, null) { }
	}

	public partial class TableInfo
	{
		/// <summary>An empty description, for its type.</summary>
		public TableInfo() : this(null, null, null) { }
		/// <summary>One entry of the extra information.</summary>
		public string GetExtraInfo(string name) { object v = GetExtraInfo().Get(name); return v == null ? null : Convert.ToString(v, CultureInfo.InvariantCulture); }
	}

	public partial class ColumnInfo
	{
		/// <summary>An empty description, for its type.</summary>
		public ColumnInfo() : this(null, null) { }

		/// <summary>A result's column at a position: the table's column under its result identifier and the
		/// statement's table.</summary>
		public ColumnInfo(int ordinal, string id, string table, string tableAlias, ColumnInfo column) : this(ordinal, column)
		{
			Id = id;
			if (table != null) TableName = table;
		}

		/// <summary>How a binary column's value is read: 3 through the statement's binary handler (a column that
		/// names a download); the provider's columns are read as they are stored (0).</summary>
		public int GetBinaryDataType() { return OAuthClient.StringHelper.ParseInt(GetExtraInfo("binarydatatype"), 0); }
	}

	public partial class SqlStatement
	{
		/// <summary>Whether the statement joins tables (the provider's SELECT reads one table).</summary>
		public bool IsJoinQuery() { return false; }
	}

	public partial class SqlTable
	{
		/// <summary>The alias the statement gives the table (none in the provider's SQL), else its name.</summary>
		public string GetAlias() { return Name; }
	}

	/// <summary>A statement column resolved against its table: the table's column (GetInfo), the name the rows
	/// hold it under (OriginalName), and a formula or constant it is computed from.</summary>
	public partial class SqlColumnMeta
	{
		private readonly ColumnInfo info;

		public SqlColumnMeta(ColumnInfo info, string originalName) { this.info = info; OriginalName = originalName; }

		public ColumnInfo GetInfo() { return info; }
		public string OriginalName { get; set; }
		public SqlColumnFormula Formula { get; set; }
		public bool EvaluateFormula { get; set; }
		public SqlValue SqlConstant { get; set; }
		public bool EvaluateConstant { get; set; }
	}

	/// <summary>A column computed by a function of other columns of the row.</summary>
	public class SqlColumnFormula
	{
		private readonly IFunction function;
		private readonly string[] arguments;

		public SqlColumnFormula(IFunction function, string[] arguments) { this.function = function; this.arguments = arguments ?? new string[0]; }

		public IFunction GetFunction() { return function; }

		/// <summary>The function's value on the row's values of its arguments.</summary>
		internal object Evaluate(OAuthClient.ResultRow row)
		{
			return function.Evaluate(arguments.Select(a => (object)row.GetValue(a)).ToArray());
		}
	}
}
