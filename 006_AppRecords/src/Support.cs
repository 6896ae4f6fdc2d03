// The library's missing small support types (event interfaces, packet buffer) that its SSH code calls, written from their callers.
using System;
using System.IO;

namespace App.Records {
  /// <summary>Receives the connection events of a component built on SecureShellClient.</summary>
  internal interface ConnectionEvents {
    void FireConnected(int statusCode, string description);
    void FireConnectionStatus(string connectionEvent, int statusCode, string description);
    void FireDisconnected(int statusCode, string description);
    void FireError(int errorCode, string description);
    void FireSSHChannelOpened(string channelId);
    void FireSSHChannelClosed(string channelId);
    void FireSSHChannelEOF(string channelId);
    void FireSSHChannelData(string channelId, byte[] data);
    void FireSSHChannelOpenRequest(string channelId, string service, byte[] parameters, bool[] accept);
    void FireSSHChannelRequest(string channelId, string requestType, byte[] packet, bool[] success);
    void FireSSHChannelRequested(string channelId, string requestType, byte[] packet);
  }

  /// <summary>Receives the authentication events of a component built on SecureShellClient.</summary>
  internal interface AuthenticationEvents {
    void FireSSHServerAuthentication(byte[] hostKey, string fingerprint, string keyAlgorithm, bool[] accept);
    void FireSSHStatus(string message);
    void FireSSHCustomAuth(string[] packet);
    void FireSSHKeyboardInteractive(string name, string instructions, string prompt, string[] response, bool echoResponse);
  }

  /// <summary>Converts a dictionary value as it is enumerated.</summary>
  internal delegate object ValueConverter(object value);

  /// <summary>Base of channel-like value objects: a copy by value.</summary>
  internal abstract class ChannelBase : ICloneable {
    public virtual object Clone() { return MemberwiseClone(); }
  }

  /// <summary>A failed Windows call, with the last Win32 error code and its message.</summary>
  internal sealed class CSystemException : System.ComponentModel.Win32Exception {
    public CSystemException() : base(System.Runtime.InteropServices.Marshal.GetLastWin32Error()) { }
  }

  /// <summary>
  /// One configuration entry "Name=Value" (set) or "Name" (query), as ApplySetting reads it.
  /// </summary>
  internal sealed class SettingsReader {
    private readonly string name, value;
    private readonly bool query;
    public SettingsReader(string entry) {
      int eq = entry.IndexOf('=');
      query = eq < 0;
      name = (query ? entry : entry.Substring(0, eq)).Trim();
      value = query ? null : entry.Substring(eq + 1);
    }
    public string Name { get { return name; } }
    /// <summary>Whether the entry names this setting.</summary>
    public bool IsNamed(string settingName) { return EncodingHelper2.EqualsIgnoreCase(name, settingName); }
    /// <summary>A query (no value given).</summary>
    public bool IsQuery() { return query; }
    /// <summary>Value as text.</summary>
    public string GetValue() { return value ?? ""; }
    /// <summary>Value as text, null when empty.</summary>
    public string GetTextOrNull() { return string.IsNullOrEmpty(value) ? null : value; }
    /// <summary>Value as a boolean ("true" or a non-zero number).</summary>
    public bool GetBoolValue() { string v = GetValue().Trim(); int n; return int.TryParse(v, out n) ? n != 0 : EncodingHelper2.EqualsIgnoreCase(v, "true"); }
    /// <summary>Value as an int.</summary>
    public int GetIntValue() { return int.Parse(GetValue().Trim()); }
    /// <summary>Value as a long.</summary>
    public long GetLong() { return long.Parse(GetValue().Trim()); }
  }

  /// <summary>A byte stream wrapper (file or memory) used by the transfer helpers.</summary>
  internal class ByteSink {
    protected internal Stream BaseStream;
    protected ByteSink() { BaseStream = new MemoryStream(); }
    protected ByteSink(Stream stream) { BaseStream = stream; }
    public Stream GetStream() { return BaseStream; }
    /// <summary>The bytes of a memory stream.</summary>
    protected byte[] GetMemoryBytes() { MemoryStream m = BaseStream as MemoryStream; if (m != null) return m.ToArray(); throw new IOException("Not a memory stream."); }
    public void Close() { BaseStream.Close(); }
  }

  /// <summary>A local file named by path.</summary>
  internal sealed class FileSource {
    private readonly string path;
    public FileSource(string path) { this.path = path; }
    /// <summary>The path.</summary>
    public string GetPath() { return path; }
    /// <summary>Opens a file.</summary>
    public static Stream Open(string path, FileMode mode, FileAccess access, FileShare share) { return new FileStream(path, mode, access, share); }
  }

  /// <summary>
  /// zlib compression for the "zlib" SSH method: each packet goes out as a stored deflate block
  /// ending on a byte boundary (what a sync flush gives), a valid zlib stream for the peer.
  /// </summary>
  internal interface IDeflater {
    /// <summary>Marks the input given so far to be flushed.</summary>
    void Xg();
    /// <summary>Whether all pending input has been written out.</summary>
    bool XP();
  }
  internal sealed class Deflater : IDeflater {
    private byte[] input = ProtocolConstants.EmptyBytes;
    private int inputPos;
    /// <summary>Sets the input.</summary>
    public void e(byte[] data, int offset, int count) { input = EncodingHelper2.SubArray(data, offset, count); inputPos = 0; }
    void IDeflater.Xg() { }
    bool IDeflater.XP() { return inputPos >= input.Length; }
    /// <summary>Writes stored blocks of pending input into buffer; returns the bytes written.</summary>
    public int s(byte[] buffer, int offset, int space) {
      int written = 0;
      while (inputPos < input.Length && space - written > 5) {
        int n = Math.Min(Math.Min(input.Length - inputPos, 65535), space - written - 5);
        buffer[offset + written] = 0;
        buffer[offset + written + 1] = (byte)n; buffer[offset + written + 2] = (byte)(n >> 8);
        buffer[offset + written + 3] = (byte)~n; buffer[offset + written + 4] = (byte)(~n >> 8);
        Array.Copy(input, inputPos, buffer, offset + written + 5, n);
        inputPos += n; written += 5 + n;
      }
      return written;
    }
    /// <summary>Finishes the packet: nothing more is needed after stored blocks.</summary>
    public int Q(byte[] buffer, int offset, int space) { return 0; }
  }

  /// <summary>zlib decompression of the peer's packets (only when "zlib" is negotiated).</summary>
  internal sealed class Inflater {
    /// <summary>Sets the input.</summary>
    public void b(byte[] data, int offset, int count) {
      throw new ProductException(1016, "zlib decompression of received packets is not available; use compression \"none\".");
    }
    public int Q(byte[] buffer, int offset, int space) { return 0; }
    public int Xg() { return 0; }
  }
}

namespace nsoftware.Sys.Internal.Public {
  using App.Records;

  /// <summary>
  /// Windows SSPI Kerberos/NTLM: not available under Mono. Only reached when ProtocolConstants.WindowsSecurity
  /// (Windows security at hand) is set, which it never is here.
  /// </summary>
  internal sealed class Kerberos : IDisposable {
    private static bool cacheCredentials;
    private static int credentialExpiration = 36000;
    private static ProductException NotHere() { return new ProductException(1005, "GSS-API (Kerberos/NTLM) authentication needs Windows SSPI, which is not available here."); }
    public static void SetCacheCredentials(bool cache) { cacheCredentials = cache; }
    public static bool GetCacheCredentials() { return cacheCredentials; }
    public static void ReleaseCachedCredentials() { }
    public static int GetCredentialExpiration() { return credentialExpiration; }
    public static void SetCredentialExpiration(int seconds) { credentialExpiration = seconds; }
    public void Dispose() { }
    public bool IsKerberos() { throw NotHere(); }
    public void SetProtocol(string protocol) { throw NotHere(); }
    public void SetCredentials(string user, string password, string domain) { throw NotHere(); }
    public void AcquireCredentials(string target, bool delegateCredentials) { throw NotHere(); }
    public string GetUserName() { throw NotHere(); }
    public IntPtr GetTokenHandle() { throw NotHere(); }
    public void CloseTokenHandle(IntPtr handle) { }
    public bool Authenticate(string target, bool mutualAuth, bool delegateCredentials, byte[] inputToken, out byte[] outputToken) { throw NotHere(); }
    public byte[] Sign(byte[] data) { throw NotHere(); }
    public void VerifySignature(byte[] data, byte[] signature) { throw NotHere(); }
    public string GetDefaultRealm(string host) { throw NotHere(); }
  }

  /// <summary>Windows CryptoAPI signing with a key handle: not available under Mono.</summary>
  internal static class SystemCrypto {
    public static byte[] SignHash(byte[] hash, IntPtr keyHandle, int algorithmId) {
      throw new ProductException(1013, "Signing with a Windows key handle is not available here.");
    }
  }
}
namespace nsoftware.Ipworkssh { internal static class NamespaceAnchor { } }
