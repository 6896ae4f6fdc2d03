/*
 * Runs an OAuth token request on a fresh context built from the request. OAuth settings come from
 * the connection object. When an OAuth 1 refresh is asked for, the operation name is swapped for a
 * renewal; otherwise token and secret_key are blanked in the context. Request inputs are then
 * copied in, a scope is resolved and the named operation executes.
 */
using System;
using System.IO;
using System.Text;
using CDataDevCS;
using System.Data;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Data.CData.QuickBooksOnline;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;

namespace OAuthClient {
	/// <summary>
	/// Executes a stored procedure.
	/// </summary>
	internal class OAuthTokenOperation : OperationBase, IOperation {
		/// <summary>
		/// Performs the QuickBooksOnline OAuth token operation
		/// </summary>
		/// <param name="request">The instance of the calling component</param>
		public void Execute(IRequestContext request) {
			RequestValues = request;
			string operationName = request.GetString("operationname");
			ContextValues = request.CreateContext();
			StringHelper.SetFaultPaths(ContextValues, FaultPaths.ErrorMessagePaths, FaultPaths.ErrorCodePaths);
			OAuthConnectionBuilder.ApplyOAuthSettings(ContextValues, (BaseDataConnection)request.GetObject("connection"));
			// An empty grant_type defaults to "code", and any value is lowercased before the
			// comparison below.
			string grantType = StringHelper.DefaultIfEmpty(RequestValues.GetString("grant_type"), "code").ToLower();
			bool useOAuth1 = StringHelper.ToBool(ContextValues.Get("UseOAuth1"), false); 
			// All three conditions must hold: UseOAuth1 is true, grant_type is "refresh" after
			// lowercasing, and operationname is qbippauth in any case. For example, "QBIPPAuth"
			// with "REFRESH" becomes qbippRenewAuthToken.
			if (useOAuth1 && grantType.Equals("refresh") && operationName.ToLower().Equals("qbippauth")) {
				operationName = "qbippRenewAuthToken";
			} else {
				ContextValues.Set("token", "");
				ContextValues.Set("secret_key", "");
			}
			
			string scope = RequestValues.GetString("scope");
			StringHelper.CopyValues(request.GetInput(), ContextValues, false);
			// Scope is taken from the request first, then from the context after the copy, and
			// finally falls back to the accounting scope; an empty string counts as missing at
			// each step.
			if (StringHelper.IsNullOrEmpty(scope)) {
				scope = ContextValues.Get("scope");
				if (StringHelper.IsNullOrEmpty(scope))
					scope = "com.intuit.quickbooks.accounting";
			}
				
			ContextValues.Set("scope", scope);
			this.Outputs.Clear();	
			((IRequestHandler)(object)RequestValues).Execute(OperationBase.Operations.Create(operationName), ContextValues);
		}

		/// <summary>
		/// Gets the metadata for the instance of the QuickBooksOnline OAuth token node
		/// </summary>
		/// <returns>A string representation of the operation's inputs and outputs</returns>
		public string GetDescription() {
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info                     desc='Executes a stored procedure.'>");
			builder.Append("<input name='operationname'   desc='The name of the operation being executed.' required='true' />");
			builder.Append("<input name='*'               desc='Inputs may vary for various operations.' />");
			builder.Append("<output name='id'             desc='Id of the returned entity.' />");
			builder.Append("<output name='*'              desc='Entities may be returned with many values.' />");
			builder.Append("</rsb:info>");
			string description = builder.ToString();
			return description;
		}
	}
}
