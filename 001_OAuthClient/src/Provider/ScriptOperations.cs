// The end of ConnectionProxy.ExecuteQuery: the run of a table's or procedure's script. Our definitions stand
// for the scripts; each names the operation the script ran, which runs here in a RequestContext holding the
// connection ("connection", the chain's BaseDataConnection) and the parsed statement ("query"): a table's
// SELECT runs ObjectSearchOperation, a report table's RunReportOperation, GetOAuthAccessToken
// OAuthTokenOperation (operation qbippAuth), CreateTransactionListReport ReportSchemaBuilder. The rows they
// push come back as a QueryResultSet over a statement of the table's columns (or the procedure's outputs).
using System;
using System.Collections.Generic;
using System.Data.CData.QuickBooksOnline;
using System.Globalization;
using System.IO;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>Where QboClient reads the connection's properties and settings and writes its log.</summary>
	interface IClientSettings
	{
		string GetConnectionProperty(string name);
		string Setting(string name);
		void Log(int level, string code, string message);
	}

	/// <summary>The provider engine's properties and settings (ProviderEngine.Setting).</summary>
	class EngineClientSettings : IClientSettings
	{
		private readonly ProviderEngine engine;

		public EngineClientSettings(ProviderEngine engine) { this.engine = engine; }

		public string GetConnectionProperty(string name) { return engine.GetConnectionProperty(name); }
		public string Setting(string name) { return engine.Setting(name); }
		public void Log(int level, string code, string message) { engine.Log(level, code, message); }
	}

	/// <summary>A chain connection's properties: a token or company the connection string leaves out is the
	/// one OAuthConnectionBuilder or GetOAuthAccessToken saved under "_persist_"; a setting is the property, else
	/// a pair of Other or of QBO_OTHER (as ProviderEngine.Setting reads them); the log is the connection's.</summary>
	class ConnectionClientSettings : IClientSettings
	{
		private readonly BaseDataConnection connection;

		public ConnectionClientSettings(BaseDataConnection connection) { this.connection = connection; }

		public string GetConnectionProperty(string name)
		{
			string value = connection.GetConnectionProperty(name);
			if (string.IsNullOrEmpty(value)) value = connection.GetConnectionProperty("_persist_" + name.ToLowerInvariant());
			return value;
		}

		public string Setting(string name)
		{
			string value = GetConnectionProperty(name);
			return !string.IsNullOrEmpty(value) ? value : ProviderEngine.OtherSetting(name, connection.GetConnectionProperty("Other"));
		}

		public void Log(int level, string code, string message) { connection.LogMessage("[" + code + "] " + message, level); }
	}

	partial class QboClient
	{
		/// <summary>A client over a connection of the data-access chain.</summary>
		public QboClient(BaseDataConnection connection) { engine = new ConnectionClientSettings(connection); }
	}

	/// <summary>Runs the operation a table's or procedure's definition names.</summary>
	static class ScriptOperations
	{
		/// <summary>Runs the script (Name.rsd: a table, Name.rsb: a procedure) on the statement. A failure of the
		/// source is also given to the engine that owns the connection, which reports it with the service's code
		/// (the statement passes on only its message).</summary>
		public static IResultSet Run(BaseDataConnection connection, SQLQuery query, QueryParameterCollection parameters, string script, ProviderParameter inputs)
		{
			try { return RunScript(connection, query, parameters, script, inputs); }
			catch (QuickBooksOnlineException e)
			{
				ProviderEngine owner = ProviderEngine.OwnerOf(connection);
				if (owner != null) owner.sourceError = e;
				throw;
			}
		}

		private static IResultSet RunScript(BaseDataConnection connection, SQLQuery query, QueryParameterCollection parameters, string script, ProviderParameter inputs)
		{
			if (connection == null) throw new CacheException("ConnectionException", "The script " + script + " runs on a connection: none is set.");
			string name = Path.GetFileNameWithoutExtension(script ?? "");
			bool table = StringHelper.EqualsIgnoreCase(Path.GetExtension(script ?? ""), ".rsd");
			if (table)
			{
				TableInfo t = Definitions.FindTable(name, Definitions.Location(connection));
				if (t == null) throw new CacheException("rsb:script", "The script " + script + " does not exist.");
				List<ResultRow> rows = t.IsReport ? RunReport(connection, t) : Search(connection, t, query.GetQuery());
				return Result(connection, t.Name, t.Columns, rows, -1);
			}
			SpInfo proc = Definitions.FindProcedure(name);
			if (proc == null) throw new CacheException("rsb:script", "The script " + script + " does not exist.");
			Dictionary<string, string> values = ProcedureInputs(proc, query.GetQuery().GetStatement(), parameters, inputs);
			ResultRow output;
			if (proc.Operation == "oauth") output = GetAccessToken(connection, values);
			else if (proc.Operation == "onlinecreatereportschema") output = CreateReport(connection, proc, values);
			else throw new QuickBooksOnlineException("The procedure " + proc.Name + " has an unknown operation " + proc.Operation + ".", null, null);
			List<ColumnInfo> outputs = proc.Parameters.Where(p => p.IsOutput).Select(p => new ColumnInfo(p.Name, p.Name) { DataType = p.DataType, DataTypeCode = MetadataExtra.TypeCode(p.DataType), TableName = proc.Name }).ToList();
			return Result(connection, proc.Name, outputs, new List<ResultRow> { output }, 1);
		}

		/// <summary>The rows as a QueryResultSet over a statement whose columns are the table's (or the outputs),
		/// each resolved to its column.</summary>
		private static IResultSet Result(BaseDataConnection connection, string table, List<ColumnInfo> columns, List<ResultRow> rows, int rowsAffected)
		{
			SqlQueryStatement st = new SqlQueryStatement { Type = StatementType.SELECT, Table = new SqlTable(table) };
			for (int i = 0; i < columns.Count; i++)
			{
				SqlGeneralColumn c = new SqlGeneralColumn(columns[i].GetColumnName());
				c.SetMetadata(new SqlColumnMeta(new ColumnInfo(i, columns[i]), columns[i].GetColumnName()));
				st.GetColumns().Add(c);
			}
			ParameterList<ResultRow> list = new ParameterList<ResultRow>();
			list.AddRange(rows);
			return new QueryResultSet(list, st, connection, null, rowsAffected, false, true, false);
		}

		private static RequestContext Context(BaseDataConnection connection, ResultRow settings, SqlParser parser)
		{
			RequestContext context = new RequestContext(settings);
			context.SetObject("connection", connection);
			if (parser != null) context.SetObject("query", parser);
			return context;
		}

		/// <summary>The entities of a table, read by ObjectSearchOperation. The engine filters, sorts and projects
		/// the rows; so a statement with a WHERE or ORDER BY asks the service for every column.</summary>
		private static List<ResultRow> Search(BaseDataConnection connection, TableInfo table, SqlParser parser)
		{
			QboClient client = new QboClient(connection);
			SqlQueryStatement st = parser.GetSelect();
			ResultRow settings = client.ConnectionSettings();
			settings.SetValue("entityname", table.Entity);
			settings.SetValue("objecttype", table.ObjectType);
			// The tables list whole entities, none of their lines: no line key.
			settings.SetValue("linekey", "");
			List<SqlColumn> selected = AskEveryColumnToEvaluate(st);
			settings.SetValue("includecolumns", string.Join(",", st.GetColumns().Select(c => c.GetColumnName())));
			RequestContext context = Context(connection, settings, parser);
			connection.LogMessage("[Search] " + table.Name + " (" + table.Entity + ")", 2);
			try { new ObjectSearchOperation().Execute(context); }
			catch (CacheException e) { throw client.Failure(e, context); }
			catch (OperationNotFoundException e) { throw client.Failure(e, context); }
			catch (QueryError e) { throw client.Failure(e, context); }
			finally
			{
				st.GetColumns().Clear();
				st.GetColumns().AddRange(selected);
			}
			return context.Pushed;
		}

		/// <summary>The engine applies a statement's WHERE and ORDER BY to the rows it gets back, which needs the columns
		/// they name: a statement with either asks its source for every column (*), and the engine projects. Returns
		/// the select list the statement had.</summary>
		internal static List<SqlColumn> AskEveryColumnToEvaluate(SqlQueryStatement st)
		{
			List<SqlColumn> selected = new List<SqlColumn>(st.GetColumns());
			if (st.GetCriteria() != null || st.GetOrderBy().Count > 0)
			{
				st.GetColumns().Clear();
				st.GetColumns().Add(new SqlWildcardColumn());
			}
			return selected;
		}

		/// <summary>A report table's rows, read by RunReportOperation with the report's inputs: each column holds
		/// the value its path names ("" when the row has none).</summary>
		private static List<ResultRow> RunReport(BaseDataConnection connection, TableInfo table)
		{
			QboClient client = new QboClient(connection);
			ResultRow settings = client.ConnectionSettings();
			settings.SetValue("reporttype", table.Entity);
			foreach (KeyValuePair<string, string> input in table.ReportParameters) settings.SetValue(input.Key, input.Value);
			RequestContext context = Context(connection, settings, null);
			connection.LogMessage("[Report] " + table.Entity + " " + string.Join(", ", table.ReportParameters.Select(i => i.Key + "=" + i.Value)), 2);
			try { new RunReportOperation().Execute(context); }
			catch (CacheException e) { throw client.Failure(e, context); }
			catch (OperationNotFoundException e) { throw client.Failure(e, context); }
			List<ResultRow> rows = new List<ResultRow>();
			foreach (ResultRow pushed in context.Pushed)
			{
				ResultRow row = new ResultRow();
				foreach (ColumnInfo c in table.Columns) row.SetValue(c.GetColumnName(), pushed.GetValue(c.GetExtraInfo("path")) ?? "");
				rows.Add(row);
			}
			return rows;
		}

		/// <summary>A procedure's inputs, as text: the statement's named arguments, else the command's parameters
		/// (or the values ParameterBuilder bound), else the definition's default. A required input missing is an
		/// error.</summary>
		private static Dictionary<string, string> ProcedureInputs(SpInfo proc, SqlStatement st, QueryParameterCollection parameters, ProviderParameter bound)
		{
			Dictionary<string, string> inputs = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
			foreach (SpParameterInfo p in proc.Parameters.Where(p => !p.IsOutput))
			{
				object value = null;
				KeyValuePair<string, SqlExpression> arg = st.Arguments.FirstOrDefault(a => string.Equals(a.Key, p.Name, StringComparison.OrdinalIgnoreCase));
				if (arg.Value != null) value = arg.Value is SqlValueExpression ? arg.Value.Evaluate().Value : null;
				else if (parameters == null || !parameters.TryGet(p.Name, out value)) value = bound == null ? null : bound.Get(p.Name) ?? bound.Get("@" + p.Name);
				value = ProviderEngine.ConvertValue(value ?? p.DefaultValue, p.DataType);
				if (value == null && p.Required) throw new QuickBooksOnlineException("The procedure " + proc.Name + " needs the input " + p.Name + ".", null, null);
				inputs[p.Name] = value == null ? null : value is DateTime ? ((DateTime)value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
			}
			return inputs;
		}

		/// <summary>GetOAuthAccessToken through OAuthTokenOperation (qbippAuth, AuthorizeCommand). The token, its
		/// secret and the company are kept on the connection under "_persist_" (as OAuthConnectionBuilder keeps
		/// them), so the connection's later statements use them.</summary>
		private static ResultRow GetAccessToken(BaseDataConnection connection, Dictionary<string, string> inputs)
		{
			IClientSettings source = new ConnectionClientSettings(connection);
			ResultRow settings = new QboClient(connection).SessionSettings();
			settings.SetValue("operationname", "qbippAuth");
			settings.SetValue("authmode", inputs.ContainsKey("AuthMode") ? inputs["AuthMode"] : null);
			string callback = inputs.ContainsKey("CallbackURL") && inputs["CallbackURL"] != null ? inputs["CallbackURL"] : source.GetConnectionProperty("CallbackURL");
			if (!string.IsNullOrEmpty(callback)) settings.SetValue("callbackurl", callback);
			settings.SetValue("request_token_url", source.Setting("OAuthRequestTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_request_token");
			settings.SetValue("access_token_url", source.Setting("OAuthAccessTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_access_token");
			settings.SetValue("callback_timeout", source.Setting("OAuthCallbackTimeout") ?? "");
			RequestContext context = Context(connection, settings, null);
			source.Log(1, "OAuth", "Authorizing through " + (source.Setting("AuthUrl") ?? "https://appcenter.intuit.com/Connect/Begin") + ", callback " + (string.IsNullOrEmpty(callback) ? "http://localhost:33333" : callback));
			try { new OAuthTokenOperation().Execute(context); }
			catch (CacheException e) { throw new QuickBooksOnlineException(e.Message, e, "Authentication"); }
			catch (OperationNotFoundException e) { throw new QuickBooksOnlineException(e.Message, e, "Authentication"); }

			ResultRow pushed = context.Pushed.FirstOrDefault() ?? new ResultRow();
			string token = pushed.GetValue("oauthaccesstoken"), secret = pushed.GetValue("oauthaccesstokensecret"), realm = pushed.GetValue("companyid");
			if (string.IsNullOrEmpty(token) || string.IsNullOrEmpty(secret))
				throw new QuickBooksOnlineException("The service gave no access token.", null, "Authentication");
			connection.SetConnectionProperty("_persist_oauthaccesstoken", token);
			connection.SetConnectionProperty("_persist_oauthaccesstokensecret", secret);
			if (!string.IsNullOrEmpty(realm)) connection.SetConnectionProperty("_persist_companyid", realm);
			ResultRow output = new ResultRow();
			output.SetValue("OAuthAccessToken", token);
			output.SetValue("OAuthAccessTokenSecret", secret);
			output.SetValue("CompanyId", realm);
			return output;
		}

		/// <summary>CreateTransactionListReport through ReportSchemaBuilder (the operation ONLINECREATEREPORTSCHEMA):
		/// its settings are the connection's, the report's type and the procedure's inputs; it writes the report
		/// table's schema and outputs Result, SchemaFile and Columns.</summary>
		private static ResultRow CreateReport(BaseDataConnection connection, SpInfo proc, Dictionary<string, string> inputs)
		{
			QboClient client = new QboClient(connection);
			ResultRow settings = client.ConnectionSettings();
			settings.SetValue("ReportType", proc.Report);
			foreach (KeyValuePair<string, string> input in inputs) if (input.Value != null) settings.SetValue(input.Key, input.Value);
			RequestContext context = Context(connection, settings, null);
			connection.LogMessage("[CreateReport] " + proc.Report + " " + string.Join(", ", inputs.Where(i => i.Value != null).Select(i => i.Key + "=" + i.Value)), 2);
			try { ((IOperation)new ReportSchemaBuilder()).Execute(context); }
			catch (CacheException e) { throw client.Failure(e, context); }
			catch (OperationNotFoundException e) { throw client.Failure(e, context); }
			// Its outputs (result, schemafile, columns) stay in the context's output row: it pushes none.
			return context.GetOutput();
		}
	}
}
