// The engine's statements run through the part's operations, in a RequestContext whose settings hold the
// connection's settings (QboClient.ConnectionSettings) and the table's definition (entityname, objecttype,
// includecolumns), and whose object inputs hold the connection the operations read the connection's settings
// and the tables' columns from ("connection", a BaseDataConnection) and the parsed statement ("query"): a
// SELECT on a table runs ObjectSearchOperation (QueryBuilder builds the service's query, the built-in script
// qbippGetObject sends it with QueryEntityCommand, a page at a time, and each entity comes back as a row of the
// table's values in column order), a SELECT on a report runs RunReportOperation (QuickBooksReport), and
// GetOAuthAccessToken runs OAuthTokenOperation (the operation qbippAuth: AuthorizeCommand, OAuthUtility.Authorize).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.CData.QuickBooksOnline;
using System.Globalization;
using System.Linq;
using EvdeFen.Sql;

namespace OAuthClient
{
	partial class ProviderEngine
	{
		private PooledConnection dataConnection;

		/// <summary>The connection the operations read the connection's settings from (OAuthConnectionBuilder.
		/// ApplyOAuthSettings, the page size, the country code) and the tables' columns through (ConnectionHelpers.
		/// GetColumnInfos): this engine's properties, the addresses given in Other (BaseUrl, AuthUrl,
		/// OAuthLaunchBrowserCmd), UseOAuth on unless it is set (a BaseUrl alone turns it off in ApplyOAuthSettings,
		/// where this engine signs every request), and the country code US unless one is set.</summary>
		internal BaseDataConnection DataConnection()
		{
			if (dataConnection == null) dataConnection = new PooledConnection("");
			foreach (KeyValuePair<string, string> p in properties) dataConnection.StoreConnectionProperty(p.Key, p.Value);
			foreach (string name in new[] { "BaseUrl", "AuthUrl", "OAuthLaunchBrowserCmd" })
				if (string.IsNullOrEmpty(GetConnectionProperty(name)) && !string.IsNullOrEmpty(Setting(name))) dataConnection.StoreConnectionProperty(name, Setting(name));
			if (string.IsNullOrEmpty(Setting("UseOAuth"))) dataConnection.StoreConnectionProperty("UseOAuth", "true");
			if (string.IsNullOrEmpty(GetConnectionProperty("CountryCode"))) dataConnection.StoreConnectionProperty("CountryCode", "US");
			if (!dataConnection.IsOpen()) dataConnection.Open();
			return dataConnection;
		}

		/// <summary>A context for an operation: the settings given, and the connection as its object input.</summary>
		private RequestContext OperationContext(ResultRow settings)
		{
			RequestContext context = new RequestContext(settings);
			context.SetObject("connection", DataConnection());
			return context;
		}

		/// <summary>The entities of a table, read by ObjectSearchOperation: each row it outputs holds the table's
		/// values in column order, by the columns' names. The rows are also filtered, sorted and projected here
		/// (ExecuteSelect), which needs the columns the WHERE and ORDER BY name; so a statement with either asks
		/// the service for every column (its select list is "*" while the operation runs).</summary>
		private List<object[]> Search(TableInfo table, SqlParser parser)
		{
			QboClient client = NewClient();
			SqlQueryStatement st = parser.GetSelect();
			ResultRow settings = client.ConnectionSettings();
			settings.Kl("entityname", table.Entity);
			settings.Kl("objecttype", table.ObjectType);
			// The tables list whole entities, none of their lines: no line key.
			settings.Kl("linekey", "");
			List<SqlColumn> selected = new List<SqlColumn>(st.GetColumns());
			if (st.GetCriteria() != null || st.GetOrderBy().Count > 0)
			{
				st.GetColumns().Clear();
				st.GetColumns().Add(new SqlWildcardColumn());
			}
			settings.Kl("includecolumns", string.Join(",", st.GetColumns().Select(c => c.GetColumnName())));
			RequestContext context = OperationContext(settings);
			context.SetObject("query", parser);
			Log(2, "Search", table.Name + " (" + table.Entity + ")");
			try { new ObjectSearchOperation().Execute(context); }
			catch (CacheException e) { throw client.Failure(e, context); }
			catch (OperationNotFoundException e) { throw client.Failure(e, context); }
			catch (QueryError e) { throw client.Failure(e, context); }
			finally
			{
				st.GetColumns().Clear();
				st.GetColumns().AddRange(selected);
			}
			return context.Pushed.Select(row => Values(table, row)).ToList();
		}

		/// <summary>A table's row from a row the operation output: each column's value at the position its name
		/// has in a positional row, else the value of its name, as the column's type (null when the row has none).</summary>
		private static object[] Values(TableInfo table, ResultRow row)
		{
			object[] values = new object[table.Columns.Count];
			ArrayList positional = row.cO();
			Hashtable indexes = row.cJ();
			for (int i = 0; i < values.Length; i++)
			{
				string name = table.Columns[i].GetColumnName();
				object text;
				if (row.cK() && indexes != null)
				{
					object index = indexes[name.ToLower()];
					text = index == null || (int)index >= positional.Count ? null : positional[(int)index];
				}
				else text = row.GetValue(name);
				values[i] = ConvertValue(text, table.Columns[i].DataType);
			}
			return values;
		}

		/// <summary>A report table's rows, read by RunReportOperation with the report's inputs (the table's
		/// parameters): each column reads the value its path names (ColumnValue1, ColumnValue2...); a value the row
		/// does not hold reads as "".</summary>
		private List<object[]> RunReport(TableInfo table)
		{
			QboClient client = NewClient();
			ResultRow settings = client.ConnectionSettings();
			settings.Kl("reporttype", table.Entity);
			foreach (KeyValuePair<string, string> input in table.ReportParameters) settings.Kl(input.Key, input.Value);
			RequestContext context = OperationContext(settings);
			Log(2, "Report", table.Entity + " " + string.Join(", ", table.ReportParameters.Select(i => i.Key + "=" + i.Value)));
			try { new RunReportOperation().Execute(context); }
			catch (CacheException e) { throw client.Failure(e, context); }
			catch (OperationNotFoundException e) { throw client.Failure(e, context); }
			return context.Pushed.Select(row => table.Columns.Select(c => (object)(row.GetValue(c.GetExtraInfo("path")) ?? "")).ToArray()).ToList();
		}

		/// <summary>GetOAuthAccessToken through OAuthTokenOperation and the operation qbippAuth (AuthorizeCommand):
		/// with AuthMode APP, OAuthUtility's OAuth 1.0 authorization (a request token, the consent page in a
		/// browser, the callback caught by OAuthCallbackListener on CallbackURL, the access token). The addresses
		/// come from settings (AuthUrl, OAuthRequestTokenUrl, OAuthAccessTokenUrl, OAuthLaunchBrowserCmd,
		/// OAuthCallbackTimeout). The rest of this connection's statements use the new token.</summary>
		private Dictionary<string, object> GetAccessToken(Dictionary<string, object> inputs)
		{
			ResultRow settings = NewClient().SessionSettings();
			settings.Kl("operationname", "qbippAuth");
			settings.Kl("authmode", Convert.ToString(inputs.ContainsKey("AuthMode") ? inputs["AuthMode"] : null, CultureInfo.InvariantCulture));
			string callback = inputs.ContainsKey("CallbackURL") && inputs["CallbackURL"] != null ? (string)inputs["CallbackURL"] : GetConnectionProperty("CallbackURL");
			if (!string.IsNullOrEmpty(callback)) settings.Kl("callbackurl", callback);
			settings.Kl("request_token_url", Setting("OAuthRequestTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_request_token");
			settings.Kl("access_token_url", Setting("OAuthAccessTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_access_token");
			settings.Kl("callback_timeout", Setting("OAuthCallbackTimeout") ?? "");
			RequestContext context = OperationContext(settings);
			Log(1, "OAuth", "Authorizing through " + (Setting("AuthUrl") ?? "https://appcenter.intuit.com/Connect/Begin") + ", callback " + (string.IsNullOrEmpty(callback) ? "http://localhost:33333" : callback));
			try { new OAuthTokenOperation().Execute(context); }
			catch (CacheException e) { throw new QuickBooksOnlineException(e.Message, e, "Authentication"); }
			catch (OperationNotFoundException e) { throw new QuickBooksOnlineException(e.Message, e, "Authentication"); }

			ResultRow output = context.Pushed.FirstOrDefault() ?? new ResultRow();
			string token = output.GetValue("oauthaccesstoken"), secret = output.GetValue("oauthaccesstokensecret"), realm = output.GetValue("companyid");
			if (string.IsNullOrEmpty(token) || string.IsNullOrEmpty(secret))
				throw new QuickBooksOnlineException("The service gave no access token.", null, "Authentication");
			SetConnectionProperty("OAuthAccessToken", token);
			SetConnectionProperty("OAuthAccessTokenSecret", secret);
			if (!string.IsNullOrEmpty(realm)) SetConnectionProperty("CompanyId", realm);
			return new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase)
			{
				{ "OAuthAccessToken", token }, { "OAuthAccessTokenSecret", secret }, { "CompanyId", realm }
			};
		}
	}
}
