/*
 * Runs OAuth 1.0 and 2.0 flows by copying values from an OAuthSettings object onto a new
 * OAuthRequest, sending the request, and writing the token, token secret and response parameters
 * back to the settings and, for non-nested calls, to the request context. Authorize picks a flow:
 * the password grant, a browser flow with a local callback listener, or a direct token exchange.
 * The browser flow calls RequestAccessToken with nested set to true to get the authorization URL,
 * waits on the listener, reloads the "param:*" context properties into ExtraParameters, and then
 * calls ExecuteTokenRequest. Nested calls keep results on the settings object and never commit the
 * context. ApplySettings copies the connection settings onto every request built here.
 */
using System;

namespace OAuthClient
{
  internal class OAuthUtility
  {
    /// <summary>
    /// Returns the authorization URL. For version 1.0 it first fetches a request token from
    /// RequestTokenUrl and stores it in AccessToken and SecretKey. For 2.0 it only sets the grant
    /// type. Any other version string skips both branches and still builds the URL.
    /// </summary>
    public static string RequestAccessToken(OAuthSettings lightOAuth, IRequestContext context, bool nested)
    {
      OAuthRequest lightClient = new OAuthRequest(context);
      // Set just before the network call and cleared just after it, so it is still true in the
      // finally block only when AcquireRequestToken threw.
      bool flag = false;
      // An empty or null OAuthVersion becomes "1.0", so unset settings take the request-token
      // branch below.
      string text = StringHelper.DefaultIfEmpty(lightOAuth.OAuthVersion(), "1.0");
      lightClient.OAuthVersion(text);
      // A non-empty ClientKey is sent as the callback in place of CallbackUrl.
      if (!StringHelper.IsNullOrEmpty(lightOAuth.ClientKey()))
        lightClient.CallbackUrl(lightOAuth.ClientKey());
      else
        lightClient.CallbackUrl(lightOAuth.CallbackUrl());
      lightClient.ClientId(lightOAuth.ClientId());
      lightClient.ClientSecret(lightOAuth.ClientSecret());
      lightClient.Scope(lightOAuth.Company());
      lightClient.LogFile(lightOAuth.LogFile());
      lightClient.Verbosity(lightOAuth.Verbosity());
      lightClient.ConsumerSecret(lightOAuth.ResponseBody());
      // A null or empty RedirectUrl is passed as "", never null.
      lightClient.RequestToken(!StringHelper.IsNullOrEmpty(lightOAuth.RedirectUrl()) ? lightOAuth.RedirectUrl() : "");
      lightClient.ConsumerKey(lightOAuth.SubjectName());
      lightClient.RequestTokenSecret(lightOAuth.Sender());
      // Runs before any network call, so the proxy and firewall values apply to the request-token
      // fetch.
      OAuthUtility.ApplySettings(lightClient, lightOAuth);
      if (text.Equals("1.0"))
      {
        lightClient.SignatureMethod(lightOAuth.StartIndex());
        OAuthUtility.AddExtraParameters(lightOAuth, lightClient);
        try
        {
          flag = true;
          lightClient.AcquireRequestToken(lightOAuth.RequestTokenUrl());
          flag = false;
          // Nested callers (the browser flow) keep the token only on the settings object, not on
          // the context.
          if (!nested && context != null)
          {
            context.SetProperty("token", lightClient.AccessToken());
            context.SetProperty("token_secret", lightClient.TokenSecret());
          }
          lightOAuth.AccessToken(lightClient.AccessToken());
          lightOAuth.SecretKey(lightClient.TokenSecret());
        }
        finally
        {
          // Runs on success and on failure, so ErrorDetail always receives the last request URL.
          lightOAuth.ErrorDetail(lightClient.LastRequestUrl());
          if (context != null)
          {
            ProviderParameter parameters = new ProviderParameter();
            for (int index = 0; index < lightClient.ParameterCount(); ++index)
            {
              // The name is lowercased before comparison, so "OAUTH_TOKEN" is skipped too. Token
              // and secret are left out because they are stored separately above.
              string lower = lightClient.ParameterName(index).ToLower();
              if (!lower.Equals("oauth_token") && !lower.Equals("oauth_token_secret"))
              {
                // When nested, the parameters go into a fresh map that replaces ExtraParameters.
                // Otherwise each one becomes a "param:<name>" context property.
                if (nested)
                  parameters.Put("param:" + lightClient.ParameterName(index), lightClient.ParameterValue(index));
                else
                  context.SetProperty("param:" + lightClient.ParameterName(index), lightClient.ParameterValue(index));
              }
            }
            // The exception still propagates after this block. Non-nested callers also get an
            // ERROR status on the context.
            if (nested)
              lightOAuth.ExtraParameters(parameters);
            else if (flag)
              context.SetStatus("ERROR", "");
          }
        }
      }
      else if (text.Equals("2.0"))
      {
        // No network call happens for 2.0 here. The grant type comes from Prefix, with empty
        // mapped to "".
        lightClient.SetGrantType(StringHelper.DefaultIfEmpty(lightOAuth.Prefix(), ""));
        OAuthUtility.AddExtraParameters(lightOAuth, lightClient);
      }
      // For 1.0 the request token acquired above is already on lightClient when the URL is built.
      string url = lightClient.BuildAuthorizationUrl(lightOAuth.AuthorizationUrl(), lightOAuth.QueryParameters());
      if (!nested && context != null)
      {
        context.SetProperty("url", url);
        context.Commit();
      }
      return url;
    }

    /// <summary>
    /// Exchanges a verifier or refresh token for an access token at AccessTokenUrl. Results go to
    /// the settings and, for non-nested calls, to the context, which is then committed.
    /// </summary>
    public static void ExecuteTokenRequest(OAuthSettings lightOAuth, IRequestContext context, bool nested)
    {
      OAuthRequest lightClient = new OAuthRequest(context);
      // Same pattern as in RequestAccessToken: the flag is still true in finally only if
      // RequestAccessToken threw.
      bool flag = false;
      string text = StringHelper.DefaultIfEmpty(lightOAuth.OAuthVersion(), "1.0");
      lightClient.OAuthVersion(text);
      lightClient.CallbackUrl(lightOAuth.CallbackUrl());
      lightClient.ClientId(lightOAuth.ClientId());
      lightClient.ClientSecret(lightOAuth.ClientSecret());
      lightClient.IncludeClientCredentials(lightOAuth.IsAuthorized());
      lightClient.Scope(lightOAuth.Company());
      lightClient.LogFile(lightOAuth.LogFile());
      lightClient.Verbosity(lightOAuth.Verbosity());
      lightClient.HideRequestFromLogFile(lightOAuth.HasMoreRows());
      OAuthUtility.ApplySettings(lightClient, lightOAuth);
      if (text.Equals("1.0"))
      {
        // For 1.0, AccessToken and SecretKey still hold the request token and secret that
        // RequestAccessToken stored, and they sign the exchange.
        lightClient.AccessToken(lightOAuth.AccessToken());
        lightClient.TokenSecret(lightOAuth.SecretKey());
        lightClient.SignatureMethod(lightOAuth.StartIndex());
      }
      else if (text.Equals("2.0"))
      {
        // When UseSsl is true, a JWT assertion built from the settings is sent and the Prefix
        // grant type is not set.
        lightClient.UseJwtBearer(lightOAuth.UseSsl());
        if (lightOAuth.UseSsl())
          lightClient.Assertion(JwtBuilder.BuildAssertion(lightOAuth));
        else
          lightClient.SetGrantType(StringHelper.DefaultIfEmpty(lightOAuth.Prefix(), ""));
      }
      OAuthUtility.AddExtraParameters(lightOAuth, lightClient);
      string fO = lightOAuth.Format();
      // A non-empty Format value becomes a form-encoded POST body. An empty one leaves the body
      // unset.
      if (!StringHelper.IsNullOrEmpty(fO))
      {
        lightClient.PostBody(fO);
        lightClient.PostContentType("application/x-www-form-urlencoded");
      }
      try
      {
        flag = true;
        // The Company value is matched against two exact strings. "shouldEncryptSecret" sets
        // encryptSecret and "useBasicAuthToGetToken" sets tokenWithBasicAuth. Since one value is
        // compared, at most one flag becomes true, and any other value leaves both false.
        string scope = lightOAuth.Company();
        bool encryptSecret = false;
        bool tokenWithBasicAuth = false;
        if (!StringHelper.IsNullOrEmpty(scope))
        {
          if (scope.Equals("shouldEncryptSecret"))
            encryptSecret = true;
          if (scope.Equals("useBasicAuthToGetToken"))
            tokenWithBasicAuth = true;
        }
        lightClient.ConsumerSecret(lightOAuth.ResponseBody());
        lightClient.RequestToken(!StringHelper.IsNullOrEmpty(lightOAuth.RedirectUrl()) ? lightOAuth.RedirectUrl() : "");
        lightClient.ConsumerKey(lightOAuth.SubjectName());
        lightClient.RequestTokenSecret(lightOAuth.Sender());
        // Header, extra and form parameters from the settings are all passed along with the
        // verifier and refresh token.
        lightClient.RequestAccessToken(lightOAuth.AccessTokenUrl(), lightOAuth.Verifier(), lightOAuth.OAuthRefreshToken(), encryptSecret, tokenWithBasicAuth, lightOAuth.HeaderParameters(), lightOAuth.ExtraParameters(), lightOAuth.FormParameters());
        flag = false;
        // The settings object is updated before the context, so nested callers read the new token
        // from it.
        lightOAuth.AccessToken(lightClient.AccessToken());
        lightOAuth.SecretKey(lightClient.TokenSecret());
        if (!nested && context != null)
        {
          context.SetProperty("token", lightClient.AccessToken());
          context.SetProperty("token_secret", lightClient.TokenSecret());
        }
      }
      finally
      {
        lightOAuth.ErrorDetail(lightClient.LastRequestUrl());
        if (context != null)
        {
          for (int index = 0; index < lightClient.ParameterCount(); ++index)
          {
            string lower = lightClient.ParameterName(index).ToLower();
            // Unlike RequestAccessToken, this also skips access_token, because the token is
            // already stored above.
            if (!lower.Equals("oauth_token") && !lower.Equals("oauth_token_secret") && !lower.Equals("access_token"))
            {
              // Nested calls add the raw names, with no "param:" prefix, into the existing
              // ExtraParameters map rather than a new one.
              if (!nested)
                context.SetProperty("param:" + lightClient.ParameterName(index), lightClient.ParameterValue(index));
              else
                lightOAuth.ExtraParameters().Put(lightClient.ParameterName(index), lightClient.ParameterValue(index));
            }
          }
          if (flag && !nested)
            context.SetStatus("ERROR", "");
        }
      }
      // Only top-level calls with a context commit it.
      if (nested || context == null)
        return;
      context.Commit();
    }

    /// <summary>
    /// Returns an authorization value for a call that uses the stored access token, from
    /// BuildAuthorization(key, value). The request is built from Settings() rather than a context.
    /// Any exception from setting the POST body is wrapped in OperationNotFoundException.
    /// </summary>
    public static string BuildSignedRequest(OAuthSettings lightOAuth, string key, string value)
    {
      OAuthRequest lightClient = new OAuthRequest(lightOAuth.Settings());
      lightClient.ClientId(lightOAuth.ClientId());
      lightClient.ClientSecret(lightOAuth.ClientSecret());
      lightClient.SignatureMethod(lightOAuth.StartIndex());
      lightClient.CallbackUrl(lightOAuth.CallbackUrl());
      lightClient.PostContentType(lightOAuth.SessionId());
      lightClient.OAuthVersion(lightOAuth.OAuthVersion());
      lightClient.Scope(lightOAuth.Company());
      lightClient.LogFile(lightOAuth.LogFile());
      lightClient.Verbosity(lightOAuth.Verbosity());
      lightClient.SigningKey(lightOAuth.CertificateData());
      OAuthUtility.ApplySettings(lightClient, lightOAuth);
      try
      {
        lightClient.PostBody(lightOAuth.Format());
      }
      catch (System.Exception ex)
      {
        throw new OperationNotFoundException(ex);
      }
      lightClient.AccessToken(lightOAuth.AccessToken());
      lightClient.TokenSecret(lightOAuth.SecretKey());
      return lightClient.BuildAuthorization(key, value);
    }

    /// <summary>
    /// Prefix is compared to "password" case-insensitively and wins over grantMode. For example,
    /// Prefix "Password" with grantMode 1 runs the password grant. grantMode 1 runs the browser
    /// flow, and any other value runs the direct exchange.
    /// </summary>
    public static void Authorize(OAuthSettings lightOAuth, IRequestContext context, bool nested, int grantMode)
    {
      if (lightOAuth.Prefix().ToLower().Equals("password"))
        OAuthUtility.AuthorizeWithPassword(lightOAuth, context, nested);
      else if (grantMode == 1)
        OAuthUtility.AuthorizeWithBrowser(lightOAuth, context, nested);
      else
        OAuthUtility.ExchangeToken(lightOAuth, context, nested);
    }

    /// <summary>
    /// Percent-encodes the UTF-8 bytes of value, keeping only letters, digits and "-_.~". Each byte
    /// is cast to a char, so every byte from 0x80 upward falls outside the set and is encoded. For
    /// example, "a b" gives "a%20b", and "é" (bytes C3 A9) gives "%C3%A9", with uppercase hex from
    /// "X2".
    /// </summary>
    public static string UrlEncode(string value)
    {
      byte[] bytes = System.Text.Encoding.UTF8.GetBytes(value);
      SchemaXmlBuilder builder = new SchemaXmlBuilder();
      for (int index = 0; index < bytes.Length; ++index)
      {
        byte num = bytes[index];
        char ch = (char)num;
        if ("abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789-_.~".IndexOf(ch) >= 0)
          builder.Append(ch);
        else
          builder.Append("%" + num.ToString("X2"));
      }
      return builder.ToString();
    }

    /// <summary>
    /// Copies connection values from the settings onto named request settings, one getter per key.
    /// </summary>
    private static void ApplySettings(OAuthRequest lightClient, OAuthSettings lightOAuth)
    {
      lightClient.SetSetting("SSLCert", lightOAuth.CompanyUrl());
      lightClient.SetSetting("firewall_server", lightOAuth.LoginUrl());
      lightClient.SetSetting("firewall_type", lightOAuth.Timestamp());
      lightClient.SetSetting("firewall_user", lightOAuth.ProfileName());
      lightClient.SetSetting("firewall_password", lightOAuth.ServiceName());
      lightClient.SetSetting("firewall_port", lightOAuth.ReplyTo());
      lightClient.SetSetting("proxy_auto", lightOAuth.Locale());
      lightClient.SetSetting("proxy_authscheme", lightOAuth.Tenant());
      lightClient.SetSetting("proxy_ssltype", lightOAuth.Region());
      lightClient.SetSetting("proxy_server", lightOAuth.ApplicationName());
      lightClient.SetSetting("proxy_user", lightOAuth.DisplayName());
      lightClient.SetSetting("proxy_password", lightOAuth.Version());
      lightClient.SetSetting("proxy_port", lightOAuth.Audience());
      lightClient.SetSetting("recordtofile", lightOAuth.Issuer());
    }

    /// <summary>
    /// Direct token exchange with no browser step.
    /// </summary>
    private static void ExchangeToken(OAuthSettings lightOAuth, IRequestContext context, bool nested)
    {
      OAuthUtility.ExecuteTokenRequest(lightOAuth, context, nested);
    }

    /// <summary>
    /// When no verifier is set, starts a callback listener, opens the authorization URL in a
    /// browser and waits until the listener is no longer busy or RequestTimeout passes. Then it
    /// exchanges the code unless the 2.0 grant is "implicit" or "unknown".
    /// </summary>
    private static void AuthorizeWithBrowser(OAuthSettings lightOAuth, IRequestContext context, bool nested)
    {
      // Starts true when a verifier already exists, so the listener steps are skipped and the
      // exchange runs at once.
      bool flag = true;
      if (StringHelper.IsNullOrEmpty(lightOAuth.Verifier()))
      {
        flag = false;
        bool hostedLogin = StringHelper.ToBoolean(context.GetProperty("IsEvdeFenOAuth"), false);
        OAuthCallbackListener searchServer = new OAuthCallbackListener(lightOAuth);
        // A non-empty OEMOAuthSuccess context property is unescaped and used in place of the
        // generated success page. OEMOAuthFailure works the same way below.
        if (!StringHelper.IsNullOrEmpty(context.GetProperty("OEMOAuthSuccess")))
          searchServer.SetSuccessPage(StringHelper.Unescape(context.GetProperty("OEMOAuthSuccess")));
        else
          searchServer.SetSuccessPage(BuildStatusPage(lightOAuth.AuthSuccessMessage(), hostedLogin, "You may now close this window."));
        if (!StringHelper.IsNullOrEmpty(context.GetProperty("OEMOAuthFailure")))
          searchServer.SetErrorPage(StringHelper.Unescape(context.GetProperty("OEMOAuthFailure")));
        else
          searchServer.SetErrorPage(BuildStatusPage(lightOAuth.AuthFailureMessage(), hostedLogin, "Please check your user and connection details and try again.<br>If issues persist, please contact support@vendor.example.<br><br>You may now close this window."));
        string callbackUrl;
        if (StringHelper.IsNullOrEmpty(callbackUrl = lightOAuth.CallbackUrl()))
        {
          if (!searchServer.IsListening())
            searchServer.StartListening();
          callbackUrl = "http://127.0.0.1:" + searchServer.GetTimeout() + "/";
        }
        else
        {
          // An https callback sets the queue length to 1 and passes CompanyUrl to
          // ConfigureSecurity before listening.
          if (callbackUrl.StartsWith("https://"))
          {
            searchServer.SetQueueLength(1);
            searchServer.ConfigureSecurity(lightOAuth.CompanyUrl());
          }
          int num1 = callbackUrl.IndexOf("://");
          int num2 = callbackUrl.IndexOf(":", num1 == -1 ? 0 : num1 + 3);
          int num3 = callbackUrl.IndexOf("/", num1 == -1 ? 0 : num1 + 3);
          // The scheme check comes after the searches. When num1 is -1 those searches started at
          // 0, but their results are dropped by the throw.
          if (num1 == -1)
            throw OAuthMessages.CreateException("OAuthException", "Invalid CallbackURL '{0}'. Protocol scheme must be specified.", new object[] { callbackUrl });
          string s;
          if (num2 == -1)
            s = num3 != -1 ? StringHelper2.Substring(callbackUrl, num1 + 3, num3) : StringHelper2.Substring(callbackUrl, num1 + 3);
          else
            s = StringHelper2.Substring(callbackUrl, num1 + 3, num2);
          searchServer.SetPrefix(s);
          if (num2 != -1)
          {
            // The port text is parsed with default 0. A zero or unparseable value keeps the
            // listener's own value and leaves callbackUrl unchanged.
            int num4 = StringHelper.ToInt32(StringHelper2.Substring(callbackUrl, num2 + 1, num3 == -1 ? callbackUrl.Length : num3), 0);
            if (num4 != 0)
              searchServer.SetTimeout(num4);
            if (!searchServer.IsListening())
              searchServer.StartListening();
          }
          else
          {
            if (!searchServer.IsListening())
              searchServer.StartListening();
            if (num3 != -1)
            {
              string str1 = StringHelper2.Substring(callbackUrl, 0, num3);
              string str2 = StringHelper2.Substring(callbackUrl, num3);
              callbackUrl = str1 + ":" + searchServer.GetTimeout() + str2;
            }
            else
              callbackUrl = callbackUrl + ":" + searchServer.GetTimeout() + "/";
          }
        }
        if (!StringHelper.IsNullOrEmpty(lightOAuth.LogFile()))
          LogWriter.Get(lightOAuth.LogFile()).Log(3, "[OAuth] Listening on: " + searchServer.GetPrefix() + ":" + searchServer.GetTimeout());
        // Stored so that RequestAccessToken sends the rewritten callback, unless ClientKey is set.
        lightOAuth.CallbackUrl(callbackUrl);
        string url;
        string oauthBrowserCommand;
        try
        {
          // Called as nested, so the request token and parameters stay on the settings and the
          // context is not committed.
          url = OAuthUtility.RequestAccessToken(lightOAuth, context, true);
          // A non-empty Signature value is used as the browser command. Otherwise the platform
          // default is used, and an empty command skips opening the browser.
          oauthBrowserCommand = !StringHelper.IsNullOrEmpty(lightOAuth.Signature()) ? lightOAuth.Signature() : OAuthUtility.GetDefaultBrowserCommand();
          if (!StringHelper.IsNullOrEmpty(oauthBrowserCommand))
            OAuthUtility.OpenBrowser(oauthBrowserCommand, url);
        }
        catch
        {
          // Stops the listener on any failure before rethrowing, so it does not keep listening
          // after the flow has failed.
          searchServer.StopListening();
          throw;
        }
        if (!StringHelper.IsNullOrEmpty(lightOAuth.LogFile()))
        {
          LogWriter.Get(lightOAuth.LogFile()).Log(3, "[OAuth] Browser Command: " + oauthBrowserCommand);
          LogWriter.Get(lightOAuth.LogFile()).Log(3, "[OAuth] Browser URL: " + url);
        }
        if (searchServer.IsListening())
        {
          // The deadline is now plus RequestTimeout. The loop calls Reset while the listener is
          // busy and ends once CompareDates of now against the deadline returns 1.
          System.DateTime dateTime = StringHelper.AddInterval(StringHelper.Now(), lightOAuth.RequestTimeout());
          bool flag2 = false;
          while (searchServer.IsBusy() && !flag2)
          {
            searchServer.Reset();
            flag2 = StringHelper.CompareDates(StringHelper.Now(), dateTime) == 1;
          }
          searchServer.StopListening();
          // The listener is stopped before the timeout check, so a timeout does not leave it
          // running.
          flag = searchServer.HasResponded();
          if (flag2)
            throw OAuthMessages.CreateException("OAuthException", "Timeout. Please try again.", new object[0]);
        }
        else
          throw OAuthMessages.CreateException("OAuthException", "The verifier property must be set before calling this method.", new object[0]);
      }
      // Reached directly when a verifier was already set, since flag stayed true.
      if (!flag)
        throw OAuthMessages.CreateException("OAuthException", "Failed to retrieve OAuth token information.", new object[0]);
      // Replaces ExtraParameters with the context properties that match "param:*".
      lightOAuth.ExtraParameters(StringHelper.SelectByPattern(context.GetProperties(), "param:*"));
      // A 2.0 flow with Prefix "implicit" or "unknown" stops after the browser step, with no token
      // exchange.
      if (lightOAuth.OAuthVersion().Equals("2.0") && (lightOAuth.Prefix().Equals("implicit") || lightOAuth.Prefix().Equals("unknown")))
        return;
      OAuthUtility.ExecuteTokenRequest(lightOAuth, context, nested);
    }

    /// <summary>
    /// Realm and Endpoint must be non-empty. The error text calls them User and Password. The
    /// version is forced to "2.0" whatever the settings say. Every response parameter replaces
    /// ExtraParameters, and expires_in and refresh_token are also copied to their own settings.
    /// </summary>
    private static void AuthorizeWithPassword(OAuthSettings lightOAuth, IRequestContext context, bool nested)
    {
      if (StringHelper.IsNullOrEmpty(lightOAuth.Realm()) || StringHelper.IsNullOrEmpty(lightOAuth.Endpoint()))
        throw new OperationNotFoundException("The User and Password are required for the Password grant type.");
      OAuthRequest lightClient = new OAuthRequest(context);
      lightClient.OAuthVersion("2.0");
      lightClient.HideRequestFromLogFile(lightOAuth.HasMoreRows());
      OAuthUtility.ApplySettings(lightClient, lightOAuth);
      lightClient.RequestTokenByPassword(lightOAuth.AccessTokenUrl(), lightOAuth.Realm(), lightOAuth.Endpoint(), lightOAuth.Password(), lightOAuth.ExtraParameters());
      lightOAuth.ErrorDetail(lightClient.LastRequestUrl());
      ProviderParameter parameters = new ProviderParameter();
      foreach (NameValueEntry entry in lightClient.Parameters())
        parameters.Put(entry.GetName(), entry.GetValue());
      lightOAuth.ExtraParameters(parameters);
      lightOAuth.AccessToken(lightClient.AccessToken());
      lightOAuth.SecretKey(lightClient.TokenSecret());
      if (parameters.ContainsKey("expires_in"))
        lightOAuth.RetryLimit(StringHelper.ToInt32((string) parameters.Get("expires_in"), -1));
      if (!parameters.ContainsKey("refresh_token"))
        return;
      lightOAuth.OAuthRefreshToken((string) parameters.Get("refresh_token"));
    }

    private static string GetDefaultBrowserCommand()
    {
      // The lowercased PlatformID name picks the command. "win32nt" contains "win" and gives
      // "cmd.exe /C start", a name containing "mac" gives "open", and anything else such as "unix"
      // gives "xdg-open".
      string lower = Environment.OSVersion.Platform.ToString().ToLower();
      return lower.IndexOf("win") >= 0 ? "cmd.exe /C start" : (lower.IndexOf("mac") >= 0 ? "open" : "xdg-open");
    }

    /// <summary>
    /// Splits at the first space. The text before it is the program and the rest, leading space
    /// included, is the arguments. For example, "cmd.exe /C start" plus a URL runs "cmd.exe" with "
    /// /C start &lt;url&gt;".
    /// </summary>
    private static void OpenBrowser(string command, string url)
    {
      string lower = Environment.OSVersion.Platform.ToString().ToLower();
      try
      {
        // Escapes cmd metacharacters with a caret. "^" is doubled first so the carets added
        // afterwards are not escaped again.
        if (lower.IndexOf("win") >= 0)
          url = url.Replace("^", "^^").Replace("&", "^&").Replace("|", "^|").Replace("<", "^<").Replace(">", "^>");
        command = command + " " + url;
        url = command.Substring(command.IndexOf(' '));
        command = command.Substring(0, command.IndexOf(' '));
        System.Diagnostics.Process.Start(command, url);
      }
      catch (System.Exception ex)
      {
        // Failures are rethrown as CacheException, with the command text appended to the message.
        throw new CacheException("", ex.Message + " - " + command, ex);
      }
    }

    /// <summary>
    /// Does nothing for a null or empty map. Otherwise each key and its string value is set as a
    /// request parameter.
    /// </summary>
    private static void AddExtraParameters(OAuthSettings lightOAuth, OAuthRequest lightClient)
    {
      ProviderParameter extraParameters = lightOAuth.ExtraParameters();
      if (extraParameters == null || extraParameters.Size() <= 0)
        return;
      KeyIterator keys = extraParameters.GetKeys();
      while (keys.MoveNext())
      {
        string key = (string) keys.Current();
        lightClient.SetParameter(key, (string) extraParameters.Get(key));
      }
    }

    /// <summary>
    /// Builds the HTML page the listener shows. The title and message are inserted as they are, so
    /// they may carry markup such as the "&lt;br&gt;" in the failure text. When hostedLogin is
    /// true, a linked header logo and a footer line are added.
    /// </summary>
    private static string BuildStatusPage(string title, bool hostedLogin, string message)
    {
      SchemaXmlBuilder builder = new SchemaXmlBuilder();
      builder.Append("");
      builder.Append("<head>\n");
      builder.Append("\t<title>OAuth status</title>\n");
      builder.Append("</head>\n");
      builder.Append("\n");
      builder.Append("<body style='margin: 0px; padding: 0px;'>\n");
      builder.Append("  <table style=\n");
      builder.Append("  'background-image: background-repeat: repeat-x; height:100%;' bgcolor=\"whitesmoke\"  width=\"100%\" summary=''>\n");
      builder.Append("    <tr>\n");
      builder.Append("      <td align='center' valign=top>\n");
      builder.Append("");
      builder.Append("        <table width='700' border='0' cellpadding='0' cellspacing='0' style=\n");
      builder.Append("        'border:1px solid gainsboro;' summary=''>\n");
      builder.Append("          <tr>\n");
      builder.Append("            <td valign='top' align='center' colspan=\"3\" bgcolor=\"white\">\n");
      builder.Append("              <table width='100%' border='0' cellspacing='0' cellpadding='0' summary='' style='height:62px;'>\n");
      builder.Append("                <tr>\n");
      builder.Append("                  <td align='left' valign='middle' bgcolor='#FFFFFF' style=\n");
      builder.Append("                  'color: #e3e3e3; font-family: Helvetica, sans-serif; font-size: 12px; letter-spacing: 0px; padding-left: 20px;'>\n");
      builder.Append("");
      builder.Append("\n");
      builder.Append("                  <td align='right' valign='middle' bgcolor='#FFFFFF' style=\n");
      if (hostedLogin)
      {
        builder.Append("                  \"color: #00A0FF; font-family: 'Segoe UI', Helvetica, Verdana, sans-serif!important; \n");
        builder.Append("\t\t\t\t  height:62px;\">\n");
        builder.Append("                  <a href='http://www.vendor.example' style='color: #3185c4;text-decoration: none;' target=\n");
        builder.Append("                  \"_blank\">\n");
        builder.Append("\t\t\t\t  \n");
        builder.Append("\t\t\t\t  <svg  version=\"1.0\" id=\"Layer_1\" xmlns=\"&ns_svg;\" xmlns:xlink=\"&ns_xlink;\" width=\"99\" height=\"22\" viewBox=\"0 0 1669 388\"\n");
        builder.Append("\t\t\t\t\t\t overflow=\"visible\" enable-background=\"new 0 0 1669 388\" xml:space=\"preserve\">\n");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("");
        builder.Append("\t\t\t\t  \n");
        builder.Append("");
        builder.Append("\t\t\t\t  \n");
      }
      builder.Append("");
      builder.Append("");
      builder.Append("              </table>\n");
      builder.Append("");
      builder.Append("");
      builder.Append("\n");
      builder.Append("          <tr>\n");
      builder.Append("            <td valign='top' align='center' style=\n");
      builder.Append("            'border-top:1px solid gainsboro; padding:0px;' bgcolor=\"white\">\n");
      builder.Append("\n");
      builder.Append("\n");
      builder.Append("\n");
      builder.Append("<table style='background-color:#00A0FF; border-top: solid 1px gainsboro; border-bottom: solid 1px gainsboro; width:100%;'>\n");
      builder.Append("<tr>\n");
      builder.Append("\t<td width=10%></td>\n");
      builder.Append("\t<td width=80%>\n");
      builder.Append("\t<center>\n");
      builder.Append("");
      builder.Append("\t<p style=\"padding: 0px; margin: 0px; color:white; font-size: 28px; letter-spacing: -0px; font-family: 'Segoe UI', Helvetica, Verdana, sans-serif!important; \">\n");
      builder.Append("       " + title + "\n");
      builder.Append("\t</p>\n");
      builder.Append("\t<div style='border-bottom:1px solid black;margin:10px 0;'></div>\n");
      builder.Append("\t<br>\n");
      builder.Append("\t<p style=\"font-size: 16px; line-height:1.5em; margin-bottom:1em; font-family: 'Segoe UI', Helvetica, Verdana, sans-serif!important; color:white;\">\n");
      builder.Append("\t\t" + message + "\n");
      builder.Append("\t</p>\n");
      builder.Append("\t<br>\t\t\t\n");
      builder.Append("\t</center>\n");
      builder.Append("");
      builder.Append("");
      builder.Append("\t<td width=10%></td>\n");
      builder.Append("");
      builder.Append("</table>\n");
      builder.Append("");
      builder.Append("");
      builder.Append("        </table>\n");
      builder.Append("\n");
      builder.Append("        <table width=\"670\" border=\"0\" cellspacing=\"0\" cellpadding=\"0\" summary=''>\n");
      builder.Append("          <tr>\n");
      builder.Append("            <td width=\"615\" height=\"5\" style='padding-top:10px;'><span style=\n");
      builder.Append("            \"font-family: 'Segoe UI', Arial, Verdana, Tahoma; font-size: 16px; color: black; line-height: 18px; font-size: 7pt;\">\n");
      if (hostedLogin)
        builder.Append("            Copyright &copy; 2017 Example Vendor Corp.</span><br />\n");
      builder.Append("");
      builder.Append("");
      builder.Append("");
      builder.Append("");
      builder.Append("");
      builder.Append("");
      builder.Append("");
      builder.Append("");
      builder.Append("");
      builder.Append("        </table>\n");
      builder.Append("");
      builder.Append("");
      builder.Append("  </table>\n");
      builder.Append("</body>\n");
      builder.Append("");
      return builder.ToString();
    }
  }
}
