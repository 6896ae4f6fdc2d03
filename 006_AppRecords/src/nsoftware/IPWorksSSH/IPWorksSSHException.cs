using System;
using System.Runtime.Serialization;
using System.Security.Permissions;
using App.Records;

namespace nsoftware.IPWorksSSH {
  // This exception type is thrown when a fatal error condition occurs for the technology implemented this assembly.
  [Serializable]
  public class IPWorksSSHException : System.SystemException {
    /// <summary>
    /// Stays -1 unless built from a ProductException.
    /// </summary>
    private int code = -1;

    protected IPWorksSSHException(SerializationInfo si, StreamingContext sc)
      : base(si, sc) {
      // The "code" entry written by GetObjectData must exist, or deserialization fails.
      code = (int)si.GetValue("code", typeof(int));
    }

    [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter=true)]
    public override void GetObjectData(SerializationInfo info, StreamingContext context) {
      base.GetObjectData(info, context);
      info.AddValue("code", code);
    }

    private static Exception GetOriginalException(Exception e) {
      // Unwraps nested ProductException layers so InnerException holds the first other cause, or
      // null.
      while (e != null && e is ProductException) {
        e = e.InnerException;
      }
      return e;
    }
    // Standard constructor.
    public IPWorksSSHException() { }
    // Constructor that takes a single argument.
    public IPWorksSSHException(String msg) : this(msg, null) { }
    // This constructor is used when the exception is created internally by the component.
    internal IPWorksSSHException(ProductException e) : this(e.Message, e) { }
    // Constructor that takes two arguments.
    public IPWorksSSHException(String msg, Exception e)
      : base(msg, GetOriginalException(e)) {
      // The code is read from the wrapper passed in, not from the unwrapped inner exception.
      if((e != null) && (e is ProductException)) {
        code = ((ProductException)e).GetCode();
      }
    }

    // This property contains the error number.
    public int Code {
      get { return code; }
    }
  }
}
