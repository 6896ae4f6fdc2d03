using System;
using System.Collections;

namespace OAuthClient
{
	/// <summary>
	/// A networking utility class.
	/// </summary>
	internal class HttpSession {
		private System.String url; // URL

		public HttpSession()
			: this((ResultRow)null) {
		}

		public HttpSession(ResultRow settings)
			: this(settings, (System.String)null, (System.String)null) {
		}

		public HttpSession(ResultRow settings, System.String connectionId)
			: this(settings, connectionId, settings.GetValue("iterator@key")) {
		}
		/// <summary>
		/// A private member that represents the HTTP connection
		/// </summary>
		private HttpComponent http = null;

		/// <summary>
		/// A private member that represents the event handler
		/// </summary>
		private HttpSession.EventForwarder eventForwarder = null;

		/// <summary>
		/// A private member that represents user event handler
		/// </summary>
		private PushHandlerBase listener = null;

		/// <summary>
		/// A private member that represents the key of the cached connection
		/// </summary>
		private System.String connectionKey = null;

		/// <summary>
		/// A private member that represents cached HTTP connection
		/// </summary>
		private HttpSession.ConnectionEntry cachedEntry = null;

		/// <summary>
		/// A private member that represents character set
		/// </summary>
		private System.String charset = "utf-8";

		/// <summary>
		///  A private member that represents post data
		/// </summary>
		private System.String postData = null;

		/// <summary>
		///  A private member that represents the raw post body
		/// </summary>
		private byte[] postBody = null;

		/// <summary>
		/// A private member that represents the way form items are posted
		/// </summary>
		private System.String postMode = "URL";

		/// <summary>
		/// A private member that represents response message as string
		/// </summary>
		private System.String responseText = null;

		/// <summary>
		/// A private member that represents response (bytes) as array of byte
		/// </summary>
		private byte[] responseBytes = null;

		/// <summary>
		/// A private member that represents the data appended to multipart uploads
		/// </summary>
		private byte[] uploadData = new byte[0];

		/// <summary>
		/// A private member that represents the request data
		/// </summary>
		private byte[] requestData = new byte[0];

		/// <summary>
		/// A private member that represents the boundary used to separate attributes in the multipart body
		/// </summary>
		private System.String boundary = null;

		/// <summary>
		/// A private member that represents the beginning of multipart boundary
		/// </summary>
		private byte[] boundaryBytes = null;

		/// <summary>
		/// A private member that represents the headers of the request
		/// </summary>
		private ProviderParameter headers = new ProviderParameter();

		/// <summary>
		/// A private member that represents the form items of the request
		/// </summary>
		private ProviderParameter formItems = new ProviderParameter();

		/// <summary>
		/// A private member that represents the parameters to be concated onto the URL GET
		/// </summary>
		private System.String queryString = "";

		/// <summary>
		/// A private member that represents the name of the log file
		/// </summary>
		private System.String logFile = null;

		/// <summary>
		/// A private member that represents verbosity level of the logging. Valid values are 1..3
		/// </summary>
		private System.Int32 verbosity = 1;

		/// <summary>
		/// A private member that represents the flag to specify whether the parameters of requests
		/// should be hidden in the log files.
		/// </summary>
		private System.Boolean hideRequest = false;

		/// <summary>
		/// A private member that represents the flag to specify whether the responses should be hidden
		/// in the log files.
		/// </summary>
		private System.Boolean hideResponse = false;

		/// <summary>
		/// A private member that represents the Id of the connection. This will be shown in the log files.
		/// </summary>
		private System.String logConnectionId = null;

		/// <summary>
		/// A private member that represents the test file to replay.
		/// </summary>
		private System.String testFile = null;

		/// <summary>
		/// A private member that represents path of the file to copy response to.
		/// </summary>
		private System.String testOutputFile = null;

		/// <summary>
		/// A private member that represents the expected params of the file specified in the tests.
		/// </summary>
		private System.String testFileParams = null;

		/// <summary>
		/// A private member that represents the filename containing SSL certificate to be used for authenticating the connection
		/// </summary>
		private System.String sslCertFile = null;

		/// <summary>
		/// A private member that represents whether the connection is cached and reused
		/// </summary>
		private System.Boolean reuseConnection = false;

		/// <summary>
		/// A private member that represents the flag to specify that redact text must replace sensitive data
		/// </summary>
		private System.Boolean redactPassword = false;

		/// <summary>
		/// A private member that represents the status description of the last response
		/// </summary>
		private System.String statusDescription = "";

		/// <summary>
		/// A private member that represents the value of the HTTP version
		/// </summary>
		private System.String httpVersion = "1.1";
		
		private System.Int32 statusCode = 0;

		/// <summary>
		/// A private member that represents the cookies received, as string or string list for multiple values
		/// </summary>
		private ProviderParameter cookies = new ProviderParameter();

		/// <summary>
		/// A private member that represents the HTTP headers of the response
		/// </summary>
		private ProviderParameter responseHeaders = new ProviderParameter();

		/// <summary>
		/// A private member that represents the encoded server certificate
		/// </summary>
		private byte[] serverCertificate = null;

		/// <summary>
		/// A private member that represents the issuer of the server certificate
		/// </summary>
		private System.String serverCertIssuer = "";

		/// <summary>
		/// A private member that represents the subject of the server certificate
		/// </summary>
		private System.String serverCertSubject = "";

		/// <summary>
		/// A private member that represents a list of XPaths in the response that indicate an Error Message
		/// </summary>
		private NodeList<System.String> errorMessagePaths = null;

		/// <summary>
		/// A private member that represents a list of XPaths in the response that indicate a status code
		/// </summary>
		private NodeList<System.String> errorCodePaths = null;

		/// <summary>
		/// A private member that represents a list of Error Retries; an error retry is tied to an Error Retry Path and an Error Retry Value
		/// </summary>
		private NodeList<QueryError> errorRetries = null;

		/// <summary>
		/// A private member that represents the messages in the response are encoded in their own character set.
		/// </summary>
		private System.String errorMessageEncoding = null;

		/// <summary>
		/// A private member that represents attempts a re-request for a specified error code
		/// </summary>
		private System.Boolean retryOnError = false;

		/// <summary>
		/// A private member that represents the error messages that are raised as query errors
		/// </summary>
		private System.String[] fatalErrorMessages = new System.String[0];

		/// <summary>
		/// A private member that represents the variable to capture the ETagLock timeout milliseconds
		/// </summary>
		private System.Int64 waitTimeout = 0;

		/// <summary>
		/// Creates a new HttpSession from a ResultRow object containing connection properties
		/// </summary>
		/// <param name="settings">
		/// the ResultRow object that contains the connection properties set.
		/// </param>
		public HttpSession(ResultRow settings, System.String connectionId, System.String key) {
			System.String cacheKey;
			System.Boolean lockTaken;

			if (connectionId == null) {
				connectionId = GetConnectionIdFromConfig(settings);
			}

			eventForwarder = new HttpSession.EventForwarder(this);
			cacheKey = null;
			if (!StringHelper.IsNullOrEmpty(connectionId)) {
				if (key != null) {
					cacheKey = StringHelper.Format("{0}:{1}", new System.String[] { connectionId, key });
				} else {
					cacheKey = StringHelper.Format("{0}:", new System.String[] { connectionId });
				}
			}

			if (StringHelper.IsNullOrEmpty(cacheKey)) {
				reuseConnection = false;
				connectionKey = null;
				http = new HttpComponent(eventForwarder);
				if (settings != null) {
					ConfigureNew(settings);
				}
			} else {
				reuseConnection = true;
				connectionKey = cacheKey;
				lockTaken = false;
				try {
					System.Threading.Monitor.Enter(connectionCache, ref lockTaken);

					if (connectionCache.ContainsKey(cacheKey)) {
						cachedEntry = connectionCache.Get(cacheKey);
						cachedEntry.Touch();
						http = cachedEntry.connection;
						http.AttachListener(eventForwarder);
						if (settings != null) {
							ConfigureCached(settings);
						}
					} else {
						http = new HttpComponent(eventForwarder);
						http.Config("KeepAlive=True");
						cachedEntry = new HttpSession.ConnectionEntry(http);
						if (settings != null) {
							ConfigureNew(settings);
						}
						connectionCache.Put(cacheKey, cachedEntry);
					}
				} finally {
					if (lockTaken) {
						System.Threading.Monitor.Exit(connectionCache);
					}
				}
			}
			http.Config("AllowNTLMFallback=True");
		}

		/// <summary>
		/// Makes a HTTP get & returns the response as a string.
		/// </summary>
		/// <returns>
		/// The response as a String
		/// </returns>
		/// <remarks>
		/// By default the connection uses the HTTP/1.1 protocol and the response
		/// character set returned by the server.
		/// </remarks>
		public System.String GetText() {
			Execute("get");
			System.String result = this.ReadResponseText();
			return result;
		}

		/// <summary>
		/// Makes a HTTP get & returns the response as a string.
		/// </summary>
		/// <param name="requestUrl">
		/// The URL to request.
		/// </param>
		/// <returns>
		/// The response as a String
		/// </returns>
		/// <remarks>
		/// By default the connection uses the HTTP/1.1 protocol and the response
		/// character set returned by the server.
		/// </remarks>
		public System.String GetFromUrl(System.String requestUrl) {
			this.url = requestUrl;
			this.Execute("get");
			System.String result = this.ReadResponseText();
			return result;
		}

		/// <summary>
		/// Makes a HTTP post & returns the response as a string.
		/// </summary>
		/// <returns>
		/// The response as a String
		/// </returns>
		/// <remarks>
		/// Before calling this method you may need to use the POSTData property
		/// that contains your POST data.<br><br>
		/// By default the connection uses the HTTP/1.1 protocol and the response
		/// character set returned by the server.
		/// </remarks>
		public System.String PostText() {
			Execute("post");
			System.String result = this.ReadResponseText();
			return result;
		}

		/// <summary>
		/// Makes a HTTP post & returns the response as a string.
		/// </summary>
		/// <param name="requestUrl">
		/// The URL to post to.
		/// </param>
		/// <returns>
		/// The response as a String
		/// </returns>
		/// <remarks>
		/// Before calling this method you may need to use the POSTData property
		/// that contains your POST data.
		/// By default the connection uses the HTTP/1.1 protocol and the response
		/// character set returned by the server.
		/// </remarks>
		public System.String PostToUrl(System.String requestUrl) {
			this.url = requestUrl;
			this.Execute("post");
			System.String result = this.ReadResponseText();
			return result;
		}

		/// <summary>
		/// Adds a new header to the HTTP headers set
		/// that is sent to the HTTP server with the request.
		/// </summary>
		/// <param name="name">
		/// The header name.
		/// </param>
		/// <param name="value">
		/// The header value.
		/// </param>
		public void AddHeader(System.String name, System.String value) {
			headers.Put(name, value);
		}

		/// <summary>
		/// Returns the value of a configuration setting of the underlying connection.
		/// </summary>
		/// <param name="option">
		/// The configuration setting to query.
		/// </param>
		/// <returns>
		/// The value returned by the connection
		/// </returns>
		public System.String GetConnectionOption(System.String option) {
			System.String result = http.Config(option);
			return result;
		}

		/// <summary>
		/// Reset the connection so that the properties previously set
		/// will no longer be needed to make the next connection.
		/// </summary>
		public void Close() {
			this.responseText = null;
			this.responseBytes = null;
			if (!this.IsCached()) {
				ClearCacheState();
				DisposeConnection();
			}

			listener = null;
		}

		/// <summary>
		/// Use this method to close the connection
		/// </summary>
		private void DisposeConnection() {
			http.Dispose();
			http = null;
		}

		/// <summary>
		/// Returns the response as a string.
		/// </summary>
		/// <returns>
		/// The string returned from the HTTP server.
		/// </returns>
		/// <remarks>
		/// The response bytes are decoded with the character set of the response
		/// content type, or with the configured character set.
		/// </remarks>
		public System.String ReadResponseText() {
			System.String responseCharset, result;
			if (responseText == null && this.responseBytes != null) {
				responseCharset = ParseCharset(this.GetContentType());
				if (!StringHelper.IsNullOrEmpty(responseCharset)) {
					try {
						responseText = StringHelper.DecodeBytes(this.responseBytes, responseCharset);
					} catch (System.Exception) {
						responseText = StringHelper.DecodeBytes(this.responseBytes, charset);
					}
				} else {
					responseText = StringHelper.DecodeBytes(this.responseBytes, charset);
				}
			}

			result = responseText;
			return result;
		}

		/// <summary>
		/// Returns the content
		/// </summary>
		/// <returns>
		/// The raw bytes returned from the HTTP server
		/// </returns>
		public byte[] GetResponseBytes() {
			byte[] result = this.responseBytes;
			return result;
		}

		/// <summary>
		/// Returns the HTTP content type of the response
		/// </summary>
		/// <returns>
		/// the HTTP content type of the response
		/// </returns>
		public System.String GetContentType() {
			ParseResponseHeaders();

			System.Object value = responseHeaders.Get("content-type");
			System.String result;
			if (value is System.String) {
				result = (System.String)value;
			} else {
				result = null;
			}
			return result;
		}

		/// <summary>
		/// Returns whether or not the connection is open.
		/// </summary>
		/// <returns>
		/// true, if the connection is open, false otherwise.
		/// </returns>
		public System.Boolean IsOpen() {
			System.Boolean result = http.GetConnectedState() == 1;
			return result;
		}

		/// <summary>
		/// Returns the current post data payload.
		/// </summary>
		/// <returns>
		/// The current post data as a string.
		/// </returns>
		/// <remarks>
		/// The POST Data that is sent to the HTTP server.
		/// If you wish to POST a query string, then set the POST
		/// Data to a string with the form var1=value1&var2=value2&amp;var3=value3 etc.
		/// If the data is being sent in XML, HTML or other form then just set the POST
		/// Data to the raw data string.
		/// If you need to post binary data then use POSTfiledata.
		/// </remarks>
		public System.String GetPostData() {
			System.String result;
			if ((postData == null || postData.Equals("")) && formItems.GetCount() > 0) {
				result = BuildQueryString(this.formItems);
			} else {
				result = postData;
			}
			return result;
		}

		/// <summary>
		/// Sets the URL of the request
		/// </summary>
		/// <param name="requestUrl">
		/// The URL of the request
		/// </param>
		public void SetRequestUrl(System.String requestUrl) {
			this.url = requestUrl;
			http.SetUrl(requestUrl);
		}

		/// <summary>
		/// Sets the post data payload to be used for the next HTTP call.
		/// </summary>
		/// <param name="data">
		/// The post data, or a file:// path whose contents are posted.
		/// </param>
		public void SetPostDataFromFile(System.String data) {
			this.postData = data;
			if (!(StringHelper.IsNullOrEmpty(data) || !data.StartsWith("file://"))) {
				try {
					this.SetRequestBody(StringHelper.ReadAllBytes(new FileContentReader(StringHelper2.Substring(data, "file://".Length))));
				} catch (System.Exception ex) {
					throw new OperationNotFoundException(ex);
				} finally {
					this.postData = "";
				}
			}
		}

		/// <summary>
		/// Sets the post data file payload to be used for the next HTTP call.
		/// </summary>
		/// <param name="body">
		/// the contents of the file to be uploaded.
		/// </param>
		public void SetRequestBody(byte[] body) {
			this.postBody = body;
		}

		/// <summary>
		/// Turns the redirect mode of the connection on or off.
		/// </summary>
		/// <param name="enabled">
		/// The flag to turn the mode on.
		/// </param>
		public void SetRedirectMode(System.Boolean enabled) {
			if (enabled) {
				http.SetFollowRedirects(1);
			} else {
				http.SetFollowRedirects(0);
			}
		}

		/// <summary>
		/// Sets a listener object used to return progress events during operations
		/// </summary>
		/// <param name="handler">
		/// The listener object.
		/// </param>
		public void SetListener(PushHandlerBase handler) {
			this.listener = handler;
		}

		/// <summary>
		/// Sets the value of the authorization header.
		/// </summary>
		/// <remarks>
		/// Note that only the value of the header is required as this method
		/// creates the relevant header (key is 'Authorization').
		/// </remarks>
		/// <param name="authorization">
		/// The value of the 'Authorization' header.
		/// </param>
		public void SetAuthorization(System.String authorization) {
			if (!StringHelper.IsNullOrEmpty(authorization)) {
				http.Config("Authorization=\"" + authorization + "\"");
			} else {
				http.Config("Authorization=");
			}
		}

		/// <summary>
		/// Sets an option of the underlying connection.
		/// </summary>
		/// <param name="option">
		/// The option value.
		/// </param>
		public void SetOption(System.String option) {
			http.SetOption(option);
		}

		/// <summary>
		/// Sets the content type (header) for posts.
		/// </summary>
		/// <param name="contentType">
		/// The mime type
		/// </param>
		public void SetHeader(System.String contentType) {
			http.SetContentType(contentType);
		}

		/// <summary>
		/// This method indicates if the connection has been configured to reuse itself
		/// </summary>
		/// <returns>
		/// true if the connection is configured to reuse itself, false otherwise
		/// </returns>
		public System.Boolean IsCached() {
			System.Boolean result = this.reuseConnection;
			return result;
		}

		/// <summary>
		/// Gets charset name from Content-Type
		/// </summary>
		/// <param name="contentType">
		/// The Content-Type of the response
		/// </param>
		/// <returns>
		/// The charset name from the Content-Type
		/// </returns>
		public static System.String ParseCharset(System.String contentType) {
			System.String result = "";
			if (contentType != null && contentType != "") {
				System.String[] parts = StringHelper2.Split(contentType, ";");
				for(int index = 0; index < parts.Length; index++) {
					System.String part = parts[index].Trim();
					if (part.ToLower().StartsWith("charset")) {
						System.String[] pair = StringHelper2.Split(part, "=");
						if (pair.Length == 2) {
							result = pair[1].Trim();
							break;
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// From the pool, removes all the connections to the specified authority and all expired connections
		/// </summary>
		/// <param name="authority">
		/// The authory portion of the URL
		/// </param>
		public static void ReleaseCachedConnections(System.String authority) {
			System.Boolean lockTaken = false;
			NodeList<System.String> keysToRemove = new NodeList<System.String>();
			KeyIterator keys;
			System.String key;
			HttpSession.ConnectionEntry entry;

			try {
				System.Threading.Monitor.Enter(connectionCache, ref lockTaken);

				keys = connectionCache.GetKeys();

				while (keys.HasNext()) {
					key = (System.String)keys.Next();
					entry = connectionCache.Get(key);
					if (key.StartsWith(authority + ":") || entry.IsExpired()) {
						keysToRemove.Add(key);
					}
				}
			} finally {
				if (lockTaken) {
					System.Threading.Monitor.Exit(connectionCache);
				}
			}

			for (System.Collections.IEnumerator enumerator = keysToRemove.GetEnumerator(); enumerator.MoveNext(); ) {
				key = (System.String)enumerator.Current;
				RemoveCachedConnection(key);
			}
		}

		/// <summary>
		/// Resets the progress counter.
		/// </summary>
		public static void ResetSequence() {
			testSequence = 0;
		}

		protected internal static System.String GetConnectionIdFromConfig
		(ResultRow settings) {
			System.String connectionId = null;
			System.String result;

			if (settings != null && StringHelper.ParseBool(settings.GetValue(""), false)) {
				connectionId = settings.GetValue("connectionid");
			}

			result = connectionId;
			return result;
		}

		private void ConfigureUrl(ResultRow settings) {
			this.url = settings.GetValue("url");
			if (!(this.url == null || this.url.ToLower().StartsWith("http://") || this.url.ToLower().StartsWith("https://"))) {
				throw ErrorFactory.Create("HttpException", "The url must begin with http:// or https://");
			}
		}


		private void ConfigureAuthentication(ResultRow settings) {
			System.String user = settings.GetValue("user"),
			password = settings.GetValue("password"),
			authScheme = settings.GetValue(""),
			kerberosSpn = settings.GetValue("kerberosspn"),
			kerberosRealm = settings.GetValue("kerberosrealm"),
			kerberosKdc = settings.GetValue("kerberoskdc"),
			kerberosToken = settings.GetValue("kerberostoken");

			if (!StringHelper.IsNullOrEmpty(authScheme)) {
				if (StringHelper2.EqualsIgnoreCase(authScheme, "basic")) {
					http.SetAuthScheme(0);
				} else if (StringHelper2.EqualsIgnoreCase(authScheme, "digest")) {
					http.SetAuthScheme(1);
				} else if (StringHelper2.EqualsIgnoreCase(authScheme, "none")) {
					http.SetAuthScheme(3);
				} else if (StringHelper2.EqualsIgnoreCase(authScheme, "ntlm")) {
					http.SetAuthScheme(4);
				} else if (StringHelper2.EqualsIgnoreCase(authScheme, "negotiate")) {
					http.SetAuthScheme(5);
				}
			}

			if (!StringHelper.IsNullOrEmpty(kerberosSpn)) {
				http.Config("KerberosSPN=\"" + kerberosSpn + "\"");
			}

			if (!StringHelper.IsNullOrEmpty(kerberosToken)) {
				http.Config("KerberosToken=\"" + kerberosToken + "\"");
			}

			if (!StringHelper.IsNullOrEmpty(user)) {
				http.SetUser(user);
			}

			if (!StringHelper.IsNullOrEmpty(password)) {
				http.SetPassword(password);
			}
		}

		private void ConfigureInternal(ResultRow settings) {
			if (settings.GetCount("internalconfig") > 0) {
				System.Int32 count = settings.GetCount("internalconfig"),
				index;

				for (index = 0; index < count; index++) {
					http.Config(settings.GetValueAt("internalconfig", index));
				}
			}

			System.String recordFile = settings.GetValue("recordtofile");

			if (!StringHelper.IsNullOrEmpty(recordFile)) {
				http.Config("RecordToFile=\"" + recordFile + "\"");
			}

			if (StringHelper.ParseBool(settings.GetValue("UseInternalSecurityAPI"), false)) {
				http.Config("UseInternalSecurityAPI=true");
			} else if (StringHelper.ParseBool(settings.GetValue("UseManagedSecurityAPI"), false)) {
				http.Config("UseManagedSecurityAPI=true");
			}

			if (StringHelper.ParseBool(settings.GetValue("UsePlatformHTTP"), false)) {
				http.Config("UsePlatformHTTPClient=true");
				http.Config("KeepAlive=True");
			}

			if (!StringHelper.IsNullOrEmpty(settings.GetValue("SSLEnabledProtocols"))) {
				http.Config("SSLEnabledProtocols=" + settings.GetValue("SSLEnabledProtocols"));
			}
		}

		/// <summary>
		/// Configures the error scanner functionality of the library.
		/// </summary>
		/// <remarks>
		/// Optionally provide a set of XML elements associated with error messages using ErrorMessagePath and ErrorCodePath.  
		/// These allow the library to collect more information in an error condition and provide it via the exception thrown.
		/// Optionally provide a set of error conditions associated with retry conditions.
		/// These will also be checked when a response has been received from the server.
		/// Optionally specify an encoding type to use in the case where data is being returned with one encoding but 
		/// the body indicates a different type of encoding to be used for each message within the response.
		/// </remarks>
		/// <param name="settings">The ResultRow with the error scanner settings.</param>
		private void ConfigureErrorScanner(ResultRow settings) {
			System.Int32 index;
			System.String matchMode;
			QueryError retry;
			if (settings != null) {
				if (settings.GetCount("errormessagepath") > 0) {
					this.errorMessagePaths = new NodeList<System.String>();
					for (index = 0; index < settings.GetCount("errormessagepath"); index++) {
						this.errorMessagePaths.Add(settings.GetValueAt("errormessagepath", index));
					}
				}

				if (settings.GetCount("errorcodepath") > 0) {
					this.errorCodePaths = new NodeList<System.String>();
					for (index = 0; index < settings.GetCount("errorcodepath"); index++) {
						this.errorCodePaths.Add(settings.GetValueAt("errorcodepath", index));
					}
				}

				if ((settings.GetCount("errorretrypath") > 0 && settings.GetCount("errorretryvalue") > 0 && settings.GetCount("errorretrypath") == settings.GetCount("errorretryvalue"))) {
					matchMode = "EQUALS";

					if (!StringHelper.IsNullOrEmpty(settings.GetValue("retrymatch")) && StringHelper.EqualsIgnoreCase(settings.GetValue("retrymatch"), "CONTAINS")) {
						matchMode = "CONTAINS";
					}

					this.errorRetries = new NodeList<QueryError>();
					for (index = 0; index < settings.GetCount("errorretrypath"); index++) {
						retry = new QueryError("");
						retry.SetPath(settings.GetValueAt("errorretrypath", index));
						retry.SetValue(settings.GetValueAt("errorretryvalue", index));

						if (settings.GetCount("errormaxreqretries") > index) {
							retry.SetMaxRetries(StringHelper.ParseInt(settings.GetValue("errormaxreqretries"), -1));
						}

						if (settings.GetCount("errorretrywaittime") > index) {
							retry.SetWaitTime(StringHelper.ParseInt(settings.GetValue("errorretrywaittime"), -1));
						}

						retry.SetMatchMode(matchMode);

						this.errorRetries.Add(retry);
					}
				}

				if (!StringHelper.IsNullOrEmpty(settings.GetValue("errormessageencoding"))) {
					this.errorMessageEncoding = settings.GetValue("errormessageencoding");
				}
			}
		}

		private void ConfigureHeaders(ResultRow settings) {
			if (settings.GetCount("header:name") > 0) {
				System.Int32 nameCount = settings.GetCount("header:name"),
				valueCount = settings.GetCount("header:value");

				if (nameCount != valueCount) {
					throw new OperationNotFoundException("Mismatch between header:name and header:value parameters");
				}

				System.Int32 index;
				for (index = 0; index < nameCount; index++) {
					System.String name = settings.GetValueAt("header:name", index),
					value = settings.GetValueAt("header:value", index);
					headers.Put(name, value);
				}
			}
		}

		private void ConfigureProxy(ResultRow settings) {
			System.String proxyServer = null,
			proxyAuto = "false",
			proxyUser = null,
			proxyPassword = null,
			proxyAuthScheme = null,
			proxyAuthToken = null,
			proxySslType = "auto",
			proxyExceptions = null;

			proxyServer = settings.GetValue("proxy_server");
			proxyAuto = settings.GetValue("proxy_auto");

			System.Int32 proxyPort = -1;
			System.String sslType;

			if (StringHelper.IsNullOrEmpty(proxyAuto)) {
				proxyAuto = "false";
			} else {
				proxyAuto = proxyAuto.ToLower();
			}

			if (!(StringHelper.IsNullOrEmpty(proxyServer) || proxyAuto.Equals("true"))) {
				proxyPort = StringHelper.ParseInt(settings.GetValue("proxy_port"), 0);
				proxyUser = settings.GetValue("proxy_user");
				proxyPassword = settings.GetValue("proxy_password");
				proxyAuthToken = settings.GetValue("proxy_authtoken");
				proxyAuthScheme = settings.GetValue("");
				proxyExceptions = settings.GetValue("proxy_exceptions");
				sslType = settings.GetValue("proxy_ssltype");
				if (sslType != null) {
					proxySslType = sslType;
				}
			}

			if (!(StringHelper.IsNullOrEmpty(proxyServer) || proxyAuto.Equals("true"))) {
				http.SetProxy(proxyServer, proxyPort);

				if (!StringHelper.IsNullOrEmpty(proxyAuthScheme)) {
					if (StringHelper2.EqualsIgnoreCase(proxyAuthScheme, "basic")) {
						http.SetProxyAuthScheme(0);
					} else if (StringHelper2.EqualsIgnoreCase(proxyAuthScheme, "digest")) {
						http.SetProxyAuthScheme(1);
					} else if (StringHelper2.EqualsIgnoreCase(proxyAuthScheme, "proprietary")) {
						http.SetProxyAuthScheme(2);
					} else if (StringHelper2.EqualsIgnoreCase(proxyAuthScheme, "none")) {
						http.SetProxyAuthScheme(3);
					} else if (StringHelper2.EqualsIgnoreCase(proxyAuthScheme, "ntlm")) {
						http.SetProxyAuthScheme(4);
					} else if (StringHelper2.EqualsIgnoreCase(proxyAuthScheme, "negotiate")) {
						http.SetProxyAuthScheme(5);
					}
				}

				if (!StringHelper.IsNullOrEmpty(proxyUser)) {
					http.SetProxyUser(proxyUser);
				}

				if (!StringHelper.IsNullOrEmpty(proxyPassword)) {
					http.SetProxyPassword(proxyPassword);
				}

				if (!StringHelper.IsNullOrEmpty(proxyAuthToken)) {
					http.Config("ProxyAuthorization=" + proxyAuthToken);
				}

				if (StringHelper2.EqualsIgnoreCase(proxySslType, "auto")) {
					http.SetProxySSL(0);
				} else if (StringHelper2.EqualsIgnoreCase(proxySslType, "always")) {
					http.SetProxySSL(1);
				} else if (StringHelper2.EqualsIgnoreCase(proxySslType, "never")) {
					http.SetProxySSL(2);
				} else if (StringHelper2.EqualsIgnoreCase(proxySslType, "tunnel")) {
					http.SetProxySSL(3);
				}

				if (!StringHelper.IsNullOrEmpty(proxyExceptions)) {
					http.Config("ProxyExceptionsList=" + proxyExceptions);
				}
			}

			if (proxyAuto.Equals("true")) {
				http.Config("RaiseProxyReadErrors=false");
				http.SetProxyAutoDetect(true);
			}
		}

		private void ConfigureFirewall(ResultRow settings) {
			System.String firewallServer = settings.GetValue("firewall_server");

			if (!StringHelper.IsNullOrEmpty(firewallServer)) {
				System.Int32 firewallPort = StringHelper.ParseInt(settings.GetValue("firewall_port"), 0);
				System.String firewallUser = settings.GetValue("firewall_user"),
				firewallPassword = settings.GetValue("firewall_password"),
				firewallType = StringHelper.DefaultIfNull(settings.GetValue("firewall_type"), "");

				http.ResetFirewall();
				http.SetFirewallHost(firewallServer);
				http.SetFirewallPort(firewallPort);

				if (!StringHelper.IsNullOrEmpty(firewallUser)) {
					http.SetFirewallUser(firewallUser);
					http.SetFirewallPassword(firewallPassword);
				}

				if (StringHelper2.EqualsIgnoreCase(firewallType, "none")) {
					http.SetFirewallType(0);
				} else if (StringHelper2.EqualsIgnoreCase(firewallType, "tunnel")) {
					http.SetFirewallType(1);
				} else if (StringHelper2.EqualsIgnoreCase(firewallType, "socks4")) {
					http.SetFirewallType(2);
				} else if (StringHelper2.EqualsIgnoreCase(firewallType, "socks5")) {
					http.SetFirewallType(3);
				}
			}
		}

		private void ConfigureLogging(ResultRow settings) {
			System.String configuredCharset = settings.GetValue("charset");
			if (!StringHelper.IsNullOrEmpty(configuredCharset)) {
				this.charset = configuredCharset;
			}

			if (!StringHelper.IsNullOrEmpty(settings.GetValue("verbosity"))) {
				this.logFile = settings.GetValue("logfile");
				this.verbosity = StringHelper.ParseInt(settings.GetValue("verbosity"), 1);
				this.hideRequest = StringHelper.ParseBool(settings.GetValue("hiderequestfromlogfile"), false);
				this.hideResponse = StringHelper.ParseBool(settings.GetValue("hideresponsefromlogfile"), false);
				this.logConnectionId = settings.GetValue("connectionid");

				try {
					http.Config("LogLevel=" + ToLogLevel(this.verbosity));
				} catch (System.Exception) { }
			}

			this.testFile = settings.GetValue("");

			if (!StringHelper.IsNullOrEmpty(this.testFile)) {
				if (!this.testFile.Equals(HttpSession.lastTestFile)) {
					ResetSequence();
				}
				HttpSession.lastTestFile = this.testFile;
			}

			testOutputFile = settings.GetValue("");
			testFileParams = settings.GetValue("");
			this.sslCertFile = settings.GetValue("sslcert");

			if (!StringHelper.IsNullOrEmpty(settings.GetValue("localhost"))) {
				http.SetLocalHost(settings.GetValue("localhost"));
			}

			if (!StringHelper.IsNullOrEmpty(settings.GetValue("SSLClientCert"))) {
				System.Int32 certType = StringHelper.ParseCertType(settings.GetValue("SSLClientCertType"));
				System.String cert = settings.GetValue("SSLClientCert"),
				certPassword = StringHelper.IsNullOrEmpty(settings.GetValue("SSLClientCertPassword")) ? "" : settings.GetValue("SSLClientCertPassword"),
				certSubject = StringHelper.IsNullOrEmpty(settings.GetValue("SSLClientCertSubject")) ? "*" : settings.GetValue("SSLClientCertSubject");

				if (certType == -1) {
					throw new OperationNotFoundException("The OAuthJWTCertType value '" + settings.GetValue("SSLClientCertType") + "' is invalid.");
				}

				http.SetSSLClientCert(certType, cert, certPassword, certSubject);
			}
		}


		private void ConfigureDefaults(ResultRow settings) {
			http.SetWaitTime(0L);
			http.Config("SynchronizeEvents=false");
			http.Config("OutBufferSize=0x10100");
			http.Config("InBufferSize=0x10100");
			http.Config("SSLIncludeCertChain=True");

			if (StringHelper.IsNullOrEmpty(settings.GetValue("useragent"))) {
				http.Config("UserAgent=EvdeFen Data Provider Engine - www.evdefen.com - Accepts: gzip");
			} else {
				http.Config("UserAgent=" + settings.GetValue("useragent"));
			}

			http.Config("HTTPVersion=1.1");
			http.SetCompression(true);
			http.SetFollowRedirects(1);
			http.SetTimeout(60);
		}

		private void ConfigureNew(ResultRow settings) {
			ConfigureDefaults(settings);
			ConfigureUrl(settings);
			ConfigureAuthentication(settings);

			System.Int32 cookieCount = settings.GetCount("cookiename");
			cookieCount = cookieCount < settings.GetCount("cookievalue") ? settings.GetCount("cookievalue") : cookieCount;

			System.Int32 index = 0;

			while (index < cookieCount) {
				http.AddCookie(settings.GetValueAt("cookiename", index), settings.GetValueAt("cookievalue", index));

				index++;
			}

			ConfigureHeaders(settings);
			http.SetTimeout(StringHelper.ParseInt(settings.GetValue("timeout"), 60));
			ConfigureProxy(settings);
			ConfigureFirewall(settings);
			ConfigureInternal(settings);
			ConfigureErrorScanner(settings);
			ConfigureLogging(settings);
		}

		private void ConfigureCached(ResultRow settings) {
			ConfigureUrl(settings);
			ConfigureHeaders(settings);
			ConfigureErrorScanner(settings);
			ConfigureLogging(settings);
		}

		private void Execute(System.String method) {
			HttpComponent lockedHttp;
			bool lockTaken;
			if (!StringHelper.IsNullOrEmpty(testFile)) {
				ReplayTest(method);
			} else {
				lockedHttp = http;
				lockTaken = false;
				try {
					System.Threading.Monitor.Enter(lockedHttp, ref lockTaken);

					this.responseText = null;
					this.cookies = new ProviderParameter();
					this.responseHeaders = new ProviderParameter();

					http.SetUrl(this.url);

					if (StringHelper2.EqualsIgnoreCase(method, "post")) {
						System.String mode = this.postMode;
						if (!(StringHelper.IsNullOrEmpty(mode) || !StringHelper2.EqualsIgnoreCase(mode, "querystring"))) {
							method = "get";
							http.SetUrl(this.url + "?" + BuildQueryString(this.formItems));
						}
					}

					if (headers != null && headers.GetCount() > 0) {
						SchemaXmlBuilder headerText = new SchemaXmlBuilder();
						KeyIterator keys = headers.GetKeys();
						while (keys.HasNext()) {
							System.String name = (System.String)keys.Next();
							System.String value = (System.String)headers.Get(name);
							headerText.Append(name);
							headerText.Append(": ");
							if (StringHelper.IsNullOrEmpty(value)) {
								headerText.Append("\"\"");
							} else {
								headerText.Append(value);
							}
							headerText.Append("\r\n");
						}
						http.SetOtherHeaders(headerText.ToString().Substring(0, headerText.GetLength() - 2));
					} else {
						http.SetOtherHeaders("");
					}

					System.Byte[] body = postBody;

					if (body == null) {
						body = StringHelper.GetBytes(postData, charset);
					}

					if (StringHelper2.EqualsIgnoreCase(method, "patch")) {
						http.SetHttpMethod("PATCH");
						http.SetPostBody(body);
					} else if (StringHelper2.EqualsIgnoreCase(method, "put")) {
						http.SetHttpMethod("PUT");
						http.SetPostBody(body);
					} else if (StringHelper2.EqualsIgnoreCase(method, "post")) {
						System.String mode = this.postMode;

						if (!StringHelper.IsNullOrEmpty(mode) && StringHelper2.EqualsIgnoreCase(mode, "querystring")) {
							http.SetUrl(this.url + "?" + BuildQueryString(formItems));
							http.SetHttpMethod("GET");
						} else if (StringHelper2.EqualsIgnoreCase(mode, "multipartformdata")) {
							http.SetHttpMethod("POST");

							if (StringHelper.IsNullOrEmpty(this.boundary)) {
								CreateBoundary();
							}

							http.SetContentType("multipart/form-data; boundary=\"" + this.boundary + "\"");

							body = new System.Byte[0];

							System.Int32 offset = this.boundaryBytes.Length;
							body = Resize(body, offset);
							CopyInto(this.boundaryBytes, body, 0);

							if (formItems != null && formItems.GetCount() > 0) {
								System.Byte[] formBytes = StringHelper.GetBytes(BuildMultipartBody(formItems), this.charset);
								offset = body.Length;
								body = Resize(body, body.Length + formBytes.Length);
								CopyInto(formBytes, body, offset);
							}

							offset = body.Length;
							body = Resize(body, offset + 2);

							System.Byte[] closing = new System.Byte[2];
							closing[0] = (System.Byte)'-';
							closing[1] = (System.Byte)'-';
							CopyInto(closing, body, offset);

							http.SetPostBody(body);
						} else {
							http.SetHttpMethod("POST");

							if (body == null || body.Length == 0) {
								body = StringHelper.GetBytes(BuildQueryString(formItems), this.charset);
							}

							System.String contentType = http.GetContentType();

							if (StringHelper.IsNullOrEmpty(contentType)) {
								http.SetContentType("application/x-www-form-urlencoded");
							}

							http.SetPostBody(body);
						}
					} else if (StringHelper2.EqualsIgnoreCase(method, "get")) {
						http.SetQueryString(this.queryString);
						http.SetHttpMethod("GET");
						http.SetPostBody(body);
					} else if (StringHelper2.EqualsIgnoreCase(method, "delete")) {
						http.SetHttpMethod("DELETE");
						http.SetPostBody(body);
					} else if (StringHelper2.EqualsIgnoreCase(method, "upload")) {
						if (StringHelper.IsNullOrEmpty(this.boundary)) {
							CreateBoundary();
						}

						http.SetHttpMethod("POST");
						http.SetContentType("multipart/form-data; boundary=\"" + this.boundary + "\"");

						System.Byte[] upload = new System.Byte[0];

						System.Int32 offset = this.boundaryBytes.Length;
						upload = Resize(upload, offset);
						CopyInto(this.boundaryBytes, upload, 0);

						if (formItems != null && formItems.GetCount() > 0) {
							System.Byte[] formBytes = StringHelper.GetBytes(BuildMultipartBody(formItems), this.charset);
							offset = upload.Length;
							upload = Resize(upload, upload.Length + formBytes.Length);
							CopyInto(formBytes, upload, offset);
						}

						if (uploadData != null && uploadData.Length > 0) {
							offset = upload.Length;
							upload = Resize(upload, upload.Length + uploadData.Length);
							CopyInto(uploadData, upload, offset);
						}

						offset = upload.Length;
						upload = Resize(upload, offset + 2);

						System.Byte[] closing = new System.Byte[2];
						closing[0] = (System.Byte)'-';
						closing[1] = (System.Byte)'-';
						CopyInto(closing, upload, offset);

						http.SetPostBody(upload);
					}

					try {
						http.SetWaitTime(this.waitTimeout);

						if (!StringHelper.IsNullOrEmpty(this.logFile)) {
							if (!StringHelper.IsNullOrEmpty(this.logConnectionId)) {
								LogWriter.Get(this.logFile).WriteFormat(2, "[Connection: {0}]\t[Request] {1} {2}", new System.String[] { this.logConnectionId, method.ToUpper(), http.GetUrl() });
							} else {
								LogWriter.Get(this.logFile).WriteFormat(2, "[Request] {0} {1}", new System.String[] { method.ToUpper(), http.GetUrl() });
							}
						}

						if (StringHelper2.EqualsIgnoreCase(method, "get")) {
							http.Get(http.GetUrl());
						} else if (StringHelper2.EqualsIgnoreCase(method, "head")) {
							http.Head(http.GetUrl());
						} else if (StringHelper2.EqualsIgnoreCase(method, "put")) {
							http.Put(http.GetUrl());
						} else {
							http.Post(http.GetUrl());
						}

						this.responseBytes = http.GetResponseBody();

						this.ParseResponseHeaders();
					} catch (System.Exception ex) {
						System.String message = StringHelper.GetMessage(ex);

						this.RaiseError(message, true);
					} finally {

						if (!StringHelper.IsNullOrEmpty(this.logFile)) {
							if (!StringHelper.IsNullOrEmpty(logConnectionId)) {
								LogWriter.Get(this.logFile).WriteFormat(2, "[Connection: {0}]\t[Response] {1}, {2} Bytes Transferred",
										new System.String[] { logConnectionId, http.GetStatusLine(), http.Config("BytesTransferred") });
							} else {
								LogWriter.Get(this.logFile).WriteFormat(2, "[Response] {0}, {1} Bytes Transferred",
										new System.String[] { http.GetStatusLine(), http.Config("BytesTransferred") });
							}

							SchemaXmlBuilder logText = new SchemaXmlBuilder();

							if (!StringHelper.IsNullOrEmpty(logConnectionId)) {
								logText.Append("[Connection: ").Append(logConnectionId).Append("]\t");
							}

							logText.Append("[Request]\r\n[HTTP Headers]\r\n");
							logText.Append("HTTP Auth Scheme: ").Append(http.GetAuthScheme());
							logText.Append("\r\nUser: ").Append(http.GetUser());
							logText.Append("\r\nPassword: ").Append(StringHelper.RegexReplace(http.GetPassword(), ".", "*")).Append("\r\n");

							if (http.GetAuthScheme() == 4 && StringHelper.IsNullOrEmpty(http.GetUser()) && StringHelper.IsNullOrEmpty(http.GetPassword())) {
								logText.Append("NTLM: User and password were not specified, using credentials from the credential cache.\r\n");

								if (this.statusCode == 401) {
									logText.Append("NTLM: The server requested authentication but credentials were not specified and none were found in credential cache.\r\n");
								}
							}

							if (http.GetAuthScheme() == 5) {
								logText.Append("\r\nKerberos: ").Append(http.Config("KerberosLog")).Append("\r\n");
							}

							logText.Append(RedactSecrets(http.Config("SentHeaders")));

							if (verbosity >= 1) {
								System.Byte[] sent = http.GetPostBody();

								if (sent != null) {
									if (hideRequest) {
										logText.Append("Request may contain sensitive data and has been redacted.");
									} else if (this.redactPassword && !StringHelper.IsNullOrEmpty(http.GetPassword())) {
										logText.Append(StringHelper.BytesToString(sent).Replace(http.GetPassword(), "*****"));
									} else {
										logText.Append(StringHelper.BytesToString(sent));
									}
								}
							}

							logText.Append("\r\n");

							LogWriter.Get(this.logFile).Write(3, logText.ToString());

							logText.SetLength(0);

							if (!StringHelper.IsNullOrEmpty(logConnectionId)) {
								logText.Append("[Connection: " + logConnectionId + "]\t");
							}

							logText.Append("[Response]\r\n[HTTP Headers]\r\n")
								.Append(http.GetStatusLine()).Append("\r\n")
								.Append(http.GetResponseHeaders());

							if (verbosity >= 1 && !this.hideResponse) {
								System.Byte[] received = http.GetResponseBody();

								if (received != null) {
									logText.Append(RedactSecrets(StringHelper.BytesToString(received)));
								}
							}

							LogWriter.Get(this.logFile).Write(3, logText.ToString());
						}

						if (!StringHelper.IsNullOrEmpty(this.testOutputFile)) {
							this.WriteTestFile(http, method);
						}
					}

				}
				finally {
					if (lockTaken) {
						System.Threading.Monitor.Exit(lockedHttp);
					}
				}
			}
		}

		private void RaiseError(System.String message, System.Boolean readResponse) {
			if (retryOnError) {
				if (statusCode == 504) {
					throw new QueryError("504", "Gateway Timeout");
				} else if (message.Equals("Action impossible while not connected.") && statusDescription.Equals("Could not establish connection.") && statusCode == 32000) {
					throw new QueryError(statusCode + "", statusDescription);
				}

				System.String[] retryable = retryableErrorMessages;
				int index;
				int count = retryable.Length;

				for (index = 0; index < count; ++index) {
					System.String text = retryable[index];

					if (message.Contains(text)) {
						throw new QueryError(statusCode + "", message);
					}
				}
			}

			System.String[] fatal = fatalErrorMessages;
			int fatalIndex;
			int fatalCount = fatal.Length;

			for (fatalIndex = 0; fatalIndex < fatalCount; ++fatalIndex) {
				System.String text = fatal[fatalIndex];

				if (message.Contains(text)) {
					throw new QueryError(statusCode + "", message);
				}
			}

			if (readResponse)
				responseText = StringHelper.DecodeBytes(http.GetResponseBody(), charset);

			System.String error = FaultParser.BuildMessage(responseText, StringHelper.IsNullOrEmpty(errorMessageEncoding) ? GetContentType() : errorMessageEncoding, "500", message, errorMessagePaths, errorCodePaths, errorRetries);

			throw new OperationNotFoundException(error);
		}

		private void ParseResponseHeaders() {
			if (responseHeaders.GetCount() == 0 && !StringHelper.IsNullOrEmpty(http.GetResponseHeaders())) {
				System.String[] lines = StringHelper.Split(http.GetResponseHeaders(), "\r\n");
				int index;
				for (index = 0; index < lines.Length; index++) {
					System.String name = lines[index];
					if (name.IndexOf(": ") > -1) {
						System.String value = StringHelper2.Substring(name, name.IndexOf(": ") + 2);
						name = StringHelper2.Substring(name, 0, name.IndexOf(": "));
						if (!StringHelper2.EqualsIgnoreCase(name, "Set-Cookie")) {
							responseHeaders.Put(name.ToLower(), value);
						}
					}
				}
			}
		}

		private System.String RedactSecrets(System.String text) {
			System.String pattern = "(oauth_token=\")(.*?)(\"(,|&))";
			System.String replacement = "$1******$3";
			System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex(pattern,
				System.Text.RegularExpressions.RegexOptions.IgnoreCase);

			text = regex.Replace(text, replacement);

			if (redactPassword && !StringHelper.IsNullOrEmpty(http.GetPassword())) {
				text = text.Replace(http.GetPassword(), "*****");
			}

			System.String result = text;
			return result;
		}

		private void CreateBoundary() {
			boundary = "####MelmeTro.IHttpService." + System.Convert.ToString(System.DateTime.Now.Ticks) + ".MelmeTro.IHttpService####";

			boundaryBytes = StringHelper.GetBytes("--" + boundary, charset);
		}


		private void WriteTestFile(HttpComponent connection, System.String method) {
			System.String existing = "";

			if (new FileHelper(testOutputFile).Exists()) {
				existing = StringHelper.ReadFile(testOutputFile);
			}

			System.String newLine = "\r\n";

			if (existing.IndexOf("\r\n") == -1) {
				if (existing.IndexOf("\n") > -1) {
					newLine = "\n";
				} else if (new FileHelper(testOutputFile).Exists()) {
					return;
				}
			}

			System.Int32 lineNumber = 1,
			nextData = 1;
			System.String[] lines = new System.String[0];

			if (new FileHelper(testOutputFile).Exists()) {
				lines = StringHelper.Split(existing, newLine);
			}

			SchemaXmlBuilder output = new SchemaXmlBuilder();

			foreach (System.String line in lines) {
				if (lineNumber == nextData) {
					System.String[] parts = StringHelper.Split(line, "|");
					foreach (System.String part in parts) {
						if (part.ToLower().StartsWith("nextdata=")) {
							nextData = StringHelper.ToInt(StringHelper2.Substring(part, 9));
						}
					}
				}

				if (lineNumber == nextData) {
					output.Append(line).Append(" | NextData=").Append(lines.Length + 3).Append(newLine);
				} else {
					output.Append(line).Append(newLine);
				}

				lineNumber++;
			}

			System.Boolean writeStatusCode = false, writeHeaders = false, writeResponseLines = false, writeRequestLines = false, validateUrl = false, validateMethod = false, caseInsensitive = false, ignoreOrder = false;
			System.String[] options = new System.String[0];

			if (!StringHelper.IsNullOrEmpty(testFileParams)) {
				options = StringHelper.Split(testFileParams.ToLower(), ",");
			}

			if (options.Length == 0) {
				writeRequestLines = true;
				writeResponseLines = true;
			}

			foreach (System.String option in options) {
				if (option.Equals("statuscode")) {
					writeStatusCode = true;
				} else if (option.Equals("responseheaders")) {
					writeHeaders = true;
				} else if (option.Equals("responselines")) {
					writeResponseLines = true;
				} else if (option.Equals("requestlines")) {
					writeRequestLines = true;
				} else if (option.Equals("validateurl")) {
					validateUrl = true;
				} else if (option.Equals("validatehttpmethod")) {
					validateMethod = true;
				} else if (option.Equals("ignoreorder")) {
					ignoreOrder = true;
				} else if (option.Equals("caseinsensitive")) {
					caseInsensitive = true;
				} else if (!StringHelper.IsNullOrEmpty(option)) {
					throw new OperationNotFoundException("Unknown GenerateHTTPTestFileParam: " + option);
				}
			}

			SchemaXmlBuilder header = new SchemaXmlBuilder();
			SchemaXmlBuilder data = new SchemaXmlBuilder();

			if (new FileHelper(testOutputFile).Exists()) {
				lineNumber += 2;
			}

			if (validateMethod) {
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}
				header.Append("ValidateHTTPMethod=").Append(method.ToUpper());
			}

			if (writeRequestLines && StringHelper.DefaultIfNull(GetPostData(), "").Trim().Length > 0 && !hideRequest) {
				lineNumber += 2;
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}

				System.Int32 lineCount = StringHelper.SplitLines(StringHelper.DefaultIfNull(GetPostData(), ""), false, newLine, false).Length - 1;
				header.Append("RequestLines=").Append(lineNumber).Append(",").Append(lineNumber + lineCount);

				data.Append(newLine + newLine).Append(StringHelper.DefaultIfNull(GetPostData(), ""));
				lineNumber += lineCount;

				System.String requestType = "TEXT";
				if (StringHelper.DefaultIfNull(GetPostData(), "").Trim().StartsWith("<")) {
					requestType = "XML";
				} else if (StringHelper.DefaultIfNull(GetPostData(), "").Trim().StartsWith("{")) {
					requestType = "JSON";
				}

				if (header.GetLength() > 0) {
					header.Append(" | ");
				}

				header.Append("ValidateRequest=").Append(requestType);
			} else if (writeRequestLines) {
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}
				header.Append("RequestLines=-1,-1");
			}

			if (writeStatusCode) {
				System.String[] statusParts = StringHelper.SplitTrimmed(connection.GetStatusLine(), true, " ");

				if (statusParts.Length >= 2) {
					if (header.GetLength() > 0) {
						header.Append(" | ");
					}
					header.Append("StatusCode=").Append(statusParts[1]);
				}
			}

			if (writeHeaders && !hideResponse) {
				lineNumber += 2;
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}

				System.String responseHeaderText = connection.GetResponseHeaders().Trim();

				System.Int32 lineCount = StringHelper.Split(responseHeaderText, newLine).Length - 1;
				header.Append("ResponseHeaders=").Append(lineNumber).Append(",").Append(lineNumber + lineCount);

				data.Append(newLine + newLine).Append(responseHeaderText);
				lineNumber += lineCount;
			}

			if (writeResponseLines && !hideResponse) {
				lineNumber += 2;
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}

				System.String responseBody = StringHelper.BytesToString(connection.GetResponseBody());

				System.Int32 lineCount = StringHelper.Split(responseBody, newLine).Length - 1;
				header.Append("ResponseLines=").Append(lineNumber).Append(",").Append(lineNumber + lineCount);

				data.Append(newLine + newLine).Append(responseBody);
				lineNumber += lineCount;
			}

			if (ignoreOrder) {
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}
				header.Append("IgnoreOrder");
			}

			if (caseInsensitive) {
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}
				header.Append("CaseInsensitive");
			}

			if (validateUrl) {
				if (header.GetLength() > 0) {
					header.Append(" | ");
				}
				header.Append("ValidateURL=").Append(StringHelper.Replace(connection.GetUrl(), "|", "%7C"));
			}

			if (new FileHelper(testOutputFile).Exists()) {
				output.Append(newLine + newLine);
			}

			output.Append(header.ToString()).Append(data.ToString());

			StringHelper.DeleteFile(testOutputFile);

			StringHelper.WriteFile(output.ToString(), testOutputFile);
		}

		private void ReplayTest(System.String method) {
			System.String content = StringHelper.ReadFile(testFile);
			System.String newLine = "\r\n";
			System.String requestType = "xml";
			System.Int32 headersStart = -1,
			headersEnd = -1,
			requestStart = -1,
			requestEnd = -1,
			responseStart = -1,
			responseEnd = -1;
			System.String expectedStatus = "",
			expectedUrl = "",
			expectedMethod = "";
			System.Boolean caseSensitive = true,
			ignoreOrder = false;
			System.String[] lines;

			if (content.IndexOf("\r\n") == -1) {
				if (content.IndexOf("\n") > -1) {
					newLine = "\n";
				} else {
					newLine = "";
				}
			}

			lines = StringHelper.SplitLines(content, false, newLine, false);

			try {

				if (newLine.Length > 0) {
					System.Int32 lineIndex = 0,
					step = 0,
					nextData = -1;

					while (true) {
						if (lineIndex >= lines.Length) {
							throw new OperationNotFoundException("The working line: " + lineIndex + " is greater than file lines.");
						}

						System.String[] parts = StringHelper.Split(lines[lineIndex], "|");

						for (System.Int32 p = 0; p < parts.Length; p++) {
							parts[p] = StringHelper.Replace(parts[p], "%7C", "|");
						}

						for (System.Int32 p = 0; p < parts.Length; p++) {
							parts[p] = parts[p].Trim();

							if (parts[p].ToLower().StartsWith("requestlines=")) {
								parts[p] = parts[p].Substring(13);

								if (parts[p].IndexOf(",") > 0 && parts[p].IndexOf(",") < parts[p].Length) {
									requestStart = StringHelper.ToInt(parts[p].Substring(0, parts[p].IndexOf(",")));
									requestEnd = StringHelper.ToInt(parts[p].Substring(parts[p].IndexOf(",") + 1));
								}
							} else if (parts[p].ToLower().StartsWith("responselines=")) {
								parts[p] = parts[p].Substring(14);

								if (parts[p].IndexOf(",") > 0 && parts[p].IndexOf(",") < parts[p].Length) {
									responseStart = StringHelper.ToInt(parts[p].Substring(0, parts[p].IndexOf(",")));
									responseEnd = StringHelper.ToInt(parts[p].Substring(parts[p].IndexOf(",") + 1));
								}
							} else if (parts[p].ToLower().StartsWith("responseheaders=")) {
								parts[p] = parts[p].Substring(16);

								if (parts[p].IndexOf(",") > 0 && parts[p].IndexOf(",") < parts[p].Length) {
									headersStart = StringHelper.ToInt(parts[p].Substring(0, parts[p].IndexOf(",")));
									headersEnd = StringHelper.ToInt(parts[p].Substring(parts[p].IndexOf(",") + 1));
								}
							} else if (parts[p].ToLower().StartsWith("validaterequest=")) {
								requestType = parts[p].Substring(16);
							} else if (parts[p].ToLower().Equals("caseinsensitive")) {
								caseSensitive = false;
							} else if (parts[p].ToLower().Equals("ignoreorder")) {
								ignoreOrder = true;
							} else if (parts[p].ToLower().StartsWith("nextdata=")) {
								nextData = StringHelper.ToInt(parts[p].Substring(9));
							} else if (parts[p].ToLower().StartsWith("statuscode=")) {
								expectedStatus = parts[p].Substring(11);
							} else if (parts[p].ToLower().StartsWith("validateurl=")) {
								expectedUrl = parts[p].Substring(12);
							} else if (parts[p].ToLower().StartsWith("validatehttpmethod=")) {
								expectedMethod = parts[p].Substring(19);
							}
						}

						if (nextData == -1) {
							break;
						}

						if (step == testSequence) {
							testSequence++;
							break;
						}

						step++;
						lineIndex = nextData - 1;
						nextData = -1;
					}

					if (nextData == -1) {
						HttpSession.ResetSequence();
					}
				}

				SchemaXmlBuilder requestLines = new SchemaXmlBuilder();
				SchemaXmlBuilder responseLines = new SchemaXmlBuilder();

				System.Boolean hasRequest = false;

				if (!StringHelper.IsNullOrEmpty(expectedUrl)) {
					NodeList<System.String> submittedParams = new NodeList<System.String>(), expectedParams = new NodeList<System.String>();
					System.String expectedBase = expectedUrl, submittedBase = this.url;

					if (expectedUrl.IndexOf('?') > 0 && expectedUrl.Length > expectedUrl.IndexOf('?')) {
						System.String query = StringHelper2.Substring(expectedUrl, expectedUrl.IndexOf('?') + 1);
						expectedParams = StringHelper.ToList(StringHelper.Split(query, "&"));

						for(int p = 0; p < expectedParams.GetCount(); p++) {
							expectedParams.SetAt(StringHelper.UrlDecode((System.String)expectedParams[p]), p);
						}

						expectedBase = StringHelper2.Substring(expectedUrl, 0, expectedUrl.IndexOf('?'));
					}

					if (submittedBase.IndexOf('?') > 0 && submittedBase.Length > submittedBase.IndexOf('?')) {
						System.String query = StringHelper2.Substring(submittedBase, submittedBase.IndexOf('?') + 1);
						submittedParams = StringHelper.ToList(StringHelper.Split(query, "&"));

						for (System.Int32 p = 0; p < submittedParams.GetCount(); p++) {
							submittedParams.SetAt(StringHelper.UrlDecode((System.String)submittedParams[p]), p);
						}

						submittedBase = StringHelper2.Substring(submittedBase, 0, submittedBase.IndexOf('?'));
					}

					if (!StringHelper.UrlDecode(submittedBase).Equals(StringHelper.UrlDecode(expectedBase))) {
						throw new OperationNotFoundException("The submitted url does not match the expected url.\r\nSubmitted " + this.url + ".\r\nExpected " + expectedUrl);
					}

					if (submittedParams.GetCount() != expectedParams.GetCount()) {
						throw new OperationNotFoundException("The number of submitted parameters does not match the expected parameters.\r\nSubmitted " + this.url + ".\r\nExpected " + expectedUrl);
					}

					SchemaXmlBuilder missing = new SchemaXmlBuilder();

					for(int p = 0; p < expectedParams.GetCount(); p++) {
						if (!submittedParams.Contains(expectedParams.GetAt(p))) {
							missing.Append(missing.GetLength() > 0 ? "&" : "").Append(expectedParams.GetAt(p));
						}
					}

					if (missing.GetLength() > 0) {
						throw new OperationNotFoundException("The submitted parameters do not match the expected parameters.\r\nMissing parameters include " + missing.ToString() + ".");
					}
				}

				if (!StringHelper.IsNullOrEmpty(expectedMethod)) {
					if (!StringHelper2.EqualsIgnoreCase(expectedMethod, method)) {
						throw new OperationNotFoundException("The submitted method does not match the expected method. Submitted " + method + ". Expected " + expectedMethod + ".");
					}
				}

				if (requestEnd > -1 || requestStart > -1) {
					hasRequest = true;

					if (requestEnd > requestStart - 1 && requestStart - 1 > -1 && requestEnd <= lines.Length) {
						for (System.Int32 p = requestStart - 1; p < requestEnd; p++) {
							requestLines.Append(lines[p] + "\r\n");
						}
					} else {
						throw new OperationNotFoundException("There is a problem with the test. Please make sure the RequestLines are set properly.");
					}
				}

				if (headersEnd > -1 || headersStart > -1) {
					if (headersEnd > headersStart - 1 && headersStart - 1 > -1 && headersEnd <= lines.Length) {
						for (System.Int32 p = headersStart - 1; p < headersEnd; p++) {
							System.String line = lines[p];
							try {
								System.String name = StringHelper2.Substring(line, 0, line.IndexOf(": "));
								System.String value = StringHelper2.Substring(line, line.IndexOf(": ") + 2);
								this.responseHeaders.Put(name.ToLower(), value);
								http.AddResponseHeader(name.ToLower(), value);
							} catch (System.Exception) {
								throw new OperationNotFoundException("There is a problem with the test. Please make sure the ResponseHeaders are specified properly.");
							}
						}
					} else {
						throw new OperationNotFoundException("There is a problem with the test. Please make sure the ResponseHeaders are set properly.");
					}
				}

				if (responseEnd > -1 || responseStart > -1) {
					if (responseEnd > responseStart - 1 && responseStart - 1 > -1 && responseEnd <= lines.Length) {
						for (System.Int32 p = responseStart - 1; p < responseEnd; p++) {
							responseLines.Append(lines[p] + "\r\n");
						}
					} else {
						throw new OperationNotFoundException("There is a problem with the test. Please make sure the ResponseLines are set properly.");
					}
				}

				System.String expectedRequest = requestLines.ToString();

				if (hasRequest) {
					if (StringHelper.IsNullOrEmpty(this.postData)) {
						throw new OperationNotFoundException("Component failed to submit postdata when postdata was expected.");
					}

					if (requestType.ToLower().Equals("url")) {
						expectedRequest = StringHelper.UrlDecode(expectedRequest.Trim());
						this.postData = StringHelper.UrlDecode(this.postData.Trim());
						requestType = "text";
					}

					if (requestType.ToLower().Equals("xml")) {
						ValueMap submittedXml = new ValueMap();
						ValueMap expectedXml = new ValueMap();

						submittedXml.Config("ResolveXPathOnSet=false");
						expectedXml.Config("ResolveXPathOnSet=false");

						submittedXml.SetInput(this.postData);
						expectedXml.SetInput(expectedRequest);

						submittedXml.SetXPath("/[1]");
						expectedXml.SetXPath("/[1]");

						this.CompareXml(submittedXml, expectedXml, caseSensitive, ignoreOrder);
					} else if (requestType.ToLower().Equals("json")) {
						QueryStringParser submittedJson = new QueryStringParser();
						QueryStringParser expectedJson = new QueryStringParser();

						submittedJson.SetInput(this.postData);
						expectedJson.SetInput(expectedRequest);

						submittedJson.SetXPath("/");
						expectedJson.SetXPath("/");

						this.CompareJson(submittedJson, expectedJson, caseSensitive, ignoreOrder);
					} else if (requestType.ToLower().Equals("ndjson")) {
						System.String[] submittedLines = StringHelper.SplitTrimmed(this.postData, true, "\n"),
						expectedLines = StringHelper.SplitTrimmed(expectedRequest, true, "\n");

						if (submittedLines.Length != expectedLines.Length) {
							throw new OperationNotFoundException("Unable to validate NDJSON request.  The number of submitted lines does not match the number of lines in the file.");
						}

						for (System.Int32 p = 0; p < submittedLines.Length; p++) {
							QueryStringParser submittedJson = new QueryStringParser();
							QueryStringParser expectedJson = new QueryStringParser();

							submittedJson.SetInput(submittedLines[p]);
							expectedJson.SetInput(expectedLines[p]);

							submittedJson.SetXPath("/");
							expectedJson.SetXPath("/");

							this.CompareJson(submittedJson, expectedJson, caseSensitive, ignoreOrder);
						}
					} else if (requestType.ToLower().Equals("text")) {
						if (!expectedRequest.Trim().Equals(this.postData.Trim())) {
							throw new OperationNotFoundException("The submitted request text does not match the expected request text.\r\nSubmitted: " + this.postData.Trim() + ".\r\nExpected: " + expectedRequest.Trim());
						}
					} else {
						throw new OperationNotFoundException("Unable to validate a request of type " + requestType + ". Only XML, JSON, NDJSON, and TEXT are currently supported.");
					}
				}

				this.responseText = responseLines.ToString();
				this.responseBytes = StringHelper.StringToBytes(responseText);

				if (listener != null) {
					System.Int32 start = 0;

					for(int end = 0; end < this.responseBytes.Length;) {
						start = end;

						end += end + 1024 < this.responseBytes.Length ? 1024 : this.responseBytes.Length - end;

						System.Byte[] chunk = new System.Byte[end - start];

						for (System.Int32 c = 0; c < chunk.Length; c++) {
							chunk[c] = this.responseBytes[start + c];
						}

						((IPushListener)listener).OnTransfer(1, end - start, 10, chunk);
					}

					((IPushListener)listener).OnEndTransfer(1);
				}

				if (!StringHelper.IsNullOrEmpty(expectedStatus)) {
					statusCode = StringHelper.ParseInt(expectedStatus, 200);

					if (!expectedStatus.StartsWith("2")) {
						System.String message = "HTTP protocol error: " + expectedStatus;

						RaiseError(message, false);
					}
				}
			} catch (System.Exception ex) {
				HttpSession.ResetSequence();
				throw new CacheException("Validate HTTP Request", ex.Message);
			}
		}

		private void CompareXml(ValueMap submitted, ValueMap expected, System.Boolean caseSensitive, System.Boolean ignoreOrder) {
			if (!((caseSensitive || expected.GetElementName().ToLower().Equals(submitted.GetElementName().ToLower())) && (!caseSensitive || expected.GetElementName().Equals(submitted.GetElementName())))) {
				throw new OperationNotFoundException("Element names do not match. Expected " + expected.GetElementName() + " but found " + submitted.GetElementName());
			}

			if (!((caseSensitive || expected.GetPrefix().ToLower().Equals(submitted.GetPrefix().ToLower())) && (!caseSensitive || expected.GetPrefix().Equals(submitted.GetPrefix())))) {
				throw new OperationNotFoundException("Prefixes do not match. For element " + expected.GetElementName() + " expected prefix " + expected.GetPrefix() + " but found " + submitted.GetPrefix());
			}

			if (expected.GetChildCount() != submitted.GetChildCount()) {
				throw new OperationNotFoundException("Children count does not match for element " + expected.GetElementName() + ".");
			}

			if (expected.GetAttributeCount() != submitted.GetAttributeCount()) {
				throw new OperationNotFoundException("Attribute count does not match for element " + expected.GetElementName() + ".");
			}

			for(int index = 0; index < expected.GetAttributeCount(); index++) {
				if (!((!caseSensitive || expected.GetAttributeName(index).Equals(submitted.GetAttributeName(index))) && (caseSensitive || expected.GetAttributeName(index).ToLower().Equals(submitted.GetAttributeName(index).ToLower())))) {
					throw new OperationNotFoundException("Attributes do not match for element " + expected.GetElementName() + ". Expected attribute named " + expected.GetAttributeName(index) + " but instead found " + submitted.GetAttributeName(index) + ".");
				}

				if (!((!caseSensitive || expected.GetAttributePrefix(index).Equals(submitted.GetAttributePrefix(index))) && (caseSensitive || expected.GetAttributePrefix(index).ToLower().Equals(submitted.GetAttributePrefix(index).ToLower())))) {
					throw new OperationNotFoundException("Attribute prefixes do not match for element " + expected.GetElementName() + " attribute " + expected.GetAttributeName(index) + ". Expected prefix " + expected.GetAttributePrefix(index) + " but instead found " + submitted.GetAttributePrefix(index) + ".");
				}

				if (!expected.GetAttributeValue(index).Equals(submitted.GetAttributeValue(index))) {
					throw new OperationNotFoundException("Attribute values do not match for element " + expected.GetElementName() + " attribute " + expected.GetAttributeName(index) + ". Expected value " + expected.GetAttributeValue(index) + " but instead found " + submitted.GetAttributeValue(index) + ".");
				}
			}

			if (!expected.GetText().Equals("*") && !expected.GetText().Equals(submitted.GetText())) {
				throw new OperationNotFoundException("Element values do not match. Expected element " + expected.GetElementName() + " to have value " + expected.GetText() + ", but instead found " + submitted.GetText() + ".");
			}

			for(int index = 0; index < expected.GetChildCount(); index++) {
				System.String expectedPath = expected.GetXPath(),
				submittedPath = submitted.GetXPath();

				expected.SetXPath(expectedPath + "/[" + (index + 1) + "]");
				System.Int32 childCount = submitted.GetChildCount();

				submitted.SetXPath(submittedPath + "/[" + (index + 1) + "]");

				if (ignoreOrder && !StringHelper.EqualsIgnoreCase(submitted.GetElementName(), expected.GetElementName())) {
					System.Boolean found = false;

					System.Int32 candidate;
					for (candidate = 0; candidate < childCount; candidate++) {
						submitted.SetXPath(submittedPath + "/[" + (candidate + 1) + "]");

						if (StringHelper.EqualsIgnoreCase(submitted.GetElementName(), expected.GetElementName())) {
							found = true;
							break;
						}
					}

					if (!found) {
						throw new OperationNotFoundException("Element name not found in submitted xml. Expected " + expected.GetElementName() + " but could not find it.");
					}
				}

				this.CompareXml(submitted, expected, caseSensitive, ignoreOrder);

				expected.SetXPath(expectedPath);
				submitted.SetXPath(submittedPath);
			}
		}

		private void CompareJson(QueryStringParser submitted, QueryStringParser expected, System.Boolean caseSensitive, System.Boolean ignoreOrder) {
			if (!((caseSensitive || expected.GetElementName().ToLower().Equals(submitted.GetElementName().ToLower())) && (!caseSensitive || expected.GetElementName().Equals(submitted.GetElementName())))) {
				throw new OperationNotFoundException("Element names do not match. Expected " + expected.GetElementName() + " but found " + submitted.GetElementName());
			}

			if (expected.GetChildCount() != submitted.GetChildCount()) {
				throw new OperationNotFoundException("Children count does not match for element " + expected.GetElementName() + ".");
			}

			if (!expected.GetText().Equals(submitted.GetText())) {
				throw new OperationNotFoundException("Element values do not match. Expected element " + expected.GetElementName() + " to have value " + expected.GetText() + ", but instead found " + submitted.GetText() + ".");
			}

			for(int index = 0; index < expected.GetChildCount(); index++) {
				System.String path = expected.GetXPath();

				expected.SetXPath(path + "/[" + (index + 1) + "]");
				submitted.SetXPath(path + "/[" + (index + 1) + "]");

				if (ignoreOrder && (!NameComparer.AreEqual(submitted.GetElementName(), expected.GetElementName()) || (submitted.GetElementName().Equals("") && expected.GetElementName().Equals("") && !StringHelper.EqualsIgnoreCase(submitted.GetText(), expected.GetText())))) {
					submitted.SetXPath(path);

					for (System.Int32 candidate = 0; candidate < submitted.GetChildCount(); candidate++) {
						submitted.SetXPath(path + "/[" + (candidate + 1) + "]");

						if (NameComparer.AreEqual(submitted.GetElementName(), expected.GetElementName()) && StringHelper.EqualsIgnoreCase(submitted.GetText(), expected.GetText())) {
							break;
						}

						submitted.SetXPath(path);
					}
				}

				this.CompareJson(submitted, expected, caseSensitive, ignoreOrder);

				expected.SetXPath(path);
				submitted.SetXPath(path);
			}
		}

		private System.String BuildMultipartBody(ProviderParameter items) {
			SchemaXmlBuilder text = new SchemaXmlBuilder();
			KeyIterator keys = items.GetKeys();

			while (keys.HasNext()) {
				System.String name = (System.String)keys.Next();
				System.Object value = items.Get(name);

				System.String partHeader;
				partHeader = "Content-Disposition: form-data; name=\"" + name + "\"\r\n"
						+ (value is System.Byte[] ? "Content-Transfer-Encoding: base64\r\n" : "") + "\r\n";

				if (StringHelper.IsNullOrEmpty(boundary)) {
					CreateBoundary();
				}
				text.Append("\r\n");
				text.Append(partHeader);
				text.Append((value is System.Byte[]) ? StringHelper.Base64Encode((System.Byte[])value) : (System.String)value);
				text.Append("\r\n");

				text.Append(StringHelper.DecodeBytes(boundaryBytes, charset));
			}

			System.String result = text.ToString();
			return result;
		}

		private static void RemoveCachedConnection(System.String key) {
			HttpSession.ConnectionEntry entry;
			bool lockTaken;

			if (key != null && connectionCache.ContainsKey(key)) {
				entry = null;
				lockTaken = false;
				try {
					System.Threading.Monitor.Enter(connectionCache, ref lockTaken);
					entry = connectionCache.Get(key);
					connectionCache.Remove(key);
				} finally {
					if (lockTaken) {
						System.Threading.Monitor.Exit(connectionCache);
					}
				}

				if (entry != null && entry.connection != null) {
					try {
						entry.connection.Shutdown(false);

						entry.connection.Dispose();

						entry.connection = null;
					} catch (System.Exception) {

					}
				}
			}
		}

		private void ClearCacheState() {
			connectionKey = null;
			reuseConnection = false;
			cachedEntry = null;
		}

		private static System.String BuildQueryString(ProviderParameter items) {
			SchemaXmlBuilder text = new SchemaXmlBuilder();
			KeyIterator keys = items.GetKeys();

			while (keys.HasNext()) {
				System.String name = (System.String)keys.Next();
				System.Object value = items.Get(name);

				if (text.GetLength() > 0) {
					text.Append("&");
				}

				text.Append(name);
				text.Append("=");

				try {
					text.Append(value is System.Byte[] ? StringHelper.Base64Encode((System.Byte[])value) : StringHelper.UrlEncode((System.String)value));
				} catch (OperationNotFoundException) {

				}
			}

			System.String result = text.ToString();
			return result;
		}

		private static System.Byte[] Resize(System.Byte[] source, System.Int32 size) {
			System.Byte[] target = new System.Byte[size];

			System.Int32 count = size < source.Length ? size : source.Length;
			for(int index = 0; index < count; index++) {
				target[index] = source[index];
			}

			System.Byte[] result = target;
			return result;
		}

		private static void CopyInto(System.Byte[] source, System.Byte[] target, System.Int32 offset) {
			System.Int32 count = target.Length - offset;
			count = count < source.Length ? count : source.Length;
			for(int index = 0; index < count; index++) {
				target[offset + index] = source[index];
			}
		}

		private static System.Int32 ToLogLevel(System.Int32 level) {
			System.Int32 result;
			if (level <= 1) {
				result = 0;
			} else if (level == 2) {
				result = 1;
			} else if (level == 3) {
				result = 2;
			} else {
				result = 3;
			}
			return result;
		}

		private static System.Int32 testSequence = 0;

		private static System.String lastTestFile = "";

		private static
		CacheDictionary<System.String, HttpSession.ConnectionEntry>
		connectionCache = new CacheDictionary<System.String, HttpSession.ConnectionEntry>();

		private static System.String[] retryableErrorMessages = new System.String[] {"System error: Connection timed out"};

		internal sealed class EventForwarder : PushHandlerBase, IPushListener {
			private HttpSession session;

			public EventForwarder(HttpSession owner)
			: base() {
				this.session = owner;
			}

			public void OnConnected(System.Int32 code, System.String description) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnConnected(code, description);
				}

				session.statusCode = code;
				session.statusDescription = description;

				this.Notify();
			}

			public void OnConnectionStatus(System.String connectionEvent, System.Int32 code,
			System.String description) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnConnectionStatus(connectionEvent, code, description);
				}

				this.Notify();
			}

			public void OnDisconnected(System.Int32 code, System.String description) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnDisconnected(code, description);
				}

				if (!session.IsCached()) {
					session.ClearCacheState();
				}
			}

			public void OnEndTransfer(System.Int32 direction) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnEndTransfer(direction);
				}

				this.Notify();
			}

			public void OnError(System.Int32 code, System.String description) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnError(code, description);
				}

				if (!StringHelper.IsTestMode()) {
					session.statusCode = code;
					session.statusDescription = description;
				}

				this.Notify();
			}

			public void OnHeader(System.String field, System.String value) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnHeader(field, value);
				}

				this.Notify();
			}

			public void OnRedirect(System.String location, System.Boolean [] accept) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnRedirect(location, accept);
				}

				if (session.IsOpen()) {
					accept[0] = true;

					session.responseHeaders.Clear();
					session.cookies.Clear();
				}

				this.Notify();
			}

			public void OnSetCookie(System.String name, System.String value, System.String expires, System.String domain,
				System.String path, System.Boolean secure) {
				if (session.listener != null) {
					session.listener.OnSetCookie(name, value, expires, domain, path, secure);
				}

				System.String cookie = value;

				if (!StringHelper.IsNullOrEmpty(expires)) {
					cookie = cookie + "; expires=" + expires;
				}

				if (!StringHelper.IsNullOrEmpty(domain)) {
					cookie = cookie + "; domain=" + domain;
				}

				if (!StringHelper.IsNullOrEmpty(path)) {
					cookie = cookie + "; path=" + path;
				}

				if (secure) {
					cookie += "; secure";
				}

				if (session.cookies.ContainsKey(name)) {
					if (session.cookies.Get(name) is StringList) {
						((StringList)session.cookies.Get(name)).Add(cookie);
					} else {
						StringList values = new StringList();
						values.Add((System.String)session.cookies.Get(name));
						values.Add(cookie);
						session.cookies.Remove(name);
						session.cookies.Put(name, values);
					}
				} else {
					session.cookies.Put(name, cookie);
				}

				this.Notify();
			}

			public void OnStatus(System.String version, System.Int32 code, System.String description) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnStatus(version, code, description);
				}

				session.httpVersion = version;
				session.statusCode = code;
				session.statusDescription = description;

				this.Notify();
			}

			public void OnStartTransfer(System.Int32 direction) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnStartTransfer(direction);
				}

				this.Notify();
			}

			public void OnTransfer(System.Int32 direction, System.Int64 bytesTransferred, System.Int32 percentDone, System.Byte[] text) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnTransfer(direction, bytesTransferred, percentDone, text);
				}

				this.Notify();
			}

			public void OnMessage(System.String message) {
				if (session.listener != null) {
					((IPushListener)session.listener).OnMessage(message);
				}

				this.Notify();
			}

			public void OnSSLServerAuthentication(System.Byte[] certEncoded, System.String certSubject, System.String certIssuer, System.String status, System.Boolean [] accept) {
				try {
					accept[0] = CertificateValidator.Validate(session.sslCertFile, session.logFile, certEncoded, accept[0]);
				} catch (System.Exception) {

				}

				if (session.listener != null) {
					((IPushListener)session.listener).OnSSLServerAuthentication(certEncoded, certSubject, certIssuer, status, accept);
				}

				session.serverCertificate = certEncoded;
				session.serverCertIssuer = certIssuer;
				session.serverCertSubject = certSubject;

				this.Notify();
			}

			private void Notify() {
			}

			public void OnLog(System.Int32 level, System.String message, System.String logType) {
			}
		}

		internal sealed class ConnectionEntry {
			private System.DateTime lastUsed;
			private System.Int64 expiryMinutes = 20;
			public HttpComponent connection;

			public ConnectionEntry(HttpComponent component) {
				connection = component;
				Touch();
			}

			public System.Boolean IsExpired() {
				System.TimeSpan idle = System.DateTime.Now - lastUsed;
				System.Boolean result;
				if (idle.TotalMinutes > expiryMinutes) {
					result = true;
				} else {
					result = false;
				}

				return result;
			}

			public void Touch() {
				lastUsed = System.DateTime.Now;
			}
		}
	}
}
