/*
 * Runs a delete in QuickBooks Online for an entity, a transaction or a single line item. Execute
 * calls Initialize first. It then requires a company id in the shared ContextValues, maps
 * ObjectType to one of two back-end operations, and runs that operation through the request
 * handler with itself as the completion callback. Line items are removed by an update that names
 * the element to drop, not by a delete operation. After the call, the id input is copied to the
 * output and pushed.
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
	/// Deletes a single entity, transaction, or line item from QuickBooks.
	/// </summary>
	internal class DeleteEntityOperation : OperationBase, IOperation, IOperationContext {
		/// <summary>
		/// Performs the QuickBooksOnline DeleteObject operation
		/// </summary>
		/// <param name="request">The instance of the calling component</param>
		public void Execute(IRequestContext request) {
			this.Initialize(request);
			string operationName;
			if (StringHelper.IsNullOrEmpty(ContextValues.Get("companyid")))
				throw SettingsLookup.CreateService("500", "The CompanyID must be specified in order to communicate with QuickBooks Online.");
			operationName = "";
			// The ObjectType comparison is exact and case-sensitive, so "ipptransaction" matches
			// no branch and falls through to the error below.
			if (ObjectType.Equals("IPPTransaction") || ObjectType.Equals("IPPEntity")) {
				operationName = "qbippDeleteObject";
				if (StringHelper.IsNullOrEmpty("id"))
					throw SettingsLookup.CreateService("500", "Id must be specified to execute a delete.");				
			} else if (ObjectType.Equals("IPPLineItem")) {
				operationName = "qbippUpdateObject"; 
				// The id key is built from entityname plus "id": with entityname "Invoice" the
				// value is read from the request input "Invoiceid". The linekey value is stored as
				// deleteelement for the update call.
				ContextValues.Set("id", request.GetString(request.GetString("entityname") + "id"));
				ContextValues.Set("deleteelement", request.GetString("linekey"));
			}
			if (StringHelper.IsNullOrEmpty(operationName))
				throw SettingsLookup.CreateService("500", "The ObjectType must be IPPTransaction, IPPEntity, or IPPLineItem");
			this.Outputs.Clear();		
			((IRequestHandler)(object)request).ExecuteWithCallback(OperationBase.Operations.Create(operationName), ContextValues, (IOperationContext)this);
			request.SetOutput("id", request.GetString("id"));			
			request.PushOutput();
        }

		/// <summary>
		/// Gets the metadata for the instance of the QuickBooksOnline DeleteObject node
		/// </summary>
		/// <returns>A string representation of the operation's inputs and outputs</returns>
		public string GetDescription() {
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info                     desc='Deletes a single entity, transaction, or line item from QuickBooks.'>");
			builder.Append("<input name='entityname'      desc='The name of the entity being searched for.' required='true' />");
			builder.Append("<input name='id'              desc='The Id of the object if performing a delete on a base object.' />");
			builder.Append("<input name='lineid'          desc='The line Id of the object if deleting a line item object.' />");
			builder.Append("<input name='objecttype'      desc='The type of object. For instance, IPPTransaction, IPPEntity.' value='IPPTransaction, IPPEntity, IPPLineItem' required='true' />");
			builder.Append("<input name='conn'            desc='The connection property.' />");
			builder.Append("<input name='*'               desc='Inputs may vary for various operations.' />");
			builder.Append("<output name='id'             desc='Id of the returned entity.' />");
			builder.Append("<output name='*'              desc='Entities may be returned with many values.' />");
			builder.Append("</rsb:info>");
			string description = builder.ToString();
			return description;
		}
		#region IOperationContext Members
		/// <summary>
		/// Result rows are ignored here, so the only output is the id set and pushed in Execute.
		/// </summary>
		public void OnCompleted(ResultRow row) {}
		#endregion
	}
}
