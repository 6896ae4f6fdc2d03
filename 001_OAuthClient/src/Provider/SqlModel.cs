// The SQL parser and metadata types that SqlCommon.cs and the connection name, written from their
// callers: a parser for the statements the provider runs (SELECT columns FROM table [WHERE ...]
// [ORDER BY ...], EXEC[UTE] procedure [name = value, ...]), the query and parameter holders, and
// the column, table and procedure descriptions read from the definition files.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using OAuthClient;

namespace OAuthClient
{
	/// <summary>A list of values in the order they were added.</summary>
	public class ParameterList<T> : List<T>
	{
	}
}

namespace EvdeFen.Sql
{
	public enum DataAccessOptions { Default, EnhancedQuery }

	public enum StatementType { SELECT, EXEC }

	/// <summary>Provider-wide options keyed by DbOptions, as set by OnlineOperations.</summary>
	public class DbOption
	{
		internal readonly Dictionary<DbOptions, object> Values = new Dictionary<DbOptions, object>();
	}

	public class DbOptionBuilder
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

	/// <summary>A column of a table or of a result: its name, .NET type, key flag and the extra
	/// information of its definition (path in the entity, filterable on the server).</summary>
	public class ColumnInfo
	{
		private readonly Dictionary<string, string> extra = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
		private readonly string name;
		private readonly string alias;

		public ColumnInfo(string name, string alias) { this.name = name; this.alias = alias ?? name; DataType = typeof(string); }

		public Type DataType { get; set; }
		public bool IsKey { get; set; }
		public string TableName { get; set; }

		public string GetColumnName() { return name; }
		public string GetAlias() { return alias; }
		public Type GetDataType() { return DataType; }
		public bool GetIsKey() { return IsKey; }
		public string GetTableName() { return TableName; }
		public string GetExtraInfo(string key) { string v; return extra.TryGetValue(key, out v) ? v : null; }
		public void SetExtraInfo(string key, string value) { extra[key] = value; }
	}

	public class TableInfo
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

	public class SpParameterInfo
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

	public class SpInfo
	{
		public SpInfo(string name, string operation, string description) { Name = name; Operation = operation; Description = description; Parameters = new List<SpParameterInfo>(); }
		public string Name { get; private set; }
		/// <summary>What the procedure does: "oauth" or "createreport".</summary>
		public string Operation { get; private set; }
		public string Description { get; private set; }
		public string Report { get; set; }
		public List<SpParameterInfo> Parameters { get; private set; }
	}

	public class SchemaInfo
	{
		public SchemaInfo(string catalog, string schema) { Catalog = catalog; Schema = schema; }
		public string Catalog { get; private set; }
		public string Schema { get; private set; }
	}

	public class IndexInfo
	{
		public IndexInfo(string table, string column, bool primaryKey) { Table = table; Column = column; PrimaryKey = primaryKey; }
		public string Table { get; private set; }
		public string Column { get; private set; }
		public bool PrimaryKey { get; private set; }
	}

	/// <summary>A command's parameters by name (without the leading @).</summary>
	public class QueryParameterCollection
	{
		private readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

		public static string Normalize(string name) { return (name ?? "").TrimStart('@', ':', '?'); }
		public void Add(string name, object value) { values[Normalize(name)] = value; }
		public bool TryGet(string name, out object value) { return values.TryGetValue(Normalize(name), out value); }
		public int Count { get { return values.Count; } }
	}

	/// <summary>The text of a command and its parsed statement.</summary>
	public class SQLQuery
	{
		public SQLQuery(string text, bool storedProcedure) { Text = text; Parser = new SqlParser(text, storedProcedure); }
		public string Text { get; private set; }
		public SqlParser Parser { get; private set; }
	}

	/// <summary>A literal value of a statement.</summary>
	public class SqlValue
	{
		public SqlValue(object value) { Value = value; }
		public object Value { get; private set; }
		public override string ToString() { return Value == null ? "NULL" : Convert.ToString(Value, CultureInfo.InvariantCulture); }
	}

	/// <summary>A value, a parameter or a column reference in a statement.</summary>
	public class SqlExpression
	{
		public SqlValue Value { get; set; }
		public string ParameterName { get; set; }
		public string ColumnName { get; set; }

		/// <summary>The value, with a parameter looked up among the command's parameters.</summary>
		public object Evaluate(QueryParameterCollection parameters)
		{
			if (ParameterName != null)
			{
				object value;
				if (parameters == null || !parameters.TryGet(ParameterName, out value))
					throw new ArgumentException("No value was given for the parameter " + ParameterName + ".");
				return value is DBNull ? null : value;
			}
			return Value == null ? null : Value.Value;
		}
	}

	public class SqlColumn
	{
		public SqlColumn(string name) { Name = name; }
		public string Name { get; private set; }
		public bool IsWildcard { get { return Name == "*"; } }
	}

	/// <summary>A column computed by a function, name(arguments).</summary>
	public class SqlFormulaColumn : SqlColumn
	{
		public SqlFormulaColumn(string function, List<SqlExpression> parameters) : base(function) { Parameters = parameters; }
		public List<SqlExpression> Parameters { get; private set; }
	}

	public class SqlTable
	{
		public SqlTable(string name) { Name = name; }
		public string Name { get; private set; }
	}

	/// <summary>A WHERE condition: AND / OR / NOT of children, or a comparison of a column with a value.</summary>
	public class SqlConditionNode
	{
		public string Operator { get; set; }
		public SqlConditionNode Left { get; set; }
		public SqlConditionNode Right { get; set; }
		public string Column { get; set; }
		public SqlExpression Operand { get; set; }
		public bool IsComparison { get { return Column != null; } }
	}

	public class SqlOrderSpec
	{
		public SqlOrderSpec(string column, bool descending) { Column = column; Descending = descending; }
		public string Column { get; private set; }
		public bool Descending { get; private set; }
	}

	public class SqlStatement
	{
		public StatementType Type { get; set; }
		public SqlTable Table { get; set; }
		public List<SqlColumn> Columns = new List<SqlColumn>();
		public SqlConditionNode Where { get; set; }
		public List<SqlOrderSpec> OrderBy = new List<SqlOrderSpec>();
		/// <summary>The named inputs of an EXEC statement.</summary>
		public List<KeyValuePair<string, SqlExpression>> Arguments = new List<KeyValuePair<string, SqlExpression>>();
	}

	/// <summary>Splits and parses one statement.</summary>
	public class SqlParser
	{
		private readonly string original;
		private readonly List<string> tokens = new List<string>();
		private int pos;
		private readonly SqlStatement statement;

		/// <param name="storedProcedure">The text is a bare procedure name, as with CommandType.StoredProcedure.</param>
		public SqlParser(string text, bool storedProcedure)
		{
			original = text ?? "";
			Tokenize(original.Trim());
			bool startsExec = tokens.Count > 0 && (Is(tokens[0], "EXEC") || Is(tokens[0], "EXECUTE"));
			if (storedProcedure && !startsExec)
			{
				statement = new SqlStatement { Type = StatementType.EXEC, Table = new SqlTable(Unquote(original.Trim().TrimEnd(';'))) };
				return;
			}
			statement = startsExec ? ParseExec() : ParseSelect();
			if (pos < tokens.Count && tokens[pos] == ";") pos++;
			if (pos < tokens.Count) throw Error("Unexpected '" + tokens[pos] + "'");
		}

		public SqlStatement GetStatement() { return statement; }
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
			SqlStatement st = new SqlStatement { Type = StatementType.SELECT };
			Expect("SELECT");
			do
			{
				string name = Next();
				if (Peek() == "(")
				{
					Next();
					List<SqlExpression> args = new List<SqlExpression>();
					while (Peek() != ")") { args.Add(ParseOperand()); if (Peek() == ",") Next(); }
					Next();
					st.Columns.Add(new SqlFormulaColumn(name, args));
				}
				else st.Columns.Add(new SqlColumn(Unquote(name)));
				if (Peek() == ",") { Next(); continue; }
				break;
			} while (true);
			Expect("FROM");
			st.Table = new SqlTable(Unquote(Next()));
			if (Peek() != null && Is(Peek(), "WHERE")) { Next(); st.Where = ParseOr(); }
			if (Peek() != null && Is(Peek(), "ORDER"))
			{
				Next(); Expect("BY");
				do
				{
					string column = Unquote(Next());
					bool desc = false;
					if (Peek() != null && (Is(Peek(), "ASC") || Is(Peek(), "DESC"))) desc = Is(Next(), "DESC");
					st.OrderBy.Add(new SqlOrderSpec(column, desc));
					if (Peek() == ",") { Next(); continue; }
					break;
				} while (true);
			}
			return st;
		}

		private SqlConditionNode ParseOr()
		{
			SqlConditionNode left = ParseAnd();
			while (Peek() != null && Is(Peek(), "OR")) { Next(); left = new SqlConditionNode { Operator = "OR", Left = left, Right = ParseAnd() }; }
			return left;
		}

		private SqlConditionNode ParseAnd()
		{
			SqlConditionNode left = ParseNot();
			while (Peek() != null && Is(Peek(), "AND")) { Next(); left = new SqlConditionNode { Operator = "AND", Left = left, Right = ParseNot() }; }
			return left;
		}

		private SqlConditionNode ParseNot()
		{
			if (Peek() != null && Is(Peek(), "NOT")) { Next(); return new SqlConditionNode { Operator = "NOT", Left = ParseNot() }; }
			if (Peek() == "(") { Next(); SqlConditionNode inner = ParseOr(); if (Next() != ")") throw Error("Expected )"); return inner; }
			string column = Unquote(Next());
			string op = Next();
			if (Is(op, "IS"))
			{
				bool negate = Peek() != null && Is(Peek(), "NOT");
				if (negate) Next();
				Expect("NULL");
				return new SqlConditionNode { Column = column, Operator = negate ? "IS NOT" : "IS", Operand = new SqlExpression { Value = new SqlValue(null) } };
			}
			if (Is(op, "LIKE")) op = "LIKE";
			else if (op == "!=") op = "<>";
			else if (op != "=" && op != "<>" && op != "<" && op != "<=" && op != ">" && op != ">=") throw Error("Unsupported operator '" + op + "'");
			return new SqlConditionNode { Column = column, Operator = op, Operand = ParseOperand() };
		}

		private SqlExpression ParseOperand()
		{
			string t = Next();
			if (t.StartsWith("'")) return new SqlExpression { Value = new SqlValue(t.Substring(1)) };
			if (t.StartsWith("@") || t.StartsWith(":")) return new SqlExpression { ParameterName = t.Substring(1) };
			if (t == "-" ) t = "-" + Next();
			decimal number;
			if (decimal.TryParse(t, NumberStyles.Number, CultureInfo.InvariantCulture, out number)) return new SqlExpression { Value = new SqlValue(number) };
			if (Is(t, "NULL")) return new SqlExpression { Value = new SqlValue(null) };
			if (Is(t, "TRUE") || Is(t, "FALSE")) return new SqlExpression { Value = new SqlValue(Is(t, "TRUE")) };
			if (t == "*") return new SqlExpression { ColumnName = "*" };
			return new SqlExpression { ColumnName = Unquote(t) };
		}

		private SqlStatement ParseExec()
		{
			Next();
			SqlStatement st = new SqlStatement { Type = StatementType.EXEC, Table = new SqlTable(Unquote(Next())) };
			while (Peek() != null && Peek() != ";")
			{
				string name = Next();
				if (name == ",") continue;
				if (Peek() == "=") { Next(); st.Arguments.Add(new KeyValuePair<string, SqlExpression>(QueryParameterCollection.Normalize(name), ParseOperand())); }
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
