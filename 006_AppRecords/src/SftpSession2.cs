/*
 * Runs the server side of one SFTP session carried over an SSH connection. Incoming channel data
 * reaches ReceiveData, which cuts the byte stream into length-prefixed packets; SendPacket then
 * handles one packet at a time and dispatches it by type to a Handle* method. Each handler parses
 * its request and calls a worker that acts on local files when a local root directory is set. It
 * then raises the matching server event through a Forward* method, passing single-element arrays
 * that the event handler can overwrite. Replies are built by CreateResponse and sent by
 * SendResponse on the channel that homePath names; open files and directories are kept in
 * openHandles under generated ids.
 */
namespace App.Records {
  using System;
  using System.IO;
  using System.Net.Sockets;
  using System.Security;
  using System.Collections;
  using nsoftware.IPWorksSSH;

  // This is a helper class used by the server component to manage individual client connections.
  internal sealed class SftpSession2 : SshConnection {

    /// <summary>
    /// Status codes placed in STATUS replies; they use the SFTP status numbering, so a client reads
    /// them directly.
    /// </summary>
    private const int StatusOk = 0;
    private const int StatusEof = 1;
    private const int StatusNoSuchFile = 2;
    private const int StatusFailure = 4;
    private const int StatusOpUnsupported = 8;
    private const int StatusInvalidHandle = 9;
    private const int StatusCannotDelete = 22;

    /// <summary>
    /// Packet type bytes as used on the wire. Values 1 to 18 are requests this class dispatches,
    /// and 101 to 105 are the reply types it builds.
    /// </summary>
    private const byte PacketInit = 1;
    private const byte PacketVersion = 2;
    private const byte PacketOpen = 3;
    private const byte PacketClose = 4;
    private const byte PacketRead = 5;
    private const byte PacketWrite = 6;
    private const byte PacketLstat = 7;
    private const byte PacketFstat = 8;
    private const byte PacketSetstat = 9;
    private const byte PacketFsetstat = 10;
    private const byte PacketOpendir = 11;
    private const byte PacketReaddir = 12;
    private const byte PacketRemove = 13;
    private const byte PacketMkdir = 14;
    private const byte PacketRmdir = 15;
    private const byte PacketRealpath = 16;
    private const byte PacketStat = 17;
    private const byte PacketRename = 18;
    private const byte PacketStatus = 101;
    private const byte PacketHandle = 102;
    private const byte PacketData = 103;
    private const byte PacketName = 104;
    private const byte PacketAttrs = 105;

    /// <summary>
    /// Upper bound for the negotiated version, set only by SetPendingRequests. While it is still 0,
    /// HandleInit negotiates version 0.
    /// </summary>
    private int maxVersion;
    private int protocolVersion;
    /// <summary>
    /// Stays null unless the owner passed to the constructor is an SftpServer; then every Forward*
    /// method and LogError does nothing.
    /// </summary>
    private SftpServer server = null;
    /// <summary>
    /// Key of the channel that carries SFTP traffic. GetMaxPacketSize looks the channel up with it,
    /// OnChannelRequest compares against it, and OnChannelClosed clears it.
    /// </summary>
    protected internal string homePath = App.Records.ProtocolConstants.Empty;
    /// <summary>
    /// True while SendResponse is writing, so that two replies never interleave on the channel.
    /// </summary>
    private bool sending = false;
    /// <summary>
    /// Receive state for ParseIncomingBytes: readState 0 collects the 4-byte length into
    /// lengthBuffer, and readState 1 collects packetLength payload bytes into packetBuffer.
    /// </summary>
    private byte[] lengthBuffer = new byte[4];
    private int lengthBytesRead = 0;
    private int packetLength = 0;
    private byte[] packetBuffer = new byte[4096];
    private int packetBytesRead = 0;
    private int readState = 0;

    /// <summary>
    /// True while SendPacket is handling a packet, so only one request is processed at a time.
    /// </summary>
    private bool processing = false;
    private string languageTag = App.Records.ProtocolConstants.Empty;
    private string lastError = App.Records.ProtocolConstants.Empty;
    /// <summary>
    /// Attributes of the request being handled. Handlers replace it per request, and WriteName and
    /// HandleStat serialize it into the reply.
    /// </summary>
    private FileAttributes attributes = null;
    /// <summary>
    /// Payload shared with server event handlers: HandleWrite fills it from the request, and
    /// HandleRead sends whatever ReadFileData or a handler leaves in it.
    /// </summary>
    private byte[] transferData = App.Records.ProtocolConstants.EmptyBytes;
    /// <summary>
    /// Local root directory. When it is non-empty, GetHostKeyAlgorithms is true and operations also
    /// act on the local file system under it.
    /// </summary>
    private string localRoot = App.Records.ProtocolConstants.Empty;
    /// <summary>
    /// Open file and directory handles, keyed by the string id that AddHandle assigns.
    /// </summary>
    private System.Collections.Hashtable openHandles = new System.Collections.Hashtable();
    private int handleCounter = 0;
    /// <summary>
    /// Entry list a directory-list handler may supply through SetCipherAlgorithms; entriesSet
    /// records whether it was set.
    /// </summary>
    private string[] directoryEntries = EmptyStrings;
    private string remoteDirectory = App.Records.ProtocolConstants.Empty;
    private string userName = App.Records.ProtocolConstants.Empty;
    private bool entriesSet = false;

    /// <summary>
    /// Static fields are initialized before any instance exists, so the directoryEntries
    /// initializer above already sees this empty array.
    /// </summary>
    private static string[] EmptyStrings = new string[0];

    /// <summary>
    /// Largest buffer ReadFileData reads in one call, so a large read request does not need one
    /// array of the full size.
    /// </summary>
    private const int ReadChunkSize = 32768;

    /// <summary>
    /// The server reference is taken only when the owner really is an SftpServer, and any other
    /// owner leaves it null.
    /// </summary>
    internal SftpSession2(object owner, Socket socket, string id) : base(owner, socket, id) {
      if (owner != null && owner is App.Records.SftpServer)
        server = (SftpServer) owner;
    }

    /// <summary>
    /// Sets maxVersion, the highest protocol version HandleInit will agree to. It must be called
    /// before the client's INIT arrives.
    /// </summary>
    public void SetPendingRequests(int value) {
      maxVersion = value;
    }

    /// <summary>
    /// Returns the version negotiated in HandleInit.
    /// </summary>
    public int GetVersionString() {
      return protocolVersion;
    }

    /// <summary>
    /// Returns homePath, the key of the SFTP channel.
    /// </summary>
    public string GetSendWindowSize() {
      return homePath;
    }

    /// <summary>
    /// Sets homePath, which selects the channel that GetMaxPacketSize returns and that
    /// OnChannelRequest routes into the parser.
    /// </summary>
    public void SetMacAlgorithms(string value) {
      homePath = value;
    }

    /// <summary>
    /// Returns lastError, which SendPacket clears before each packet and the workers fill with a
    /// failure message.
    /// </summary>
    public string GetCompressionAlgorithms() {
      return lastError;
    }

    public void SetHostKeyAlgorithms(string value) {
      lastError = value;
    }

    /// <summary>
    /// Returns transferData: the bytes of the current WRITE request, or the bytes a READ will send.
    /// </summary>
    public byte[] GetCipherAlgorithms() {
      return  transferData;
    }

    /// <summary>
    /// A null array counts as length 0, so it clears the payload instead of throwing.
    /// </summary>
    public void SetTransferData(byte[] value) {
      SetTransferDataRange(value, 0, (value != null)? value.Length : 0);
    }

    /// <summary>
    /// Null or zero length stores the shared empty array. Otherwise it stores a copy of the given
    /// range, so later changes to the caller's array do not reach the reply.
    /// </summary>
    public void SetTransferDataRange(byte[] data, int offset, int length) {
      if (data == null || length == 0)
        transferData = App.Records.ProtocolConstants.EmptyBytes;
      else
        transferData = EncodingHelper2.SubArray(data, offset, length);
    }

    public string[] GetKexAlgorithms() {
      return  directoryEntries;
    }

    /// <summary>
    /// Stores directory entries and sets entriesSet, which ListDirectory uses to tell whether its
    /// list event supplied entries. A null value becomes the empty array.
    /// </summary>
    public void SetCipherAlgorithms(string[] value) {
      entriesSet = true;
      directoryEntries = (value != null) ? value : EmptyStrings;
    }

    public string GetMacAlgorithms() {
      return  localRoot;
    }

    /// <summary>
    /// An empty value switches local file access off. A non-empty value is replaced by
    /// FileSource.Xm() and loses one trailing slash or backslash, so "/srv/data/" is stored as
    /// "/srv/data". An IOException is rethrown as ProductException.
    /// </summary>
    public void SetLocalDirectory(string value) {
      if (value.Length > 0) {
        FileSource f = new FileSource(value);
        try {
          value = f.Xm();
          if (value.EndsWith("\\") || value.EndsWith("/"))
            value = EncodingHelper2.Substring(value, 0, value.Length - 1);
        } catch (IOException ioe) { throw new ProductException(ioe); } 
      }
      localRoot = value;
    }

    /// <summary>
    /// Switch for all local file work: true only when localRoot is non-empty.
    /// </summary>
    public bool GetHostKeyAlgorithms() { return localRoot.Length > 0; }

    public string GetHostCertificate() {
      return remoteDirectory;
    }

    /// <summary>
    /// Joins the value under "/" with PathUtil.t, so an empty value yields the root form that
    /// ResolveLocalPath joins relative paths under.
    /// </summary>
    public void SetRemoteWorkingDirectory(string value) {
      remoteDirectory = PathUtil.t("/", value, true);
    }

    //Handle ids only need to be unique.
    private string NextHandleId() {
      lock(SyncRoot) {
        return "" + (++handleCounter);
      }
    }

    public string GetChannels() {
      return userName;
    }

    /// <summary>
    /// Stores the user name that ForwardUserAuth accepted; every Forward* call passes it as the
    /// user.
    /// </summary>
    public void SetOwnerName(string value) {
      userName = value;
    }

    /// <summary>
    /// Reply sender. Under SyncRoot it calls uH() until no other send is running and
    /// IsKeysEstablished() is true, then claims the sending flag. The write itself runs outside the
    /// lock. The finally block logs the packet and releases the flag with PulseAll even when the
    /// write throws, so waiting senders are not blocked for good.
    /// </summary>
    private void SendResponse(SftpPacket packet) {
      lock(SyncRoot) {
        while (sending) {
          uH();
        }
        while (!IsKeysEstablished()) {
          uH();
        }        
        sending = true;
      }
      try {
        // Patches the 4 bytes that CreateResponse reserved at offset 0 with the size of the
        // remainder. For example, a 25-byte packet gets a length of 21.
        packet.f(0, packet.GetLength() - 4);
        WriteChannelDataChunked(GetMaxPacketSize(), packet.GetBuffer(), 0, packet.GetLength());
      }
      finally {
        LogPacket(packet, true);
        lock(SyncRoot) {
          sending = false;
          CollectionUtil.PulseAll(SyncRoot);
        }
      }
    }

    /// <summary>
    /// Resolves the SFTP channel from homePath through the server; it returns null while homePath
    /// is empty.
    /// </summary>
    protected internal SshChannel GetMaxPacketSize() {
      if (homePath == null || homePath.Length == 0)
        return null;
      return server.kL(homePath);
    }

    //packet is everything after the 4-byte length
    protected internal byte ReadPacketType(SftpPacket packet) {
      // Reads the byte at index 0, which ParseIncomingBytes places right after the stripped length
      // prefix. It therefore gives the type regardless of how far the handler has already read.
      return packet.ByteAt(0);
    }

    /// <summary>
    /// Every reply starts with a zeroed 4-byte length that SendResponse fills in just before
    /// sending, followed by the type byte.
    /// </summary>
    private SftpPacket CreateResponse(byte type) {
      SftpPacket ret = new SftpPacket();
      ret.WriteInt(0); //Reserved for Length
      ret.WriteByte(type);
      return ret;
    }

    /// <summary>
    /// First pass walks from the current position without consuming, treating the value Z gives at
    /// each offset as the length of a string with a 4-byte prefix, to count the strings left. For
    /// example, remaining bytes 00 00 00 02 'a' 'b' 00 00 00 01 'c' count 2. The second pass reads
    /// that many UTF-8 strings.
    /// </summary>
    private string[] ReadStringList(SftpPacket packet) {
      int c = 0;
      int pos = packet.GetPosition();
      while (pos < packet.GetLength()) {
        int ss = packet.Z(pos);
        pos += 4 + ss;
        ++c;
      }

      string[] ret = new string[c];
      for (int i = 0; i < c; i++)
        ret[i] = packet.ReadString(EncodingHelper2.Utf8Charset);

      return ret;
    }

    //12.1 Common status codes and messages
    private string GetStatusMessage(int status) {
      // Codes with no case, including 4 (StatusFailure), get "Server error.", and 25 shares the
      // text of 26.
      switch (status) {
        case 0: return "OK";
        case 1: return "End of file reached.";
        case 2: return "File does not exist.";
        case 3: return "Permission denied.";
        case 5: return "Bad message received.";
        case 6: return "No connection.";
        case 7: return "Connection lost";
        case 8: return "Operation not supported.";
        case 9: return "The handle value was invalid.";
        case 10: return "The file path does not exist or is invalid.";
        case 11: return "File already exists.";
        case 12: return "The file is on read-only media, or the media is write protected.";
        case 13: return "The requested operation cannot be completed because there is nomedia available in the drive.";
        case 14: return "Out of space.";
        case 15: return "Quota exceeded.";
        case 16: return "The principal specified is unknown.";
        case 17: return "The file could not be opened because it is locked by another process.";
        case 18: return "The directory is not empty.";
        case 19: return "The specified file is not a directory.";
        case 20: return "The filename is not valid.";
        case 21: return "Too many symbolic links.";
        case 22: return "The file cannot be deleted.";
        case 23: return "One of the parameters was invalid.";
        case 24: return "The specified file is a directory.";
        case 25:
        case 26: return "The byte range could not be locked.";
        case 27: return "An operation was attempted on a file for which a delete operation is pending.";
        case 28: return "File is corrupt.";
        case 29: return "The specified owner is not valid.";
        case 30: return "The specified group is not valid.";
        case 31: return "The byte range lock could not be obtained.";
        default: return "Server error.";
      }
    }

    /// <summary>
    /// STATUS layout: request id, status code, UTF-8 message from GetStatusMessage, then
    /// languageTag.
    /// </summary>
    private void SendStatus(int requestId, int status) {
      SftpPacket req = CreateResponse(PacketStatus);
      req.WriteInt(requestId);
      req.WriteInt(status);
      req.WriteString(GetStatusMessage(status), EncodingHelper2.Utf8Charset);
      req.WriteString(languageTag);
      SendResponse(req);
    }

    //7 Scheme-Independent File Attributes and Status
    private void WriteName(SftpPacket packet, string name) {
      // Up to version 3 a second long-name string follows the file name. With attributes it takes
      // the form "Xc() 1 kv() Xy() XO() <time as MMM d HH:mm> name", where kv() or Xy() print "0"
      // when empty. Without attributes the long name is just the name. The attributes block is
      // written in all versions, and a missing attributes object is first replaced by an empty
      // one.
      packet.WriteString(name, EncodingHelper2.Utf8Charset);
      if (protocolVersion <= 3) {
        string x = name;
        if (attributes != null) {

          x = attributes.Xc()+" 1";
          x += " "+ ((attributes.kv().Length > 0) ? attributes.kv() : "0");
          x += " "+ ((attributes.Xy().Length > 0) ? attributes.Xy() : "0");
          x += " "+ attributes.XO();
          x = x + " "+ SftpTimestamp.k(new DateTime(UnixTimeConverter.uy(attributes.kX())), "MMM d HH:mm");
          x = x + " "+ name;
        }
        packet.WriteString(x, EncodingHelper2.Utf8Charset);
      }
      if (attributes == null)
        attributes = new FileAttributes();
      attributes.rk(packet, protocolVersion);
    }

    /// <summary>
    /// Calls XW(0x12bf) on the attributes. Up to version 3 it then ORs 0x4000 into kP() when Xn()
    /// is 2, or 0x8000 when Xn() is 1, so those older clients get those bits in the value kP()
    /// holds.
    /// </summary>
    private void NormalizeAttributes(FileAttributes attrs) {
      attrs.XW(0x12bf);
      if (protocolVersion <= 3) {
        if (attrs.Xn() == 2)
          attrs.kc(attrs.kP() | 0x4000);
        if (attrs.Xn() == 1)
          attrs.kc(attrs.kP() | 0x8000);
      }
    }
    /// <summary>
    /// Dumps are produced only when packet logging is on; outgoing is true for replies and false
    /// for requests.
    /// </summary>
    private void LogPacket(SftpPacket packet, bool outgoing) {
      if (!IsLoggingPackets())
        return;
      LogMessage(SftpSession.FormatPacketDump(packet, outgoing, false));
    }

    /// <summary>
    /// Request dispatcher, despite the name. It waits, calling uH() outside the lock, until it can
    /// claim the processing flag, so packets are handled one at a time. The finally block releases
    /// the flag even if a handler throws.
    /// </summary>
    protected internal void SendPacket(SftpPacket packet) {
      while (true) {
        lock(SyncRoot) {
          if (!processing) {
            processing = true;
            break;
          }
        }
        uH();
      }
      // Cleared before each request, so a message left in lastError belongs to the current packet.
      lastError = App.Records.ProtocolConstants.Empty;
      try {
        LogPacket(packet, false);
        switch (ReadPacketType(packet)) {
          case PacketInit: HandleInit(packet); break;
          case PacketRealpath: HandleRealPath(packet); break;
          case PacketOpendir: HandleOpenDir(packet); break;
          case PacketReaddir: HandleReadDir(packet); break;
          case PacketClose: HandleClose(packet); break;
          // LSTAT, FSTAT and STAT share HandleStat, which checks the type again to decide whether
          // the argument is a handle.
          case PacketLstat:
          case PacketFstat:
          case PacketStat: HandleStat(packet); break;
          case PacketRemove: HandleRemoveFile(packet); break;
          case PacketRename: HandleRename(packet); break;
          case PacketRmdir: HandleRemoveDirectory(packet); break;
          case PacketMkdir: HandleMakeDirectory(packet); break;
          case PacketSetstat:
          case PacketFsetstat: HandleSetStat(packet); break;
          case PacketOpen: HandleOpenFile(packet); break;
          case PacketRead: HandleRead(packet); break;
          case PacketWrite: HandleWrite(packet); break;
          // Unknown types are answered rather than dropped: the request id is read and a STATUS
          // with StatusOpUnsupported is sent back.
          default:
            LogMessage("Received unsupported SFTP packet type: "+ ReadPacketType(packet) + ".");
            SendStatus(packet.ReadInt(), StatusOpUnsupported);
            break;
        }
      }
      finally {
        lock(SyncRoot) {
          processing = false;
        }
      }
    }

    //4.2 Protocol Initialization
    protected internal void HandleInit(SftpPacket packet) {
      // A client version of 0 or less is treated as 1 before negotiating. For example, client 6
      // with maxVersion 3 yields 3, and client 0 with maxVersion 4 yields 1.
      int clientversion = packet.ReadInt();
      if (clientversion <= 0)
        clientversion = 1;
      protocolVersion = Math.Min(clientversion, maxVersion);
      LogMessage("Negotiated SFTP protocol draft version: " + protocolVersion);
      SftpPacket req = CreateResponse(PacketVersion);
      req.WriteInt(protocolVersion);

      // Only above version 3, and only with a server, are two extra strings appended after the
      // version number.
      if (server != null && protocolVersion > 3) {
        req.WriteString(SftpSession.NewlineValue);
        req.WriteString(server.GetServerIdentification());
      }
      SendResponse(req);
    }

    protected internal void HandleRealPath(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string path = packet.ReadString(EncodingHelper2.Utf8Charset);
      int flags = 0;
      string[] attrs = EmptyStrings;

      // Flags and the compose-path list are optional, so each is read only while rc() reports
      // bytes left in the packet.
      if (packet.rc() > 0)
        flags = packet.ra();
      if (packet.rc() > 0)
        attrs = ReadStringList(packet);

      int[] errcode = {StatusOk};
      string[] handle = {App.Records.ProtocolConstants.Empty};

      // A fresh attributes object is created so CreateFileWithAttributes can fill it for the
      // resolved path, and WriteName serializes it in the NAME reply.
      attributes = new FileAttributes();

      CanonicalizeRequestPath(path, flags, attrs, handle , errcode);
      if (errcode[0] == StatusOk) {
        // Looks up the attributes of the resolved path by path rather than handle, with flags 0,
        // before the single-entry NAME reply is built.
        CreateFileWithAttributes(handle[0], false, 0, attributes, errcode);
        SftpPacket resp = CreateResponse(PacketName);
        resp.WriteInt(reqid);
        resp.WriteInt(1);
        WriteName(resp, handle[0]);
        SendResponse(resp);
      }
      else {
        SendStatus(reqid, errcode[0]);
      }
    }

    /// <summary>
    /// On success the reply is a HANDLE carrying the id AddHandle gave the new directory handle in
    /// ListDirectory.
    /// </summary>
    protected internal void HandleOpenDir(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string path = packet.ReadString(EncodingHelper2.Utf8Charset);
      string[] realpath = {""};
      int[] errcode = {StatusOk};
      ListDirectory(path, realpath, errcode);
      if (errcode[0] == StatusOk) {
        SftpPacket resp = CreateResponse(PacketHandle);
        resp.WriteInt(reqid);
        resp.WriteString(realpath[0]);
        SendResponse(resp);
      }
      else {
        SendStatus(reqid, errcode[0]);
      }
    }

    /// <summary>
    /// CLOSE always gets a STATUS reply, carrying whatever code CloseHandle and the close event
    /// leave.
    /// </summary>
    protected internal void HandleClose(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string handle = packet.ReadString();
      int[] errcode = {StatusOk};
      CloseHandle(handle, errcode);
      SendStatus(reqid, errcode[0]);
    }

    /// <summary>
    /// Each READDIR returns exactly one entry (count 1). When ReadDirectoryEntries runs out of
    /// entries it sets StatusEof, which the client sees as the end of the listing.
    /// </summary>
    protected internal void HandleReadDir(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string path = packet.ReadString();
      int[] errcode = {StatusOk};
      string[] handle = {""};

      attributes = new FileAttributes();

      ReadDirectoryEntries(path, handle, attributes, errcode);
      if (errcode[0] == StatusOk) {
        SftpPacket resp = CreateResponse(PacketName);
        resp.WriteInt(reqid);
        resp.WriteInt(1);
        WriteName(resp, handle[0]);
        SendResponse(resp);
      }
      else {
        SendStatus(reqid, errcode[0]);
      }
    }

    protected internal void HandleStat(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string handle = packet.ReadString(EncodingHelper2.Utf8Charset);
      // Up to version 3 there is no flags field on the wire, so all bits are requested; later
      // versions read the flags from the packet.
      int attrflags = 0xFFFF; //all
      if (protocolVersion > 3)
        attrflags = packet.ReadInt();

      // Only FSTAT carries a handle; STAT and LSTAT carry a path that is resolved against the
      // working directory.
      bool follows = (ReadPacketType(packet) == PacketFstat);
      int[] errcode = {StatusOk};

      attributes = new FileAttributes();
      CreateFileWithAttributes(handle, follows, attrflags, attributes, errcode);
      if (errcode[0] == StatusOk) {
        SftpPacket resp = CreateResponse(PacketAttrs);
        resp.WriteInt(reqid);
        attributes.rk(resp, protocolVersion);
        SendResponse(resp);
      }
      else {
        SendStatus(reqid, errcode[0]);
      }
    }

    /// <summary>
    /// The attributes block is parsed from the request with the negotiated version and is applied
    /// either through the handle (FSETSTAT) or through the path.
    /// </summary>
    protected internal void HandleSetStat(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string handle = packet.ReadString(EncodingHelper2.Utf8Charset);
      bool setstat = (ReadPacketType(packet) == PacketFsetstat);
      attributes = new FileAttributes(packet, protocolVersion);

      int[] errcode = {StatusOk};

      ApplyHandleAttributes(handle, setstat, attributes, errcode);

      SendStatus(reqid, errcode[0]);
    }

    /// <summary>
    /// The directory's attributes follow the path in the packet; CreateDirectory uses them for the
    /// new directory and for the event.
    /// </summary>
    protected internal void HandleMakeDirectory(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string path = packet.ReadString(EncodingHelper2.Utf8Charset);
      attributes = new FileAttributes(packet, protocolVersion);
      int[] errcode = {StatusOk};
      CreateDirectory(path, attributes, errcode);
      SendStatus(reqid, errcode[0]);
    }

    /// <summary>
    /// Rename flags exist on the wire only above version 3; otherwise 0 is passed on.
    /// </summary>
    protected internal void HandleRename(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string oldpath = packet.ReadString(EncodingHelper2.Utf8Charset);
      string newpath = packet.ReadString(EncodingHelper2.Utf8Charset);
      int flags = 0;
      if (protocolVersion > 3)
        flags = packet.ReadInt();
      int[] errcode = {StatusOk};

      RenameFile(oldpath, newpath, flags, errcode);

      SendStatus(reqid, errcode[0]);
    }

    /// <summary>
    /// Sends the code RemoveDirectory leaves for the resolved path.
    /// </summary>
    protected internal void HandleRemoveFile(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string path = packet.ReadString(EncodingHelper2.Utf8Charset);
      int[] errcode = {StatusOk};

      RemoveDirectory(path, errcode);

      SendStatus(reqid, errcode[0]);
    }

    /// <summary>
    /// Sends the code RemoveFile leaves for the resolved path.
    /// </summary>
    protected internal void HandleRemoveDirectory(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string path = packet.ReadString(EncodingHelper2.Utf8Charset);

      int[] errcode = {StatusOk};

      RemoveFile(path, errcode);
      SendStatus(reqid, errcode[0]);
    }

    protected internal void HandleOpenFile(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string path = packet.ReadString(EncodingHelper2.Utf8Charset);
      // From version 5 an extra integer comes before the one read into follow. OpenFile receives
      // linkpath as its access argument and follow as its flags argument, and for older versions
      // access stays 0.
      int linkpath = 0;
      if (protocolVersion >= 5)
        linkpath = packet.ReadInt();
      int follow = packet.ReadInt();
      attributes = new FileAttributes(packet, protocolVersion);

      int[] errcode = {StatusOk};
      string[] newpath = {App.Records.ProtocolConstants.Empty};

      OpenFile(path, linkpath, follow, attributes, newpath, errcode);

      if (errcode[0] == StatusOk) {
        SftpPacket resp = CreateResponse(PacketHandle);
        resp.WriteInt(reqid);
        resp.WriteString(newpath[0]);
        SendResponse(resp);
      }
      else {
        SendStatus(reqid, errcode[0]);
      }
    }

    /// <summary>
    /// The offset is read as a 64-bit value with rW(). transferData is cleared first so that a
    /// failed or empty read never resends the previous payload; either ReadFileData or the read
    /// event handler fills it.
    /// </summary>
    protected internal void HandleRead(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string handle = packet.ReadString();
      long offset = packet.rW();
      int length = packet.ReadInt();

      transferData = App.Records.ProtocolConstants.EmptyBytes;
      int[] errcode = {StatusOk};
      ReadFileData(handle, offset, length, errcode);

      if (errcode[0] == StatusOk) {
        SftpPacket resp = CreateResponse(PacketData);
        resp.WriteInt(reqid);
        resp.WriteBlob(transferData);
        SendResponse(resp);
      }
      else {
        SendStatus(reqid, errcode[0]);
      }
    }

    /// <summary>
    /// The request's data is placed in transferData before WriteFileData runs, so both the local
    /// write and the write event see the same bytes.
    /// </summary>
    protected internal void HandleWrite(SftpPacket packet) {
      int reqid = packet.ReadInt();
      string handle = packet.ReadString();
      long offset = packet.rW();
      transferData = packet.ReadBlob();

      int[] errcode = {StatusOk};
      WriteFileData(handle, offset, errcode);

      SendStatus(reqid, errcode[0]);
    }

    /// <summary>
    /// Closing the channel named by homePath, compared without case, clears homePath so that
    /// GetMaxPacketSize returns null afterwards.
    /// </summary>
    protected internal override void OnChannelClosed(SshChannel channel) {
      if (EncodingHelper2.EqualsIgnoreCase(homePath, channel.GetChannelArgs())) {
        homePath = App.Records.ProtocolConstants.Empty;
      }
      base.OnChannelClosed(channel);
    }

    /// <summary>
    /// Requests on the channel whose args match homePath exactly are treated as SFTP data and fed
    /// to the packet parser. All others go to the base class.
    /// </summary>
    protected internal override void OnChannelRequest(SshChannel channel, SftpPacket packet) {
      if (!homePath.Equals(channel.GetChannelArgs()))
        base.OnChannelRequest(channel, packet);
      else ReceiveData(packet.ReadBlob());
    }

    /// <summary>
    /// Clamps count to the bytes left in source after sourceOffset and returns the number actually
    /// copied.
    /// </summary>
    private int CopyBytes(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count) {
      count = Math.Min(source.Length - sourceOffset, count);
      ArrayUtil.Copy(source, sourceOffset, target, targetOffset, count);
      return count;
    }

    protected internal void ReceiveData(byte[] data) {
      ParseIncomingBytes(data);
    }

    //grows the packet buffer as payload bytes actually arrive
    private void EnsurePacketCapacity(int required) {
      if (required <= packetBuffer.Length)
        return;
      int size = Math.Max(required, Math.Min(packetLength, packetBuffer.Length * 2));
      byte[] grown = new byte[size];
      Array.Copy(packetBuffer, 0, grown, 0, packetBytesRead);
      packetBuffer = grown;
    }

    /// <summary>
    /// State machine over arbitrary chunk boundaries. For example, 10 bytes carrying a length of 5
    /// fill the length (4), complete and dispatch the packet (5), and leave 1 byte in lengthBuffer
    /// for the next call. posg tracks the read position in data, and sz counts the bytes still
    /// unread.
    /// </summary>
    protected internal void ParseIncomingBytes(byte[] data) {
      int sz = data.Length;
      int posg = 0;
      int toadd = 0;
      while (sz > 0) {
        if (readState == 0) {
          toadd = Math.Min(sz, 4 - lengthBytesRead);
          posg += CopyBytes(data, posg, lengthBuffer, lengthBytesRead, toadd);
          lengthBytesRead += toadd;
          sz -= toadd;
          // The length field is incomplete, so the loop ends here with sz at 0, and the next call
          // resumes filling lengthBuffer.
          if (lengthBytesRead < 4) continue;
          packetLength = EncodingHelper2.ReadInt32(lengthBuffer, 0);
          packetBytesRead = 0;
          readState = 1;
        }
        else {
          toadd = Math.Min(sz, packetLength - packetBytesRead);
          EnsurePacketCapacity(packetBytesRead + toadd);
          posg += CopyBytes(data, posg, packetBuffer, packetBytesRead, toadd);
          packetBytesRead += toadd;
          sz -= toadd;
          // The receive state is reset before dispatch, so the parser is ready for the next length
          // whatever SendPacket does. The packet is built over packetBuffer itself, which the next
          // packet's bytes will overwrite.
          if (packetBytesRead == packetLength) {
            SftpPacket packet = new SftpPacket(packetBuffer ,0, packetLength);
            packet.SkipMessageType();
            lengthBytesRead = 0;
            readState = 0;
            SendPacket(packet);
          }
        }
      }
    }


    /// <summary>
    /// Assigns the next id through XW and stores the handle under Xc(). Locking SyncRoot again in
    /// NextHandleId is allowed because the lock is reentrant for the same thread.
    /// </summary>
    private void AddHandle(OpenHandle handle) {
      lock(SyncRoot) {
        handle.XW(NextHandleId());
        App.Records.CollectionUtil.Put(openHandles, handle.Xc(), handle);
      }
    }
    protected internal OpenHandle GetOpenHandle(string handle) {
      return (OpenHandle) App.Records.CollectionUtil.Get(openHandles, handle);
    }
    private void RemoveHandle(OpenHandle handle) {
      openHandles.Remove(handle.Xc());
    }
    /// <summary>
    /// Calls XO on every open handle under SyncRoot. An exception ends the loop silently, and the
    /// table is cleared afterwards regardless.
    /// </summary>
    private void CloseAllHandles() {
      lock (SyncRoot) {
        IEnumerator files = CollectionUtil.EnumerateKeys(openHandles);
        try {
          while (files.MoveNext()) {
            string handle = (string) files.Current;
            OpenHandle x = (OpenHandle) App.Records.CollectionUtil.Get(openHandles, handle);
            x.XO();
          }
        }
        catch (Exception) { }
        openHandles.Clear();
      }
    }

    /// <summary>
    /// Paths that PathUtil.XW does not accept are first joined under the remote working directory;
    /// the result goes through PathUtil.XO.
    /// </summary>
    protected internal string ResolveLocalPath(string path) {
      if (!PathUtil.XW(path))
        path = PathUtil.t(this.GetHostCertificate(), path, true);
      return PathUtil.XO(path);
    }
    /// <summary>
    /// Same joining as ResolveLocalPath, then PathUtil.rg maps the path under localRoot to give the
    /// path used on the local file system.
    /// </summary>
    protected internal string ResolveLocalFullPath(string path) {
      if (!PathUtil.XW(path))
        path = PathUtil.t(this.GetHostCertificate(), path, true);
      return PathUtil.rg(this.GetMacAlgorithms(), path);
    }

    /// <summary>
    /// Reports the error code and message through the server's OnError together with the base
    /// class's GetVersionString value; nothing happens without a server.
    /// </summary>
    public void LogError(ProductException error) {
      if (server != null)
        server.OnError(base.GetVersionString(), error.GetCode(), error.Message);
    }

    /// <summary>
    /// Open handles are closed before the base class processes the disconnect.
    /// </summary>
    public override void OnDisconnectReason(int code, string message) {
      CloseAllHandles();
      base.OnDisconnectReason(code, message);
    }

    /// <summary>
    /// The server's auth event decides acceptance through accept[0] and may put a start directory
    /// into redir[0]. On acceptance that directory, or "" which SetRemoteWorkingDirectory turns
    /// into its "/" join, becomes the working directory and the user is recorded. Without a server,
    /// accept[0] keeps its incoming value.
    /// </summary>
    protected internal override void ForwardUserAuth(string user, string service, string authMethod, string authParam, bool[] accept, bool[] partialSuccess, string[] availableMethods) {
      string[] redir = new string[1];
      redir[0] = App.Records.ProtocolConstants.Empty;
      if (server != null) {
        server.RaiseUserAuthRequest(base.GetVersionString(), user, service, authMethod, authParam, accept, partialSuccess, availableMethods, redir);
      }
      if (accept[0]) {
        SetRemoteWorkingDirectory(redir[0]);
        SetOwnerName(user);
      }
    }

    /// <summary>
    /// Applies the compose-path list with PathUtil.rd, resolves the result, and stores it as the
    /// default answer. The resolve-path event may then replace realPath[0] or set an error.
    /// </summary>
    protected internal void CanonicalizeRequestPath(string path, int flags, string[] composePath, string[] realPath, int[] errorCode) {
      path = ResolveLocalPath(PathUtil.rd(path, composePath));
      realPath[0] = path;
      ForwardCanonicalizePath(base.GetVersionString(), GetChannels(), path, flags, realPath, errorCode);
    }
    /// <summary>
    /// Fills attrs for a handle's path (byHandle) or a resolved path. An unknown handle returns
    /// StatusInvalidHandle at once, before any event. With a local root, PathUtil.W returning false
    /// or throwing ProductException sets StatusNoSuchFile. The get-attributes event still runs
    /// afterwards and can change both attrs and the code, and NormalizeAttributes then runs on the
    /// result.
    /// </summary>
    protected internal void CreateFileWithAttributes(string target, bool byHandle, int flags, FileAttributes attrs, int[] errorCode) {
      string path = null;
      if (byHandle) {
        OpenHandle x = GetOpenHandle(target);
        if (x == null) {
          errorCode[0] = StatusInvalidHandle;
          return; //error out
        }
        path = x.Xs();
      }
      else path = ResolveLocalPath(target);
      if (GetHostKeyAlgorithms()) { //virtualized folder
        try {
          string p2 = ResolveLocalFullPath(path);
          if (!PathUtil.W(p2, attrs, protocolVersion)) {
            errorCode[0] = StatusNoSuchFile;
          }
        }
        catch (ProductException gvt) {
          errorCode[0] = StatusNoSuchFile;
          LogError(gvt);
        }
      }
      ForwardCreateFile(base.GetVersionString(), GetChannels(), path, flags, attrs, errorCode);
      NormalizeAttributes(attrs);
    }
    /// <summary>
    /// For a handle on which Xj() is false, the attributes are only stored on the handle with Xn
    /// and no event is raised. CloseHandle later reads them back through XQ() and applies them
    /// locally. In every other case they are applied locally now, and then the set-attributes event
    /// is raised.
    /// </summary>
    protected internal void ApplyHandleAttributes(string target, bool byHandle, FileAttributes attrs, int[] errorCode) {
      string path = null;
      if (byHandle) {
        OpenHandle x = GetOpenHandle(target);
        if (x == null) {
          errorCode[0] = StatusInvalidHandle;
          return; //error out
        }
        if (!x.Xj()) {
          x.Xn(attrs);
          return;
        }
        path = x.Xs();
      }
      else path = ResolveLocalPath(target);
      ApplyLocalAttributes(attrs, errorCode, path);
      ForwardApplyAttributes(base.GetVersionString(), GetChannels(), path, attrs, errorCode);
    }
    /// <summary>
    /// Does nothing without a local root. A ProductException maps to StatusNoSuchFile, and any
    /// other exception maps to StatusFailure, logged with code 2003.
    /// </summary>
    private void ApplyLocalAttributes(FileAttributes attrs, int[] errorCode, string path) {
      if (GetHostKeyAlgorithms()) { //virtualized folder
        try {
          string x = ResolveLocalFullPath(path);
          PathUtil.rf(x, attrs);
        }
        catch (ProductException kve) {
          errorCode[0] = StatusNoSuchFile;
          LogError(kve);
        }
        catch (Exception e) {
          errorCode[0] = StatusFailure;
          string emsg = e.Message;
          LogError(new ProductException(2003, emsg));
        }
      }
    }
    /// <summary>
    /// With a local root the directory is created through FileSource.Xc(), and its attributes are
    /// then applied through ApplyHandleAttributes, which also raises the set-attributes event. Any
    /// exception sets StatusNoSuchFile and passes code 2002 to k. The directory-create event is
    /// raised last, in every case.
    /// </summary>
    protected internal void CreateDirectory(string path ,FileAttributes attrs, int[] errorCode) {
      path = ResolveLocalPath(path);
      
      if (GetHostKeyAlgorithms()) { //virtualized folder
        try {
          string x = ResolveLocalFullPath(path);
          FileSource truedir = new FileSource(x);
          truedir.Xc();
          ApplyHandleAttributes(path, false, attrs, errorCode);
        }
        catch (Exception e) {
          string emsg = "Could not create directory \""+path+"\": "+ProductException.MessageOrEmpty(e);
          errorCode[0] = StatusNoSuchFile;
          k(2002, emsg);
        }
      }
      ForwardCreateDirectory(base.GetVersionString(), GetChannels(), path, attrs, errorCode);
    }
    /// <summary>
    /// With a local root, Xv() returning false sets StatusCannotDelete, and a ProductException sets
    /// StatusNoSuchFile. The dir-remove event is raised afterwards and can override the code.
    /// </summary>
    protected internal void RemoveFile(string path, int[] errorCode) {
      path = ResolveLocalPath(path);
      if (GetHostKeyAlgorithms()) { //virtualized folder
        try {
          string x = ResolveLocalFullPath(path);
          FileSource truedir = new FileSource(x);
          if (!truedir.Xv()) {
            errorCode[0] = StatusCannotDelete;
          }
        }
        catch (ProductException pfe) {
          errorCode[0] = StatusNoSuchFile;
          LogError(pfe);
        }
      }
      ForwardRemoveFile(base.GetVersionString(), GetChannels(), path, errorCode);
    }
    /// <summary>
    /// Opens a directory handle. With a local root, the handle is bound to the real path and a(...)
    /// decides the code; without one, Xa() is called.
    /// </summary>
    protected internal void ListDirectory(string path, string[] handle, int[] errorCode) {
      try {
        path = ResolveLocalPath(path);
        SetCipherAlgorithms(EmptyStrings);
        OpenHandle dir = new OpenHandle(path, true);
        if (GetHostKeyAlgorithms()) { //virtualized folder
          string realpath = ResolveLocalFullPath(path);
          dir.Xj(realpath);
          errorCode[0] = dir.a(0, 0, null, protocolVersion);
        }
        else {
          dir.Xa();
        }
        // entriesSet is cleared just before the list event. If the handler then calls
        // SetCipherAlgorithms, its entries are handed to the handle and Xa() is called. The list
        // is emptied again after registration so the entries do not carry over to the next
        // listing.
        entriesSet = false;
        ForwardListDirectory(base.GetVersionString(), GetChannels(), path, errorCode);
        if (errorCode[0] == StatusOk) {
          if (entriesSet) {
            dir.XO(GetKexAlgorithms());
            dir.Xa();
          }
          AddHandle(dir);
          SetCipherAlgorithms(EmptyStrings);
          handle[0] = dir.Xc();
        }
      }
      catch (ProductException pfe) {
        errorCode[0] = StatusFailure;
        SetHostKeyAlgorithms(pfe.Message);
        k(pfe.GetCode(), pfe.Message);
      }
      catch (Exception e) {
        string emsg = "Could not get directory listing: "+ ProductException.MessageOrEmpty(e);
        errorCode[0] = StatusFailure;
        SetHostKeyAlgorithms(emsg);
        k(-1, emsg);
      }
    }
    /// <summary>
    /// Runs under SyncRoot. The handle must exist and XI() must be true, otherwise the result is
    /// StatusInvalidHandle. Each call takes one entry from rd and joins its name under the handle's
    /// path to look up attributes, which also raises the get-attributes event. When rd returns
    /// false the result is StatusEof.
    /// </summary>
    protected internal void ReadDirectoryEntries(string handle, string[] name, FileAttributes attrs, int[] errorCode) {
      lock(SyncRoot) {
        OpenHandle x = GetOpenHandle(handle);
        if (x == null || !x.XI()) {
          errorCode[0] = StatusInvalidHandle;
          return; //error out
        }
        if (x.rd(name, attrs)) {
          string p2 = PathUtil.t(x.Xs(), name[0], true);
          CreateFileWithAttributes(p2, false, 0, attrs, errorCode);
          NormalizeAttributes(attrs);
        }
        else {
          errorCode[0] = StatusEof; //EOF
        }
      }
    }
    /// <summary>
    /// existed starts as true and is set from Xk() on the real path before a(...) runs. If the open
    /// then fails, the finally block calls XO on the handle and deletes a file that exists now but
    /// did not exist before. A failed create therefore leaves no new empty file. Without a local
    /// root, existed stays true and nothing is deleted.
    /// </summary>
    protected internal void OpenFile(string path, int access, int flags, FileAttributes attrs, string[] handle, int[] errorCode) {
      OpenHandle cur = null;
      bool existed = true;
      try {
        path = ResolveLocalPath(path);
        cur = new OpenHandle(path, false);
        if (GetHostKeyAlgorithms()) { //virtualized folder
          string realpath = ResolveLocalFullPath(path);
          cur.Xj(realpath);
          existed = (new FileSource(realpath)).Xk();
          errorCode[0] = cur.a(access, flags, attrs, protocolVersion);
        }
        else {
          cur.Xa();
        }
        // The file-open event runs after the local open and sees its code; only when the final
        // code is ok is the handle registered and its id returned.
        ForwardOpenFile(base.GetVersionString(), GetChannels(), path, access, flags, attrs, handle, errorCode);
        if (errorCode[0] == StatusOk) {
          AddHandle(cur);
          handle[0] = cur.Xc();
        }
      }
      catch (ProductException pfe) {
        errorCode[0] = StatusFailure;
        SetHostKeyAlgorithms(pfe.Message);
        k(pfe.GetCode(), pfe.Message);
      }
      catch (Exception e) {
        string emsg = "Could not open file: "+ProductException.MessageOrEmpty(e);
        SetHostKeyAlgorithms(emsg);
        errorCode[0] = StatusFailure;
        k(-1, emsg);
      }
      finally {
        if (errorCode[0] != StatusOk && cur != null) {
          cur.XO();
          FileSource realfile = new FileSource(cur.Xb());
          if (!existed && realfile.Xk()) {
            try {
              realfile.Xv();
            }
            catch(Exception) {}
          }
        }
      }
    }

    /// <summary>
    /// The handle is closed and any attributes that ApplyHandleAttributes stored on it are applied
    /// locally. It is then removed even if applying failed, so a second CLOSE with the same id
    /// gives StatusInvalidHandle. Finally the server's file-close event receives the handle's path.
    /// </summary>
    protected internal void CloseHandle(string handle, int[] errorCode) {
      lock(SyncRoot) {
        OpenHandle x = GetOpenHandle(handle);
        if (x == null) {
          errorCode[0] = StatusInvalidHandle;
          return; //error out
        }
        x.XO();
        FileAttributes attrs = x.XQ();
        if (attrs != null) {
          ApplyLocalAttributes(attrs, errorCode, x.Xs());
        }
        RemoveHandle(x);
        ForwardReadDirectory(base.GetVersionString(), GetChannels(), x.Xs(), errorCode);
      }
    }

    /// <summary>
    /// Runs under SyncRoot. The handle must exist and XI() must be false. When Xe() is false the
    /// read is local, and Xt() must be true. The file-read event runs afterwards in all cases that
    /// get past the handle check, and can change transferData and the code.
    /// </summary>
    protected internal void ReadFileData(string handle, long offset, int length, int[] errorCode) {
      lock(SyncRoot) {
        OpenHandle x = GetOpenHandle(handle);
        if (x == null || x.XI()) {
          errorCode[0] = StatusInvalidHandle;
          return; //error out
        }
        if (!x.Xe()) {
          if (!x.Xt()) {
            errorCode[0] = StatusInvalidHandle;
            return; //not valid
          }
          try {
            byte[] chunk = new byte[Math.Min(length, ReadChunkSize)];
            MemoryStream collected = new MemoryStream();
            int total = 0;
            // Reads until the requested length is met or rg returns 0 or less. For example, 70000
            // bytes are read as 32768, 32768 and 4464, with the buffer reallocated only for the
            // last, shorter chunk. A short read returns what was gathered.
            while (total < length) {
              int want = Math.Min(length - total, ReadChunkSize);
              if (chunk.Length != want)
                chunk = new byte[want];
              int n = x.rg(chunk, offset + total);
              if (n <= 0)
                break;
              collected.Write(chunk, 0, n);
              total += n;
            }
            int rd = total;
            // Nothing read, including a requested length of 0, counts as end of file, and
            // transferData stays empty.
            if (rd == 0) errorCode[0] = StatusEof;
            else {
              transferData = collected.ToArray();
            }
          } catch (IOException ioe) {
            string omsg = "Can't read from file \""+ x.Xs() +"\": "+ ProductException.MessageOrEmpty(ioe);
            k(305, omsg);
            errorCode[0] = StatusFailure;
            SetHostKeyAlgorithms(omsg);
          }
        }
        ForwardReadFile(base.GetVersionString(), GetChannels(), handle, offset, length, errorCode);
      }
    }

    /// <summary>
    /// Same checks as ReadFileData, except that a local write needs XW() to be true; rm writes all
    /// of transferData at the offset. The file-write event then runs and can override the code.
    /// </summary>
    protected internal void WriteFileData(string handle, long offset, int[] errorCode) {
      lock(SyncRoot) {
        OpenHandle x = GetOpenHandle(handle);
        if (x == null || x.XI()) {
          errorCode[0] = StatusInvalidHandle;
          return; //error out
        }
        if (!x.Xe()) {
          if (!x.XW()) {
            errorCode[0] = StatusInvalidHandle;
            return; //not valid
          }
          try {
            x.rm(transferData, offset);
          } catch (IOException ioe) {
            string omsg = "Can't write to file \""+ x.Xs() +"\": "+ ProductException.MessageOrEmpty(ioe);
            k(304, omsg);
            errorCode[0] = StatusFailure;
            SetHostKeyAlgorithms(omsg);
          }
        }
        ForwardWriteFile(base.GetVersionString(), GetChannels(), handle, offset, errorCode);
      }
    }

    /// <summary>
    /// Both paths are resolved first, so the rename event receives resolved paths even without a
    /// local root. Locally, uy returning false sets StatusFailure with a message in lastError, and
    /// a ProductException sets StatusNoSuchFile.
    /// </summary>
    protected internal void RenameFile(string oldPath, string newPath, int flags, int[] errorCode) {
      string path1;
      string path2;
      oldPath = ResolveLocalPath(oldPath);
      newPath = ResolveLocalPath(newPath);
      if (GetHostKeyAlgorithms()) { //virtualized folder
        try {
          path1 = ResolveLocalFullPath(oldPath);
          path2 = ResolveLocalFullPath(newPath);
          FileSource file1 = new FileSource(path1);
          if (!file1.uy(new FileSource(path2))) {
            errorCode[0] = StatusFailure;
            SetHostKeyAlgorithms("Cannot rename file \"" +oldPath+ "\" to \"" +newPath+ "\".");
          }
        }
        catch (ProductException kve) {
          errorCode[0] = StatusNoSuchFile;
          LogError(kve);
        }
      }
      ForwardRenameFile(base.GetVersionString(), GetChannels(), oldPath, newPath, flags, errorCode);
    }

    /// <summary>
    /// With a local root, Xv() returning false sets StatusFailure, and a ProductException sets
    /// StatusFailure and records its message. The file-remove event is raised afterwards and can
    /// override the code.
    /// </summary>
    protected internal void RemoveDirectory(string path, int[] errorCode) {
      path = ResolveLocalPath(path);
      if (GetHostKeyAlgorithms()) { //virtualized folder
        try {
          string x = ResolveLocalFullPath(path);
          FileSource truefile = new FileSource(x);
          if (!truefile.Xv()) {
            errorCode[0] = StatusFailure;
          }
        }
        catch (ProductException pfe) {
          errorCode[0] = StatusFailure;
          SetHostKeyAlgorithms(pfe.Message);
          LogError(pfe);
        }
      }
      ForwardRemoveDirectory(base.GetVersionString(), GetChannels(), path, errorCode);
    }

    /// <summary>
    /// Each Forward* method raises one server event only when a server exists. The single-element
    /// arrays are passed through, so the handler's changes become the result the caller reads next.
    /// </summary>
    protected internal void ForwardCanonicalizePath(string connectionId, string user, string path, int flags, string[] realPath, int[] errorCode) {
      if (server != null) {
        server.RaiseResolvePath(connectionId, user, path, flags, realPath, errorCode);
      }
    }

    protected internal void ForwardCreateFile(string connectionId, string user, string path, int flags, FileAttributes attrs, int[] errorCode) {
      if (server != null) {
        server.RaiseGetAttributes(connectionId, user, path, flags, attrs, errorCode);
      }
    }

    protected internal void ForwardApplyAttributes(string connectionId, string user, string path, FileAttributes attrs, int[] errorCode) {
      if (server != null) {
        server.RaiseSetAttributes(connectionId, user, path, attrs, errorCode);
      }
    }

    protected internal void ForwardCreateDirectory(string connectionId, string user, string path, FileAttributes attrs, int[] errorCode) {
      if (server != null) {
        server.RaiseDirCreate(connectionId, user, path, attrs, errorCode);
      }
    }

    protected internal void ForwardRemoveFile(string connectionId, string user, string path, int[] errorCode) {
      if (server != null) {
        server.RaiseDirRemove(connectionId, user, path, errorCode);
      }
    }

    protected internal void ForwardListDirectory(string connectionId, string user, string path, int[] errorCode) {
      if (server != null) {
        server.RaiseDirList(connectionId, user, path, errorCode);
      }
    }

    protected internal void ForwardOpenFile(string connectionId, string user, string path, int access, int flags, FileAttributes attrs, string[] handle, int[] errorCode) {
      if (server != null) {
        server.RaiseFileOpen(connectionId, user, path, access, flags, attrs, handle, errorCode);
      }
    }

    /// <summary>
    /// Raises the server's file-close event; CloseHandle calls it with the closed handle's path.
    /// </summary>
    protected internal void ForwardReadDirectory(string connectionId, string user, string path, int[] errorCode) {
      if (server != null) {
        server.RaiseFileClose(connectionId, user, path, errorCode);
      }
    }

    /// <summary>
    /// Passes the handle id, not a path, along with the offset and length; the handler can supply
    /// data through SetTransferData.
    /// </summary>
    protected internal void ForwardReadFile(string connectionId, string user, string handle, long offset, int length, int[] errorCode) {
      if (server != null) {
        server.RaiseFileRead(connectionId, user, handle, offset, length, errorCode);
      }
    }

    /// <summary>
    /// Passes the handle id and offset; the handler reads the written bytes through
    /// GetCipherAlgorithms.
    /// </summary>
    protected internal void ForwardWriteFile(string connectionId, string user, string handle, long offset, int[] errorCode) {
      if (server != null) {
        server.RaiseFileWrite(connectionId, user, handle, offset, errorCode);
      }
    }

    protected internal void ForwardRenameFile(string connectionId, string user, string oldPath, string newPath, int flags, int[] errorCode) {
      if (server != null) {
        server.RaiseFileRename(connectionId, user, oldPath, newPath, flags, errorCode);
      }
    }

    protected internal void ForwardRemoveDirectory(string connectionId, string user, string path, int[] errorCode) {
      if (server != null) {
        server.RaiseFileRemove(connectionId, user, path, errorCode);
      }
    }
  }
}
