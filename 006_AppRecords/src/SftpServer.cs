/*
 * Runs the SFTP side of an SSH server host. It keeps three settings: a value clamped to 1–6 that
 * each session receives through SetPendingRequests, the ServerEOL text and a root directory. It
 * builds an SftpSession2 for every accepted socket from those settings and the host's algorithm
 * lists. It decides which services, channel types and subsystems the SSH layer may accept, and
 * relays everything else to one ISftpEvents sink, taken from the owner at construction or from
 * AttachEventSink. The Raise methods do nothing without a sink, so their status arrays then keep
 * whatever the caller put in them; RaiseGetAttributes alone copies handler changes back into the
 * FileAttributes object.
 */
using System;

namespace App.Records {

using App.Records;

internal sealed class SftpServer : SshServerHost {
  /// <summary>
  /// Receives every event; stays null when neither the owner nor a later AttachEventSink argument
  /// implements ISftpEvents, and then each notification below is skipped.
  /// </summary>
  private ISftpEvents eventSink;
  /// <summary>
  /// Kept in the range 1 to 6 by SetVerbosity; read through GetVerbosity for the ProtocolVersion
  /// setting and handed to each new session by CreateSession.
  /// </summary>
  private int protocolVersion = 3;
  private string rootDirectory = ProtocolConstants.Empty;
  /// <summary>
  /// Text exposed as the ServerEOL setting through GetServerIdentification and
  /// SetServerIdentification; unlike rootDirectory, a null value is stored as given.
  /// </summary>
  private string serverEol = ProtocolConstants.NewLine;
  /// <summary>
  /// An owner that implements ISftpEvents becomes the sink at once, so events raised before any
  /// AttachEventSink call already reach it.
  /// </summary>
  public SftpServer(Object owner, Object context) : base(owner, context) {
    if (owner is ISftpEvents) {
      eventSink = (ISftpEvents)owner;
    }
    rZ(262144);
    uH(262144);
  }
  public override void SetEnabled(bool enabled) {
    // Asking for the current state returns early, so the root directory is checked only on a real
    // switch from stopped to listening.
    if (enabled == IsListening()) {
      return;
    }
    if (enabled) {
      // An empty root directory skips the PathUtil.Xj check, and disabling never checks it, so an
      // invalid path blocks only starting.
      if (rootDirectory != null && rootDirectory.Length > 0 && !PathUtil.Xj(rootDirectory)) {
        throw new ProductException(2001, "The path specified by RootDirectory is not valid: (" + rootDirectory + ").");
      }
    }
    base.SetEnabled(enabled);
  }
  /// <summary>
  /// A sink that does not implement ISftpEvents is ignored and the previous sink stays in place.
  /// </summary>
  public override void AttachEventSink(Object sink) {
    if (sink is ISftpEvents) {
      eventSink = (ISftpEvents)sink;
    }
  }

  public SftpSession2 FindSession(String connectionId) {
    return (SftpSession2)rP(connectionId);
  }
  public int GetVerbosity() {
    return protocolVersion;
  }
  /// <summary>
  /// Out-of-range values are clamped instead of rejected: 0 or -5 become 1, 9 becomes 6, and 4 is
  /// kept.
  /// </summary>
  public void SetVerbosity(int value) {
    if (value <= 0) {
      value = 1;
    } else if (value > 6) {
      value = 6;
    }
    protocolVersion = value;
  }
  public String GetServerIdentification() {
    return serverEol;
  }
  public void SetServerIdentification(String value) {
    serverEol = value;
  }
  public String GetRootDirectory() {
    return rootDirectory;
  }
  public void SetRootDirectory(String value) {
    // Null is replaced by ProtocolConstants.Empty, so the getter never returns null.
    if (value == null) {
      value = ProtocolConstants.Empty;
    }
    rootDirectory = value;
  }
  /// <summary>
  /// Applies only to a live session; for a connection id with no session the values are dropped
  /// without any error.
  /// </summary>
  public void SetSessionArgs(String connectionId, String[] values) {
    SftpSession2 session = (SftpSession2)rP(connectionId);
    if (session != null) {
      session.SetCipherAlgorithms(values);
    }
  }
  /// <summary>
  /// This single entry point both reads and writes a named setting. When setting.uy() is true it
  /// returns the current value as text. Otherwise it applies the new value and returns
  /// ProtocolConstants.Empty. Names it does not handle go to the base class.
  /// </summary>
  protected internal override String GetProtocolSetting(SettingsReader setting) {
    if (setting.IsNamed("ProtocolVersion")) {
      if (setting.IsQuery()) {
        return ProtocolConstants.Empty + GetVerbosity();
      }
      // Goes through SetVerbosity, so a written value of 10 is stored as 6.
      SetVerbosity(setting.GetIntValue());
    }
    else if (setting.IsNamed("ServerEOL")) {
      if (setting.IsQuery()) {
        return ProtocolConstants.Empty + GetServerIdentification();
      }
      SetServerIdentification(setting.GetValue());
    }
    else {
      return base.GetProtocolSetting(setting);
    }
    return ProtocolConstants.Empty;
  }
  /// <summary>
  /// Every value is read from the host when the socket is accepted; a setting changed afterwards is
  /// not passed again by this method.
  /// </summary>
  protected internal override SocketTransport CreateSession(System.Net.Sockets.Socket socket, String connectionId) {
    SftpSession2 session = new SftpSession2(this, socket, connectionId);
    session.SetHostCertificate(base.Xc());
    session.SetCompressionAlgorithms(base.Xs());
    ((SshTransport)session).SetCipherAlgorithms(base.Xb());
    session.SetKexAlgorithms(XQ());
    session.SetMacAlgorithms(Xe());
    session.SetHostKeyAlgorithms(Xa());
    session.SetLocalVersion(kX());
    // In SshConnection, SetPendingRequests stores the value that GetCompressionAlgorithms later
    // passes to GSSAPI mechanism negotiation.
    session.SetPendingRequests(GetVerbosity());
    session.SetLocalDirectory(GetRootDirectory());
    session.Xc("LogSSHPackets="+kr());
    ((SshConnection)session).SetMacAlgorithms(kk());
    session.SetRekeyThreshold(ku());
    return session;
  }
  /// <summary>
  /// Without a sink the accept flag is left as the caller set it.
  /// </summary>
  protected internal override void OnConnectionRequest(String address, int port, bool[] accept) {
    if (eventSink != null) { eventSink.FireConnectionRequest(address, port, accept); }
  }
  protected internal override void OnError(String connectionId, int errorCode, String description) {
    if (eventSink != null) {
      eventSink.FireError(connectionId, errorCode, description);
    }
  }
  public override void OnAuthenticationStarted(String connectionId, String channelId) {
    base.OnAuthenticationStarted(connectionId, channelId);
    kc(channelId);
  }
  /// <summary>
  /// The handler may fill homeDirectory[0]. On acceptance that value becomes the session's remote
  /// working directory and the user its owner name; a refusal leaves the session untouched.
  /// SshConnection routes its authentication steps here, including each keyboard-interactive answer
  /// and a public-key query without a signature, so every accepted step sets these values again.
  /// </summary>
  public override void ProcessUserAuth(String connectionId, String user, String service, String method, String credential, bool[] accept, bool[] partialSuccess,
      String[] availableMethods) { 
    // Starts as ProtocolConstants.Empty, so an accepting handler that fills in nothing leaves the
    // working directory at that value.
    String[] homeDirectory = {ProtocolConstants.Empty};
    SftpSession2 session = (SftpSession2)rI()[connectionId];
    RaiseUserAuthRequest(connectionId, user, service, method, credential, accept, partialSuccess, availableMethods, homeDirectory);
    if (accept[0]) {
      session.SetRemoteWorkingDirectory(homeDirectory[0]);
      session.SetOwnerName(user);
    }
  }
  public void RaiseUserAuthRequest(String connectionId, String user, String service, String method, String credential, bool[] accept,
      bool[] partialSuccess, String[] availableMethods, String[] homeDirectory) {
    if (eventSink != null) {
      eventSink.FireSSHUserAuthRequest(connectionId, user, service, method, credential, accept, partialSuccess, availableMethods, homeDirectory);
    }
  }
  /// <summary>
  /// Only the channel type "session", compared ignoring case, is accepted; every other type is
  /// refused after the status message.
  /// </summary>
  public override void OnChannelOpenRequest(String connectionId, String channelId, String channelType, byte[] data, bool[] accept) {
    OnStatusMessage(connectionId, "Received open channel request for " + channelType + " service.");
    if (EncodingHelper2.EqualsIgnoreCase(channelType, "session")) {
      accept[0] = true;
    }
    else {
      accept[0] = false;
    }
  }
  public override void OnChannelData(String connectionId, String channelId, byte[] data) {
    base.OnChannelData(connectionId, channelId, data);
  }
  public override void OnChannelRequest(String connectionId, String channelId, String requestType, byte[] data, bool[] accept) {
    if (EncodingHelper2.EqualsIgnoreCase(requestType, "subsystem")) {
      // Reads the raw request in SSH channel-request order: message type, recipient channel,
      // request type and want-reply flag are skipped to reach the subsystem name.
      SftpPacket packet = new SftpPacket(data);
      packet.SkipMessageType();
      packet.ReadInt();
      packet.ReadString();
      packet.ReadBoolean();
      String subsystem = packet.ReadString();
      SftpSession2 session = FindSession(connectionId);
      OnStatusMessage(connectionId, "Received channel request for subsystem " + subsystem + ".");
      // Accepts only the sftp subsystem, ignoring case, and only while the session's
      // GetSendWindowSize() text is empty; the channel id is then handed to the session's
      // SetMacAlgorithms.
      if (EncodingHelper2.EqualsIgnoreCase(subsystem, "sftp") && session.GetSendWindowSize().Length == 0) {
        session.SetMacAlgorithms(channelId);
        accept[0] = true;
        return;
      }
    }
    // Other request types, other subsystems and an sftp request that failed the check above all
    // end here and are refused.
    OnStatusMessage(connectionId, "Received channel request for " + requestType + " .");
    accept[0] = false;
  }
  public override void OnChannelSignal(String connectionId, String channelId, String requestType, byte[] data) {
    base.OnChannelSignal(connectionId, channelId, requestType, data);
  }
  public override void OnServiceRequest(String connectionId, String service, bool[] accept) {
    OnStatusMessage(connectionId, "Received request for service " + service + ".");
    // Only ssh-userauth is accepted; SshConnection answers a refusal with a disconnect.
    if (EncodingHelper2.EqualsIgnoreCase(service, "ssh-userauth")) {
      accept[0] = true;
    }
    else {
      accept[0] = false;
    }
  }
  public override void OnStatusMessage(String connectionId, String message) {
    if (eventSink != null) {
      eventSink.FireSSHStatus(connectionId, message);
    }
  }
  public override void OnChannelOpened(String connectionId, SshChannel channel) {
    base.OnChannelOpened(connectionId, channel);
    f(false, false);
  }
  protected internal override void OnConnected(String connectionId, int statusCode, String description) {
    // base runs before the sink is told, both here and in OnDisconnected.
    base.OnConnected(connectionId, statusCode, description);
    if (eventSink != null) {
      eventSink.FireConnected(connectionId, statusCode, description);
    }
  }
  protected internal override void OnDisconnected(String connectionId, int statusCode, String description) {
    base.OnDisconnected(connectionId, statusCode, description);
    if (eventSink != null) {
      eventSink.FireDisconnected(connectionId, statusCode, description);
    }
  }
  public void RaiseResolvePath(String connectionId, String user, String path, int control,
      String[] realPath, int[] status) {
    if (eventSink != null) {
	eventSink.FireResolvePath  ( connectionId,user,path,control,realPath,status);
    }
  }
  public void RaiseDirList(String connectionId, String user, String handle,
    int[] status) {
	 if (eventSink != null) {
	    	eventSink.FireDirList (connectionId,user,handle,status);
	}
  }
  public void RaiseFileClose(String connectionId, String user, String handle,
    int[] status) {
	 if (eventSink != null) {
	    	eventSink.FireFileClose (connectionId,user,handle,status);
	}
  }
  public void RaiseGetAttributes(String connectionId, String user, String path, int flags, FileAttributes attributes,
    int[] status) {
    if (eventSink != null) { 
      // Each attribute is placed in a one-element array so the handler can change it in place.
      int[] fileType = {attributes.Xn()};
						long[] size = {attributes.XO()};	
						String[] owner = {attributes.kv()};	
						String[] group = {attributes.Xy()};	
						int[] permissions = {attributes.kP()};	
						long[] accessTime = {attributes.Xb()};	
						long[] createTime = {attributes.XW()};	
						long[] modifyTime = {attributes.kX()};	
						int[] attributeBits = {attributes.XI()};	
						int[] attributeBitsValid = {attributes.Xt()};	
						String[] otherAttributes = {PathUtil.Xy(attributes)};	
    eventSink.FireGetAttributes(connectionId,user,path,flags,fileType,size,owner,group,permissions,accessTime,createTime,
							modifyTime,attributeBits,attributeBitsValid,otherAttributes,status);
    // Changes are written back only when the handler leaves status 0; any other status keeps the
    // original attributes even if the arrays were edited.
    if (status[0] == 0) {
							attributes.kk(fileType[0]);
							attributes.kX(size[0]);
							attributes.kL(owner[0]);
							attributes.kv(group[0]);
							attributes.kc(permissions[0]);
							attributes.Xj(accessTime[0]);
							attributes.kr(createTime[0]);
							attributes.kd(modifyTime[0]);
							attributes.XZ(attributeBits[0]);
							attributes.kH(attributeBitsValid[0]);
							PathUtil.rL(attributes,otherAttributes[0]);
						}
    }
  }
  public void RaiseDirCreate(String connectionId, String user, String path, FileAttributes attributes, int[] status) {
    if (eventSink != null) {
      // Attribute values are passed one by one, so a handler here cannot change the caller's
      // FileAttributes, unlike RaiseGetAttributes.
      eventSink.FireDirCreate(connectionId,user,path,attributes.Xn( ),attributes.XO( ),attributes.kv( ),attributes.Xy( ),attributes.kP( ),attributes.Xb( ),attributes.XW( ),attributes.kX( ),attributes.XI( ),attributes.Xt( ),PathUtil.Xy(attributes),status);
  	}
  }
  public void RaiseDirRemove(String connectionId, String user, String path,
    int[] status) {
    if (eventSink != null)     { 
    eventSink.FireDirRemove(connectionId,user,path,status);
    }
  }
  public void RaiseSetAttributes(String connectionId, String user, String path, FileAttributes attributes,
      int[] status) { 
    if (eventSink != null) {
      eventSink.FireSetAttributes(connectionId,user,path,attributes.Xn( ),attributes.XO( ),attributes.kv( ),attributes.Xy( ),attributes.kP( ),attributes.Xb( ),attributes.XW( ),attributes.kX( ),attributes.XI( ),attributes.Xt( ),PathUtil.Xy(attributes),status);
    }
  }
  public void RaiseFileOpen(String connectionId, String user, String path, int desiredAccess,
      int flags, FileAttributes attributes, String[] handle, int[] status) {
    if (eventSink != null)     { 
  	    	// The handler hands back its handle through handle[0] and its result through
  	    	// status[0].
  	    	eventSink.FireFileOpen(connectionId,user,path,desiredAccess,flags,attributes.Xn( ),attributes.XO( ),attributes.kv( ),attributes.Xy( ),attributes.kP( ),attributes.Xb( ),
							attributes.XW( ),attributes.kX( ),attributes.XI( ),attributes.Xt( ),PathUtil.Xy(attributes),handle,status);
  	}
  }
  public void RaiseFileRead(String connectionId, String user, String handle, long offset,
      int length, int[] status) {
    if (eventSink != null) {
    eventSink.FireFileRead(connectionId,user,handle,offset,length,status);
    }
  }
  public void RaiseFileWrite(String connectionId, String user, String handle, long offset,
      int[] status) {
    if (eventSink != null) {
	 eventSink.FireFileWrite(connectionId,user,handle,offset,status);
  }
  }
  public void RaiseFileRename(String connectionId, String user, String path, String newPath,
      int flags, int[] status) {
    if (eventSink != null) {
	    	eventSink.FireFileRename  ( connectionId,user,path,newPath,flags,status);
	}
  }
  public void RaiseFileRemove(String connectionId, String user, String path,
      int[] status) {
    if (eventSink != null)
							eventSink.FireFileRemove  ( connectionId,user,path,status);
  }

}
}
