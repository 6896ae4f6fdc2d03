/*
 * Fills a result row with OAuth and connection values read from a data connection, and picks which
 * client id and secret to send. ApplyOAuthSettings chooses a built-in client pair by the sandbox
 * flag and by whether the connection string contains "excel" or "sync", and decrypts the built-in
 * secret only when that pair is used. It then writes fixed, default and copied values into the
 * row. The Get helpers prefer a value entered on the connection and otherwise fall back to its
 * _persist_ copy. ApplyOAuthSettings writes each token it finds back into those _persist_
 * properties, so later calls still find it.
 */
using System;
using System.Text;
using System.Data;
using System.Data.Common;

namespace OAuthClient
{
	class OAuthConnectionBuilder
	{
		/// <summary>
		/// Names of connection properties read below; they are static but not readonly, so
		/// assigning one changes which property every method reads.
		/// </summary>
		public static string AuthUrlKey = "AuthUrl";
		public static string BaseUrlKey = "BaseUrl";
		public static string CompanyIdKey = "CompanyID";
		public static string CountryCodeKey = "CountryCode";
		public static string HideLineTotalsKey = "HideLineTotals";
		public static string UseOAuthKey = "UseOAuth";
		public static string UseSandboxKey = "UseSandbox";
		public static string OAuthVersionKey = "OAuthVersion";

		/// <summary>
		/// b receives the output values and c supplies the input, but c is changed too, since
		/// tokens found are stored under its _persist_ names. Optional properties are copied only
		/// when non-empty, while usehttpkeepalive, SSLEnabledProtocols, UseOAuth1, chuncksize,
		/// usesandbox and auth_url are written on every call that gets past decryption.
		/// </summary>
		public static void ApplyOAuthSettings(ResultRow b, BaseDataConnection c)
		{
			// flag starts as whether OAuthVersion is exactly "1.0"; it is forced to true later
			// when the built-in credentials are chosen, and it then selects OAuth 1 token handling
			// and the OAuth 1 default auth URL.
			bool flag = c.GetConnectionProperty(OAuthVersionKey).Equals("1.0");
			bool flag2 = c.GetBoolConnectionProperty(UseSandboxKey, false);
			string str = "ENCRYPTED_CLIENT_SECRET_PLACEHOLDER";
			string str2 = "ENCRYPTED_SANDBOX_CLIENT_SECRET_PLACEHOLDER";
			byte[] bytes = Encoding.UTF8.GetBytes("ENCRYPTION_KEY_PLACEHOLDER");
			string str3 = "CLIENT_ID_PLACEHOLDER";
			string e = "SANDBOX_CLIENT_ID_PLACEHOLDER";
			// The lower-cased connection string picks the credential set. "excel" is tested first,
			// so text holding both words gets the excel set; with neither word the defaults above
			// stay.
			string text = c.GetConnectionStringBuilder().U().ToLower();
			bool flag3 = text.Contains("excel");
			if (flag3)
			{
				str = "EXCEL_ENCRYPTED_CLIENT_SECRET_PLACEHOLDER";
				str2 = "EXCEL_ENCRYPTED_SANDBOX_CLIENT_SECRET_PLACEHOLDER";
				str3 = "EXCEL_CLIENT_ID_PLACEHOLDER";
				e = "EXCEL_SANDBOX_CLIENT_ID_PLACEHOLDER";
			}
			else
			{
				flag3 = text.Contains("sync");
				if (flag3)
				{
					str = "SYNC_ENCRYPTED_CLIENT_SECRET_PLACEHOLDER";
					str2 = "SYNC_ENCRYPTED_SANDBOX_CLIENT_SECRET_PLACEHOLDER";
					str3 = "SYNC_CLIENT_ID_PLACEHOLDER";
					e = "SYNC_SANDBOX_CLIENT_ID_PLACEHOLDER";
				}
			}
			string text2 = null;
			string str4 = null;
			// The built-in secret is decrypted only when the built-in credentials are chosen (see flag7 below).
			bool builtIn = (StringHelper.IsNullOrEmpty(c.GetConnectionProperty("oauthclientid")) && StringHelper.IsNullOrEmpty(c.GetConnectionProperty("oauthclientsecret"))) || (flag2 ? e : str3).Equals(c.GetConnectionProperty("oauthclientid"));
			try
			{
				// Only the sandbox flag picks between the two pairs. str4 always gets the matching
				// client id, even when text2 stays null because custom credentials were entered.
				bool flag4 = flag2;
				if (flag4)
				{
					text2 = builtIn ? StringHelper.mg(AesHelper.Decrypt(StringHelper.mg(bytes), str2)) : null;
					str4 = e;
				}
				else
				{
					text2 = builtIn ? StringHelper.mg(AesHelper.Decrypt(StringHelper.mg(bytes), str)) : null;
					str4 = str3;
				}
			}
			catch (Exception e4)
			{
				// A decryption failure is rethrown as a CacheException carrying only the original
				// message, before anything is written to b.
				throw new CacheException("", StringHelper.MessageOrEmpty(e4));
			}
			// The shared connection properties go in before the OAuth-specific values set below.
			ConnectionHelpers.ApplyConnectionProperties(b, c);
			b.SetValue("usehttpkeepalive", "false");
			b.SetValue("SSLEnabledProtocols", "0xFC0");
			bool flag5 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("oauthclientid"));
			if (flag5)
			{
				b.SetValue("oauth_client_id", c.GetConnectionProperty("oauthclientid"));
			}
			bool flag6 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("oauthclientsecret"));
			if (flag6)
			{
				b.SetValue("oauth_client_secret", c.GetConnectionProperty("oauthclientsecret"));
			}
			// The built-in pair is chosen when neither a client id nor a secret was entered, or
			// when the entered id equals the built-in id for the current mode. For example, with
			// sandbox on and oauthclientid equal to the sandbox id, the decrypted sandbox secret
			// replaces any entered secret written just above.
			bool flag7 = (StringHelper.IsNullOrEmpty(c.GetConnectionProperty("oauthclientid")) && StringHelper.IsNullOrEmpty(c.GetConnectionProperty("oauthclientsecret"))) || str4.Equals(c.GetConnectionProperty("oauthclientid"));
			if (flag7)
			{
				b.SetValue("oauth_client_id", str4);
				b.SetValue("oauth_client_secret", text2);
				b.SetValue("IsEvdeFenOAuth", "true");
				flag = true;
			}
			b.SetValue("UseOAuth1", string.Concat(flag));
			bool flag8 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("OAuthLaunchBrowserCmd"));
			if (flag8)
			{
				b.SetValue("launch_browser_cmd", c.GetConnectionProperty("OAuthLaunchBrowserCmd"));
			}
			bool flag9 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("callbackurl"));
			if (flag9)
			{
				b.SetValue("callbackurl", c.GetConnectionProperty("callbackurl"));
			}
			bool flag10 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("scope"));
			if (flag10)
			{
				b.SetValue("scope", c.GetConnectionProperty("scope"));
			}
			// GetCompanyId throws when the entered and stored ids differ. The trimmed id, for
			// example "123" from " 123 ", is sent under both companyid and realmid.
			string text3 = GetCompanyId(c).Trim();
			bool flag11 = !StringHelper.IsNullOrEmpty(text3);
			if (flag11)
			{
				b.SetValue("companyid", text3);
				b.SetValue("realmid", text3);
			}
			// The page size defaults to "500" and is passed on as text without being parsed.
			string text4 = "500";
			bool flag12 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("PageSize"));
			if (flag12)
			{
				text4 = c.GetConnectionProperty("PageSize");
			}
			b.SetValue("chuncksize", text4);
			bool flag13 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("RecordToFile"));
			if (flag13)
			{
				b.SetValue("recordtofile", c.GetConnectionProperty("RecordToFile"));
			}
			bool flag14 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty(HideLineTotalsKey));
			if (flag14)
			{
				b.SetValue("hidelinetotals", c.GetConnectionProperty(HideLineTotalsKey));
			}
			bool flag15 = flag2;
			if (flag15)
			{
				b.SetValue("usesandbox", "true");
			}
			else
			{
				b.SetValue("usesandbox", "false");
			}
			bool flag16 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty(AuthUrlKey));
			if (flag16)
			{
				b.SetValue("auth_url", c.GetConnectionProperty(AuthUrlKey));
			}
			else
			{
				b.SetValue("auth_url", flag ? "https://appcenter.intuit.com/Connect/Begin" : "https://appcenter.intuit.com/connect/oauth2");
			}
			// OAuth 1 needs both the token and its secret, and if either is missing neither is
			// written. OAuth 2 needs only the access token. Each value found is also saved under
			// its _persist_ name on c.
			bool flag17 = flag;
			if (flag17)
			{
				string text5 = GetAccessTokenSecret(c);
				string text6 = GetAccessToken(c);
				bool flag18 = !StringHelper.IsNullOrEmpty(text6) && !StringHelper.IsNullOrEmpty(text5);
				if (flag18)
				{
					b.SetValue("secret_key", text5);
					c.SetConnectionProperty("_persist_oauthaccesstokensecret", text5);
					b.SetValue("token", text6);
					c.SetConnectionProperty("_persist_oauthaccesstoken", text6);
				}
			}
			else
			{
				string text6 = GetAccessToken(c);
				bool flag19 = !StringHelper.IsNullOrEmpty(text6);
				if (flag19)
				{
					b.SetValue("token", text6);
					c.SetConnectionProperty("_persist_oauthaccesstoken", text6);
				}
			}
			// The refresh token is sent and persisted in both OAuth modes.
			string text7 = GetRefreshToken(c);
			bool flag20 = !StringHelper.IsNullOrEmpty(text7);
			if (flag20)
			{
				b.SetValue("OAuthRefreshToken", text7);
				c.SetConnectionProperty("_persist_oauthrefreshtoken", text7);
			}
			bool flag21 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("UseManagedSecurityAPI"));
			if (flag21)
			{
				b.SetValue("usemanagedsecurityapi", c.GetConnectionProperty("UseManagedSecurityAPI"));
			}
			bool flag22 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("authscheme"));
			if (flag22)
			{
				b.SetValue("authscheme", c.GetConnectionProperty("authscheme"));
			}
			bool flag23 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("user"));
			if (flag23)
			{
				b.SetValue("user", c.GetConnectionProperty("user"));
			}
			bool flag24 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty("password"));
			if (flag24)
			{
				b.SetValue("password", c.GetConnectionProperty("password"));
			}
			bool flag25 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty(BaseUrlKey));
			if (flag25)
			{
				b.SetValue("baseurl", c.GetConnectionProperty(BaseUrlKey));
			}
			// An explicit UseOAuth value is passed through. Without it, a set BaseUrl turns
			// useoauth off, and with neither property useoauth is not written.
			bool flag26 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty(UseOAuthKey));
			if (flag26)
			{
				b.SetValue("useoauth", c.GetConnectionProperty(UseOAuthKey));
			}
			else
			{
				bool flag27 = !StringHelper.IsNullOrEmpty(c.GetConnectionProperty(BaseUrlKey));
				if (flag27)
				{
					b.SetValue("useoauth", "false");
				}
			}
		}

		/// <summary>
		/// Uses the entered CompanyID if there is one, otherwise the stored _persist_companyid,
		/// otherwise "". For example, stored "123" with none entered gives "123", while stored
		/// "123" with "456" entered throws an authentication error.
		/// </summary>
		public static string GetCompanyId(BaseDataConnection b)
		{
			string text = "";
			string text2 = b.GetConnectionProperty("_persist_companyid");
			string text3 = b.GetConnectionProperty(CompanyIdKey);
			bool flag = !StringHelper.IsNullOrEmpty(text2) && !StringHelper.IsNullOrEmpty(text3) && !text3.Equals(text2);
			if (flag)
			{
				throw
					SettingsLookup.CreateService(
						"Authentication",
						"The stored OAuth Access Token matches company id {0}, but company id {1} was entered in the connection string.",
						new object[]
						{
							text2,
							text3
						});
			}
			bool flag2 = !StringHelper.IsNullOrEmpty(text3);
			if (flag2)
			{
				text = text3;
			}
			else
			{
				bool flag3 = !StringHelper.IsNullOrEmpty(text2);
				if (flag3)
				{
					text = text2;
				}
			}
			return text;
		}

		/// <summary>
		/// Returns the entered oauthaccesstoken if non-empty, else the _persist_ copy saved by
		/// ApplyOAuthSettings, else "", and never null.
		/// </summary>
		public static string GetAccessToken(BaseDataConnection b)
		{
			string result = "";
			bool flag = !StringHelper.IsNullOrEmpty(b.GetConnectionProperty("oauthaccesstoken"));
			if (flag)
			{
				result = b.GetConnectionProperty("oauthaccesstoken");
			}
			else
			{
				bool flag2 = !StringHelper.IsNullOrEmpty(b.GetConnectionProperty("_persist_oauthaccesstoken"));
				if (flag2)
				{
					result = b.GetConnectionProperty("_persist_oauthaccesstoken");
				}
			}
			return result;
		}

		/// <summary>
		/// Uses the same entered-then-persisted order as GetAccessToken, so an explicit refresh
		/// token always replaces the saved one.
		/// </summary>
		public static string GetRefreshToken(BaseDataConnection b)
		{
			string result = "";
			bool flag = !StringHelper.IsNullOrEmpty(b.GetConnectionProperty("oauthrefreshtoken"));
			if (flag)
			{
				result = b.GetConnectionProperty("oauthrefreshtoken");
			}
			else
			{
				bool flag2 = !StringHelper.IsNullOrEmpty(b.GetConnectionProperty("_persist_oauthrefreshtoken"));
				if (flag2)
				{
					result = b.GetConnectionProperty("_persist_oauthrefreshtoken");
				}
			}
			return result;
		}

		/// <summary>
		/// Uses the same order for the OAuth 1 token secret, which ApplyOAuthSettings reads only
		/// when flag is true.
		/// </summary>
		public static string GetAccessTokenSecret(BaseDataConnection b)
		{
			string result = "";
			bool flag = !StringHelper.IsNullOrEmpty(b.GetConnectionProperty("oauthaccesstokensecret"));
			if (flag)
			{
				result = b.GetConnectionProperty("oauthaccesstokensecret");
			}
			else
			{
				bool flag2 = !StringHelper.IsNullOrEmpty(b.GetConnectionProperty("_persist_oauthaccesstokensecret"));
				if (flag2)
				{
					result = b.GetConnectionProperty("_persist_oauthaccesstokensecret");
				}
			}
			return result;
		}
	}
}
