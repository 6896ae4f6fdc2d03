// The members and types that MetadataDataAccess (the connection's own system tables, sys_*) calls: the rows
// and column descriptions it builds (RowFactory, ResultRow.SetValue, ColumnInfoFactory.Create), the table
// of connection properties (FeatureFlags.CreateConnectionPropertyTable, RowTableBuilder), the engine's SQL
// features, the LIKE filter, the parsing of a column's reference ("FK = Table.Column"), a condition's value
// without a row, and the binding of a statement's columns to the table's columns (QueryColumnBinder,
// ColumnAliasVisitor, SqlColumnMeta) that a QueryResultSet reads its columns from.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.CData.QuickBooksOnline;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using EvdeFen.Sql;
using OAuthClient;

namespace OAuthClient
{
	/// <summary>Where a statement on a system table leaves the data-access chain for MetadataDataAccess, as
	/// BaseDataConnection.GetColumns chooses it for their columns (ColumnInfoFactory.k).</summary>
	internal partial class MetadataDataAccess
	{
		/// <summary>Whether a statement is a SELECT on one of the system tables (sys_tables, sys_tablecolumns...).</summary>
		public static bool Serves(SQLQuery query)
		{
			SqlParser parser = query == null ? null : query.GetQuery();
			SqlQueryStatement select = parser == null ? null : parser.GetSelect();
			return select != null && !StringHelper.IsNullOrEmpty(select.GetTableName()) && ColumnInfoFactory.k(ColumnInfoFactory.L(select.GetTableName()));
		}

		/// <summary>The data access that runs a statement on a system table: a MetadataDataAccess on the connection
		/// whose parent is the asking layer (so that it finds the statement above it); null for any other statement,
		/// which the chain runs on.</summary>
		public static IDataAccess ForStatement(SQLQuery query, IDataConnection connection, IDataNode parent)
		{
			if (!Serves(query)) return null;
			MetadataDataAccess data = new MetadataDataAccess();
			data.SetConnection(connection);
			data.SetParent(parent);
			return data;
		}
	}

	public partial class ParameterList<T>
	{
		/// <summary>The values as an array; the element type is T's.</summary>
		public T[] ToArray(Type elementType) { return ToArray(); }
		/// <summary>The number of values.</summary>
		public int Size() { return base.Count; }
		/// <summary>The value at index.</summary>
		public T ItemAt(int index) { return this[index]; }
	}

	/// <summary>Makes the rows a data access returns.</summary>
	static partial class RowFactory
	{
		/// <summary>A row with no values.</summary>
		public static ResultRow CreateRow() { return new ResultRow(); }

		/// <summary>A row with the same values as another (every value of every name), which can be changed
		/// without changing the other.</summary>
		public static ResultRow CopyRow(ResultRow row)
		{
			ResultRow copy = new ResultRow();
			foreach (string name in row.Names().ToList())
				for (int i = 0; i < row.GetCount(name); i++)
				{
					if (i == 0) copy.SetValue(name, row.GetValueAt(name, 0));
					else copy.Add(name, row.GetValueAt(name, i));
				}
			return copy;
		}
	}

	static partial class ColumnInfoFactory
	{
		/// <summary>The description of a column that a data access serves itself: where it is, its name, size
		/// (as text), position and type name ("string", "int", "short", "long", "boolean", "timestamp"), whether
		/// it is the key and whether it may be null, its default value, the name of its key and the key's child
		/// and parent columns (a reference to another table's column, "Table.Column"), whether it is computed,
		/// the type's name at the source, and whether it is a part of a composite key. Empty texts mean none.</summary>
		public static ColumnInfo Create(string catalog, string schema, string table, string name, string size, int ordinal, string typeName,
			bool isKey, bool isNullable, string defaultValue, string keyName, string keyRefChild, string keyRefParent, bool isCalculated, string sourceTypeName, bool keySequence)
		{
			string definitionType = DefinitionTypeName(typeName);
			int columnSize;
			if (!int.TryParse(size, NumberStyles.Integer, CultureInfo.InvariantCulture, out columnSize)) columnSize = -1;
			ProviderParameter extra = new ProviderParameter();
			if (!string.IsNullOrEmpty(defaultValue)) extra.Put("default", defaultValue);
			if (!string.IsNullOrEmpty(keyName)) extra.Put("keyname", keyName);
			if (!string.IsNullOrEmpty(keyRefChild)) extra.Put("keyrefchild", keyRefChild);
			if (!string.IsNullOrEmpty(sourceTypeName)) extra.Put("sourcetypename", sourceTypeName);
			if (keySequence) extra.Put("keyseq", "true");
			ColumnInfo column = new ColumnInfo(ordinal, "[" + table + "][" + name + "]", catalog, schema, table, name, Definitions.ParseTypeCode(definitionType), columnSize, -1, -1, definitionType,
				isCalculated, false, false, isNullable, true, isKey, false, null, string.IsNullOrEmpty(keyRefParent) ? null : keyRefParent, extra);
			column.DataTypeName = typeName ?? "string";
			return column;
		}

		/// <summary>The definition files' type name (bool, datetime, int, string) of a system table's type name.</summary>
		private static string DefinitionTypeName(string typeName)
		{
			switch ((typeName ?? "string").ToLowerInvariant())
			{
				case "boolean": case "bool": return "bool";
				case "short": case "int": case "long": return "int";
				case "timestamp": case "datetime": return "datetime";
				case "date": return "date";
				case "decimal": case "double": case "float": return "decimal";
				default: return "string";
			}
		}

		/// <summary>The pseudo columns the PseudoColumns connection property declares for a table: pairs
		/// "Table=Column" separated by ',' or ';', where "*" as the table names every table.</summary>
		public static ParameterList<PseudoColumnInfo> ParsePseudoColumns(string pseudoColumns, string table)
		{
			ParameterList<PseudoColumnInfo> list = new ParameterList<PseudoColumnInfo>();
			if (string.IsNullOrEmpty(pseudoColumns)) return list;
			foreach (string pair in pseudoColumns.Split(new[] { ',', ';' }, StringSplitOptions.RemoveEmptyEntries))
			{
				int eq = pair.IndexOf('=');
				if (eq < 0) continue;
				string forTable = L(pair.Substring(0, eq));
				string column = L(pair.Substring(eq + 1));
				if (column.Length > 0 && (forTable == "*" || StringHelper.EqualsIgnoreCase(forTable, L(table))))
					list.Add(new PseudoColumnInfo(column));
			}
			return list;
		}

		/// <summary>Whether the list holds a pseudo column of that name, or "*" (every pseudo column).</summary>
		public static bool ContainsColumn(ParameterList<PseudoColumnInfo> list, string name)
		{
			return I(list, name) || I(list, "*");
		}
	}

	static partial class CacheErrors
	{
		/// <summary>A message without arguments.</summary>
		public static string Format(string format) { return Format(format, new object[0]); }
		/// <summary>A message with one argument ({0}).</summary>
		public static string Format(string format, object arg) { return Format(format, new object[] { arg }); }
	}

	static partial class StringHelper
	{
		/// <summary>A value as text (invariant culture), or null.</summary>
		public static string AsString(object value) { return value == null ? null : Convert.ToString(value, CultureInfo.InvariantCulture); }

		/// <summary>The pattern LikeMatcher matches for a LIKE pattern: % any text, _ any one character, the rest
		/// as it is; the whole value must match.</summary>
		public static string PrepareLikePattern(string pattern)
		{
			StringBuilder regex = new StringBuilder("^");
			foreach (char c in pattern ?? "")
			{
				if (c == '%') regex.Append(".*");
				else if (c == '_') regex.Append('.');
				else regex.Append(Regex.Escape(c.ToString()));
			}
			return regex.Append('$').ToString();
		}
	}

	/// <summary>Matches a value against a pattern made by StringHelper.PrepareLikePattern, ignoring case.</summary>
	static class LikeMatcher
	{
		public static bool IsMatch(string value, string pattern)
		{
			return value != null && Regex.IsMatch(value, pattern, RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
		}
	}

	partial class ExceptionMessage
	{
		/// <summary>The message of an exception.</summary>
		public static string GetMessage(Exception e) { return e == null ? null : e.Message; }
	}

	/// <summary>What the provider's SQL engine supports, as sys_sqlinfo reports it, and the table of connection
	/// properties that sys_connection_props lists.</summary>
	static class FeatureFlags
	{
		/// <summary>The features the engine runs itself, beyond a SELECT of columns with WHERE and ORDER BY: none
		/// of aggregates (aggs, count), GROUP BY (groupby...), subqueries; joins when the provider's options say
		/// so (IsJoinSupport).</summary>
		private static readonly string[] EngineFeatures = new string[0];

		/// <summary>The operators of a WHERE clause that the statements' parser reads (SqlParser).</summary>
		private static readonly string[] Operators = { "=", "!=", "<>", "<", "<=", ">", ">=", "LIKE", "IS NULL", "IS NOT NULL", "AND", "OR", "NOT" };

		public static bool IsSupported(string feature)
		{
			if (StringHelper.EqualsIgnoreCase(feature, "joins")) return OnlineOperations.OptionBuilder.GetConfigAsBoolean(DbOptions.IsJoinSupport, false);
			return EngineFeatures.Any(f => StringHelper.EqualsIgnoreCase(f, feature));
		}

		public static string[] GetOperators() { return (string[])Operators.Clone(); }

		/// <summary>The connection properties, a row each with the columns Name, ShortDescription, Type, Values,
		/// Default, Category, Required, Value, IsSessionProperty and PropertyName (the name as the connection
		/// keeps it: lower case without spaces); from the properties of the connection string builder that
		/// have a category, Value empty.</summary>
		public static RowTableBuilder CreateConnectionPropertyTable()
		{
			RowTableBuilder table = new RowTableBuilder(new[] { "Name", "ShortDescription", "Type", "Values", "Default", "Category", "Required", "Value", "IsSessionProperty", "PropertyName" });
			foreach (PropertyInfo p in typeof(QuickBooksOnlineConnectionStringBuilder).GetProperties(BindingFlags.Public | BindingFlags.Instance))
			{
				CategoryAttribute category = (CategoryAttribute)Attribute.GetCustomAttribute(p, typeof(CategoryAttribute));
				if (category == null) continue;
				DescriptionAttribute description = (DescriptionAttribute)Attribute.GetCustomAttribute(p, typeof(DescriptionAttribute));
				DefaultValueAttribute defaultValue = (DefaultValueAttribute)Attribute.GetCustomAttribute(p, typeof(DefaultValueAttribute));
				CandidateValueAttribute candidates = (CandidateValueAttribute)Attribute.GetCustomAttribute(p, typeof(CandidateValueAttribute));
				string type = p.PropertyType == typeof(bool) ? "bool" : (p.PropertyType == typeof(int) ? "int" : "string");
				string defaultText = defaultValue == null || defaultValue.Value == null ? "" : (defaultValue.Value is bool ? ((bool)defaultValue.Value ? "true" : "false") : Convert.ToString(defaultValue.Value, CultureInfo.InvariantCulture));
				table.AddRow(new[]
				{
					p.Name, description == null ? "" : description.Description, type, candidates == null ? "" : string.Join(",", candidates.Values),
					defaultText, category.Category, "false", "", "False", p.Name.ToLowerInvariant()
				}, RowTableBuilder.DefaultRowMode);
			}
			return table;
		}
	}

	/// <summary>A table of rows with named columns, sorted by its last column (the key, e.g. PropertyName).</summary>
	class RowTableBuilder : ColumnListBase<ResultRow>
	{
		/// <summary>AddRow's mode: the values fill the columns in order; a missing value leaves its column unset.</summary>
		public const int DefaultRowMode = 0;

		private readonly string[] columns;

		public RowTableBuilder(string[] columns) : base(new ResultRow[0]) { this.columns = columns; }

		public void AddRow(string[] values, int mode)
		{
			if (mode != DefaultRowMode) throw new ArgumentOutOfRangeException("mode");
			ResultRow row = RowFactory.CreateRow();
			for (int i = 0; i < columns.Length && i < values.Length; i++) row.SetValue(columns[i], values[i]);
			Add(row);
			InvalidateIndex();
		}

		public override int CompareItems(ResultRow a, ResultRow b) { return CompareNames(GetItemName(a), GetItemName(b)); }

		protected internal override string GetItemName(ResultRow row) { return row.GetValue(columns[columns.Length - 1]); }
	}

	/// <summary>Reads the expressions of a column's reference and other short expressions.</summary>
	static partial class ExpressionParser
	{
		/// <summary>Whether an expression is a parameter (@name) of the statement.</summary>
		public static bool IsParameter(SqlExpression expression)
		{
			return expression is SqlValueExpression && ((SqlValueExpression)expression).GetParameterName() != null;
		}

		/// <summary>One expression from the tokenizer: "(a, b, ...)" a list, "(a)" the expression a, "left op right" a
		/// comparison, else an operand: a literal, a parameter (added to the statement's parameters) or a column,
		/// qualified "Table.Column" (or "Catalog.Schema.Table.Column").</summary>
		public static SqlExpression ParseExpression(SqlTokenizer tokenizer, SqlStatement statement)
		{
			SqlExpression left;
			if (tokenizer.Peek() == "(")
			{
				tokenizer.Next();
				List<SqlExpression> items = new List<SqlExpression>();
				while (true)
				{
					items.Add(ParseExpression(tokenizer, statement));
					string t = tokenizer.Next();
					if (t == ")") break;
					if (t != ",") throw new FormatException("Expected , or ) but found '" + t + "' in " + tokenizer.Text);
				}
				left = items.Count == 1 ? items[0] : new SqlExpressionList(items.ToArray());
			}
			else left = ParseOperand(tokenizer, statement);
			ComparisonType op = Operator(tokenizer.Peek());
			if (op == ComparisonType.NONE) return left;
			tokenizer.Next();
			return new SqlCriteria(left, op, ParseExpression(tokenizer, statement));
		}

		private static ComparisonType Operator(string token)
		{
			switch (token == null ? "" : token.ToUpperInvariant())
			{
				case "=": return ComparisonType.EQUAL;
				case "!=": case "<>": return ComparisonType.NOT_EQUAL;
				case "<": return ComparisonType.SMALLER;
				case "<=": return ComparisonType.SMALLER_EQUAL;
				case ">": return ComparisonType.BIGGER;
				case ">=": return ComparisonType.BIGGER_EQUAL;
				case "LIKE": return ComparisonType.LIKE;
				default: return ComparisonType.NONE;
			}
		}

		private static SqlExpression ParseOperand(SqlTokenizer tokenizer, SqlStatement statement)
		{
			string t = tokenizer.Next();
			if (t.StartsWith("'")) return new SqlValueExpression(new SqlValue(t.Substring(1)));
			if (t.StartsWith("@") || t.StartsWith(":"))
			{
				SqlValueExpression parameter = new SqlValueExpression(t.Substring(1), true);
				if (statement != null) statement.GetParameterList().Add(parameter);
				return parameter;
			}
			decimal number;
			if (decimal.TryParse(t, NumberStyles.Number, CultureInfo.InvariantCulture, out number)) return new SqlValueExpression(new SqlValue(number));
			if (string.Equals(t, "NULL", StringComparison.OrdinalIgnoreCase)) return new SqlValueExpression(new SqlValue(null));
			if (t == ")" || t == "," || Operator(t) != ComparisonType.NONE) throw new FormatException("Unexpected '" + t + "' in " + tokenizer.Text);
			List<string> parts = new List<string> { SqlTokenizer.Unquote(t) };
			while (tokenizer.Peek() == ".") { tokenizer.Next(); parts.Add(SqlTokenizer.Unquote(tokenizer.Next())); }
			SqlGeneralColumn column = new SqlGeneralColumn(parts[parts.Count - 1]);
			if (parts.Count > 1)
			{
				string tableName = parts[parts.Count - 2];
				column.Table = new SqlTable(parts.Count > 3 ? parts[parts.Count - 4] : null, parts.Count > 2 ? parts[parts.Count - 3] : null, tableName);
			}
			return column;
		}
	}

	/// <summary>Splits an expression's text into tokens: names ([quoted] or plain), 'strings' (kept with their
	/// opening quote), numbers, @parameters, the operators = != &lt;&gt; &lt; &lt;= &gt; &gt;=, and ( ) , . each alone.</summary>
	class SqlTokenizer
	{
		private readonly List<string> tokens = new List<string>();
		private int pos;

		public SqlTokenizer(string text)
		{
			Text = text ?? "";
			string s = Text;
			int i = 0;
			while (i < s.Length)
			{
				char c = s[i];
				if (char.IsWhiteSpace(c)) { i++; continue; }
				if (c == '\'')
				{
					StringBuilder value = new StringBuilder("'");
					i++;
					while (true)
					{
						if (i >= s.Length) throw new FormatException("Unterminated string in " + Text);
						if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') { value.Append('\''); i += 2; continue; } i++; break; }
						value.Append(s[i++]);
					}
					tokens.Add(value.ToString());
					continue;
				}
				if (c == '[' || c == '"' || c == '`')
				{
					char close = c == '[' ? ']' : c;
					int end = s.IndexOf(close, i + 1);
					if (end < 0) throw new FormatException("Unterminated name in " + Text);
					tokens.Add(s.Substring(i, end - i + 1));
					i = end + 1;
					continue;
				}
				if (char.IsDigit(c) || (c == '-' && i + 1 < s.Length && char.IsDigit(s[i + 1])))
				{
					// A number: digits with at most one decimal point between digits.
					int start = i++;
					bool point = false;
					while (i < s.Length && (char.IsDigit(s[i]) || (!point && s[i] == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1]))))
					{
						if (s[i] == '.') point = true;
						i++;
					}
					tokens.Add(s.Substring(start, i - start));
					continue;
				}
				if (char.IsLetter(c) || c == '_' || c == '@' || c == ':')
				{
					int start = i++;
					while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_')) i++;
					tokens.Add(s.Substring(start, i - start));
					continue;
				}
				if ((c == '<' || c == '>' || c == '!') && i + 1 < s.Length && (s[i + 1] == '=' || (c == '<' && s[i + 1] == '>')))
				{
					tokens.Add(s.Substring(i, 2));
					i += 2;
					continue;
				}
				tokens.Add(c.ToString());
				i++;
			}
		}

		/// <summary>The text the tokens were read from.</summary>
		public string Text { get; private set; }

		/// <summary>The next token, without reading it; null at the end.</summary>
		public string Peek() { return pos < tokens.Count ? tokens[pos] : null; }

		/// <summary>Reads the next token.</summary>
		public string Next()
		{
			if (pos >= tokens.Count) throw new FormatException("Unexpected end of " + Text);
			return tokens[pos++];
		}

		/// <summary>A name without the quotes of a quoted identifier ([name], "name" or `name`).</summary>
		public static string Unquote(string name) { return ColumnInfoFactory.L(name); }
	}

	/// <summary>Binds the columns of a SELECT to the columns of its table: a * becomes the table's columns in
	/// order, and each column of the table gets the table's description of it (SqlColumn.GetMetadata).</summary>
	partial class QueryColumnBinder
	{
		/// <summary>The description of a column of the table, by name or alias (ignoring case), else null.</summary>
		internal static ColumnInfo FindColumn(ColumnInfoList columns, string name)
		{
			if (columns == null || name == null) return null;
			for (int i = 0; i < columns.Count(); i++)
			{
				ColumnInfo c = columns.GetColumn(i);
				if (StringHelper.EqualsIgnoreCase(c.GetColumnName(), name) || StringHelper.EqualsIgnoreCase(c.GetColumnAlias(), name)) return c;
			}
			return null;
		}

		/// <summary>Binds the statement's columns to the columns of its table, found under its name in lower case.
		/// A column the table does not have is an error.</summary>
		public void Bind(SqlParser parser, CacheDictionary<string, ColumnInfoList> tables)
		{
			SqlStatement statement = parser.GetStatement();
			string tableName = statement.GetTableName();
			if (string.IsNullOrEmpty(tableName) || !tables.ContainsKey(tableName.ToLower())) return;
			ColumnInfoList columns = tables.Get(tableName.ToLower());
			List<SqlColumn> list = statement.GetColumns();
			for (int i = 0; i < list.Count; i++)
			{
				if (!(list[i] is SqlWildcardColumn)) continue;
				list.RemoveAt(i);
				for (int j = 0; j < columns.Count(); j++, i++)
				{
					SqlGeneralColumn expanded = new SqlGeneralColumn(columns.GetColumn(j).GetColumnName());
					expanded.SetMetadata(new SqlColumnMeta(columns.GetColumn(j)));
					list.Insert(i, expanded);
				}
				i--;
			}
			foreach (SqlColumn column in list)
			{
				if (column.GetMetadata() != null || !(column is SqlGeneralColumn)) continue;
				ColumnInfo info = FindColumn(columns, column.GetColumnName());
				if (info == null) throw CacheErrors.Q("MetadataSchemaMgr", "Unrecognized column [{0}] in query for table [{1}].", new object[] { column.GetColumnName(), tableName });
				column.SetMetadata(new SqlColumnMeta(info));
			}
		}
	}
}

namespace EvdeFen.Sql
{
	public abstract partial class SqlColumn
	{
		private SqlColumnMeta metadata;

		/// <summary>The description the column is bound to, or null before binding.</summary>
		public SqlColumnMeta GetMetadata() { return metadata; }
		public void SetMetadata(SqlColumnMeta value) { metadata = value; }
		/// <summary>The name of the table the column is qualified with, else null.</summary>
		public string GetTableName() { return Table == null ? null : Table.GetName(); }

		/// <summary>A column equals a name (a string) that is its name, ignoring case; else only itself.</summary>
		public override bool Equals(object obj)
		{
			string name = obj as string;
			if (name != null) return string.Equals(GetColumnName(), name, StringComparison.OrdinalIgnoreCase);
			return ReferenceEquals(this, obj);
		}

		public override int GetHashCode() { return base.GetHashCode(); }
	}

	public partial class SqlStatement : ISqlElement
	{
		/// <summary>Visits the statement, its table, each of its columns and its WHERE condition.</summary>
		public void Accept(ISqlQueryVisitor visitor)
		{
			visitor.Visit(this);
			if (Table != null) visitor.Visit(Table);
			foreach (SqlColumn column in GetColumns().ToList()) visitor.Visit(column);
			SqlQueryStatement query = this as SqlQueryStatement;
			if (query != null && query.GetCriteria() != null) visitor.Visit(query.GetCriteria());
		}
	}

	public partial class SqlSelectStatement
	{
		/// <summary>A SELECT nested in another statement (a sub-query's outer statement), or in none (null).</summary>
		public SqlSelectStatement(SqlStatement outer) { Outer = outer; Type = StatementType.SELECT; }
		public SqlSelectStatement() : this(null) { }

		/// <summary>The statement this one is nested in, or null.</summary>
		public SqlStatement Outer { get; private set; }
	}

	public partial class QueryParameter
	{
		/// <summary>The value as text (dates as yyyy-MM-ddTHH:mm:ss, booleans as true/false), or null.</summary>
		public string GetValueAsString() { return new SqlValue(GetOriginalValue()).GetValueAsString(null); }
	}

	public partial class SqlCriteria
	{
		/// <summary>The operator as SQL writes it (=, &lt;&gt;, LIKE, IS NOT...), or null for none.</summary>
		public string GetOperatorAsString()
		{
			switch (GetOperator())
			{
				case ComparisonType.EQUAL: return "=";
				case ComparisonType.BIGGER_EQUAL: return ">=";
				case ComparisonType.BIGGER: return ">";
				case ComparisonType.SMALLER_EQUAL: return "<=";
				case ComparisonType.SMALLER: return "<";
				case ComparisonType.NOT_EQUAL: return "<>";
				case ComparisonType.IS_NOT: return "IS NOT";
				case ComparisonType.IS: return "IS";
				case ComparisonType.LIKE: return "LIKE";
				case ComparisonType.IN: return "IN";
				case ComparisonType.NOT_IN: return "NOT IN";
				default: return null;
			}
		}

		/// <summary>The name of the column on the left, without its table; null when the left is no column.</summary>
		public string GetResolvedLeftName()
		{
			SqlColumn column = GetLeft() as SqlColumn;
			return column == null ? null : column.GetColumnName();
		}
	}

	public abstract partial class SqlConditionNode
	{
		/// <summary>The condition's value without a row, in three-valued logic: true or false when its literals
		/// decide it (1 = 0 is false), else NULL (unknown: it names a column).</summary>
		public override SqlValue Evaluate()
		{
			bool? value = Decide(this);
			return new SqlValue(value.HasValue ? (object)value.Value : null);
		}

		private static bool? Decide(SqlExpression node)
		{
			if (node is SqlCondition)
			{
				SqlCondition c = (SqlCondition)node;
				bool? left = Decide(c.GetLeft()), right = Decide(c.GetRight());
				if (c.GetLogicOp() == SqlLogicalOperator.Or)
					return left == true || right == true ? true : (left == null || right == null ? (bool?)null : false);
				return left == false || right == false ? false : (left == null || right == null ? (bool?)null : true);
			}
			if (node is SqlConditionNot)
			{
				bool? inner = Decide(((SqlConditionNot)node).GetCondition());
				return inner.HasValue ? !inner.Value : (bool?)null;
			}
			SqlCriteria criteria = node as SqlCriteria;
			if (criteria == null) return null;
			object left2, right2;
			if (!Literal(criteria.GetLeft(), out left2)) return null;
			ComparisonType op = criteria.GetOperator();
			if (op == ComparisonType.IS) return left2 == null;
			if (op == ComparisonType.IS_NOT) return left2 != null;
			if (op == ComparisonType.FALSE) return false;
			if (!Literal(criteria.GetRight(), out right2) || left2 == null || right2 == null) return null;
			if (op == ComparisonType.LIKE)
				return LikeMatcher.IsMatch(Convert.ToString(left2, CultureInfo.InvariantCulture), StringHelper.PrepareLikePattern(Convert.ToString(right2, CultureInfo.InvariantCulture)));
			int cmp = Compare(left2, right2);
			switch (op)
			{
				case ComparisonType.EQUAL: return cmp == 0;
				case ComparisonType.NOT_EQUAL: return cmp != 0;
				case ComparisonType.SMALLER: return cmp < 0;
				case ComparisonType.SMALLER_EQUAL: return cmp <= 0;
				case ComparisonType.BIGGER: return cmp > 0;
				case ComparisonType.BIGGER_EQUAL: return cmp >= 0;
				default: return null;
			}
		}

		/// <summary>The value of a literal or bound parameter; false for anything else (a column, an unbound parameter).</summary>
		private static bool Literal(SqlExpression e, out object value)
		{
			value = null;
			if (!(e is SqlValueExpression)) return false;
			try { value = e.Evaluate().Value; return true; }
			catch (ArgumentException) { return false; }
		}

		private static int Compare(object a, object b)
		{
			if (IsNumber(a) && IsNumber(b)) return Convert.ToDecimal(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDecimal(b, CultureInfo.InvariantCulture));
			if (a is DateTime && b is DateTime) return ((DateTime)a).CompareTo((DateTime)b);
			if (a is bool && b is bool) return ((bool)a).CompareTo((bool)b);
			return string.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.OrdinalIgnoreCase);
		}

		private static bool IsNumber(object v)
		{
			TypeCode code = Type.GetTypeCode(v.GetType());
			return code >= TypeCode.SByte && code <= TypeCode.Decimal;
		}
	}

	public partial class SqlValue
	{
		/// <summary>A value equals another SqlValue of an equal value, or a plain value equal to its own
		/// (so a condition's value Equals(false) when it is false).</summary>
		public override bool Equals(object obj)
		{
			object other = obj is SqlValue ? ((SqlValue)obj).Value : obj;
			return Equals(Value, other);
		}

		public override int GetHashCode() { return Value == null ? 0 : Value.GetHashCode(); }
	}
}
