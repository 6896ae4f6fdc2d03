// The metadata lists that the generic engine (BaseDataConnection) returns from ListTables, ListViews,
// ListProcedures, ListProcedureParameters and ListIndexes: ordered lists of descriptions on
// ColumnListBase, as ColumnInfoList is, with lookups by name (case-insensitive), Sort, Filter and
// Append. Also the kinds of cached objects, the row list of the result context, and the members of
// the shared helpers (CacheDictionary, ResultRow, Timer2, ColumnInfoFactory) that the engine's
// metadata code, its result context and the metadata cache call.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>What a metadata cache entry describes.</summary>
	enum CacheObjectKind { Table, View, Procedure }

	/// <summary>Tables or views: j(i), s(i) and H(i) the catalog, schema and name of the one at i.</summary>
	class TableInfoList : ColumnListBase<TableInfo>
	{
		public TableInfoList(TableInfo[] tables) : base(tables ?? new TableInfo[0]) { }
		public TableInfoList() : base(new TableInfo[0]) { }

		public TableInfo GetTableInfoAt(int index) { return GetAt(index); }
		public string j(int index) { return GetAt(index).GetCatalogName(); }
		public string s(int index) { return GetAt(index).GetSchemaName(); }
		public string H(int index) { return GetAt(index).GetTableName(); }

		/// <summary>By catalog, schema, then name, ignoring case.</summary>
		public override int CompareItems(TableInfo a, TableInfo b)
		{
			if (a == null || b == null) return 0;
			int result = CompareNames(a.GetCatalogName(), b.GetCatalogName());
			if (result == 0) result = CompareNames(a.GetSchemaName(), b.GetSchemaName());
			return result != 0 ? result : CompareNames(a.GetTableName(), b.GetTableName());
		}

		protected internal override string GetItemName(TableInfo table) { return table.GetTableName(); }
	}

	/// <summary>Procedures: N(i), d(i) and P(i) the catalog, schema and name of the one at i.</summary>
	class ProcedureInfoList : ColumnListBase<SpInfo>
	{
		public ProcedureInfoList(SpInfo[] procedures) : base(procedures ?? new SpInfo[0]) { }
		public ProcedureInfoList() : base(new SpInfo[0]) { }

		public SpInfo GetProcedureInfoAt(int index) { return GetAt(index); }
		public string N(int index) { return GetAt(index).GetCatalogName(); }
		public string d(int index) { return GetAt(index).GetSchemaName(); }
		public string P(int index) { return GetAt(index).GetProcedureName(); }

		/// <summary>By catalog, schema, then name, ignoring case.</summary>
		public override int CompareItems(SpInfo a, SpInfo b)
		{
			if (a == null || b == null) return 0;
			int result = CompareNames(a.GetCatalogName(), b.GetCatalogName());
			if (result == 0) result = CompareNames(a.GetSchemaName(), b.GetSchemaName());
			return result != 0 ? result : CompareNames(a.GetProcedureName(), b.GetProcedureName());
		}

		protected internal override string GetItemName(SpInfo procedure) { return procedure.GetProcedureName(); }
	}

	/// <summary>The parameters of one or more procedures, found by parameter name.</summary>
	class ProcedureMetadata : ColumnListBase<SpParameterInfo>
	{
		public ProcedureMetadata(SpParameterInfo[] parameters) : base(parameters ?? new SpParameterInfo[0]) { }
		public ProcedureMetadata() : base(new SpParameterInfo[0]) { }

		public SpParameterInfo GetParameterInfoAt(int index) { return GetAt(index); }

		/// <summary>By procedure, then position.</summary>
		public override int CompareItems(SpParameterInfo a, SpParameterInfo b)
		{
			if (a == null || b == null) return 0;
			int result = CompareNames(a.GetProcedureName(), b.GetProcedureName());
			return result != 0 ? result : a.GetOrdinal().CompareTo(b.GetOrdinal());
		}

		protected internal override string GetItemName(SpParameterInfo parameter) { return parameter.GetParameterName(); }
	}

	/// <summary>Index columns, found by index name.</summary>
	class IndexInfoList : ColumnListBase<IndexInfo>
	{
		public IndexInfoList(IndexInfo[] indexes) : base(indexes ?? new IndexInfo[0]) { }
		public IndexInfoList() : base(new IndexInfo[0]) { }

		public IndexInfo GetIndexInfoAt(int index) { return GetAt(index); }

		/// <summary>By table, index name, then the column's position in the index.</summary>
		public override int CompareItems(IndexInfo a, IndexInfo b)
		{
			if (a == null || b == null) return 0;
			int result = CompareNames(a.GetTableName(), b.GetTableName());
			if (result == 0) result = CompareNames(a.GetIndexName(), b.GetIndexName());
			return result != 0 ? result : a.GetOrdinal().CompareTo(b.GetOrdinal());
		}

		protected internal override string GetItemName(IndexInfo index) { return index.GetIndexName(); }
	}

	/// <summary>A list read by position: GetAt(i) the item at i (besides ParameterList's Count(), N(), Kt(i)...).</summary>
	class ItemList2<T> : ParameterList<T>
	{
		public T GetAt(int index) { return this[index]; }
	}

	partial class ResultRow
	{
		/// <summary>The value at index of a name holding several (0 the first).</summary>
		public string GetValue(string name, int index) { return GetValueAt(name, index); }
	}

	static partial class ColumnInfoFactory
	{
		/// <summary>The tables that MetadataDataAccess serves (the connection's own catalog, not the service's).</summary>
		private static readonly string[] SystemTables =
		{
			"sys_catalogs", "sys_schemas", "sys_tables", "sys_views", "sys_tablesviews", "sys_tablecolumns", "sys_viewcolumns",
			"sys_procedures", "sys_procedureparameters", "sys_keycolumns", "sys_connection_props", "sys_connection_properties",
			"sys_sqlinfo", "sys_querystats", "sys_identity", "sys_indexes", "sys_options"
		};

		/// <summary>Whether a table is one of the system tables that MetadataDataAccess serves.</summary>
		public static bool k(string tableName)
		{
			return SystemTables.Any(t => StringHelper.EqualsIgnoreCase(t, tableName));
		}

		/// <summary>A table's name as the metadata knows it: trimmed, without the quotes of a quoted
		/// identifier ([name], "name" or `name`). Empty stays empty.</summary>
		public static string L(string tableName)
		{
			string name = (tableName ?? "").Trim();
			if (name.Length > 1 && ((name[0] == '[' && name[name.Length - 1] == ']') || (name[0] == '"' && name[name.Length - 1] == '"') || (name[0] == '`' && name[name.Length - 1] == '`')))
				name = name.Substring(1, name.Length - 2);
			return name;
		}

		/// <summary>Copies of cached columns, so callers do not change the cache's.</summary>
		public static ColumnInfo[] e(ColumnInfo[] columns)
		{
			return columns.Select(c => new ColumnInfo(c.GetOrdinal(), c)).ToArray();
		}

		/// <summary>A copy of a cached index array.</summary>
		public static IndexInfo[] F(IndexInfo[] indexes) { return (IndexInfo[])indexes.Clone(); }

		/// <summary>A copy of a cached parameter array.</summary>
		public static SpParameterInfo[] T(SpParameterInfo[] parameters) { return (SpParameterInfo[])parameters.Clone(); }

		/// <summary>A copy of a cached schema array.</summary>
		public static SchemaInfo[] wp(SchemaInfo[] schemas) { return (SchemaInfo[])schemas.Clone(); }
	}
}
