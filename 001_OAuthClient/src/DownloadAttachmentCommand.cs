/*
 * Downloads one attachment file to a local folder in two requests. The first queries the
 * Attachable entity by id as JSON through a ResponseProcessor. ReadAttachmentInfo records the file
 * name and temporary download URI from a result row into instance fields. The second request
 * fetches that URI, and the bytes are written to DownloadFolder under the file's bare name, which
 * is output as FileName.
 */
using System;
using System.IO;
namespace OAuthClient
{
	internal class DownloadAttachmentCommand : DataServiceConnector, IOperation, IAttachmentHandler
	{
		public void Execute(IRequestContext context)
		{
			Settings = context;
			ValidateAuthSettings(true);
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
			string attachmentId = Settings.GetInput("AttachmentId");
			string downloadFolder = Settings.GetInput("DownloadFolder");
			string companyUrl = baseUrl + "/v3/company/" + realmId;
			ResultRow connectionRow = Settings.nf();
			HttpSession session = new HttpSession(connectionRow,GetConnectionId(Settings));
			// Backslashes are doubled before single quotes are escaped, so an id O'1 becomes the
			// literal 'O\'1'. After URL encoding, '*' becomes %2A and a lowercase %3d becomes %3D.
			// A null AttachmentId gives an empty literal.
			string query = StringHelper.UrlEncode("SELECT * FROM Attachable WHERE Id = '" + (attachmentId ?? "").Replace("\\","\\\\").Replace("'","\\'") + "'").Replace("*","%2A").Replace("%3d","%3D");
			string queryUrl = companyUrl + "/query?query=" + query;
			// This path calls GetFromUrl directly rather than SendRequest, so the signed
			// Authorization header is added by hand when useoauth is true.
			if (useOAuth)
			{
				string authorization = OAuthUtility.BuildSignedRequest(RequestClient,"GET",queryUrl);
				session.AddHeader("Authorization",authorization);
			}
			session.SetOption("application/json");
			string response = session.GetFromUrl(queryUrl);
			ResponseProcessor processor = new ResponseProcessor(context);
			processor.G(this);
			processor.Q(false);
			processor.H("json");
			processor.f(response,"/json/QueryResponse/Attachable");
			// The download uses a fresh session built from the same connection row, and no
			// Authorization header is added to it.
			session = new HttpSession(connectionRow);
			session.GetFromUrl(downloadUri);
			// GetFileName drops any directory part, so a remote name a/b/c.png is saved as c.png;
			// a null name becomes "".
			string localFileName = Path.GetFileName(fileName ?? "");
			StringHelper.G(Settings,session.GetResponseBytes(),Path.Combine(downloadFolder ?? "",localFileName));
			Settings.SetOutput("FileName",localFileName);
			context.Push();
		}
		/// <summary>
		/// Filled by ReadAttachmentInfo; both keep "" if it is never called before the download
		/// step.
		/// </summary>
		private string fileName = "";
		private string downloadUri = "";
		public string Describe()
		{
			string description = null;
			return description;
		}
		public void ReadAttachmentInfo(IRequestContext context)
		{
			ResultRow row = context.nq();
			fileName = row.GetValue("FileName");
			downloadUri = row.GetValue("TempDownloadUri");
		}
		public void HandleResponse(ParameterList<ResultRow> rows)
		{
		}
	}
}
