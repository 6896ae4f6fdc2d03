/*
 * Runs a small HTTP server that waits for the OAuth redirect, copies the verifier, authorization
 * code or implicit-flow tokens from the request's query string into the shared OAuthSettings, and
 * answers with the success or error page. StartListening and StopListening toggle the busy flag,
 * which HandleRequest also clears after every answered GET request. Once a request yields a
 * non-empty value, responded stays true and later GET requests get no answer.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using Stream = System.IO.Stream;
using Exception = System.Exception;
using System.Net.Sockets;
using System.Resources;
namespace OAuthClient
{
	internal sealed class OAuthCallbackListener : HttpListenerBase, IHttpListenerCallback
	{
		private HttpServer server = null;
		private OAuthSettings settings = null;

		/// <summary>
		/// Set by StartListening, and cleared by StopListening, after each answered GET request and
		/// whenever HandleRequest catches an exception.
		/// </summary>
		private bool busy = false;

		/// <summary>
		/// True only after a callback request produced a non-empty verifier or token. While it is
		/// true, HandleRequest ignores further GET requests.
		/// </summary>
		private bool responded = false;

		private string successPage = "";

		private string errorPage = "";


		public OAuthCallbackListener(OAuthSettings oauthSettings)
		{
			this.server = new HttpServer((HttpListenerBase)this);
			// r is also what SetQueueLength calls, so 3 is this listener's starting value for that
			// setting.
			this.server.r(3);
			this.server.W(65536);
			this.server.a(true);
			settings = oauthSettings;
		}

		public OAuthSettings GetOAuthClient()
		{
			OAuthSettings result = settings;
			return result;
		}


		public void SetBusy(bool value)
		{
			busy = value;
		}

		public bool IsBusy()
		{
			bool result = busy;
			return result;
		}


		public void StartListening()
		{
			SetBusy(true);
			this.server.g(true);
		}

		public void StopListening()
		{
			SetBusy(false);
			this.server.i();
		}

		public void Reset()
		{
			this.server.s();
		}

		public void SetTimeout(int timeout)
		{
			this.server.T(timeout);
		}


		public int GetTimeout( )
		{
			int result =  this.server.N();
			return result;
		}


		public void SetPrefix(string prefix)
		{
			this.server.v(prefix);
		}

		public string GetPrefix()
		{
			string result =  this.server.f();
			return result;
		}


		public bool HasResponded()
		{
			bool result = responded;
			return result;
		}


		public bool IsListening()
		{
			bool result =  this.server.k();
			return result;
		}


		public void SetQueueLength(int length)
		{
			this.server.r(length);
		}

		public void ConfigureSecurity(string certificate)
		{
string encryptedCertificate ="tG4WDTIdlQUMYxUzpgs4KZHM+9Bl/XYAwMgu69SP9F7k99OzcHPKGxIRmQJBUDgAZorJ0HXoKDmVZjDNeaVDOxDpoUwrHp9ywKGlBbo9ZLz1s68egxxMZwItJHOEftvzTA1qTrQPoIADYI3N6iL5EayldWI7cGYcG5UPSX3wJvPFwgxBvpq2OIoTSnsqEq4d42wn5oH5/GvB9+7yio8zPoWJFRhLC0o8TemoA2LrkempiRAUskWDpDM92WoiynLHfmBxj/hQW7bsyWC+5k3q79vQUGh/5icGLYo/MItzdY/McPQYjRgNJbYp++58Jph9USZ9NWwhczxCDNo8FTcwKUr3BCaFjysJgO1+BUGx1ReB8+v00//GBe4geq5kNwYXdZqKx1zpVAmN+hA9hMyOt5FNvmjPn01Rk0nRWGjN4hf+4HkieIRPoOTgIwsUuT2cxDTgwB+/TiY/9zlsszcDw192OTNB5Pra8jms0AXUwABPcleeJqJb6N0epfco+pexwS3I/pku6Kl97vVNjWmzaByc/LSDSD3jD4Adasq7xHhgFPJSFBsSKpzqXLC6V2rr7uR1o1WByhG9rJplaNmYuQK8DIWAriO7aImXdse7uhirk+a1qvaYV3egWKvXlUO9Zj7s+3jOy3H1Z/Mg4W93hHEl3qrmkBpBZdGhSsZIy4FCKLTPyrYFJKoLAra3BUIL873hBSpZr5jLa2A4L8MIZ4GghbfmjW+Xr/2xnteMQ4KHYcPxP699c8EliT1hBGcGFM+RYe/IGNczLTvoaHG/JEOFjTuAA0S2Qu85vb81iXtvVDVo+4l+0NFWOlO1GCdWY83NpYsbZ/0pAiAPLpxlWvmFHjS9FgbqKtw6kqnKAkqP/QPA8LoeIr87uIKc2+WOh3ZC2tnk2AZJhgjYbYQVUFrD2Qou8LRkBHuFDet8L0grJxehY5cWMB6nU78DFn7ZxFJ7Vr+5fFkRcPGSOc7SahsU98e02rzHgCjSQIWV+eIpN5HSOLJqh+Jv4kNV5UiCnxEC0Num7t4fADRB1emPn0RpdS24J25/IMhn1hqowZoX/4qS1IUPIA/q+v1W7+ZJJrQuXBw0O6dfon4FMFVkIBiN/BoQTjn4rU4KWV5+vjzkjyb8QFDBI+RyvSpzIf1+bOjmNrwD3tsariVTDAp+NvZWiAchhnEpkvTnh1vCKpWmgzsJvkT6+R6eazL/bpohBV3WVbrzXFMIr8iOGSWn25mv8MbUiJjgUsefMzP7/Its4IG7q+PIMjXCKKrq+mOTIEMuM1ICJ52uzOa6dW3C0wmlrcFd1l4TvgrYIrsvgEZo4IqFhDBOav2nTq++nPHe4EvgdBpkcZBY3tuNQzTc2+HIfj+1/YK9eAHk5TeBjF5UfyRQW4tLe4Xj8o2S9U23i9nyMbTQQW+v9YbsgccOGj9+/5B4ZLWLoKrChip0mrBrejmjzAa7BS30iFzliRqZpr7X/FB9a9mfGglfUjLF1CRlZU7KjMcTp6UuRBFTNpENvQFwyHm0ZdMaS+dYn4y1Z2omB5JTxU7KzJEMxsVvriACjEJuLH3tfc2wCFUW5SwSxghM5uxAmCqEoEej7D0wsMS6deoxZ5WFDrI64eX8sG9MB5UJen/OBAVuooAdTM7QJbL2B2U99EHzqZi9+TFARvSjNTEk9eFxz2qOXRj+RPOvmnzAuoskJ1W4qisRTEL+TJNIkYzWQUqRP1DdoaplmBQ30w0ZjszVREol7E54wAC0ffMU0kntczO0G0Ej4yZHiKkDVa374c5O5wZN8oMtThsBy8886UOk+mVw3IupH2O55xf+chnEvIVYdVVR0VYfktXJO0ASsfeWDHMn1EgSl8EK82VIb348CoINAZWmUtSWNMpp0RvbkRamhMCvNwts8p7vPEetm5LeP8UMc5uvm8VYcWfm3zWSp1kC7tFUnXiBCKj8ItwHtcTZO59h18F7f/e1sVQnQlw7fXJWixuZbmpn2Md1XOC+SfiQHRVKiA==";
byte[] key = new byte[] { 0, 0, 0, 0, 0, 0, 0 };
			// Any exception, including a decrypt failure, is swallowed, so the method returns
			// normally whether or not server.J ran.
			try
			{
				this.server.f("UsePlatformSecurityAPI=false");
				byte[] certificateBytes = null;
				// A non-empty certificate argument is converted with StringHelper.my. Otherwise
				// the bytes come from AesHelper.Decrypt of the stored Base64 text, using the
				// password StringHelper.mg builds from key.
				bool isEmpty = StringHelper.IsNullOrEmpty(certificate);
				if (!isEmpty)
				{
					certificateBytes = StringHelper.my(certificate);
				}
				else
				{
					certificateBytes = AesHelper.Decrypt(StringHelper.mg(key), encryptedCertificate);
				}

				this.server.J(7, certificateBytes, "test", "*");
			}
			catch (Exception )
			{
			}
		}

		public void SetSuccessPage(string page)
		{
			successPage = page;
		}

		public void SetErrorPage(string page)
		{
			this.errorPage = page;
		}


		private string ExtractVerifier(string request)
		{
			int queryStart = request.IndexOf('?');
			// queryStart <= 0 covers both a request with no '?' and a '?' in the first position.
			// Either way an empty string is returned.
			bool skip = queryStart <= 0;
			if (!skip)
			{
				// Takes the text after the first '?' up to the first space after it, which in a
				// request line such as GET /cb?code=x HTTP/1.1 is the query string.
				string query = StringHelper2.Substring(request, request.IndexOf('?') + 1, request.IndexOf(' ', queryStart));
				string[] pairs = StringHelper.sg(query, '&');
				for (int index = 0; index < pairs.Length; index++)
				{
					string[] pair = StringHelper.sg(pairs[index], '=');
					// An empty OAuthVersion counts as 1.0. Version 1.0 matches oauth_verifier and
					// 2.0 matches code; any other version never matches, so an empty string is
					// returned.
					string version = StringHelper.DefaultIfEmpty(settings.OAuthVersion(), "1.0");
					skip = (!version.Equals("1.0") || !pair[0].Equals("oauth_verifier")) && (!version.Equals("2.0") || !pair[0].Equals("code"));
					if (!skip)
					{
						try
						{
							// The settings get the URL-decoded value, but the raw pair[1] is
							// returned. A decode failure is ignored and the raw value is still
							// returned.
							settings.Verifier(StringHelper.UrlDecode(pair[1]));
						}
						catch (Exception )
						{
						}
						return pair[1];
					}
				}
			}		 
			return "";
		}

		/// <summary>
		/// Copies every query pair into the settings' query parameters, decoding values where
		/// possible. A pair without '=' has no second element, so it is skipped.
		/// </summary>
		private void ParseQueryParameters(string request)
		{
			int queryStart = request.IndexOf('?');
			bool skip = queryStart <= 0;
			if (!skip)
			{
				string query = StringHelper2.Substring(request, request.IndexOf('?') + 1, request.IndexOf(' ', queryStart));
				string[] pairs = StringHelper.sg(query, '&');
				for (int index = 0; index < pairs.Length; index++)
				{
					string[] pair = StringHelper.sg(pairs[index], '=');
					if (pair.Length < 2)
					{
						continue;
					}
					// Only a CacheException from decoding is ignored, which keeps the raw value.
					// Other exceptions reach HandleRequest's catch.
					try
					{
						pair[1] = StringHelper.UrlDecode(pair[1]);
					}
					catch (CacheException )
					{
					}
					settings.QueryParameters().Put(pair[0], pair[1]);
				}
			}
		}

		private string ExtractAccessToken(string request)
		{
			int queryStart = request.IndexOf('?');
			string accessToken = "";
			string version = StringHelper.DefaultIfEmpty(settings.OAuthVersion(), "1.0");
			// Only OAuth 2.0 is handled; for any other version an empty string is returned without
			// reading the query.
			bool skip = !version.Equals("2.0");
			string result;
			if (!skip)
			{
				skip = queryStart <= 0;
				if (!skip)
				{
					string query = StringHelper2.Substring(request, request.IndexOf('?') + 1, request.IndexOf(' ', queryStart));
					string[] pairs = StringHelper.sg(query, '&');
					for (int index = 0; index < pairs.Length; index++)
					{
						string[] pair = StringHelper.sg(pairs[index], '=');
						skip = !pair[0].Equals("access_token");
						if (!skip)
						{
							try
							{
								settings.AccessToken(StringHelper.UrlDecode(pair[1]));
							}
							catch (Exception )
							{
							}
							// The raw, undecoded access_token value is returned. If the parameter
							// appears more than once, the last one wins.
							accessToken = pair[1];
						}
						skip = !pair[0].Equals("refresh_token");
						if (!skip)
						{
							try
							{
								settings.OAuthRefreshToken(StringHelper.UrlDecode(pair[1]));
							}
							catch (Exception )
							{
							}
						}
						skip = !pair[0].Equals("expires_in");
						if (!skip)
						{
							try
							{
								// expires_in is passed to ParseInt with -1 as its fallback
								// argument and stored through RetryLimit, so expires_in=3600
								// passes 3600.
								settings.RetryLimit(StringHelper.ParseInt(StringHelper.UrlDecode(pair[1]), -1));
							}
							catch (Exception )
							{
							}
						}
					}
				}
			}
			result = accessToken;
			return result;
		}

		/// <summary>
		/// These event handlers have empty bodies, so warnings, flag changes, progress, close,
		/// connect, message and raw-data events are all ignored.
		/// </summary>
		public void OnWarning(string connectionId, int code, string description)
		{
		}

		public void OnFlagsChanged(string connectionId, int code, bool[] flags)
		{
		}

		public void HandleRequest(string connectionId, byte[] data, bool endOfData)
		{
			try
			{
				// Empty data, requests not starting with "GET ", and any request after a
				// successful one get no reply.
				bool skip = data.Length <= 0;
				if (!skip)
				{
					string request = StringHelper.DecodeBytes(data, "UTF-8");
					skip = !request.StartsWith("GET ") || responded;
					if (!skip)
					{
						string response = "HTTP/1.1 200 OK\r\nContent-Type: text/html\r\n";
						string value = "";
						// Every answered GET request copies its query pairs into QueryParameters
						// before the value lookup, whether or not that lookup succeeds.
						this.ParseQueryParameters(request);
						// The implicit flow, OAuth 2.0 with Prefix() equal to "implicit", carries
						// tokens in the query; every other case looks for a verifier or code.
						// Unlike in the extractors, OAuthVersion() is not defaulted here.
						skip = !GetOAuthClient().OAuthVersion().Equals("2.0") || !GetOAuthClient().Prefix().Equals("implicit");
						if (!skip)
						{
							value = ExtractAccessToken(request);
						}
						else
						{
							value = this.ExtractVerifier(request);
						}
						skip = StringHelper.IsNullOrEmpty(value);
						string head;
						if (!skip)
						{
							head = response;
							string[] parts = new string[4];
							parts[0] = head;
							parts[1] = "Content-Length: ";
							int lengthIndex = 2;
							// Content-Length is the page's string length, so a 3-character success
							// page gives "Content-Length: 3" before the blank line and the body.
							int length = successPage.Length;
							parts[lengthIndex] = length.ToString();
							parts[3] = "\r\n\r\n";
							response = string.Concat(parts);
							response += successPage;
							responded = true;
						}
						else
						{
							head = response;
							string[] parts = new string[4];
							parts[0] = head;
							parts[1] = "Content-Length: ";
							int lengthIndex = 2;
							int length = this.errorPage.Length;
							parts[lengthIndex] = length.ToString();
							parts[3] = "\r\n\r\n";
							response = string.Concat(parts);
							response += this.errorPage;
							// A missing value sends the error page and leaves responded false, so
							// the listener still answers the next GET request.
							responded = false;
						}
						this.server.R(connectionId, response);
						SetBusy(false);
					}
				}
			}
			catch (Exception ex)
			{
				// Any exception sends "ERROR:" plus its message on the same connection and clears
				// busy. responded is left as it was.
				SetBusy(false);
				this.server.R(connectionId, "ERROR:" + ex.Message);
			}
		}

		public void OnProgress(string connectionId, int code, string description)
		{
		}

		public void OnClosed(string connectionId, int code, string description)
		{
		}

		public void OnConnected(string connectionId)
		{
		}

		public void OnMessage(string connectionId, string message)
		{
		}

		public void OnDataReceived(string connectionId, byte[] data, string first, string second, string third, bool[] flags)
		{
		}
	}
}
