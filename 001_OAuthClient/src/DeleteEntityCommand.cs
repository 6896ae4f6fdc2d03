/*
 * Deletes one record by POSTing an Id/SyncToken body with operation=delete to the entity endpoint.
 * When the caller supplies synctoken, the body is built directly. Otherwise UpdateRecord first
 * GETs the record by id, fails with a no-match error if the lookup finds nothing, and reuses the
 * record's inner XML as the delete body. Execute stores the context in Settings, opens a session
 * and closes it in a finally block. The final reply goes through a QueryResponseParser that pushes
 * output.
 */
using System;
namespace OAuthClient
{
	internal class DeleteEntityCommand : DataServiceConnector, IOperation
	{
		public void Execute(IRequestContext context)
		{
			Settings = context;
			HttpSession session = new HttpSession(Settings.nf(),GetConnectionId(Settings));
			try
			{
				UpdateRecord(session);
			}
			finally
			{
				session.Close();
			}
		}
		public void UpdateRecord(HttpSession session)
		{
			String response = "";
			ValidateAuthSettings(true);
			ProviderParameter parameters = new ProviderParameter();
			string baseUrl = "https://quickbooks.api.intuit.com";
			if (!StringHelper.IsNullOrEmpty(Settings.GetInput("baseurl")))
			{
				baseUrl = Settings.GetInput("baseurl");
			}
			else
			{
				if (!StringHelper.IsNullOrEmpty(Settings.GetInput("usesandbox")) && StringHelper.ToBool(Settings.GetInput("usesandbox"),false))
				{
					baseUrl = "https://sandbox-quickbooks.api.intuit.com";
				}
			}
			// This lookup URL ends with the lowercased entity name and the id as an encoded path
			// segment; entityname "Bill" and id "42" end in /bill/42.
			string url = baseUrl + "/v3/company/" + StringHelper.UrlEncode(Settings.GetInput("realmid")) + "/" + Settings.GetInput("entityname").ToLower() + "/" + StringHelper.UrlEncodeSegment(Settings.GetInput("id"));
			parameters.Put("minorversion","8");
			String body = "";
			String syncToken = Settings.GetInput("synctoken");
			// An empty synctoken is the only case that triggers the extra GET round trip.
			if (StringHelper.IsNullOrEmpty(syncToken))
			{
				try
				{
					response = SendRequest(session,"GET",url,parameters,Settings.GetInput("qbedition"),body,UseOAuth);
					IntuitResponseParser parser = new IntuitResponseParser(Settings);
					parser.Parse("/IntuitResponse", Settings.GetInput("entityname"), response);
					if (parser.GetEntries().I() < 1)
					{
						throw new OperationNotFoundException("Unable to locate a match for the specified "+Settings.GetInput("entityname")+" Id.");
					}
					// Finds the opening tag whether it carries attributes ("<Bill ") or not
					// ("<Bill>"). If neither form is present, start stays -1.
					int start = response.IndexOf("<" + Settings.GetInput("entityname") + " ");
					if (start == -1)
					{
						start = response.IndexOf("<" + Settings.GetInput("entityname") + ">");
					}
					// Moves start to just past the opening tag's '>'. Example: tag at 10, '>' at
					// 25; the substring from 11 finds '>' at offset 14, and 14 + 10 + 2 = 26.
					start = StringHelper2.Substring(response, start+1).IndexOf(">") + start + 2;
					int end = response.IndexOf("</" + Settings.GetInput("entityname") + ">");
					// The record's inner text is cut from the response using start and the closing
					// tag's index, then rewrapped in a root carrying the finance namespace.
					String content = StringHelper2.Substring(response, start, end); 
					body = "<" + Settings.GetInput("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" + content + "</" + Settings.GetInput("entityname") + ">\r\n";
				}
				catch (Exception e1)
				{
					throw new OperationNotFoundException(StringHelper.MessageOrEmpty(e1));
				}
			}
			else
			{
				// With a synctoken the body holds only Id and SyncToken, each passed through
				// UrlEncodeSegment before insertion into the XML.
				body = "<" + Settings.GetInput("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n  <Id>" + StringHelper.UrlEncodeSegment(Settings.GetInput("id")) + "</Id>\r\n  <SyncToken>" + StringHelper.UrlEncodeSegment(Settings.GetInput("synctoken")) + "</SyncToken>\r\n</" + Settings.GetInput("entityname") + ">\r\n";
			}
			// operation=delete is added only after the lookup, so the GET carried just
			// minorversion. The delete URL is the entity collection path, without the id.
			parameters.Put("operation","delete");
			url = baseUrl + "/v3/company/" + StringHelper.UrlEncode(Settings.GetInput("realmid")) + "/" + Settings.GetInput("entityname").ToLower();
			session.SetHeader("application/xml");
			RequestClient.SessionId("application/xml");
			response = SendRequest(session,"POST",url,parameters,Settings.GetInput("qbedition"),body,UseOAuth);
			QueryResponseParser resultParser = new QueryResponseParser(Settings);
			resultParser.Start("/IntuitResponse", Settings.GetInput("entityname"), response);
		}
		/// <summary>
		/// Lists id, synctoken and entityname as required, alongside the shared auth, company and
		/// connection fragments.
		/// </summary>
		public string Describe()
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info desc='Update an existing object in QuickBooks via Intuit Partner Platform.'>");
			builder.Append(AuthParameterXml);
			builder.Append(CompanyParameterXml);
			builder.Append(ConnectionParameterXml);
			builder.Append("<input  name=id                desc='The id of the object using the format iddomain-id.' required=true />");
			builder.Append("<input  name=synctoken         desc='The id of the object using the format iddomain-id.' required=true />");
			builder.Append("<input  name=entityname        desc='The name of the object in QuickBooks. Casing does matter.' required=true />");
			builder.Append("<input name='timeout'           desc='The timeout, in seconds, for the operation to complete. Zero (0) means no timeout.' default='60' />");
			builder.Append("<input name='proxy_server'      desc='The IP address or host name of the proxy server used for the request.' source='proxy_server' /><input name='proxy_auto'        desc='Whether or not the proxy should be detected from Windows system settings. This takes precedence over other proxy settings and is not available in Java.' source='proxy_auto' value='TRUE,FALSE' default='FALSE' /><input name='proxy_port'        desc='The port number of the proxy server.' source='proxy_port' /><input name='proxy_user'        desc='The user Id used to authenticate with the proxy server.' source='proxy_user' /><input name='proxy_password'    desc='The password used to authenticate with the proxy server.' source='proxy_password' /><input name='proxy_authscheme'  desc='The authentication scheme of the proxy server.'  values='BASIC, DIGEST, PROPRIETARY, NONE, NTLM' def='BASIC' /><input name='proxy_authtoken'   desc='The proxy authentication token.' /><input name='proxy_ssltype'     desc='The SSL type of the proxy server.'  values='AUTO, ALWAYS, NEVER, TUNNEL' def='AUTO'/>");
			builder.Append("<input name='firewall_server'   desc='The IP address or host name of the firewall.' source='firewall_host' /><input name='firewall_port'     desc='The port number of the firewall.' source='firewall_port' /><input name='firewall_user'     desc='The user Id used to authenticate with the firewall.' source='firewall_user' /><input name='firewall_password' desc='The password used to authenticate with the firewall.' source='firewall_password' /><input name='firewall_type'     desc='The type of the firewall.' values='NONE,TUNNEL,SOCKS4,SOCKS5' source='firewall_type' default='NONE'/>");
			builder.Append("<output name='*' desc='*'/>");
			builder.Append("</rsb:info>");
			string description = builder.ToString();
			return description;
		}
		protected internal override int GetMaxRecords()
		{
			int maxRecords = 0;
			return maxRecords;
		}
	}
}
