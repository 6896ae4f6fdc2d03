/*
 * Invalidates the current OAuth token by calling the platform disconnect endpoint, then outputs
 * success. Execute sets Settings, opens a session without a connection id, and closes it
 * afterwards only when it is not cached. Disconnect sends a GET, reads ErrorCode from the XML
 * reply and treats any value other than "0" as failure, throwing with ErrorMessage. Failures at
 * both levels are rewrapped as OperationNotFoundException.
 */
using System;
namespace OAuthClient
{
	internal class DisconnectCommand : DataServiceConnector, IOperation
	{
		public void Execute(IRequestContext context)
		{
			Settings = context;
			// Unlike the data commands, this session is built from the connection row alone,
			// without GetConnectionId.
			HttpSession session = new HttpSession(Settings.nf());
			try
			{
				Disconnect(session);
			}
			catch (Exception e1)
			{
				throw new OperationNotFoundException(StringHelper.MessageOrEmpty(e1));
			}
			finally
			{
				// A cached session is left open; only an uncached one is closed here.
				if (!session.IsCached())
				{
					session.Close();
				}
			}
		}
		private void Disconnect(HttpSession session)
		{
			string response = "";
			ValidateAuthSettings(true);
			// Defaults to the app-center host rather than the data API host. There is no sandbox
			// switch here, but baseurl still overrides the host.
			string baseUrl = "https://appcenter.intuit.com";
			if (!StringHelper.IsNullOrEmpty(Settings.GetInput("baseurl")))
			{
				baseUrl = Settings.GetInput("baseurl");
			}
			// useoauth defaults to true, and an empty input keeps that default.
			bool useOAuth=true;
			if (!StringHelper.IsNullOrEmpty(Settings.GetInput("useoauth")))
			{
				useOAuth = StringHelper.ToBool(Settings.GetInput("useoauth"),useOAuth);
			}
			string url = baseUrl + "/api/v1/connection/disconnect";
			// The disconnect call sends no parameters and an empty body.
			response = SendRequest(session,"GET",url,new ProviderParameter(),Settings.GetInput("qbedition"),"",useOAuth);
			ValueMap parser = new ValueMap();
			try
			{
				parser.SetInput(response);
				parser.SetXPath("/PlatformResponse/ErrorCode");
				// Success requires ErrorCode to equal the string "0". For any other value,
				// ErrorMessage is read and thrown as the exception text.
				if (!"0".Equals(parser.o()))
				{
					parser.SetXPath("/PlatformResponse/ErrorMessage");
					throw new OperationNotFoundException(parser.o());
				}
			}
			catch (Exception e1)
			{
				throw new OperationNotFoundException(e1);
			}
			// success is set and pushed only after the ErrorCode check passes; on failure no row
			// is pushed.
			Settings.SetOutput("success","true");
			Settings.Push();
		}
		public string Describe()
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info desc='Invalidates an active OAuth token.'>");
			builder.Append(AuthParameterXml);
			builder.Append(CompanyParameterXml);
			builder.Append(QueryParameterXml);
			builder.Append(ConnectionParameterXml);
			builder.Append("<input name='timeout'           desc='The timeout, in seconds, for the operation to complete. Zero (0) means no timeout.' default='60' />");
			builder.Append("<input name='proxy_server'      desc='The IP address or host name of the proxy server used for the request.' source='proxy_server' /><input name='proxy_auto'        desc='Whether or not the proxy should be detected from Windows system settings. This takes precedence over other proxy settings and is not available in Java.' source='proxy_auto' value='TRUE,FALSE' default='FALSE' /><input name='proxy_port'        desc='The port number of the proxy server.' source='proxy_port' /><input name='proxy_user'        desc='The user Id used to authenticate with the proxy server.' source='proxy_user' /><input name='proxy_password'    desc='The password used to authenticate with the proxy server.' source='proxy_password' /><input name='proxy_authscheme'  desc='The authentication scheme of the proxy server.'  values='BASIC, DIGEST, PROPRIETARY, NONE, NTLM' def='BASIC' /><input name='proxy_authtoken'   desc='The proxy authentication token.' /><input name='proxy_ssltype'     desc='The SSL type of the proxy server.'  values='AUTO, ALWAYS, NEVER, TUNNEL' def='AUTO'/>");
			builder.Append("<input name='firewall_server'   desc='The IP address or host name of the firewall.' source='firewall_host' /><input name='firewall_port'     desc='The port number of the firewall.' source='firewall_port' /><input name='firewall_user'     desc='The user Id used to authenticate with the firewall.' source='firewall_user' /><input name='firewall_password' desc='The password used to authenticate with the firewall.' source='firewall_password' /><input name='firewall_type'     desc='The type of the firewall.' values='NONE,TUNNEL,SOCKS4,SOCKS5' source='firewall_type' default='NONE'/>");
			builder.Append("<output name='success' desc='Boolean indicating if the oauth token was disconnected.'/>");
			builder.Append("</rsb:info>");
			string description = builder.ToString();
			return description;
		}
	}
}
