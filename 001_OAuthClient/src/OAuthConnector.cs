/*
 * Produces the OAuth authorization URL for a request and, when the UseOAuth1 input is true, also
 * outputs the access token and secret key held by the settings loader, then pushes one result row.
 */
using System.Data.Common;
using System.Security.Cryptography;

namespace OAuthClient
{
   internal partial class OAuthConnector : IOperation
   {
      internal static char[] Separators;

      //Virtual attribute property methods : start
      public string GetDescription()
      {
         // no support 
         string s = null;
         return s;
      }
      //Virtual attribute property methods : end


      //Execute implementation : start
      public void ProcessOAuth(IRequestContext context)
      {
         OAuthSettingsLoader oOAuthUtilities = new OAuthSettingsLoader(context);

         bool bSaveOAuthToken = StringHelper.ToBool(context.GetInput("UseOAuth1"), false);

         string url = OAuthUtility.RequestAccessToken(oOAuthUtilities, context, true);

         // Both oauth_client_id and oauth_client_secret must be non-empty; otherwise this throws,
         // and nothing is output or pushed.
         bool valid = !StringHelper.IsEmpty(context.GetInput("oauth_client_id")) && !StringHelper.IsEmpty(context.GetInput("oauth_client_secret"));

         if (!valid)
         {
            throw new OperationNotFoundException("An OAuth Client ID and OAuth Client Secret must be specified.");
         }

         context.SetOutput("url", url);

         // valid is reused here and is false exactly when UseOAuth1 parsed as true, so only then
         // are the token and key written before the push.
         valid = !bSaveOAuthToken;

         if (!valid)
         {
            context.SetOutput("authtoken", oOAuthUtilities.AccessToken());
            context.SetOutput("authkey", oOAuthUtilities.SecretKey());
         }
         context.Push();
      }
   }
}
