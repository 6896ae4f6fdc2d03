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
			useOAuth1 = StringHelper.Q(context.nS("UseOauth1"),useOAuth1);
			OAuthSettingsLoader settings = new OAuthSettingsLoader(context);
			if (StringHelper.dr(context.nS("oauth_client_id")) || StringHelper.dr(context.nS("oauth_client_secret")))
			{
				throw new OperationNotFoundException("A OAuth Client ID and OAuth Client Secret must be specified.");
			}
			string authMode = StringHelper.DefaultIfEmpty(context.nS("authmode"),"Web").ToUpper();
			settings.AuthSuccessMessage("QuickBooks Authorization Successful!");
			settings.AuthFailureMessage("QuickBooks Authorization Failed!");
			if (authMode.Equals("APP"))
			{
				if (!StringHelper.dr(context.nS("callbackurl")))
				{
					settings.CallbackUrl(context.nS("callbackurl"));
				}
				else
				{
					settings.CallbackUrl("http://localhost:33333");
				}
				OAuthUtility.Authorize(settings,context,true,1);
			}
			else
			{
				if (useOAuth1 && (StringHelper.dr(context.nS("token")) || StringHelper.dr(context.nS("secret_key"))))
				{
					throw new OperationNotFoundException("A token/token_secret must be specified.");
				}
				OAuthUtility.Authorize(settings,context,true,0);
			}
			ProviderParameter extraParameters = settings.ExtraParameters();
			long expiresIn=0;
			expiresIn = useOAuth1 ? 15552000 : 3600;
			context.xR("expiresin",""+expiresIn);
			context.xR("oauthaccesstoken",settings.AccessToken());
			if (useOAuth1)
			{
				context.xR("oauthaccesstokensecret",settings.SecretKey());
				context.xR("oauthrefreshtoken",settings.AccessToken());
			}
			else
			{
				if (extraParameters!=null && extraParameters.ContainsKey("refresh_token"))
				{
					context.xR("oauthrefreshtoken",(String)extraParameters.d("refresh_token"));
				}
			}
			if (settings.QueryParameters().ContainsKey("realmId"))
			{
				context.xR("companyid",(String)settings.QueryParameters().d("realmId"));
			}
			else
			{
				if (!StringHelper.dr(context.nS("companyid")))
				{
					context.xR("companyid",context.nS("companyid"));
				}
			}
			context.np();
		}
	}
}
