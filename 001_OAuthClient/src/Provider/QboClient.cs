// The provider's HTTP side: OAuth 1.0a request signing (HMAC-SHA1) or an OAuth 2.0 bearer token,
// the query and report endpoints of the accounting service, its Fault documents, and the OAuth 1.0
// authorization of GetOAuthAccessToken (request token, the user's consent in a browser, a
// callback listener on CallbackURL, access token). Addresses come from settings (BaseUrl, AuthUrl,
// OAuthRequestTokenUrl, OAuthAccessTokenUrl, OAuthLaunchBrowserCmd; see ProviderEngine.Setting).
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

		// ---- OAuth 1.0a signing (RFC 5849)

		internal static string Encode(string value)
		{
			StringBuilder sb = new StringBuilder();
			foreach (byte b in Encoding.UTF8.GetBytes(value ?? ""))
			{
				char c = (char)b;
				if ((c >= 'A' && c <= 'Z') || (c >= 'a' && c <= 'z') || (c >= '0' && c <= '9') || c == '-' || c == '.' || c == '_' || c == '~') sb.Append(c);
				else sb.Append('%').Append(b.ToString("X2"));
			}
			return sb.ToString();
		}

		/// <summary>The Authorization header of a request signed with the client and token secrets.</summary>
		internal static string SignOAuth1(string method, string url, IEnumerable<KeyValuePair<string, string>> bodyParams, string clientId, string clientSecret,
			string token, string tokenSecret, IEnumerable<KeyValuePair<string, string>> extraOAuth)
		{
			List<KeyValuePair<string, string>> oauth = new List<KeyValuePair<string, string>>
			{
				new KeyValuePair<string, string>("oauth_consumer_key", clientId),
				new KeyValuePair<string, string>("oauth_nonce", Guid.NewGuid().ToString("N")),
				new KeyValuePair<string, string>("oauth_signature_method", "HMAC-SHA1"),
				new KeyValuePair<string, string>("oauth_timestamp", ((long)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds).ToString(CultureInfo.InvariantCulture)),
				new KeyValuePair<string, string>("oauth_version", "1.0"),
			};
			if (!string.IsNullOrEmpty(token)) oauth.Add(new KeyValuePair<string, string>("oauth_token", token));
			if (extraOAuth != null) oauth.AddRange(extraOAuth);
			Uri uri = new Uri(url);
			List<KeyValuePair<string, string>> all = new List<KeyValuePair<string, string>>(oauth);
			all.AddRange(ParseForm(uri.Query.TrimStart('?')));
			if (bodyParams != null) all.AddRange(bodyParams);
			string normalized = string.Join("&", all.Select(p => Encode(p.Key) + "=" + Encode(p.Value)).OrderBy(s => s, StringComparer.Ordinal));
			string baseUrl = uri.Scheme + "://" + uri.Authority.ToLowerInvariant() + uri.AbsolutePath;
			string baseString = method.ToUpperInvariant() + "&" + Encode(baseUrl) + "&" + Encode(normalized);
			using (HMACSHA1 hmac = new HMACSHA1(Encoding.ASCII.GetBytes(Encode(clientSecret) + "&" + Encode(tokenSecret))))
				oauth.Add(new KeyValuePair<string, string>("oauth_signature", Convert.ToBase64String(hmac.ComputeHash(Encoding.ASCII.GetBytes(baseString)))));
			return "OAuth " + string.Join(", ", oauth.Select(p => Encode(p.Key) + "=\"" + Encode(p.Value) + "\""));
		}

		internal static List<KeyValuePair<string, string>> ParseForm(string text)
		{
			List<KeyValuePair<string, string>> pairs = new List<KeyValuePair<string, string>>();
			foreach (string part in (text ?? "").Split('&'))
			{
				if (part.Length == 0) continue;
				int eq = part.IndexOf('=');
				string key = Uri.UnescapeDataString((eq < 0 ? part : part.Substring(0, eq)).Replace('+', ' '));
				string value = eq < 0 ? "" : Uri.UnescapeDataString(part.Substring(eq + 1).Replace('+', ' '));
				pairs.Add(new KeyValuePair<string, string>(key, value));
			}
			return pairs;
		}

		private string ClientId() { return Prop("OAuthClientId"); }
		private string ClientSecret() { return Prop("OAuthClientSecret"); }

		/// <summary>The client's own credentials; the built-in application credentials are not available.</summary>
		private void RequireClient()
		{
			if (ClientId().Length == 0 || ClientSecret().Length == 0)
				throw new QuickBooksOnlineException("OAuthClientId and OAuthClientSecret are required: set them in the connection string.", null, "Authentication");
		}

		private string AuthorizationFor(string method, string url)
		{
			if (Prop("OAuthVersion") == "2.0") return "Bearer " + Prop("OAuthAccessToken");
			RequireClient();
			if (Prop("OAuthAccessToken").Length == 0 || Prop("OAuthAccessTokenSecret").Length == 0)
				throw new QuickBooksOnlineException("OAuthAccessToken and OAuthAccessTokenSecret are required: run GetOAuthAccessToken first.", null, "Authentication");
			return SignOAuth1(method, url, null, ClientId(), ClientSecret(), Prop("OAuthAccessToken"), Prop("OAuthAccessTokenSecret"), null);
		}

		// ---- HTTP

		/// <summary>Sends a request and returns the body; an error status or a Fault document becomes a QuickBooksOnlineException.</summary>
		private string Send(string method, string url, string authorization, string form, string accept)
		{
			engine.Log(2, "HTTP", method + " " + url);
			HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
			request.Method = method;
			request.Timeout = Timeout() * 1000;
			request.Accept = accept;
			request.UserAgent = "QuickBooksOnline ADO.NET Provider";
			if (authorization != null) request.Headers[HttpRequestHeader.Authorization] = authorization;
			if (form != null)
			{
				byte[] body = Encoding.UTF8.GetBytes(form);
				request.ContentType = "application/x-www-form-urlencoded";
				request.ContentLength = body.Length;
				using (Stream s = request.GetRequestStream()) s.Write(body, 0, body.Length);
			}
			HttpWebResponse response;
			try { response = (HttpWebResponse)request.GetResponse(); }
			catch (WebException e)
			{
				response = e.Response as HttpWebResponse;
				if (response == null) throw new QuickBooksOnlineException("The request to " + url + " failed: " + e.Message, e, null);
			}
			string text;
			using (response)
			using (StreamReader reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8)) text = reader.ReadToEnd();
			engine.Log(3, "HTTP", (int)response.StatusCode + " " + text);
			if (text.Contains("<Fault")) throw FaultOf(text);
			if ((int)response.StatusCode >= 400)
				throw new QuickBooksOnlineException("The service answered " + (int)response.StatusCode + " " + response.StatusDescription + ": " + text, null, ((int)response.StatusCode).ToString(CultureInfo.InvariantCulture));
			return text;
		}

		/// <summary>The error of a Fault document: the texts at FaultPaths.ErrorMessagePaths (each Error's Message,
		/// then its Detail when it adds to it) and the first code at FaultPaths.ErrorCodePaths.</summary>
		private static QuickBooksOnlineException FaultOf(string xml)
		{
			XmlDocument doc = new XmlDocument();
			doc.LoadXml(xml);
			List<string> messages = new List<string>();
			foreach (string path in FaultPaths.ErrorMessagePaths)
				foreach (string text in Select(doc, path))
					if (text.Length > 0 && !messages.Contains(text)) messages.Add(text);
			string code = FaultPaths.ErrorCodePaths.SelectMany(p => Select(doc, p)).FirstOrDefault();
			return new QuickBooksOnlineException(messages.Count == 0 ? "The service returned a fault." : string.Join(": ", messages), null, code);
		}

		/// <summary>The texts at a path of local names ("/A/B/C", or "/A/B@attr" for an attribute), whatever the namespace.</summary>
		private static IEnumerable<string> Select(XmlDocument doc, string path)
		{
			string attribute = path.Contains("@") ? path.Substring(path.IndexOf('@') + 1) : null;
			string[] steps = (attribute == null ? path : path.Substring(0, path.IndexOf('@'))).Trim('/').Split('/');
			IEnumerable<XmlElement> level = doc.DocumentElement.LocalName == steps[0] ? new[] { doc.DocumentElement } : new XmlElement[0];
			foreach (string step in steps.Skip(1))
				level = level.SelectMany(e => e.ChildNodes.OfType<XmlElement>().Where(c => c.LocalName == step)).ToList();
			return level.Select(e => attribute == null ? e.InnerText : e.GetAttribute(attribute));
		}

		private static string Child(XmlElement e, string localName)
		{
			XmlElement child = e.ChildNodes.OfType<XmlElement>().FirstOrDefault(c => c.LocalName == localName);
			return child == null ? null : child.InnerText;
		}

		private static XmlDocument Load(string xml) { XmlDocument doc = new XmlDocument(); doc.LoadXml(xml); return doc; }

		// ---- query and report endpoints

		/// <summary>The entity elements the query returns.</summary>
		public List<XmlElement> Query(string query, string entity)
		{
			string url = CompanyUrl() + "/query?query=" + Encode(query) + "&minorversion=8";
			XmlDocument doc = Load(Send("GET", url, AuthorizationFor("GET", url), null, "application/xml"));
			XmlElement queryResponse = doc.DocumentElement.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.LocalName == "QueryResponse");
			if (queryResponse == null) throw new QuickBooksOnlineException("The service's answer holds no QueryResponse.", null, null);
			return queryResponse.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == entity).ToList();
		}

		/// <summary>Reads a report table: its columns (named from the column titles) are set on the table, its data rows returned.</summary>
		public List<object[]> Report(TableInfo table)
		{
			string url = CompanyUrl() + "/reports/" + Uri.EscapeDataString(table.Entity) + "?"
				+ string.Join("", table.ReportParameters.Select(p => Encode(p.Key) + "=" + Encode(p.Value) + "&")) + "minorversion=8";
			XmlDocument doc = Load(Send("GET", url, AuthorizationFor("GET", url), null, "application/xml"));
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

		public Dictionary<string, object> GetAccessToken(Dictionary<string, object> inputs)
		{
			string mode = Convert.ToString(inputs.ContainsKey("AuthMode") ? inputs["AuthMode"] : "APP", CultureInfo.InvariantCulture);
			if (!string.Equals(mode, "APP", StringComparison.OrdinalIgnoreCase))
				throw new QuickBooksOnlineException("AuthMode " + mode + " is not supported; use APP.", null, null);
			RequireClient();
			string callback = inputs.ContainsKey("CallbackURL") && inputs["CallbackURL"] != null ? (string)inputs["CallbackURL"] : Prop("CallbackURL");
			if (string.IsNullOrEmpty(callback)) callback = "http://localhost:33333";

			string requestUrl = engine.Setting("OAuthRequestTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_request_token";
			string header = SignOAuth1("POST", requestUrl, null, ClientId(), ClientSecret(), null, null,
				new[] { new KeyValuePair<string, string>("oauth_callback", callback) });
			Dictionary<string, string> requestToken = ParseForm(Send("POST", requestUrl, header, "", "*/*")).ToDictionary(p => p.Key, p => p.Value);
			if (!requestToken.ContainsKey("oauth_token")) throw new QuickBooksOnlineException("The service gave no request token.", null, "Authentication");

			string prefix = callback.EndsWith("/") ? callback : callback + "/";
			Dictionary<string, string> answer;
			using (HttpListener listener = new HttpListener())
			{
				listener.Prefixes.Add(prefix);
				listener.Start();
				string authUrl = engine.Setting("AuthUrl") ?? "https://appcenter.intuit.com/Connect/Begin";
				LaunchBrowser(authUrl + (authUrl.Contains("?") ? "&" : "?") + "oauth_token=" + Encode(requestToken["oauth_token"]));
				IAsyncResult pending = listener.BeginGetContext(null, null);
				int wait;
				if (!int.TryParse(engine.Setting("OAuthCallbackTimeout"), out wait) || wait <= 0) wait = 300;
				if (!pending.AsyncWaitHandle.WaitOne(wait * 1000))
					throw new QuickBooksOnlineException("No authorization arrived at " + callback + " within " + wait + " seconds.", null, "Authentication");
				HttpListenerContext context = listener.EndGetContext(pending);
				answer = ParseForm(context.Request.Url.Query.TrimStart('?')).GroupBy(p => p.Key).ToDictionary(g => g.Key, g => g.Last().Value);
				byte[] page = Encoding.UTF8.GetBytes(answer.ContainsKey("oauth_verifier")
					? "<html><body>Authorization complete. You may close this window.</body></html>"
					: "<html><body>Authorization was not given.</body></html>");
				context.Response.ContentType = "text/html";
				context.Response.OutputStream.Write(page, 0, page.Length);
				context.Response.Close();
			}
			if (!answer.ContainsKey("oauth_verifier")) throw new QuickBooksOnlineException("Authorization was not given.", null, "Authentication");

			string accessUrl = engine.Setting("OAuthAccessTokenUrl") ?? "https://oauth.intuit.com/oauth/v1/get_access_token";
			header = SignOAuth1("POST", accessUrl, null, ClientId(), ClientSecret(), requestToken["oauth_token"],
				requestToken.ContainsKey("oauth_token_secret") ? requestToken["oauth_token_secret"] : "",
				new[] { new KeyValuePair<string, string>("oauth_verifier", answer["oauth_verifier"]) });
			Dictionary<string, string> access = ParseForm(Send("POST", accessUrl, header, "", "*/*")).ToDictionary(p => p.Key, p => p.Value);
			if (!access.ContainsKey("oauth_token") || !access.ContainsKey("oauth_token_secret"))
				throw new QuickBooksOnlineException("The service gave no access token.", null, "Authentication");

			// The rest of this connection's statements use the new token.
			engine.SetConnectionProperty("OAuthAccessToken", access["oauth_token"]);
			engine.SetConnectionProperty("OAuthAccessTokenSecret", access["oauth_token_secret"]);
			string realm;
			if (answer.TryGetValue("realmId", out realm) && !string.IsNullOrEmpty(realm)) engine.SetConnectionProperty("CompanyId", realm);
			return new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase)
			{
				{ "OAuthAccessToken", access["oauth_token"] }, { "OAuthAccessTokenSecret", access["oauth_token_secret"] }, { "CompanyId", realm }
			};
		}

		/// <summary>Opens the consent page: with OAuthLaunchBrowserCmd ("program arguments"; the address is added
		/// last), else with the system's handler for web addresses.</summary>
		private void LaunchBrowser(string url)
		{
			engine.Log(1, "OAuth", "Opening " + url);
			string command = engine.Setting("OAuthLaunchBrowserCmd");
			if (string.IsNullOrEmpty(command)) { Process.Start(url); return; }
			string[] parts = command.Trim().Split(new[] { ' ' }, 2);
			Process.Start(new ProcessStartInfo(parts[0], (parts.Length > 1 ? parts[1] + " " : "") + "\"" + url + "\"") { UseShellExecute = false });
		}
	}
}
