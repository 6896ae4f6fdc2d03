using System.IO;
using System.Text;
using CDataDevCS;
using System.Data;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Data.CData.QuickBooksOnline;


namespace OAuthClient {
	/// <summary>
	/// Executes a stored procedure.
	/// </summary>
	internal class StoredProcedureOperation : OperationBase, IOperation {
		/// <summary>
		/// Performs the QuickBooksOnline stored procedure operation
		/// </summary>
		/// <param name="request">The instance of the calling component</param>
		public void Execute(IRequestContext request) {
			// RequestValues is set first because the handler cast below runs the operation through
			// it.
			RequestValues = request;
			string operationName = request.GetString("operationname");
			ContextValues = request.CreateContext();
			StringHelper.SetFaultPaths(ContextValues, FaultPaths.ErrorMessagePaths, FaultPaths.ErrorCodePaths);
			// All inputs are copied before the OAuth settings are applied, so connection settings
			// can overwrite inputs that share their names.
			StringHelper.CopyValues(request.GetInput(), ContextValues, false);
			OAuthConnectionBuilder.ApplyOAuthSettings(ContextValues, (BaseDataConnection)request.GetObject("connection"));			
			// Outputs are cleared so the procedure returns only its own results.
			this.Outputs.Clear();	
			((IRequestHandler)(object)RequestValues).Execute(OperationBase.Operations.Create(operationName), ContextValues);
		}

		/// <summary>
		/// Gets the metadata for the instance of the QuickBooksOnline stored procedure node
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
