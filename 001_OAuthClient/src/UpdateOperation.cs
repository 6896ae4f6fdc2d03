/*
 * Updates one QuickBooks entity in two round trips: it fetches the current record by id, then
 * posts a rebuilt XML body back to the entity's collection URL. Execute sets Settings, opens an
 * HttpSession, and closes it after UpdateEntity returns or throws. The fetched reply is parsed by
 * IntuitResponseParser into element nodes, which BuildAggregateRequest or FilterColumnXml turns
 * into the new body. The POST reply then goes to QueryResponseParser, which can be pointed at an
 * aggregate row or a line detail type. GetDescription lists the inputs this operation accepts.
 */
using System;
namespace OAuthClient
{
    /// <summary>
    /// Update an existing object in QuickBooks via Intuit Partner Platform.
    /// </summary>
    internal class UpdateOperation : DataServiceConnector, IOperation
    {
        
        /// <summary>
        /// Executes the query.
        /// </summary>
        /// <param name="b">The connection object to use in making the request.</param>
        public void Execute(IRequestContext b)
        {
            // Settings has to be set before the session is built, because the connection and its
            // id are both taken from it.
            Settings = b;
            HttpSession connectionImpl = new HttpSession(Settings.GetConnection(), DataServiceConnector.GetConnectionId(Settings));
            try
            {
                UpdateEntity(connectionImpl);
            }
            finally
            {
                // The session is closed in finally, so it is released even when the fetch, the
                // parse or the post throws.
                connectionImpl.Close();
            }
        }
        
        /// <summary>
        /// The actual executor method.
        /// </summary>
        /// <param name="b">The connection object to use in making the request.</param>
        public void UpdateEntity(HttpSession b)
        {
            string resp = "";
            
            ValidateAuthSettings(true);
            ProviderParameter parameters = new ProviderParameter();
            
            string baseurl = "https://quickbooks.api.intuit.com";
            // The host is chosen the same way as for uploads: a baseurl input wins, then a
            // usesandbox input read as true selects the sandbox host, and otherwise the production
            // host is used.
            bool g = StringHelper.IsNullOrEmpty(Settings.GetInput("baseurl"));
            if (!g)
            {
                baseurl = Settings.GetInput("baseurl");
            }
            
            else
            {
                g = StringHelper.IsNullOrEmpty(Settings.GetInput("usesandbox"));
                if (!g)
                {
                    g = !StringHelper.ParseBool(Settings.GetInput("usesandbox"), false);
                    if (!g)
                    {
                        baseurl = "https://sandbox-quickbooks.api.intuit.com";
                    }
                }
            }
            
            string url = baseurl + "/v3/company/" + StringHelper.UrlEncode(Settings.GetInput("realmid")) + "/" + (StringHelper.IsNullOrEmpty(Settings.GetInput("urlentity")) ? Settings.GetInput("entityname") : Settings.GetInput("urlentity")).ToLower() + "/" + StringHelper.UrlEncodeSegment(Settings.GetInput("id"));

            // The minorversion parameter stays in this collection and is sent again with the later
            // POST.
            parameters.Add("minorversion", "8");
            try {
            resp = 
              RequestClient.Request(
                b,
                "GET",
                url,
                parameters,
                Settings.GetInput("qbedition"),
                "",
                this.UseOAuth
              );
            
            } catch (Exception ex) {
                // Any failure of the GET, whatever its cause, is reported as an
                // OperationNotFoundException carrying the original message.
                throw new OperationNotFoundException(StringHelper.GetMessage(ex));
            }

            IntuitResponseParser parser = new IntuitResponseParser(Settings);
            // The parser collects the child elements found under /IntuitResponse/<entityname>, so
            // entityname must match the response element's casing.
            parser.Parse("/IntuitResponse", Settings.GetInput("entityname"), resp);
            

            // If no entries come back, the id did not resolve to a record and the update stops
            // before anything is posted.
            g = parser.GetEntries().Size() >= 1;
            if (!g)
            {
                throw new OperationNotFoundException("Unable to locate a match for the specified " + Settings.GetInput("entityname") + " Id.");
            }

            // The POST goes to the collection URL, which is the same path as the GET but without
            // the id segment.
            url = baseurl + "/v3/company/" + StringHelper.UrlEncode(Settings.GetInput("realmid")) + "/" + (StringHelper.IsNullOrEmpty(Settings.GetInput("urlentity")) ? Settings.GetInput("entityname") : Settings.GetInput("urlentity")).ToLower();
            
            string theBody = "";
            
            // Only when both deleteelement and lineid are set is the body built by FilterColumnXml
            // for that line id and linekey. Otherwise the whole fetched record goes through
            // BuildAggregateRequest. Both branches wrap the result in an entityname root in the
            // finance v3 namespace.
            g = !StringHelper.IsNullOrEmpty(Settings.GetInput("deleteelement")) && !StringHelper.IsNullOrEmpty(Settings.GetInput("lineid"));
            if (!g)
            {
                theBody = "<" + Settings.GetInput("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" + BuildAggregateRequest(parser) + "</" + Settings.GetInput("entityname") + ">\r\n";
                
                
                // The XML content type is set on both the session and the request client, so the
                // POST is sent as XML.
                b.SetHeader("application/xml");
                RequestClient.SetContentType("application/xml");
            }
            
            
            else
            {
                theBody = "<" + Settings.GetInput("entityname") + " xmlns=\"http://schema.intuit.com/finance/v3\">\r\n" + this.FilterColumnXml(parser, Settings.GetInput("lineid"), Settings.GetInput("linekey")) + "</" + Settings.GetInput("entityname") + ">\r\n";
                
                b.SetHeader("application/xml");
                RequestClient.SetContentType("application/xml");
            }
            
            
            // This call is not wrapped in a try block, so POST errors propagate unchanged rather
            // than as OperationNotFoundException.
            resp = SendRequest(b, "POST", url, parameters, Settings.GetInput("qbedition"), theBody, this.UseOAuth);
            
            QueryResponseParser writer = new QueryResponseParser(Settings);
            g = StringHelper.IsNullOrEmpty(Settings.GetInput("pushonaggregate"));
            if (!g)
            {
              // When pushonaggregate is set, the writer pushes rows at that aggregate element
              // instead of at the entity level.
              writer.SetTargetRow(Settings.GetInput("pushonaggregate"));
            }
            
            g = StringHelper.IsNullOrEmpty(Settings.GetInput("linekey"));
            if (!g)
            {
               // linekey, when set, also serves as the detail type for reading the returned line
               // items.
               writer.SetDetailType(Settings.GetInput("linekey"));
            }
            
            // The POST reply is read from the same /IntuitResponse/<entityname> path that the
            // fetch used.
            writer.Start("/IntuitResponse", Settings.GetInput("entityname"), resp);
        }
        
        /// <summary>
        /// Get the RSB metadata for this file.
        /// </summary>
        /// <returns>An XML-based RSB data description.</returns>
        public string GetDescription()
        {
            // The metadata is assembled from the shared auth, company and connection parameter
            // blocks, followed by the inputs specific to this operation, proxy and firewall
            // settings, and a wildcard output.
            SchemaXmlBuilder xml = new SchemaXmlBuilder();
            xml.Append("<rsb:info desc='Update an existing object in QuickBooks via Intuit Partner Platform.'>");
          xml.Append(AuthParameterXml);
          xml.Append(CompanyParameterXml);
          xml.Append(ConnectionParameterXml);
          // These input lines are closed like the other inputs.
          xml.Append("<input  name=urlentity         desc='An alternative entity to use in the url if the entityname does not match the entity used in the url. For example, you use Terms in the url but the response entity is SalesTerms.' />");
          xml.Append("<input  name=entityname        desc='The name of the object in QuickBooks. Casing does matter.' required=true />");

          xml.Append("<input  name=property#         desc='The name of the property to be added.' />");
          xml.Append("<input  name=propertyvalue#    desc='The value of the property to be added.' />");
          xml.Append("<input  name=propertytype#     desc='The type of the property to update.' values='string,date,datetime,double,integer,boolean,aggregate,guid,attr,reference' default='string'/>");
          xml.Append("<input  name=pushonaggregate        desc='The name of an aggregate element to push on. Useful for making pushes at the pushing LineItem level.'/>");
          xml.Append("<input name='timeout'           desc='The timeout, in seconds, for the operation to complete. Zero (0) means no timeout.' default='60' />");
          xml.Append("<input name='proxy_server'      desc='The IP address or host name of the proxy server used for the request.' source='proxy_server' /><input name='proxy_auto'        desc='Whether or not the proxy should be detected from Windows system settings. This takes precedence over other proxy settings and is not available in Java.' source='proxy_auto' value='TRUE,FALSE' default='FALSE' /><input name='proxy_port'        desc='The port number of the proxy server.' source='proxy_port' /><input name='proxy_user'        desc='The user Id used to authenticate with the proxy server.' source='proxy_user' /><input name='proxy_password'    desc='The password used to authenticate with the proxy server.' source='proxy_password' /><input name='proxy_authscheme'  desc='The authentication scheme of the proxy server.'  values='BASIC, DIGEST, PROPRIETARY, NONE, NTLM' def='BASIC' /><input name='proxy_authtoken'   desc='The proxy authentication token.' /><input name='proxy_ssltype'     desc='The SSL type of the proxy server.'  values='AUTO, ALWAYS, NEVER, TUNNEL' def='AUTO'/>");
          xml.Append("<input name='firewall_server'   desc='The IP address or host name of the firewall.' source='firewall_host' /><input name='firewall_port'     desc='The port number of the firewall.' source='firewall_port' /><input name='firewall_user'     desc='The user Id used to authenticate with the firewall.' source='firewall_user' /><input name='firewall_password' desc='The password used to authenticate with the firewall.' source='firewall_password' /><input name='firewall_type'     desc='The type of the firewall.' values='NONE,TUNNEL,SOCKS4,SOCKS5' source='firewall_type' default='NONE'/>");
          xml.Append("<output name='*' desc='*'/>");
          xml.Append("</rsb:info>");
          
            string rsbInfo = xml.ToString();
            
            return rsbInfo;
        }
        
        /// <summary>
        /// Gets the maximum number of records.
        /// </summary>
        /// <returns>The maximum number of records.</returns>
        protected internal override int GetMaxRecords()
        {
            // This override returns 0 as the maximum record count for this operation.
            int g = 0;
            return g;
        }
    }
}
