// The library's missing TCP base of its SSH transport, written from its callers.
using System;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace App.Records {
  /// <summary>
  /// TCP base of the SSH transport: connects, sends, and reads on the caller's thread. Every wait
  /// in the transport is a loop around uH(), which reads what the socket has (up to the timeout)
  /// and hands it to OnDataReceived, so events are raised on the thread that called the component.
  /// uH, f and ru keep their machine-given names: out-of-build callers reach them through missing types.
  /// </summary>
  internal abstract class SocketTransport {
    /// <summary>Lock and wait object of the connection.</summary>
    protected internal readonly object SyncRoot = new object();
    /// <summary>Socket options holder (Options.SetNoDelay(true) turns Nagle off).</summary>
    protected internal readonly SocketOptions Options = new SocketOptions();

    private Socket socket;
    private string remoteHost = "";
    private int remotePort = 22;
    private int timeoutSeconds = 60;
    private int bufferSize = 65536;
    private bool connected;
    private bool acceptData = true;
    private bool lineMode;
    private byte[] endOfLine = new byte[0];
    private ProductException pendingError;
    private bool closing;
    protected internal object owner, context;

    protected SocketTransport(object owner, Socket socket, object context) {
      this.owner = owner;
      this.context = context;
      this.socket = socket;
      connected = socket != null && socket.Connected;
    }

    internal sealed class SocketOptions {
      internal bool NoDelay;
      internal void SetNoDelay(bool noDelay) { NoDelay = noDelay; }
    }

    // ---- settings (names as the transport calls them) ----
    /// <summary>Sets the remote host.</summary>
    protected internal void SetRemoteHost(string host) { remoteHost = host ?? ""; }
    /// <summary>Sets the remote port.</summary>
    protected internal void SetRemotePort(int port) { remotePort = port; }
    /// <summary>Remote host.</summary>
    protected internal string GetRemoteHost() { return remoteHost; }
    /// <summary>Timeout in seconds.</summary>
    protected internal void SetTimeout(int seconds) { timeoutSeconds = seconds; }
    protected internal int GetTimeout() { return timeoutSeconds; }
    /// <summary>Receive buffer size.</summary>
    protected internal void SetBufferSize(int size) { bufferSize = size; }
    /// <summary>Kerberos service principal name; none is configured here.</summary>
    protected internal string GetServicePrincipalName() { return null; }
    /// <summary>Linger on close (kept as a flag).</summary>
    protected internal void ru(bool linger) { }
    /// <summary>Keep-alive flag.</summary>
    protected internal void SetKeepAlive(bool keepAlive) { keepAliveFlag = keepAlive; }
    private bool keepAliveFlag;
    /// <summary>Send buffer size of the socket.</summary>
    protected internal int GetSendBufferSize() { return socket != null ? socket.SendBufferSize : bufferSize; }
    /// <summary>Charset of text sent in requests.</summary>
    protected internal string GetCharset() { return EncodingHelper2.Utf8Charset; }
    /// <summary>Turns delivery of received data to OnDataReceived on or off.</summary>
    protected internal void SetAcceptData(bool accept) { acceptData = accept; }
    /// <summary>Line mode for the version exchange.</summary>
    protected internal void SetLineMode(bool on) { lineMode = on; }
    /// <summary>End-of-line bytes used in line mode.</summary>
    protected internal void SetEndOfLine(byte[] eol) { endOfLine = eol ?? new byte[0]; }

    // ---- state ----
    public bool IsConnected() { return connected; }
    /// <summary>True while the connection is being torn down; received data is then dropped.</summary>
    protected internal bool IsClosing() { return closing; }

    /// <summary>Clears a stored error before a new connection or exchange.</summary>
    protected internal void ClearPendingError() { pendingError = null; }

    /// <summary>Rethrows an error raised while received data was processed.</summary>
    protected internal void ThrowPendingError() {
      ProductException e = pendingError;
      if (e != null) { pendingError = null; throw e; }
    }

    /// <summary>Stores an error raised while processing received data and drops the connection.</summary>
    protected internal void StoreErrorAndDisconnect(ProductException error) {
      if (pendingError == null) pendingError = error;
      NotifyError(error.GetCode(), error.Message);
      f(false, false);
    }

    /// <summary>Reports an error that does not stop the connection.</summary>
    protected internal void ReportError(ProductException error) { NotifyError(error.GetCode(), error.Message); }

    /// <summary>Connects (true) or disconnects (false).</summary>
    protected internal void SetConnected(bool connect) { f(connect, false); }

    /// <summary>Opens the socket to the host and port set before (connect true) or closes it.</summary>
    protected internal void f(bool connect, bool notify) {
      if (connect) {
        if (connected) return;
        try {
          Socket s = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
          s.NoDelay = Options.NoDelay;
          s.ReceiveBufferSize = bufferSize;
          if (keepAliveFlag) s.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, true);
          IAsyncResult ar = s.BeginConnect(remoteHost, remotePort, null, null);
          if (!ar.AsyncWaitHandle.WaitOne(timeoutSeconds > 0 ? timeoutSeconds * 1000 : Timeout.Infinite)) {
            s.Close();
            throw new ProductException(301, "Timeout while connecting to " + remoteHost + ":" + remotePort + ".");
          }
          s.EndConnect(ar);
          socket = s;
          connected = true;
          closing = false;
        }
        catch (ProductException) { throw; }
        catch (SocketException ex) {
          NotifyConnected(ex.ErrorCode, ex.Message);
          throw new ProductException(ex, 10000 + (int)ex.SocketErrorCode, "Could not connect to " + remoteHost + ":" + remotePort + ": " + ex.Message);
        }
        NotifyConnected(0, "OK");
        NotifyConnectionStatus("RemoteConnected", 0, "Connected to " + remoteHost + ":" + remotePort + ".", "");
        return;
      }
      if (!connected) return;
      closing = true;
      connected = false;
      try { socket.Shutdown(SocketShutdown.Both); } catch (Exception) { }
      try { socket.Close(); } catch (Exception) { }
      socket = null;
      NotifyDisconnected(0, "Connection closed.");
      closing = false;
      CollectionUtil.PulseAll(SyncRoot);
    }

    // ---- sending ----
    /// <summary>Sends count bytes of buffer from offset (the last argument is a flags word).</summary>
    protected internal void Send(byte[] buffer, int offset, int count, int flags) {
      if (!connected) throw new ProductException(1001, "Not connected.");
      int sent = 0;
      while (sent < count) {
        sent += socket.Send(buffer, offset + sent, count - sent, SocketFlags.None);
      }
    }

    /// <summary>Sends one text line followed by CR LF.</summary>
    protected internal void SendLine(string line) {
      byte[] data = Encoding.ASCII.GetBytes(line + "\r\n");
      Send(data, 0, data.Length, 0);
    }

    /// <summary>Reads one line (line mode): up to the end-of-line bytes, without them and without CR.</summary>
    protected internal string ReadLine() {
      StringBuilder sb = new StringBuilder();
      byte last = endOfLine.Length > 0 ? endOfLine[endOfLine.Length - 1] : (byte)10;
      byte[] one = new byte[1];
      while (true) {
        if (!connected) throw new ProductException(1001, "Remote end disconnected while reading a line.");
        if (!socket.Poll(timeoutSeconds > 0 ? timeoutSeconds * 1000000 : -1, SelectMode.SelectRead))
          throw new ProductException(301, "Timeout while waiting for the remote version line.");
        int n = socket.Receive(one, 0, 1, SocketFlags.None);
        if (n == 0) { f(false, false); throw new ProductException(1001, "Remote end disconnected while reading a line."); }
        if (one[0] == last) break;
        if (one[0] != 13) sb.Append((char)one[0]);
        if (sb.Length > 8192) throw new ProductException(1002, "Remote version line too long.");
      }
      return sb.ToString();
    }

    // ---- receiving ----
    /// <summary>
    /// Waits for data (up to the timeout) and hands it to the transport. Throws the stored error
    /// if processing failed, and a timeout error if nothing arrived.
    /// </summary>
    protected internal void uH() {
      ThrowPendingError();
      if (!connected) return;
      if (lineMode || !acceptData) { Monitor.Wait(SyncRoot, 10); return; }
      int waitMicro = timeoutSeconds > 0 ? timeoutSeconds * 1000000 : -1;
      bool ready;
      try { ready = socket.Poll(waitMicro, SelectMode.SelectRead); }
      catch (Exception ex) { f(false, false); throw new ProductException(ex, 1001, "Connection lost: " + ex.Message); }
      if (!ready) throw new ProductException(301, "Timeout.");
      ReadAvailable();
      ThrowPendingError();
    }

    /// <summary>
    /// Reads what the socket holds (for a caller outside the transport's own waits; the transport's
    /// override first lets a running send or wait finish).
    /// </summary>
    internal virtual void CheckForData() {
      if (connected && socket.Available > 0) ReadAvailable();
    }

    /// <summary>Reads what the socket holds now and hands it to OnDataReceived.</summary>
    private void ReadAvailable() {
      if (!connected) return;
      byte[] buffer = new byte[bufferSize];
      int n;
      try { n = socket.Receive(buffer, 0, buffer.Length, SocketFlags.None); }
      catch (Exception ex) { f(false, false); throw new ProductException(ex, 1001, "Connection lost: " + ex.Message); }
      if (n <= 0) { f(false, false); return; }
      byte[] data = new byte[n];
      Array.Copy(buffer, data, n);
      OnDataReceived(data, false);
    }

    public virtual void OnDataReceived(byte[] data, bool isFinal) { }

    // ---- settings and events ----
    protected internal virtual string ApplySetting(SettingsReader setting) {
      throw new ProductException(201, "Unknown configuration entry: " + setting.Name + ".");
    }

    public virtual void AssignEventTargets(object host) { owner = host; }

    public virtual void NotifyConnected(int errorCode, string description) { }
    public virtual void NotifyConnectionStatus(string eventName, int statusCode, string message, string parameters) { }
    public virtual void NotifyDisconnected(int statusCode, string description) { }
    public virtual void NotifyError(int errorCode, string description) { }
  }
}
