/*
 * Serves one SSH connection from the server side on top of SshTransport. It answers the client's
 * Diffie-Hellman key exchange, with a fixed group or group exchange, then authenticates the user,
 * then handles service requests, global requests, channel opening and channel data. ResetState
 * sets the order: mark connected, let the base class run, then AuthenticateClient under SyncRoot.
 * DispatchMessage sends every message to the key-exchange handler until kexState reaches 4, and
 * afterwards to the service, global-request or base handlers. Decisions and notifications go to
 * the owning SshServerHost tagged with connectionKey, so the host can tell connections apart.
 */
using System;

namespace App.Records {

using App.Records;

internal class SshConnection : SshTransport, ICloneable {
  /// <summary>
  /// Set only when the owner is an SshServerHost; callbacks, log lines and authentication decisions
  /// below all go through it.
  /// </summary>
  private SshServerHost server = null;
  protected internal String connectionKey = null;
  /// <summary>
  /// Failed authentication rounds allowed before AuthenticateClient disconnects; zero or less would
  /// remove the limit.
  /// </summary>
  private int maxAuthAttempts = 3;
  /// <summary>
  /// Returned by GetCompressionAlgorithms and passed to SshAlgorithms.NegotiateGssMechanism.
  /// </summary>
  private int pendingRequests = 0;
  /// <summary>
  /// Returned by GetKexAlgorithms and used as the target name for Kerberos in AuthenticateGssapi.
  /// </summary>
  private String gssServiceName = ProtocolConstants.Empty;
  /// <summary>
  /// Comma-separated list of authentication methods the client may use, set through
  /// SetMacAlgorithms and read through GetCipherAlgorithms; it also starts as the list sent in
  /// failure replies.
  /// </summary>
  private String allowedAuthMethods = ProtocolConstants.Empty;
  internal SshConnection(Object owner, System.Net.Sockets.Socket socket, String key) : base(owner, socket, key) {
    if (owner is SshServerHost) {
      server = (SshServerHost)owner;
    }
    connectionKey = key;
  }
  public String GetVersionString() {
    return connectionKey;
  }
  public String GetSendWindowSize() {
    return rP();
  }
  public int GetCompressionAlgorithms() {
    return pendingRequests;
  }
  public void SetPendingRequests(int value) {
    pendingRequests = value;
  }
 public String GetCipherAlgorithms() {
    return allowedAuthMethods;
  }
  public void SetMacAlgorithms(String value) {
    allowedAuthMethods = value;
  }
 public String GetKexAlgorithms() {
    return gssServiceName;
  }
  public void SetHostKeyAlgorithms(String value) {
    gssServiceName = value;
  }
  /// <summary>
  /// Throws ProductException 702 on every call, so a connection can never be cloned.
  /// </summary>
  public Object Clone() {
    throw new ProductException(702, "Clone is not supported by SSHConnection.");
  }
  /// <summary>
  /// Zero or a negative timeout is refused with 202 before base sees it.
  /// </summary>
  public override void SetSessionTimeout(int timeout) {
    if (timeout <= 0) {
	throw new ProductException(202, "Timeout must be a positive value.");
    }
    base.SetSessionTimeout(timeout);
  }
  /// <summary>
  /// Runs the whole handshake. AuthenticateClient waits for authentication messages, so it must
  /// follow base.ResetState, and the SyncRoot lock keeps it from interleaving with other holders of
  /// that lock. Any exception, including reaching the authentication limit, is logged as a
  /// handshake failure and followed by f(false, false). The exception is not rethrown, and a
  /// ProductException from that call is dropped too.
  /// </summary>
  protected internal override void ResetState() {
    try {
      SetConnected(true);
      base.ResetState();
      lock (SyncRoot) {
        AuthenticateClient();
      }
      ThrowPendingError();
    }
    catch(Exception aw) {
      String message = "SSH handshake failed: " + ProductException.MessageOrEmpty(aw);
      LogMessage(message);
      try {
        f(false, false);
      }
      catch(ProductException) {
      }
    }
  }
  /// <summary>
  /// Each Send/Receive override pair here stores the outgoing value in a server field and the
  /// incoming one in a client field.
  /// </summary>
  public override void SendDhPublicValue(BigNumber value) {
    serverExchangeValue = value;
  }
  public override void ReceiveDhPublicValue(BigNumber value) {
    clientExchangeValue = value;
  }
  /// <summary>
  /// Computes the Diffie-Hellman shared secret, the client value raised to the local secret modulo
  /// the prime, and stores it in hostKeyBlob; clientExchangeValue must already be set, as
  /// HandleDhKeyExchange does before ComputeExchangeHash.
  /// </summary>
  public override void BeginExchangeHash() {
    hostKeyBlob = clientExchangeValue.ModPow(dhLocalValue, dhPrime);
  }
  public override void SendLocalVersion(String version) {
    serverBanner = version;
  }
  public override void ReceiveRemoteVersion(String version) {
    clientBanner = version;
  }
  public override void SendHostKey(byte[] data) {
    serverKexInit = data;
  }
  public override void ReceiveHostKey(byte[] data) {
    clientKexInit = data;
  }
  public String GetMacAlgorithms() {
    return server.Xn( );
  }
  public ObjectList GetHostKeyAlgorithms () {
    return server.Xy( );
  }
  /// <summary>
  /// The arguments are swapped so the client's list, the remote one on this side, goes first; in
  /// SSH negotiation the client's order decides.
  /// </summary>
  protected internal override String NegotiateAlgorithm(String[] local, String[] remote) {
    return FindCommonAlgorithm(remote, local);
  }
  /// <summary>
  /// With a fixed group the key pair can be made right after negotiation. With group exchange the
  /// group is unknown until the client's request, so SetDhGroupBits makes the local value then.
  /// </summary>
  protected internal override void ProcessRemoteAlgorithms(SftpPacket packet) {
    base.ProcessRemoteAlgorithms(packet);
    if (!SshAlgorithms.IsGroupExchange(negotiatedKexAlgorithm)) {
      GenerateDhKeyPair();
    }
  }

  /// <summary>
  /// The old request carries only the preferred size, so 1024 and 8192 fill in the minimum and
  /// maximum; the newer one carries all three. The group is chosen from the preferred size alone:
  /// the first DhGroupSizes entry at least that large. With no such entry, a preference under 1024
  /// takes the first entry and any other takes the last. If the table held 1024, 2048 and 4096, a
  /// preference of 3072 picks 4096, and 8192 also picks 4096 as the last.
  /// </summary>
  protected internal void HandleGroupExchangeRequest(SftpPacket packet, bool oldStyle) {
    skipGuessedKex = oldStyle;
    initialWindowSize = oldStyle ? 1024: packet.ReadInt( );
    kexReserved = packet.ReadInt( );
    initialPacketSize = oldStyle ? 8192 : packet.ReadInt( );
    int groupIndex = -1;
    LogMessage("Received Diffie-Hellman group exchange request (" + initialWindowSize+"<"+kexReserved+"<"+initialPacketSize+").");
    for (int index = 0; index < SshAlgorithms.DhGroupSizes.Length; index++) {
      if (SshAlgorithms.DhGroupSizes[index] >= kexReserved) {
        groupIndex = index;
        break;
      }
    }
    if (groupIndex < 0) {
      if (kexReserved < 1024) {
        groupIndex = 0;
      }
      else {
        groupIndex = SshAlgorithms.DhGroupSizes.Length - 1;
      }
    }
    dhPrime = new BigNumber(SshAlgorithms.DhGroupPrimes[groupIndex], 16);
    dhGenerator = new BigNumber("2",10);
    int bits = dhPrime.BitLength();
    // Must run before the group is sent. It picks the hash and makes a local secret sized to the
    // prime, so a 2048-bit prime gives 256 random bytes.
    SetDhGroupBits(dhPrime.BitLength( ));
    LogMessage("Sending Diffie-Hellman group exchange init message. Server selected safe prime with order of "+bits+" bits.");
    // Message 31 here is the group-exchange group reply, carrying the prime and generator 2.
    SftpPacket reply = SshTransport.CreatePacket((byte)31);
    reply.WriteBlob(dhPrime.ToByteArray( ));
    reply.WriteBlob(dhGenerator.ToByteArray( ));
    SendPacketInternal(reply,true);
  }
  protected internal void SetDhGroupBits(int bits) {
    try {
      // The SHA-256 group-exchange algorithm gets SHA-256, every other algorithm gets SHA-1; a
      // cryptographic failure becomes ProductException 1006.
      if (negotiatedKexAlgorithm.Equals(SshAlgorithms.DhGroupExchangeSha256)) {
        all = CryptoHelper.CreateHash("SHA256");
      }
      else {
        all = CryptoHelper.CreateHash("SHA1");
      }
      SetLocalDhValue(new BigNumber(CryptoHelper.RandomBytes(bits / 8)));
    }
    catch (System.Security.Cryptography.CryptographicException aw) {
      String message = "Cannot set diffie-hellman group: " + ProductException.MessageOrEmpty(aw);
      throw new ProductException(1006, message);
    }
  }
  /// <summary>
  /// Builds the reply to the client's public value: host key, server public value and a signature
  /// over the exchange hash. Message 31 answers a fixed-group init and 33 a group-exchange init.
  /// After sending, keys are derived and, unless compression is delayed, the new-keys message goes
  /// out at once. Failures after the hash is computed are rewrapped as ProductException 1000;
  /// ComputeExchangeHash itself sits outside the try.
  /// </summary>
  protected internal void HandleDhKeyExchange(SftpPacket packet) {
    byte[] hostKey = GetHostKeyBlob( );
    byte replyType = 31;
    SetExtraKexData(hostKey);
    ReceiveDhPublicValue(new BigNumber(1, packet.ReadBlob()));
    ComputeExchangeHash();
    try {
      if (SshAlgorithms.IsGroupExchange(negotiatedKexAlgorithm)) {
        replyType = 33;
      }
      SftpPacket reply = SshTransport.CreatePacket(replyType);
      reply.WriteBlob(hostKey);
      reply.WriteBlob(GetServerExchangeValue( ).ToByteArray());
      SignData(reply, GetExchangeHash( ));
      LogMessage("Sending Diffie-Hellman key exchange reply.");
      SendPacketInternal(reply, true);
      LogMessage("Diffie-Hellman key exchange complete.");
      DeriveKeys();
      if (!delayedCompression) {
        OnKeysActivated();
      }
    }
    catch (System.Exception aw) {
      String message = "Diffie-Hellman key exchange failed: " + ProductException.MessageOrEmpty(aw);
      throw new ProductException(1000, message);
    }
  }
  /// <summary>
  /// Incoming traffic switches to the client keys only when the client's own new-keys message
  /// arrives, apart from the outgoing switch.
  /// </summary>
  protected internal override void OnNewKeysReceived() {
    LogMessage("Received new key packet from client. Setting client keys.");
    InitDecryption(clientCipherAlgorithm, clientIv, clientEncryptionKey, clientMacAlgorithm, clientIntegrityKey, clientCompression);
  }
  /// <summary>
  /// Message 21 is sent before InitEncryption, so the new-keys message itself still leaves under
  /// the old keys and only later packets use the server keys.
  /// </summary>
  protected internal override void OnKeysActivated() {
    LogMessage("Sending new key packet to client. Setting server keys.");
    SendPacketInternal(SshTransport.CreatePacket((byte)21), true);
    InitEncryption(serverCipherAlgorithm, serverIv, serverEncryptionKey, serverMacAlgorithm, serverIntegrityKey, serverCompression);
  }
  /// <summary>
  /// Searches for a free channel number from lastChannelId upward, wrapping modulo 100, so numbers
  /// run from 0 to 99 and the start number is reused when free. With lastChannelId 98 and both 98
  /// and 99 taken, the search returns 0. Coming back to the start means all 100 are taken, and 1020
  /// is thrown.
  /// </summary>
  public override SshChannel CreateChannel(String channelType) {
    int channelId = lastChannelId;
    while (CollectionUtil.Get(channels, ProtocolConstants.Empty + channelId) != null) {
      channelId = (channelId + 1) % 100;
      if (channelId == lastChannelId) {
        throw new ProductException(1020, "No channels available.");
      }
    }
    lastChannelId = channelId;
    String channelKey = ProtocolConstants.Empty + lastChannelId;
    // The full id joins connectionKey and the number with a dot, and is the channel id the host
    // sees.
    String fullId = connectionKey + "." + channelKey;
    LogMessage("Attempting to open \"" + channelType + "\" channel [" + fullId + "].");
    SshChannel channel = new SshChannel(this, channelType, fullId);
    channel.SetLocalLimits(lastChannelId, GetMaxWindowSize(), GetMaxPacketSize());
    CollectionUtil.Put(channels, channelKey, channel);
    return channel;
  }
  /// <summary>
  /// Uses the same number search as CreateChannel. The number is picked before the handler decides,
  /// so a refused open still moves lastChannelId but leaves that number free.
  /// </summary>
  protected internal override void HandleChannelOpen(SftpPacket packet) {
    int channelId = lastChannelId;
    while (CollectionUtil.Get(channels, ProtocolConstants.Empty + channelId) != null) {
      channelId = (channelId + 1) % 100;
      if (channelId == lastChannelId) {
        throw new ProductException(1020, "No channels available.");
      }
    }
    lastChannelId = channelId;
    String channelKey = ProtocolConstants.Empty + lastChannelId;
    String fullId = connectionKey + "." + channelKey;
    String channelType = packet.ReadString();
    int remoteId = packet.ReadInt();
    long remoteWindow = packet.ReadInt();
    int remoteMaxPacket = packet.ReadInt();
    // Everything after the maximum packet size is passed to the handler as type-specific data.
    byte[] extraData = packet.ToArray(packet.GetPosition(), packet.GetLength() - packet.GetPosition());
    bool[] accept = new bool[1];
    OnChannelOpening(fullId, channelType, extraData, accept);
    if (!accept[0]) {
      // Message 92 refuses the open with reason code 2 and a fixed text. Message 91 confirms it
      // with this side's number, window 1048576 and maximum packet 16384, fixed here rather than
      // taken from GetMaxWindowSize and GetMaxPacketSize as in CreateChannel.
      packet = SshTransport.CreatePacket((byte)92);
      packet.WriteInt(remoteId);
      packet.WriteInt(2);
      packet.WriteString("Connection denied by software.");
      packet.WriteString("");
    }
    else {
      SshChannel channel = new SshChannel(this, channelType, fullId);
      channel.SetLocalLimits(lastChannelId, 1048576, 16384);
      channel.SetRemoteLimits(remoteId, remoteWindow, remoteMaxPacket);
      CollectionUtil.Put(channels, channelKey, channel);
      packet = SshTransport.CreatePacket((byte)91);
      packet.WriteInt(channel.GetRemoteChannelId());
      packet.WriteInt(channel.GetLocalChannelId());
      packet.WriteInt(channel.GetLocalWindow());
      packet.WriteInt(channel.GetLocalMaxPacket());
      OnChannelOpened(channel);
    }
    SendPacket(packet);
  }
  private void HandleServiceRequest(SftpPacket packet) {
    String service = packet.ReadString();
    bool[] accept = new bool[1];
    server.OnServiceRequest(connectionKey, service, accept);
    // Message 6 accepts the service; a refusal disconnects with reason 7.
    if (accept[0]) {
      SftpPacket reply = SshTransport.CreatePacket((byte)6);
      reply.WriteString(service);
      SendPacket(reply);
    }
    else {
      SendDisconnect(7, "Service \"" + service + "\" is not available.");
    }
  }
  /// <summary>
  /// Loops over authentication requests (message 50) until one is accepted and answered with
  /// message 52, or until maxAuthAttempts rounds fail. A round that first tries "none" and is
  /// refused sends a failure and reads the next request within the same round, so that retry is not
  /// counted. methods[0] starts as the allowed list; handlers receive the array and may change it,
  /// and its current text goes out in each failure reply.
  /// </summary>
  private void AuthenticateClient() {
    for (int attempts = 0; true; ) {
      SftpPacket request = WaitForPacketOfType((byte)50);
      String user = request.ReadString();
      String service = request.ReadString();
      String method = request.ReadString().ToLower();
      String[] methods = {GetCipherAlgorithms()};
      bool[] accept = new bool[1];
      bool[] partialSuccess = new bool[1];
      if (EncodingHelper2.EqualsIgnoreCase(method, "none")) {
        ForwardUserAuth(user, service, method, ProtocolConstants.Empty, accept, partialSuccess, methods);
        if (!accept[0]) {
          SendAuthFailure(methods, false);
          request = WaitForPacketOfType((byte)50);
          user = request.ReadString();
          service = request.ReadString();
          method = request.ReadString();
        }
      }
      if (!EncodingHelper2.EqualsIgnoreCase(method, "none")) {
        String[] allowed = EncodingHelper2.Split(methods[0], ",");
        bool hasSignature = false;
        // A method missing from the allowed list is refused without asking any handler.
        if (!EncodingHelper2.ContainsIgnoreCase(allowed, method)) {
          accept[0] = false;
        }
        else {
          // The password step calls server.ProcessUserAuth directly, so an override of
          // ForwardUserAuth does not see it.
          if (EncodingHelper2.EqualsIgnoreCase(method, "password")) {
            hasSignature = request.ReadBoolean();
						server.ProcessUserAuth( connectionKey,user,service,method,request.ReadString(),accept,partialSuccess,methods);
          }
          else if (EncodingHelper2.EqualsIgnoreCase(method, "publickey")) {
            hasSignature = request.ReadBoolean();
            String keyAlgorithm = request.ReadString();
            byte[] keyBlob = request.ReadBlob();
            String publicKey = EncodingHelper2.uy(EncodingHelper2.c(keyBlob, "SSH2 PUBLIC KEY", 4));
            ForwardUserAuth(user, service, method, publicKey, accept, partialSuccess, methods);
            if (accept[0]) {
              // Without a signature the client is only asking whether the key is acceptable.
              // Message 60 says yes, and the client's next request must name the same user,
              // service, algorithm and key. Any difference clears acceptance and asks the handler
              // again with the new key.
              if (!hasSignature) {
                SftpPacket keyOk = SshTransport.CreatePacket((byte)60);
                keyOk.WriteString(keyAlgorithm);
                keyOk.WriteBlob(keyBlob);
                String queriedUser = user;
                String queriedService = service;
                String queriedAlgorithm = keyAlgorithm;
                request = SendAndWaitFor(keyOk, 50);
                user = request.ReadString();
                service = request.ReadString();
                method = request.ReadString().ToLower();
                hasSignature = request.ReadBoolean();
                keyAlgorithm = request.ReadString();
                keyBlob = request.ReadBlob();
                if (!EncodingHelper2.EqualsIgnoreCase(method, "publickey")) {
                  accept[0] = false;
                }
                else {
                  String signedKey = EncodingHelper2.uy(EncodingHelper2.c(keyBlob, "SSH2 PUBLIC KEY", 4));
                  if (!String.Equals(user, queriedUser) || !String.Equals(service, queriedService) ||
                      !String.Equals(keyAlgorithm, queriedAlgorithm) || !String.Equals(signedKey, publicKey)) {
                    accept[0] = false;
                    ForwardUserAuth(user, service, method, signedKey, accept, partialSuccess, methods);
                  }
                }
              }
              // The signature covers the session id followed by the request bytes read so far,
              // everything before the signature blob. A request that still carries no signature is
              // refused.
              if (hasSignature && accept[0]) {
                SshCertificate certificate = new SshCertificate(10, keyBlob, ProtocolConstants.Empty, "*");
                SftpPacket signedData = new SftpPacket();
                signedData.WriteBlob(GetSessionId());
                signedData.WriteRaw(request.ToArray(0, request.GetPosition()));
                byte[] signedBytes = signedData.ToArray();
                byte[] signature = request.ReadBlob();
                accept[0] = VerifySignature(certificate, keyAlgorithm, signature, signedBytes);
              }
              else {
                accept[0] = false;
              }
            }
          }
          else if (EncodingHelper2.EqualsIgnoreCase(method, "keyboard-interactive")) {
            // Builds the info request: an empty name, the instruction text from
            // GetMacAlgorithms(), an empty language tag, then each prompt with its echo flag; the
            // answers come back in message 61.
            SftpPacket infoRequest = SshTransport.CreatePacket((byte)60);
            infoRequest.WriteString(ProtocolConstants.Empty, EncodingHelper2.Utf8Charset);
            infoRequest.WriteString(GetMacAlgorithms( ), EncodingHelper2.Utf8Charset);
            infoRequest.WriteString(ProtocolConstants.Empty);
            ObjectList prompts = GetHostKeyAlgorithms();
            infoRequest.WriteInt(prompts.Count);
            for (int index = 0; index < prompts.Count; index++) {
              ScpPathFlag prompt = (ScpPathFlag)prompts.Xr(index);
              infoRequest.WriteString(prompt.GetPath(), EncodingHelper2.Utf8Charset);
              infoRequest.WriteBoolean(prompt.IsEnabled());
            }
            request = SendAndWaitFor(infoRequest, 61);
            int responseCount = request.ReadInt();
            // Each answer goes to the handler as "keyboard-interactive-N", starting at N = 1. The
            // first refusal ends the loop. A final call with the plain method name runs only when
            // every answer was accepted or there were no answers.
            for (int index = 0; index < responseCount; index++) {
              String response = request.ReadString(EncodingHelper2.Utf8Charset);
              ForwardUserAuth(user, service,"keyboard-interactive-"+(index+1),response, accept, partialSuccess, methods);
              if (!accept[0]) {
                break;
              }
            }
            if (accept[0] || responseCount == 0) {
              ForwardUserAuth(user, service, "keyboard-interactive", ProtocolConstants.Empty, accept, partialSuccess, methods);
            }
          }
          else if (ProtocolConstants.WindowsSecurity && EncodingHelper2.EqualsIgnoreCase(method, "gssapi-with-mic")) { 
            AuthenticateGssapi(user, service, request, accept, partialSuccess, methods);
          }
        }
      }
      if (accept[0]) {
        SendPacket(SshTransport.CreatePacket((byte)52));
        return;
      }
      // partialSuccess[0] from the last handler call is reported with the failure.
      SendAuthFailure(methods, partialSuccess[0]);
      // With the limit of 3, the third failed round sends disconnect reason 11 and throws 1300,
      // which ResetState logs.
      if (maxAuthAttempts > 0 && ++attempts >= maxAuthAttempts) {
        SendDisconnect(11, "The maximum number of authentication attempts has been reached.");
        throw new ProductException(1300, "Could not authenticate client.");
      }
    }
  }
  private void AuthenticateGssapi(String user, String service, SftpPacket packet, bool[] accept, bool[] partialSuccess, String[] methods) {
    // The client's mechanism list is matched using GetCompressionAlgorithms(); the chosen
    // mechanism decides between the Kerberos and NTLM OID sent in message 60.
    String mechanism = SshAlgorithms.NegotiateGssMechanism(packet, GetCompressionAlgorithms());
    KerberosAuthenticator authenticator = new KerberosAuthenticator();
    authenticator.SetProtocol(mechanism);
    LogMessage("Starting GSSAPI authentication for user " + user + " using " + mechanism + ".");
    SftpPacket reply = SshTransport.CreatePacket((byte)60);
    String oid = authenticator.IsKerberos() ? SshAlgorithms.KerberosOid : SshAlgorithms.NtlmOid;
    GssContext context = new GssContext();
    context.WriteOid(oid);
    reply.WriteBlob(context.GetBytes());
    String target = authenticator.IsKerberos( ) ? GetKexAlgorithms( ) : ProtocolConstants.Empty;
    bool continueNeeded = true;
    // Tokens go back and forth in message 61 until Authenticate reports no further step. A final
    // server token goes out with SendPacket because no answer is expected; otherwise the rebuilt
    // reply is sent by the next SendAndWaitFor.
    while (continueNeeded) {
      packet = SendAndWaitFor(reply, 61);
      byte[] clientToken = packet.ReadBlob( );
      byte[] serverToken = null;
      LogMessage("Calling AcceptSecurityContext. Client token has " + clientToken.Length + " bytes.");
      continueNeeded = authenticator.Authenticate(target, false, true, clientToken, out serverToken);
      if (serverToken != null && serverToken.Length > 0) {
        reply = SshTransport.CreatePacket((byte)61);
        reply.WriteBlob(serverToken);
        if (!continueNeeded) {
          SendPacket(reply);
        }
      }
    }
    // The MIC in message 66 is checked over the session id, byte 50, user, service and method
    // name.
    packet = WaitForPacketOfType((byte)66);
    SftpPacket micData = new SftpPacket();
    micData.WriteBlob(GetSessionId());
    micData.WriteByte(50);
    micData.WriteString(user, EncodingHelper2.Utf8Charset);
    micData.WriteString(service, EncodingHelper2.AsciiCharset);
    micData.WriteString("gssapi-with-mic");
    LogMessage("Processing GSSAPI MIC packet.");
    authenticator.VerifySignature(micData.ToArray( ), packet.ReadBlob( ));
    // From here on the user name comes from the security context, not from the request.
    user = authenticator.GetUserName( );
    LogMessage("GSSAPI authentication for user " + user + " was successful.");
    IntPtr token = authenticator.GetTokenHandle( );
    try {
      // The token handle reaches the handler as hex text, 420 giving "1A4", and is closed in
      // finally whether or not the handler throws.
      String tokenText = token.ToInt64( ).ToString("X");
      ForwardUserAuth(user, service, "gssapi-with-mic", tokenText, accept, partialSuccess, methods);
    }
    finally {
      authenticator.CloseTokenHandle(token);
    }
  }
  protected internal override bool IsKeysEstablished( ) {
    // Keys count as established only outside a renegotiation, even when the base class reports
    // them in place.
    return base.IsKeysEstablished( ) && (isRenegotiating == false);
  }
  private void SendAuthFailure(String[] methods, bool partialSuccess) {
    SftpPacket packet = SshTransport.CreatePacket((byte)51);
    packet.WriteString(methods[0]);
    packet.WriteBoolean(partialSuccess);
    SendPacket(packet);
  }
  /// <summary>
  /// After the base class handles the size change, data held back by WriteChannelDataChunked is
  /// taken and written again under the channel lock.
  /// </summary>
  protected internal override void OnChannelDataSize(SshChannel channel, int size) {
    base.OnChannelDataSize(channel, size);
    lock (channel) {
      byte[] pending = channel.TakePendingData();
      WriteChannelData(channel, pending);
    }
  }
  protected internal override bool DispatchMessage(SftpPacket packet) {
    // Until kexState reaches 4 every message goes to the key-exchange handler; afterwards 5 is a
    // service request, 80 a global request, and the rest go to base.
    if (kexState != 4) {
      return HandleKeyExchangeMessage(packet);
    }
    switch (SshTransport.GetMessageType(packet)) {
      case 5:
        HandleServiceRequest(packet);
        break;
      case 80:
        HandleGlobalRequest(packet);
        break;
      default:
        return base.DispatchMessage(packet);
    }
    return true;
  }
  /// <summary>
  /// Enforces the order of the client's messages with kexState. For group exchange, a request (30
  /// old style, 34 new) is allowed only in state 1 and moves to 2, and the init (32) only in state
  /// 2 and moves to 3. For a fixed group, 30 is the init, allowed only in state 1 and moving
  /// straight to 3. Out-of-order messages throw 13003; other types go to base.
  /// </summary>
  private bool HandleKeyExchangeMessage(SftpPacket packet) {
    String message;
    if (SshAlgorithms.IsGroupExchange(negotiatedKexAlgorithm)) {
      switch (SshTransport.GetMessageType(packet)) {
        case 30:
          if (kexState != 1) {
            message = "Received unexpected message SSH_MSG_KEX_DH_GEX_REQUEST_OLD from client.";
            throw new ProductException(13003, message);
          }
          HandleGroupExchangeRequest(packet, true);
          kexState = 2;
          break;
        case 34:
          if (kexState != 1) {
            message = "Received unexpected message SSH_MSG_KEX_DH_GEX_REQUEST from client.";
            throw new ProductException(13003, message);
          }
          HandleGroupExchangeRequest(packet, false);
          kexState = 2;
          break;
        case 32:
          if (kexState != 2) {
            message = "Received unexpected message SSH_MSG_KEX_DH_GEX_INIT from client.";
            throw new ProductException(13003, message);
          }

          HandleDhKeyExchange(packet);
          kexState = 3;
          break;
        default:
          return base.DispatchMessage(packet);
      }
    }
    else {
      int messageType = SshTransport.GetMessageType(packet);

      if (messageType != 30)
      {
          return base.DispatchMessage(packet);
      }

      if (kexState != 1) {
        message = "Received unexpected message SSH_MSG_KEXDH_INIT from client.";
        throw new ProductException(13003, message);
      }
      LogMessage("Received Diffie-Hellman key exchange initialization request from client.");
      HandleDhKeyExchange(packet);
      kexState = 3;
    }
    return true;
  }

  /// <summary>
  /// A tcpip-forward handler may change the port, and an accepted request is confirmed with message
  /// 81 carrying the final port; a refusal falls through to message 82. Cancel always reports
  /// success. Unknown names get 82 when a reply is wanted.
  /// </summary>
  protected internal void HandleGlobalRequest(SftpPacket packet) {
    String requestName = packet.ReadString();
    bool wantReply = packet.ReadBoolean();
    if (requestName.Equals("tcpip-forward")) {
      String address = packet.ReadString();
      int[] port = {packet.ReadInt()};
      bool[] accept = new bool[1];
      ForwardTcpipForward(address, port, accept);
      if (accept[0]) {
        if (wantReply) {
          SftpPacket reply = SshTransport.CreatePacket((byte)81);
          reply.WriteInt(port[0]);
          SendPacket(reply);
        }
        return;
      }
    }
    else if (requestName.Equals("cancel-tcpip-forward")) {
      String cancelAddress = packet.ReadString();
      int cancelPort = packet.ReadInt();
      ForwardCancelTcpip(cancelAddress, cancelPort);
      if (wantReply) {
        SendPacket(SshTransport.CreatePacket((byte)81));
      }
      return;
    }
    if (wantReply) {
      SendPacket(SshTransport.CreatePacket((byte)82));
    }
  }
  /// <summary>
  /// Sends data as message 94 in pieces limited by what is left, the remote maximum packet minus
  /// 48, and the remote window. It stops when the window is used up or data is already queued, so
  /// new bytes never pass older queued ones, and queues the rest for OnChannelDataSize. With 70000
  /// bytes, maximum packet 32768 and window 40000, it sends 32720 and 7280 and queues 30000.
  /// </summary>
  protected internal override void WriteChannelDataChunked(SshChannel channel, byte[] data, int offset, int length) {
    int sent = 0;
    int chunk = 0;
    while (channel.GetRemoteWindow() != 0 && !channel.HasPendingData() && (length - sent) > 0) {
      lock (SyncRoot) {
        chunk = Math.Min(length - sent,channel.GetRemoteMaxPacket( ) - 48);
        chunk = (int)Math.Min(chunk, channel.GetRemoteWindow( ));
        SftpPacket packet = SshTransport.CreatePacket((byte)94);
        packet.WriteInt(channel.GetRemoteChannelId( ));
        packet.WriteBlob(data, offset + sent, chunk);
        SendPacket(packet);
        channel.ConsumeRemoteWindow(chunk);
        sent += chunk;
      }
    }
    if (sent < length) {
      lock (channel) {
        channel.AppendPendingData(data, offset + sent, length - sent);
      }
    }
  }
  public override void SendDisconnect2(int reasonCode, String description) {
    server.P(connectionKey, reasonCode, description);
  }
  public override void OnDisconnectReason(int reasonCode, String description) {
    server.m(connectionKey, reasonCode, description);
  }
  /// <summary>
  /// Virtual hook for every authentication step except password; SftpServer.ProcessUserAuth sets
  /// the working directory and owner on acceptance.
  /// </summary>
  protected internal virtual void ForwardUserAuth(String user, String service, String method, String credential, bool[] accept, bool[] partialSuccess, String[] methods) {
    server.ProcessUserAuth(connectionKey, user, service, method, credential, accept, partialSuccess, methods);
  }
  protected internal override void OnChannelOpened(SshChannel channel) {
    server.rL(connectionKey, channel);
  }
  /// <summary>
  /// Closing is reported through server.OnChannelOpened, which in SftpServer calls f(false, false)
  /// after base.
  /// </summary>
  protected internal override void OnChannelClosed(SshChannel channel) {
    server.OnChannelOpened(connectionKey, channel);
  }
  protected internal override void OnChannelRequest(SshChannel channel, SftpPacket packet) {
    server.OnChannelData(connectionKey, channel.GetChannelArgs(), packet.ReadBlob());
  }
  protected internal override void OnChannelRequestReceived(SshChannel channel, String requestType, SftpPacket packet, bool[] accept) {
    // The whole packet is passed, and SftpServer.OnChannelRequest reads it from the message type
    // onward to reach a subsystem name.
    server.OnChannelRequest(connectionKey, channel.GetChannelArgs(), requestType, packet.ToArray(), accept);
  }
  protected internal override void OnChannelRequestNoReply(SshChannel channel, String requestType, SftpPacket packet) {
    server.OnChannelSignal(connectionKey, channel.GetChannelArgs(), requestType, packet.ToArray());
  }
  /// <summary>
  /// Every log line becomes a host status message, which SftpServer forwards to FireSSHStatus.
  /// </summary>
  protected internal override void LogMessage(String message) {
    server.OnStatusMessage(connectionKey, message);
  }
  protected internal override void OnChannelDataEnd(SshChannel channel) {
    server.OnAuthenticationStarted(connectionKey, channel.GetChannelArgs());
  }
  protected internal override void OnChannelOpening(String channelId, String channelType, byte[] data, bool[] accept) {
    server.OnChannelOpenRequest(connectionKey, channelId, channelType, data, accept);
  }
  /// <summary>
  /// port is an array so the host can change the bound port that HandleGlobalRequest then confirms.
  /// </summary>
  public virtual void ForwardTcpipForward(String address, int[] port, bool[] accept) {
    server.a(connectionKey, address, port, accept);
  }
  public virtual void ForwardCancelTcpip(String address, int port) {
    server.j(connectionKey, address, port);
  }
}
}
