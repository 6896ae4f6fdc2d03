// The rewriters and checks that the statement classes (DataStatementBase, DirectStatement, CachedStatement3)
// run on a parsed statement before it reaches the data-access chain, written from their calls: the provider's
// function filter, the formula pre-evaluation, the statement and column resolvers, the select-list and
// table-reference checks, the expansion of SELECT *, and the binding of column metadata to a statement's
// columns (for results built from the statement alone: schema-only requests, table-less queries); plus the
// result set that shows a result through a statement's columns (PagingResultSet).
using System;
using System.Collections.Generic;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>The provider's filter of function calls (DbOptions.CustomizedProviderFunctionFilter names a
	/// subclass): it moves the calls the provider evaluates itself out of the statement. This provider's
	/// engine evaluates no function in a statement (ProviderEngine refuses them), so the base filter moves none.</summary>
	internal class CustomProviderFilter
	{
		protected BaseDataConnection connection;

		/// <summary>The connection the filter reads its functions from.</summary>
		public void d(BaseDataConnection value) { connection = value; }

		/// <summary>Whether the statement was changed.</summary>
		public virtual bool Modify(SqlParser parser) { return false; }
	}

	/// <summary>The formula pre-evaluation's entry, as FormulaEvaluationModifier.cs (not in this build: it needs
	/// the formula evaluator, FormulaEvaluator, and the SqlModifier visitor) runs it: formula columns whose
	/// arguments are all values, and that are no server-side functions, are computed before the query is sent.
	/// Here the calls are checked the same way, and a formula that can be computed is reported, since no
	/// evaluator is built; the statement is left unchanged. Delete this part when the file comes in.</summary>
	internal partial class FormulaEvaluationModifier
	{
		private readonly BaseDataConnection connection;

		public FormulaEvaluationModifier(BaseDataConnection c) { connection = c; }

		public bool Modify(SqlParser parser)
		{
			SqlStatement st = parser.GetStatement();
			if (st == null) return false;
			foreach (SqlColumn column in st.GetColumns())
			{
				SqlFormulaColumn formula = column as SqlFormulaColumn;
				if (formula == null || connection.GetFunctionResolver().IsServerSideFunction(st.GetTableName(), formula.GetColumnName())) continue;
				bool values = true;
				foreach (SqlExpression a in formula.GetParameters()) values &= a is SqlValueExpression;
				if (values) connection.LogMessage("Formula " + formula.GetColumnName() + " is left to the source: no formula evaluator in this build.", 3);
			}
			return false;
		}
	}

	/// <summary>Resolves a statement against its connection before the columns are read: the table named through
	/// a catalog or schema of this connection is named by its own name. Returns whether the statement changed.</summary>
	internal class StatementModifier
	{
		private readonly BaseDataConnection connection;

		public StatementModifier(BaseDataConnection connection) { this.connection = connection; }

		public bool Modify(SqlParser parser)
		{
			SqlTable table = parser.GetStatement() == null ? null : parser.GetStatement().GetTable();
			if (table == null) return false;
			bool changed = false;
			if (table.Catalog != null && string.Equals(table.Catalog, connection.GetCatalogName(), StringComparison.OrdinalIgnoreCase)) { table.Catalog = null; changed = true; }
			if (table.Schema != null && string.Equals(table.Schema, connection.GetSchemaName(), StringComparison.OrdinalIgnoreCase)) { table.Schema = null; changed = true; }
			return changed;
		}
	}

	/// <summary>Checks a statement's columns against its table's (when they could be read): a column the table
	/// does not have is an error before anything is sent. Returns false: the statement is not changed.</summary>
	internal class ColumnResolver
	{
		private readonly ColumnInfo[] columns;

		public ColumnResolver(ColumnInfo[] columns) { this.columns = columns; }

		public bool Modify(SqlParser parser)
		{
			if (columns == null || columns.Length == 0 || parser.GetStatement() == null) return false;
			foreach (SqlColumn c in parser.GetStatement().GetColumns())
				if (c is SqlGeneralColumn) Find(c.GetColumnName(), parser);
			return false;
		}

		private void Find(string name, SqlParser parser)
		{
			foreach (ColumnInfo info in columns)
				if (string.Equals(info.GetColumnName(), name, StringComparison.OrdinalIgnoreCase)) return;
			throw new CacheException("ColumnNotFound", "The column " + name + " does not exist in " + parser.GetStatement().GetTableName() + ".");
		}
	}

	/// <summary>Checks a select list: it is not empty and names each column.</summary>
	internal static class ColumnValidator
	{
		public static void C(List<SqlColumn> columns)
		{
			if (columns == null || columns.Count == 0) throw new CacheException("SelectStatement", "The select list is empty.");
			foreach (SqlColumn c in columns)
				if (string.IsNullOrEmpty(c.GetColumnName())) throw new CacheException("SelectStatement", "A column of the select list has no name.");
		}
	}

	/// <summary>Expands SELECT *.</summary>
	internal static partial class QueryRewriter
	{
		/// <summary>The statement with * replaced by the columns of its table (those the statement's connection
		/// lists, hidden ones left out); the same parser when there is no * or the table has no columns.</summary>
		public static SqlParser U(SqlParser parser, DataStatementBase statement)
		{
			SqlQueryStatement select = parser.GetSelect();
			if (select == null || select.GetTable() == null) return parser;
			SqlTable table = select.GetTable();
			return Expand(parser, statement.GetContext().GetColumns(table.GetCatalog(), table.GetSchema(), table.GetName()));
		}

		private static SqlParser Expand(SqlParser parser, ColumnInfo[] columns)
		{
			SqlQueryStatement select = parser.GetSelect();
			bool star = false;
			foreach (SqlColumn c in select.GetColumns()) star |= c is SqlWildcardColumn;
			if (!star || columns == null || columns.Length == 0) return parser;
			SqlCollection<SqlColumn> expanded = new SqlCollection<SqlColumn>();
			foreach (SqlColumn c in select.GetColumns())
			{
				if (!(c is SqlWildcardColumn)) { expanded.Add(c); continue; }
				foreach (ColumnInfo info in columns)
					if (!info.GetIsHidden()) expanded.Add(new SqlGeneralColumn(info.GetColumnName()));
			}
			SqlBuilder builder = SqlBuilder.CreateBuilder();
			builder.SetStatement(select);
			string text = builder.Build();
			string list = builder.BuildColumns(select.GetColumns());
			int at = text.IndexOf(list, StringComparison.Ordinal);
			return SqlParser.Parse(text.Substring(0, at) + builder.BuildColumns(expanded) + text.Substring(at + list.Length));
		}
	}

	/// <summary>Which columns of a statement the query column binder fills: the mode ("Disable": bind from the
	/// statement's names alone, for a query that reads no table) and the columns of the statement's tables.</summary>
	internal partial class QueryColumnBinder
	{
		private readonly BaseDataConnection connection;
		internal string Mode;
		internal CacheDictionary<string, ColumnInfoList> Tables;

		public QueryColumnBinder(BaseDataConnection connection) { this.connection = connection; }

		/// <summary>The binding mode.</summary>
		public void I(string mode) { Mode = mode; }

		/// <summary>The columns of the statement's tables by lower-case name (from the cache given, else read
		/// through the connection), unless the mode is "Disable".</summary>
		public void F(SqlParser parser, CacheDictionary<string, ColumnInfoList> cache)
		{
			Tables = cache ?? new CacheDictionary<string, ColumnInfoList>();
			if (StringHelper.EqualsIgnoreCase(Mode, "Disable")) return;
			foreach (SqlTable t in SqlUtilities.GetSourceTables(parser.GetStatement()))
			{
				string key = t.GetName().ToLower();
				if (Tables.ContainsKey(key)) continue;
				ColumnInfo[] columns = connection.GetColumns(t.GetCatalog(), t.GetSchema(), t.GetName());
				if (columns != null) Tables.Put(key, new ColumnInfoList(columns));
			}
		}

		/// <summary>The table's column of that name, else null.</summary>
		internal ColumnInfo Find(string table, string column)
		{
			if (Tables == null || table == null || !Tables.ContainsKey(table.ToLower())) return null;
			foreach (ColumnInfo c in Tables.Get(table.ToLower()).ToArray())
				if (string.Equals(c.GetColumnName(), column, StringComparison.OrdinalIgnoreCase)) return c;
			return null;
		}
	}

	/// <summary>Binds each column of a statement to its metadata: a table's column as the table describes it,
	/// any other (a value, a function, a column no table describes) as a string column under its name.</summary>
	internal class ColumnAliasVisitor : ISqlQueryVisitor
	{
		private readonly BaseDataConnection connection;
		private readonly QueryColumnBinder binder;
		private readonly string catalog, schema, table;
		private readonly CacheDictionary<string, ColumnInfoList> columns;

		public ColumnAliasVisitor(BaseDataConnection connection, QueryColumnBinder binder, string catalog, string schema, string table, CacheDictionary<string, ColumnInfoList> columns)
		{
			this.connection = connection; this.binder = binder; this.catalog = catalog; this.schema = schema; this.table = table; this.columns = columns;
		}

		public void Visit(SqlTable t) { }
		public void Visit(SqlStatement stmt) { }
		public void Visit(SqlConditionNode criteria) { }

		public void Visit(SqlColumn column)
		{
			if (column.GetMetadata() != null) return;
			ColumnInfo info = binder == null ? null : binder.Find(table, column.GetColumnName());
			if (info == null && columns != null && table != null && columns.ContainsKey(table.ToLower()))
				foreach (ColumnInfo c in columns.Get(table.ToLower()).ToArray())
					if (string.Equals(c.GetColumnName(), column.GetColumnName(), StringComparison.OrdinalIgnoreCase)) info = c;
			if (info == null) info = new ColumnInfo(column.GetColumnName(), column.GetAlias()) { TableName = table, CatalogName = catalog, SchemaName = schema };
			column.SetMetadata(new SqlColumnMeta(info));
		}

		/// <summary>A statement whose select list is the columns given (a result's schema), for binding.</summary>
		public static SqlParser C(ColumnInfoList list) { return C(list.ToArray()); }

		public static SqlParser C(ColumnInfo[] described)
		{
			SqlQueryStatement select = new SqlQueryStatement();
			select.Table = new SqlTable(described.Length > 0 && described[0].GetTableName() != null ? described[0].GetTableName() : "");
			foreach (ColumnInfo c in described)
			{
				SqlGeneralColumn column = new SqlGeneralColumn(c.GetColumnName());
				column.SetMetadata(new SqlColumnMeta(c));
				select.GetColumns().Add(column);
			}
			return new SqlParser(null, select, StatementType.SELECT);
		}
	}

	/// <summary>Which selects are not teed into the cache database: those with a function in the select list
	/// (aggregates and computed values are no table rows).</summary>
	internal partial class ExpressionParser
	{
		public static bool X(SqlSelectStatement select)
		{
			foreach (SqlColumn c in select.GetColumns()) if (c is SqlFormulaColumn) return true;
			return false;
		}
	}

	/// <summary>A result shown through a statement's columns: the values of the result, described by the
	/// metadata bound to the statement's columns where the result has as many columns (else its own).</summary>
	internal class PagingResultSet : IResultSet
	{
		private readonly IResultSet inner;
		private readonly SqlStatement statement;
		private readonly BaseDataConnection connection;

		public PagingResultSet(IResultSet inner, SqlStatement statement, BaseDataConnection connection) : this(inner, statement, connection, false) { }

		/// <param name="aliased">The statement's columns carry the aliases of the caller's statement.</param>
		public PagingResultSet(IResultSet inner, SqlStatement statement, BaseDataConnection connection, bool aliased)
		{
			this.inner = inner; this.statement = statement; this.connection = connection;
		}

		public bool Previous() { return inner.Previous(); }
		public bool Next() { return inner.Next(); }
		public bool Absolute(int row) { return inner.Absolute(row); }
		public void Close() { inner.Close(); }
		public object GetValue(int colIndex) { return inner.GetValue(colIndex); }
		public object GetValue(int colIndex, int dataType) { return inner.GetValue(colIndex, dataType); }
		public int GetColumnCount() { return inner.GetColumnCount(); }
		public int GetRowsAffected() { return inner.GetRowsAffected(); }
		public void AddNextPageWatcher(INextPageWatcher watcher) { inner.AddNextPageWatcher(watcher); }

		public ColumnInfo[] GetMetadata()
		{
			ColumnInfo[] own = inner.GetMetadata();
			SqlCollection<SqlColumn> columns = statement == null ? null : statement.GetColumns();
			if (columns == null || own == null || columns.Count != own.Length) return own;
			ColumnInfo[] result = new ColumnInfo[own.Length];
			for (int i = 0; i < own.Length; i++)
			{
				SqlColumnMeta meta = columns[i].GetMetadata();
				result[i] = meta == null ? own[i] : new ColumnInfo(i, meta.Info);
			}
			return result;
		}
	}
}

namespace EvdeFen.Sql
{
	/// <summary>Helpers over a statement's tables.</summary>
	public static partial class SqlUtilities
	{
		/// <summary>Each column qualified with a table (table.column) names a table of the statement.</summary>
		public static void CheckTableReference(SqlQueryStatement select)
		{
			foreach (SqlColumn c in select.GetColumns())
			{
				SqlTable t = c.GetTable();
				if (t == null) continue;
				bool found = false;
				foreach (SqlTable s in GetSourceTables(select))
					found |= string.Equals(s.GetValidName(), t.GetName(), StringComparison.OrdinalIgnoreCase) || string.Equals(s.GetName(), t.GetName(), StringComparison.OrdinalIgnoreCase);
				if (!found) throw new OAuthClient.CacheException("SelectStatement", "The table " + t.GetName() + " of the column " + c.GetColumnName() + " is not in the statement.");
			}
		}

		/// <summary>The tables the statement reads: its table and the joined tables.</summary>
		public static SqlCollection<SqlTable> GetSourceTables(SqlStatement statement)
		{
			SqlCollection<SqlTable> tables = new SqlCollection<SqlTable>();
			if (statement == null) return tables;
			if (statement.GetTable() != null && !string.IsNullOrEmpty(statement.GetTable().GetName())) tables.Add(statement.GetTable());
			SqlQueryStatement select = statement as SqlQueryStatement;
			if (select != null)
				foreach (SqlJoin join in select.GetJoins()) if (join.GetTable() != null) tables.Add(join.GetTable());
			return tables;
		}
	}

	/// <summary>The metadata bound to a statement's column.</summary>
	public partial class SqlColumnMeta
	{
		public SqlColumnMeta(ColumnInfo info) : this(info, info == null ? null : info.GetColumnName()) { }
		public ColumnInfo Info { get { return GetInfo(); } }
	}

	public partial class SqlFormulaColumn
	{
		/// <summary>A function call under an alias (statements give columns no aliases: the name stands).</summary>
		public SqlFormulaColumn(string function, string alias, List<SqlExpression> parameters) : this(function, parameters) { }
	}

	public partial class SqlStatement
	{
		/// <summary>The WHERE criteria of a SELECT, else null.</summary>
		public SqlConditionNode GetCriteria() { SqlQueryStatement select = this as SqlQueryStatement; return select == null ? null : select.Criteria; }
	}

	public partial class SqlSelectStatement
	{
		public void SetColumns(SqlCollection<SqlColumn> columns) { GetColumns().Clear(); GetColumns().AddRange(columns); }
		public void SetTable(SqlTable table) { Table = table; }
	}
}
