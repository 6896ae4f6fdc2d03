using System;
namespace OAuthClient
{
	internal class DownloadPdfCommand : DataServiceConnector, IOperation
	{
		public void Execute(IRequestContext context)
		{
			Settings = context;
			ValidateAuthSettings(true);
			string txnId = Settings.nS("");
			if (StringHelper.dr(txnId))
			{
				throw new CacheException("QBOnlineDownloadPDF","TxnId must be set");
			}
			if (StringHelper.dr(Settings.nS("TxnType")))
			{
				throw new CacheException("QBOnlineDoqnloadPDF","TxnType must be set");
			}
			string txnType = Settings.nS("TxnType").ToLower();
			if (!txnType.Equals("invoice") && !txnType.Equals("salesreceipt") && !txnType.Equals("estimate"))
			{
				throw new CacheException("QBOnlineDoqnloadPDF","Invalid TxnType. Options are invoice, estimate or salesreceipt");
			}
			if (StringHelper.dr(Settings.nS("DownloadFolder")))
			{
				throw new CacheException("QBOnlineDoqnloadPDF","DownloadFolder must be set");
			}
			string pdfFile = Settings.nS("DownloadFolder") + "/" + txnType + txnId + ".pdf";
			string baseUrl = "https://quickbooks.api.intuit.com";
			if (!StringHelper.dr(Settings.nS("baseurl")))
			{
				baseUrl = Settings.nS("baseurl");
			}
			else
			{
				if (!StringHelper.dr(Settings.nS("usesandbox")) && StringHelper.Q(Settings.nS("usesandbox"),false))
				{
					baseUrl = "https://sandbox-quickbooks.api.intuit.com";
				}
			}
			bool useOAuth=true;
			if (!StringHelper.dr(Settings.nS("useoauth")))
			{
				useOAuth = StringHelper.Q(Settings.nS("useoauth"),useOAuth);
			}
			string realmId = Settings.nS("realmid");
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
			string response = session.GetFromUrl(pdfUrl);
			StringHelper.G(Settings, session.GetResponseBytes(), pdfFile);
			Settings.xR("result","Success");
			Settings.xR("pdffile", pdfFile);
			context.np();
		}
		public string Describe()
		{
			SchemaXmlBuilder builder = new SchemaXmlBuilder();
			builder.cV("<rsb:info                     desc='Downloads a transaction in pdf form.'>");
			builder.cV("<input name='txntype'         desc='The type of transaction. Required' />");
			builder.cV("<input name='txnid'           desc='The ID of the transaction. Required' />");
			builder.cV("<input name='downloadfolder'  desc='Download Folder. Required' />");
			builder.cV("<output name='result'         desc='Success or Failure' />");
			builder.cV("<output name='pdffile'        desc='The downloaded PDF File location' />");
			builder.cV("</rsb:info>");
			string description = builder.ToString();
			return description;
		}
	}
}
