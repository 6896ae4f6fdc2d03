// The SQL parser and metadata types that SqlCommon.cs, QueryBuilder and the connection name, written
// from their callers: a parser for the statements the provider runs (SELECT columns FROM table [WHERE ...]
// [ORDER BY ...], EXEC[UTE] procedure [name = value, ...]) into the syntax tree QueryBuilder reads
// (SqlQueryStatement, SqlGeneralColumn, SqlCondition, SqlCriteria, SqlValueExpression...), the query and
// parameter holders, and the column, table and procedure descriptions read from the definition files.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using OAuthClient;

namespace OAuthClient
{
	/// <summary>A list of values in the order they were added.</summary>
	public partial class ParameterList<T> : List<T>
	{
		/// <summary>The number of values.</summary>
		public new int Count() { return base.Count; }
		public int N() { return base.Count; }
		public T Get(int index) { return this[index]; }
		public T Kt(int index) { return this[index]; }
		/// <summary>The values as an array; the element type is T's.</summary>
		public T[] y(Type elementType) { return ToArray(); }
		public ItemEnumerator<T> GetItems() { return new ItemEnumerator<T>(this); }
		public ItemEnumerator<T> GetItemEnumerator() { return GetItems(); }
		public ItemEnumerator<T> G() { return GetItems(); }
	}

	/// <summary>Walks a list's values: MoveNext, then Current.</summary>
	public class ItemEnumerator<T> : IDisposable
	{
		private List<T>.Enumerator inner;
		public ItemEnumerator(List<T> list) { inner = list.GetEnumerator(); }
		public bool MoveNext() { return inner.MoveNext(); }
		public T Current { get { return inner.Current; } }
		public void Dispose() { inner.Dispose(); }
	}
}

namespace EvdeFen.Sql
{
	public enum StatementType { SELECT, EXEC, INSERT, UPDATE, UPSERT, DELETE, GETDELETED, SP, UNPARSED }

	/// <summary>Provider-wide options keyed by DbOptions, as set by OnlineOperations.</summary>
	public partial class DbOption
	{
		internal readonly Dictionary<DbOptions, object> Values = new Dictionary<DbOptions, object>();
	}

	public partial class DbOptionBuilder
	{
		private readonly DbOption option = new DbOption();

		public void Config(DbOptions key, object value) { option.Values[key] = value; }

		public DbOption GetOption() { return option; }

		public bool GetConfigAsBoolean(DbOptions key, bool defaultValue)
		{
			object value;
			if (!option.Values.TryGetValue(key, out value) || value == null) return defaultValue;
			bool result;
			return value is bool ? (bool)value : (bool.TryParse(value.ToString(), out result) ? result : defaultValue);
		}
	}

	/// <summary>A column of a table or of a result: its name, types, flags and the extra information of its
	/// definition (path in the entity, and the "other:*" entries QueryBuilder reads: selectname, filtername,
	/// whereclause, orderby, countrycode).</summary>
	public partial class ColumnInfo
	{
		private readonly Dictionary<string, string> extra = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
		private readonly string name;
		private readonly string alias;

		public ColumnInfo(string name, string alias) { this.name = name; this.alias = alias ?? name; DataType = typeof(string); DataTypeCode = 16; DataTypeName = "string"; IsNullable = true; Ordinal = -1; }

		/// <summary>The .NET type of the column's values.</summary>
		public Type DataType { get; set; }
		/// <summary>The type code (3 bool, 5 date, 6 datetime, 7 decimal, 12 long, 16 string).</summary>
		public int DataTypeCode { get; set; }
		public string DataTypeName { get; set; }
		public bool IsKey { get; set; }
		public bool IsReadonly { get; set; }
		public bool IsHidden { get; set; }
		public bool IsNullable { get; set; }
		public bool IsDbGenerated { get; set; }
		public bool IsOwnedByDB { get; set; }
		public int Ordinal { get; set; }
		public string TableName { get; set; }
		public string CatalogName { get; set; }
		public string SchemaName { get; set; }

		public string GetColumnName() { return name; }
		public string GetAlias() { return alias; }
		public string GetColumnAlias() { return alias; }
		public int GetDataType() { return DataTypeCode; }
		public string GetDataTypeName() { return DataTypeName; }
		public bool GetIsKey() { return IsKey; }
		public bool GetIsReadonly() { return IsReadonly; }
		public bool GetIsHidden() { return IsHidden; }
		public bool GetIsNullable() { return IsNullable; }
		public bool GetIsDbGenerated() { return IsDbGenerated; }
		public bool GetIsOwnedByDB() { return IsOwnedByDB; }
		public int GetOrdinal() { return Ordinal; }
		public string GetTableName() { return TableName; }
		/// <summary>Statements give tables no aliases, so a column's table alias is its table's name.</summary>
		public string GetTableAlias() { return TableName; }
		public string GetCatalogName() { return CatalogName; }
		public string GetSchemaName() { return SchemaName; }
		public string GetExtraInfo(string key) { string v; return extra.TryGetValue(key, out v) ? v : null; }
		public void SetExtraInfo(string key, string value) { extra[key] = value; }
		public string[] ListExtraInfoNames() { return new List<string>(extra.Keys).ToArray(); }
	}
	public partial class TableInfo
	{
		public TableInfo(string name, string entity, string description) { Name = name; Entity = entity; Description = description; Columns = new List<ColumnInfo>(); }
		public string Name { get; private set; }
		/// <summary>The service's name for what the table lists (an entity, or a report).</summary>
		public string Entity { get; private set; }
		public string Description { get; private set; }
		public bool IsReport { get; set; }
		/// <summary>A report table's query parameters (name, value), in order.</summary>
		public List<KeyValuePair<string, string>> ReportParameters = new List<KeyValuePair<string, string>>();
		public List<ColumnInfo> Columns { get; private set; }
		public string GetName() { return Name; }
	}

	public partial class SpParameterInfo
	{
		public SpParameterInfo(string name, bool isOutput) { Name = name; IsOutput = isOutput; DataType = typeof(string); }
		public string Name { get; private set; }
		public bool IsOutput { get; private set; }
		public Type DataType { get; set; }
		public bool Required { get; set; }
		public string DefaultValue { get; set; }
		/// <summary>The name the service gives this input (a report's query parameter).</summary>
		public string ServiceName { get; set; }
	}

	public partial class SpInfo
	{
		public SpInfo(string name, string operation, string description) { Name = name; Operation = operation; Description = description; Parameters = new List<SpParameterInfo>(); }
		public string Name { get; private set; }
		/// <summary>What the procedure does: "oauth" (OAuthTokenOperation) or "onlinecreatereportschema" (ReportSchemaBuilder).</summary>
		public string Operation { get; private set; }
		public string Description { get; private set; }
		public string Report { get; set; }
		public List<SpParameterInfo> Parameters { get; private set; }
	}

	public partial class SchemaInfo
	{
		public SchemaInfo(string catalog, string schema) { Catalog = catalog; Schema = schema; }
		public string Catalog { get; private set; }
		public string Schema { get; private set; }
	}

	public partial class IndexInfo
	{
		public IndexInfo(string table, string column, bool primaryKey) { Table = table; Column = column; PrimaryKey = primaryKey; }
		public string Table { get; private set; }
		public string Column { get; private set; }
		public bool PrimaryKey { get; private set; }
	}

	/// <summary>A command's parameters by name (without the leading @).</summary>
	public partial class QueryParameterCollection
	{
		private readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
		/// <summary>The names in the order they were first added.</summary>
		private readonly List<string> order = new List<string>();

		public static string Normalize(string name) { return (name ?? "").TrimStart('@', ':', '?'); }
		public void Add(string name, object value) { string key = Normalize(name); if (!values.ContainsKey(key)) order.Add(key); values[key] = value; }
		public bool TryGet(string name, out object value) { return values.TryGetValue(Normalize(name), out value); }
		public int Count { get { return values.Count; } }
	}

	/// <summary>The text of a command and its parsed statement.</summary>
	public partial class SQLQuery
	{
		public SQLQuery(string text, bool storedProcedure) { Text = text; Parser = new SqlParser(text, storedProcedure); }
		public string Text { get; private set; }
		public SqlParser Parser { get; private set; }
	}

	/// <summary>A literal value of a statement, or a parameter's value.</summary>
	public partial class SqlValue
	{
		public SqlValue(object value) { Value = value is DBNull ? null : value; }
		public object Value { get; private set; }

		public SqlValueType GetValueType()
		{
			if (Value == null) return SqlValueType.NULL;
			if (Value is string) return SqlValueType.STRING;
			if (Value is bool) return SqlValueType.BOOLEAN;
			if (Value is DateTime) return SqlValueType.DATETIME;
			if (Value is byte[]) return SqlValueType.BINARY;
			return Value is IConvertible && Type.GetTypeCode(Value.GetType()) >= TypeCode.SByte && Type.GetTypeCode(Value.GetType()) <= TypeCode.Decimal ? SqlValueType.NUMBER : SqlValueType.UNKNOWN;
		}

		/// <summary>The value as text (dates as yyyy-MM-ddTHH:mm:ss, booleans as true/false), or defaultValue for NULL.</summary>
		public string GetValueAsString(string defaultValue)
		{
			if (Value == null) return defaultValue;
			if (Value is DateTime) return ((DateTime)Value).ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture);
			if (Value is bool) return (bool)Value ? "true" : "false";
			return Convert.ToString(Value, CultureInfo.InvariantCulture);
		}

		public override string ToString() { return Value == null ? "NULL" : Convert.ToString(Value, CultureInfo.InvariantCulture); }
	}

	/// <summary>A node of a statement's syntax tree.</summary>
	public abstract class SqlExpression
	{
		/// <summary>The node's value; only values and bound parameters have one without a row.</summary>
		public virtual SqlValue Evaluate() { throw new InvalidOperationException(GetType().Name + " has no value outside a row."); }
	}

	/// <summary>A literal, or a parameter (@name) whose value the command binds before it runs.</summary>
	public class SqlValueExpression : SqlExpression
	{
		private SqlValue value;
		private readonly string parameterName;

		public SqlValueExpression(SqlValue value) { this.value = value; }
		public SqlValueExpression(string parameterName, bool parameter) { this.parameterName = parameterName; }

		public string GetParameterName() { return parameterName; }
		/// <summary>Binds a parameter to its value (null when the command gives none).</summary>
		public void UpdateValue(SqlValue bound) { value = bound; }

		public override SqlValue Evaluate()
		{
			if (value == null) throw new ArgumentException("No value was given for the parameter " + parameterName + ".");
			return value;
		}
	}

	/// <summary>A parenthesised list of values, as the right side of IN.</summary>
	public class SqlExpressionList : SqlExpression
	{
		private readonly SqlExpression[] items;
		public SqlExpressionList(SqlExpression[] items) { this.items = items; }
		public SqlExpression[] GetExprList() { return items; }
	}

	/// <summary>A column of a select list or a column reference in a condition.</summary>
	public abstract partial class SqlColumn : SqlExpression
	{
		private readonly string name;
		protected SqlColumn(string name) { this.name = name; }
		public string GetColumnName() { return name; }
		/// <summary>The value assigned to the column by an INSERT or UPDATE; the parser reads neither, so null.</summary>
		public SqlExpression GetValueExpr() { return null; }
	}

	/// <summary>A plain column.</summary>
	public class SqlGeneralColumn : SqlColumn
	{
		public SqlGeneralColumn(string name) : base(name) { }
	}

	/// <summary>The * of a select list.</summary>
	public class SqlWildcardColumn : SqlColumn
	{
		public SqlWildcardColumn() : base("*") { }
	}

	/// <summary>A column computed by a function, name(arguments).</summary>
	public partial class SqlFormulaColumn : SqlColumn
	{
		private readonly List<SqlExpression> parameters;
		public SqlFormulaColumn(string function, List<SqlExpression> parameters) : base(function) { this.parameters = parameters; }
		public List<SqlExpression> GetParameters() { return parameters; }
	}

	public partial class SqlTable
	{
		public SqlTable(string name) { Name = name; }
		public string Name { get; private set; }
	}

	/// <summary>A WHERE condition: a logical operation, a NOT or a comparison.</summary>
	public abstract partial class SqlConditionNode : SqlExpression
	{
	}

	/// <summary>Two conditions joined by AND or OR.</summary>
	public partial class SqlCondition : SqlConditionNode
	{
		private readonly SqlConditionNode left, right;
		private readonly SqlLogicalOperator logicOp;
		public SqlCondition(SqlConditionNode left, SqlLogicalOperator logicOp, SqlConditionNode right) { this.left = left; this.logicOp = logicOp; this.right = right; }
		public SqlExpression GetLeft() { return left; }
		public SqlExpression GetRight() { return right; }
		public SqlLogicalOperator GetLogicOp() { return logicOp; }
	}

	/// <summary>NOT condition.</summary>
	public partial class SqlConditionNot : SqlConditionNode
	{
		private readonly SqlConditionNode condition;
		public SqlConditionNot(SqlConditionNode condition) { this.condition = condition; }
		public SqlConditionNode GetCondition() { return condition; }
	}

	/// <summary>A comparison: left operator right (a column with a value, another column, or NULL for IS).</summary>
	public partial class SqlCriteria : SqlConditionNode
	{
		private readonly SqlExpression left, right;
		private readonly ComparisonType op;
		public SqlCriteria(SqlExpression left, ComparisonType op, SqlExpression right) { this.left = left; this.op = op; this.right = right; }
		public SqlExpression GetLeft() { return left; }
		public SqlExpression GetRight() { return right; }
		public ComparisonType GetOperator() { return op; }
	}

	public class SqlOrderSpec
	{
		private readonly SqlExpression expr;
		private readonly SortOrder order;
		public SqlOrderSpec(SqlExpression expr, SortOrder order) { this.expr = expr; this.order = order; }
		public SqlExpression GetExpr() { return expr; }
		public SortOrder GetOrder() { return order; }
	}

	/// <summary>A statement: its kind, table, columns and the parameters it names.</summary>
	public partial class SqlStatement
	{
		private readonly SqlCollection<SqlColumn> columns = new SqlCollection<SqlColumn>();
		private readonly SqlCollection<SqlValueExpression> parameterList = new SqlCollection<SqlValueExpression>();

		public StatementType Type { get; set; }
		public SqlTable Table { get; set; }
		/// <summary>The named inputs of an EXEC statement.</summary>
		public List<KeyValuePair<string, SqlExpression>> Arguments = new List<KeyValuePair<string, SqlExpression>>();

		public SqlCollection<SqlColumn> GetColumns() { return columns; }
		public SqlCollection<SqlValueExpression> GetParameterList() { return parameterList; }

		/// <summary>Binds each parameter of the statement to the command's value of that name.</summary>
		public void BindParameters(QueryParameterCollection parameters)
		{
			foreach (SqlValueExpression p in parameterList)
			{
				object value;
				p.UpdateValue(parameters != null && parameters.TryGet(p.GetParameterName(), out value) ? new SqlValue(value) : null);
			}
		}
	}

	/// <summary>A SELECT: select list, table, WHERE criteria and ORDER BY.</summary>
	public partial class SqlQueryStatement : SqlStatement
	{
		private readonly List<SqlOrderSpec> orderBy = new List<SqlOrderSpec>();
		public SqlConditionNode Criteria { get; set; }
		public SqlConditionNode GetCriteria() { return Criteria; }
		public List<SqlOrderSpec> GetOrderBy() { return orderBy; }
	}
	/// <summary>Splits and parses one statement.</summary>
	public partial class SqlParser
	{
		private readonly string original;
		private readonly List<string> tokens = new List<string>();
		private int pos;
		private readonly SqlStatement statement;
		/// <summary>The text is a bare procedure name (CommandType.StoredProcedure): a call whose parameters bind by position.</summary>
		private readonly bool callable;

		/// <param name="storedProcedure">The text is a bare procedure name, as with CommandType.StoredProcedure.</param>
		public SqlParser(string text, bool storedProcedure)
		{
			original = text ?? "";
			Tokenize(original.Trim());
			bool startsExec = tokens.Count > 0 && (Is(tokens[0], "EXEC") || Is(tokens[0], "EXECUTE"));
			if (storedProcedure && !startsExec)
			{
				statement = new SqlStatement { Type = StatementType.EXEC, Table = new SqlTable(Unquote(original.Trim().TrimEnd(';'))) };
				callable = true;
				return;
			}
			statement = startsExec ? ParseExec() : ParseSelect();
			if (pos < tokens.Count && tokens[pos] == ";") pos++;
			if (pos < tokens.Count) throw Error("Unexpected '" + tokens[pos] + "'");
		}

		public SqlStatement GetStatement() { return statement; }
		/// <summary>The SELECT statement, or null for an EXEC.</summary>
		public SqlQueryStatement GetSelect() { return statement as SqlQueryStatement; }
		/// <summary>The EXEC statement, or null for a SELECT.</summary>
		public SqlStatement GetExec() { return statement.Type == StatementType.EXEC ? statement : null; }
		/// <summary>The statement of a bare procedure name (CommandType.StoredProcedure), whose parameters bind by
		/// position; null for a statement's text.</summary>
		public SqlStatement GetCallable() { return callable ? statement : null; }
		public StatementType GetStatementType() { return statement.Type; }
		public string GetOriginal() { return original; }
		public bool IsStoredProcedure() { return statement.Type == StatementType.EXEC; }

		private Exception Error(string message) { return new FormatException(message + " in the statement: " + original); }

		private static bool Is(string token, string word) { return string.Equals(token, word, StringComparison.OrdinalIgnoreCase); }

		private static string Unquote(string name)
		{
			name = name.Trim();
			if (name.Length > 1 && ((name[0] == '[' && name[name.Length - 1] == ']') || (name[0] == '"' && name[name.Length - 1] == '"') || (name[0] == '`' && name[name.Length - 1] == '`')))
				return name.Substring(1, name.Length - 2);
			return name;
		}

		private void Tokenize(string s)
		{
			int i = 0;
			while (i < s.Length)
			{
				char c = s[i];
				if (char.IsWhiteSpace(c)) { i++; continue; }
				int start = i;
				if (c == '\'')
				{
					StringBuilder value = new StringBuilder("'");
					i++;
					while (true)
					{
						if (i >= s.Length) throw Error("Unterminated string");
						if (s[i] == '\'') { if (i + 1 < s.Length && s[i + 1] == '\'') { value.Append('\''); i += 2; continue; } i++; break; }
						value.Append(s[i++]);
					}
					tokens.Add(value.ToString());
					continue;
				}
				if (c == '[') { int end = s.IndexOf(']', i); if (end < 0) throw Error("Unterminated name"); tokens.Add(s.Substring(i, end - i + 1)); i = end + 1; continue; }
				if (char.IsLetterOrDigit(c) || c == '_' || c == '@' || c == '.' || c == ':')
				{
					i++;
					while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '.')) i++;
					tokens.Add(s.Substring(start, i - start));
					continue;
				}
				if ((c == '<' || c == '>' || c == '!') && i + 1 < s.Length && (s[i + 1] == '=' || (c == '<' && s[i + 1] == '>')))
				{
					tokens.Add(s.Substring(i, 2)); i += 2; continue;
				}
				tokens.Add(c.ToString()); i++;
			}
		}

		private string Peek() { return pos < tokens.Count ? tokens[pos] : null; }
		private string Next() { if (pos >= tokens.Count) throw Error("Unexpected end"); return tokens[pos++]; }
		private void Expect(string word) { string t = Next(); if (!Is(t, word)) throw Error("Expected " + word + " but found '" + t + "'"); }

		private SqlStatement ParseSelect()
		{
			SqlQueryStatement st = new SqlQueryStatement { Type = StatementType.SELECT };
			Expect("SELECT");
			do
			{
				string name = Next();
				if (Peek() == "(")
				{
					Next();
					List<SqlExpression> args = new List<SqlExpression>();
					while (Peek() != ")") { args.Add(ParseOperand(st)); if (Peek() == ",") Next(); }
					Next();
					st.GetColumns().Add(new SqlFormulaColumn(name, args));
				}
				else st.GetColumns().Add(name == "*" ? (SqlColumn)new SqlWildcardColumn() : new SqlGeneralColumn(Unquote(name)));
				if (Peek() == ",") { Next(); continue; }
				break;
			} while (true);
			Expect("FROM");
			st.Table = new SqlTable(Unquote(Next()));
			if (Peek() != null && Is(Peek(), "WHERE")) { Next(); st.Criteria = ParseOr(st); }
			if (Peek() != null && Is(Peek(), "ORDER"))
			{
				Next(); Expect("BY");
				do
				{
					string column = Unquote(Next());
					bool desc = false;
					if (Peek() != null && (Is(Peek(), "ASC") || Is(Peek(), "DESC"))) desc = Is(Next(), "DESC");
					st.GetOrderBy().Add(new SqlOrderSpec(new SqlGeneralColumn(column), desc ? SortOrder.Desc : SortOrder.Asc));
					if (Peek() == ",") { Next(); continue; }
					break;
				} while (true);
			}
			return st;
		}

		private SqlConditionNode ParseOr(SqlStatement st)
		{
			SqlConditionNode left = ParseAnd(st);
			while (Peek() != null && Is(Peek(), "OR")) { Next(); left = new SqlCondition(left, SqlLogicalOperator.Or, ParseAnd(st)); }
			return left;
		}

		private SqlConditionNode ParseAnd(SqlStatement st)
		{
			SqlConditionNode left = ParseNot(st);
			while (Peek() != null && Is(Peek(), "AND")) { Next(); left = new SqlCondition(left, SqlLogicalOperator.And, ParseNot(st)); }
			return left;
		}

		private SqlConditionNode ParseNot(SqlStatement st)
		{
			if (Peek() != null && Is(Peek(), "NOT")) { Next(); return new SqlConditionNot(ParseNot(st)); }
			if (Peek() == "(") { Next(); SqlConditionNode inner = ParseOr(st); if (Next() != ")") throw Error("Expected )"); return inner; }
			SqlGeneralColumn column = new SqlGeneralColumn(Unquote(Next()));
			string op = Next();
			if (Is(op, "IS"))
			{
				bool negate = Peek() != null && Is(Peek(), "NOT");
				if (negate) Next();
				Expect("NULL");
				return new SqlCriteria(column, negate ? ComparisonType.IS_NOT : ComparisonType.IS, new SqlValueExpression(new SqlValue(null)));
			}
			ComparisonType type;
			if (Is(op, "LIKE")) type = ComparisonType.LIKE;
			else if (op == "!=" || op == "<>") type = ComparisonType.NOT_EQUAL;
			else if (op == "=") type = ComparisonType.EQUAL;
			else if (op == "<") type = ComparisonType.SMALLER;
			else if (op == "<=") type = ComparisonType.SMALLER_EQUAL;
			else if (op == ">") type = ComparisonType.BIGGER;
			else if (op == ">=") type = ComparisonType.BIGGER_EQUAL;
			else throw Error("Unsupported operator '" + op + "'");
			return new SqlCriteria(column, type, ParseOperand(st));
		}

		/// <summary>A literal, a parameter (added to the statement's parameter list) or a column reference.</summary>
		private SqlExpression ParseOperand(SqlStatement st)
		{
			string t = Next();
			if (t.StartsWith("'")) return new SqlValueExpression(new SqlValue(t.Substring(1)));
			if (t.StartsWith("@") || t.StartsWith(":"))
			{
				SqlValueExpression parameter = new SqlValueExpression(t.Substring(1), true);
				st.GetParameterList().Add(parameter);
				return parameter;
			}
			if (t == "-" ) t = "-" + Next();
			decimal number;
			if (decimal.TryParse(t, NumberStyles.Number, CultureInfo.InvariantCulture, out number)) return new SqlValueExpression(new SqlValue(number));
			if (Is(t, "NULL")) return new SqlValueExpression(new SqlValue(null));
			if (Is(t, "TRUE") || Is(t, "FALSE")) return new SqlValueExpression(new SqlValue(Is(t, "TRUE")));
			if (t == "*") return new SqlWildcardColumn();
			return new SqlGeneralColumn(Unquote(t));
		}

		private SqlStatement ParseExec()
		{
			Next();
			SqlStatement st = new SqlStatement { Type = StatementType.EXEC, Table = new SqlTable(Unquote(Next())) };
			while (Peek() != null && Peek() != ";")
			{
				string name = Next();
				if (name == ",") continue;
				if (Peek() == "=") { Next(); st.Arguments.Add(new KeyValuePair<string, SqlExpression>(QueryParameterCollection.Normalize(name), ParseOperand(st))); }
				else throw Error("Expected name = value");
			}
			return st;
		}
	}
}

namespace nsoftware.Sys.Internal
{
	/// <summary>The CryptoAPI callback that CRYPT_VERIFY_MESSAGE_PARA names.</summary>
	internal static class SystemCrypto
	{
		public delegate IntPtr CryptGetSignerCertificateCallbackDelegate(IntPtr pvGetArg, uint dwCertEncodingType, IntPtr pSignerId, IntPtr hMsgCertStore);
	}
}
