// The renewal of an OAuth 1.0a access token (qbippRenewAuthToken), which the registry of operations
// (OperationResolver in OnlineUpdateOperation.cs) names as ConnectionReconnector and the part has no file for.
// OAuthTokenOperation sends an OAuth 1 refresh here; it is written after DisconnectCommand, the service's other
// call on the connection of an OAuth 1 token.
using System;

namespace OAuthClient
{
	/// <summary>Renews the OAuth 1.0a access token the request is signed with: a GET of the service's reconnect
	/// address (api/v1/connection/reconnect under baseurl, by default the app center's) answers a new token and
	/// secret (ReconnectResponse: OAuthToken, OAuthTokenSecret), which are output as oauthaccesstoken and
	/// oauthaccesstokensecret, as AuthorizeCommand outputs a token; an ErrorCode other than 0 fails with the
	/// answer's ErrorMessage.</summary>
	internal class ConnectionReconnector : DataServiceConnector, IOperation
	{
		public void Execute(IRequestContext context)
		{
			Settings = context;
			HttpSession session = new HttpSession(Settings.nf());
			try
			{
				Reconnect(session);
			}
			finally
			{
				if (!session.IsCached()) session.Close();
			}
		}

		private void Reconnect(HttpSession session)
		{
			ValidateAuthSettings(true);
			string baseUrl = StringHelper.IsNullOrEmpty(Settings.GetInput("baseurl")) ? "https://appcenter.intuit.com" : Settings.GetInput("baseurl");
			bool useOAuth = StringHelper.IsNullOrEmpty(Settings.GetInput("useoauth")) || StringHelper.ToBool(Settings.GetInput("useoauth"), true);
			string response = SendRequest(session, "GET", baseUrl + "/api/v1/connection/reconnect", new ProviderParameter(), Settings.GetInput("qbedition"), "", useOAuth);
			ValueMap answer = new ValueMap();
			answer.SetInput(response);
			answer.SetXPath("/ReconnectResponse/ErrorCode");
			if (!"0".Equals(answer.o()))
			{
				answer.SetXPath("/ReconnectResponse/ErrorMessage");
				throw new OperationNotFoundException(answer.o());
			}
			answer.SetXPath("/ReconnectResponse/OAuthToken");
			string token = answer.o();
			answer.SetXPath("/ReconnectResponse/OAuthTokenSecret");
			string secret = answer.o();
			Settings.SetOutput("oauthaccesstoken", token);
			Settings.SetOutput("oauthaccesstokensecret", secret);
			Settings.Push();
		}
	}
}
