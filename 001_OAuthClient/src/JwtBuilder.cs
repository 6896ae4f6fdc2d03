/*
 * Builds a signed JWT assertion string from OAuthSettings. It checks the signing-store settings,
 * builds the header and claims as JSON text in a SchemaXmlBuilder, passes each through
 * StringHelper.mi, signs the two joined by a dot with an RsaSigner, and appends the
 * StringHelper.mH form of the signature. Only RS256 is accepted, and each BuildAssertion call uses
 * a fresh builder.
 */
using System;
using TIO = System.IO;
using TEncoding = System.Text.Encoding;

using System.Security.Cryptography.X509Certificates;

namespace OAuthClient
{
	internal class JwtBuilder
	{
		private OAuthSettings settings;

		private JwtBuilder(OAuthSettings oauthSettings)
		{
			settings = oauthSettings;
		}

		public static string BuildAssertion(OAuthSettings oauthSettings)
		{
			JwtBuilder  builder = new JwtBuilder(oauthSettings);
			string  result = builder.Build();
			return result;
		}


		private byte[] Sign(string data, int certificateType, string certificatePath, string certificatePassword, string certificateSubject)
		{
			byte[] signature = null;
			RsaSigner  signer = new RsaSigner(null, new System.Object());
			signer.T(2);
			signer.Q(new SigningParameters(certificateType, certificatePath, certificatePassword, certificateSubject));
			signer.N(StringHelper.my(data));
			signer.o();
			signature = signer.I();
			byte[] result = signature;
			return result;
		}

		private string BuildHeader()
		{
			SchemaXmlBuilder  builder = new SchemaXmlBuilder();
			OpenObject(builder);
			AppendProperty(builder, "typ", "JWT");
			// alg comes from settings.Description(). Every entry of ResponseHeaders() is added
			// after typ and alg as an extra header field.
			AppendProperty(builder, "alg", settings.Description());
			ProviderParameter  headers = settings.ResponseHeaders();
			KeyIterator  keys = headers.GetKeys();
			while (keys.HasNext())
			{
				string  key = keys.Next().ToString();
				AppendProperty(builder, key, headers.Get(key));
			}
			this.CloseObject(builder);
			string  result = builder.ToString();
			return result;
		}

		private string BuildClaims()
		{
			SchemaXmlBuilder  builder = new SchemaXmlBuilder();
			OpenObject(builder);
			int  lifetime = settings.TimeoutSeconds();
			System.DateTime  epoch = new System.DateTime(1970, 1, 1, 0, 0, 0, 0, System.DateTimeKind.Utc);
			System.DateTime  now = System.DateTime.Now.ToUniversalTime();
			// Seconds since the Unix epoch in UTC. exp adds TimeoutSeconds(), so issuedAt 1000000
			// with a 3600-second timeout gives exp 1003600.
			long  issuedAt = (long)now.Subtract(epoch).TotalSeconds;

			// Host, Method and Path feed iss, scope and aud, so all three must be non-empty before
			// any claim is written.
			bool  valid = !StringHelper.IsNullOrEmpty(settings.Host()) && !StringHelper.IsNullOrEmpty(settings.Method()) && !StringHelper.IsNullOrEmpty(settings.Path());
			if (!valid)
			{
				throw OAuthMessages.CreateException("OAuthException", "The OAuth JWT Issuer, OAuth JWT Scope, OAuth JWT Audience properties must be specified.");
			}
			AppendProperty(builder, "iss", settings.Host());
			AppendProperty(builder, "scope", settings.Method());
			AppendProperty(builder, "aud", settings.Path());
			AppendProperty(builder, "iat", issuedAt);
			AppendProperty(builder, "exp", issuedAt + lifetime);
			AppendProperty(builder, "sub", settings.BaseUrl());
			ProviderParameter  claims = settings.BodyParameters();

			KeyIterator  keys = claims.GetKeys();
			while (keys.HasNext())
			{
				string  key = keys.Next().ToString();
				AppendProperty(builder, key, claims.Get(key));
			}
			this.CloseObject(builder);
			string  result = builder.ToString();
			return result;
		}

		private void OpenObject(SchemaXmlBuilder builder)
		{
			builder.Append("{");
		}


		private void AppendProperty(SchemaXmlBuilder builder, string name, object value)
		{
			// Null values and empty strings are skipped entirely. Strings are written in quotes,
			// other values such as the long iat and exp are written bare, and every property ends
			// with a comma that CloseObject deals with.
			bool append = value != null && (!(value is string) || !StringHelper.IsNullOrEmpty(value.ToString()));
			if (append)
			{
				builder.Append("\"" + name + "\":");
				append = !(value is string);
				if (!append)
				{
					builder.Append("\"");
				}
				builder.Append(StringHelper.se(value.ToString(), false));
				append = !(value is string);
				if (!append)
				{
					builder.Append("\"");
				}
				builder.Append(",");
			}
		}

		private string CloseObject(SchemaXmlBuilder builder)
		{
			// StringHelper2.W at the last index is compared first with "," and then with "}". On a
			// comma match, builder.o is called over the last index, and "}" is appended unless the
			// second comparison matches.
			bool skip = !StringHelper2.W(builder, builder.Length() - 1).Equals(",");
			if (!skip)
			{
				builder.o(builder.Length() - 1, builder.Length());
			}
			skip = StringHelper2.W(builder, builder.Length() - 1).Equals("}");
			if (!skip)
			{
				builder.Append("}");
			}
			string  result = builder.ToString();
			return result;
		}

		private string Build()
		{
			int  certificateType = settings.Port();
			string  certificatePath = settings.UserAgent();
			string  certificatePassword = settings.Encoding();
			string  certificateSubject = settings.ContentType();
			string  algorithm = settings.Description();
			// Port(), UserAgent(), Encoding() and ContentType() supply the certificate type, store
			// path, password and subject. The type must be positive and the strings non-empty.
			bool  valid = !StringHelper.IsNullOrEmpty(certificatePath) && !StringHelper.IsNullOrEmpty(certificatePassword) && !StringHelper.IsNullOrEmpty(certificateSubject) && certificateType > 0;
			if (!valid)
			{
				throw OAuthMessages.CreateException("OAuthException", "The OAuth JWT Store Path, OAuth JWT Store Password, OAuth JWT Scope properties must be specified.");
			}
			string  header = StringHelper.mi(this.BuildHeader());
			string  claims = StringHelper.mi(this.BuildClaims());
			// valid is true when the algorithm is empty or not RS256, and that leads to the throw.
			// The algorithm is therefore checked only after the header and claims, with their own
			// checks, have been built.
			valid = StringHelper.IsNullOrEmpty(algorithm) || !algorithm.Equals("RS256");
			string  signature;
			if (!valid)
			{
				signature = StringHelper.mH(Sign(header + "." + claims, certificateType, certificatePath, certificatePassword, certificateSubject));
			}
			else
			{
				throw OAuthMessages.CreateException("OAuthException", "Unknown JWT signature algorithm.");
			}
			string[] parts = new string[] { header, ".", claims, ".", signature };
			string  result = string.Concat(parts);
			return result;
		}
	}
}
