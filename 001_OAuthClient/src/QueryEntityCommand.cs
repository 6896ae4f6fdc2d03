/*
 * Runs a query against the company and streams matching records as output rows. Execute sets
 * Settings, opens a session and closes it in a finally block. Query picks one of two targets. The
 * entity name Entitlement goes to a separate entitlements URL with the whole response pushed. Any
 * other entity goes to the company query endpoint, with the query text as a parameter. A
 * PushHandler is built with the row path and column maps before the request is prepared and read,
 * and any fault it reports is thrown.
 */
using System;
namespace OAuthClient
{
	internal class QueryEntityCommand : DataServiceConnector, IOperation
	{
		public void Execute(IRequestContext context)
		{
			Settings = context;
			HttpSession session = new HttpSession(Settings.nf(),GetConnectionId(Settings));
			try
			{
				Query(session);
			}
			finally
			{
				session.Close();
			}
		}
		private void Query(HttpSession session)
		{
			ValidateAuthSettings(true);
			ProviderParameter queryParameters = new ProviderParameter();
			string responsePath = "/IntuitResponse/QueryResponse";
			string url = "";
			string query = "";
			string entityName = Settings.GetInput("entityname");
			bool wholeResponse=false;
			// The comparison is case-sensitive, so only the exact name Entitlement takes this
			// branch.
			if (entityName.Equals("Entitlement"))
			{
				responsePath = "/EntitlementsResponse";
				url = "https://qbo.sbfinance.intuit.com/manage/entitlements/v3/" + StringHelper.UrlEncode(Settings.GetInput("realmid"));
				wholeResponse=true;
				// For Entitlement, baseurl is ignored and sandbox use is rejected; the check runs
				// after url is set but before any request.
				if (!StringHelper.IsNullOrEmpty(Settings.GetInput("usesandbox")) && StringHelper.ToBool(Settings.GetInput("usesandbox"),false))
				{
					throw new CacheException("500","Entitlements are only available to production accounts.");
				}
			}
			else
			{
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
				url = baseUrl + "/v3/company/" + StringHelper.UrlEncode(Settings.GetInput("realmid")) + "/query";
				// The query is encoded here before being stored, so the count check below sees the
				// encoded form.
				query = OAuthUtility.UrlEncode(Settings.GetInput("query"));
				queryParameters.Put("query", query);
				queryParameters.Put("minorversion", "8");
			}
			// The xpath input is appended to the response path; "/Customer" gives
			// /IntuitResponse/QueryResponse/Customer.
			string rowPath = responsePath + Settings.GetInput("xpath");
			ProviderParameter attributeColumns = new ProviderParameter();
			ProviderParameter aggregateColumns = new ProviderParameter();
			// Because the query is encoded, "count(" appears as "count%28", and lowercasing lets
			// "SELECT COUNT(*)" match. In that case xpath is discarded, the totalCount attribute
			// becomes a column named count, and aggregate options are skipped. For Entitlement the
			// query is "", so this branch never applies.
			if (query.ToLower().Contains("count%28"))
			{
				rowPath = "/IntuitResponse/QueryResponse";
				attributeColumns.Put("/IntuitResponse/QueryResponse@totalCount","count");
				wholeResponse = true;
			}
			else
			{
				// Each aggregatename at an index pairs with aggregatexpath at the same index. Name
				// "Lines" with xpath "Line" maps rowPath/Line to column Lines, and the loop bound
				// comes from aggregatename alone.
				for (int index = 0; index < Settings.GetOptionCount("aggregatename"); index++)
				{
					aggregateColumns.Put(rowPath + "/" + Settings.GetIndexedOption("aggregatexpath", index), Settings.GetIndexedOption("aggregatename", index));
				}
			}
			// The handler is given the session before the request is prepared, so it is in place
			// when GetText reads the response.
			PushHandler handler = new PushHandler(Settings, rowPath, responsePath, entityName, session, attributeColumns, aggregateColumns, wholeResponse);
			RequestClient.PrepareRequest(session, "GET", url, queryParameters, Settings.GetInput("qbedition"), "", UseOAuth);
			session.GetText();
			// A recorded fault is thrown before Close, so Close runs only on a fault-free read.
			if (handler.GetFault() != null)
			{
				throw handler.GetFault();
			}
			handler.Close();
		}
		public string Describe()
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info desc='Performs retrieve operations against QuickBooks. May be used to retrieve a specific object or several objects based on filter inputs.'>");
			builder.Append(AuthParameterXml);
			builder.Append(CompanyParameterXml);
			builder.Append(QueryParameterXml);
			builder.Append(ConnectionParameterXml);
			builder.Append("<rsb:input  name=entityname        desc='The name of the object in QuickBooks. Casing does matter.' required=true />");
			builder.Append("<rsb:input  name=urlentity         desc='An alternative entity to use in the url if the entityname does not match the entity used in the url. For example, you use Terms in the url but the response entity is SalesTerms.' />");
			builder.Append("<rsb:input  name=queryobject       desc='The name of the query object if it does not match the entityname. For instance, TermsQuery is used to request SalesTerms entities.' />");
			builder.Append("<rsb:input  name=page              desc='The page number to begin returning results on.' />");
			builder.Append("<rsb:input  name=sort              desc='How to sort the results. Only used for QuickBooks Online.' />");
			builder.Append("<rsb:input  name=pushonaggregate        desc='The name of an aggregate element to push on. Useful for making pushes at the pushing LineItem level.'/>");
			builder.Append("<input name='timeout'           desc='The timeout, in seconds, for the operation to complete. Zero (0) means no timeout.' default='60' />");
			builder.Append("<input name='proxy_server'      desc='The IP address or host name of the proxy server used for the request.' source='proxy_server' /><input name='proxy_auto'        desc='Whether or not the proxy should be detected from Windows system settings. This takes precedence over other proxy settings and is not available in Java.' source='proxy_auto' value='TRUE,FALSE' default='FALSE' /><input name='proxy_port'        desc='The port number of the proxy server.' source='proxy_port' /><input name='proxy_user'        desc='The user Id used to authenticate with the proxy server.' source='proxy_user' /><input name='proxy_password'    desc='The password used to authenticate with the proxy server.' source='proxy_password' /><input name='proxy_authscheme'  desc='The authentication scheme of the proxy server.'  values='BASIC, DIGEST, PROPRIETARY, NONE, NTLM' def='BASIC' /><input name='proxy_authtoken'   desc='The proxy authentication token.' /><input name='proxy_ssltype'     desc='The SSL type of the proxy server.'  values='AUTO, ALWAYS, NEVER, TUNNEL' def='AUTO'/>");
			builder.Append("<input name='firewall_server'   desc='The IP address or host name of the firewall.' source='firewall_host' /><input name='firewall_port'     desc='The port number of the firewall.' source='firewall_port' /><input name='firewall_user'     desc='The user Id used to authenticate with the firewall.' source='firewall_user' /><input name='firewall_password' desc='The password used to authenticate with the firewall.' source='firewall_password' /><input name='firewall_type'     desc='The type of the firewall.' values='NONE,TUNNEL,SOCKS4,SOCKS5' source='firewall_type' default='NONE'/>");
			builder.Append("<output name='*' desc='*'/>");
			builder.Append("</rsb:info>");
			string description = builder.ToString();
			return description;
		}
	}
}
