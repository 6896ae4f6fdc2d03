/*
 * Wraps one library Kerberos object, created in the constructor and owned by this instance, and
 * forwards each instance call to it unchanged, so results and exceptions are the library's own.
 * The static members instead forward to class-level settings of the library's Kerberos type, so
 * they act on credential caching for the type as a whole rather than on this one object. Dispose
 * is a plain method, not IDisposable, so a using block will not call it and callers must call it
 * explicitly to release the wrapped object.
 */
using System;
using System.Windows.Forms;
using nsoftware.Sys.Internal.Public;

namespace App.Records {
  internal sealed class KerberosAuthenticator {
    private nsoftware.Sys.Internal.Public.Kerberos kerberos = null;

    public KerberosAuthenticator() {
      kerberos = new nsoftware.Sys.Internal.Public.Kerberos();
    }

    public void Dispose()
    {
      kerberos.Dispose();
    }

    public static void SetCacheCredentials(bool cache)
    {
        nsoftware.Sys.Internal.Public.Kerberos.SetCacheCredentials(cache);
    }

    public static bool GetCacheCredentials()
    {
        return nsoftware.Sys.Internal.Public.Kerberos.GetCacheCredentials();
    }

    public static void ReleaseCachedCredentials()
    {
        nsoftware.Sys.Internal.Public.Kerberos.ReleaseCachedCredentials();
    }

    public static int GetCredentialExpiration()
    {
        return nsoftware.Sys.Internal.Public.Kerberos.GetCredentialExpiration();
    }

    public static void SetCredentialExpiration(int expiration)
    {
        nsoftware.Sys.Internal.Public.Kerberos.SetCredentialExpiration(expiration);
    }

    public bool IsKerberos()
    {
      return kerberos.IsKerberos();
    }

    public void SetProtocol(string protocol)
    {
      kerberos.SetProtocol(protocol);
    }

    public void SetCredentials(string user, string password, string domain)
    {
      kerberos.SetCredentials(user, password, domain);
    }

    public void AcquireCredentials(string target, bool delegateCredentials)
    {
      kerberos.AcquireCredentials(target, delegateCredentials);
    }

    public string GetUserName()
    {
      return kerberos.GetUserName();
    }

     /// <summary>
     /// A handle obtained here should be handed back through CloseTokenHandle on the same instance.
     /// </summary>
     public IntPtr GetTokenHandle()
    {
      return kerberos.GetTokenHandle();
    }

    public void CloseTokenHandle(IntPtr handle)
    {
      kerberos.CloseTokenHandle(handle);
    }

    /// <summary>
    /// inputToken carries the peer's token and outputToken receives the token to send back; both
    /// pass straight through to the library call.
    /// </summary>
    public bool Authenticate(string target, bool mutualAuth, bool delegateCredentials, byte[] inputToken, out byte[] outputToken)
    {
      return this.kerberos.Authenticate(target, mutualAuth, delegateCredentials, inputToken, out outputToken);
    }

    public byte[] Sign(byte[] data)
    {
      return kerberos.Sign(data);
    }

    public void VerifySignature(byte[] data, byte[] signature)
    {
      kerberos.VerifySignature(data, signature);
    }

    public string GetDefaultRealm(string host)
    {
      return kerberos.GetDefaultRealm(host);
    }
  }
}
