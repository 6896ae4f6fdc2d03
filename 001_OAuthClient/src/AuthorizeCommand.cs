/*
 * Runs the OAuth authorization flow and pushes one output row with the access token, its lifetime
 * and the company id. A client id and secret are required. authmode APP sets a callback URL,
 * defaulting to a local port, and calls Authorize with mode 1. Any other mode calls Authorize with
 * mode 0, and with UseOauth1 it also needs token and secret_key. Outputs are then read back from
 * the settings loader that Authorize filled.
 */
using System;
namespace OAuthClient
{
	internal class AuthorizeCommand : IOperation
	{
		public string Describe()
		{
			string description = null;
			return description;
		}
		public void Execute(IRequestContext context)
		{
			if (StringHelper.W())
			{
				StringHelper.NO(context, null);
			}
			bool useOAuth1=false;
			useOAuth1 = StringHelper.ToBool(context.GetInput("UseOauth1"),useOAuth1);
			OAuthSettingsLoader settings = new OAuthSettingsLoader(context);
			if (StringHelper.IsNullOrEmpty(context.GetInput("oauth_client_id")) || StringHelper.IsNullOrEmpty(context.GetInput("oauth_client_secret")))
			{
				throw new OperationNotFoundException("A OAuth Client ID and OAuth Client Secret must be specified.");
			}
			// authmode defaults to "Web" and is uppercased, so "app" or "App" also select the APP
			// branch.
			string authMode = StringHelper.DefaultIfEmpty(context.GetInput("authmode"),"Web").ToUpper();
			settings.AuthSuccessMessage("QuickBooks Authorization Successful!");
			settings.AuthFailureMessage("QuickBooks Authorization Failed!");
			if (authMode.Equals("APP"))
			{
				if (!StringHelper.IsNullOrEmpty(context.GetInput("callbackurl")))
				{
					settings.CallbackUrl(context.GetInput("callbackurl"));
				}
				else
				{
					settings.CallbackUrl("http://localhost:33333");
				}
				OAuthUtility.Authorize(settings,context,true,1);
			}
			else
			{
				if (useOAuth1 && (StringHelper.IsNullOrEmpty(context.GetInput("token")) || StringHelper.IsNullOrEmpty(context.GetInput("secret_key"))))
				{
					throw new OperationNotFoundException("A token/token_secret must be specified.");
				}
				OAuthUtility.Authorize(settings,context,true,0);
			}
			ProviderParameter extraParameters = settings.ExtraParameters();
			long expiresIn=0;
			// The lifetime output depends only on the UseOauth1 flag, not on anything in the
			// provider's reply.
			expiresIn = useOAuth1 ? 15552000 : 3600;
			context.SetOutput("expiresin",""+expiresIn);
			context.SetOutput("oauthaccesstoken",settings.AccessToken());
			if (useOAuth1)
			{
				context.SetOutput("oauthaccesstokensecret",settings.SecretKey());
				// With OAuth 1 the refresh-token output repeats the access token. With OAuth 2 it
				// comes from the refresh_token extra parameter and is omitted when that is absent.
				context.SetOutput("oauthrefreshtoken",settings.AccessToken());
			}
			else
			{
				if (extraParameters!=null && extraParameters.ContainsKey("refresh_token"))
				{
					context.SetOutput("oauthrefreshtoken",(String)extraParameters.Get("refresh_token"));
				}
			}
			// companyid prefers the realmId from the callback query parameters and falls back to
			// the caller's companyid input. If neither exists, no companyid output is set.
			if (settings.QueryParameters().ContainsKey("realmId"))
			{
				context.SetOutput("companyid",(String)settings.QueryParameters().Get("realmId"));
			}
			else
			{
				if (!StringHelper.IsNullOrEmpty(context.GetInput("companyid")))
				{
					context.SetOutput("companyid",context.GetInput("companyid"));
				}
			}
			context.Push();
		}
	}
}
