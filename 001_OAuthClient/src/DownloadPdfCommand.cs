/*
 * Saves the PDF rendering of an invoice, sales receipt or estimate to a folder. Execute checks
 * TxnId, TxnType and DownloadFolder before any request. It picks the host the same way the data
 * commands do, then GETs the transaction's pdf path with an optional signed header. Finally it
 * writes the response bytes to a file and outputs result and pdffile.
 */
using System;
namespace OAuthClient
{
	internal class DownloadPdfCommand : DataServiceConnector, IOperation
	{
		public void Execute(IRequestContext context)
		{
			Settings = context;
			ValidateAuthSettings(true);
			string txnId = Settings.GetInput("TxnId");
			if (StringHelper.IsNullOrEmpty(txnId))
			{
				throw new CacheException("QBOnlineDownloadPDF","TxnId must be set");
			}
			if (StringHelper.IsNullOrEmpty(Settings.GetInput("TxnType")))
			{
				throw new CacheException("QBOnlineDoqnloadPDF","TxnType must be set");
			}
			// TxnType is lowercased before the check, so "Invoice" or "SalesReceipt" are accepted.
			// The lowercased form is then used in both the URL and the file name.
			string txnType = Settings.GetInput("TxnType").ToLower();
			if (!txnType.Equals("invoice") && !txnType.Equals("salesreceipt") && !txnType.Equals("estimate"))
			{
				throw new CacheException("QBOnlineDoqnloadPDF","Invalid TxnType. Options are invoice, estimate or salesreceipt");
			}
			if (StringHelper.IsNullOrEmpty(Settings.GetInput("DownloadFolder")))
			{
				throw new CacheException("QBOnlineDoqnloadPDF","DownloadFolder must be set");
			}
			// Type and id are joined with no separator: folder "out", type "estimate" and id "17"
			// give out/estimate17.pdf.
			string pdfFile = Settings.GetInput("DownloadFolder") + "/" + txnType + txnId + ".pdf";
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
			bool useOAuth=true;
			if (!StringHelper.IsNullOrEmpty(Settings.GetInput("useoauth")))
			{
				useOAuth = StringHelper.ToBool(Settings.GetInput("useoauth"),useOAuth);
			}
			string realmId = Settings.GetInput("realmid");
			// From here baseUrl holds the company prefix ending in a slash, so the pdf URL is
			// prefix + type/id/pdf.
			baseUrl = baseUrl + "/v3/company/" + realmId + "/";
			ResultRow connectionRow = Settings.nf();
			HttpSession session = new HttpSession(connectionRow,GetConnectionId(Settings));
			string pdfUrl = baseUrl + txnType + "/" + txnId + "/pdf"; 
			if (useOAuth)
			{
				string authorization = OAuthUtility.BuildSignedRequest(RequestClient,"GET",pdfUrl);
				session.AddHeader("Authorization", authorization);
			}
			session.SetOption("application/pdf");
			// The file is written from the raw response bytes, not from the returned text.
			string response = session.GetFromUrl(pdfUrl);
			StringHelper.G(Settings, session.GetResponseBytes(), pdfFile);
			Settings.SetOutput("result","Success");
			Settings.SetOutput("pdffile", pdfFile);
			context.Push();
		}
		/// <summary>
		/// Unlike the other commands' descriptions, this one lists only the transaction inputs and
		/// outputs, without the auth or connection fragments.
		/// </summary>
		public string Describe()
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.Append("<rsb:info                     desc='Downloads a transaction in pdf form.'>");
			builder.Append("<input name='txntype'         desc='The type of transaction. Required' />");
			builder.Append("<input name='txnid'           desc='The ID of the transaction. Required' />");
			builder.Append("<input name='downloadfolder'  desc='Download Folder. Required' />");
			builder.Append("<output name='result'         desc='Success or Failure' />");
			builder.Append("<output name='pdffile'        desc='The downloaded PDF File location' />");
			builder.Append("</rsb:info>");
			string description = builder.ToString();
			return description;
		}
	}
}
