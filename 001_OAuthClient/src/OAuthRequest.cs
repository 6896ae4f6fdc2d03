/*
 * Builds, signs and sends OAuth 1.0 and 2.0 token requests, and reads their responses back.
 * OAuthRequest keeps credentials, tokens and one parameter list. The public request methods fill
 * that list and configure an HttpSession. SendRequest then adds a signed OAuth 1.0 header where
 * needed, built by BuildOAuthHeader from BuildSignatureBaseString and HmacHelper, and posts.
 * ParseResponse replaces the list with the response fields and copies any returned tokens into the
 * token fields. BuildAuthorization and BuildAuthorizationUrl produce strings from the same state
 * without sending, and NoOpRequestHandler is the listener given to every session.
 */
using System;
using System.Data;
using System.IO;
using System.Text;

using System.Security.Cryptography;

namespace OAuthClient
{
  /// <summary>
  /// Holds one client's credentials, tokens and settings across calls, so values left by one
  /// method, such as tokens from a response or parameters added while building, are seen by the
  /// next.
  /// </summary>
  internal class OAuthRequest
  {
    private string              f_callback        = "";
    private string              f_clientId        = "";
    private string              f_clientSecret    = "";
    private bool                f_includeClientCredentials;
    /// <summary>
    /// Single list for both directions: entries whose IsSecret() is true are sent as request
    /// parameters, while ParseResponse clears the list and refills it with response fields flagged
    /// false, so outgoing parameters do not survive a completed request.
    /// </summary>
    private StringList          f_extraParams     = new StringList();
    /// <summary>
    /// 0 selects HMAC-SHA1, 1 RSA-SHA1 and 2 PLAINTEXT, as mapped by SignatureMethod(); other
    /// values make that getter throw.
    /// </summary>
    private int                 f_sigMethod       = 0;
    private string              f_token           = "";
    private string              f_tokenSecret     = "";
    /// <summary>
    /// 1 for OAuth 1.0 and 2 for 2.0; every branch below tests for exactly these two values.
    /// </summary>
    private int                 f_version         = 1;
    private bool                f_useJwtBearer    = false;
    private int                 f_tokenLocation   = 0;
    /// <summary>
    /// Grant codes as set by SetGrantType: 0 code, 1 password, 2 implicit, 3 client, 4 refresh, 5
    /// web_server; RequestAccessToken also forces 3 when Basic authentication is used.
    /// </summary>
    private int                 f_grantType       = 0;
    private int                 f_authScheme      = 0;
    private QueryStringParser   m_JSON;
    private ResultRow           m_log;
    private ValueMap            m_xml;
    private string              m_assertion;
    /// <summary>
    /// Holds the response text read after each send, which LastRequestUrl returns.
    /// </summary>
    private string              m_body;
    /// <summary>
    /// When set, these bytes are emitted as the RSA-SHA1 signature in place of a computed one.
    /// </summary>
    private byte[]              m_key;
    private string              m_consumerKey;
    private string              m_consumerSecret;
    /// <summary>
    /// Raw request body; RequestAccessToken puts it on the session, and with a form-urlencoded
    /// content type its pairs also join the signature base string.
    /// </summary>
    private string              m_postBody;
    private string              m_requestToken;
    private string              m_requestTokenSecret;
    private string              m_requestType;
    private string              m_scope;

    /// <summary>
    /// Without a context m_log stays null, so the logging setters do nothing and each HttpSession
    /// receives a null log; Reset runs last to put settings at their defaults.
    /// </summary>
    public OAuthRequest(IRequestContext context)
    {
      m_JSON            = new QueryStringParser();
      m_xml = new ValueMap();

      if (context != null)
      {
        m_log = context.ng();
        StringHelper.Dv(context.nf(), m_log, false);
      }

      Reset();
    }

    /// <summary>
    /// Ignored when no context was supplied; unlike LogFile and the other logging setters,
    /// exceptions from SetValue are not caught here.
    /// </summary>
    public void SetSetting(string name, string value)
    {
      if (m_log != null)
      {
        m_log.SetValue(name, value);
      }
    }

    public string ClientId()
    {
      string  clientId = f_clientId;
      return  clientId;
    }

    public void ClientId(string clientId)
    {
      f_clientId = clientId;
    }

    public string ClientSecret()
    {
      string  clientSecret = f_clientSecret;
      return  clientSecret;
    }

    public void ClientSecret(string clientSecret)
    {
      f_clientSecret = clientSecret;
    }

    public StringList Parameters()
    {
      StringList  parameters = f_extraParams;
      return  parameters;
    }

    /// <summary>
    /// Counts every entry, outgoing and parsed alike; after a request it reflects only the fields
    /// of the parsed response.
    /// </summary>
    public int ParameterCount()
    {
      int  count = f_extraParams.Count;
      return  count;
    }

    public string ParameterName(int index)
    {
      string  name = ((NameValueEntry)f_extraParams[index]).GetName();
      return  name;
    }

    public string ParameterValue(int index)
    {
      string  value = ((NameValueEntry)f_extraParams[index]).GetValue();
      return  value;
    }

    /// <summary>
    /// Returns m_body, which holds the response text saved after the most recent send, not a URL.
    /// </summary>
    public string LastRequestUrl()
    {
      string  body = m_body;
      return  body;
    }

    public string SignatureMethod()
    {
      string  method;

      switch (f_sigMethod)
      {
        case 0:
          method = "HMAC-SHA1";
          break;

        case 1:
          method = "RSA-SHA1";
          break;

        case 2:
          method = "PLAINTEXT";
          break;

        default:
          throw new OperationNotFoundException(OAuthMessages.Format("Unknown signature method.", new object[0]));
      }

      return  method;
    }

    /// <summary>
    /// Any integer is accepted; an out-of-range value fails only later, when SignatureMethod() is
    /// read while building the OAuth header.
    /// </summary>
    public void SignatureMethod(int method)
    {
      f_sigMethod = method;
    }

    public byte[] SigningKey()
    {
      byte[] key = m_key;
      return  key;
    }

    public void SigningKey(byte[] key)
    {
      m_key = key;
    }

    public string ConsumerSecret()
    {
      string  consumerSecret = m_consumerSecret;
      return  consumerSecret;
    }

    public void ConsumerSecret(string consumerSecret)
    {
      m_consumerSecret = consumerSecret;
    }

    public string ConsumerKey()
    {
      string  consumerKey = m_consumerKey;
      return  consumerKey;
    }

    public void ConsumerKey(string consumerKey)
    {
      m_consumerKey = consumerKey;
    }

    public string RequestToken()
    {
      string  requestToken = m_requestToken;
      return  requestToken;
    }

    public void RequestToken(string requestToken)
    {
      m_requestToken = requestToken;
    }

    public string RequestTokenSecret()
    {
      string  requestTokenSecret = m_requestTokenSecret;
      return  requestTokenSecret;
    }

    public void RequestTokenSecret(string requestTokenSecret)
    {
      m_requestTokenSecret = requestTokenSecret;
    }

    public string AccessToken()
    {
      string  token = f_token;
      return  token;
    }

    public void AccessToken(string token)
    {
      f_token = token;
    }

    public string TokenSecret()
    {
      string  tokenSecret = f_tokenSecret;
      return  tokenSecret;
    }

    public void TokenSecret(string tokenSecret)
    {
      f_tokenSecret = tokenSecret;
    }

    public string OAuthVersion()
    {
      string  version = f_version == 1 ? "1.0" : "2.0";
      return  version;
    }

    /// <summary>
    /// Only the first character matters: "1.0" gives 1, while "2.0", "3" or "" give 2; a null
    /// version throws because StartsWith is called on it.
    /// </summary>
    public void OAuthVersion(string version)
    {
      f_version = version.StartsWith("1") ? 1 : 2;
    }

    public void UseJwtBearer(bool useJwtBearer)
    {
      f_useJwtBearer = useJwtBearer;
    }

    public void Assertion(string assertion)
    {
      m_assertion = assertion;
    }

    public void CallbackUrl(string callback)
    {
      f_callback = callback;
    }

    /// <summary>
    /// Matching is case-insensitive because the name is lowercased first; an unrecognized name
    /// leaves the current grant type unchanged, and a null name throws.
    /// </summary>
    public void SetGrantType(string grantType)
    {
      grantType = grantType.ToLower();

      if (grantType.Equals("code"))
      {
        f_grantType = 0;
      }
      else
      {
        if (grantType.Equals("implicit"))
        {
          f_grantType = 2;
        }
        else
        {
          if (grantType.Equals("password"))
          {
            f_grantType = 1;
          }
          else
          {
            if (grantType.Equals("client"))
            {
              f_grantType = 3;
            }
            else
            {
              if (grantType.Equals("refresh"))
              {
                f_grantType = 4;
              }
              else
              {
                if (grantType.Equals("web_server"))
                {
                  f_grantType = 5;
                }
              }
            }
          }
        }
      }
    }

    public void Scope(string scope)
    {
      m_scope = scope;
    }

    /// <summary>
    /// Logging settings are best effort: any exception from the log object is swallowed.
    /// </summary>
    public void LogFile(string logFile)
    {
      try
      {
        if (m_log != null)
        {
          m_log.SetValue("logfile", logFile);
        }
      }
      catch (Exception )
      {
      }
    }

    public void Verbosity(string verbosity)
    {
      try
      {
        if (m_log != null)
        {
          m_log.SetValue("verbosity", verbosity);
        }
      }
      catch (Exception )
      {
      }
    }

    public void HideRequestFromLogFile(bool hide)
    {
      try
      {
        if (m_log != null)
        {
          m_log.SetValue("hiderequestfromlogfile", hide ? "true" : "false");
        }
      }
      catch (Exception )
      {
      }
    }

    /// <summary>
    /// Whole seconds since the Unix epoch, truncated by the cast; 90.9 seconds after it would give
    /// 90.
    /// </summary>
    public long GetUnixTimestamp()
    {
      long  timestamp = (long)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds;
      return  timestamp;
    }

    /// <summary>
    /// Lets callers see exactly what would be signed; the result depends on the current parameter
    /// list and post body.
    /// </summary>
    public string GetSignatureBaseString(string method, string url)
    {
      string  baseString = BuildSignatureBaseString(method, url);
      return  baseString;
    }

    /// <summary>
    /// Restores defaults for these fields only; consumer key and secret, request token values,
    /// signing key, JWT settings, scope and post body keep their values.
    /// </summary>
    private void Reset()
    {
      f_callback        = "";
      f_clientId        = "";
      f_clientSecret    = "";
      f_extraParams.Clear();
      f_sigMethod       = 0;
      f_token           = "";
      f_tokenSecret     = "";
      f_version         = 1;
      f_tokenLocation   = 0;
      f_grantType       = 0;
      f_authScheme      = 0;
    }

    /// <summary>
    /// Returns the index of the first entry with the given IsSecret flag and name, or -1; the key
    /// is lowercased and then compared exactly against the stored names.
    /// </summary>
    private int FindParameter(string key, bool isSecret)
    {
      key = key.ToLower();
      int index = 0;
      while (index < f_extraParams.Count)
      {
        NameValueEntry  entry = (NameValueEntry)f_extraParams[index];
        if (entry.IsSecret() == isSecret && entry.GetName().Equals(key))
        {
          return  index;
        }

        index = index+1;
      }

      return  -1;
    }

    /// <summary>
    /// Empty values, as judged by StringHelper.IsNullOrEmpty, are never added. An existing entry of the same
    /// name is kept, which lets caller-set values win.
    /// </summary>
    private void AddParameterIfMissing(string name, string value)
    {
      if (FindParameter(name, true) < 0 && !StringHelper.IsNullOrEmpty(value))
      {
        f_extraParams.Add(new NameValueEntry(name, value));
      }
    }

    /// <summary>
    /// In-place bubble sort by ordinal character code, so the order does not depend on culture;
    /// ["b=2", "a=1", "B=3"] becomes ["B=3", "a=1", "b=2"] because uppercase codes come first.
    /// </summary>
    private void SortStrings(StringList list)
    {
      int count = list.Count;
      for (int i = 0; i < count; i++)
      {
        for (int j = count-1; j > i; j--)
        {
          string  s1 = (string)list[j-1];
          string  s2 = (string)list[j];
          if (string.CompareOrdinal(s1, s2) > 0)
          {
            list[j-1] = s2;
            list[j] = s1;
          }
        }
      }
    }

    /// <summary>
    /// Appends every token to accu without clearing it, and a null token array adds nothing;
    /// callers clear the list themselves when reusing it.
    /// </summary>
    private void Split(string s, string delim, StringList accu)
    {
      string[] tokens = StringHelper.sM(s, delim);
      if (tokens != null)
      {
        for (int i = 0; i < tokens.Length; i = i+1)
        {
          accu.Add(tokens[i]);
        }
      }
    }

    private string BuildSignatureBaseString(string method, string url)
    {
      SchemaXmlBuilder  builder = new SchemaXmlBuilder();
      builder.Append(method.ToUpper());
      builder.Append('&');
      int  pos = url.IndexOf("://");
      if (pos < 0)
      {
        url = "http://"+url;
        pos = 4;
      }

      pos = pos+3;
      string  scheme = StringHelper2.Substring(url, 0, pos).ToLower();
      if (!scheme.Equals("http://") && !scheme.Equals("https://"))
      {
        throw OAuthMessages.CreateException("OAuthException", "Invalid URL.", new object[0]);
      }

      // Scheme, host and path are each encoded and appended back to back with no separator, so
      // together they form the encoded URL without its query.
      builder.Append(OAuthUtility.UrlEncode(scheme));
      url = StringHelper2.Substring(url, pos);
      pos = url.IndexOf('/');
      if (pos < 0)
      {
        pos = url.IndexOf('?');
      }

      if (pos < 0)
      {
        pos = url.Length;
      }

      string  host = StringHelper2.Substring(url, 0, pos).ToLower();
      if (host.Length <= 0)
      {
        throw OAuthMessages.CreateException("OAuthException", "Invalid URL.", new object[0]);
      }

      url = pos < url.Length ? StringHelper2.Substring(url, pos) : "";
      pos = host.IndexOf(':');
      // Only the scheme's default port is removed: "host:80" under http becomes "host", while
      // "host:8080", or "host:443" under http, stays as is.
      if (pos > 0)
      {
        if (scheme.Equals("http://") && StringHelper2.Substring(host, pos+1).Equals("80") || scheme.Equals("https://") &&
           StringHelper2.Substring(host, pos+1).Equals("443"))
        {
          host = StringHelper2.Substring(host, 0, pos);
        }
      }

      builder.Append(OAuthUtility.UrlEncode(host));
      string  query = "";
      if (url.Length > 0)
      {
        pos = url.IndexOf('?');
        if (pos < 0)
        {
          builder.Append(OAuthUtility.UrlEncode(url));
        }
        else
        {
          builder.Append(OAuthUtility.UrlEncode(StringHelper2.Substring(url, 0, pos)));
          query = StringHelper2.Substring(url, pos+1);
        }
      }

      builder.Append('&');
      StringList  pairs = new StringList();
      // Outgoing parameters have name and value encoded here, whereas query and post-body pairs
      // below are added exactly as they appear, without further encoding.
      for (int i = 0; i < f_extraParams.Count; i = i+1)
      {
        NameValueEntry  entry = (NameValueEntry)f_extraParams[i];
        if (!entry.IsSecret())
        {
          continue;
        }

        // realm and oauth_signature are left out of the base string but are still emitted by
        // BuildOAuthHeader.
        if (entry.GetName().Equals("realm") || entry.GetName().Equals("oauth_signature"))
        {
          continue;
        }

        pairs.Add(OAuthUtility.UrlEncode(entry.GetName())+"="+OAuthUtility.UrlEncode(entry.GetValue()));
      }

      // A post body counts only when the content type is form-urlencoded, compared
      // case-insensitively; its pairs are merged with the URL query.
      if (!StringHelper.IsNullOrEmpty(m_postBody) && !StringHelper.IsNullOrEmpty(m_requestType) && m_requestType.ToLower().Equals(
          "application/x-www-form-urlencoded"))
      {
        if (query.Length > 0)
        {
          query = query+"&";
        }

        query = query+m_postBody;
      }

      if (query.Length > 0)
      {
        StringList  items = new StringList();
        Split(query, "&", items);
        StringList  item = new StringList();
        // Each piece is split on '='; a piece yielding only a name becomes "name=", only the first
        // two parts are kept, and a piece yielding nothing is skipped.
        for (int i = 0; i < items.Count; i = i+1)
        {
          item.Clear();
          Split((string)items[i], "=", item);
          if (item.Count < 1)
          {
            continue;
          }

          pairs.Add((string)item[0]+"="+(item.Count < 2 ? "" : (string)item[1]));
        }
      }

      // With no parameters at all the base string ends with the bare '&' appended above.
      if (pairs.Count > 0)
      {
        SchemaXmlBuilder  joined = new SchemaXmlBuilder();
        SortStrings(pairs);
        for (int i = 0; i < pairs.Count; i = i+1)
        {
          // Each pair has '+' turned into "%20" before the joined text is encoded once more, so a
          // '+' from a form-encoded query is signed as an encoded space.
          joined.Append(StringHelper.Replace((string)pairs[i], "+", "%20"));
          if (i < pairs.Count-1)
          {
            joined.Append('&');
          }
        }

        builder.Append(OAuthUtility.UrlEncode(joined.ToString()));
      }

      string  baseString = builder.ToString();
      return  baseString;
    }

    /// <summary>
    /// Fills the oauth_* parameters, signs them and renders every outgoing parameter. location 0
    /// gives a header such as OAuth a="1",b="2"; location 1 gives query form a=1&amp;b=2; other
    /// values use the quoted form without the "OAuth " prefix. The last character, the trailing
    /// comma or '&amp;', is cut off.
    /// </summary>
    private string BuildOAuthHeader(string method, string url, int location)
    {
      // Timestamp, nonce and signature are renewed on every call. Other values already present
      // are kept.
      AddParameterIfMissing("oauth_token", f_token);
      // SignatureMethod() below is evaluated as an argument, so an unknown method throws even when
      // oauth_signature_method is already in the list.
      AddParameterIfMissing("oauth_version", OAuthVersion());
      AddParameterIfMissing("oauth_signature_method", SignatureMethod());
      AddParameterIfMissing("oauth_consumer_key", ClientId());
      SetParameter("oauth_timestamp", GetUnixTimestamp()+"");
      SetParameter("oauth_nonce", StringHelper.B());
      string  tokenSecret = TokenSecret();
      // The token secret has '+' replaced by "%2B" before URL decoding so a literal plus reaches
      // the decoder escaped; the result forms the second half of every signing key.
      string  encodedSecret = StringHelper.sP(StringHelper.UrlDecode(tokenSecret.Replace("+", "%2B")), true);
      // PLAINTEXT sends clientSecret&tokenSecret itself as the signature; it is percent-encoded
      // only when written out below.
      if (f_sigMethod == 2)
      {
        SetParameter("oauth_signature", ClientSecret()+"&"+encodedSecret);
      }
      else
      {
        // The base string is built after timestamp and nonce are set, so the fresh values are part
        // of what gets signed.
        byte[] data = StringHelper.my(BuildSignatureBaseString(method, url));
        if (f_sigMethod == 0)
        {
          // The HMAC key is the client secret, '&', then the processed token secret, as UTF-style
          // bytes from the same helper used for the base string.
          byte[] key = StringHelper.my(ClientSecret()+"&"+encodedSecret);
          try
          {
            SetParameter("oauth_signature", StringHelper.mc(HmacHelper.ComputeHmac(HashAlgorithm.Create("SHA1"), HmacHelper.NormalizeKey(
                HashAlgorithm.Create("SHA1"), key), data)));
          }
          catch (Exception )
          {
            // A failure anywhere in hashing, key normalization or encoding is reported as this
            // single cryptographic error.
            throw OAuthMessages.CreateException("OAuthException", "Cryptographic packages not available, unable to " +
              "compute HMAC.", new object[0]);
          }
        }
        else
        {
          if (f_sigMethod == 1)
          {
            // RSA-SHA1: a signature is produced for this base string only when no SigningKey has
            // been set.
            byte[] signature = m_key;
            if (signature == null)
            {
              SignatureBaseBuilder  signer = new SignatureBaseBuilder();
              signer.T(GetSignatureBaseString(method, url));
              signer.j(0);
              signer.U();
              signer.G(ConsumerSecret());
              signer.H(ConsumerKey());
              signer.y(RequestToken());
              signer.M(StringHelper.DefaultIfEmpty(RequestTokenSecret(), "*"));
              signer.s();
              signature = signer.d();
            }

            try
            {
              SetParameter("oauth_signature", StringHelper.mc(signature));
            }
            catch (Exception )
            {
              throw OAuthMessages.CreateException("OAuthException", "Unable to set the oauth signature.", new object[0]);
            }
          }
        }
      }

      SchemaXmlBuilder  header = new SchemaXmlBuilder();
      string separator = "=\"";
      string terminator = "\",";
      if (location == 0)
      {
        header.Append("OAuth ");
      }
      else
      {
        if (location == 1)
        {
          separator = "=";
          terminator = "&";
        }
      }

      // Only outgoing entries are written, realm and oauth_signature included, in list order
      // rather than the sorted order used for signing.
      for (int i = 0; i < f_extraParams.Count; i = i+1)
      {
        NameValueEntry  entry = (NameValueEntry)f_extraParams[i];
        if (!entry.IsSecret())
        {
          continue;
        }

        header.Append(entry.GetName());
        header.Append(separator);
        header.Append(OAuthUtility.UrlEncode(entry.GetValue()));
        header.Append(terminator);
      }

      string  result = StringHelper2.Substring(header, 0, header.Length()-1);
      return  result;
    }

    /// <summary>
    /// Version 1 requests always get an OAuth header signed for POST; version 2 relies on headers
    /// and body already placed on the session. Only CacheException is caught, so the response can
    /// still be parsed for tokens before that error is rethrown; other exceptions propagate
    /// unparsed.
    /// </summary>
    private void SendRequest(string url, HttpSession session)
    {
      CacheException error = null;
      try
      {
        if (f_version == 1)
        {
          session.SetAuthorization(BuildOAuthHeader("POST", url, 0));
        }

        session.PostToUrl(url);
      }
      catch (CacheException ex)
      {
        error = ex;
      }

      ParseResponse(error, session.ReadResponseText());
    }

    /// <summary>
    /// Strips one pair of surrounding double quotes from parsed JSON or XML values; other values,
    /// including null and empty, are returned as given.
    /// </summary>
    private string Unquote(string value)
    {
      string  result;
      if (!StringHelper.IsNullOrEmpty(value) && value.StartsWith("\"") && value.EndsWith("\""))
      {
        result = StringHelper2.Substring(value, 1, value.Length - 1);
      }
      else
      {
        result = value;
      }

      return  result;
    }

    private void ParseResponse(CacheException error, string response)
    {
      // A failed request with no response text is rethrown at once; otherwise parsing and token
      // copying run first and the stored error is rethrown at the end.
      if (error != null && StringHelper.IsNullOrEmpty(response))
      {
        throw error;
      }

      // Clearing first drops every outgoing parameter, so parameters for the next request must be
      // set again after each response.
      f_extraParams.Clear();
      response = response.Trim();
      // The format is chosen from the first character after trimming: '{' JSON, '<' XML, anything
      // else form-encoded pairs.
      if (response.StartsWith("{"))
      {
        m_JSON.c();
        m_JSON.M(true);
        m_JSON.q(response);
        m_JSON.s("/");
        for (int i = 0; i < m_JSON.U(); i = i+1)
        {
          string  name = Unquote(m_JSON.B(i));
          string  value = Unquote(m_JSON.L(i));
          f_extraParams.Add(new NameValueEntry(name, value, false));
        }
      }
      else
      {
        if (response.StartsWith("<"))
        {
          m_xml.r();
          m_xml.H(true);
          m_xml.SetInput(response);
          m_xml.SetXPath("/");
          for (int i = 0; i < m_xml.H(); i = i+1)
          {
            string  name = Unquote(m_xml.v(i));
            string  value = Unquote(m_xml.z(i));
            f_extraParams.Add(new NameValueEntry(name, value, false));
          }
        }
        else
        {
          // The whole response is URL-decoded before it is split on '&' and '='.
          response = StringHelper.UrlDecode(response);
          StringList  items = new StringList();
          Split(response, "&", items);
          StringList  pair = new StringList();
          for (int i = 0; i < items.Count; i = i+1)
          {
            pair.Clear();
            string  item = (string)items[i];
            // Only a '=' after the first character and before the last splits the item: "a=b"
            // gives (a, b), while "a=" and "=b" are kept whole as names with empty values, and an
            // empty piece gives ("", "").
            if (item.IndexOf('=') > 0 && item.IndexOf('=') < item.Length - 1)
            {
              string  name = StringHelper2.Substring(item, 0, item.IndexOf('='));
              string  value = StringHelper2.Substring(item, item.IndexOf('=') + 1);
              pair.Add(name);
              pair.Add(value);
            }
            else
            {
              if (!StringHelper.IsNullOrEmpty(item))
              {
                pair.Add(item);
                pair.Add("");
              }
              else
              {
                pair.Add("");
                pair.Add("");
              }
            }

            f_extraParams.Add(new NameValueEntry((string)pair[0], (string)pair[1], false));
          }
        }
      }

      // Every response entry is checked in order, so a repeated field's last occurrence wins;
      // oauth_token and access_token, matched case-insensitively, both set the access token.
      for (int i = 0; i < f_extraParams.Count; i = i+1)
      {
        NameValueEntry  entry = (NameValueEntry)f_extraParams[i];
        if (entry.IsSecret())
        {
          continue;
        }

        string  name = entry.GetName().ToLower();
        if (name.Equals("oauth_token") || name.Equals("access_token"))
        {
          AccessToken(entry.GetValue());
        }
        else
        {
          if (name.Equals("oauth_token_secret"))
          {
            TokenSecret(entry.GetValue());
          }
        }
      }

      if (error != null)
      {
        throw error;
      }
    }

    public void SetParameter(string name, string value)
    {
      int  index = FindParameter(name, true);
      if (index >= 0)
      {
        ((NameValueEntry)f_extraParams[index]).SetValue(value);
      }
      else
      {
        f_extraParams.Add(new NameValueEntry(name, value));
      }
    }

    /// <summary>
    /// Returns the SHA-256 of the UTF-8 text as 64 lowercase hex characters, or "" on any failure;
    /// an empty hash is then dropped by AddParameterIfMissing instead of being sent.
    /// </summary>
    public
    static string ComputeSha256Hex(string text)
    {
      try
      {
        SHA256Managed sha256 = new SHA256Managed();
        byte[] sha256hash = sha256.ComputeHash(Encoding.UTF8.GetBytes(text));
        string hashval = string.Empty;
        for (int i = 0; i < sha256hash.Length; i++)
        {
          hashval += sha256hash[i].ToString("x2");
        }

        return  hashval;
      }
      catch (Exception )
      {
        return  "";
      }
    }

    /// <summary>
    /// Exchanges a code, refresh token, password or client credentials for an access token by POST.
    /// headers may be null, but overrides is dereferenced without a null check on the version 2
    /// path. useBasicAuth also switches the stored grant type to client credentials for this and
    /// later calls.
    /// </summary>
    public void RequestAccessToken(string url, string code, string refreshToken, bool useHash, bool useBasicAuth, ProviderParameter headers, ProviderParameter extra, ProviderParameter overrides)
    {
      HttpSession  session = new HttpSession(m_log);
      if (useBasicAuth)
      {
        session.SetAuthorization("Basic "+StringHelper.mP(f_clientId+":"+f_clientSecret));
        f_grantType = 3;
      }

      session.SetListener(new NoOpRequestHandler());
      // A caller-supplied body and content type go on the session first; on the version 2 path the
      // form body built below is set after them.
      if (!StringHelper.IsNullOrEmpty(m_postBody))
      {
        session.SetPostDataFromFile(m_postBody);
        session.SetHeader(m_requestType);
      }

      if (headers != null)
      {
        KeyIterator  headerKeys = headers.GetKeys();
        while (headerKeys.HasNext())
        {
          string  headerName = headerKeys.Next().ToString();
          session.AddHeader(headerName, headers.Get(headerName).ToString());
        }
      }

      // The URL is checked only after Basic authentication and headers are on the session, but
      // before any parameter is added.
      if (StringHelper.IsNullOrEmpty(url))
      {
        throw OAuthMessages.CreateException("OAuthException", "No access token URL specified.", new object[0]);
      }

      // Version 1 adds the verifier and checks credentials here; signing happens later inside
      // SendRequest.
      if (f_version == 1)
      {
        if (!StringHelper.IsNullOrEmpty(code))
        {
          AddParameterIfMissing("oauth_verifier", code);
        }

        if (StringHelper.IsNullOrEmpty(f_clientId))
        {
          throw OAuthMessages.CreateException("OAuthException", "No client Id specified in ClientId property.", new object[0]);
        }

        if (StringHelper.IsNullOrEmpty(f_clientSecret))
        {
          throw OAuthMessages.CreateException("OAuthException", "No client secret specified in ClientSecret property.", new object[0]);
        }
      }
      else
      {
        if (f_version == 2)
        {
          SchemaXmlBuilder  body = new SchemaXmlBuilder();
          // The JWT bearer path ignores grant type, code and refresh token; client id and secret
          // go into the body only when IncludeClientCredentials was set.
          if (f_useJwtBearer)
          {
            AddParameterIfMissing("grant_type", "urn:ietf:params:oauth:grant-type:jwt-bearer");
            AddParameterIfMissing("assertion", m_assertion);
            if (f_includeClientCredentials)
            {
              AddParameterIfMissing("client_id", f_clientId);
              AddParameterIfMissing("client_secret", f_clientSecret);
            }
          }
          else
          {
            if (f_grantType == 2)
            {
              throw OAuthMessages.CreateException("OAuthException", "Invalid authorization grant type.", new object[0]);
            }

            if (f_grantType == 0 && StringHelper.IsNullOrEmpty(code))
            {
              throw OAuthMessages.CreateException("OAuthException", "No AuthorizationCode specified.", new object[0]);
            }

            AddParameterIfMissing("client_id", f_clientId);
            // With useHash the client secret is replaced by a SHA-256 digest of secret|code, or
            // secret|refreshToken for refresh; secret "s" and code "c" hash the text "s|c".
            if (useHash)
            {
              if (f_grantType != 4)
              {
                AddParameterIfMissing("hash", ComputeSha256Hex(f_clientSecret+"|"+code));
              }
            }
            else
            {
              AddParameterIfMissing("client_secret", f_clientSecret);
            }

            // Every grant but refresh sends code and redirect_uri; an empty code is left out, and
            // the out-of-band redirect is used when no callback is set.
            if (f_grantType != 4)
            {
              AddParameterIfMissing("code", code);
              if (StringHelper.IsNullOrEmpty(f_callback))
              {
                AddParameterIfMissing("redirect_uri", "urn:ietf:wg:oauth:2.0:oob");
              }
              else
              {
                AddParameterIfMissing("redirect_uri", f_callback);
              }
            }
            else
            {
              if (StringHelper.IsNullOrEmpty(refreshToken))
              {
                throw OAuthMessages.CreateException("OAuthException", "RefreshToken is required to refresh the access token.", new object[0]);
              }

              AddParameterIfMissing("refresh_token", refreshToken);
              if (useHash)
              {
                AddParameterIfMissing("hash", ComputeSha256Hex(f_clientSecret+"|"+refreshToken));
              }
            }

            // Grant 5 sends type=web_server instead of a grant_type, and grant 2 was rejected
            // above so it never reaches this switch.
            switch (f_grantType)
            {
              case 0:
                AddParameterIfMissing("grant_type", "authorization_code");
                break;

              case 1:
                AddParameterIfMissing("grant_type", "password");
                break;

              case 3:
                AddParameterIfMissing("grant_type", "client_credentials");
                break;

              case 4:
                AddParameterIfMissing("grant_type", "refresh_token");
                break;

              case 5:
                AddParameterIfMissing("type", "web_server");
                break;
            }
          }

          // overrides is looked up by the encoded name and its value is written without encoding;
          // override keys that matched no parameter are appended afterwards, also unencoded, and
          // used prevents writing a key twice.
          NodeList<string>  used = new NodeList<string>();
          for (int i = 0; i < f_extraParams.Count; i = i+1)
          {
            NameValueEntry  entry = (NameValueEntry)f_extraParams[i];
            if (!entry.IsSecret())
            {
              continue;
            }

            string  name = OAuthUtility.UrlEncode(entry.GetName());
            body.Append(name);
            body.Append('=');
            string  value;
            if (overrides.ContainsKey(name))
            {
              value = (string)overrides.Get(name);
              used.Add(name);
            }
            else
            {
              value = OAuthUtility.UrlEncode(entry.GetValue());
            }

            body.Append(value);
            body.Append('&');
          }

          KeyIterator  overrideKeys = overrides.GetKeys();
          while (overrideKeys.HasNext())
          {
            string  name = (string)overrideKeys.Next();
            if (used.Contains(name))
            {
              continue;
            }

            body.Append(name);
            body.Append('=');
            body.Append(overrides.Get(name));
            body.Append('&');
          }

          // The trailing '&' is dropped; an empty body is still set explicitly.
          if (body.Length() > 0)
          {
            session.SetPostDataFromFile(StringHelper2.Substring(body, 0, body.Length()-1));
          }
          else
          {
            session.SetPostDataFromFile("");
          }

          session.SetHeader("application/x-www-form-urlencoded");
        }
      }

      // The response text is saved and the session closed even when sending throws.
      try
      {
        SendRequest(url, session);
      }
      finally
      {
        m_body = session.ReadResponseText();
        session.Close();
      }
    }

    public string BuildAuthorization(string method, string url)
    {
      SchemaXmlBuilder  builder = new SchemaXmlBuilder();
      if (f_tokenLocation == 1 && !StringHelper.IsNullOrEmpty(url))
      {
        builder.Append(url);
        builder.Append(url.IndexOf('?') < 0 ? '?' : '&');
      }

      if (f_version == 1)
      {
        // Version 1 signs for the given method and URL and leaves the oauth_* parameters in the
        // list until the next parsed response clears it.
        builder.Append(BuildOAuthHeader(method, url, f_tokenLocation));
      }
      else
      {
        if (f_version == 2)
        {
          if (f_tokenLocation == 1)
          {
            builder.Append("access_token=");
            builder.Append(OAuthUtility.UrlEncode(f_token));
          }
          else
          {
            if (f_tokenLocation == 0)
            {
              if (f_authScheme == 0)
              {
                builder = new SchemaXmlBuilder();
                builder.Append("Bearer ");
                builder.Append(f_token);
              }
            }
          }
        }
      }

      string  authorization = builder.ToString();
      return  authorization;
    }

    /// <summary>
    /// Runs the first OAuth 1.0 step; client id, secret and URL are checked before anything is
    /// sent. Since ParseResponse stores oauth_token and oauth_token_secret through AccessToken and
    /// TokenSecret, the returned token lands there, not in RequestToken.
    /// </summary>
    public void AcquireRequestToken(string url)
    {
      if (StringHelper.IsNullOrEmpty(f_clientId))
      {
        throw OAuthMessages.CreateException("OAuthException", "No client Id specified in ClientId property.", new object[0]);
      }

      if (StringHelper.IsNullOrEmpty(f_clientSecret))
      {
        throw OAuthMessages.CreateException("OAuthException", "No client secret specified in ClientSecret property.", new object[0]);
      }

      if (StringHelper.IsNullOrEmpty(url))
      {
        throw OAuthMessages.CreateException("OAuthException", "No request token URL specified.", new object[0]);
      }

      if (StringHelper.IsNullOrEmpty(f_callback))
      {
        AddParameterIfMissing("oauth_callback", "oob");
      }
      else
      {
        AddParameterIfMissing("oauth_callback", f_callback);
      }

      HttpSession  session = new HttpSession(m_log);
      session.SetListener(new NoOpRequestHandler());
      try
      {
        SendRequest(url, session);
      }
      finally
      {
        m_body = session.ReadResponseText();
        session.Close();
      }
    }

    /// <summary>
    /// Builds the URL a user is sent to. When paramValues has entries they alone form the query, in
    /// iteration order; paramValues must not be null because its count is read.
    /// </summary>
    public string BuildAuthorizationUrl(string url, ProviderParameter paramValues)
    {
      SchemaXmlBuilder  builder;
      KeyIterator  keys;
      object key;
      string  value;
      NameValueEntry  entry;
      string  result;
      if (StringHelper.IsNullOrEmpty(url))
      {
        throw OAuthMessages.CreateException("OAuthException", "No authorization URL specified.", new object[0]);
      }

      builder = new SchemaXmlBuilder();
      builder.Append(url);
      builder.Append(url.IndexOf('?') < 0 ? '?' : '&');
      if (paramValues.GetCount() > 0)
      {
        keys = paramValues.GetKeys();
        while (keys.HasNext())
        {
          key = keys.Next();
          value = (string)paramValues.Get(key);
          // The value "fromresponse" for key token is replaced by the current access token.
          if (key.Equals("token") && value.Equals("fromresponse"))
          {
            value = f_token;
          }

          // Keys are written unencoded while their values are encoded.
          builder.Append(key + "=");
          builder.Append(OAuthUtility.UrlEncode(value));
          builder.Append('&');
        }
      }
      else
      {
        if (f_version == 1)
        {
          if (StringHelper.IsNullOrEmpty(f_token))
          {
            throw OAuthMessages.CreateException("OAuthException", "No token specified in Token property.", new object[0]);
          }

          builder.Append("oauth_token=");
          builder.Append(OAuthUtility.UrlEncode(f_token));
        }
        else
        {
          if (f_version == 2)
          {
            if (StringHelper.IsNullOrEmpty(f_clientId))
            {
              throw OAuthMessages.CreateException("OAuthException", "No client Id specified in ClientId property.", new object[0]);
            }

            // Only code, implicit and web_server grants can build an authorization URL;
            // response_type is "code" for the code grant and "token" for the other two.
            if (f_grantType != 0 && f_grantType != 2 && f_grantType != 5)
            {
              throw OAuthMessages.CreateException("OAuthException", "Invalid authorization grant type.", new object[0]);
            }

            AddParameterIfMissing("client_id", f_clientId);
            AddParameterIfMissing("response_type", f_grantType == 0 ? "code" : "token");
            if (StringHelper.IsNullOrEmpty(f_callback))
            {
              AddParameterIfMissing("redirect_uri", "urn:ietf:wg:oauth:2.0:oob");
            }
            else
            {
              AddParameterIfMissing("redirect_uri", f_callback);
            }

            // Every outgoing parameter in the list is appended, including ones left by earlier
            // calls, in list order.
            for (int i = 0; i < f_extraParams.Count; i = i+1)
            {
              entry = (NameValueEntry)f_extraParams[i];
              if (!entry.IsSecret())
              {
                continue;
              }

              builder.Append(OAuthUtility.UrlEncode(entry.GetName()));
              builder.Append('=');
              builder.Append(OAuthUtility.UrlEncode(entry.GetValue()));
              builder.Append('&');
            }
          }
        }
      }

      if (builder.ToString().EndsWith("&"))
      {
        builder.SetLength(builder.Length()-1);
      }

      result = builder.ToString();
      return  result;
    }

    /// <summary>
    /// Posts a resource-owner password request. No client credentials are added to the body, extra
    /// must not be null, and with version 1 selected SendRequest still attaches a signed OAuth
    /// header.
    /// </summary>
    public void RequestTokenByPassword(string url, string userName, string password, string scope, ProviderParameter extra)
    {
      HttpSession  session = new HttpSession(m_log);
      session.SetRedirectMode(true);
      SchemaXmlBuilder  body = new SchemaXmlBuilder();
      KeyIterator  keys;
      string  name;
      // Resource-owner password body. The user name, password, scope and extra values are passed
      // through StringHelper.UrlEncode, while the extra names are not.
      body.Append("grant_type=password&username="+StringHelper.UrlEncode(userName)+"&password="+StringHelper.UrlEncode(password)+(StringHelper.IsNullOrEmpty(scope) ? "" : "&scope="+StringHelper.UrlEncode(scope)));
      keys = extra.GetKeys();
      while (keys.HasNext())
      {
        name = (string)keys.Next();
        body.Append("&"+name+"="+StringHelper.UrlEncode((string)extra.Get(name)));
      }

      session.SetPostDataFromFile(body.ToString());
      session.SetHeader("application/x-www-form-urlencoded");
      try
      {
        SendRequest(url, session);
      }
      finally
      {
        m_body = session.ReadResponseText();
        session.Close();
      }
    }

    /// <summary>
    /// Read by RequestAccessToken and, for form-urlencoded content, by the signature base string.
    /// </summary>
    public void PostBody(string body)
    {
      m_postBody = body;
    }

    public void PostContentType(string contentType)
    {
      m_requestType = contentType;
    }

    /// <summary>
    /// Read only on the JWT bearer path of RequestAccessToken.
    /// </summary>
    public void IncludeClientCredentials(bool include)
    {
      f_includeClientCredentials = include;
    }
  }

  /// <summary>
  /// Listener given to each HttpSession through SetListener; most callbacks have empty bodies, so
  /// session events such as headers, logs, cookies and transfers are not reported anywhere.
  /// </summary>
  internal sealed class NoOpRequestHandler : PushHandlerBase, IPushListener
  {
    public void OnConnected(int type, string name)
    {
    }

    public void OnConnectionStatus(string s, int value, string t)
    {
    }

    public void OnDisconnected(int type, string name)
    {
    }

    public void OnEndTransfer(int type)
    {
    }

    public void OnError(int type, string name)
    {
    }

    public void OnHeader(string name, string value)
    {
    }

    public void OnLog(int type, string name, string text)
    {
    }

    public void OnRedirect(string name, bool[] flags)
    {
    }

    public void OnSetCookie(string name, string value, string d, string e, string f, bool combined)
    {
    }

    public void OnSSLServerAuthentication(byte[] data, string name, string type, string key, bool[] flags)
    {
      flags[0] = true;
    }

    public void OnMessage(string text)
    {
    }

    public void OnStartTransfer(int value)
    {
    }

    public void OnStatus(string s, int length, string t)
    {
    }

    public void OnTransfer(int type, long num, int num2, byte[] bytes)
    {
    }
  }

  /// <summary>
  /// Computes HMAC over a 64-byte block for the HMAC-SHA1 signature; NormalizeKey must run first so
  /// the key has exactly 64 bytes.
  /// </summary>
  internal sealed class HmacHelper
  {
      /// <summary>
      /// Needs a key of at least 64 bytes, since 64 indexes are read. XOR with 54 and 92, hex 0x36
      /// and 0x5C, gives the standard HMAC inner and outer pads; the inner buffer holds 64 pad
      /// bytes plus the data, its hash follows 64 outer pad bytes, and hashing that gives the
      /// result, 20 bytes for SHA-1.
      /// </summary>
      internal static byte[] ComputeHmac(HashAlgorithm hash, byte[] key, byte[] data)
      {
        byte[]  innerPad = new byte[64];
        for (int i = 0; i < 64; i = i+1)
        {
          innerPad[i] = (byte)(key[i] ^ 54);
        }

        byte[]  outerPad = new byte[64];
        for (int i = 0; i < 64; i = i+1)
        {
          outerPad[i] = (byte)(key[i] ^ 92);
        }

        byte[]  inner = new byte[64+data.Length];
        Timer2.W(innerPad, 0, inner, 0, 64);
        Timer2.W(data, 0, inner, 64, data.Length);
        byte[]  innerHash = hash.ComputeHash(inner);
        byte[]  outer = new byte[64+innerHash.Length];
        Timer2.W(outerPad, 0, outer, 0, 64);
        Timer2.W(innerHash, 0, outer, 64, innerHash.Length);
        byte[]  result = hash.ComputeHash(outer);
        return  result;
      }

      /// <summary>
      /// Keys longer than the 64-byte block are hashed first, then placed in a new zero-filled
      /// 64-byte array: a 10-byte key keeps its 10 bytes followed by 54 zeros, and a 100-byte key
      /// becomes its 20-byte SHA-1 digest plus 44 zeros.
      /// </summary>
      internal static byte[] NormalizeKey(HashAlgorithm hash, byte[] key)
      {
        if (key.Length > 64)
        {
          key = hash.ComputeHash(key);
        }

        byte[]  padded = new byte[64];
        Timer2.W(key, 0, padded, 0, Math.Min(64, key.Length));
        byte[]  result = padded;
        return  result;
      }

  }
}
