// Parts of the cache subsystem's classes whose first-commit files stay out of the build with the cache
// database (CacheDataAccess.cs, CacheManager.cs, CacheManager2.cs, ReplicateCommand2.cs: see OAuthClient.csproj),
// holding only the members the statement classes (ReaderStatementBase, CachedStatement3, OAuthClient.cs,
// CachedResultSet.cs) and Db2DataAccess.cs name, on the branches that run only with caching on (AutoCache,
// QueryCache, Offline, CACHE statements, a cache query).
// In this build no cache database can be opened: CacheManager2's databases and query cache stay null (as
// CacheManager2.cs leaves them until its cache members run), and a CacheDataAccess or a replication cannot be
// made: their constructors fail with the error the cache database gives when none is configured. So the
// members below are reached by no running code; they fail the same way.
// When a file comes into the build, mark its class partial and delete its part here (CacheDataAccess,
// ReplicateCommand2, CacheManager: the whole part; CacheManager2: the four fields).
using System;
using System.Data;
using EvdeFen.Sql;

namespace OAuthClient
{
	static class CacheParts
	{
		/// <summary>The error of a cache operation in this build.</summary>
		public static CacheException Unavailable()
		{
			return new CacheException("CacheException", "No cache database is available in this build: the cache database (CacheDriver, CacheConnection) is not part of it.");
		}
	}

	/// <summary>The cache database's access, as CacheDataAccess.cs names its members.</summary>
	internal partial class CacheDataAccess
	{
		public CacheLogger Logger;
		public bool shouldDisconnect = true;

		/// <summary>Checks the driver and connection string as the file's constructor does, then fails: the cache
		/// connection cannot be made here.</summary>
		public CacheDataAccess(string driver, string connectionString)
		{
			if (driver == null || driver.Length == 0) throw CacheErrors.Q("CacheException", "No driver for the cache database was configured. Set this with the CacheDriver property.", new object[0]);
			if (connectionString == null || connectionString.Length == 0) throw CacheErrors.Q("CacheException", "The connection string to the cache was not configured. Set this with the CacheConnection property.", new object[0]);
			throw CacheParts.Unavailable();
		}

		public void SetConnection(IDataConnection conn) { throw CacheParts.Unavailable(); }
		public void Connect() { throw CacheParts.Unavailable(); }
		public void Disconnect() { throw CacheParts.Unavailable(); }
		public virtual void OpenConnection() { throw CacheParts.Unavailable(); }
		public virtual void ReleaseConnection() { throw CacheParts.Unavailable(); }
		public virtual void CloseConnection() { throw CacheParts.Unavailable(); }
		public virtual IDataReader ExecuteReader(string sql, CommandBehavior behavior, QueryParameterCollection parameters) { throw CacheParts.Unavailable(); }
		public virtual IDataReader ExecuteReaderBatch(string sql, CommandBehavior behavior, QueryParameterCollection parameters) { throw CacheParts.Unavailable(); }
		public virtual int ExecuteNonQuery(string sql, QueryParameterCollection parameters) { throw CacheParts.Unavailable(); }
		public IResultSet ExecuteQuery(SQLQuery query, QueryParameterCollection parameters, int behavior) { throw CacheParts.Unavailable(); }
		internal ConnectionOptions GetOptions() { throw CacheParts.Unavailable(); }
		internal void ApplyOptions(ConnectionOptions settings) { throw CacheParts.Unavailable(); }
		public virtual string NormalizeQuery(SqlParser parser) { throw CacheParts.Unavailable(); }
		public bool TableExists(SqlTable table) { throw CacheParts.Unavailable(); }
		public void DropTable(SqlTable table) { throw CacheParts.Unavailable(); }
		public void BeginCache(SqlTable table, SqlStatement statement, ColumnInfo[] columns, bool alterSchema, bool commit) { throw CacheParts.Unavailable(); }
		public void EndCaching(bool commit) { throw CacheParts.Unavailable(); }
		public void SaveChanges(IResultSet row) { throw CacheParts.Unavailable(); }
	}

	/// <summary>The shared query cache (CacheManager.cs). GetInstance finds none in this build (CacheManager2 never
	/// attaches one), and none can be made.</summary>
	internal partial class CacheManager
	{
		public static CacheManager GetInstance(string key) { return null; }
		public static CacheManager GetOrCreateInstance(string key) { throw CacheParts.Unavailable(); }
		public void SetFixedTtl(int seconds) { throw CacheParts.Unavailable(); }
		public void Invalidate(string tableName) { throw CacheParts.Unavailable(); }
		public IResultSet ExecuteQuery(DataStatementBase statement) { throw CacheParts.Unavailable(); }
		public IResultSet ExecuteQueryWithMode(int mode, DataStatementBase statement) { throw CacheParts.Unavailable(); }
	}

	/// <summary>The databases of CacheManager2.cs's fields; null while no cache database is configured.</summary>
	partial class CacheManager2
	{
		public CacheDataAccess CacheDatabase = null;
		public CacheManager QueryCache = null;
		public CacheDataAccess MetadataDatabase = null;
		public CacheDataAccess PrimaryDatabase = null;
	}

	/// <summary>The replication of a table into the cache database (ReplicateCommand2.cs). Its constructor takes
	/// the cache database from the metadata cache, which has none here.</summary>
	internal partial class ReplicateCommand2
	{
		protected internal BaseDataConnection Connection;
		protected internal CacheDataAccess CacheContext;
		protected internal SqlParser Parser;
		private bool ignoreTolerance;

		internal ReplicateCommand2(BaseDataConnection connection, SqlParser parser)
		{
			Connection = connection;
			Parser = parser;
			CacheContext = connection.GetMetadataCache().CacheDatabase;
			if (CacheContext == null) throw CacheParts.Unavailable();
		}

		public void SetIgnoreTolerance(bool value) { ignoreTolerance = value; }
		public KeyGenerator ReadCache() { throw CacheParts.Unavailable(); }
		public CachedResultSetBase Replicate(string cacheKey) { throw CacheParts.Unavailable(); }
	}

	/// <summary>The columns of a cache database reader's result (CacheSchemaReader.cs, out of the build with its base
	/// ColumnMetadataVisitor): read from the reader's schema table; as a visitor it binds each statement column of
	/// the same name to its column.</summary>
	internal sealed partial class CacheSchemaReader : ISqlQueryVisitor
	{
		private readonly ColumnInfoList columnCollection;

		public CacheSchemaReader(BaseDataConnection connection, CacheDataAccess dataAccess, IDataReader reader, string text)
		{
			ParameterList<ColumnInfo> columns = new ParameterList<ColumnInfo>();
			DataTable schema = reader.GetSchemaTable();
			if (schema != null)
				foreach (DataRow row in schema.Rows)
				{
					string name = Convert.ToString(row["ColumnName"]);
					ColumnInfo c = new ColumnInfo(name, name) { TableName = text, Ordinal = columns.Count() };
					Type type = row["DataType"] as Type;
					if (type != null) { c.DataType = type; c.DataTypeName = MetadataExtra.TypeName(type); c.DataTypeCode = MetadataExtra.TypeCode(type); }
					columns.Add(c);
				}
			columnCollection = new ColumnInfoList(columns.ToArray());
		}

		public ColumnInfoList GetColumns() { return columnCollection; }

		public void Visit(SqlTable table) { }
		public void Visit(SqlStatement stmt) { }
		public void Visit(SqlConditionNode criteria) { }
		public void Visit(SqlColumn column)
		{
			for (int i = 0; i < columnCollection.Count(); i++)
				if (string.Equals(columnCollection.GetAt(i).GetColumnName(), column.GetColumnName(), StringComparison.OrdinalIgnoreCase)) column.SetMetadata(new SqlColumnMeta(columnCollection.GetAt(i)));
		}
	}

	partial class ColumnInfoList
	{
		/// <summary>Whether a column of that name is listed.</summary>
		public bool P(string name) { return ContainsName(name); }

		/// <summary>The columns in order.</summary>
		internal ColumnInfo[] ToArray()
		{
			ColumnInfo[] all = new ColumnInfo[Count()];
			for (int i = 0; i < all.Length; i++) all[i] = GetAt(i);
			return all;
		}
	}

	/// <summary>The handler of binary data: the type DbOptions.BinaryDataOperation names (the provider names
	/// none). u reads a binary column's value (the row's "Value") as the data it stands for, or null.</summary>
	internal abstract class BinaryHandler
	{
		public abstract object u(BaseDataConnection connection, ColumnInfo column, ResultRow row);
	}

	partial class KeyGenerator
	{
		/// <summary>A date and time.</summary>
		public KeyGenerator(DateTime value) : this(value, true) { }

		/// <summary>Now.</summary>
		public static KeyGenerator F() { return new KeyGenerator(DateTime.Now); }

		/// <summary>The time from another to this one in a unit (1 milliseconds, 2 tenths of seconds, 3 seconds,
		/// 4 minutes, 5 hours, else days), whole units.</summary>
		public long F(KeyGenerator since, int unit)
		{
			TimeSpan span = value - since.value;
			switch (unit)
			{
				case 1: return (long)span.TotalMilliseconds;
				case 2: return (long)(span.TotalMilliseconds / 100);
				case 3: return (long)span.TotalSeconds;
				case 4: return (long)span.TotalMinutes;
				case 5: return (long)span.TotalHours;
				default: return (long)span.TotalDays;
			}
		}
	}
}

namespace EvdeFen.Sql
{
	/// <summary>A REPLICATE statement of a table (the replication's own statement).</summary>
	public class SqlReplicateStatement : SqlStatement
	{
		public SqlReplicateStatement(SqlStatement parent) { }
		public void SetTable(SqlTable table) { Table = table; }
	}
}
