// The HTTP client, the callback server, the OAuth settings, the request context and the signers
// that the part's own HttpSession, OAuthRequest, OAuthUtility, OAuthCallbackListener and JwtBuilder
// call, and the operation, request context, listener layers and OAuth sender (OAuthSettingsLoader)
// that its QuickBooksReport, QueryEntityCommand, PushHandler, AuthorizeCommand and DataServiceConnector
// call, all missing from the part; written from those callers with only the members they use, on
// HttpWebRequest, TcpListener and System.Security.Cryptography.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;

namespace OAuthClient
{
	// ---- events of an HTTP exchange

	/// <summary>The events an HTTP exchange raises to its listener, under the two names the part gives them:
	/// HttpSession calls the On* names, PushHandler implements the Receive* names. Pairs by meaning: Connected
	/// = ReceiveCode, ConnectionStatus = ReceiveNamedCode, Disconnected = ReceiveMessage, EndTransfer =
	/// ReceiveFlag, Error = ReceiveFlagMessage, Log = ReceiveMessageDetail, Header = ReceiveText, Redirect =
	/// ReceiveBoolArray, SSLServerAuthentication = ReceiveBinary, Message = ReceiveTextOnly, SetCookie =
	/// ReceiveRecord, StartTransfer = ReceiveCount, Status = ReceiveNamedValue, Transfer = ReceiveChunk.</summary>
	interface IPushListener
	{
		void OnConnected(int code, string description);
		void OnConnectionStatus(string connectionEvent, int code, string description);
		void OnDisconnected(int code, string description);
		void OnEndTransfer(int direction);
		void OnError(int code, string description);
		void OnHeader(string field, string value);
		void OnRedirect(string location, bool[] accept);
		void OnSetCookie(string name, string value, string expires, string domain, string path, bool secure);
		void OnStatus(string version, int code, string description);
		void OnStartTransfer(int direction);
		void OnTransfer(int direction, long bytesTransferred, int percentDone, byte[] text);
		void OnMessage(string message);
		void OnSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept);
		void OnLog(int level, string message, string logType);

		void ReceiveCode(int code, string text);
		void ReceiveNamedCode(string name, int code, string text);
		void ReceiveMessage(int code, string message);
		void ReceiveFlag(int flag);
		void ReceiveFlagMessage(int flag, string message);
		void ReceiveMessageDetail(int code, string message, string detail);
		void ReceiveText(string name, string value);
		void ReceiveBoolArray(string name, bool[] values);
		void ReceiveBinary(byte[] data, string name, string type, string encoding, bool[] flags);
		void ReceiveTextOnly(string text);
		void ReceiveRecord(string first, string second, string third, string fourth, string fifth, bool flag);
		void ReceiveCount(int count);
		void ReceiveNamedValue(string name, int code, string value);
		void ReceiveChunk(int kind, long position, int length, byte[] data);
	}

	/// <summary>The base of a listener: it joins the two names of each event. A listener that implements the
	/// On* names (HttpSession's EventForwarder) receives the Receive* calls through them, and one that implements
	/// the Receive* names (PushHandler) receives HttpSession's On* calls through them. A cookie event called on
	/// the base reaches the listener's own handler.</summary>
	abstract class PushHandlerBase : IPushListener
	{
		public void OnSetCookie(string name, string value, string expires, string domain, string path, bool secure)
		{
			IPushListener self = this as IPushListener;
			if (self != null) self.OnSetCookie(name, value, expires, domain, path, secure);
		}

		private IPushListener Self { get { return this; } }

		void IPushListener.OnConnected(int code, string description) { Self.ReceiveCode(code, description); }
		void IPushListener.OnConnectionStatus(string connectionEvent, int code, string description) { Self.ReceiveNamedCode(connectionEvent, code, description); }
		void IPushListener.OnDisconnected(int code, string description) { Self.ReceiveMessage(code, description); }
		void IPushListener.OnEndTransfer(int direction) { Self.ReceiveFlag(direction); }
		void IPushListener.OnError(int code, string description) { Self.ReceiveFlagMessage(code, description); }
		void IPushListener.OnHeader(string field, string value) { Self.ReceiveText(field, value); }
		void IPushListener.OnRedirect(string location, bool[] accept) { Self.ReceiveBoolArray(location, accept); }
		void IPushListener.OnSetCookie(string name, string value, string expires, string domain, string path, bool secure) { Self.ReceiveRecord(name, value, expires, domain, path, secure); }
		void IPushListener.OnStatus(string version, int code, string description) { Self.ReceiveNamedValue(version, code, description); }
		void IPushListener.OnStartTransfer(int direction) { Self.ReceiveCount(direction); }
		void IPushListener.OnTransfer(int direction, long bytesTransferred, int percentDone, byte[] text) { Self.ReceiveChunk(direction, bytesTransferred, percentDone, text); }
		void IPushListener.OnMessage(string message) { Self.ReceiveTextOnly(message); }
		void IPushListener.OnSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) { Self.ReceiveBinary(certEncoded, certSubject, certIssuer, status, accept); }
		void IPushListener.OnLog(int level, string message, string logType) { Self.ReceiveMessageDetail(level, message, logType); }

		void IPushListener.ReceiveCode(int code, string text) { Self.OnConnected(code, text); }
		void IPushListener.ReceiveNamedCode(string name, int code, string text) { Self.OnConnectionStatus(name, code, text); }
		void IPushListener.ReceiveMessage(int code, string message) { Self.OnDisconnected(code, message); }
		void IPushListener.ReceiveFlag(int flag) { Self.OnEndTransfer(flag); }
		void IPushListener.ReceiveFlagMessage(int flag, string message) { Self.OnError(flag, message); }
		void IPushListener.ReceiveMessageDetail(int code, string message, string detail) { Self.OnLog(code, message, detail); }
		void IPushListener.ReceiveText(string name, string value) { Self.OnHeader(name, value); }
		void IPushListener.ReceiveBoolArray(string name, bool[] values) { Self.OnRedirect(name, values); }
		void IPushListener.ReceiveBinary(byte[] data, string name, string type, string encoding, bool[] flags) { Self.OnSSLServerAuthentication(data, name, type, encoding, flags); }
		void IPushListener.ReceiveTextOnly(string text) { Self.OnMessage(text); }
		void IPushListener.ReceiveRecord(string first, string second, string third, string fourth, string fifth, bool flag) { Self.OnSetCookie(first, second, third, fourth, fifth, flag); }
		void IPushListener.ReceiveCount(int count) { Self.OnStartTransfer(count); }
		void IPushListener.ReceiveNamedValue(string name, int code, string value) { Self.OnStatus(name, code, value); }
		void IPushListener.ReceiveChunk(int kind, long position, int length, byte[] data) { Self.OnTransfer(kind, position, length, data); }
	}

	/// <summary>Checks a server's certificate against the SSLCert setting: "*" accepts any, a file or
	/// base64 text accepts that certificate; otherwise the platform's verdict stands.</summary>
	static class CertificateValidator
	{
		public static bool Validate(string expected, string logFile, byte[] certEncoded, bool platformAccepts)
		{
			if (string.IsNullOrEmpty(expected)) return platformAccepts;
			if (expected == "*") return true;
			byte[] wanted = File.Exists(expected) ? new X509Certificate2(expected).RawData : new X509Certificate2(Convert.FromBase64String(expected)).RawData;
			bool same = certEncoded != null && wanted.SequenceEqual(certEncoded);
			if (!same && !string.IsNullOrEmpty(logFile)) LogWriter.Get(logFile).Write(1, "The server certificate does not match SSLCert.");
			return same;
		}
	}

	/// <summary>An HTTP client on HttpWebRequest: the request's address, method, headers and body; the
	/// response's status line, headers and body; events to the listener. An error status raises an
	/// exception after the response is read, so the caller can read the service's error document.</summary>
	class HttpComponent : IDisposable
	{
		private IPushListener listener;
		private readonly Dictionary<string, string> config = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
		private string url, method = "GET", contentType, otherHeaders = "", queryString = "", user, password, localHost;
		private byte[] postBody, responseBody;
		private string statusLine = "", responseHeaders = "", sentHeaders = "";
		private int authScheme, followRedirects = 1, timeout = 60, connected;
		private bool compression;
		private long waitTime;
		private WebProxy proxy;
		private bool proxyAutoDetect;
		private string firewallHost, firewallUser, firewallPassword;
		private int firewallPort, firewallType = -1, proxyAuthScheme, proxySsl;
		private readonly List<string> cookies = new List<string>();
		private readonly List<KeyValuePair<string, string>> extraResponseHeaders = new List<KeyValuePair<string, string>>();
		private X509Certificate2 clientCertificate;

		public HttpComponent(IPushListener listener) { this.listener = listener; }

		public void AttachListener(IPushListener listener) { this.listener = listener; }

		/// <summary>"Name=Value" sets a setting (surrounding quotes dropped); "Name" reads one.</summary>
		public string Config(string setting)
		{
			int eq = setting.IndexOf('=');
			if (eq < 0)
			{
				if (string.Equals(setting, "SentHeaders", StringComparison.OrdinalIgnoreCase)) return sentHeaders;
				if (string.Equals(setting, "BytesTransferred", StringComparison.OrdinalIgnoreCase)) return (responseBody == null ? 0 : responseBody.Length).ToString(CultureInfo.InvariantCulture);
				string v;
				return config.TryGetValue(setting, out v) ? v : "";
			}
			string value = setting.Substring(eq + 1).Trim();
			if (value.Length >= 2 && value.StartsWith("\"") && value.EndsWith("\"")) value = value.Substring(1, value.Length - 2);
			config[setting.Substring(0, eq).Trim()] = value;
			return "";
		}

		public void SetUrl(string value) { url = value; }
		public string GetUrl() { return url; }
		public void SetHttpMethod(string value) { method = value; }
		public void SetPostBody(byte[] body) { postBody = body; }
		public byte[] GetPostBody() { return postBody; }
		public void SetContentType(string value) { contentType = value; }
		public string GetContentType() { return contentType; }
		public void SetOtherHeaders(string headers) { otherHeaders = headers ?? ""; }
		public void SetQueryString(string value) { queryString = value ?? ""; }
		public void SetUser(string value) { user = value; }
		public string GetUser() { return user ?? ""; }
		public void SetPassword(string value) { password = value; }
		public string GetPassword() { return password ?? ""; }
		/// <summary>0 basic, 1 digest, 3 none, 4 NTLM, 5 negotiate.</summary>
		public void SetAuthScheme(int scheme) { authScheme = scheme; }
		public int GetAuthScheme() { return authScheme; }
		public void SetFollowRedirects(int mode) { followRedirects = mode; }
		public void SetTimeout(int seconds) { timeout = seconds; }
		/// <summary>Milliseconds to wait before the request is sent.</summary>
		public void SetWaitTime(long milliseconds) { waitTime = milliseconds; }
		public void SetCompression(bool value) { compression = value; }
		public void SetLocalHost(string address) { localHost = address; }
		public void SetOption(string option) { Config(option); }
		public void AddCookie(string name, string value) { cookies.Add(name + "=" + value); }
		public void AddResponseHeader(string name, string value) { extraResponseHeaders.Add(new KeyValuePair<string, string>(name, value)); }
		public int GetConnectedState() { return connected; }
		public string GetStatusLine() { return statusLine; }
		public string GetResponseHeaders() { return responseHeaders + string.Concat(extraResponseHeaders.Select(h => h.Key + ": " + h.Value + "\r\n")); }
		public byte[] GetResponseBody() { return responseBody; }

		public void SetProxy(string server, int port) { proxy = new WebProxy(server, port > 0 ? port : 80); }
		public void SetProxyAutoDetect(bool value) { proxyAutoDetect = value; }
		public void SetProxyUser(string value) { if (proxy != null) proxy.Credentials = new NetworkCredential(value, ((NetworkCredential)proxy.Credentials)?.Password); }
		public void SetProxyPassword(string value) { if (proxy != null) proxy.Credentials = new NetworkCredential(((NetworkCredential)proxy.Credentials)?.UserName, value); }
		public void SetProxyAuthScheme(int scheme) { proxyAuthScheme = scheme; }
		public void SetProxySSL(int mode) { proxySsl = mode; }
		public void ResetFirewall() { firewallHost = null; firewallUser = firewallPassword = null; firewallPort = 0; firewallType = -1; }
		public void SetFirewallHost(string host) { firewallHost = host; }
		public void SetFirewallPort(int port) { firewallPort = port; }
		public void SetFirewallUser(string value) { firewallUser = value; }
		public void SetFirewallPassword(string value) { firewallPassword = value; }
		/// <summary>0 none, 1 tunnel (an HTTP CONNECT proxy), 2 SOCKS4, 3 SOCKS5.</summary>
		public void SetFirewallType(int type) { firewallType = type; }

		/// <summary>The client certificate: a PFX file (type 2) or PFX bytes in base64 (type 3).</summary>
		public void SetSSLClientCert(int type, string cert, string password, string subject)
		{
			if (type == 2) clientCertificate = new X509Certificate2(cert, password);
			else if (type == 3) clientCertificate = new X509Certificate2(Convert.FromBase64String(cert), password);
			else throw new NotSupportedException("The client certificate type " + type + " is not supported.");
		}

		public void Get(string address) { Send("GET", address); }
		public void Head(string address) { Send("HEAD", address); }
		public void Put(string address) { Send("PUT", address); }
		/// <summary>Sends the request with the method set (POST unless another was set).</summary>
		public void Post(string address) { Send(method == "GET" ? "POST" : method, address); }

		private void Send(string verb, string address)
		{
			if (waitTime > 0) Thread.Sleep((int)Math.Min(waitTime, int.MaxValue));
			if (queryString.Length > 0) address += (address.Contains("?") ? "&" : "?") + queryString;
			HttpWebRequest request = (HttpWebRequest)WebRequest.Create(address);
			request.Method = verb;
			request.Timeout = request.ReadWriteTimeout = timeout > 0 ? timeout * 1000 : Timeout.Infinite;
			request.AllowAutoRedirect = followRedirects != 0;
			request.KeepAlive = string.Equals(Config("KeepAlive"), "true", StringComparison.OrdinalIgnoreCase);
			request.ProtocolVersion = Config("HTTPVersion") == "1.0" ? HttpVersion.Version10 : HttpVersion.Version11;
			if (compression) request.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;
			string agent = Config("UserAgent");
			if (agent.Length > 0) request.UserAgent = agent;
			string authorization = Config("Authorization");
			if (authorization.Length > 0) request.Headers[HttpRequestHeader.Authorization] = authorization;
			else if (!string.IsNullOrEmpty(user) && authScheme != 3)
			{
				if (authScheme == 0) request.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(user + ":" + password));
				else request.Credentials = new NetworkCredential(user, password);
			}
			if (cookies.Count > 0) request.Headers[HttpRequestHeader.Cookie] = string.Join("; ", cookies);
			foreach (string line in otherHeaders.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries))
			{
				int colon = line.IndexOf(':');
				if (colon <= 0) continue;
				string name = line.Substring(0, colon).Trim(), value = line.Substring(colon + 1).Trim();
				if (value == "\"\"") value = "";
				if (string.Equals(name, "Accept", StringComparison.OrdinalIgnoreCase)) request.Accept = value;
				else if (string.Equals(name, "Content-Type", StringComparison.OrdinalIgnoreCase)) contentType = value;
				else request.Headers[name] = value;
			}
			if (firewallType == 1 && !string.IsNullOrEmpty(firewallHost))
			{
				WebProxy tunnel = new WebProxy(firewallHost, firewallPort > 0 ? firewallPort : 80);
				if (!string.IsNullOrEmpty(firewallUser)) tunnel.Credentials = new NetworkCredential(firewallUser, firewallPassword);
				request.Proxy = tunnel;
			}
			else if (firewallType > 1 && !string.IsNullOrEmpty(firewallHost)) throw new NotSupportedException("SOCKS firewalls are not supported.");
			else if (proxy != null) request.Proxy = proxy;
			else if (proxyAutoDetect) request.Proxy = WebRequest.DefaultWebProxy;
			if (clientCertificate != null) request.ClientCertificates.Add(clientCertificate);
			if (!string.IsNullOrEmpty(localHost))
				request.ServicePoint.BindIPEndPointDelegate = (sp, remote, retries) => new IPEndPoint(IPAddress.Parse(localHost), 0);

			responseBody = null;
			statusLine = responseHeaders = "";
			extraResponseHeaders.Clear();
			bool hasBody = postBody != null && postBody.Length > 0 && verb != "GET" && verb != "HEAD";
			if (hasBody || verb == "POST" || verb == "PUT")
			{
				if (!string.IsNullOrEmpty(contentType)) request.ContentType = contentType;
				byte[] body = postBody ?? new byte[0];
				request.ContentLength = body.Length;
				using (Stream s = request.GetRequestStream()) s.Write(body, 0, body.Length);
			}
			sentHeaders = verb + " " + address + "\r\n" + request.Headers.ToString();

			HttpWebResponse response;
			try
			{
				connected = 1;
				response = (HttpWebResponse)request.GetResponse();
			}
			catch (WebException e)
			{
				response = e.Response as HttpWebResponse;
				if (response == null) { connected = 0; if (listener != null) listener.OnError(e.Status == WebExceptionStatus.Timeout ? 301 : 32000, e.Message); throw new CacheException("HTTP", e.Message, e); }
			}
			using (response)
			{
				int code = (int)response.StatusCode;
				string version = "HTTP/" + response.ProtocolVersion.ToString(2);
				statusLine = version + " " + code + " " + response.StatusDescription;
				StringBuilder headers = new StringBuilder();
				foreach (string name in response.Headers.AllKeys)
					foreach (string value in response.Headers.GetValues(name) ?? new string[0])
					{
						headers.Append(name).Append(": ").Append(value).Append("\r\n");
						if (listener != null) listener.OnHeader(name, value);
					}
				responseHeaders = headers.ToString();
				if (listener != null) listener.OnStatus(version, code, response.StatusDescription);
				// The body is read in chunks, each raised to the listener as a transfer (direction 1: received).
				using (MemoryStream buffer = new MemoryStream())
				{
					if (listener != null) listener.OnStartTransfer(1);
					Stream stream = response.GetResponseStream();
					if (stream != null)
						using (stream)
						{
							byte[] chunk = new byte[8192];
							long length = response.ContentLength;
							int n;
							while ((n = stream.Read(chunk, 0, chunk.Length)) > 0)
							{
								buffer.Write(chunk, 0, n);
								if (listener != null) listener.OnTransfer(1, buffer.Length, length > 0 ? (int)(buffer.Length * 100 / length) : -1, chunk.Take(n).ToArray());
							}
						}
					responseBody = buffer.ToArray();
					if (listener != null) listener.OnEndTransfer(1);
				}
				if (!request.KeepAlive) connected = 0;
				if (code >= 400)
				{
					if (listener != null) listener.OnError(code, response.StatusDescription);
					throw new CacheException(code.ToString(CultureInfo.InvariantCulture), "HTTP protocol error. " + code + " " + response.StatusDescription);
				}
			}
		}

		public void Shutdown(bool wait) { connected = 0; }
		public void Dispose() { connected = 0; responseBody = null; postBody = null; }
	}

	// ---- the callback server of the OAuth authorization

	/// <summary>The handler of the requests a local HTTP server receives.</summary>
	interface IHttpListenerCallback
	{
		void HandleRequest(string connectionId, byte[] data, bool endOfData);
		void OnConnected(string connectionId);
		void OnClosed(string connectionId, int code, string description);
	}

	/// <summary>The base of a local server's handler.</summary>
	abstract class HttpListenerBase
	{
	}

	/// <summary>A local HTTP server on TcpListener: it reads each connection's request head and hands it to
	/// the handler, which answers with R(connection, text). Names from the callers: r the queue length,
	/// W the read buffer size, a whether to bind to loopback only, v/f the host, T/N the port (0 picks a
	/// free one), g(true) starts listening, i stops, k whether it listens, s waits for activity,
	/// f("name=value") a setting, J a server certificate.</summary>
	class HttpServer
	{
		private readonly IHttpListenerCallback handler;
		private TcpListener listener;
		private int backlog = 3, bufferSize = 65536, port;
		private bool loopbackOnly = true;
		private string host = "127.0.0.1";
		private readonly Dictionary<string, string> settings = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
		private readonly Dictionary<string, TcpClient> connections = new Dictionary<string, TcpClient>();
		private readonly AutoResetEvent activity = new AutoResetEvent(false);
		private X509Certificate2 certificate;
		private int nextId;

		public HttpServer(HttpListenerBase handler) { this.handler = (IHttpListenerCallback)handler; }

		public void r(int length) { backlog = length; }
		public void W(int size) { bufferSize = size; }
		public void a(bool loopback) { loopbackOnly = loopback; }
		public void v(string value) { host = value; }
		public string f() { return host; }
		public void T(int value) { port = value; }
		public int N() { return port; }
		public bool k() { return listener != null; }
		public void f(string setting) { int eq = setting.IndexOf('='); if (eq > 0) settings[setting.Substring(0, eq)] = setting.Substring(eq + 1); }

		/// <summary>A server certificate (PFX bytes and password) for an https callback.</summary>
		public void J(int type, byte[] data, string password, string subject) { certificate = new X509Certificate2(data, password); }

		public void g(bool listen)
		{
			if (!listen) { i(); return; }
			if (listener != null) return;
			IPAddress address;
			if (loopbackOnly || host == "localhost" || !IPAddress.TryParse(host, out address)) address = IPAddress.Loopback;
			listener = new TcpListener(address, port);
			listener.Start(backlog);
			port = ((IPEndPoint)listener.LocalEndpoint).Port;
			listener.BeginAcceptTcpClient(Accept, listener);
		}

		public void i()
		{
			TcpListener l = listener;
			listener = null;
			if (l != null) l.Stop();
			lock (connections) { foreach (TcpClient c in connections.Values) c.Close(); connections.Clear(); }
		}

		/// <summary>Waits up to a second for a request to be handled.</summary>
		public void s() { activity.WaitOne(1000); }

		private void Accept(IAsyncResult pending)
		{
			TcpListener l = (TcpListener)pending.AsyncState;
			TcpClient client;
			try { client = l.EndAcceptTcpClient(pending); }
			catch (ObjectDisposedException) { return; }
			catch (SocketException) { return; }
			if (listener == l) l.BeginAcceptTcpClient(Accept, l);
			string id = Interlocked.Increment(ref nextId).ToString(CultureInfo.InvariantCulture);
			lock (connections) connections[id] = client;
			ThreadPool.QueueUserWorkItem(_ => Serve(id, client));
		}

		private void Serve(string id, TcpClient client)
		{
			try
			{
				handler.OnConnected(id);
				NetworkStream stream = client.GetStream();
				stream.ReadTimeout = 30000;
				MemoryStream head = new MemoryStream();
				byte[] buffer = new byte[bufferSize];
				while (true)
				{
					int n = stream.Read(buffer, 0, buffer.Length);
					if (n <= 0) break;
					head.Write(buffer, 0, n);
					if (Encoding.ASCII.GetString(head.ToArray()).Contains("\r\n\r\n")) break;
				}
				handler.HandleRequest(id, head.ToArray(), true);
			}
			catch (IOException) { }
			finally
			{
				Close(id, "Closed.");
				activity.Set();
			}
		}

		/// <summary>Sends the text as the answer on the connection and closes it.</summary>
		public void R(string connectionId, string text)
		{
			TcpClient client;
			lock (connections) connections.TryGetValue(connectionId, out client);
			if (client == null) return;
			byte[] data = Encoding.UTF8.GetBytes(text);
			client.GetStream().Write(data, 0, data.Length);
			Close(connectionId, "Answered.");
		}

		private void Close(string connectionId, string description)
		{
			TcpClient client;
			lock (connections) { if (!connections.TryGetValue(connectionId, out client)) return; connections.Remove(connectionId); }
			client.Close();
			handler.OnClosed(connectionId, 0, description);
		}
	}

	// ---- OAuth settings and the request context

	/// <summary>The state of an OAuth authorization, by member name. The names were renamed by machine;
	/// their meanings, from OAuthUtility, OAuthCallbackListener and JwtBuilder: ClientKey/CallbackUrl the
	/// callback address, Company the scope, StartIndex the signature method (0 HMAC-SHA1), Prefix the grant
	/// type, SecretKey the token secret, Verifier the verifier, ErrorDetail the last response, Signature the
	/// browser command, RequestTimeout the seconds to wait for the callback, Format a post body, IsAuthorized
	/// whether to send the client credentials, HasMoreRows whether to hide requests from the log, UseSsl
	/// whether to use a JWT bearer; ResponseBody/SubjectName/RedirectUrl/Sender the RSA consumer secret, key,
	/// request token and secret; Realm/Endpoint/Password the user, password and scope of the password grant;
	/// CompanyUrl the SSL certificate; LoginUrl/Timestamp/ProfileName/ServiceName/ReplyTo the firewall server,
	/// type, user, password and port; Locale/Tenant/Region/ApplicationName/DisplayName/Version/Audience the
	/// proxy auto-detect, auth scheme, SSL type, server, user, password and port; Issuer the record file;
	/// Description/Host/Method/Path/BaseUrl the JWT algorithm, issuer, scope, audience and subject; Port/
	/// UserAgent/Encoding/ContentType the JWT certificate type, path, password and subject.</summary>
	partial class OAuthSettings
	{
		private readonly Dictionary<string, object> values = new Dictionary<string, object>();
		private IRequestContext context;

		public OAuthSettings(IRequestContext context) { this.context = context; }

		public void Set(string name, object value) { values[name] = value; }
		private string S(string name) { object v; return values.TryGetValue(name, out v) && v != null ? Convert.ToString(v, CultureInfo.InvariantCulture) : ""; }
		private int I(string name, int fallback) { object v; return values.TryGetValue(name, out v) && v != null ? Convert.ToInt32(v, CultureInfo.InvariantCulture) : fallback; }
		private bool B(string name) { object v; return values.TryGetValue(name, out v) && v != null && Convert.ToBoolean(v, CultureInfo.InvariantCulture); }
		private ProviderParameter M(string name) { object v; if (!values.TryGetValue(name, out v) || v == null) values[name] = v = new ProviderParameter(); return (ProviderParameter)v; }

		public IRequestContext Settings() { return context; }

		public string OAuthVersion() { return S("OAuthVersion"); }
		public string ClientId() { return S("ClientId"); }
		public string ClientSecret() { return S("ClientSecret"); }
		public string ClientKey() { return S("ClientKey"); }
		public string CallbackUrl() { return S("CallbackUrl"); }
		public void CallbackUrl(string value) { Set("CallbackUrl", value); }
		public string Company() { return S("Company"); }
		public string LogFile() { return S("LogFile"); }
		public string Verbosity() { return S("Verbosity"); }
		public string RequestTokenUrl() { return S("RequestTokenUrl"); }
		public string AccessTokenUrl() { return S("AccessTokenUrl"); }
		public string AuthorizationUrl() { return S("AuthorizationUrl"); }
		public string AccessToken() { return S("AccessToken"); }
		public void AccessToken(string value) { Set("AccessToken", value); }
		public string SecretKey() { return S("SecretKey"); }
		public void SecretKey(string value) { Set("SecretKey", value); }
		public string Verifier() { return S("Verifier"); }
		public void Verifier(string value) { Set("Verifier", value); }
		public string OAuthRefreshToken() { return S("OAuthRefreshToken"); }
		public void OAuthRefreshToken(string value) { Set("OAuthRefreshToken", value); }
		public void ErrorDetail(string value) { Set("ErrorDetail", value); }
		public void RetryLimit(int value) { Set("RetryLimit", value); }
		public int StartIndex() { return I("StartIndex", 0); }
		public string Prefix() { return S("Prefix"); }
		public string Signature() { return S("Signature"); }
		public int RequestTimeout() { return I("RequestTimeout", 300); }
		public string Format() { return S("Format"); }
		public bool IsAuthorized() { return B("IsAuthorized"); }
		public bool HasMoreRows() { return B("HasMoreRows"); }
		public bool UseSsl() { return B("UseSsl"); }
		public string AuthSuccessMessage() { return S("AuthSuccessMessage"); }
		public void AuthSuccessMessage(string value) { Set("AuthSuccessMessage", value); }
		public string AuthFailureMessage() { return S("AuthFailureMessage"); }
		public void AuthFailureMessage(string value) { Set("AuthFailureMessage", value); }
		public ProviderParameter ExtraParameters() { return M("ExtraParameters"); }
		public void ExtraParameters(ProviderParameter value) { Set("ExtraParameters", value); }
		public ProviderParameter QueryParameters() { return M("QueryParameters"); }
		public ProviderParameter HeaderParameters() { return M("HeaderParameters"); }
		public ProviderParameter FormParameters() { return M("FormParameters"); }
		public ProviderParameter BodyParameters() { return M("BodyParameters"); }
		public ProviderParameter ResponseHeaders() { return M("ResponseHeaders"); }
		public string ResponseBody() { return S("ResponseBody"); }
		public string SubjectName() { return S("SubjectName"); }
		public string RedirectUrl() { return S("RedirectUrl"); }
		public string Sender() { return S("Sender"); }
		public string SessionId() { return S("SessionId"); }
		public byte[] CertificateData() { object v; return values.TryGetValue("CertificateData", out v) ? v as byte[] : null; }
		public string Realm() { return S("Realm"); }
		public string Endpoint() { return S("Endpoint"); }
		public string Password() { return S("Password"); }
		public string CompanyUrl() { return S("CompanyUrl"); }
		public string LoginUrl() { return S("LoginUrl"); }
		public string Timestamp() { return S("Timestamp"); }
		public string ProfileName() { return S("ProfileName"); }
		public string ServiceName() { return S("ServiceName"); }
		public string ReplyTo() { return S("ReplyTo"); }
		public string Locale() { return S("Locale"); }
		public string Tenant() { return S("Tenant"); }
		public string Region() { return S("Region"); }
		public string ApplicationName() { return S("ApplicationName"); }
		public string DisplayName() { return S("DisplayName"); }
		public string Version() { return S("Version"); }
		public string Audience() { return S("Audience"); }
		public string Issuer() { return S("Issuer"); }
		public string Description() { return S("Description"); }
		public string Host() { return S("Host"); }
		public string Method() { return S("Method"); }
		public string Path() { return S("Path"); }
		public string BaseUrl() { return S("BaseUrl"); }
		public int TimeoutSeconds() { return I("TimeoutSeconds", 3600); }
		public int Port() { return I("Port", 2); }
		public string UserAgent() { return S("UserAgent"); }
		public string Encoding() { return S("Encoding"); }
		public string ContentType() { return S("ContentType"); }
	}

	/// <summary>The context an operation runs in: its settings (nf, also called GetEnvironment: the context's;
	/// ng: a request's own copy), which are also its inputs by name (GetInput, also called GetOption; a name
	/// may hold several values: GetOptionCount, GetIndexedOption); named properties and the outputs it commits
	/// (the OAuth operations); the rows it pushes (SetOutput sets a value of the current row, a name ending in
	/// "#" adds one more value under the name without it; Push ends the row).</summary>
	partial interface IRequestContext
	{
		ResultRow nf();
		ResultRow GetEnvironment();
		ResultRow ng();
		string GetInput(string name);
		string GetOption(string name);
		int GetOptionCount(string name);
		string GetIndexedOption(string name, int index);
		string GetProperty(string name);
		void SetProperty(string name, string value);
		ProviderParameter GetProperties();
		void SetStatus(string status, string message);
		void Commit();
		void SetOutput(string name, string value);
		void Push();
	}

	/// <summary>An operation run in a request context.</summary>
	interface IOperation
	{
		void Execute(IRequestContext context);
	}

	/// <summary>The OAuth settings of a request context (DataServiceConnector, AuthorizeCommand, OAuthConnector):
	/// the client's id and secret (oauth_client_id, oauth_client_secret), the access token and its secret
	/// (token, secret_key), the version (useoauth1: 1.0, else 2.0) and the log. SendRequest signs a request
	/// with them through OAuthRequest (OAuthUtility.BuildSignedRequest: OAuth 1.0a HMAC-SHA1, or the OAuth 2.0
	/// bearer token) and sends it through the HttpSession.</summary>
	partial class OAuthSettingsLoader : OAuthSettings
	{
		public OAuthSettingsLoader(IRequestContext context) : base(context)
		{
			Set("OAuthVersion", StringHelper.ToBool(context.GetOption("useoauth1"), false) ? "1.0" : "2.0");
			Set("ClientId", context.GetOption("oauth_client_id"));
			Set("ClientSecret", context.GetOption("oauth_client_secret"));
			Set("AccessToken", context.GetOption("token"));
			Set("SecretKey", context.GetOption("secret_key"));
			Set("LogFile", context.GetOption("logfile"));
			Set("Verbosity", context.GetOption("verbosity"));
			// The authorization's addresses (AuthorizeCommand): the service's request-token, consent and
			// access-token addresses, the browser command and the seconds to wait for the callback.
			Set("RequestTokenUrl", context.GetOption("request_token_url"));
			Set("AccessTokenUrl", context.GetOption("access_token_url"));
			Set("AuthorizationUrl", context.GetOption("auth_url"));
			Set("Signature", context.GetOption("launch_browser_cmd"));
			if (!string.IsNullOrEmpty(context.GetOption("callback_timeout"))) Set("RequestTimeout", StringHelper.ParseInt(context.GetOption("callback_timeout"), 300));
		}

		/// <summary>Readies a request on the session without sending it: the query's pairs (values already
		/// encoded) follow the URL, the Authorization header is signed when useOAuth, the answer is asked for as
		/// XML, and a method other than GET carries the body (of the content type SessionId). edition (qbedition)
		/// names the company's edition, which the service's v3 addresses do not carry, so it is not sent.
		/// Returns the address.</summary>
		public string PrepareRequest(HttpSession session, string method, string url, ProviderParameter query, string edition, string body, bool useOAuth)
		{
			StringBuilder address = new StringBuilder(url);
			char separator = url.Contains("?") ? '&' : '?';
			KeyIterator keys = query == null ? new KeyIterator(new object[0]) : query.GetKeys();
			while (keys.HasNext())
			{
				object key = keys.Next();
				address.Append(separator).Append(key).Append('=').Append(query.Get(key));
				separator = '&';
			}
			string target = address.ToString();
			if (useOAuth) session.SetAuthorization(OAuthUtility.BuildSignedRequest(this, method, target));
			session.AddHeader("Accept", "application/xml");
			session.SetRequestUrl(target);
			if (!string.Equals(method, "GET", StringComparison.OrdinalIgnoreCase))
			{
				session.SetHeader(SessionId());
				session.SetRequestBody(System.Text.Encoding.UTF8.GetBytes(body ?? ""));
			}
			return target;
		}

		/// <summary>Sends a request readied by PrepareRequest and returns the answer's text: GET reads, another
		/// method posts. A failed request raises a CacheException with the code of the service's fault
		/// (FaultPaths), else the code the session gave.</summary>
		public string SendRequest(HttpSession session, string method, string url, ProviderParameter query, string edition, string body, bool useOAuth)
		{
			string target = PrepareRequest(session, method, url, query, edition, body, useOAuth);
			try
			{
				if (string.Equals(method, "GET", StringComparison.OrdinalIgnoreCase)) return session.GetFromUrl(target);
				return session.PostToUrl(target);
			}
			catch (Exception e) when (e is OperationNotFoundException || e is CacheException || e is QueryError)
			{
				string code = FaultParser.Code(session.ReadResponseText(), FaultPaths.ErrorCodePaths) ?? (e as CacheException)?.Code ?? (e as QueryError)?.Code;
				throw new CacheException(code, e.Message, e);
			}
		}
	}

	// ---- signers

	/// <summary>Where a signing key is: a certificate store type (2 a PFX file, 3 PFX bytes in base64), path,
	/// password and subject.</summary>
	class SigningParameters
	{
		public readonly int Type;
		public readonly string Path, Password, Subject;
		public SigningParameters(int type, string path, string password, string subject) { Type = type; Path = path; Password = password; Subject = subject; }

		public System.Security.Cryptography.RSA LoadKey()
		{
			X509Certificate2 certificate;
			if (Type == 2) certificate = new X509Certificate2(Path, Password, X509KeyStorageFlags.Exportable);
			else if (Type == 3) certificate = new X509Certificate2(Convert.FromBase64String(Path), Password, X509KeyStorageFlags.Exportable);
			else throw new NotSupportedException("The certificate type " + Type + " is not supported for signing.");
			System.Security.Cryptography.RSA key = certificate.GetRSAPrivateKey();
			if (key == null) throw new CryptographicException("The certificate " + Path + " holds no RSA private key.");
			return key;
		}
	}

	/// <summary>Signs data with an RSA key: T the hash (1 SHA-1, 2 SHA-256), Q the key, N the data, o signs, I the signature.</summary>
	class RsaSigner
	{
		private int hash = 1;
		private SigningParameters key;
		private byte[] data, signature;
		public RsaSigner(object owner, object syncRoot) { }
		public void T(int algorithm) { hash = algorithm; }
		public void Q(SigningParameters parameters) { key = parameters; }
		public void N(byte[] input) { data = input; }
		public void o()
		{
			using (System.Security.Cryptography.RSA rsa = key.LoadKey())
				signature = rsa.SignData(data, hash == 2 ? HashAlgorithmName.SHA256 : HashAlgorithmName.SHA1, RSASignaturePadding.Pkcs1);
		}
		public byte[] I() { return signature; }
	}

	/// <summary>The RSA-SHA1 signature of an OAuth 1.0 base string: T the text, j the certificate type, G the
	/// certificate (path or base64 PFX), M its password, s signs, d the signature. U, H and y take the
	/// reset, the consumer key and the request token, which the signature does not use.</summary>
	class SignatureBaseBuilder
	{
		private string text, certificate, password, consumerKey, requestToken;
		private int type = 2;
		private byte[] signature;
		public void T(string baseString) { text = baseString; }
		public void j(int certificateType) { type = certificateType == 0 ? 2 : certificateType; }
		public void U() { signature = null; }
		public void G(string cert) { certificate = cert; }
		public void H(string key) { consumerKey = key; }
		public void y(string token) { requestToken = token; }
		public void M(string pass) { password = pass == "*" ? "" : pass; }
		public void s()
		{
			RsaSigner signer = new RsaSigner(null, this);
			signer.T(1);
			signer.Q(new SigningParameters(type, certificate, password, "*"));
			signer.N(Encoding.UTF8.GetBytes(text));
			signer.o();
			signature = signer.I();
		}
		public byte[] d() { return signature; }
	}
}
