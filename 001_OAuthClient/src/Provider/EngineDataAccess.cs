// The data access the generic engine hands out (BaseDataConnection.CreateDataAccess through
// OnlineOperations.CreateDataAccess) and the types around it that the engine calls: the metadata
// cache layer (CachingDataAccess), the default query evaluation, the connection's function registry,
// the connection's statement-factory type (ConnectionInfo, CacheCommandFactory), the property
// handler that ConnectionPropertyAccessor implements, and the base of ConnectionProxy (IDataAccessor).
// The part's own chain (BaseDataAccess, ConnectionProxy, SqlStatementDataAccess, RetryDataAccess,
// LoggingDataAccess) is in Provider/DataAccessChain.cs; ConnectionProxy runs the definitions' operations.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>Keeps the metadata answers of the next data access for the connection (catalogs, schemas, tables,
	/// views, columns, indexes, procedures and their parameters), as long as the connection lives and its cache-key
	/// properties stay the same.</summary>
	class CachingDataAccess : ProxyIDataAccess
	{
		private static readonly ConditionalWeakTable<BaseDataConnection, Dictionary<string, object>> caches = new ConditionalWeakTable<BaseDataConnection, Dictionary<string, object>>();
		private readonly BaseDataConnection connection;

		public CachingDataAccess(BaseDataConnection connection, IDataAccess next) : base(next)
		{
			this.connection = connection;
		}

		private T Cached<T>(string what, Func<T> fetch, params string[] args) where T : class
		{
			Dictionary<string, object> cache = caches.GetValue(connection, c => new Dictionary<string, object>());
			string key = connection.GetConnectionString(true) + "\n" + what + "\n" + string.Join("\n", args.Select(a => a == null ? "\u0001" : a.ToLowerInvariant()));
			lock (cache)
			{
				object found;
				if (cache.TryGetValue(key, out found)) return (T)found;
			}
			T value = fetch();
			if (value != null) lock (cache) cache[key] = value;
			return value;
		}

		public override string[] GetCatalogs() { return Cached("catalogs", () => base.GetCatalogs()); }
		public override SchemaInfo[] GetSchemas(string catalog) { return Cached("schemas", () => base.GetSchemas(catalog), catalog); }
		public override TableInfo[] GetTables(string catalog, string schema) { return Cached("tables", () => base.GetTables(catalog, schema), catalog, schema); }
		public override TableInfo[] GetViews(string catalog, string schema) { return Cached("views", () => base.GetViews(catalog, schema), catalog, schema); }
		public override ColumnInfo[] GetColumns(string catalog, string schema, string table) { return Cached("columns", () => base.GetColumns(catalog, schema, table), catalog, schema, table); }
		public override IndexInfo[] GetIndexes(string catalog, string schema, string table) { return Cached("indexes", () => base.GetIndexes(catalog, schema, table), catalog, schema, table); }
		public override SpInfo[] GetProcedures(string catalog, string schema) { return Cached("procedures", () => base.GetProcedures(catalog, schema), catalog, schema); }
		public override SpParameterInfo[] GetProcedureParameters(string catalog, string schema, string procedure) { return Cached("parameters", () => base.GetProcedureParameters(catalog, schema, procedure), catalog, schema, procedure); }
	}

	/// <summary>The evaluation used when the options name none: the data source runs every query whole.</summary>
	class DefaultQueryEvaluation : IQueryEvaluation
	{
		private IDataConnection connection;

		public IQueryEvaluationResult CanExecute(SQLQuery query) { return new PartialQueryResult(ResultInfo.Complete, query); }
		public IDataConnection GetConnection() { return connection; }
		public void SetConnection(IDataConnection value) { connection = value; }
	}

	/// <summary>The answer of a query evaluation: how much of the query the source runs, the query it runs, and the
	/// parts it cannot run.</summary>
	class PartialQueryResult : IQueryEvaluationResult
	{
		private readonly ResultInfo info;
		private readonly SQLQuery query;
		private readonly ParameterList<object> unsupported = new ParameterList<object>();

		public PartialQueryResult(ResultInfo info) : this(info, null) { }
		public PartialQueryResult(ResultInfo info, SQLQuery query) { this.info = info; this.query = query; }

		public ResultInfo GetResultInfo() { return info; }
		public SQLQuery GetExecutableQuery() { return query; }
		public ParameterList<object> GetUnsupportedElements() { return unsupported; }
	}

	/// <summary>The functions of a connection: those registered on it (M), then those registered for the process
	/// (SQLiteFunction, as QuickBooksOnlineConnection registers them). Once the connection is open, registering
	/// needs AllowCustomFunctions (H).</summary>
	class FunctionRegistry : IFunctionResolver
	{
		private readonly Dictionary<string, IFunction> functions = new Dictionary<string, IFunction>(StringComparer.OrdinalIgnoreCase);
		private bool allowCustom = true;

		/// <summary>Whether functions may be registered.</summary>
		public void H(bool allow) { allowCustom = allow; }

		public void M(IFunction function)
		{
			if (function == null) throw new ArgumentNullException("function");
			if (!allowCustom) throw new CacheException("ConnectionException", "Custom functions are not allowed on this connection: set AllowCustomFunctions to register " + function.GetName() + ".");
			lock (functions) functions[function.GetName()] = function;
		}

		public IFunction GetRegisteredFunction(string name)
		{
			IFunction f;
			lock (functions) return name != null && functions.TryGetValue(name, out f) ? f : null;
		}

		public IFunction ResolveFunction(string name)
		{
			IFunction f = GetRegisteredFunction(name);
			if (f == null && name != null) lock (SQLiteFunction.Functions) SQLiteFunction.Functions.TryGetValue(name, out f);
			return f;
		}

		public void Register(IFunction function) { M(function); }

		public bool IsServerSideFunction(string tableName, string functionName)
		{
			IFunction f = ResolveFunction(functionName);
			return f != null && f.IsEvaluatedOnServer();
		}
	}

	/// <summary>The statement factory of a connection (BaseDataConnection.BuildConnectionInfo). Its one member in
	/// the part, l(connection, commandType, sql), makes a DataStatementBase, which is not in this build.</summary>
	abstract partial class ConnectionInfo
	{
	}

	/// <summary>The statement factory of a pooled connection (see ConnectionInfo).</summary>
	partial class CacheCommandFactory : ConnectionInfo
	{
	}

	/// <summary>Reads and writes a connection's properties for a script (ConnectionPropertyAccessor): a property's
	/// value, setting one, the names, and the name of the item the properties appear as.</summary>
	interface ConnectionPropertyHandler
	{
		string ReadProperty(string name);
		string WriteProperty(string name, string value);
		string[] ListPropertyNames();
		string GetConnectionMarker();
	}

	/// <summary>The base of ConnectionProxy (ConnectionProxy.cs; its other members in ScriptSupport.cs): a layer of the data-access chain
	/// over the next one that knows its connection (W), and reads a script's description (y). The provider has no
	/// script runner; its table and procedure definitions (Definitions) take the scripts' place.</summary>
	abstract partial class IDataAccessor : ProxyIDataAccess
	{
		protected internal BaseDataConnection W;

		public IDataAccessor(IDataAccess next) : base(next) { }

		public override void SetConnection(IDataConnection connection)
		{
			W = connection as BaseDataConnection;
			base.SetConnection(connection);
		}

		/// <summary>The description of a table's script (a .rsd, when table) or of a procedure's (a .rsb): a row per
		/// column or parameter (info:name, info:datatype, info:iskey, info:isreadonly, info:isnullable for a column;
		/// info:name, info:datatype, info:direction, info:required, info:default for a parameter). A script that no
		/// definition describes is an error.</summary>
		public ParameterList<ResultRow> y(string script, bool table)
		{
			string name = Path.GetFileNameWithoutExtension(script ?? "");
			ParameterList<ResultRow> rows = new ParameterList<ResultRow>();
			if (table)
			{
				TableInfo t = Definitions.FindTable(name, Definitions.Location(W));
				if (t == null) throw new CacheException("rsb:script", "The script " + script + " does not exist.");
				foreach (ColumnInfo c in t.Columns)
				{
					ResultRow row = new ResultRow();
					row.SetValue("info:name", c.GetColumnName());
					row.SetValue("info:datatype", c.GetDataTypeName());
					row.SetValue("info:iskey", c.GetIsKey() ? "true" : "false");
					row.SetValue("info:isreadonly", c.GetIsReadonly() ? "true" : "false");
					row.SetValue("info:isnullable", c.GetIsNullable() ? "true" : "false");
					row.SetValue("info:type", "data");
					if (c.Description != null) row.SetValue("info:description", c.Description);
					// The definition's own entries (path, and QueryBuilder's other:selectname, other:filtername...)
					// as the script's "other:" options.
					foreach (string key in c.ListExtraInfoNames())
						row.SetValue(key.StartsWith("other:") ? key : "other:" + key, c.GetExtraInfo(key));
					rows.Add(row);
				}
			}
			else
			{
				SpInfo p = Definitions.FindProcedure(name);
				if (p == null) throw new CacheException("rsb:script", "The script " + script + " does not exist.");
				foreach (SpParameterInfo a in p.Parameters)
				{
					ResultRow row = new ResultRow();
					row.SetValue("info:name", a.Name);
					row.SetValue("info:datatype", a.DataType.Name.ToLowerInvariant());
					row.SetValue("info:direction", a.IsOutput ? "output" : "input");
					row.SetValue("info:type", a.IsOutput ? "output" : "input");
					row.SetValue("info:required", a.Required ? "true" : "false");
					if (a.DefaultValue != null) row.SetValue("info:default", a.DefaultValue);
					rows.Add(row);
				}
			}
			return rows;
		}
	}
}
