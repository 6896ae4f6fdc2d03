// What the other statement classes of OAuthClient.cs name: the result of a statement without rows (EmptyResult,
// CountResultSet), the statement kinds they run (META, LOAD MEMORY, MEMORY, CACHE, QUERYCACHE, CHECKCACHE,
// updategrams) and the parser's getters for them, and parts of the cache subsystem's classes whose files stay
// out of the build with the cache database (CacheManager2.cs, CacheQueryRewriter.cs, CachedCommandBuilder.cs's
// FormulaCache and CacheChecker; see CacheExcludedParts.cs for the rule). The parser reads none of these
// statement kinds, so the statement factory never makes these classes; their cache branches fail as the cache
// database does here (CacheParts.Unavailable). When a file comes in, delete its class's part here.
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>A result with no rows and no columns.</summary>
	class EmptyResult : EmptyResultSet
	{
	}

	/// <summary>A result with no rows that reports how many rows a statement changed.</summary>
	partial class CountResultSet : EmptyResultSet
	{
		public CountResultSet(int rowsAffected) : base(new ItemList2<ResultRow>(), rowsAffected) { }
	}

	/// <summary>CacheManager2.cs's members for the cache statements.</summary>
	partial class CacheManager2
	{
		/// <summary>Creates the settings folder that holds the metadata database (cache.db), as the file does; the
		/// metadata database itself is a cache database, which cannot be opened here.</summary>
		public void PrepareCacheFile()
		{
			string folder = ConnectionHelpers.GetSettingsPath();
			DirectoryInfo directory = new DirectoryInfo(folder);
			if (!directory.Exists)
			{
				try { directory.Create(); }
				catch (Exception ex)
				{
					throw CacheErrors.Q("CacheException", "The metadata used for additional design-time integration could not be loaded.", ex.Message);
				}
			}
			throw CacheParts.Unavailable();
		}

		/// <summary>Writes the connection's metadata into the metadata database when it has no tables yet; with no
		/// metadata database (always here) there is nothing to write.</summary>
		public void LoadMetadataIntoCache()
		{
			if (MetadataDatabase != null) throw CacheParts.Unavailable();
		}

		/// <summary>The cache database's ADO.NET provider: "cacheprovider", else the SQLite provider.</summary>
		public string GetCacheProvider()
		{
			string provider = connection.GetConnectionProperty("cacheprovider");
			return provider == null || provider.Length <= 0 ? "Community.CsharpSqlite.SQLiteClient.SqliteConnection" : provider;
		}

		/// <summary>"cacheconnection" as given; for the SQLite provider without one, "data source=file:" and the
		/// cache location (a folder gets CacheFileName appended). Without a location the file's default path is the
		/// cache database's own, which is not here.</summary>
		public string GetCacheConnectionString()
		{
			string provider = GetCacheProvider();
			string connectionString = connection.GetConnectionProperty("cacheconnection");
			if (StringHelper.IsNullOrEmpty(connectionString) && provider.ToLower().Equals("Community.CsharpSqlite.SQLiteClient.SqliteConnection".ToLower()))
			{
				connectionString = BaseDataConnection.ResolveLocation(connection.GetConnectionProperty("cachelocation"));
				if (StringHelper.IsNullOrEmpty(connectionString)) throw CacheParts.Unavailable();
				if (Directory.Exists(connectionString)) connectionString = Path.Combine(connectionString, CacheFileName);
				connectionString = "data source=file:" + connectionString;
			}
			return connectionString;
		}

		public string GetCacheSchema() { return connection.GetConnectionProperty("cacheschema"); }

		/// <summary>The cache's options from the connection string (ConnectionOptions.cs reads them; it is not in
		/// this build).</summary>
		public ConnectionOptions GetCacheOptions() { throw CacheParts.Unavailable(); }

		/// <summary>Runs a CACHE statement into the cache database.</summary>
		public IResultSet ExecuteCacheStatement(string requestId, CacheDataAccess dataAccess, SqlCacheStatement statement, QueryParameterCollection parameters) { throw CacheParts.Unavailable(); }
	}

	internal partial class CacheDataAccess
	{
		internal CacheConnection GetCacheConnection() { throw CacheParts.Unavailable(); }
	}

	/// <summary>The connection to the cache database (its dialect: column types v, quoted names B and UU, whether
	/// it keeps names in lower case Sp, the schema-changed flag I). There is none in this build.</summary>
	internal class CacheConnection
	{
		private CacheConnection() { }
		public string v(bool key, int dataType, int size, int precision, int scale) { throw CacheParts.Unavailable(); }
		public string B(string name) { throw CacheParts.Unavailable(); }
		public string UU(SqlTable table) { throw CacheParts.Unavailable(); }
		public bool Sp() { throw CacheParts.Unavailable(); }
		public void I(bool value) { throw CacheParts.Unavailable(); }
	}

	/// <summary>The rewrite of a query for the cache database (CacheQueryRewriter.cs).</summary>
	internal partial class CacheQueryRewriter
	{
		public CacheQueryRewriter(CacheDictionary<string, ColumnInfoList> columns, SqlStatement statement, bool flag, string schema, ConnectionOptions options, bool lowerCase)
		{
			throw CacheParts.Unavailable();
		}

		public bool Modify(SqlParser parser) { throw CacheParts.Unavailable(); }
	}

	/// <summary>The formulas of a statement, for binding its columns (CachedCommandBuilder.cs's FormulaCache): the
	/// columns of the statement's tables.</summary>
	internal partial class FormulaCache : QueryColumnBinder
	{
		public FormulaCache(BaseDataConnection connection) : base(connection) { }

		public void CollectFormulas(SqlStatement statement)
		{
			F(new SqlParser(null, statement, statement.Type), null);
		}
	}

	/// <summary>The check of a table's cached rows against the source (CachedCommandBuilder.cs's CacheChecker).</summary>
	internal partial class CacheChecker
	{
		private readonly BaseDataConnection connection;

		public CacheChecker(BaseDataConnection connection) { this.connection = connection; }

		public IResultSet Execute(SqlCheckCacheStatement statement) { throw CacheParts.Unavailable(); }
	}

	/// <summary>Binds a command's parameters into a statement for the cache database: each parameter of the
	/// statement takes the command's value. Returns whether the statement has parameters.</summary>
	internal class CacheParameterBinder
	{
		private readonly BaseDataConnection connection;
		private readonly QueryParameterCollection parameters;

		public CacheParameterBinder(BaseDataConnection connection, QueryParameterCollection parameters)
		{
			this.connection = connection;
			this.parameters = parameters;
		}

		public bool Modify(SqlParser parser)
		{
			SqlStatement st = parser.GetStatement();
			if (st == null || st.GetParameterList().Count == 0) return false;
			st.BindParameters(parameters);
			return true;
		}
	}

	partial class QueryRewriter
	{
		/// <summary>The statement with * replaced by the columns of its table as given (by lower-case table name).</summary>
		public static SqlParser e(SqlParser parser, CacheDictionary<string, ColumnInfoList> columns, object unused)
		{
			SqlQueryStatement select = parser.GetSelect();
			if (select == null || select.GetTable() == null || columns == null) return parser;
			string key = select.GetTable().GetName().ToLower();
			return columns.ContainsKey(key) ? Expand(parser, columns.Get(key).ToArray()) : parser;
		}
	}

	/// <summary>An updategram (XML sync blocks of before and after images) as UpdategramQuery runs it: blocks (F
	/// their statement count, KA a statement), statements (i the table, v the statement's text, aqf its
	/// parameters), groups of a block's statements run through a temp table, and parameters (w name, l value).
	/// Turning images into statements is the updategram reader's work, which is not in the part; the reader
	/// reads the document and reports that.</summary>
	internal class UpdategramReader
	{
		private readonly XmlDocument document = new XmlDocument();

		public UpdategramReader(string xml) { document.LoadXml(xml); }

		/// <summary>The sync blocks.</summary>
		public UpdategramBlock[] C()
		{
			int count = document.GetElementsByTagName("sync", "urn:schemas-microsoft-com:xml-updategram").Count;
			throw CacheErrors.Q("ExecutionException", "Updategrams cannot be run by this provider ({0} sync blocks): it has no updategram reader.", count);
		}
	}

	internal class UpdategramBlock
	{
		internal readonly ParameterList<UpdategramStatement> Statements = new ParameterList<UpdategramStatement>();
		public int F() { return Statements.Count(); }
		public UpdategramStatement KA(int index) { return Statements.Get(index); }
	}

	internal class UpdategramStatement
	{
		/// <summary>The table.</summary>
		public string i;
		public ParameterList<UpdategramParameters> aqf = new ParameterList<UpdategramParameters>();
		internal string Text, TempText;
		/// <summary>The statement's text; for the temp table of its group when toTemp.</summary>
		public string v(bool toTemp) { return toTemp ? TempText : Text; }
	}

	internal class UpdategramGroups
	{
		/// <summary>The rows' parameters, each row's statement and the group's statement.</summary>
		public ParameterList<ParameterList<UpdategramParameters>> y = new ParameterList<ParameterList<UpdategramParameters>>();
		public ParameterList<string> o = new ParameterList<string>();
		private string groupText;
		public string M() { return groupText; }

		/// <summary>One group per statement of the block: its rows go to the temp table, then its statement runs.</summary>
		public static ParameterList<UpdategramGroups> a(UpdategramBlock block)
		{
			ParameterList<UpdategramGroups> groups = new ParameterList<UpdategramGroups>();
			for (int i = 0; i < block.F(); i++)
			{
				UpdategramGroups g = new UpdategramGroups();
				g.y.Add(block.KA(i).aqf);
				g.o.Add(block.KA(i).v(true));
				g.groupText = block.KA(i).v(false);
				groups.Add(g);
			}
			return groups;
		}
	}

	internal class UpdategramParameters
	{
		/// <summary>The name and the value.</summary>
		public string w;
		public object l;
	}
}

namespace EvdeFen.Sql
{
	/// <summary>A statement carried as text: META (a query on the metadata tables), LOAD MEMORY and MEMORY (a query
	/// on a table kept in memory); GetTableName its table.</summary>
	public class SqlTextStatement : SqlStatement
	{
		private readonly string query;
		public SqlTextStatement(string query, SqlTable table) { this.query = query; Table = table; }
		public string GetQuery() { return query; }
	}

	/// <summary>CACHE [options] statement: the statement whose rows go to the cache database.</summary>
	public class SqlCacheStatement : SqlStatement
	{
		private readonly SqlStatement cacheStatement;
		public SqlCacheStatement(SqlStatement cacheStatement) { this.cacheStatement = cacheStatement; Table = cacheStatement.GetTable(); }
		public SqlStatement GetCacheStatement() { return cacheStatement; }
	}

	/// <summary>QUERYCACHE statement: a statement, as text, answered from the query cache.</summary>
	public class SqlQueryCacheStatement : SqlStatement
	{
		private readonly string query;
		public SqlQueryCacheStatement(string query) { this.query = query; }
		public string GetQuery() { return query; }
	}

	/// <summary>CHECKCACHE statement: a table whose cached rows are checked.</summary>
	public class SqlCheckCacheStatement : SqlStatement
	{
		public SqlCheckCacheStatement(SqlTable table) { Table = table; }
	}

	/// <summary>An updategram's XML.</summary>
	public class SqlXmlStatement : SqlStatement
	{
		private readonly string xml;
		public SqlXmlStatement(string xml) { this.xml = xml; }
		public string GetXmlString() { return xml; }
	}

	public partial class SqlParser
	{
		/// <summary>The statement as each kind the cache statements run; the parser reads none of these kinds
		/// (only SELECT and EXEC), so each is null for its statements.</summary>
		public SqlTextStatement GetMetaQuery() { return statement as SqlTextStatement != null && original.TrimStart().StartsWith("META", StringComparison.OrdinalIgnoreCase) ? (SqlTextStatement)statement : null; }
		public SqlTextStatement GetLoadMemoryQuery() { return statement as SqlTextStatement != null && original.TrimStart().StartsWith("LOAD", StringComparison.OrdinalIgnoreCase) ? (SqlTextStatement)statement : null; }
		public SqlTextStatement GetMemoryQuery() { return statement as SqlTextStatement != null && original.TrimStart().StartsWith("MEMORY", StringComparison.OrdinalIgnoreCase) ? (SqlTextStatement)statement : null; }
		public SqlCacheStatement GetCache() { return statement as SqlCacheStatement; }
		public SqlCheckCacheStatement GetCheckCache() { return statement as SqlCheckCacheStatement; }
		public SqlXmlStatement GetXml() { return statement as SqlXmlStatement; }
	}

	public abstract partial class SqlColumn
	{
		/// <summary>The value assigned to the column (INSERT, UPDATE); NULL when none is.</summary>
		public SqlValue EvaluateValue()
		{
			SqlExpression value = GetValueExpr();
			return value == null ? new SqlValue(null) : value.Evaluate();
		}
	}
}
