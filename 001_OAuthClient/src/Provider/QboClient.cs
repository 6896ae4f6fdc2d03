// The provider's HTTP side, run through the part's own classes, and the settings its operations run with
// (Provider/OperationJoin.cs). A statement runs in a RequestContext whose settings row holds the
// connection's settings under the names the part reads (realmid, baseurl, usesandbox, useoauth1,
// oauth_client_id, oauth_client_secret, token, secret_key, and HttpSession's timeout, error paths and log).
// Here: the connection test's query, run by QueryEntityCommand (its PushHandler pushes the entities into the
// context), and a report's column names, read by QuickBooksReport for CreateTransactionListReport. Both sign
// and send through OAuthSettingsLoader: OAuthRequest signs each request (OAuth 1.0a HMAC-SHA1) or gives the
// OAuth 2.0 bearer token, HttpSession sends it and reads the service's Fault documents by FaultPaths.
// Addresses come from settings (BaseUrl, AuthUrl, OAuthRequestTokenUrl, OAuthAccessTokenUrl,
// OAuthLaunchBrowserCmd; see ProviderEngine.Setting).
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
	partial class QboClient
	{
		/// <summary>Where the client reads the connection's properties and settings, and writes its log: the
		/// provider's engine, or a connection of the data-access chain (QboClient(BaseDataConnection)).</summary>
		private readonly IClientSettings engine;

		public QboClient(ProviderEngine engine) { this.engine = new EngineClientSettings(engine); }

		private string Prop(string name) { return engine.GetConnectionProperty(name) ?? ""; }

		private string BaseUrl()
		{
			string url = engine.Setting("BaseUrl");
			if (string.IsNullOrEmpty(url))
				url = string.Equals(Prop("UseSandbox"), "true", StringComparison.OrdinalIgnoreCase) ? "https://sandbox-quickbooks.api.intuit.com" : "https://quickbooks.api.intuit.com";
			return url.TrimEnd('/');
		}

		private string Company()
		{
			string company = Prop("CompanyId").Trim();
			if (company.Length == 0) throw new QuickBooksOnlineException("CompanyId is required: set it in the connection string.", null, null);
			return company;
		}

		private int Timeout()
		{
			int seconds;
			return int.TryParse(Prop("Timeout"), out seconds) && seconds > 0 ? seconds : 60;
		}

		private string ClientId() { return Prop("OAuthClientId"); }
		private string ClientSecret() { return Prop("OAuthClientSecret"); }

		/// <summary>The settings of HttpSession: timeout, the service's error paths (FaultPaths) and the log.</summary>
		internal ResultRow SessionSettings()
		{
			ResultRow settings = new ResultRow();
			settings.SetValue("timeout", Timeout().ToString(CultureInfo.InvariantCulture));
			foreach (string path in FaultPaths.ErrorMessagePaths) settings.Add("errormessagepath", path);
			foreach (string path in FaultPaths.ErrorCodePaths) settings.Add("errorcodepath", path);
			if (Prop("Logfile").Length > 0)
			{
				settings.SetValue("logfile", Prop("Logfile"));
				settings.SetValue("verbosity", Prop("Verbosity").Length > 0 ? Prop("Verbosity") : "1");
			}
			return settings;
		}

		/// <summary>The settings row of a statement: HttpSession's settings and the connection's, by the names
		/// DataServiceConnector, OAuthSettingsLoader and QuickBooksReport read (OAuthVersion 2.0 sends the
		/// access token as a bearer token, else the request is signed with OAuth 1.0a).</summary>
		internal ResultRow ConnectionSettings()
		{
			ResultRow settings = SessionSettings();
			settings.SetValue("realmid", Company());
			string baseUrl = engine.Setting("BaseUrl");
			if (!string.IsNullOrEmpty(baseUrl)) settings.SetValue("baseurl", baseUrl.TrimEnd('/'));
			settings.SetValue("usesandbox", string.Equals(Prop("UseSandbox"), "true", StringComparison.OrdinalIgnoreCase) ? "true" : "false");
			settings.SetValue("useoauth1", Prop("OAuthVersion") == "2.0" ? "false" : "true");
			settings.SetValue("oauth_client_id", ClientId());
			settings.SetValue("oauth_client_secret", ClientSecret());
			settings.SetValue("token", Prop("OAuthAccessToken"));
			settings.SetValue("secret_key", Prop("OAuthAccessTokenSecret"));
			return settings;
		}

		// ---- query and report endpoints

		/// <summary>The entities the query returns, run through the part's QueryEntityCommand: it sends the query
		/// and its PushHandler reads the answer as it arrives, pushing each entity as a row of outputs named by
		/// the flattened path (QueryResponseParser).</summary>
		public List<ResultRow> Query(string query, string entity)
		{
			ResultRow settings = ConnectionSettings();
			settings.SetValue("entityname", entity);
			settings.SetValue("query", query);
			settings.SetValue("xpath", "/" + entity);
			RequestContext context = new RequestContext(settings);
			engine.Log(2, "HTTP", "GET " + BaseUrl() + "/v3/company/" + StringHelper.FormatPathValue(context.GetInput("realmid")) + "/query " + query);
			try { new QueryEntityCommand().Execute(context); }
			catch (CacheException e) { throw Failure(e, context); }
			catch (OperationNotFoundException e) { throw Failure(e, context); }
			catch (QueryError e) { throw Failure(e, context); }
			return context.Pushed;
		}

		/// <summary>A failure of the part's classes as the provider's error, with the service's fault code (of a
		/// query, QueryResponseParser keeps it in the context).</summary>
		internal QuickBooksOnlineException Failure(Exception e, RequestContext context)
		{
			engine.Log(1, "HTTP", e.Message);
			return new QuickBooksOnlineException(e.Message, e, context.GetProperty("faultcode") ?? (e as CacheException)?.Code ?? (e as QueryError)?.Code);
		}
	}

	/// <summary>The context of the provider's operations: its settings (also its inputs), properties set while
	/// it runs, a status, and the rows it pushes.</summary>
	partial class RequestContext : IRequestContext
	{
		private readonly ResultRow settings;
		private readonly ProviderParameter properties = new ProviderParameter();
		private string status = "OK", statusMessage = "";
		private ResultRow output = new ResultRow();
		internal readonly List<ResultRow> Pushed = new List<ResultRow>();

		public RequestContext(ResultRow settings) { this.settings = settings; }

		public ResultRow nf() { return settings; }
		public ResultRow GetEnvironment() { return settings; }
		public ResultRow ng() { return new ResultRow(); }
		public string GetInput(string name) { return settings.GetValue(name); }
		public string GetOption(string name) { return GetInput(name); }
		public int GetOptionCount(string name) { return settings.GetCount(name); }
		public string GetIndexedOption(string name, int index) { return settings.GetValueAt(name, index); }
		public string GetProperty(string name) { return properties.Get(name) as string; }
		public void SetProperty(string name, string value) { properties.Put(name, value); }
		public ProviderParameter GetProperties() { return properties; }
		public void SetStatus(string value, string message) { status = value; statusMessage = message; }

		/// <summary>Ends the operation's step; an error it reported is raised (its outputs are pushed rows).</summary>
		public void Commit()
		{
			if (status == "ERROR") throw new OperationNotFoundException("The operation failed" + (statusMessage.Length > 0 ? ": " + statusMessage : "."));
		}

		public void SetOutput(string name, string value) { output.SetProperty(name, value); }

		public void Push() { Pushed.Add(output); output = new ResultRow(); }
	}
}
