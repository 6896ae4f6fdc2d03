// The metadata and syntax-tree members that the generic engine (BaseDataConnection) and its result
// context call, in parts of the classes of SqlModel.cs: the catalog, schema, type and flag fields of
// columns, tables, procedures, parameters, schemas and indexes with the constructors the engine
// rebuilds them with, and the table, join and alias members of the statements. The members of
// SqlModel.cs keep what they return; a description built from the definition files answers the new
// getters from its own fields (a table's remark is its description, a procedure's name its name...).
using System;
using System.Collections.Generic;
using System.Globalization;
using OAuthClient;

namespace OAuthClient
{
	/// <summary>Copies the extra information of a description (name, value pairs in order).</summary>
	static class MetadataExtra
	{
		/// <summary>A copy of the pairs, or an empty map for null.</summary>
		public static ProviderParameter Copy(ProviderParameter source)
		{
			ProviderParameter copy = new ProviderParameter();
			if (source == null) return copy;
			KeyIterator keys = source.GetKeys();
			while (keys.HasNext())
			{
				object key = keys.Next();
				copy.Put(key, source.Get(key));
			}
			return copy;
		}

		/// <summary>The type code of a .NET type (3 bool, 6 datetime, 7 decimal, 12 long, 16 string), as
		/// Definitions.ParseTypeCode gives it for the type's name.</summary>
		public static int TypeCode(Type type)
		{
			return Definitions.ParseTypeCode(TypeName(type));
		}

		/// <summary>The definition files' name of a .NET type: bool, datetime, decimal, int or string.</summary>
		public static string TypeName(Type type)
		{
			if (type == typeof(bool)) return "bool";
			if (type == typeof(DateTime)) return "datetime";
			if (type == typeof(decimal) || type == typeof(double) || type == typeof(float)) return "decimal";
			if (type == typeof(long) || type == typeof(int) || type == typeof(short)) return "int";
			return "string";
		}
	}
}

namespace EvdeFen.Sql
{
	public partial class ColumnInfo
	{
		/// <summary>A copy of the column at another position.</summary>
		public ColumnInfo(int ordinal, ColumnInfo column) : this(column.GetColumnName(), column.GetColumnAlias())
		{
			DataType = column.DataType; DataTypeCode = column.DataTypeCode; DataTypeName = column.DataTypeName;
			IsKey = column.IsKey; IsReadonly = column.IsReadonly; IsHidden = column.IsHidden; IsNullable = column.IsNullable;
			IsDbGenerated = column.IsDbGenerated; IsOwnedByDB = column.IsOwnedByDB; IsAutoIncrement = column.IsAutoIncrement;
			TableName = column.TableName; CatalogName = column.CatalogName; SchemaName = column.SchemaName;
			Id = column.Id; ColumnSize = column.ColumnSize; Precision = column.Precision; Scale = column.Scale;
			Description = column.Description; Reference = column.Reference;
			foreach (string key in column.ListExtraInfoNames()) SetExtraInfo(key, column.GetExtraInfo(key));
			Ordinal = ordinal;
		}

		/// <summary>A column described in full, its table and column without aliases.</summary>
		internal ColumnInfo(int ordinal, string id, string catalog, string schema, string table, string name, int dataType, int columnSize, int precision, int scale, string dataTypeName,
			bool isDbGenerated, bool isOwnedByDB, bool isHidden, bool isNullable, bool isReadonly, bool isKey, bool isAutoIncrement, string description, string reference, ProviderParameter extraInfo)
			: this(ordinal, id, catalog, schema, table, table, name, name, dataType, columnSize, precision, scale, dataTypeName, isDbGenerated, isOwnedByDB, isHidden, isNullable, isReadonly, isKey, isAutoIncrement, description, reference, extraInfo)
		{
		}

		/// <summary>A column described in full. A table alias is that of the statement the column was
		/// read for; the columns of this provider's tables have none, so GetTableAlias stays the table's name.</summary>
		internal ColumnInfo(int ordinal, string id, string catalog, string schema, string table, string tableAlias, string name, string alias, int dataType, int columnSize, int precision, int scale, string dataTypeName,
			bool isDbGenerated, bool isOwnedByDB, bool isHidden, bool isNullable, bool isReadonly, bool isKey, bool isAutoIncrement, string description, string reference, ProviderParameter extraInfo)
			: this(name, alias)
		{
			Ordinal = ordinal; Id = id; CatalogName = catalog; SchemaName = schema; TableName = table;
			DataTypeCode = dataType; DataTypeName = dataTypeName ?? "string";
			DataType = Definitions.ParseType(dataTypeName);
			ColumnSize = columnSize; Precision = precision; Scale = scale;
			IsDbGenerated = isDbGenerated; IsOwnedByDB = isOwnedByDB; IsHidden = isHidden; IsNullable = isNullable;
			IsReadonly = isReadonly; IsKey = isKey; IsAutoIncrement = isAutoIncrement;
			Description = description; Reference = reference;
			if (extraInfo != null)
			{
				KeyIterator keys = extraInfo.GetKeys();
				while (keys.HasNext())
				{
					object key = keys.Next();
					object value = extraInfo.Get(key);
					SetExtraInfo(Convert.ToString(key, CultureInfo.InvariantCulture), value == null ? null : Convert.ToString(value, CultureInfo.InvariantCulture));
				}
			}
		}

		/// <summary>The column's identifier in its source (for example "[table][column]").</summary>
		public string Id { get; set; }
		public int ColumnSize { get; set; }
		public int Precision { get; set; }
		public int Scale { get; set; }
		public bool IsAutoIncrement { get; set; }
		public string Description { get; set; }
		/// <summary>The column this one refers to, as "Table.Column", or null.</summary>
		public string Reference { get; set; }

		public string GetId() { return Id; }
		public int GetColumnSize() { return ColumnSize; }
		public int GetPrecision() { return Precision; }
		public int GetScale() { return Scale; }
		public bool GetIsAutoIncrement() { return IsAutoIncrement; }
		public string GetDescription() { return Description; }
		public string GetReference() { return Reference; }

		/// <summary>All the extra information of the column, as name, value pairs (a copy).</summary>
		internal ProviderParameter GetExtraInfo()
		{
			ProviderParameter pairs = new ProviderParameter();
			foreach (string key in ListExtraInfoNames()) pairs.Put(key, GetExtraInfo(key));
			return pairs;
		}
	}

	public partial class TableInfo
	{
		private ProviderParameter extraInfo = new ProviderParameter();
		private string tableType;

		/// <summary>A table or view as a data access lists it: where it is, its kind ("TABLE" or "VIEW"), its
		/// properties and remark, whether it is hidden, and its extra information.</summary>
		internal TableInfo(string catalog, string schema, string name, string tableType, string properties, string remark, bool isHidden, ProviderParameter extraInfo)
			: this(name, null, remark)
		{
			CatalogName = catalog; SchemaName = schema;
			this.tableType = tableType;
			Properties = properties;
			IsHidden = isHidden;
			this.extraInfo = MetadataExtra.Copy(extraInfo);
		}

		public string CatalogName { get; set; }
		public string SchemaName { get; set; }
		public string Properties { get; set; }
		public bool IsHidden { get; set; }

		public string GetCatalogName() { return CatalogName; }
		public string GetSchemaName() { return SchemaName; }
		public string GetTableName() { return Name; }
		/// <summary>"TABLE" or "VIEW" (of the definition files, a report is a "VIEW").</summary>
		public string GetTableType() { return tableType ?? (IsReport ? "VIEW" : "TABLE"); }
		public string GetProperties() { return Properties; }
		/// <summary>The table's description.</summary>
		public string GetRemark() { return Description; }
		public bool GetIsHidden() { return IsHidden; }
		internal ProviderParameter GetExtraInfo() { return extraInfo; }

		/// <summary>A copy that shares no list with this one (the metadata cache hands out copies).</summary>
		public TableInfo Clone()
		{
			TableInfo copy = new TableInfo(Name, Entity, Description);
			copy.IsReport = IsReport;
			copy.ReportParameters = new List<KeyValuePair<string, string>>(ReportParameters);
			copy.Columns.AddRange(Columns);
			copy.CatalogName = CatalogName; copy.SchemaName = SchemaName;
			copy.tableType = tableType; copy.Properties = Properties; copy.IsHidden = IsHidden;
			copy.extraInfo = MetadataExtra.Copy(extraInfo);
			return copy;
		}
	}

	public partial class SpInfo
	{
		private ProviderParameter extraInfo = new ProviderParameter();
		private string procedureType = "PROCEDURE";

		/// <summary>A procedure as a data access lists it.</summary>
		internal SpInfo(string catalog, string schema, string name, string procedureType, string description, ProviderParameter extraInfo)
			: this(name, null, description)
		{
			CatalogName = catalog; SchemaName = schema;
			this.procedureType = procedureType;
			this.extraInfo = MetadataExtra.Copy(extraInfo);
		}

		public string CatalogName { get; set; }
		public string SchemaName { get; set; }

		public string GetCatalogName() { return CatalogName; }
		public string GetSchemaName() { return SchemaName; }
		public string GetProcedureName() { return Name; }
		public string GetProcedureType() { return procedureType; }
		public string GetDescription() { return Description; }
		internal ProviderParameter GetExtraInfo() { return extraInfo; }
	}

	public partial class SpParameterInfo
	{
		/// <summary>The direction codes of GetParamType: an input, and an output (a value the procedure returns).</summary>
		public const int Input = 1, Output = 4;

		private ProviderParameter extraInfo = new ProviderParameter();
		private int paramType = -1;
		private int dataTypeCode = -1;
		private string dataTypeName;
		private bool? isNullable;

		/// <summary>A parameter as a data access lists it. paramType is the direction (1 input, 4 output).</summary>
		internal SpParameterInfo(int ordinal, string id, string catalog, string schema, string procedure, string name, int paramType, int dataType, int columnSize, int precision, int scale,
			bool isNullable, string dataTypeName, string description, ProviderParameter extraInfo)
			: this(name, paramType == Output)
		{
			Ordinal = ordinal; Id = id; CatalogName = catalog; SchemaName = schema; ProcedureName = procedure;
			this.paramType = paramType; dataTypeCode = dataType; this.dataTypeName = dataTypeName;
			DataType = Definitions.ParseType(dataTypeName);
			ColumnSize = columnSize; Precision = precision; Scale = scale;
			this.isNullable = isNullable;
			Description = description;
			this.extraInfo = MetadataExtra.Copy(extraInfo);
		}

		public int Ordinal { get; set; }
		public string Id { get; set; }
		public string CatalogName { get; set; }
		public string SchemaName { get; set; }
		public string ProcedureName { get; set; }
		public int ColumnSize { get; set; }
		public int Precision { get; set; }
		public int Scale { get; set; }
		public string Description { get; set; }

		public int GetOrdinal() { return Ordinal; }
		public string GetId() { return Id; }
		public string GetCatalogName() { return CatalogName; }
		public string GetSchemaName() { return SchemaName; }
		public string GetProcedureName() { return ProcedureName; }
		public string GetParameterName() { return Name; }
		/// <summary>The direction: 4 for an output, else 1 (an input), unless given.</summary>
		public int GetParamType() { return paramType >= 0 ? paramType : (IsOutput ? Output : Input); }
		/// <summary>The type code (see ColumnInfo.DataTypeCode), from DataType unless given.</summary>
		public int GetDataType() { return dataTypeCode >= 0 ? dataTypeCode : MetadataExtra.TypeCode(DataType); }
		public string GetDataTypeName() { return dataTypeName ?? MetadataExtra.TypeName(DataType); }
		public int GetColumnSize() { return ColumnSize; }
		public int GetPrecision() { return Precision; }
		public int GetScale() { return Scale; }
		/// <summary>An input that is not required may be left out, so it is nullable.</summary>
		public bool GetIsNullable() { return isNullable ?? !Required; }
		public string GetDescription() { return Description; }
		internal ProviderParameter GetExtraInfo() { return extraInfo; }
	}

	public partial class SchemaInfo
	{
		private ProviderParameter extraInfo = new ProviderParameter();

		internal SchemaInfo(string catalog, string schema, ProviderParameter extraInfo) : this(catalog, schema)
		{
			this.extraInfo = MetadataExtra.Copy(extraInfo);
		}

		public string GetCatalogName() { return Catalog; }
		public string GetSchemaName() { return Schema; }
		internal ProviderParameter GetExtraInfo() { return extraInfo; }
	}

	public partial class IndexInfo
	{
		private ProviderParameter extraInfo = new ProviderParameter();

		/// <summary>One column of an index: where the table is, the index's name, the column, whether the
		/// index is the primary key and unique, its type (3 other), the column's sort order ("A" ascending,
		/// "D" descending) and position in the index.</summary>
		internal IndexInfo(string catalog, string schema, string table, string indexName, string column, bool isPrimary, bool isUnique, int type, string sortOrder, int ordinal, ProviderParameter extraInfo)
			: this(table, column, isPrimary)
		{
			CatalogName = catalog; SchemaName = schema; IndexName = indexName;
			IsUnique = isUnique; IndexType = type; SortOrder = sortOrder; Ordinal = ordinal;
			this.extraInfo = MetadataExtra.Copy(extraInfo);
		}

		public string CatalogName { get; set; }
		public string SchemaName { get; set; }
		public string IndexName { get; set; }
		public bool IsUnique { get; set; }
		public int IndexType { get; set; }
		public string SortOrder { get; set; }
		public int Ordinal { get; set; }

		public string GetCatalogName() { return CatalogName; }
		public string GetSchemaName() { return SchemaName; }
		public string GetTableName() { return Table; }
		public string GetIndexName() { return IndexName; }
		public string GetColumnName() { return Column; }
		public bool GetIsprimary() { return PrimaryKey; }
		public bool GetIsUnique() { return IsUnique; }
		/// <summary>The index's type code (hides object.GetType, as the engine reads it).</summary>
		public new int GetType() { return IndexType; }
		public string GetSortOrder() { return SortOrder; }
		public int GetOrdinal() { return Ordinal; }
		internal ProviderParameter GetExtraInfo() { return extraInfo; }
	}

	/// <summary>A list of syntax-tree nodes: Size() the count.</summary>
	public partial class SqlCollection<T> : List<T>
	{
		public int Size() { return Count; }
		public T Get(int index) { return this[index]; }
	}

	/// <summary>A table joined to another.</summary>
	public partial class SqlJoin
	{
		private readonly SqlTable table;
		public SqlJoin(SqlTable table) { this.table = table; }
		public SqlTable GetTable() { return table; }
	}

	public partial class SqlTable
	{
		public SqlTable(string catalog, string schema, string name) : this(name) { Catalog = catalog; Schema = schema; }

		public string Catalog { get; set; }
		public string Schema { get; set; }
		public string Alias { get; set; }
		/// <summary>The statement of a derived table (or of a WITH entry), else null.</summary>
		public SqlQueryStatement Query { get; set; }
		public SqlJoin Join { get; set; }
		public SqlTable NestedJoin { get; set; }
		/// <summary>The function call of a table-valued function, else null.</summary>
		public SqlColumn TableValueFunction { get; set; }

		public string GetName() { return Name; }
		public string GetCatalog() { return Catalog; }
		public string GetSchema() { return Schema; }
		public SqlQueryStatement GetQuery() { return Query; }
		/// <summary>The name the statement refers to the table by: its alias, else its name.</summary>
		public string GetValidName() { return string.IsNullOrEmpty(Alias) ? Name : Alias; }
		public SqlJoin GetJoin() { return Join; }
		public SqlTable GetNestedJoin() { return NestedJoin; }
		public SqlColumn GetTableValueFunction() { return TableValueFunction; }

		/// <summary>catalog.schema.name, leaving out the empty parts.</summary>
		public string GetFullName()
		{
			List<string> parts = new List<string>();
			foreach (string part in new[] { Catalog, Schema, Name })
				if (!string.IsNullOrEmpty(part)) parts.Add(part);
			return string.Join(".", parts.ToArray());
		}
	}

	public abstract partial class SqlColumn
	{
		/// <summary>The table the column is qualified with (table.column), else null.</summary>
		public SqlTable Table { get; set; }

		public SqlTable GetTable() { return Table; }
		/// <summary>Statements give columns no aliases, so a column's alias is its name.</summary>
		public string GetAlias() { return GetColumnName(); }
	}

	public partial class SqlStatement
	{
		/// <summary>The tables of a WITH clause, or null when there is none.</summary>
		public SqlCollection<SqlTable> WithClause { get; set; }

		public SqlTable GetTable() { return Table; }
		public string GetTableName() { return Table == null ? null : Table.Name; }
		public SqlCollection<SqlTable> GetWithClause() { return WithClause; }

		/// <summary>The tables the statement reads: its table, the joined and nested tables and the WITH
		/// entries.</summary>
		protected virtual IEnumerable<SqlTable> ListTables()
		{
			List<SqlTable> tables = new List<SqlTable>();
			if (WithClause != null) tables.AddRange(WithClause);
			for (SqlTable t = Table; t != null; t = t.Join == null ? t.NestedJoin : t.Join.GetTable())
				tables.Add(t);
			return tables;
		}

		/// <summary>The name a table is known by in the statement (its alias when it has one), for a
		/// table's name or alias; any other name unchanged.</summary>
		public string GetResolvedTableName(string name)
		{
			foreach (SqlTable t in ListTables())
				if (string.Equals(t.GetValidName(), name, StringComparison.OrdinalIgnoreCase) || string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
					return t.GetValidName();
			return name;
		}

		/// <summary>The column that a name read from a table stands for: in a derived table, the column
		/// of its statement of that name; else a column of that name.</summary>
		public SqlColumn GetResolvedColumn(string tableName, string columnName)
		{
			foreach (SqlTable t in ListTables())
				if (t.Query != null && string.Equals(t.GetValidName(), tableName, StringComparison.OrdinalIgnoreCase))
					foreach (SqlColumn c in t.Query.GetColumns())
						if (string.Equals(c.GetAlias(), columnName, StringComparison.OrdinalIgnoreCase)) return c;
			return new SqlGeneralColumn(columnName);
		}
	}

	public partial class SqlQueryStatement
	{
		private readonly SqlCollection<SqlJoin> joins = new SqlCollection<SqlJoin>();

		/// <summary>The joins of the FROM clause (the parser reads none, so the list is empty).</summary>
		public SqlCollection<SqlJoin> GetJoins() { return joins; }

		protected override IEnumerable<SqlTable> ListTables()
		{
			List<SqlTable> tables = new List<SqlTable>(base.ListTables());
			foreach (SqlJoin join in joins) if (join.GetTable() != null) tables.Add(join.GetTable());
			return tables;
		}
	}

	/// <summary>A SELECT over a list of tables (FROM a, b).</summary>
	public partial class SqlSelectStatement : SqlQueryStatement
	{
		private readonly SqlCollection<SqlTable> tables = new SqlCollection<SqlTable>();

		/// <summary>The tables of the FROM list; the statement's table when none was listed.</summary>
		public SqlCollection<SqlTable> GetTables()
		{
			if (tables.Count == 0 && Table != null)
			{
				SqlCollection<SqlTable> single = new SqlCollection<SqlTable>();
				single.Add(Table);
				return single;
			}
			return tables;
		}

		protected override IEnumerable<SqlTable> ListTables()
		{
			List<SqlTable> all = new List<SqlTable>(base.ListTables());
			foreach (SqlTable t in tables) if (!all.Contains(t)) all.Add(t);
			return all;
		}
	}
}
