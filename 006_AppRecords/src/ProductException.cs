// The library's missing base exception, written from its callers.
using System;

namespace App.Records {
  /// <summary>
  /// The library's internal error: a code and a message. The public components turn it into
  /// nsoftware.IPWorksSSH.IPWorksSSHException (same code and message).
  /// </summary>
  [Serializable]
  internal class ProductException : Exception {
    private readonly int code;

    public ProductException(int code, string message) : base(message) { this.code = code; }

    public ProductException(Exception inner, int code, string message) : base(message, inner) { this.code = code; }

    /// <summary>Wraps another error: a ProductException keeps its code and message.</summary>
    public ProductException(Exception inner)
      : base(inner is ProductException ? inner.Message : MessageOrEmpty(inner), inner) {
      code = inner is ProductException ? ((ProductException)inner).code : 1000;
    }

    /// <summary>Error code.</summary>
    public int GetCode() { return code; }

    /// <summary>The message of any exception, for building a longer message.</summary>
    public static string MessageOrEmpty(Exception e) {
      if (e == null) return "";
      return e.Message;
    }
  }
}
