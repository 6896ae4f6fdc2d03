/*
 * Supplies Japanese translations for the OAuth error messages and is the message source handed to
 * ResourceFormatter. Format and CreateException pass the single shared Instance, created when the
 * type is initialized. Translate looks up the English message when the requested language matches
 * ResourceFormatter.Q.
 */
using System;

using TIO = System.IO;
using TEncoding = System.Text.Encoding;
using System.Security.Cryptography;

namespace OAuthClient
{
	internal class OAuthMessages : MessageResourcesBase
	{
		/// <summary>
		/// Keyed by the exact English message text Translate receives. Each value keeps the {0}
		/// placeholders of its key.
		/// </summary>
		private CacheDictionary<string, string> translations = null;


		protected internal OAuthMessages()
		{
			translations = new CacheDictionary<string, string>();
			translations.Put("Timeout. Please try again.", "タイムアウトしました。再度試してください。");
			translations.Put("The verifier property must be set before calling this method.", "このメソッドを呼び出す前にVerifierプロパティを設定する必要があります。");
			translations.Put("Unknown signature method.", "不明な署名方法。");
			translations.Put("Cryptographic packages not available, unable to compute HMAC.", "暗号パッケージは利用不可能です。HMACを計算できません。。");
			translations.Put("oauth signature must be specified.", "oauth_signatureを指定する必要があります。");
			translations.Put("Unable to set the oauth signature.", "oauth_signatureを設定できません。");
			translations.Put("No access token URL specified.", "アクセストークンURLは指定されていません。");
			translations.Put("No client Id specified in ClientId property.", "ClientIdプロパティにクライアントIDは指定されていません。");
			translations.Put("No client secret specified in ClientSecret property.", "ClientSecretプロパティにクライアントコードは指定されていません。");
			translations.Put("Invalid authorization grant type.", "無効な承認許可タイプ。");
			translations.Put("RefreshToken is required to refresh the access token.", "アクセストークンを更新するにはRefreshTokenが必要です。");
			translations.Put("No request token URL specified.", "リクエストトークンURLは指定されていません。");
			translations.Put("No authorization URL specified.", "承認URLは指定されていません。");
			translations.Put("No token specified in Token property.", "Tokenプロパティにトークンは指定されていません。");
			translations.Put("Invalid URL.", "無効なURL。");
			translations.Put("Invalid CallbackURL '{0}'. Protocol scheme must be specified.", "無効なCallbackURL '{0}'。プロトコルスキームを指定する必要があります。");
			translations.Put("Unknown JWT signature algorithm.", "不明なJWT署名アルゴリズム。");
			translations.Put("The OAuth JWT Issuer, OAuth JWT Scope, OAuth JWT Audience properties must be specified.", "OAuth JWT Issuer、OAuth JWT Scope、OAuth JWT Audienceプロパティを指定する必要があります。");
			translations.Put("The OAuth JWT Store Path, OAuth JWT Store Password, OAuth JWT Scope properties must be specified.", "OAuth JWT Store Path、OAuth JWT Store Password、OAuth JWT Scopeプロパティを指定する必要があります。");
			translations.Put("Invalid URL.", "無効なURL。");
			translations.Put("The RSA-SHA1 oauth signature must be specified.", "RSA-SHA1 oauth_signatureを指定する必要があります。");
			translations.Put("Unable to set the oauth signature.", "OAuth署名を設定できません。");
			// This entry maps the message to itself, so Translate returns the English text
			// unchanged for it.
			translations.Put("No AuthorizationCode specified.", "No AuthorizationCode specified.");
		}


		public string Translate(string language, string message)
		{
			string text = message;
			// Only the language equal to ResourceFormatter.Q is translated. Any other language, or
			// a message with no entry, comes back as given.
			bool skip = !language.Equals(ResourceFormatter.Q);
			string result;
			if (!skip)
			{
				string  translated = translations.Get(message);
				skip = translated == null;
				if (!skip)
				{
					text = translated;
				}
			}
			result = text;
			return result;
		}


		public static string Format(string message, params object[] args)
		{
			// Both helpers pass the shared Instance, so the translations table is built once, when
			// Instance is initialized, rather than on each call.
			string result = ResourceFormatter.g(OAuthMessages.Instance, message, args);
			return result;
		}

		public static CacheException CreateException(string code, string message, params object[] args)
		{
			CacheException result = ResourceFormatter.F(OAuthMessages.Instance, code, message, args);
			return result;
		}

		/// <summary>
		/// The static initializer runs when the type is initialized, before Format or
		/// CreateException first read this field.
		/// </summary>
		public static OAuthMessages Instance = new OAuthMessages();
	}
}
