/*
 * Supplies a static helper, ReturnFalse, that takes no input and returns false every time.
 */
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using EvdeFen.Sql;

namespace OAuthClient {
  internal static class ConstantHelpers {
    public static bool ReturnFalse()
    {
      bool b = false;
      return b;
    }
  }
}
