/*
 * Creates one record of a caller-named entity by POSTing an XML body to the company's entity
 * endpoint, then pushes the parsed reply as output rows. Execute stores the request context in the
 * inherited Settings, opens a session and hands it to AddRecord. AddRecord picks the host, builds
 * the URL and body, sends the request and passes the response to a QueryResponseParser. The
 * session is closed in a finally block whether the add succeeds or throws.
 */
using System;
namespace OAuthClient
{
	internal class AddEntityCommand : DataServiceConnector, IOperation
	{
		public void Execute(IRequestContext context)
		{
			// Settings must be assigned first, because GetConnectionId and every GetInput call in
			// AddRecord read through it.
			Settings = context;
			HttpSession session = new HttpSession(Settings.nf(),GetConnectionId(Settings));
			try
			{
				AddRecord(session);
			}
			finally
			{
				session.Close();
			}
		}
		private void AddRecord(HttpSession session)
		{
			string response = "";
			// Auth settings are checked before any URL or body is built.
			ValidateAuthSettings(true);
			ProviderParameter parameters = new ProviderParameter();
			string baseUrl = "https://quickbooks.api.intuit.com";
			// Host choice: a non-empty baseurl wins outright. Otherwise usesandbox, when set and
			// true, selects the sandbox host, and anything else keeps production. For example, an
			// empty baseurl with usesandbox "true" gives the sandbox host.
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
			// realmid is URL-encoded but entityname is only lowercased in the path. So entityname
			// "Customer" gives the segment "customer", while the body's root element below keeps
			// "Customer".
			string url = baseUrl + "/v3/company/" + StringHelper.UrlEncode(Settings.GetInput("realmid")) + "/" + Settings.GetInput("entityname").ToLower();
			parameters.Put("minorversion","8");
			// The body wraps whatever BuildColumnXml produces in a root element named exactly as
			// entityname, in the finance v3 namespace. With entityname "Invoice" the root is
			// <Invoice xmlns=...>.
			string body = "<" + Settings.GetInput("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" + BuildColumnXml() + "</" + Settings.GetInput("entityname") + ">\r\n";
			// Both the session and the RequestClient are given the XML content type before the
			// send.
			session.SetHeader("application/xml");
			RequestClient.SessionId("application/xml");
			response = SendRequest(session,"POST",url,parameters,Settings.GetInput("qbedition"),body,UseOAuth);
			QueryResponseParser parser = new QueryResponseParser(Settings);
			// pushonaggregate and linekey are optional; when either is empty the parser is left as
			// constructed for that setting.
			if (!StringHelper.IsNullOrEmpty(Settings.GetInput("pushonaggregate")))
			{
				parser.SetTargetRow(Settings.GetInput("pushonaggregate"));
			}
			if (!StringHelper.IsNullOrEmpty(Settings.GetInput("linekey")))
			{
				parser.SetDetailType(Settings.GetInput("linekey"));
			}
			// The reply is read under /IntuitResponse with the entity name as the element to push,
			// so output columns come from the created record as returned.
			parser.Start("/IntuitResponse", Settings.GetInput("entityname"), response);
		}
		/// <summary>
		/// Combines the shared auth, company and connection fragments with the add-specific inputs.
		/// property#, propertyvalue# and propertytype# are indexed inputs that describe the columns
		/// of the new record.
		/// </summary>
		public string Describe()
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info desc='Add the object to QuickBooks via Intuit Partner Platform.'>");
			builder.Append(AuthParameterXml);
			builder.Append(CompanyParameterXml);
			builder.Append(ConnectionParameterXml);
			builder.Append("<rsb:input  name=entityname        desc='The name of the object in QuickBooks. Casing does matter.' required=true />");
			builder.Append("<rsb:input  name=property#         desc='The name of the property to be added.' />");
			builder.Append("<rsb:input  name=propertyvalue#    desc='The value of the property to be added.' />");
			builder.Append("<rsb:input  name=propertytype#     desc='The type of the property to update.' values='string,date,datetime,double,integer,boolean,aggregate,guid,attr,reference' default='string'/>");
			builder.Append("<rsb:input  name=pushonaggregate        desc='The name of an aggregate element to push on. Useful for making pushes at the pushing LineItem level.'/>");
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
