// The provider's HTTP side, run through the part's own classes: OAuthRequest signs each request
// (OAuth 1.0a HMAC-SHA1) or gives the OAuth 2.0 bearer token, HttpSession sends it and reads the
// service's Fault documents by FaultPaths, and OAuthUtility runs the OAuth 1.0 authorization of
// GetOAuthAccessToken (request token, the user's consent in a browser, OAuthCallbackListener on
// CallbackURL, access token). This file builds the query and report addresses and reads their
// answers. Addresses come from settings (BaseUrl, AuthUrl, OAuthRequestTokenUrl,
// OAuthAccessTokenUrl, OAuthLaunchBrowserCmd; see ProviderEngine.Setting).
using System;
using System.Collections.Generic;
using System.Data.CData.QuickBooksOnline;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using EvdeFen.Sql;

namespace OAuthClient
{
	class QboClient
	{
		private readonly ProviderEngine engine;
		private static readonly Random nonces = new Random();

		public QboClient(ProviderEngine engine) { this.engine = engine; }

		private string Prop(string name) { return engine.GetConnectionProperty(name) ?? ""; }

		private string BaseUrl()
		{
			string url = engine.Setting("BaseUrl");
			if (string.IsNullOrEmpty(url))
				url = string.Equals(Prop("UseSandbox"), "true", StringComparison.OrdinalIgnoreCase) ? "https://sandbox-quickbooks.api.intuit.com" : "https://quickbooks.api.intuit.com";
			return url.TrimEnd('/');
		}

		private string CompanyUrl()
		{
			string company = Prop("CompanyId").Trim();
			if (company.Length == 0) throw new QuickBooksOnlineException("CompanyId is required: set it in the connection string.", null, null);
			return BaseUrl() + "/v3/company/" + Uri.EscapeDataString(company);
		}

		private int Timeout()
		{
			int seconds;
			return int.TryParse(Prop("Timeout"), out seconds) && seconds > 0 ? seconds : 60;
		}

		private string ClientId() { return Prop("OAuthClientId"); }
		private string ClientSecret() { return Prop("OAuthClientSecret"); }

		/// <summary>The client's own credentials; the built-in application credentials are not available.</summary>
		private void RequireClient()
		{
			if (ClientId().Length == 0 || ClientSecret().Length == 0)
				throw new QuickBooksOnlineException("OAuthClientId and OAuthClientSecret are required: set them in the connection string.", null, "Authentication");
		}

		/// <summary>The Authorization header of a request: OAuthRequest signs it with the client and token
		/// secrets (OAuth 1.0a, HMAC-SHA1), or gives the bearer token (OAuth 2.0).</summary>
		private string AuthorizationFor(string method, string url)
		{
			OAuthRequest request = new OAuthRequest(null);
			request.OAuthVersion(Prop("OAuthVersion") == "2.0" ? "2.0" : "1.0");
			request.AccessToken(Prop("OAuthAccessToken"));
			if (Prop("OAuthVersion") != "2.0")
			{
				RequireClient();
				if (Prop("OAuthAccessToken").Length == 0 || Prop("OAuthAccessTokenSecret").Length == 0)
					throw new QuickBooksOnlineException("OAuthAccessToken and OAuthAccessTokenSecret are required: run GetOAuthAccessToken first.", null, "Authentication");
				request.ClientId(ClientId());
				request.ClientSecret(ClientSecret());
				request.TokenSecret(Prop("OAuthAccessTokenSecret"));
			}
			return request.BuildAuthorization(method, url);
		}

		/// <summary>The settings of HttpSession: timeout, the service's error paths (FaultPaths) and the log.</summary>
		private ResultRow SessionSettings()
		{
			ResultRow settings = new ResultRow();
			settings.Kl("timeout", Timeout().ToString(CultureInfo.InvariantCulture));
			foreach (string path in FaultPaths.ErrorMessagePaths) settings.Add("errormessagepath", path);
			foreach (string path in FaultPaths.ErrorCodePaths) settings.Add("errorcodepath", path);
			if (Prop("Logfile").Length > 0)
			{
				settings.Kl("logfile", Prop("Logfile"));
				settings.Kl("verbosity", Prop("Verbosity").Length > 0 ? Prop("Verbosity") : "1");
			}
			return settings;
		}

		// ---- HTTP

		/// <summary>Sends a GET through HttpSession and returns the body; an error status or a Fault document
		/// becomes a QuickBooksOnlineException with the messages and code the fault paths find.</summary>
		private string Get(string url)
		{
			engine.Log(2, "HTTP", "GET " + url);
			HttpSession session = new HttpSession(SessionSettings());
			session.SetAuthorization(AuthorizationFor("GET", url));
			session.AddHeader("Accept", "application/xml");
			string text;
			try { text = session.GetFromUrl(url); }
			catch (OperationNotFoundException e) { throw Failure(e.Message, session.ReadResponseText(), e); }
			catch (CacheException e) { throw Failure(e.Message, session.ReadResponseText(), e); }
			finally { session.Close(); }
			engine.Log(3, "HTTP", text);
			if (text != null && text.Contains("<Fault"))
				throw Failure(FaultParser.BuildMessage(text, null, null, "The service returned a fault.", Paths(FaultPaths.ErrorMessagePaths), Paths(FaultPaths.ErrorCodePaths), null), text, null);
			return text;
		}

		private static NodeList<string> Paths(string[] paths) { NodeList<string> list = new NodeList<string>(); list.AddRange(paths); return list; }

		private QuickBooksOnlineException Failure(string message, string response, Exception inner)
		{
			engine.Log(3, "HTTP", response ?? "");
			return new QuickBooksOnlineException(message, inner, FaultParser.Code(response, FaultPaths.ErrorCodePaths) ?? (inner as CacheException)?.Code);
		}

		private static XmlDocument Load(string xml) { XmlDocument doc = new XmlDocument(); doc.LoadXml(xml); return doc; }

		private static string Child(XmlElement e, string localName)
		{
			XmlElement child = e.ChildNodes.OfType<XmlElement>().FirstOrDefault(c => c.LocalName == localName);
			return child == null ? null : child.InnerText;
		}

		// ---- query and report endpoints

		/// <summary>The entity elements the query returns.</summary>
		public List<XmlElement> Query(string query, string entity)
		{
			string url = CompanyUrl() + "/query?query=" + OAuthUtility.UrlEncode(query) + "&minorversion=8";
			XmlDocument doc = Load(Get(url));
			XmlElement queryResponse = doc.DocumentElement.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.LocalName == "QueryResponse");
			if (queryResponse == null) throw new QuickBooksOnlineException("The service's answer holds no QueryResponse.", null, null);
			return queryResponse.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == entity).ToList();
		}

		/// <summary>Reads a report table: its columns (named from the column titles) are set on the table, its data rows returned.</summary>
		public List<object[]> Report(TableInfo table)
		{
			string url = CompanyUrl() + "/reports/" + Uri.EscapeDataString(table.Entity) + "?"
				+ string.Join("", table.ReportParameters.Select(p => OAuthUtility.UrlEncode(p.Key) + "=" + OAuthUtility.UrlEncode(p.Value) + "&")) + "minorversion=8";
			XmlDocument doc = Load(Get(url));
			XmlElement report = doc.GetElementsByTagName("Report", "*").OfType<XmlElement>().FirstOrDefault() ?? doc.DocumentElement;
			table.Columns.Clear();
			XmlElement columns = report.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.LocalName == "Columns");
			foreach (XmlElement column in columns == null ? new XmlElement[0] : columns.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == "Column"))
			{
				string name = Regex.Replace(Child(column, "ColTitle") ?? "", "[^A-Za-z0-9]+", "_").Trim('_');
				if (name.Length == 0) name = "Column" + (table.Columns.Count + 1);
				table.Columns.Add(new ColumnInfo(name, name) { TableName = table.Name });
			}
			List<object[]> rows = new List<object[]>();
			foreach (XmlElement row in report.GetElementsByTagName("Row", "*").OfType<XmlElement>())
			{
				List<XmlElement> data = row.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == "ColData").ToList();
				if (data.Count == 0) continue;
				object[] values = new object[table.Columns.Count];
				for (int i = 0; i < values.Length && i < data.Count; i++) values[i] = data[i].GetAttribute("value");
				rows.Add(values);
			}
			return rows;
		}

		// ---- GetOAuthAccessToken (OAuth 1.0a, AuthMode APP)

		/// <summary>Runs the part's own OAuth 1.0 authorization (OAuthUtility.Authorize): a request token, the
		/// consent page in a browser, the callback caught by OAuthCallbackListener on CallbackURL, the access token.</summary>
		public Dictionary<string, object> GetAccessToken(Dictionary<string, object> inputs)
		{
			string mode = Convert.ToString(inputs.ContainsKey("AuthMode") ? inputs["AuthMode"] : "APP", CultureInfo.InvariantCulture);
			if (!string.Equals(mode, "APP", StringComparison.OrdinalIgnoreCase))
				throw new QuickBooksOnlineException("AuthMode " + mode + " is not supported; use APP.", null, null);
			RequireClient();
			string callback = inputs.ContainsKey("CallbackURL") && inputs["CallbackURL"] != null ? (string)inputs["CallbackURL"] : Prop("CallbackURL");
			if (string.IsNullOrEmpty(callback)) callback = "http://localhost:33333";
			int wait;
			if (!int.TryParse(engine.Setting("OAuthCallbackTimeout"), out wait) || wait <= 0) wait = 300;

			RequestContext context = new RequestContext(SessionSettings());
			OAuthSettings settings = new OAuthSettings(context);
			settings.Set("OAuthVersion", "1.0");
			settings.Set("ClientId", ClientId());
			settings.Set("ClientSecret", ClientSecret());
			settings.Set("CallbackUrl", callback);
			settings.Set("RequestTokenUrl", engine.Setting("OAuthRequestTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_request_token");
			settings.Set("AccessTokenUrl", engine.Setting("OAuthAccessTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_access_token");
			settings.Set("AuthorizationUrl", engine.Setting("AuthUrl") ?? "https://appcenter.intuit.com/Connect/Begin");
			settings.Set("Signature", engine.Setting("OAuthLaunchBrowserCmd") ?? "");
			settings.Set("RequestTimeout", wait);
			settings.Set("AuthSuccessMessage", "Authorization complete.");
			settings.Set("AuthFailureMessage", "Authorization was not given.");
			settings.Set("LogFile", Prop("Logfile"));
			engine.Log(1, "OAuth", "Authorizing through " + settings.AuthorizationUrl() + ", callback " + callback);
			try { OAuthUtility.Authorize(settings, context, false, 1); }
			catch (CacheException e) { throw new QuickBooksOnlineException(e.Message, e, "Authentication"); }
			catch (OperationNotFoundException e) { throw new QuickBooksOnlineException(e.Message, e, "Authentication"); }

			string token = context.Committed("token"), secret = context.Committed("token_secret");
			if (string.IsNullOrEmpty(token) || string.IsNullOrEmpty(secret))
				throw new QuickBooksOnlineException("The service gave no access token.", null, "Authentication");
			// The rest of this connection's statements use the new token.
			engine.SetConnectionProperty("OAuthAccessToken", token);
			engine.SetConnectionProperty("OAuthAccessTokenSecret", secret);
			string realm = settings.QueryParameters().Get("realmId") as string;
			if (!string.IsNullOrEmpty(realm)) engine.SetConnectionProperty("CompanyId", realm);
			return new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase)
			{
				{ "OAuthAccessToken", token }, { "OAuthAccessTokenSecret", secret }, { "CompanyId", realm }
			};
		}
	}

	/// <summary>The context of the provider's OAuth operation: its settings, properties set while it runs,
	/// a status, and the properties it commits as its outputs.</summary>
	class RequestContext : IRequestContext
	{
		private readonly ResultRow settings;
		private readonly ProviderParameter properties = new ProviderParameter();
		private readonly Dictionary<string, string> committed = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
		private string status = "OK", statusMessage = "";

		public RequestContext(ResultRow settings) { this.settings = settings; }

		public ResultRow nf() { return settings; }
		public ResultRow ng() { return new ResultRow(); }
		public string GetProperty(string name) { return properties.Get(name) as string; }
		public void SetProperty(string name, string value) { properties.Put(name, value); }
		public ProviderParameter GetProperties() { return properties; }
		public void SetStatus(string value, string message) { status = value; statusMessage = message; }

		/// <summary>Makes the properties set so far the outputs, unless the operation reported an error.</summary>
		public void Commit()
		{
			if (status == "ERROR") throw new OperationNotFoundException("The operation failed" + (statusMessage.Length > 0 ? ": " + statusMessage : "."));
			KeyIterator keys = properties.GetKeys();
			while (keys.HasNext()) { string key = (string)keys.Next(); committed[key] = properties.Get(key) as string; }
		}

		public string Committed(string name) { string v; return committed.TryGetValue(name, out v) ? v : null; }
	}
}
