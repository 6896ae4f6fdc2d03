// STAND-IN: this program stands in for the QuickBooks Online web service (Intuit's accounting API
// and its OAuth 1.0a authorization server), which cannot be had here. It listens on 127.0.0.1 (port
// from App.config "Port" or "--port N") and answers from the entities, clients and tokens in its
// data file (QuickBooksOnline.data.json):
//   GET  /v3/company/{realm}/query?query=SELECT ...      entities filtered by the query's own WHERE
//   GET  /v3/company/{realm}/reports/TransactionList      rows built from the transaction entities
//   POST /oauth/v1/get_request_token, GET /Connect/Begin (consents at once for the data's company and
//   redirects to the callback), POST /oauth/v1/get_access_token
// API requests must carry an OAuth 1.0a HMAC-SHA1 signature of a known client and token (or a
// bearer token it issued); errors are answered as the service does, with a Fault document.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Web.Script.Serialization;
using System.Xml;

namespace QuickBooksOnlineStandIn
{
	/// <summary>
	/// Serves a QuickBooks Online company from a JSON data file over HTTP: Main picks the port and
	/// the file, and Server loads clients, tokens and entities, then handles each request in a
	/// listener callback under a lock on the data. OAuth calls hand out a request token, attach a
	/// fresh verifier on consent and trade the verified request token for an access token held only
	/// in memory. Tokens here never expire while the process runs, whereas the service's OAuth 1.0
	/// access tokens expire after 180 days.
	/// </summary>
	public class Program
	{
		public static int Main(string[] args)
		{
			int port;
			int at = Array.IndexOf(args, "--port");
			if (!int.TryParse(at >= 0 && at + 1 < args.Length ? args[at + 1] : ConfigurationManager.AppSettings["Port"], out port)) port = 8089;
			at = Array.IndexOf(args, "--data");
			string data = at >= 0 && at + 1 < args.Length ? args[at + 1] : ConfigurationManager.AppSettings["DataFile"] ?? "QuickBooksOnline.data.json";
			if (!Path.IsPathRooted(data)) data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, data);
			Server server = new Server(data);
			server.Start(port);
			Console.WriteLine("QuickBooks Online stand-in listening on http://127.0.0.1:" + port + "/");
			server.Wait();
			return 0;
		}
	}

	public class Server
	{
		private readonly Dictionary<string, object> data;
		private readonly HttpListener listener = new HttpListener();
		private readonly Dictionary<string, string> clients = new Dictionary<string, string>();
		private readonly Dictionary<string, string> tokens = new Dictionary<string, string>();
		private readonly Dictionary<string, string[]> requestTokens = new Dictionary<string, string[]>(); // token -> secret, callback, verifier, client
		private const string Ns = "http://schema.intuit.com/finance/v3";

		public Server(string dataFile)
		{
			data = (Dictionary<string, object>)new JavaScriptSerializer().DeserializeObject(File.ReadAllText(dataFile));
			foreach (Dictionary<string, object> c in List(data, "clients")) clients[(string)c["key"]] = (string)c["secret"];
			foreach (Dictionary<string, object> t in List(data, "tokens")) tokens[(string)t["token"]] = (string)t["secret"];
		}

		private static IEnumerable<object> List(Dictionary<string, object> from, string key)
		{
			object value;
			return from.TryGetValue(key, out value) && value is object[] ? (object[])value : new object[0];
		}

		private string Company { get { return (string)data["companyId"]; } }
		private Dictionary<string, object> Entities { get { return (Dictionary<string, object>)data["entities"]; } }

		public void Start(int port)
		{
			listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
			listener.Start();
			listener.BeginGetContext(OnRequest, null);
		}

		public void Wait() { while (listener.IsListening) System.Threading.Thread.Sleep(500); }

		public void Stop() { listener.Stop(); }

		private void OnRequest(IAsyncResult ar)
		{
			HttpListenerContext context;
			try { context = listener.EndGetContext(ar); } catch (Exception) { return; }
			listener.BeginGetContext(OnRequest, null);
			try { lock (data) Handle(context); }
			catch (Exception e) { Answer(context, 500, "application/xml", FaultXml("SystemFault", "10000", "An application error has occurred while processing your request", e.Message)); }
		}

		private static void Answer(HttpListenerContext context, int status, string type, string body)
		{
			byte[] bytes = Encoding.UTF8.GetBytes(body);
			context.Response.StatusCode = status;
			context.Response.ContentType = type;
			context.Response.OutputStream.Write(bytes, 0, bytes.Length);
			context.Response.Close();
		}

		private static string FaultXml(string type, string code, string message, string detail)
		{
			return "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><IntuitResponse xmlns=\"" + Ns + "\" time=\"" + DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss.fffzzz", CultureInfo.InvariantCulture)
				+ "\"><Fault type=\"" + type + "\"><Error code=\"" + code + "\"><Message>" + Esc(message) + "</Message><Detail>" + Esc(detail) + "</Detail></Error></Fault></IntuitResponse>";
		}

		private static string Esc(string s) { return System.Security.SecurityElement.Escape(s ?? ""); }

		private class FaultException : Exception
		{
			public FaultException(int status, string type, string code, string message, string detail) : base(message) { Status = status; Xml = FaultXml(type, code, message, detail); }
			public int Status; public string Xml;
		}

		private void Handle(HttpListenerContext context)
		{
			HttpListenerRequest request = context.Request;
			string path = request.Url.AbsolutePath;
			string body = "";
			if (request.HasEntityBody) using (StreamReader r = new StreamReader(request.InputStream, Encoding.UTF8)) body = r.ReadToEnd();
			List<KeyValuePair<string, string>> query = Form(request.Url.Query.TrimStart('?'));
			Console.WriteLine(request.HttpMethod + " " + request.Url.PathAndQuery);
			try
			{
				if (path == "/oauth/v1/get_request_token" && request.HttpMethod == "POST") { Answer(context, 200, "text/plain", RequestToken(request, body)); return; }
				if (path == "/Connect/Begin") { Consent(context, query); return; }
				if (path == "/oauth/v1/get_access_token" && request.HttpMethod == "POST") { Answer(context, 200, "text/plain", AccessToken(request, body)); return; }
				Match m = Regex.Match(path, "^/v3/company/([^/]+)/(query|reports/([^/]+))$");
				if (!m.Success) throw new FaultException(404, "ValidationFault", "4000", "Unsupported request", request.HttpMethod + " " + path);
				Authenticate(request, body, null);
				if (m.Groups[1].Value != Company) throw new FaultException(403, "AuthorizationFault", "3100", "ApplicationAuthorizationFailed", "The company " + m.Groups[1].Value + " is not authorized for this token.");
				string xml = m.Groups[2].Value == "query" ? Query(Value(query, "query")) : Report(m.Groups[3].Value, query);
				// Answers are always XML here, whereas the service also answers in JSON when the
				// request's Accept header asks for application/json.
				Answer(context, 200, "application/xml", xml);
			}
			catch (FaultException f) { Answer(context, f.Status, "application/xml", f.Xml); }
		}

		private static List<KeyValuePair<string, string>> Form(string text)
		{
			return (text ?? "").Split('&').Where(p => p.Length > 0).Select(p =>
			{
				int eq = p.IndexOf('=');
				return new KeyValuePair<string, string>(Uri.UnescapeDataString((eq < 0 ? p : p.Substring(0, eq)).Replace('+', ' ')), eq < 0 ? "" : Uri.UnescapeDataString(p.Substring(eq + 1).Replace('+', ' ')));
			}).ToList();
		}

		private static string Value(List<KeyValuePair<string, string>> pairs, string key) { return pairs.Where(p => p.Key == key).Select(p => p.Value).FirstOrDefault(); }

		// ---- OAuth 1.0a

		private static string Encode(string value)
		{
			StringBuilder sb = new StringBuilder();
			foreach (byte b in Encoding.UTF8.GetBytes(value ?? ""))
			{
				char c = (char)b;
				if (char.IsLetterOrDigit(c) && c < 128 || c == '-' || c == '.' || c == '_' || c == '~') sb.Append(c); else sb.Append('%').Append(b.ToString("X2"));
			}
			return sb.ToString();
		}

		/// <summary>Checks the request's OAuth signature; tokenSecrets gives the secret of the token it names
		/// (access tokens when null). Returns the OAuth parameters.</summary>
		private Dictionary<string, string> Authenticate(HttpListenerRequest request, string body, Dictionary<string, string> tokenSecrets)
		{
			string header = request.Headers["Authorization"] ?? "";
			if (header.StartsWith("Bearer "))
			{
				if (tokenSecrets == null && tokens.ContainsKey(header.Substring(7).Trim())) return new Dictionary<string, string>();
				throw new FaultException(401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", "The bearer token is not valid.");
			}
			if (!header.StartsWith("OAuth ")) throw new FaultException(401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", "No OAuth authorization header.");
			Dictionary<string, string> oauth = new Dictionary<string, string>();
			foreach (Match p in Regex.Matches(header.Substring(6), "([A-Za-z_]+)=\"([^\"]*)\""))
				oauth[Uri.UnescapeDataString(p.Groups[1].Value)] = Uri.UnescapeDataString(p.Groups[2].Value);
			string key, clientSecret, tokenSecret = "";
			if (!oauth.TryGetValue("oauth_consumer_key", out key) || !clients.TryGetValue(key, out clientSecret))
				throw new FaultException(401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", "Unknown OAuth client.");
			string token;
			if (oauth.TryGetValue("oauth_token", out token) && !(tokenSecrets ?? tokens).TryGetValue(token, out tokenSecret))
				throw new FaultException(401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", "The OAuth token is not valid.");
			if (tokenSecrets == null && token == null)
				throw new FaultException(401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", "No OAuth token.");
			// Timestamp and nonce only take part in the signature: nothing here refuses an old
			// timestamp or a reused nonce, as RFC 5849 servers are to do.
			List<KeyValuePair<string, string>> all = oauth.Where(p => p.Key != "oauth_signature" && p.Key != "realm").ToList();
			all.AddRange(Form(request.Url.Query.TrimStart('?')));
			if ((request.ContentType ?? "").StartsWith("application/x-www-form-urlencoded")) all.AddRange(Form(body));
			string normalized = string.Join("&", all.Select(p => Encode(p.Key) + "=" + Encode(p.Value)).OrderBy(s => s, StringComparer.Ordinal));
			string baseString = request.HttpMethod.ToUpperInvariant() + "&" + Encode(request.Url.Scheme + "://" + request.Url.Authority.ToLowerInvariant() + request.Url.AbsolutePath) + "&" + Encode(normalized);
			string expected;
			using (HMACSHA1 hmac = new HMACSHA1(Encoding.ASCII.GetBytes(Encode(clientSecret) + "&" + Encode(tokenSecret))))
				expected = Convert.ToBase64String(hmac.ComputeHash(Encoding.ASCII.GetBytes(baseString)));
			string signature;
			if (!oauth.TryGetValue("oauth_signature", out signature) || signature != expected)
				throw new FaultException(401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", "The OAuth signature is not valid.");
			return oauth;
		}

		private static string NewSecret() { byte[] b = new byte[18]; using (RandomNumberGenerator r = RandomNumberGenerator.Create()) r.GetBytes(b); return Convert.ToBase64String(b).Replace('+', 'A').Replace('/', 'B'); }

		private string RequestToken(HttpListenerRequest request, string body)
		{
			Dictionary<string, string> oauth = Authenticate(request, body, new Dictionary<string, string>());
			string callback;
			if (!oauth.TryGetValue("oauth_callback", out callback)) throw new FaultException(400, "ValidationFault", "2000", "oauth_callback is missing", "");
			string token = "rt" + NewSecret(), secret = NewSecret();
			requestTokens[token] = new[] { secret, callback, null, oauth["oauth_consumer_key"] };
			return "oauth_token_secret=" + Encode(secret) + "&oauth_token=" + Encode(token) + "&oauth_callback_confirmed=true";
		}

		/// <summary>The consent page: the user (here: always) connects the data's company, and the browser is sent to the callback.</summary>
		private void Consent(HttpListenerContext context, List<KeyValuePair<string, string>> query)
		{
			string token = Value(query, "oauth_token");
			string[] pending;
			if (token == null || !requestTokens.TryGetValue(token, out pending)) { Answer(context, 400, "text/html", "<html><body>Unknown or expired request token.</body></html>"); return; }
			pending[2] = NewSecret();
			string callback = pending[1] + (pending[1].Contains("?") ? "&" : "?") + "oauth_token=" + Encode(token) + "&oauth_verifier=" + Encode(pending[2]) + "&realmId=" + Encode(Company) + "&dataSource=QBO";
			context.Response.Redirect(callback);
			context.Response.Close();
		}

		private string AccessToken(HttpListenerRequest request, string body)
		{
			Dictionary<string, string> secrets = requestTokens.ToDictionary(p => p.Key, p => p.Value[0]);
			Dictionary<string, string> oauth = Authenticate(request, body, secrets);
			string token, verifier;
			string[] pending;
			if (!oauth.TryGetValue("oauth_token", out token) || !requestTokens.TryGetValue(token, out pending) || !oauth.TryGetValue("oauth_verifier", out verifier) || pending[2] == null || pending[2] != verifier)
				throw new FaultException(401, "AUTHENTICATION", "3200", "message=AuthenticationFailed; errorCode=003200; statusCode=401", "The verifier does not match the request token.");
			requestTokens.Remove(token);
			string access = "qyprd" + NewSecret(), secret = NewSecret();
			tokens[access] = secret;
			return "oauth_token_secret=" + Encode(secret) + "&oauth_token=" + Encode(access);
		}

		// ---- query endpoint

		private static object Field(Dictionary<string, object> entity, string dotted)
		{
			object current = entity;
			foreach (string step in dotted.Split('.'))
			{
				Dictionary<string, object> d = current as Dictionary<string, object>;
				if (d == null || !d.TryGetValue(step, out current)) return null;
			}
			Dictionary<string, object> reference = current as Dictionary<string, object>;
			return reference != null && reference.ContainsKey("value") ? reference["value"] : current;
		}

		private static int Compare(object actual, string expected)
		{
			decimal a, b;
			string text = Convert.ToString(actual, CultureInfo.InvariantCulture);
			if (actual is bool) text = (bool)actual ? "true" : "false";
			if (!(actual is string) && decimal.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, out a) && decimal.TryParse(expected, NumberStyles.Any, CultureInfo.InvariantCulture, out b)) return a.CompareTo(b);
			return string.Compare(text, expected, StringComparison.OrdinalIgnoreCase);
		}

		private static readonly Regex QueryPattern = new Regex(
			@"^\s*SELECT\s+(?<what>\*|COUNT\(\*\)|[\w.]+(\s*,\s*[\w.]+)*)\s+FROM\s+(?<entity>\w+)(\s+WHERE\s+(?<where>.*?))?(\s+ORDERBY\s+(?<order>[\w.]+)(\s+(?<dir>ASC|DESC))?)?(\s+STARTPOSITION\s+(?<start>\d+))?(\s+MAXRESULTS\s+(?<max>\d+))?\s*$",
			RegexOptions.IgnoreCase | RegexOptions.Singleline);
		private static readonly Regex ConditionPattern = new Regex(@"^\s*(?<field>[\w.]+)\s*(?<op>>=|<=|!=|=|<|>|\bLIKE\b|\bIN\b)\s*(?<value>'(?:[^'\\]|\\.)*'|\((?:[^)])*\)|true|false|-?[\d.]+)\s*", RegexOptions.IgnoreCase);

		private static string Unquote(string s) { s = s.Trim(); return s.StartsWith("'") ? Regex.Replace(s.Substring(1, s.Length - 2), @"\\(.)", "$1") : s; }

		private string Query(string text)
		{
			Match m = QueryPattern.Match(text ?? "");
			if (!m.Success) throw new FaultException(400, "ValidationFault", "4000", "Error parsing query", "QueryParserError: Encountered an error parsing: " + text);
			string entity = m.Groups["entity"].Value;
			string known = Entities.Keys.FirstOrDefault(k => string.Equals(k, entity, StringComparison.OrdinalIgnoreCase));
			if (known == null) throw new FaultException(400, "ValidationFault", "4001", "Invalid query", "QueryValidationError: Property " + entity + " not found for Entity");
			IEnumerable<Dictionary<string, object>> rows = ((object[])Entities[known]).Cast<Dictionary<string, object>>();
			string where = m.Groups["where"].Value;
			while (where.Trim().Length > 0)
			{
				Match c = ConditionPattern.Match(where);
				if (!c.Success) throw new FaultException(400, "ValidationFault", "4000", "Error parsing query", "QueryParserError: Encountered an error parsing: " + where);
				string field = c.Groups["field"].Value, op = c.Groups["op"].Value.ToUpperInvariant(), raw = c.Groups["value"].Value;
				// A field counts as queryable only when some stored entity of that kind has a
				// non-null value there, whereas the service checks the entity's schema; with no
				// stored entities of that kind, every WHERE field is refused.
				bool fieldKnown = ((object[])Entities[known]).Cast<Dictionary<string, object>>().Any(e => Field(e, field) != null);
				if (!fieldKnown) throw new FaultException(400, "ValidationFault", "4001", "Invalid query", "QueryValidationError: property '" + field + "' is not queryable");
				if (op == "IN")
				{
					string[] values = Regex.Matches(raw, @"'(?:[^'\\]|\\.)*'").Cast<Match>().Select(v => Unquote(v.Value)).ToArray();
					rows = rows.Where(e => values.Any(v => Compare(Field(e, field), v) == 0)).ToList();
				}
				else
				{
					string value = Unquote(raw);
					Func<int, bool> test = op == "=" ? (Func<int, bool>)(x => x == 0) : op == "!=" ? x => x != 0 : op == "<" ? x => x < 0 : op == "<=" ? x => x <= 0 : op == ">" ? x => x > 0 : op == ">=" ? (Func<int, bool>)(x => x >= 0) : null;
					if (op == "LIKE")
					{
						Regex like = new Regex("^" + Regex.Escape(value).Replace("%", ".*") + "$", RegexOptions.IgnoreCase);
						rows = rows.Where(e => Field(e, field) != null && like.IsMatch(Convert.ToString(Field(e, field), CultureInfo.InvariantCulture))).ToList();
					}
					else rows = rows.Where(e => Field(e, field) != null && test(Compare(Field(e, field), value))).ToList();
				}
				where = where.Substring(c.Length);
				Match and = Regex.Match(where, @"^\s*AND\s+", RegexOptions.IgnoreCase);
				if (where.Trim().Length > 0 && !and.Success) throw new FaultException(400, "ValidationFault", "4000", "Error parsing query", "QueryParserError: only AND joins conditions: " + where);
				if (and.Success) where = where.Substring(and.Length);
			}
			List<Dictionary<string, object>> all = rows.ToList();
			if (m.Groups["order"].Success)
			{
				string order = m.Groups["order"].Value;
				all.Sort((a, b) => Compare(Field(a, order), Convert.ToString(Field(b, order), CultureInfo.InvariantCulture)));
				if (m.Groups["dir"].Value.ToUpperInvariant() == "DESC") all.Reverse();
			}
			StringBuilder xml = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><IntuitResponse xmlns=\"" + Ns + "\"><QueryResponse");
			string what = m.Groups["what"].Value;
			if (what.StartsWith("COUNT", StringComparison.OrdinalIgnoreCase)) return xml.Append(" totalCount=\"" + all.Count + "\"/></IntuitResponse>").ToString();
			// A select list keeps the fields it names (by their first part) and the Id.
			if (what != "*")
			{
				HashSet<string> fields = new HashSet<string>(what.Split(',').Select(f => f.Trim().Split('.')[0]), StringComparer.OrdinalIgnoreCase) { "Id" };
				all = all.Select(e => e.Where(p => fields.Contains(p.Key)).ToDictionary(p => p.Key, p => p.Value)).ToList();
			}
			int start = m.Groups["start"].Success ? Math.Max(1, int.Parse(m.Groups["start"].Value)) : 1;
			int max = m.Groups["max"].Success ? Math.Min(1000, int.Parse(m.Groups["max"].Value)) : 100;
			List<Dictionary<string, object>> page = all.Skip(start - 1).Take(max).ToList();
			xml.Append(" startPosition=\"" + start + "\" maxResults=\"" + page.Count + "\">");
			foreach (Dictionary<string, object> e in page) Write(xml, known, e);
			return xml.Append("</QueryResponse></IntuitResponse>").ToString();
		}

		/// <summary>An entity as the service writes it: references ({"value", "name", ...}) as an element with
		/// the value as text and the other members as attributes; objects nested; lists repeated.</summary>
		private static void Write(StringBuilder xml, string name, object value)
		{
			Dictionary<string, object> d = value as Dictionary<string, object>;
			object[] list = value as object[];
			if (list != null) { foreach (object item in list) Write(xml, name, item); return; }
			if (d != null && d.ContainsKey("value"))
			{
				xml.Append('<').Append(name);
				foreach (KeyValuePair<string, object> a in d.Where(p => p.Key != "value")) xml.Append(' ').Append(a.Key).Append("=\"").Append(Esc(Text(a.Value))).Append('"');
				xml.Append('>').Append(Esc(Text(d["value"]))).Append("</").Append(name).Append('>');
				return;
			}
			xml.Append('<').Append(name).Append('>');
			if (d != null) foreach (KeyValuePair<string, object> p in d) Write(xml, p.Key, p.Value);
			else xml.Append(Esc(Text(value)));
			xml.Append("</").Append(name).Append('>');
		}

		private static string Text(object value)
		{
			if (value is bool) return (bool)value ? "true" : "false";
			return Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		// ---- reports

		/// <summary>One report line per transaction: its type, the account it moves and the signed amount.</summary>
		private IEnumerable<string[]> Transactions()
		{
			Func<Dictionary<string, object>, string, string> name = (e, f) =>
			{
				object v;
				Dictionary<string, object> d = e;
				foreach (string step in f.Split('.')) { if (d == null || !d.TryGetValue(step, out v)) return null; d = v as Dictionary<string, object>; if (d == null) return Text(v); }
				return d != null && d.ContainsKey("name") ? Text(d["name"]) : null;
			};
			var sources = new List<Tuple<string, Dictionary<string, object>, string, string, string, int>>();
			Action<string, string, string, string, string, int> add = (entity, type, party, account, num, sign) =>
			{
				object list;
				if (Entities.TryGetValue(entity, out list))
					foreach (Dictionary<string, object> e in (object[])list) sources.Add(Tuple.Create(type ?? Text(e.ContainsKey("PaymentType") && Text(e["PaymentType"]) == "Check" ? "Check" : "Expense"), e, party, account, num, sign));
			};
			// Only purchases, bill payments, sales receipts, payments and the data file's
			// reportOnly lists feed the report, whereas the service lists every kind of
			// transaction of the company, such as invoices and bills.
			add("Purchase", null, "EntityRef", "AccountRef", "DocNumber", -1);
			add("BillPayment", "Bill Payment (Check)", "VendorRef", "CheckPayment.BankAccountRef", "DocNumber", -1);
			add("SalesReceipt", "Sales Receipt", "CustomerRef", "DepositToAccountRef", "DocNumber", 1);
			add("Payment", "Payment", "CustomerRef", "DepositToAccountRef", "PaymentRefNum", 1);
			object reportOnly;
			if (data.TryGetValue("reportOnly", out reportOnly))
				foreach (KeyValuePair<string, object> kind in (Dictionary<string, object>)reportOnly)
					foreach (Dictionary<string, object> e in (object[])kind.Value) sources.Add(Tuple.Create(kind.Key, e, "EntityRef", "AccountRef", "DocNumber", -1));
			foreach (var s in sources)
			{
				Dictionary<string, object> e = s.Item2;
				if (s.Item4 == "CheckPayment.BankAccountRef" && Field(e, s.Item4) == null) continue; // a card bill payment moves no bank account
				decimal amount = Convert.ToDecimal(e["TotalAmt"], CultureInfo.InvariantCulture) * s.Item6;
				yield return new[] { Text(e["TxnDate"]), s.Item1, Text(Field(e, s.Item5)) ?? "", "Yes", name(e, s.Item3) ?? "", e.ContainsKey("PrivateNote") ? Text(e["PrivateNote"]) : "",
					name(e, s.Item4) ?? "", amount.ToString("0.00", CultureInfo.InvariantCulture), Text(Field(e, s.Item4)) ?? "", Text(e["Id"]) };
			}
		}

		/// <summary>The report document: the service answers a report with the Report element at the root, not
		/// wrapped in IntuitResponse as query answers and faults are.</summary>
		private string Report(string report, List<KeyValuePair<string, string>> query)
		{
			if (report != "TransactionList") throw new FaultException(400, "ValidationFault", "2020", "Unsupported report", "The stand-in serves the TransactionList report only, not " + report + ".");
			// Only start_date, end_date and account are read; the service's other TransactionList
			// parameters, such as date_macro, columns or sort_by, are ignored here.
			string start = Value(query, "start_date"), end = Value(query, "end_date"), account = Value(query, "account");
			DateTime d;
			foreach (string date in new[] { start, end })
				if (date != null && !DateTime.TryParseExact(date, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d))
					throw new FaultException(400, "ValidationFault", "2040", "Invalid date", "The date " + date + " is not in the form yyyy-MM-dd.");
			string[] accounts = string.IsNullOrEmpty(account) ? null : account.Split(',');
			List<string[]> rows = Transactions()
				.Where(r => (start == null || string.CompareOrdinal(r[0], start) >= 0) && (end == null || string.CompareOrdinal(r[0], end) <= 0) && (accounts == null || accounts.Contains(r[8])))
				.OrderBy(r => r[0], StringComparer.Ordinal).ThenBy(r => r[9], StringComparer.Ordinal).ToList();
			string[] titles = { "Date", "Transaction Type", "Num", "Posting", "Name", "Memo/Description", "Account", "Amount" };
			string[] types = { "tx_date", "txn_type", "doc_num", "is_no_post", "name", "memo", "account_name", "subt_nat_amount" };
			StringBuilder xml = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><Report xmlns=\"" + Ns + "\"><Header><ReportName>TransactionList</ReportName>");
			if (start != null) xml.Append("<StartPeriod>" + start + "</StartPeriod>");
			if (end != null) xml.Append("<EndPeriod>" + end + "</EndPeriod>");
			// The currency is fixed as USD and every row's Posting column is Yes, whereas the
			// service reports the company's home currency and marks transactions that do not post.
			xml.Append("<Currency>USD</Currency></Header><Columns>");
			for (int i = 0; i < titles.Length; i++) xml.Append("<Column><ColTitle>" + Esc(titles[i]) + "</ColTitle><ColType>" + types[i] + "</ColType></Column>");
			xml.Append("</Columns><Rows>");
			foreach (string[] r in rows)
			{
				xml.Append("<Row type=\"Data\">");
				for (int i = 0; i < titles.Length; i++) xml.Append("<ColData value=\"" + Esc(r[i]) + "\"" + (i == 1 ? " id=\"" + Esc(r[9]) + "\"" : i == 6 ? " id=\"" + Esc(r[8]) + "\"" : "") + "/>");
				xml.Append("</Row>");
			}
			return xml.Append("</Rows></Report>").ToString();
		}
	}
}
