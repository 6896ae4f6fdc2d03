// The SFTP version 3 client that the Sftp component runs on: a session channel on the library's own SSH client, subsystem "sftp".
using System;
using System.IO;

namespace App.Records {
  /// <summary>Receives the transfer events of the SFTP client.</summary>
  internal interface TransferEvents {
    /// <summary>
    /// Raised once after the remote file is opened and before the first WRITE; direction 0 is an
    /// upload.
    /// </summary>
    void FireStartTransfer(int direction, string localFile, string remoteFile);
    /// <summary>Returns true to cancel the transfer.</summary>
    bool FireTransfer(int direction, string localFile, string remoteFile, long bytesTransferred, int percentDone);
    /// <summary>
    /// Raised only after the remote handle is closed without error and the transfer was not
    /// cancelled.
    /// </summary>
    void FireEndTransfer(int direction, string localFile, string remoteFile);
  }

  /// <summary>
  /// SFTP version 3 client (draft-ietf-secsh-filexfer-02) on SecureShellClient: a "session"
  /// channel with the "sftp" subsystem, INIT/VERSION, then REALPATH, STAT, OPEN, WRITE and CLOSE.
  /// The packet numbers are those SftpServer/SftpSession2 answer.
  /// </summary>
  internal sealed class SftpClient : SecureShellClient {
    /// <summary>
    /// SFTP packet type numbers; INIT carries no request id, the others after it do.
    /// </summary>
    private const byte FXP_INIT = 1, FXP_VERSION = 2, FXP_OPEN = 3, FXP_CLOSE = 4, FXP_WRITE = 6, FXP_STAT = 17, FXP_REALPATH = 16;
    private const byte FXP_STATUS = 101, FXP_HANDLE = 102, FXP_NAME = 104, FXP_ATTRS = 105;
    /// <summary>
    /// OPEN pflags that Upload combines: open for writing, create if absent, truncate an existing
    /// file to zero length.
    /// </summary>
    private const int FXF_WRITE = 0x02, FXF_CREAT = 0x08, FXF_TRUNC = 0x10;
    /// <summary>
    /// Bytes of file data per WRITE request; one reply is awaited before the next chunk is sent.
    /// </summary>
    private const int WriteChunk = 32768;

    /// <summary>
    /// May stay null; every event call is guarded.
    /// </summary>
    private TransferEvents transferEvents;
    private SshChannel sftpChannel;
    private readonly SftpPacket inbound = new SftpPacket();
    /// <summary>
    /// Received channel bytes not yet cut into whole SFTP packets; OnChannelRequest appends to it
    /// and ReadSftp consumes from its front.
    /// </summary>
    private byte[] pending = ProtocolConstants.EmptyBytes;
    /// <summary>
    /// Incremented before each request, so the first request after INIT carries id 1.
    /// </summary>
    private int requestId;
    private int serverVersion;
    /// <summary>
    /// Absolute directory from the server's REALPATH; relative names are joined onto it by Combine.
    /// </summary>
    private string remotePath = "";

    public SftpClient(object owner, object context) : base(owner, context) {
      // Stays null when the owner does not implement TransferEvents.
      transferEvents = owner as TransferEvents;
    }

    public override void AssignEventTargets(object host) {
      // A host without TransferEvents leaves the earlier target in place.
      if (host is TransferEvents) transferEvents = (TransferEvents)host;
      base.AssignEventTargets(host);
    }

    public bool IsOpen() { return IsConnected() && sftpChannel != null; }
    public int GetServerVersion() { return serverVersion; }

    /// <summary>Connects, authenticates, starts the sftp subsystem and agrees on version 3.</summary>
    public void Logon(string host, int port, string initialPath) {
      ConnectTo(host, port);
      try {
        lock (SyncRoot) {
          sftpChannel = OpenChannelOfType("session");
          // Drops bytes left from an earlier session so the first reply parsed is the VERSION
          // answer.
          pending = ProtocolConstants.EmptyBytes;
          StartSubsystem("" + sftpChannel.GetLocalChannelId(), "subsystem", "sftp");

          SftpPacket init = new SftpPacket();
          init.WriteByte(FXP_INIT);
          // Requests protocol version 3; the value the server sends back is stored as given and
          // not checked.
          init.WriteInt(3);
          SendSftp(init);
          SftpPacket version = ReadSftp();
          if (version.ReadByte() != FXP_VERSION)
            throw new ProductException(1101, "SFTP server did not answer the version request.");
          serverVersion = version.ReadInt();
          LogMessage("SFTP protocol version " + serverVersion + " agreed.");
          // Resolving "." gives the absolute start directory that later relative paths build on.
          remotePath = RealPath(".");
          if (initialPath != null && initialPath.Length > 0) ChangeRemotePath(initialPath);
        }
      }
      catch (Exception) {
        // Tears the connection down so a failed handshake or bad initial path leaves no half-open
        // session before the error is rethrown.
        Logoff();
        throw;
      }
    }

    /// <summary>Closes the channel and the connection.</summary>
    public void Logoff() {
      lock (SyncRoot) {
        if (IsConnected()) {
          try {
            if (sftpChannel != null) CloseChannelResources(sftpChannel);
            SendDisconnect(11, "Client disconnecting.");
          }
          catch (ProductException) { }
        }
        sftpChannel = null;
        SetConnectionState(false);
      }
    }

    public string GetRemotePath() { return remotePath; }

    /// <summary>Resolves a directory relative to the current one, checks it and makes it current.</summary>
    public void ChangeRemotePath(string path) {
      // For example, current "/home/u" and "docs" become "/home/u/docs", which the server then
      // normalises.
      string resolved = RealPath(Combine(remotePath, path));
      SftpPacket attrs = Stat(resolved);
      uint flags = (uint)attrs.ReadInt();
      // Attribute flag 4 means permissions are present; size (flag 1, 8 bytes) and uid/gid (flag
      // 2, two uint32) precede them and must be skipped first.
      if ((flags & 4) != 0) {
        if ((flags & 1) != 0) attrs.ReadUnsigned(8);
        if ((flags & 2) != 0) { attrs.ReadInt(); attrs.ReadInt(); }
        int permissions = attrs.ReadInt();
        // The POSIX file-type bits must equal the directory type; without the permissions flag the
        // path is accepted unchecked.
        if ((permissions & 0xF000) != 0x4000)
          throw new ProductException(1102, "Remote path \"" + resolved + "\" is not a directory.");
      }
      remotePath = resolved;
    }

    public static string Combine(string directory, string name) {
      // An absolute name or an empty directory is returned unchanged, e.g. Combine("/a", "/tmp/x")
      // gives "/tmp/x".
      if (name.StartsWith("/") || directory.Length == 0) return name;
      // Avoids a double slash: Combine("/", "x") gives "/x", Combine("/a", "x") gives "/a/x".
      return directory.EndsWith("/") ? directory + name : directory + "/" + name;
    }

    /// <summary>Uploads a local file to remoteFile (relative to the current remote path).</summary>
    public void Upload(string localFile, string remoteFile) {
      if (!IsOpen()) throw new ProductException(1103, "Not logged on: call SSHLogon first.");
      string target = Combine(remotePath, remoteFile);
      // The local file is opened before the lock, so a missing file fails before any SFTP request
      // is sent.
      using (FileStream input = new FileStream(localFile, FileMode.Open, FileAccess.Read, FileShare.Read)) {
        lock (SyncRoot) {
          SftpPacket open = Request(FXP_OPEN);
          open.WriteString(target);
          open.WriteInt(FXF_WRITE | FXF_CREAT | FXF_TRUNC);
          // Attribute flags 0: no attributes are sent with the OPEN.
          open.WriteInt(0);
          SendSftp(open);
          byte[] handle = ReadHandle();
          if (transferEvents != null) transferEvents.FireStartTransfer(0, localFile, target);
          long total = input.Length, offset = 0;
          byte[] buffer = new byte[WriteChunk];
          bool cancelled = false;
          try {
            int n;
            while ((n = input.Read(buffer, 0, buffer.Length)) > 0) {
              SftpPacket write = Request(FXP_WRITE);
              write.WriteBlob(handle);
              write.WriteLong(offset);
              write.WriteBlob(buffer, 0, n);
              SendSftp(write);
              CheckStatus(ReadSftp(), "write " + target);
              offset += n;
              // Percent is offset * 100 / total in long arithmetic, e.g. 32768 of 100000 bytes
              // gives 32; a zero total is answered with 100 to avoid dividing by zero.
              if (transferEvents != null && transferEvents.FireTransfer(0, localFile, target, offset, total == 0 ? 100 : (int)(offset * 100 / total))) {
                cancelled = true;
                break;
              }
            }
          }
          finally {
            SftpPacket close = Request(FXP_CLOSE);
            close.WriteBlob(handle);
            SendSftp(close);
            CheckStatus(ReadSftp(), "close " + target);
          }
          // Cancellation is reported only after the handle is closed, and then FireEndTransfer is
          // not raised.
          if (cancelled) throw new ProductException(1104, "Transfer of " + localFile + " cancelled by the user.");
          if (transferEvents != null) transferEvents.FireEndTransfer(0, localFile, target);
          LogMessage("Uploaded " + offset + " bytes to \"" + target + "\".");
        }
      }
    }

    private string RealPath(string path) {
      SftpPacket request = Request(FXP_REALPATH);
      request.WriteString(path);
      SendSftp(request);
      SftpPacket reply = ReadSftp();
      int type = reply.ReadByte();
      // The request id in the reply is read past and not compared with the one sent.
      reply.ReadInt();
      if (type == FXP_STATUS) { ThrowStatus(reply, "resolve " + path); }
      // A NAME reply must hold at least one entry; only the first name is returned and its long
      // name and attributes are left unread.
      if (type != FXP_NAME || reply.ReadInt() < 1) throw new ProductException(1101, "Unexpected SFTP reply " + type + " to REALPATH.");
      return reply.ReadString();
    }

    private SftpPacket Stat(string path) {
      SftpPacket request = Request(FXP_STAT);
      request.WriteString(path);
      SendSftp(request);
      SftpPacket reply = ReadSftp();
      int type = reply.ReadByte();
      reply.ReadInt();
      if (type == FXP_STATUS) ThrowStatus(reply, "stat " + path);
      if (type != FXP_ATTRS) throw new ProductException(1101, "Unexpected SFTP reply " + type + " to STAT.");
      // Returned positioned just after the id, so the caller reads the attribute flags next.
      return reply;
    }

    private byte[] ReadHandle() {
      SftpPacket reply = ReadSftp();
      int type = reply.ReadByte();
      reply.ReadInt();
      if (type == FXP_STATUS) ThrowStatus(reply, "open");
      if (type != FXP_HANDLE) throw new ProductException(1101, "Unexpected SFTP reply " + type + " to OPEN.");
      return reply.ReadBlob();
    }

    private void CheckStatus(SftpPacket reply, string what) {
      int type = reply.ReadByte();
      reply.ReadInt();
      if (type != FXP_STATUS) throw new ProductException(1101, "Unexpected SFTP reply " + type + ".");
      // Returns only for status 0; any other status throws.
      ThrowStatus(reply, what);
    }

    /// <summary>Throws for any status but SSH_FX_OK; the code is 1100 + the SFTP status code.</summary>
    private static void ThrowStatus(SftpPacket reply, string what) {
      int status = reply.ReadInt();
      if (status == 0) return;
      // The error message string is read only if at least a length field remains.
      string message = reply.Remaining() >= 4 ? reply.ReadString() : "";
      string[] names = { "OK", "EOF", "No such file", "Permission denied", "Failure", "Bad message", "No connection", "Connection lost", "Operation unsupported" };
      if (message.Length == 0) message = status < names.Length ? names[status] : "Error";
      // The code is 1100 plus the SFTP status, e.g. status 3 gives 1103 with "Permission denied"
      // when the server sent no message.
      throw new ProductException(1100 + status, "SFTP server could not " + what + ": " + message + " (status " + status + ").");
    }

    private SftpPacket Request(byte type) {
      SftpPacket p = new SftpPacket();
      p.WriteByte(type);
      p.WriteInt(++requestId);
      return p;
    }

    /// <summary>Sends one SFTP packet (length-prefixed) as channel data.</summary>
    private void SendSftp(SftpPacket body) {
      SftpPacket framed = new SftpPacket();
      // WriteBlob puts the uint32 length before the body, which is the SFTP packet framing.
      framed.WriteBlob(body.ToArray());
      WriteChannelData(sftpChannel, framed.ToArray());
    }

    /// <summary>Waits for one whole SFTP packet from the channel; returns its body.</summary>
    private SftpPacket ReadSftp() {
      lock (SyncRoot) {
        while (true) {
          if (pending.Length >= 4) {
            // For example, a prefix of 9 needs 13 bytes in pending; bytes past those stay for the
            // next reply.
            int length = EncodingHelper2.ReadInt32(pending, 0);
            // Lengths outside 1 byte to 16 MiB are treated as a broken stream rather than waited
            // for.
            if (length < 1 || length > 16 * 1024 * 1024) throw new ProductException(1101, "Bad SFTP packet length " + length + ".");
            if (pending.Length >= 4 + length) {
              byte[] body = EncodingHelper2.SubArray(pending, 4, length);
              pending = EncodingHelper2.SubArray(pending, 4 + length, pending.Length - 4 - length);
              return new SftpPacket(body);
            }
          }
          // Stops waiting once the connection or the channel is gone, e.g. after OnChannelClosed
          // cleared sftpChannel.
          if (!IsConnected() || sftpChannel == null) throw new ProductException(1001, "Remote end disconnected while waiting for an SFTP reply.");
          // Waits up to the timeout and throws on timeout or a stored processing error instead of
          // looping forever.
          uH();
        }
      }
    }

    protected internal override void OnChannelRequest(SshChannel channel, SftpPacket data) {
      if (sftpChannel != null && channel.GetLocalChannelId() == sftpChannel.GetLocalChannelId()) {
        // Appends the channel data for the sftp channel to pending; data of other channels goes to
        // the base class.
        byte[] chunk = data.ReadBlob();
        byte[] joined = new byte[pending.Length + chunk.Length];
        Array.Copy(pending, joined, pending.Length);
        Array.Copy(chunk, 0, joined, pending.Length, chunk.Length);
        pending = joined;
        return;
      }
      base.OnChannelRequest(channel, data);
    }

    protected internal override void OnChannelExtended(SshChannel channel, SftpPacket data) {
      // Skips the extended data type code before the text.
      data.ReadInt();
      LogMessage("SFTP server error output: " + EncodingHelper2.GetString(data.ReadBlob()));
    }

    protected internal override void OnChannelClosed(SshChannel channel) {
      // Clearing the field makes IsOpen false and ends any ReadSftp wait with an error.
      if (sftpChannel != null && channel.GetLocalChannelId() == sftpChannel.GetLocalChannelId()) sftpChannel = null;
      base.OnChannelClosed(channel);
    }
  }
}
