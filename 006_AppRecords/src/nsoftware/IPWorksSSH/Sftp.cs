// The library's public SFTP component, which the program's transmit screen uses, built on the library's own SSH client.
using System;
using System.ComponentModel;
using App.Records;

namespace nsoftware.IPWorksSSH {
  /// <summary>How the user logs on to the SSH server (numbers as SecureShellClient reads them).</summary>
  public enum SftpSSHAuthModes {
    /// <summary>
    /// SSHLogon casts the selected mode to int and hands it to the client, so each value's number
    /// is what the client receives; the component starts in amPassword.
    /// </summary>
    amNone = 0, amMultiFactor = 1, amPassword = 2, amPublicKey = 3, amKeyboardInteractive = 4, amGSSAPIWithMic = 5, amCustom = 6
  }

  /// <summary>Kind of firewall or proxy between client and server.</summary>
  public enum FirewallTypes { fwNone = 0, fwTunnel = 1, fwSOCKS4 = 2, fwSOCKS5 = 3 }

  /// <summary>Firewall settings of a component. Only a direct connection (FirewallType fwNone) is made.</summary>
  [TypeConverter(typeof(ExpandableObjectConverter))]
  public class Firewall {
    public bool AutoDetect { get; set; }
    /// <summary>
    /// SSHLogon reads this before connecting and throws error 1005 for any value other than fwNone.
    /// </summary>
    public FirewallTypes FirewallType { get; set; }
    public string Host { get; set; } = "";
    public string Password { get; set; } = "";
    public int Port { get; set; }
    public string User { get; set; } = "";
  }

  public class SftpSSHServerAuthenticationEventArgs : EventArgs {
    /// <summary>
    /// Accept arrives preset with the client's own verdict, so a handler that leaves it alone keeps
    /// that decision.
    /// </summary>
    internal SftpSSHServerAuthenticationEventArgs(byte[] hostKey, string fingerprint, string keyAlgorithm, bool accept) {
      HostKeyB = hostKey; Fingerprint = fingerprint; KeyAlgorithm = keyAlgorithm; Accept = accept;
    }
    /// <summary>The server's host key blob.</summary>
    public byte[] HostKeyB { get; private set; }
    /// <summary>
    /// Base64 text of HostKeyB, rebuilt on each read.
    /// </summary>
    public string HostKey { get { return Convert.ToBase64String(HostKeyB); } }
    /// <summary>MD5 fingerprint "xx:xx:...".</summary>
    public string Fingerprint { get; private set; }
    public string KeyAlgorithm { get; private set; }
    /// <summary>Whether the key is accepted: true when it matches SSHAcceptServerHostKey. Set it to decide.</summary>
    public bool Accept { get; set; }
  }
  public class SftpSSHStatusEventArgs : EventArgs {
    internal SftpSSHStatusEventArgs(string message) { Message = message; }
    public string Message { get; private set; }
  }
  public class SftpStartTransferEventArgs : EventArgs {
    internal SftpStartTransferEventArgs(int direction, string localFile, string remoteFile) { Direction = direction; LocalFile = localFile; RemoteFile = remoteFile; }
    /// <summary>0 upload, 1 download.</summary>
    public int Direction { get; private set; }
    public string LocalFile { get; private set; }
    public string RemoteFile { get; private set; }
  }
  public class SftpTransferEventArgs : EventArgs {
    /// <summary>
    /// BytesTransferred and PercentDone come straight from the client; Cancel starts false and is
    /// read back as soon as the handlers have run.
    /// </summary>
    internal SftpTransferEventArgs(int direction, string localFile, string remoteFile, long bytes, int percent) {
      Direction = direction; LocalFile = localFile; RemoteFile = remoteFile; BytesTransferred = bytes; PercentDone = percent;
    }
    public int Direction { get; private set; }
    public string LocalFile { get; private set; }
    public string RemoteFile { get; private set; }
    public long BytesTransferred { get; private set; }
    public int PercentDone { get; private set; }
    /// <summary>Set to stop the transfer.</summary>
    public bool Cancel { get; set; }
  }
  public class SftpEndTransferEventArgs : EventArgs {
    internal SftpEndTransferEventArgs(int direction, string localFile, string remoteFile) { Direction = direction; LocalFile = localFile; RemoteFile = remoteFile; }
    public int Direction { get; private set; }
    public string LocalFile { get; private set; }
    public string RemoteFile { get; private set; }
  }
  public class SftpErrorEventArgs : EventArgs {
    internal SftpErrorEventArgs(int code, string description) { ErrorCode = code; Description = description; }
    public int ErrorCode { get; private set; }
    public string Description { get; private set; }
  }
  public class SftpConnectedEventArgs : EventArgs {
    internal SftpConnectedEventArgs(int code, string description) { StatusCode = code; Description = description; }
    public int StatusCode { get; private set; }
    public string Description { get; private set; }
  }
  public class SftpDisconnectedEventArgs : EventArgs {
    internal SftpDisconnectedEventArgs(int code, string description) { StatusCode = code; Description = description; }
    public int StatusCode { get; private set; }
    public string Description { get; private set; }
  }
  public class SftpSSHKeyboardInteractiveEventArgs : EventArgs {
    /// <summary>
    /// Response starts empty, so a prompt with no handler, or one whose handler sets nothing, is
    /// answered with an empty string.
    /// </summary>
    internal SftpSSHKeyboardInteractiveEventArgs(string name, string instructions, string prompt, bool echo) { Name = name; Instructions = instructions; Prompt = prompt; EchoResponse = echo; Response = ""; }
    public string Name { get; private set; }
    public string Instructions { get; private set; }
    public string Prompt { get; private set; }
    public bool EchoResponse { get; private set; }
    public string Response { get; set; }
  }

  /// <summary>
  /// Each event below is raised from the explicit interface methods at the end of Sftp, with the
  /// component as sender; an event with no subscriber is skipped.
  /// </summary>
  public delegate void Sftp_OnSSHServerAuthenticationHandler(object sender, SftpSSHServerAuthenticationEventArgs e);
  public delegate void Sftp_OnSSHStatusHandler(object sender, SftpSSHStatusEventArgs e);
  public delegate void Sftp_OnStartTransferHandler(object sender, SftpStartTransferEventArgs e);
  public delegate void Sftp_OnTransferHandler(object sender, SftpTransferEventArgs e);
  public delegate void Sftp_OnEndTransferHandler(object sender, SftpEndTransferEventArgs e);
  public delegate void Sftp_OnErrorHandler(object sender, SftpErrorEventArgs e);
  public delegate void Sftp_OnConnectedHandler(object sender, SftpConnectedEventArgs e);
  public delegate void Sftp_OnDisconnectedHandler(object sender, SftpDisconnectedEventArgs e);
  public delegate void Sftp_OnSSHKeyboardInteractiveHandler(object sender, SftpSSHKeyboardInteractiveEventArgs e);

  /// <summary>
  /// SFTP client component: SSHLogon(host, port) connects and logs on (password or public key),
  /// Upload() sends LocalFile to RemotePath/RemoteFile, SSHLogoff() closes. Failures are thrown as
  /// IPWorksSSHException with the library's error code (e.g. 1030 host key rejected, 1032
  /// authentication failed).
  /// </summary>
  [DesignerCategory("Code")]
  public class Sftp : Component, AuthenticationEvents, ConnectionEvents, TransferEvents {
    /// <summary>
    /// Created with this component as its event sink: Sftp implements the client's three event
    /// interfaces, so the client's callbacks land in the Fire methods below.
    /// </summary>
    private readonly SftpClient client;
    /// <summary>
    /// Readonly and exposed without a setter, so callers change the fields of this one instance
    /// instead of replacing it.
    /// </summary>
    private readonly Firewall firewall = new Firewall();
    /// <summary>
    /// The setters turn null into "", so the Length checks in Upload and RemotePath can count on a
    /// non-null string.
    /// </summary>
    private string sshHost = "", sshUser = "", sshPassword = "", remotePath = "", remoteFile = "", localFile = "";
    private int sshPort = 22;
    private SftpSSHAuthModes authMode = SftpSSHAuthModes.amPassword;
    private Certificate sshCert, acceptServerHostKey;
    private string about = "";

    public Sftp() { client = new SftpClient(this, null); }

    /// <summary>
    /// Adding the component to a container lets the container dispose it, which in turn logs off
    /// through Dispose(bool).
    /// </summary>
    public Sftp(IContainer container) : this() { if (container != null) container.Add(this); }

    public event Sftp_OnSSHServerAuthenticationHandler OnSSHServerAuthentication;
    public event Sftp_OnSSHStatusHandler OnSSHStatus;
    public event Sftp_OnStartTransferHandler OnStartTransfer;
    public event Sftp_OnTransferHandler OnTransfer;
    public event Sftp_OnEndTransferHandler OnEndTransfer;
    public event Sftp_OnErrorHandler OnError;
    public event Sftp_OnConnectedHandler OnConnected;
    public event Sftp_OnDisconnectedHandler OnDisconnected;
    public event Sftp_OnSSHKeyboardInteractiveHandler OnSSHKeyboardInteractive;

    /// <summary>The product text the designer writes.</summary>
    public string About { get { return about; } set { about = value ?? ""; } }

    /// <summary>
    /// Content makes the designer write out the Firewall's properties instead of assigning a new
    /// object, which matters because the property has no setter.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public Firewall Firewall { get { return firewall; } }

    public string SSHHost { get { return sshHost; } set { sshHost = value ?? ""; } }
    /// <summary>
    /// Stored as given, with no range check; SSHLogon overwrites it with its own argument.
    /// </summary>
    public int SSHPort { get { return sshPort; } set { sshPort = value; } }
    public string SSHUser { get { return sshUser; } set { sshUser = value ?? ""; } }
    public string SSHPassword { get { return sshPassword; } set { sshPassword = value ?? ""; } }
    public SftpSSHAuthModes SSHAuthMode { get { return authMode; } set { authMode = value; } }
    /// <summary>Private key for public-key logon.</summary>
    [Browsable(false)]
    public Certificate SSHCert { get { return sshCert; } set { sshCert = value; } }
    /// <summary>The server host key to accept (public key).</summary>
    [Browsable(false)]
    public Certificate SSHAcceptServerHostKey { get { return acceptServerHostKey; } set { acceptServerHostKey = value; } }

    /// <summary>
    /// Asks the client on each read, so it turns false after a failed logon or a logoff without a
    /// separate flag to keep in step.
    /// </summary>
    [Browsable(false)]
    public bool Connected { get { return client.IsOpen(); } }

    /// <summary>Remote directory. While logged on, setting it resolves the path on the server (it must be a directory) and reading gives the resolved path.</summary>
    public string RemotePath {
      // While connected, this is the server's resolved directory, not the stored text: after
      // logon, setting "." and reading back gives the user's home directory.
      get { return client.IsOpen() ? client.GetRemotePath() : remotePath; }
      set {
        // The new value is kept even if the server then rejects it, so a failed change still
        // leaves it as the starting path for the next logon.
        remotePath = value ?? "";
        // An empty path goes to the server as ".", the current directory; errors come back through
        // Run as IPWorksSSHException.
        if (client.IsOpen()) Run(() => client.ChangeRemotePath(remotePath.Length == 0 ? "." : remotePath));
      }
    }
    public string RemoteFile { get { return remoteFile; } set { remoteFile = value ?? ""; } }
    public string LocalFile { get { return localFile; } set { localFile = value ?? ""; } }

    /// <summary>Connects to host:port, checks the host key, logs on and starts SFTP.</summary>
    public void SSHLogon(string sshHost, int sshPort) {
      // Checked before the host and port are stored, so a refused call leaves SSHHost and SSHPort
      // unchanged.
      if (firewall.FirewallType != FirewallTypes.fwNone)
        throw new IPWorksSSHException(new ProductException(1005, "Connections through a firewall or proxy are not supported."));
      SSHHost = sshHost;
      SSHPort = sshPort;
      // The client settings are pushed again on each logon, so property changes made while
      // disconnected take effect on the next SSHLogon.
      Run(() => {
        client.SetUserName(sshUser);
        client.SetCompressionAlgorithms(sshPassword);
        client.SetAuthenticationType((int)authMode);
        // The private key is passed only in public-key mode; in any other mode, or with no
        // SSHCert, the client gets null even if a key was loaded.
        client.SetHostCertificate(authMode == SftpSSHAuthModes.amPublicKey && sshCert != null ? sshCert.Key : null);
        // Null when SSHAcceptServerHostKey is unset, or when it was built with the empty
        // constructor, whose Key is null.
        client.SetServerHostKey(acceptServerHostKey != null ? acceptServerHostKey.Key : null);
        // These are the method's arguments, which shadow the fields, so the client gets the host
        // exactly as passed rather than the null-to-empty copy in SSHHost; the stored RemotePath
        // goes along as the starting directory.
        client.Logon(sshHost, sshPort, remotePath);
      });
    }

    /// <summary>Uploads LocalFile to RemoteFile in RemotePath.</summary>
    public void Upload() {
      // Both names are checked before any call to the client, and each missing one fails with code
      // 1105.
      if (localFile.Length == 0) throw new IPWorksSSHException(new ProductException(1105, "LocalFile is not set."));
      if (remoteFile.Length == 0) throw new IPWorksSSHException(new ProductException(1105, "RemoteFile is not set."));
      // Only the two names reach the client; RemotePath takes effect through the directory set at
      // logon or by its setter.
      Run(() => client.Upload(localFile, remoteFile));
    }

    /// <summary>
    /// Goes through Run like the other calls, so logoff failures surface as IPWorksSSHException.
    /// </summary>
    public void SSHLogoff() { Run(() => client.Logoff()); }

    protected override void Dispose(bool disposing) {
      // Any failure while logging off is swallowed so that disposing does not throw, and
      // base.Dispose still runs afterwards.
      if (disposing) { try { client.Logoff(); } catch (Exception) { } }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Turns failures into IPWorksSSHException. A ProductException keeps its own code, IOException
    /// and UnauthorizedAccessException become code 1106 with their message, and any other exception
    /// passes through unwrapped. For example, a FileNotFoundException thrown inside the action is
    /// an IOException and so gives 1106.
    /// </summary>
    private static void Run(Action action) {
      try { action(); }
      catch (ProductException e) { throw new IPWorksSSHException(e); }
      catch (System.IO.IOException e) { throw new IPWorksSSHException(new ProductException(e, 1106, e.Message)); }
      catch (UnauthorizedAccessException e) { throw new IPWorksSSHException(new ProductException(e, 1106, e.Message)); }
    }

    // ---- events from the client ----
    void AuthenticationEvents.FireSSHServerAuthentication(byte[] hostKey, string fingerprint, string keyAlgorithm, bool[] accept) {
      // The one-element array carries the decision both ways: it arrives with the client's
      // verdict, the handler may change e.Accept, and whatever that holds is written back for the
      // client. HandlerCanRefuseTheHostKey sets false here, and logon then fails with 1030.
      SftpSSHServerAuthenticationEventArgs e = new SftpSSHServerAuthenticationEventArgs(hostKey, fingerprint, keyAlgorithm, accept[0]);
      if (OnSSHServerAuthentication != null) OnSSHServerAuthentication(this, e);
      accept[0] = e.Accept;
    }
    void AuthenticationEvents.FireSSHStatus(string message) { if (OnSSHStatus != null) OnSSHStatus(this, new SftpSSHStatusEventArgs(message)); }
    void AuthenticationEvents.FireSSHCustomAuth(string[] packet) { }
    void AuthenticationEvents.FireSSHKeyboardInteractive(string name, string instructions, string prompt, string[] response, bool echo) {
      SftpSSHKeyboardInteractiveEventArgs e = new SftpSSHKeyboardInteractiveEventArgs(name, instructions, prompt, echo);
      if (OnSSHKeyboardInteractive != null) OnSSHKeyboardInteractive(this, e);
      response[0] = e.Response;
    }
    void ConnectionEvents.FireConnected(int statusCode, string description) { if (OnConnected != null) OnConnected(this, new SftpConnectedEventArgs(statusCode, description)); }
    /// <summary>
    /// Connection status is reported through OnSSHStatus with its description only; the event name
    /// and status code are dropped.
    /// </summary>
    void ConnectionEvents.FireConnectionStatus(string connectionEvent, int statusCode, string description) { if (OnSSHStatus != null) OnSSHStatus(this, new SftpSSHStatusEventArgs(description)); }
    void ConnectionEvents.FireDisconnected(int statusCode, string description) { if (OnDisconnected != null) OnDisconnected(this, new SftpDisconnectedEventArgs(statusCode, description)); }
    void ConnectionEvents.FireError(int errorCode, string description) { if (OnError != null) OnError(this, new SftpErrorEventArgs(errorCode, description)); }
    void ConnectionEvents.FireSSHChannelOpened(string channelId) { }
    void ConnectionEvents.FireSSHChannelClosed(string channelId) { }
    void ConnectionEvents.FireSSHChannelEOF(string channelId) { }
    void ConnectionEvents.FireSSHChannelData(string channelId, byte[] data) { }
    /// <summary>
    /// Any channel the server asks to open is refused.
    /// </summary>
    void ConnectionEvents.FireSSHChannelOpenRequest(string channelId, string service, byte[] parameters, bool[] accept) { accept[0] = false; }
    void ConnectionEvents.FireSSHChannelRequest(string channelId, string requestType, byte[] packet, bool[] success) { }
    void ConnectionEvents.FireSSHChannelRequested(string channelId, string requestType, byte[] packet) { }
    void TransferEvents.FireStartTransfer(int direction, string local, string remote) { if (OnStartTransfer != null) OnStartTransfer(this, new SftpStartTransferEventArgs(direction, local, remote)); }
    /// <summary>
    /// The returned Cancel tells the client whether to stop; with no handler, false is returned.
    /// </summary>
    bool TransferEvents.FireTransfer(int direction, string local, string remote, long bytes, int percent) {
      SftpTransferEventArgs e = new SftpTransferEventArgs(direction, local, remote, bytes, percent);
      if (OnTransfer != null) OnTransfer(this, e);
      return e.Cancel;
    }
    void TransferEvents.FireEndTransfer(int direction, string local, string remote) { if (OnEndTransfer != null) OnEndTransfer(this, new SftpEndTransferEventArgs(direction, local, remote)); }
  }
}
