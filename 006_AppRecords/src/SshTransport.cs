/*
 * Runs the SSH transport over a socket: version exchange, algorithm negotiation, Diffie-Hellman
 * values and key derivation, packet framing with padding, MAC, encryption and zlib compression,
 * and channel bookkeeping. Outgoing messages are built with CreatePacket and sent by
 * SendPacketInternal, where senders take turns through the sending flag and SyncRoot. Incoming
 * bytes go through OnDataReceived, which reassembles, verifies and decompresses packets and passes
 * them to DispatchMessage. Packets that DispatchMessage does not handle are queued for
 * ReceivePacket and WaitForPacketMatch. kexState links both paths, since ordinary sends wait until
 * NEWKEYS sets it to 4.
 */
using System;
using System.Collections;
using Oy = nsoftware.Sys.Internal.Public;

namespace App.Records {
    /// <summary>
    /// Subclasses implement the abstract hooks. Channels live in a Hashtable keyed by the decimal
    /// string of their local id, which CreateChannel and HandleChannelOpen allocate in the range 0
    /// to 99.
    /// </summary>
    internal abstract class SshTransport : SocketTransport {


        /// <summary>
        /// Copied once to the start of deflateBuffer before a deflater's first compressed output,
        /// as tracked by deflateHeaderWritten; InitEncryption resets that flag.
        /// </summary>
        private static byte[] ZlibHeader = new byte[] {
            120,
            156
         };

        /// <summary>
        /// The pattern accepts version lines whose protocol part is 1.99 or 2.0, and the second
        /// group captures the software and comment text that follow.
        /// </summary>
        protected internal static string SshVersionPattern = "SSH-(1.99|2.0)-(.*)";
        private static SshVersionMatcher versionMatcher = new SshVersionMatcher(SshVersionPattern, 4);
        /// <summary>
        /// One shared static matcher, so every instance checks versions the same way; it is used
        /// both by SetLocalVersion and for each remote line starting with 'SSH-'.
        /// </summary>
        public static bool IsSshVersion(string version) { return versionMatcher.IsMatch(version); }


        /// <summary>
        /// These hooks are called at fixed points. SendLocalVersion runs before the version line is
        /// written, and ReceiveRemoteVersion gets the full banner. SendHostKey gets the local
        /// KEXINIT payload and ReceiveHostKey the peer's KEXINIT packet. SendDhPublicValue gets
        /// each new g^x mod p.
        /// </summary>
        public abstract void SendDhPublicValue(BigNumber value);
        public abstract void ReceiveDhPublicValue(BigNumber value);
        public abstract void SendLocalVersion(string version);
        public abstract void ReceiveRemoteVersion(string version);
        public abstract void SendHostKey(byte[] data);
        public abstract void ReceiveHostKey(byte[] data);
        public abstract void BeginExchangeHash();
        protected internal abstract void OnKeysActivated();
        protected internal abstract void OnNewKeysReceived();
        /// <summary>
        /// Called by SelectAlgorithm for each of the eight negotiated lists; returning null aborts
        /// negotiation with error 1003. FindCommonAlgorithm is a static helper that an
        /// implementation can use.
        /// </summary>
        protected internal abstract string NegotiateAlgorithm(string[] localAlgorithms, string[] remoteAlgorithms);
        protected internal abstract void OnChannelClosed(SshChannel channel);
        protected internal abstract void OnChannelRequest(SshChannel channel, SftpPacket packet);
        protected internal abstract void OnChannelOpening(string channelId, string channelType, byte[] data, bool[] accept);
        protected internal abstract void OnChannelOpened(SshChannel channel);
        protected internal abstract void OnChannelRequestReceived(SshChannel channel, string requestType, SftpPacket packet, bool[] success);
        protected internal abstract void OnChannelRequestNoReply(SshChannel channel, string requestType, SftpPacket packet);
        protected internal abstract void LogMessage(string message);


        /// <summary>
        /// Inbound packets for which DispatchMessage returned false, in arrival order; drained by
        /// ReceivePacket and ProcessQueuedPackets under SyncRoot.
        /// </summary>
        private ObjectList pendingPackets = new ObjectList();
        protected internal bool failOnBadVersion = true;
        protected internal String localVersion = null;
        protected internal string negotiatedKexAlgorithm = "", negotiatedHostKeyAlgorithm = "";
        protected internal Hashtable channels = new Hashtable();
        protected internal int lastChannelId = 0;
        /// <summary>
        /// The defaults are a 1 MiB window and a 32 KiB packet size. They are the local limits for
        /// channels made by CreateChannel, the target of SendWindowAdjust and part of the inbound
        /// packet length check.
        /// </summary>
        private int maxWindowSize = 1048576, maxPacketSize = 32768;
        /// <summary>
        /// Key exchange progress: 0 after KEXINIT is sent and 1 after the peer's KEXINIT is
        /// processed. NEWKEYS is accepted only in state 3, and 4 means keys are active;
        /// IsKeysEstablished tests for 4.
        /// </summary>
        protected internal int kexState = 0;
        protected internal bool delayedCompression = false;
        /// <summary>
        /// Renegotiation trigger in bytes, 2^30 by default. bytesSinceRekey counts padded packet
        /// bytes in both directions while kexState is 4 and is reset on NEWKEYS. A threshold of 0
        /// turns the inbound trigger off.
        /// </summary>
        private long rekeyThreshold = Convert.ToInt64(1073741824), bytesSinceRekey = 0;
        private bool logPackets = false, puttyCompatible = true, openSshCompatible = true;
        private string[] kexAlgorithms = SshAlgorithms.PreferredKeyExchanges, hostKeyAlgorithms = SshAlgorithms.PreferredHostKeyTypes, cipherAlgorithms = SshAlgorithms.PreferredCiphers, macAlgorithms = SshAlgorithms.PreferredMacs, compressionAlgorithms = SshAlgorithms.PreferredCompressions;
        private SshCertificate hostCertificate = null;
        /// <summary>
        /// Diffie-Hellman and exchange-hash inputs; ResetState clears all of them except
        /// sharedSecret.
        /// </summary>
        protected internal BigNumber dhPrime = null, dhGenerator = null, dhLocalValue = null, hostKeyBlob = null, clientExchangeValue = null, serverExchangeValue = null, sharedSecret = null;
        /// <summary>
        /// Written into the exchange hash for group exchange methods: kexReserved always, the other
        /// two only when skipGuessedKex is false.
        /// </summary>
        protected internal int kexReserved = 0, initialWindowSize = 1024, initialPacketSize = 8192;
        protected internal bool skipGuessedKex = false;
        protected internal System.Security.Cryptography.HashAlgorithm exchangeHashAlgorithm = null;
        /// <summary>
        /// sessionId is the first exchangeHash computed and is kept through later key exchanges;
        /// only ResetState clears it.
        /// </summary>
        protected internal byte[] exchangeHash = null, sessionId = null;
        protected internal string clientBanner = "", serverBanner = "";
        /// <summary>
        /// clientKexInit and serverKexInit are hashed as blobs in ComputeExchangeHash. extraKexData
        /// is set through SetExtraKexData and hashed right after them.
        /// </summary>
        protected internal byte[] clientKexInit = null, serverKexInit = null, extraKexData = null;
        /// <summary>
        /// sending marks an outbound packet in progress and waitingForPacket marks an active
        /// WaitForPacketMatch loop. CheckForData waits for both to be false, and both are changed
        /// under SyncRoot with PulseAll.
        /// </summary>
        private bool sending = false, waitingForPacket = false;
        protected internal bool isRekeying = false;
        protected internal string clientCipherAlgorithm = null;
        protected internal byte[] clientEncryptionKey = null, clientIv = null;
        protected internal string clientMacAlgorithm = null;
        /// <summary>
        /// encryptIv and decryptIv hold the counter blocks in CTR mode and are null in CBC mode.
        /// TransformBlocks advances them in place, so the counter carries on from packet to packet.
        /// </summary>
        protected internal byte[] clientIntegrityKey = null, decryptIv = null, encryptIv = null;
        public String clientCompression = null;
        protected internal String serverCipherAlgorithm = null;
        protected internal byte[] serverEncryptionKey = null, serverIv = null;
        protected internal string serverMacAlgorithm = null;
        protected internal byte[] serverIntegrityKey = null;
        public String serverCompression = null;
        private System.Security.Cryptography.ICryptoTransform encryptor = null;
        private int encryptBlockSize = 0;
        private System.Security.Cryptography.ICryptoTransform decryptor = null;
        private int decryptBlockSize = 0;
        /// <summary>
        /// Holds one inbound packet, decrypted in place as whole blocks arrive. It starts at 64
        /// KiB, and OnDataReceived replaces it with a larger array when a declared packet length
        /// needs more room.
        /// </summary>
        private byte[] receiveBuffer = new byte[65536];
        /// <summary>
        /// Receive state machine. State 0 resets the counters, 1 collects the first cipher block to
        /// read the length, and 2 collects the remaining packet bytes. State 3 means the body is
        /// complete and only MAC bytes may be outstanding. bytesDecrypted trails bytesReceived by
        /// less than one block.
        /// </summary>
        private int receiveState = 0, packetLength = 0, bytesReceived = 0, bytesDecrypted = 0;
        private System.Security.Cryptography.KeyedHashAlgorithm sendMac = null, receiveMac = null;
        private int sendMacLength = 0, receiveMacLength = 0;
        private byte[] receivedMac = ProtocolConstants.EmptyBytes;
        /// <summary>
        /// Per-direction sequence numbers fed into each MAC. Each is incremented once per packet
        /// and reset only in ResetState.
        /// </summary>
        private int receivedMacLength = 0, sendSequence = 0, receiveSequence = 0;
        private Deflater deflater = null;
        private byte[] deflateBuffer = ProtocolConstants.EmptyBytes;
        private bool deflateHeaderWritten = false;
        private Inflater inflater = null;
        private byte[] inflateBuffer = ProtocolConstants.EmptyBytes;
        private bool inflateHeaderChecked = false;



		/// <summary>
		/// When set, VerifySignature uses the signature blob as the raw signature instead of
		/// parsing an algorithm name and an inner blob.
		/// </summary>
		private bool expectRawSignature = false;
		/// <summary>
		/// Passed to SshCipherInfo.GetHmacSize when DeriveKeys sizes the two integrity keys.
		/// </summary>
		private bool bugCompatibleHmac = false;
        /// <summary>
        /// Set when the inbound byte threshold starts a renegotiation. While it is set, channel
        /// data packets are not dispatched, and the peer's next KEXINIT resets kexState to 0.
        /// </summary>
        protected internal bool isRenegotiating = false;



        /// <summary>
        /// Configures the socket before OnInitialize runs, so a subclass override sees the 64 KiB
        /// buffer, keep-alive and the timeout value of 60 already applied. SetAcceptData(false)
        /// stays in effect until PerformKeyExchange turns it on.
        /// </summary>
        public SshTransport(object owner, System.Net.Sockets.Socket socket, object context) : base(owner, socket, context) {
			Options.SetNoDelay(true);
			this.ru(false);
			this.SetBufferSize(65536);
			this.SetAcceptData(false);
			this.SetKeepAlive(true);
			this.SetTimeout(60);
			this.OnInitialize();
		}




        public String GetVersionString() { return this.GetRemoteHost(); }

        public int GetSendWindowSize() { return this.GetSendBufferSize(); }

        /// <summary>
        /// The Get...Algorithms methods return the current preference lists joined with commas, in
        /// the same order SendKexInit advertises them.
        /// </summary>
        public string GetCompressionAlgorithms() { return EncodingHelper2.JoinWith(",", compressionAlgorithms); }

        public string GetCipherAlgorithms() { return EncodingHelper2.JoinWith(",", cipherAlgorithms); }

        public string GetKexAlgorithms() { return EncodingHelper2.JoinWith(",", kexAlgorithms); }

        public string GetMacAlgorithms() { return EncodingHelper2.JoinWith(",", macAlgorithms); }

        public string GetHostKeyAlgorithms() { return EncodingHelper2.JoinWith(",", hostKeyAlgorithms); }

        public SshCertificate GetHostCertificate() { return hostCertificate; }

        public string GetLocalVersion() { return localVersion; }

        public Hashtable GetChannels() { return channels; }

        public int GetMaxPacketSize() { return maxPacketSize; }

        public int GetMaxWindowSize() { return maxWindowSize; }

        public bool IsLoggingPackets() { return logPackets; }

        public bool IsOpenSshCompatible() { return this.openSshCompatible; }


        public void SetDescription(String  description) {
                this.SetRemoteHost(description);

            }

        public void SetCompressionLevel(int level) {
                this.SetRemotePort(level);
        }

        /// <summary>
        /// The string overloads split a comma list and pass it to the array overloads, which store
        /// only what the matching SshAlgorithms filter returns.
        /// </summary>
        public void SetCompressionAlgorithms(String  list) { SetCompressionAlgorithms(EncodingHelper2.Split(list, ",", true)); }

        public void SetCipherAlgorithms(String  list) { SetCipherAlgorithms(EncodingHelper2.Split(list, ",", true)); }

        /// <summary>
        /// Splits the comma list and stores it, filtered, as the key exchange preferences.
        /// </summary>
        public void Execute(String  list) { SetKexAlgorithms(EncodingHelper2.Split(list, ",", true)); }

        public void SetMacAlgorithms(String  list) { SetMacAlgorithms(EncodingHelper2.Split(list, ",", true)); }

        public void SetHostKeyAlgorithms(String  list) { SetHostKeyAlgorithms(EncodingHelper2.Split(list, ",", true)); }

        public void SetCompressionAlgorithms(String[]  algorithms) { compressionAlgorithms = SshAlgorithms.FilterCompression( algorithms); }

        public void SetCipherAlgorithms(String[]  algorithms) { cipherAlgorithms = SshAlgorithms.FilterCiphers( algorithms); }


        public void SetKexAlgorithms(String[]  algorithms) { kexAlgorithms = SshAlgorithms.FilterKeyExchange( algorithms); }


        public void SetMacAlgorithms(String[]  algorithms) { macAlgorithms = SshAlgorithms.FilterMacs( algorithms); }

        public void SetHostKeyAlgorithms(String[]  algorithms) { hostKeyAlgorithms = SshAlgorithms.FilterPublicKeys( algorithms); }

        /// <summary>
        /// A null certificate clears the host key. A non-null one must carry a private key, because
        /// SignData signs with it; otherwise error 223 is thrown and the old certificate is kept.
        /// </summary>
        public void SetHostCertificate(SshCertificate certificate) { if (certificate != null && !certificate.HasPrivateKey()) throw new ProductException(223, "SSHCert must have a private key."); hostCertificate = certificate; }


        /// <summary>
        /// Rejects any string the version pattern does not match with error 1002, so localVersion
        /// is either null or a matching line. Example: 'SSH-2.0-Name' is accepted and
        /// 'SSH-1.5-Name' is not.
        /// </summary>
        public void SetLocalVersion(String version) {
            if (!IsSshVersion(version)) {
                String message = "Unrecognized remote SSH version string format: " + version;
                throw new ProductException(1002, message);
            }
            this.localVersion = version;
        }



        /// <summary>
        /// The settings are checked as an if-else chain from top to bottom. The first branch whose
        /// condition holds either returns the current value as text or stores the new one. When no
        /// branch applies, the base class handles the setting. A branch that stores a value returns
        /// ProtocolConstants.Empty.
        /// </summary>
        protected internal override String ApplySetting(SettingsReader setting) {
            if (!setting.IsNamed("X") ) {
                if (!setting.IsQuery())
                    return GetDhValueHex();
                this.SetServerExchangeValue(setting.GetValue());
            } else if (!setting.IsNamed("SendLocalKeysAfterRemoteKeys")) {
                if (!setting.IsQuery())
                    return "" + this.IsDelayedCompression();
                this.SetDelayedCompression(setting.GetBoolValue());
            } else if (!setting.IsNamed("FailOnBadSSHVersion")) {
                if (!setting.IsQuery())
                    return "" + failOnBadVersion;
                failOnBadVersion = setting.GetBoolValue();
            } else if (!setting.IsNamed("SSHVersion")) {
                if (!setting.IsQuery())
                    return GetLocalVersion();
                this.SetLocalVersion(setting.GetValue());
            } else if (!setting.IsNamed("KeyRenegotiationThreshold")) {
                if (!setting.IsQuery())
                    return "" + this.GetRekeyThreshold();
                this.SetRekeyThreshold(setting.GetLong());
            } else if (!setting.IsNamed("MaxWindowSize")) {
                if (!setting.IsQuery())
                    return "" + maxWindowSize;
                maxWindowSize = setting.GetIntValue();
            } else if (!setting.IsNamed("MaxPacketSize")) {
                if (!setting.IsQuery())
                    return "" + maxPacketSize;
                maxPacketSize = setting.GetIntValue();
            } else if (!setting.IsNamed("SSHKeyRenegotiate") && setting.IsQuery())
                this.PerformKeyExchange();
            else if (!setting.IsNamed("SSHEncryptionAlgorithms")) {
                if (!setting.IsQuery())
                    return GetCipherAlgorithms();
                this.SetCipherAlgorithms(setting.GetValue());
            } else if (!setting.IsNamed("SSHMacAlgorithms")) {
                if (!setting.IsQuery())
                    return GetMacAlgorithms();
                this.SetMacAlgorithms(setting.GetValue());
            } else if (!setting.IsNamed("SSHCompressionAlgorithms")) {
                if (!setting.IsQuery())
                    return GetCompressionAlgorithms();
                this.SetCompressionAlgorithms(setting.GetValue());
            } else if (!setting.IsNamed("SSHKeyExchangeAlgorithms")) {
                if (!setting.IsQuery())
                    return GetKexAlgorithms();
                this.Execute(setting.GetValue());
            } else if (!setting.IsNamed("SSHPublicKeyAlgorithms")) {
                if (!setting.IsQuery())
                    return GetHostKeyAlgorithms();
                this.SetHostKeyAlgorithms(setting.GetValue());
            } else if (!setting.IsNamed("PuttyCompatible")) {
                if (!setting.IsQuery())
                    return ProtocolConstants.Empty + puttyCompatible;
                puttyCompatible = setting.GetBoolValue();
            } else if (!setting.IsNamed("OpenSSHCompatible")) {
                if (!setting.IsQuery())
                    return ProtocolConstants.Empty + this.openSshCompatible;
                this.openSshCompatible = setting.GetBoolValue();
            } else if (!setting.IsNamed("LogSSHPackets")) {
                if (!setting.IsQuery())
                    return ProtocolConstants.Empty + logPackets;
                logPackets = setting.GetBoolValue();
            } else if (!setting.IsNamed("ExpectRawSignature")) {
                if (!setting.IsQuery())
                    return "" + expectRawSignature;
                expectRawSignature = setting.GetBoolValue();
            } else if (!setting.IsNamed("UseBugCompatibleHMAC")) {
                if (!setting.IsQuery())
                    return "" + bugCompatibleHmac;
                bugCompatibleHmac = setting.GetBoolValue();
            }
            else
                return  base.ApplySetting(setting);

            return ProtocolConstants.Empty;
        }



        /// <summary>
        /// Looks up the channel by its decimal local id string; GetChannel throws 1021 for an
        /// unknown id before any data is sent.
        /// </summary>
        public void SendChannelData(String  channelId, byte[]  data) { WriteChannelData( this.GetChannel( channelId), data); }

        public void CloseChannel(String  channelId) { CloseChannelResources( this.GetChannel( channelId)); }

        /// <summary>
        /// EncryptBytes, DecryptBytes, ComputeMac and the two text conversions forward directly to
        /// SshMessageCodec and use no transport state.
        /// </summary>
        public byte[] EncryptBytes(byte[]  data, String  key) { return SshMessageCodec.ReadField( data, key); }

        public String DecryptBytes(byte[]  data, String  key) { return SshMessageCodec.ReadFieldText( data, key); }

        public byte[] ComputeMac(byte[]  data, String  key, String  algorithm) { return SshMessageCodec.WriteField( data, key, algorithm); }

        public String BytesToText(byte[]  data) { return SshMessageCodec.EncodeBytes( data); }

        public byte[] TextToBytes(String  text) { return SshMessageCodec.DecodeBytes( text); }






        /// <summary>
        /// Builds a message of the given type. For a non-empty channelId the peer's channel number
        /// is written first, then the payload bytes unchanged. An empty channelId sends the payload
        /// with no recipient field.
        /// </summary>
        public void SendChannelPacket(String  channelId, int messageType, byte[]  payload) {
            SftpPacket packet = CreatePacket((byte) messageType);

            if (!channelId.Equals("")) {
                SshChannel channel = this.GetChannel(channelId);
                packet.WriteInt(channel.GetRemoteChannelId());
            }

            packet.WriteRaw(payload);
            this.SendPacket(packet);
        }






        /// <summary>
        /// Every outgoing packet starts with five placeholder bytes, a 4-byte length and a 1-byte
        /// padding length, followed by the message type, so the payload begins at offset 5.
        /// SendPacketInternal fills the real header into a new buffer, and LogPacket skips the
        /// placeholders.
        /// </summary>
        public static SftpPacket CreatePacket(byte messageType) {
            SftpPacket packet = new SftpPacket();

            packet.WriteInt(0);
            packet.WriteByte(0);
            packet.WriteByte(messageType);

            return packet;
        }










        protected internal virtual void OnInitialize() { }



        /// <summary>
        /// Normal send path, which waits until keys are established; only SendKexInit passes true
        /// to skip that wait.
        /// </summary>
        protected internal void SendPacket(SftpPacket packet) { SendPacketInternal(packet, false); }

        protected internal virtual bool IsKeysEstablished() { return kexState == 4; }



        /// <summary>
        /// Builds the wire form in a new buffer: optional compression of the bytes from offset 5,
        /// then the length and padding header, random padding, a MAC over the sequence number and
        /// plaintext, and encryption of the padded part. The MAC stays in clear after the encrypted
        /// part. The sending flag makes senders take turns because cipher, MAC and sequence state
        /// are shared.
        /// </summary>
        protected internal void SendPacketInternal(SftpPacket packet, bool duringKeyExchange) {
            lock (this.SyncRoot) {
                // Loops on uH while another send is in progress and, for ordinary sends, also
                // until kexState reaches 4.
                while (this.sending)
                    this.uH();

                if (!duringKeyExchange)
                    while (!this.IsKeysEstablished()) this.uH();


                sending = true;
            }

            // The packet is logged before compression and encryption, so the dump shows the
            // plaintext message.
            LogPacket(packet, true);

            byte[] buffer = null;
            int length = packet.GetLength(), paddedLength = 0, paddingLength = 0;

            try {
                // With zlib active, the message from offset 5 (type byte onward) is compressed
                // into deflateBuffer, after the header bytes on the first packet. length then
                // becomes 5 plus the compressed size, so the framing below treats compressed and
                // plain payloads alike.
                if (deflater != null) {
                    int compressedLength = 0;
                    if (!deflateHeaderWritten) {
                        ArrayUtil.Copy(ZlibHeader, 0, deflateBuffer, 0, ZlibHeader.Length);
                        compressedLength += ZlibHeader.Length;
                        deflateHeaderWritten = true;
                    }

                    Byte[] data = packet.GetBuffer();
                    deflater.e(data, 5, length - 5);

                    do {
                        ((IDeflater)deflater).Xg();
                        compressedLength += deflater.s(deflateBuffer, compressedLength, deflateBuffer.Length - compressedLength);
                    } while (!((IDeflater)deflater).XP());

                    compressedLength += deflater.Q(deflateBuffer, compressedLength, deflateBuffer.Length - compressedLength);

                    length = 5 + compressedLength;
                }

                // Padding makes header, payload and padding a multiple of the cipher block, at
                // least 16 bytes, with at least 4 padding bytes. Example with 8-byte blocks: a
                // 10-byte message gives length 15, and 15 + 4 = 19 rounds up to 24. That makes
                // paddingLength 9, and the length field holds 20.
                paddedLength = EncodingHelper2.RoundUp(Math.Max(length + 4, 16), encryptBlockSize);
                paddingLength = paddedLength - length;

                buffer = new byte[paddedLength + sendMacLength];
                EncodingHelper2.WriteBigEndian(paddedLength - 4, buffer, 0, 4);
                buffer[4] = (byte) paddingLength;

                if (deflater != null)
                    ArrayUtil.Copy(deflateBuffer, 0, buffer, 5, length - 5);
                else
                    packet.CopyTo(5, length - 5, buffer, 5);

                // Random bytes fill the padding region, which begins right after the payload at
                // paddedLength - paddingLength.
                CryptoHelper.FillRandom(buffer, paddedLength - paddingLength, paddingLength);

                // The MAC covers the 4-byte sequence number and the unencrypted padded packet, and
                // is written after it. Only the first sendMacLength bytes are kept, which
                // truncates the value for -96 MACs.
                if (sendMac != null) {
                    sendMac.Initialize();
                    byte[] sequence = EncodingHelper2.Int32ToBytes(this.sendSequence);
                    sendMac.TransformBlock(sequence, 0, sequence.Length, sequence, 0);
                    sendMac.TransformBlock(buffer, 0, paddedLength, buffer, 0);
                    sendMac.TransformFinalBlock(new byte[0], 0, 0);
                    ArrayUtil.Copy(CryptoHelper.MacValue(sendMac), 0, buffer, paddedLength, sendMacLength);
                }

                // Only paddedLength bytes are encrypted, in place; in CTR mode encryptIv is the
                // counter and advances once per block.
                if (encryptor != null)
                    this.TransformBlocks(encryptor, this.encryptIv, buffer, 0, paddedLength, buffer, 0);

            } catch (Exception error) {
                // On a build failure f(false, false) is called. The sending flag is cleared with
                // PulseAll in a finally, so waiting senders are released even if f throws. The
                // error surfaces as 1014.
                string message = "Error encrypting packet: " + ProductException.MessageOrEmpty(error);
                try {
                    this.f(false, false);
                }
                finally {
                    lock(this.SyncRoot) {
                        sending = false;
                        CollectionUtil.PulseAll( this.SyncRoot);
                    }
                }
                throw new ProductException(error, 1014, message);
            }

            // The send runs under SyncRoot, so the sequence number and byte counter change in the
            // same step. The sequence advances only after a successful send, matching the number
            // used in the MAC. A send error clears the flag and becomes 1000.
            lock (this.SyncRoot) {
                try {
					this.Send(buffer, 0, paddedLength + sendMacLength, 1);
                } catch (Exception error) {
                    try {
                        this.f(false, false);
                    }
                    finally {
                        sending = false;
                    }
                    string message = "Error sending packet: " + ProductException.MessageOrEmpty(error);
                    throw new ProductException(error, 1000, message);
                }
                this.sendSequence++;
                sending = false;
                // Only traffic sent while keys are active counts toward the renegotiation
                // threshold.
                if (kexState == 4) {
                    bytesSinceRekey += paddedLength;
                }

                CollectionUtil.PulseAll( this.SyncRoot);
            }
        }

        /// <summary>
        /// Does nothing when not connected. Otherwise it sets isRekeying and waits until no send or
        /// packet wait is in progress before running the base check; a nested call that finds
        /// isRekeying already set skips the wait. isRekeying is cleared and waiters are pulsed
        /// afterward.
        /// </summary>
        internal override void CheckForData() {
            if (!this.IsConnected()) return;

            lock (this.SyncRoot) {
                if(!this.isRekeying)
                {
                    this.isRekeying = true;
                    while (sending || waitingForPacket)
                        this.uH();
                }
                base.CheckForData();
                this.isRekeying = false;

                CollectionUtil.PulseAll( this.SyncRoot);
            }
        }



        /// <summary>
        /// Blocks until a queued packet exists, calling uH between checks and throwing 1001 if the
        /// connection is gone. It returns the oldest packet and removes it in the finally, which
        /// keeps queue order.
        /// </summary>
        protected internal SftpPacket ReceivePacket() {
            String message;

            lock (this.SyncRoot) {
                while (pendingPackets.Count == 0) {
                    this.uH();
                    if (!this.IsConnected()) {
                        message = "Encountered error while waiting for packet: remote end disconnected.";
                        throw new ProductException(1001, message);
                    }
                }

                try {
                    return (SftpPacket) pendingPackets[0];
                }
                finally {
                    pendingPackets.RemoveAt(0);
                }
            }

        }







        /// <summary>
        /// Sends DISCONNECT (type 1) with the reason code, the description and an empty language
        /// tag, then calls f(false, false). It goes through SendPacket, so it waits for established
        /// keys.
        /// </summary>
        protected internal void SendDisconnect(int reasonCode, String  description) {
            this.LogMessage(@"Disconnecting: [" + reasonCode + @"] " + description);
            SftpPacket packet = CreatePacket((byte) 1);

            packet.WriteInt(reasonCode);
            packet.WriteString(description);
            packet.WriteString("");
            this.SendPacket(packet);
            this.f(false, false);
        }









        /// <summary>
        /// Unless expectRawSignature is set, the blob is parsed as an algorithm name followed by
        /// the signature bytes. A non-empty algorithm argument must equal the parsed name, or error
        /// 1010 is thrown. Only the certificate's public key is used, with SHA1 as the hash name.
        /// </summary>
        protected internal Boolean VerifySignature(SshCertificate certificate, String  algorithm, byte[] signatureBlob, byte[] data) {
            byte[] signature = null;
            if (expectRawSignature) {
                signature = signatureBlob;
            } else {
                SftpPacket packet = new SftpPacket(signatureBlob);
                string foundAlgorithm = packet.ReadString();
                if (algorithm.Length > 0 && !algorithm.Equals(foundAlgorithm)) {
                    string message = "Cannot verify signature: found public key algorithm \"" + foundAlgorithm + "\" while parsing signature blob; expected \"" + algorithm + "\".";
                    throw new ProductException(1010, message);
                }
                signature = packet.ReadBlob();
            }

            Object keyParameters = GetHostKeyParameters(certificate, true);


            return CryptoHelper.VerifySignature(keyParameters, signature, data, "SHA1");
        }






        /// <summary>
        /// Strips a single leading zero byte from the BigNumber's byte form, so a value whose top
        /// bit is set does not carry an extra sign byte into the RSA or DSA parameter structs. Null
        /// stays null.
        /// </summary>
        private static byte[] TrimLeadingZero(BigNumber value) {
            if (value == null) return null;

            byte[] bytes = value.ToByteArray();


            if (bytes[0] == 0)
                bytes = EncodingHelper2.SubArray(bytes, 1, (bytes.Length - 1));

            return bytes;
        }






        /// <summary>
        /// Kind 1 is treated as RSA and any other kind as DSA. Returns null when neither a public
        /// key nor, with publicOnly false, a private key is found. Otherwise it returns the boxed
        /// parameter struct, which callers tell apart with 'is RSAParameters'.
        /// </summary>
        protected internal static Object GetHostKeyParameters(SshCertificate certificate, Boolean publicOnly) {
            if (certificate.GetKind() == 1) {
                RsaPrivateKey privateKey = null;
                if (!publicOnly)
                    privateKey = (RsaPrivateKey)certificate.GetPrivateKey();
                RsaPublicKey publicKey = (RsaPublicKey)certificate.GetPublicKey();

                if (privateKey == null && publicKey == null)
                    return null;

                System.Security.Cryptography.RSAParameters parameters = new System.Security.Cryptography.RSAParameters();

                if (publicKey != null) {
                    parameters.Modulus = TrimLeadingZero(publicKey.GetModulus());
                    parameters.Exponent = TrimLeadingZero(publicKey.GetPublicExponent());
                }

                // Private key values overwrite the modulus taken from the public key; the public
                // exponent and CRT fields come only from a full RsaPrivateKeyData.
                if (privateKey != null) {
                    parameters.Modulus = TrimLeadingZero(privateKey.GetModulus());
                    parameters.D = TrimLeadingZero(privateKey.GetPrivateExponent());

                    if (privateKey is RsaPrivateKeyData) {
                        RsaPrivateKeyData fullKey = (RsaPrivateKeyData)privateKey;

                        parameters.Exponent = TrimLeadingZero(fullKey.GetPublicExponent());
                        parameters.P = TrimLeadingZero(fullKey.GetP());
                        parameters.Q = TrimLeadingZero(fullKey.GetQ());
                        parameters.DP = TrimLeadingZero(fullKey.GetDP());
                        parameters.DQ = TrimLeadingZero(fullKey.GetDQ());
                        parameters.InverseQ = TrimLeadingZero(fullKey.GetInverseQ());
                    }
                }

                return parameters;
            }
            else {
                DsaPrivateKey privateKey = null;
                if (!publicOnly)
                    privateKey = (DsaPrivateKey)certificate.GetPrivateKey();
                DsaPublicKey publicKey = (DsaPublicKey)certificate.GetPublicKey();

                if (privateKey == null && publicKey == null)
                    return null;


                System.Security.Cryptography.DSAParameters parameters = new System.Security.Cryptography.DSAParameters();
                DsaKeyData keyData = null;

                if(publicKey != null) {
                    parameters.Y = TrimLeadingZero(publicKey.GetY());
                    keyData = publicKey.GetParameters();
                }

                // The domain parameters P, G and Q come from the public key when there is one,
                // otherwise from the private key.
                if(privateKey != null) {
                    parameters.X = TrimLeadingZero(privateKey.GetX());

                    if (publicKey == null) {
                        keyData = privateKey.GetParameters();
                    }
                }

                if(keyData != null) {
                    parameters.P = TrimLeadingZero(keyData.GetP());
                    parameters.G = TrimLeadingZero(keyData.GetG());
                    parameters.Q = TrimLeadingZero(keyData.GetQ());
                }

                return parameters;
            }
        }





        /// <summary>
        /// Signs the given hash with the host certificate's private key and appends a signature
        /// blob: a 4-byte total length, the algorithm name and the signature bytes. The name is
        /// SshRsa for RSA parameters and SshDss otherwise. Cryptographic failures become error
        /// 1013.
        /// </summary>
        protected internal void SignData(SftpPacket packet, byte[]  hash) {
            try {
                byte[] signature = null;
                Object keyParameters = null;

                try {
                    keyParameters = GetHostKeyParameters(this.hostCertificate, false);
                    signature = CryptoHelper.Sign(keyParameters, hash, "SHA1");
                }
                catch (NamedRecord error) {
                    // Without ProtocolConstants.WindowsSecurity, a NamedRecord failure is passed
                    // straight up.
                    if (!ProtocolConstants.WindowsSecurity)
                        throw error;

                    try {
                        keyParameters = GetHostKeyParameters(this.hostCertificate, true);
                        // The fallback is used only when the flag in ProtocolConstants is set and
                        // GetKeyHandle returns a non-zero handle. Any failure there throws the original
                        // error again.
                        if (this.hostCertificate.GetKeyHandle() != IntPtr.Zero) {
                            signature = Oy.SystemCrypto.SignHash(hash, this.hostCertificate.GetKeyHandle(), 32772);
                        }
                    }
                    catch{
                        throw error;
                    }
                }

                // After the fallback keyParameters holds public parameters, otherwise private
                // ones; either way the struct type picks the name.
                string algorithm = "";
                if (keyParameters is System.Security.Cryptography.RSAParameters)
                    algorithm = SshAlgorithms.SshRsa;
                else
                    algorithm = SshAlgorithms.SshDss;

                // The 8 extra bytes are the length prefixes of the name string and the signature
                // blob, 4 bytes each. Example: a 7-character name and a 256-byte signature give
                // 271.
                packet.WriteInt((algorithm.Length + signature.Length + 8));
                packet.WriteString(algorithm);
                packet.WriteBlob(signature);
            }
            catch (System.Security.Cryptography.CryptographicException error) {
                string message = "Cannot sign data: " + ProductException.MessageOrEmpty(error);
                throw new ProductException(1013, message);
            }
        }









        /// <summary>
        /// Splits data into CHANNEL_DATA packets (type 94) that fit both the peer's maximum packet
        /// size less 48 and its remaining window. Example: 100000 bytes with a 32768-byte maximum
        /// and a large window go out as 32720, 32720, 32720 and 1840. While the window is zero it
        /// loops on uH, throwing 1001 if the connection drops or a close was sent.
        /// </summary>
        protected internal virtual void WriteChannelDataChunked(SshChannel channel, byte[] data, int offset, int count) {
            int sent = 0, chunk = 0;
            while (count > sent) {
                while (channel.GetRemoteWindow() == 0) {
                    this.uH();

                    if (!this.IsConnected() || channel.IsCloseSent()) {
                        String message = "Cannot send channel data: remote end disconnected before adjusting window.";
                        throw new ProductException(1001, message);
                    }
                }

                // The send and the window reduction happen together under SyncRoot, so another
                // writer on the same channel sees the reduced window before it sizes its chunk.
                lock (this.SyncRoot) {
                    chunk = Math.Min(count - sent, channel.GetRemoteMaxPacket() - 48);
                    chunk = (int)Math.Min(chunk, channel.GetRemoteWindow());

                    SftpPacket dataPacket = CreatePacket((byte) 94);

                    dataPacket.WriteInt(channel.GetRemoteChannelId());
                    dataPacket.WriteBlob(data, offset + sent, chunk);
                    this.SendPacket(dataPacket);
                    channel.ConsumeRemoteWindow(chunk);
                }

                sent += chunk;
            }
        }








        /// <summary>
        /// Entry point used by SendChannelData; sends the whole array through the virtual chunked
        /// method, which subclasses can override.
        /// </summary>
        protected internal void WriteChannelData(SshChannel channel, byte[]  data) { this.WriteChannelDataChunked(channel, data, 0, data.Length); }






        /// <summary>
        /// Takes queued packets in order until one's type appears in messageTypes and returns it;
        /// each non-matching packet is passed to DispatchMessage on the way. An empty messageTypes
        /// returns the first packet. waitingForPacket is set before the lock so CheckForData holds
        /// off, and the finally clears it and pulses waiters even on error.
        /// </summary>
        protected internal SftpPacket WaitForPacketMatch(byte[]  messageTypes) {
            waitingForPacket = true;
            SftpPacket packet = null;

            lock (this.SyncRoot) {
                try {
                    while (waitingForPacket) {
                        packet = this.ReceivePacket();
                        if (packet != null) {
                            int index = 0;
                            // The inner loop stops at the first matching type because a match sets
                            // waitingForPacket to false. Example: types {91, 92} and a packet of
                            // type 92 end the wait after two checks.
                            while (index < messageTypes.Length && waitingForPacket) {
                                waitingForPacket = GetMessageType(packet) != messageTypes[index];
                                index++;
                            }

                            if (messageTypes.Length == 0) waitingForPacket = false;
                            if (waitingForPacket) this.DispatchMessage(packet);
                        }
                    }
                }
                finally {
                    waitingForPacket = false;
                    CollectionUtil.PulseAll( this.SyncRoot);
                }
            }

            return packet;
        }






        /// <summary>
        /// Waits for one message type, dispatching any other packets that arrive meanwhile.
        /// </summary>
        protected internal SftpPacket WaitForPacketOfType(byte messageType) {
            byte[] messageTypes = new byte[1];
            messageTypes[0] = messageType;
            return this.WaitForPacketMatch(messageTypes);
        }









        /// <summary>
        /// Wraps the single reply type in an array for SendAndWaitForAny.
        /// </summary>
        protected internal SftpPacket SendAndWaitFor(SftpPacket packet, byte messageType) {
            SftpPacket request = packet;
            byte[] messageTypes = new byte[1];
            messageTypes[0] = messageType;

            return SendAndWaitForAny(request, messageTypes);
        }








        /// <summary>
        /// Sending and waiting run inside one SyncRoot lock, so the reply search starts right after
        /// this send. The packet goes out through SendPacket and so waits for keys if needed.
        /// </summary>
        protected internal SftpPacket SendAndWaitForAny(SftpPacket packet, byte[]  messageTypes) {
            lock(this.SyncRoot) {
                this.SendPacket(packet);
                return this.WaitForPacketMatch(messageTypes);
            }
        }






        /// <summary>
        /// Starts a session from scratch. It reapplies the algorithm filters, drops all cipher, MAC
        /// and compression objects, and resets sequence numbers and the receive state machine. Both
        /// block sizes go to 8, so the first packets are read and padded in 8-byte units. Key
        /// exchange data, channels and queued packets are cleared before version and key exchange
        /// run.
        /// </summary>
        protected internal virtual void ResetState() {
            kexAlgorithms = SshAlgorithms.FilterKeyExchange(kexAlgorithms);
            hostKeyAlgorithms = SshAlgorithms.FilterPublicKeys(hostKeyAlgorithms);
            cipherAlgorithms = SshAlgorithms.FilterCiphers(cipherAlgorithms);
            macAlgorithms = SshAlgorithms.FilterMacs(macAlgorithms);
            compressionAlgorithms = SshAlgorithms.FilterCompression(compressionAlgorithms);

            sendSequence = receiveSequence = 0;
            encryptor = decryptor = null;
            sendMac = receiveMac = null;
            sendMacLength = receiveMacLength = receivedMacLength = 0;
            deflateBuffer = ProtocolConstants.EmptyBytes;
            inflateBuffer = ProtocolConstants.EmptyBytes;
            receivedMac = ProtocolConstants.EmptyBytes;
            deflater = null;
            inflater = null;
            deflateHeaderWritten = false;
            inflateHeaderChecked = false;
            receiveState = packetLength = bytesReceived = bytesDecrypted = 0;
            encryptBlockSize = decryptBlockSize = 8;

            dhPrime = dhGenerator = dhLocalValue = clientExchangeValue = serverExchangeValue = hostKeyBlob = null;
            exchangeHashAlgorithm = null;
            exchangeHash = sessionId = null;
            clientBanner = serverBanner = "";
            clientKexInit = serverKexInit = extraKexData = null;


            lastChannelId = 0;
            channels.Clear();

            pendingPackets.Clear();

            // Order matters here: ClearPendingError, then the version exchange, then a full key exchange, all on
            // a clean state.
            ClearPendingError();
            ExchangeVersions();
            PerformKeyExchange();
        }



        /// <summary>
        /// Sends the local version line, then reads lines in line mode until one passes the version
        /// pattern. Lines not starting with 'SSH-' are collected into banner with CRLF, so
        /// ReceiveRemoteVersion gets any preamble plus the version line. Afterwards line mode is
        /// switched off and the end-of-line marker emptied for binary packets.
        /// </summary>
        protected internal void ExchangeVersions() {
            this.SendLocalVersion(this.localVersion);
            this.LogMessage(@"Sending local version: """ + localVersion + @""".");
            this.SendLine(this.localVersion);
            this.SetEndOfLine(ProtocolConstants.DefaultEol);
            this.SetLineMode(true);

            String  line = null;
            String  banner = "";
            while (true) {
                line = this.ReadLine();
                banner += line;

                if (!line.StartsWith("SSH-"))
                    banner += "\r\n";
                else {
                    if (IsSshVersion(line))
                        break;

                    string message = "Unrecognized remote SSH version string format: " + line;
                    ProductException error = new ProductException(1002, message);

                    // When failOnBadVersion is false, the error is reported through ReportError and reading
                    // continues.
                    if (failOnBadVersion) {
                        throw error;
                    }
                    else
                        this.ReportError(error);
                }
            }

            this.LogMessage(@"Read remote version string: """ + line + @""".");
            this.ReceiveRemoteVersion(banner);

            this.SetLineMode(false);
            this.SetEndOfLine(ProtocolConstants.EmptyBytes);
        }



        /// <summary>
        /// Builds KEXINIT (type 20): 16 random bytes, the kex and host key lists, then the cipher,
        /// MAC and compression lists once per direction. Two empty strings, a false flag and an
        /// empty blob follow. SendHostKey gets the message without the framing placeholders.
        /// kexState is reset to 0 and the packet is sent with the key wait bypassed.
        /// </summary>
        protected internal void SendKexInit() {
            this.LogMessage("Preparing algorithm negotiation.");
            SftpPacket packet = CreatePacket((byte) 20);
            packet.WriteRandom(16);

            packet.WriteString(EncodingHelper2.Join(kexAlgorithms, ","));
            packet.WriteString(EncodingHelper2.Join(hostKeyAlgorithms, ","));
            packet.WriteString(EncodingHelper2.Join(cipherAlgorithms, ","));
            packet.WriteString(EncodingHelper2.Join(cipherAlgorithms, ","));
            packet.WriteString(EncodingHelper2.Join(macAlgorithms, ","));
            packet.WriteString(EncodingHelper2.Join(macAlgorithms, ","));
            packet.WriteString(EncodingHelper2.Join(compressionAlgorithms, ","));
            packet.WriteString(EncodingHelper2.Join(compressionAlgorithms, ","));
            packet.WriteString("");
            packet.WriteString("");

            packet.WriteBoolean(false);
            packet.WriteBlob(ProtocolConstants.EmptyBytes);
            this.SendHostKey(packet.ToArray(5));

            kexState = 0;

            this.LogMessage("Sending local enabled algorithm list.");

            SendPacketInternal(packet, true);
        }



        public void SetExtraKexData(byte[]  data) { extraKexData = data; }

        public BigNumber GetClientExchangeValue() { return clientExchangeValue; }

        public BigNumber GetServerExchangeValue() { return serverExchangeValue; }

        /// <summary>
        /// Parses a hex string and installs it through SetLocalDhValue, which also recomputes and
        /// reports the public value. Example: 'ff' becomes 255.
        /// </summary>
        public void SetServerExchangeValue(String  hex) { SetLocalDhValue(new BigNumber(hex, 16)); }

        /// <summary>
        /// Hex text of dhLocalValue, or an empty string before one is set.
        /// </summary>
        public String GetDhValueHex() { return dhLocalValue != null ? dhLocalValue.ToString(16) : ""; }




        /// <summary>
        /// Picks the prime, generator 2 and a SHA1 exchange hash for the two fixed groups named in
        /// SshAlgorithms. It then draws bits/8 random bytes as the local exponent: 128 bytes for
        /// the 1024-bit group, 256 for the 2048-bit group. Hash creation failures become error
        /// 1006.
        /// </summary>
        public void GenerateDhKeyPair() {
            int bits = 0;
            try {
                if (negotiatedKexAlgorithm.Equals(SshAlgorithms.DhGroup1Sha1)) {
                    dhPrime = new BigNumber(SshAlgorithms.Group1Prime, 16);
                    dhGenerator = new BigNumber("2", 10);
                    bits = 1024;
                    exchangeHashAlgorithm = CryptoHelper.CreateHash("SHA1");
                }
                else if (negotiatedKexAlgorithm.Equals(SshAlgorithms.DhGroup14Sha1)) {
                    dhPrime = new BigNumber(SshAlgorithms.Group14Prime, 16);
                    dhGenerator = new BigNumber("2", 10);
                    bits = 2048;
                    exchangeHashAlgorithm = CryptoHelper.CreateHash("SHA1");
                }
            }
            catch (System.Security.Cryptography.CryptographicException error) {
                string message = "Cannot generate X: " + ProductException.MessageOrEmpty(error);
                throw new ProductException(1006, message);
            }


            this.SetLocalDhValue(new BigNumber(CryptoHelper.RandomBytes(bits / 8)));
        }



        /// <summary>
        /// Stores the secret exponent and passes g^x mod p to SendDhPublicValue; dhGenerator and
        /// dhPrime must already be set.
        /// </summary>
        public void SetLocalDhValue(BigNumber value) {
            dhLocalValue = value;
            this.SendDhPublicValue(dhGenerator.ModPow(dhLocalValue, dhPrime));
        }




        /// <summary>
        /// Reads the peer's KEXINIT after the type byte. The whole packet goes to ReceiveHostKey,
        /// the 16-byte cookie is skipped, and the eight lists are negotiated in wire order. The
        /// peer's cipher, MAC and compression lists for each direction are matched against the same
        /// local list. The two language lists are read and ignored.
        /// </summary>
        protected internal virtual void ProcessRemoteAlgorithms(SftpPacket packet) {
            this.LogMessage("Reading remote enabled algorithm list.");
            this.ReceiveHostKey(packet.ToArray());
            packet.Skip(16);

            this.negotiatedKexAlgorithm = SelectAlgorithm(kexAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "key exchange");
            this.negotiatedHostKeyAlgorithm = SelectAlgorithm(hostKeyAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "server host key");

            this.clientCipherAlgorithm = SelectAlgorithm(cipherAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "client encryption");
            this.serverCipherAlgorithm = SelectAlgorithm(cipherAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "server encryption");

            this.clientMacAlgorithm = SelectAlgorithm(macAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "client MAC");
            this.serverMacAlgorithm = SelectAlgorithm(macAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "server MAC");

            this.clientCompression = SelectAlgorithm(compressionAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "client compression");
            this.serverCompression = SelectAlgorithm(compressionAlgorithms, EncodingHelper2.Split(packet.ReadString(), ","), "server compression");

            packet.ReadString();
            packet.ReadString();

            // If the peer's first_kex_packet_follows flag is set, negotiation stops with error
            // 1004.
            bool guessFollows = packet.ReadBoolean();
            if (guessFollows) {
                string message = "Guessed packets are unsupported.";
                throw new ProductException(1004, message);
            }

            this.LogMessage("Algorithm negotiation complete.");
        }



        public void SetDelayedCompression(bool value) { delayedCompression = value; }

        public bool IsDelayedCompression() { return delayedCompression; }

        public void SetRekeyThreshold(long value) { rekeyThreshold = value; }

        public long GetRekeyThreshold() { return rekeyThreshold; }



        /// <summary>
        /// Sends KEXINIT, enables data delivery and waits under SyncRoot, calling uH, until
        /// DispatchMessage has moved kexState to 4. A disconnect during the wait throws 1001.
        /// </summary>
        protected internal void PerformKeyExchange() {
            lock (this.SyncRoot) {
                this.LogMessage("Beginning key exchange.");
                this.SendKexInit();
                this.SetAcceptData(true);

                while (kexState != 4) {
                    if (!this.IsConnected()) {
                        string message = "Other end disconnected during key negotiation.";
                        throw new ProductException(1001, message);
                    }

                    this.uH();
                }
            }
        }


        /// <summary>
        /// Removes any text before the first 'SSH-' (case-insensitive) so the hash input is just
        /// the version line. Example: 'Welcome\r\nSSH-2.0-x' becomes 'SSH-2.0-x'. A string that
        /// starts with 'SSH-' or lacks it is returned unchanged.
        /// </summary>
        private string StripBannerPrefix(string banner) {
            int index = banner.ToUpper().IndexOf("SSH-");
            if (index > 0) return EncodingHelper2.SubstringFrom(banner, index); else return banner;
        }



        /// <summary>
        /// Serializes the hash inputs in a fixed order: both banners, both KEXINIT payloads and
        /// extraKexData. Group exchange fields follow when the negotiated method is a group
        /// exchange, then the two exchange values and hostKeyBlob. The digest uses
        /// exchangeHashAlgorithm, which must already be set; failures become 1011.
        /// </summary>
        protected internal void ComputeExchangeHash() {
            this.BeginExchangeHash();
            SftpPacket packet = new SftpPacket();
            packet.WriteString(this.StripBannerPrefix(clientBanner));
            packet.WriteString(this.StripBannerPrefix(serverBanner));
            packet.WriteBlob(clientKexInit);
            packet.WriteBlob(serverKexInit);
            packet.WriteBlob(extraKexData);

            if (SshAlgorithms.IsGroupExchange(negotiatedKexAlgorithm)) {
                // With skipGuessedKex set, only kexReserved is written before the group
                // parameters.
                if (!skipGuessedKex) {
                    packet.WriteInt(initialWindowSize);
                }
                packet.WriteInt(kexReserved);

                if (!skipGuessedKex) {
                    packet.WriteInt(initialPacketSize);
                }
                packet.WriteBlob(dhPrime.ToByteArray());
                packet.WriteBlob(dhGenerator.ToByteArray());
                packet.WriteBlob(clientExchangeValue.ToByteArray());
                packet.WriteBlob(serverExchangeValue.ToByteArray());
                packet.WriteBlob(hostKeyBlob.ToByteArray());
            } else {
                packet.WriteBlob(clientExchangeValue.ToByteArray());
                packet.WriteBlob(serverExchangeValue.ToByteArray());
                packet.WriteBlob(hostKeyBlob.ToByteArray());
            }
            

            try{
                exchangeHash = exchangeHashAlgorithm.ComputeHash(packet.ToArray());
            }
            catch (System.Security.Cryptography.CryptographicException error) {
                string message = "Failed to generate exchange hash: " + ProductException.MessageOrEmpty(error);
                throw new ProductException(1011, message);
            }

            // The first hash of the connection becomes sessionId, and later key exchanges leave it
            // unchanged.
            if (sessionId == null) {
                sessionId = exchangeHash;
            }
        }

        /// <summary>
        /// Computes the hash on first use; later calls return the stored value until ResetState
        /// clears it.
        /// </summary>
        public byte[] GetExchangeHash() {
            if (exchangeHash == null)
                this.ComputeExchangeHash();

            return exchangeHash;
        }

        public byte[] GetSessionId() {
            if (sessionId == null)
                this.ComputeExchangeHash();

            return sessionId;
        }




        /// <summary>
        /// Derives the six per-direction values with letters A to F. IVs are sized by cipher block
        /// size, encryption keys by key size and MAC keys by HMAC size. All come from the current
        /// exchange hash and sessionId.
        /// </summary>
        protected internal void DeriveKeys() {
            clientIv = DeriveKey('A', SshCipherInfo.GetBlockSize(clientCipherAlgorithm));
            clientEncryptionKey = DeriveKey('C', SshCipherInfo.GetKeySize(clientCipherAlgorithm));
            clientIntegrityKey = this.DeriveKey('E', SshCipherInfo.GetHmacSize(clientMacAlgorithm, bugCompatibleHmac));

            serverIv = this.DeriveKey('B', SshCipherInfo.GetBlockSize(serverCipherAlgorithm));
            serverEncryptionKey = this.DeriveKey('D', SshCipherInfo.GetKeySize(serverCipherAlgorithm));
            serverIntegrityKey = this.DeriveKey('F', SshCipherInfo.GetHmacSize(serverMacAlgorithm, bugCompatibleHmac));
        }






        /// <summary>
        /// Builds length bytes by hashing the encoded hostKeyBlob, the exchange hash, the letter
        /// and sessionId, then extends with hashes over the blob, the hash and all bytes produced
        /// so far. Example with SHA1 and length 32: the first digest gives 20 bytes and a second
        /// digest adds 12. filled then reaches 40, which ends the loop.
        /// </summary>
        public byte[] DeriveKey(char letter, int length) {
            try {
                byte[] key = new byte[length];
                byte[] hash = this.GetExchangeHash();
                byte[] secret = hostKeyBlob.ToByteArray();

                SftpPacket buffer = new SftpPacket();
                buffer.WriteBlob(secret);
                buffer.WriteRaw(hash);
                buffer.WriteByte((byte) letter);
                buffer.WriteRaw(sessionId); 

                byte[] digest = exchangeHashAlgorithm.ComputeHash( buffer.ToArray());
                int filled = Math.Min(digest.Length, length);
                ArrayUtil.Copy(digest, 0, key, 0, filled);

                while (filled < key.Length) {
                    buffer = new SftpPacket();
                    buffer.WriteBlob(secret);
                    buffer.WriteRaw(hash);
                    buffer.WriteRaw(key, 0, filled);

                    digest = exchangeHashAlgorithm.ComputeHash( buffer.ToArray());
                    ArrayUtil.Copy(digest, 0, key, filled, Math.Min(length - filled, digest.Length));
                    filled += digest.Length;
                }

                return key;
            }
            catch (System.Security.Cryptography.CryptographicException error) {
                string message = "Failed to calculate key '" + letter + "': " + ProductException.MessageOrEmpty(error);
                throw new ProductException(1012, message);
            }
        }


        /// <summary>
        /// Installs the outbound cipher, MAC and compressor after a key exchange. encryptIv is
        /// cleared first, and CreateCipher sets it again for CTR ciphers. Cryptographic failures
        /// become error 1006.
        /// </summary>
        protected internal void InitEncryption(String  cipher, byte[]  iv, byte[]  key, String  mac, byte[]  macKey, String  compression) {
            try {
                encryptIv = null;

                encryptor = this.CreateCipher(cipher, 1, key, iv);
                encryptBlockSize = CryptoHelper.BlockSize(encryptor);
				// For ArcFour128 and ArcFour256, the first 1536 keystream bytes are run through
				// and thrown away; any exception from that step is ignored.
				if(cipher.Equals(SshAlgorithms.ArcFour128) || cipher.Equals(SshAlgorithms.ArcFour256))
				{
					try{
						encryptor.TransformBlock(new byte[1536], 0, 1536, new byte[1536], 0);
					}catch(Exception)
					{}
				}

                if (mac.Equals("none")) {
                    sendMac = null;
                    sendMacLength = 0;
                } else {
                    // The MAC is created from the first two '-' separated parts of the SSH name
                    // joined without a separator, so 'hmac-sha1-96' gives 'hmacsha1'.
                    sendMac = CryptoHelper.CreateMac(EncodingHelper2.JoinWith("", EncodingHelper2.Split(mac, "-"), 0, 2));
                    CryptoHelper.SetMacKey(sendMac, macKey);

                    // The bit size is forced to 96 for names containing '-96' and then converted
                    // to bytes: a 160-bit MAC gives 20, a -96 MAC gives 12.
                    sendMacLength = CryptoHelper.MacSizeInBits(sendMac);
                    int truncated = mac.IndexOf("-96");
                    if (truncated > -1) {
                        sendMacLength = 96;
                    }
                    sendMacLength /= 8;
                }

                // Only the exact name 'zlib' enables compression here; any other name leaves
                // deflater and deflateBuffer null.
                if (compression.Equals("zlib")) {
                    this.deflater = new Deflater();
                    deflateBuffer = new byte[65536];
                } else {
                    this.deflater = null;
                    deflateBuffer = null;
                }




                deflateHeaderWritten = false;
            }
            catch (System.Security.Cryptography.CryptographicException error) {
                string message = "Error calculating encryption keyset: " + ProductException.MessageOrEmpty(error);
                throw new ProductException(1006, message);
            }
        }











        /// <summary>
        /// For '-ctr' names the suffix is cut off and the cipher runs in ECB mode with no IV. A
        /// copy of iv becomes the counter, in decryptIv or encryptIv by direction, and an encryptor
        /// is returned for both directions because TransformBlocks XORs the encrypted counter into
        /// the data. Other names use CBC with iv. Direction 0 means decrypt, and padding is off
        /// because SendPacketInternal pads.
        /// </summary>
        protected internal System.Security.Cryptography.ICryptoTransform CreateCipher(String  name, int direction, byte[]  key, byte[]  iv) {
            System.Security.Cryptography.SymmetricAlgorithm algorithm = null;
            bool counterMode = false;
            byte[] initVector = iv;

            if (name.EndsWith("-ctr")) {
                if (ProtocolConstants.FipsOnly)
                    throw new ProductException(702, "Could not create symmetric algorithm: " + name + ". Not supported in FIPS mode.");

                name = EncodingHelper2.Substring(name, 0, name.Length - 4);
                algorithm = CryptoHelper.CreateCipher(name);
                CryptoHelper.SetMode(algorithm, System.Security.Cryptography.CipherMode.ECB);
                initVector = null;
                counterMode = true;
            } else {
                algorithm = CryptoHelper.CreateCipher(name);
                CryptoHelper.SetMode(algorithm, System.Security.Cryptography.CipherMode.CBC);
            }
            CryptoHelper.SetPadding(algorithm, System.Security.Cryptography.PaddingMode.None);

            if (direction == 0) {
                if (counterMode) {
                    decryptIv = (byte[])iv.Clone();
                    return algorithm.CreateEncryptor(key, initVector);
                } else {
                    decryptIv = null;
                    return algorithm.CreateDecryptor(key, initVector);
                }
            } else {
                if (counterMode) {
                    encryptIv = (byte[])iv.Clone();
                } else {
                    encryptIv = null;
                }
                return algorithm.CreateEncryptor(key, initVector);
            }
        }



        /// <summary>
        /// Mirrors InitEncryption for the inbound side; it also sizes receivedMac to the MAC length
        /// so OnDataReceived can collect the trailing MAC bytes.
        /// </summary>
        protected internal void InitDecryption(String  cipher, byte[]  iv, byte[]  key, String  mac, byte[]  macKey, String  compression) {
            try {
                decryptIv = null;

                decryptor = this.CreateCipher(cipher, 0, key, iv);
                decryptBlockSize = CryptoHelper.BlockSize(decryptor);
				if(cipher.Equals(SshAlgorithms.ArcFour128) || cipher.Equals(SshAlgorithms.ArcFour256))
				{
					try{
						decryptor.TransformBlock(new byte[1536], 0, 1536, new byte[1536], 0);
					}catch(Exception)
					{}
				}

                if (mac.Equals("none")) {
                    receiveMac = null;
                    receiveMacLength = 0;
                } else {
                    receiveMac = CryptoHelper.CreateMac(EncodingHelper2.JoinWith("", EncodingHelper2.Split(mac, "-"), 0, 2));
                    CryptoHelper.SetMacKey(receiveMac, macKey);

                    receiveMacLength = CryptoHelper.MacSizeInBits(receiveMac);
                    int truncated = mac.IndexOf("-96");
                    if (truncated > -1) {
                        receiveMacLength = 96;
                    }
                    receiveMacLength /= 8;
                }

                receivedMac = new byte[receiveMacLength];

                if (compression.Equals("zlib")) {
                    inflater = new Inflater();
                    inflateBuffer = new byte[65536];
                } else {
                    inflater = null;
                    inflateBuffer = null;
                }

                inflateHeaderChecked = false;
            }
            catch (System.Security.Cryptography.CryptographicException error) {
                string message = "Error calculating decryption keyset: " + ProductException.MessageOrEmpty(error);
                throw new ProductException(1006, message);
            }
        }


        /// <summary>
        /// In CTR mode the counter is encrypted once per block and XORed into the data, then
        /// incremented; count is expected to be a multiple of the counter length, and callers pass
        /// whole cipher blocks. Without a counter the transform runs directly and its result is
        /// returned.
        /// </summary>
        protected internal int TransformBlocks(System.Security.Cryptography.ICryptoTransform transform, byte[] counter, byte[] input, int inputOffset, int count, byte[] output, int outputOffset) {
            if (counter != null) {
                int remaining = count;
                byte[] keyStream = new byte[counter.Length];
                while (remaining > 0) {
                    transform.TransformBlock(counter, 0, counter.Length, keyStream, 0);

                    for (int index = 0; index < counter.Length; index++)
                        output[outputOffset + index] = (byte) (keyStream[index] ^ input[inputOffset + index]);

                    outputOffset += counter.Length;
                    inputOffset += counter.Length;
                    remaining -= counter.Length;

                    IncrementCounter(counter);
                }

                return count;
            } else {
                return transform.TransformBlock( input, inputOffset, count, output, outputOffset);
            }
        }


        /// <summary>
        /// Treats the counter as big-endian 4-byte words. It adds one to the last word and carries
        /// into the word before when a word passes UInt32.MaxValue. Example: a last word of ff ff
        /// ff ff becomes 00 00 00 00 and the word before it gains one.
        /// </summary>
        private void IncrementCounter(byte[] counter) {
            int position = counter.Length - 4;
            while (position > 0) {
                long value = EncodingHelper2.ReadBigEndian(counter, position, 4);
                value++;

                if (value > UInt32.MaxValue) {
                    value = 0;
                    EncodingHelper2.WriteBigEndian(value, counter, position, 4);
                } else {
                    EncodingHelper2.WriteBigEndian(value, counter, position, 4);
                    return;
                }

                position -= 4;
            }
        }






        /// <summary>
        /// Returns 0 when there is no host certificate or it lacks a private key; otherwise returns
        /// the certificate's GetKind value as is.
        /// </summary>
        protected internal int GetHostKeySize() {
            if (hostCertificate == null || !hostCertificate.HasPrivateKey()) return 0; else return hostCertificate.GetKind();
        }






        /// <summary>
        /// Encodes the host public key as the algorithm name followed by the RSA exponent and
        /// modulus, or the DSA p, q, g and y. Each is written as a blob from a BigNumber built over
        /// the trimmed parameter bytes.
        /// </summary>
        protected internal byte[] GetHostKeyBlob() {
            SftpPacket packet = new SftpPacket();
            Object keyParameters = GetHostKeyParameters(this.hostCertificate, true);

            if (keyParameters is System.Security.Cryptography.RSAParameters) {
                System.Security.Cryptography.RSAParameters rsaParameters = (System.Security.Cryptography.RSAParameters)keyParameters;

                packet.WriteString(SshAlgorithms.SshRsa);
                packet.WriteBlob(new BigNumber(1, rsaParameters.Exponent).ToByteArray());
                packet.WriteBlob(new BigNumber(1, rsaParameters.Modulus).ToByteArray());
            } else {
                System.Security.Cryptography.DSAParameters dsaParameters = (System.Security.Cryptography.DSAParameters)keyParameters;
                packet.WriteString(SshAlgorithms.SshDss);
                packet.WriteBlob(new BigNumber(1, dsaParameters.P).ToByteArray());
                packet.WriteBlob(new BigNumber(1, dsaParameters.Q).ToByteArray());
                packet.WriteBlob(new BigNumber(1, dsaParameters.G).ToByteArray());
                packet.WriteBlob(new BigNumber(1, dsaParameters.Y).ToByteArray());
            }
            return packet.ToArray();
        }












        /// <summary>
        /// Allocates a direct-tcpip channel and sends the open request with the target host and
        /// port and the origin address. It returns only after the peer confirms, and throws 1020 on
        /// refusal.
        /// </summary>
        public SshChannel OpenChannel(String host, int port, String  originHost, int originPort) {
            SshChannel channel = this.OpenDirectTcpChannel();
            this.SendChannelOpen(channel, host, port, originHost, originPort);
            return channel;
        }







        public void SendChannelOpen(SshChannel channel, String  host, int port, String  originHost, int originPort) {
            Object[] args;

            object[] channelParams = new object[4];
            channelParams[0] = host;
            channelParams[1] = port;
            channelParams[2] = originHost;
            channelParams[3] = originPort;

            args = channelParams;

            SendChannelOpenRequest(channel, args);
        }






        protected internal SshChannel OpenChannelOfType(String channelType) { return OpenChannelWithArgs(channelType, null); }









        protected internal SshChannel OpenChannelWithArgs(String  channelType, Object[]  args) {
            SshChannel channel = CreateChannel(channelType);
            SendChannelOpenRequest(channel, args);

            return channel;
        }




        /// <summary>
        /// Sends CHANNEL_OPEN (type 90) with the channel's local id, window and maximum packet. For
        /// direct-tcpip and forwarded-tcpip it adds host, port, origin host and origin port, so
        /// args must hold string, int, string, int. It then waits for confirmation (91) or failure
        /// (92), dispatching other packets in between.
        /// </summary>
        public void SendChannelOpenRequest(SshChannel  channel, Object[]  args) {
            string channelType = channel.GetChannelType();

            SftpPacket packet = CreatePacket((byte) 90);
            packet.WriteString(channelType);
            packet.WriteInt(channel.GetLocalChannelId());
            packet.WriteInt(channel.GetLocalWindow());
            packet.WriteInt(channel.GetLocalMaxPacket());

            if (EncodingHelper2.EqualsIgnoreCase(channelType, "direct-tcpip") || EncodingHelper2.EqualsIgnoreCase(channelType, "forwarded-tcpip")) {
                packet.WriteString((string)args[0]);
                packet.WriteInt((int)args[1]);
                packet.WriteString((string)args[2]);
                packet.WriteInt((int)args[3]);
            }

            SftpPacket request = packet;
            SftpPacket reply = SendAndWaitForAny(request, new byte[] { (byte) (0x5B), (byte) (0x5C) });

            switch(GetMessageType(reply)) {
                case (byte) (0x5B):
                    // The confirmation starts with our local id, which GetChannelFromMessage uses
                    // for the lookup. The peer's channel number, its window as an unsigned 32-bit
                    // value and its maximum packet size follow.
                    SshChannel opened = GetChannelFromMessage(reply, false);
                    opened.SetRemoteLimits(reply.ReadInt(), reply.ReadUnsigned(4), reply.ReadInt());
                    this.LogMessage("Successfully opened \"" + opened.GetChannelType() + "\" channel [" + opened.GetChannelArgs() + "].");
                    this.OnChannelOpened(opened);
                    break;
                case (byte) (0x5C):
                    // On failure the entry keyed by GetChannelArgs is removed before error 1020 is
                    // thrown.
                    SshChannel failed = GetChannelFromMessage(reply, false);
                    channels.Remove(failed.GetChannelArgs());
                    throw new ProductException(1020, "Could not open channel.");
            }
        }




        public SshChannel OpenDirectTcpChannel() { return CreateChannel("direct-tcpip"); }




        /// <summary>
        /// Picks the next free id after lastChannelId, wrapping modulo 100, and stores the channel
        /// under its decimal string. Example: with lastChannelId 98 and id 99 in use, 0 is tried
        /// next. If the search comes back round to lastChannelId, error 1020 is thrown. Local
        /// limits come from maxWindowSize and maxPacketSize.
        /// </summary>
        public virtual SshChannel CreateChannel(String channelType){
            int id = lastChannelId;

            do {
                id = (id + 1) % 100;
                if (id == lastChannelId) {
                    throw new ProductException(1020, "No channels available.");
                }
            }
            while (CollectionUtil.Get(channels, "" + id) != null);

            lastChannelId = id;
            this.LogMessage("Attempting to open \"" + channelType + "\" channel [" + id + "].");

            SshChannel channel = new SshChannel(this, channelType, "" + id);
            channel.SetLocalLimits(id, maxWindowSize, maxPacketSize);
            CollectionUtil.Put( channels, "" + id, channel);

            return channel;
        }




        /// <summary>
        /// Handles a peer's CHANNEL_OPEN, allocating an id as CreateChannel does. It reads the
        /// type, the peer's id, window and maximum packet, and passes the remaining bytes to
        /// OnChannelOpening to set accept[0]. A refusal sends OPEN_FAILURE (92) with reason 2. An
        /// acceptance registers the channel with fixed 1 MiB/16 KiB limits, calls OnChannelOpened
        /// and sends OPEN_CONFIRMATION (91). lastChannelId advances either way.
        /// </summary>
        protected internal virtual void HandleChannelOpen(SftpPacket packet) {
            int id = lastChannelId;
            do {
                id = (id + 1) % 100;
                if (id == lastChannelId) {
                    throw new ProductException(1020, "No channels available.");
                }
            }
            while (CollectionUtil.Get(channels, "" + id) != null);

            lastChannelId = id;
            string channelType = packet.ReadString();
            int remoteId = packet.ReadInt();
            long remoteWindow = packet.ReadInt();
            int remoteMaxPacket = packet.ReadInt();
            byte[] extraData = packet.ToArray(packet.GetPosition(), packet.GetLength() - packet.GetPosition());

            bool[]  accept = {
                        false
                    };
            this.OnChannelOpening("" + id, channelType, extraData, accept);

            if (!accept[0]) {
                packet = CreatePacket((byte) 92);
                packet.WriteInt(remoteId);
                packet.WriteInt(2);
                packet.WriteString("Connection denied by software.");
                packet.WriteString("");
            } else {
                SshChannel channel = new SshChannel(this, channelType, "" + id);
                channel.SetLocalLimits(id, 1048576, 16384);
                channel.SetRemoteLimits(remoteId, remoteWindow, remoteMaxPacket);
                CollectionUtil.Put( channels, "" + id, channel);

                packet = CreatePacket((byte) 91);
                packet.WriteInt(channel.GetRemoteChannelId());
                packet.WriteInt(channel.GetLocalChannelId());
                packet.WriteInt(channel.GetLocalWindow());
                packet.WriteInt(channel.GetLocalMaxPacket());

                this.OnChannelOpened(channel);
            }

            this.SendPacket(packet);
        }







        /// <summary>
        /// Throws 1021 for an id not in channels; ids are the decimal strings of local channel
        /// numbers.
        /// </summary>
        protected internal SshChannel GetChannel(String  channelId) {
            if (!channels.ContainsKey(channelId)) {
                throw new ProductException(1021, "Invalid channel id.");
            }
            return (SshChannel) CollectionUtil.Get( channels, channelId);
        }











        /// <summary>
        /// Reads the recipient channel number and looks up the channel, throwing 1023 if it is
        /// unknown. With consumeWindow set, the whole packet length is taken off the local window.
        /// A window at or below zero is refilled at once when keys are active; otherwise the refill
        /// waits for NEWKEYS handling.
        /// </summary>
        protected internal SshChannel GetChannelFromMessage(SftpPacket packet, Boolean consumeWindow) {
            string channelId = "" + packet.ReadInt();

            if (!channels.ContainsKey(channelId)) {
                string message = "Received channel message with an invalid channel id.";
                throw new ProductException(1023, message);
            }

            SshChannel channel = (SshChannel) CollectionUtil.Get( channels, channelId);

            if (consumeWindow) {
                int size = packet.GetLength();
                channel.ConsumeLocalWindow(size);

                if (channel.GetLocalWindow() <= 0 && this.IsKeysEstablished()) this.SendWindowAdjust(channel);
            }

            return channel;
        }






        /// <summary>
        /// Raises the local window back to maxWindowSize by sending the difference in WINDOW_ADJUST
        /// (type 93). Example: a window of -100 with a 1048576 maximum sends 1048676.
        /// </summary>
        protected internal void SendWindowAdjust(SshChannel channel) {
            int increase = maxWindowSize - channel.GetLocalWindow();
            SftpPacket packet = CreatePacket((byte) 93);
            packet.WriteInt(channel.GetRemoteChannelId());
            packet.WriteInt(increase);
            this.SendPacket(packet);

            channel.IncreaseLocalWindow(increase);
        }



        /// <summary>
        /// Calls SendEof, then Close, on the channel; the entry in channels is left for the caller
        /// to remove.
        /// </summary>
        public void CloseChannelResources(SshChannel channel) {
            channel.SendEof();
            channel.Close();
        }






        /// <summary>
        /// Sends SERVICE_REQUEST (type 5) and blocks until SERVICE_ACCEPT (type 6) arrives,
        /// dispatching other packets meanwhile.
        /// </summary>
        protected internal void RequestService(String  serviceName) {
            this.LogMessage("Requesting service: \"" + serviceName + "\".");
            SftpPacket packet = CreatePacket((byte) 5);
            packet.WriteString(serviceName);

            SendAndWaitFor(packet, 6);
            this.LogMessage("Service request \"" + serviceName + "\" accepted.");
        }








        /// <summary>
        /// Returns the subclass's choice for one negotiated list and logs it; a null choice becomes
        /// error 1003 naming the peer's list.
        /// </summary>
        private string SelectAlgorithm(String[] localAlgorithms, String[] remoteAlgorithms, String description) {
            string selected = this.NegotiateAlgorithm(localAlgorithms, remoteAlgorithms);

            if (selected == null) {
                string message = "Could not negotiate " + description + " algorithm. Remote host supports the following algorithms: \"" + EncodingHelper2.Join(remoteAlgorithms, ",") + "\".";
                throw new ProductException(1003, message);
            }

            this.LogMessage("Selected " + description + " algorithm \"" + selected + "\".");


            return selected;
        }










        /// <summary>
        /// Local preference wins: the outer loop walks the local list and returns the first name
        /// the peer also lists, compared case-insensitively. Example: local {a, b} and remote {b,
        /// a} give a. Null means there is no common name.
        /// </summary>
        protected internal static String FindCommonAlgorithm(String[] localAlgorithms, String[] remoteAlgorithms) {
            for (int localIndex = 0; localIndex < localAlgorithms.Length; localIndex++)
                for (int remoteIndex = 0; remoteIndex < remoteAlgorithms.Length; remoteIndex++)
                    if (EncodingHelper2.EqualsIgnoreCase(localAlgorithms[localIndex], remoteAlgorithms[remoteIndex]))
                        return localAlgorithms[localIndex];

            return null;
        }











        /// <summary>
        /// Reads the byte at index 0; inbound packets built in OnDataReceived begin with the
        /// message type.
        /// </summary>
        public static int GetMessageType(SftpPacket packet) { return packet.ByteAt(0); }




        /// <summary>
        /// A WINDOW_ADJUST from the peer adds its value to the channel's remote window, which lets
        /// WriteChannelDataChunked continue.
        /// </summary>
        protected internal virtual void OnChannelDataSize(SshChannel channel, int size) { channel.IncreaseRemoteWindow(size); }


        /// <summary>
        /// Handles one inbound message and returns true. It returns false for types it does not
        /// handle and for channel data while renegotiating, and the caller then queues the packet.
        /// Handlers read fields from the packet's current position, just after the type byte.
        /// </summary>
        protected internal virtual bool DispatchMessage(SftpPacket packet) {
            SshChannel channel = null;
            // A KEXINIT during a self-started renegotiation drops kexState to 0 first, so the case
            // below processes it without sending a second KEXINIT.
            if (isRenegotiating && GetMessageType(packet) == 20) {
                kexState = 0;
                isRenegotiating = false;
            }
            switch(GetMessageType(packet)) {
                case (byte) 1:
                    int reasonCode = packet.ReadInt();
                    string description = packet.ReadString();
                    packet.ReadString();
                    this.LogMessage("Disconnected: [" + reasonCode + "] " + description);
                    this.f(false, false);
                    break;
                case (byte) 2:
                    break;
                case (byte) 20:
                    // A KEXINIT while keys are active is a peer-started rekey, so the local
                    // KEXINIT is sent before the peer's lists are processed. Any state other than
                    // 0 or 4 throws 13003.
                    if (kexState == 4) {
                        this.LogMessage("Server requested renegotiation of SSH session keys. Beginning key exchange.");
                        this.SendKexInit();
                    }
                    else if (kexState != 0) {
                        string message = "Received unexpected message SSH_MSG_KEXINIT during kex exchange.";
                        throw new ProductException(13003, message);
                    }

                    this.ProcessRemoteAlgorithms(packet);
                    this.kexState = 1;
                    break;
                case (byte) 21:
                    // After NEWKEYS the byte count is reset. Every channel with an exhausted local
                    // window then gets a WINDOW_ADJUST that was held back during the exchange, and
                    // queued packets are dispatched.
                    if (kexState != 3) {
                        string message = "Received unexpected message SSH_MSG_NEWKEYS.";
                        throw new ProductException(13003, message);
                    }

                    this.OnNewKeysReceived();

                    if(delayedCompression)
                        this.OnKeysActivated();


                    this.LogMessage("Key exchange complete.");
                    this.kexState = 4;

                    this.bytesSinceRekey = 0;

                    // Iterates over a copy of the channel values so the table can change during
                    // the loop.
                    ICollection values = channels.Values;
                    IEnumerator enumerator = CollectionUtil.EnumerateCopy(values);

                    while (enumerator.MoveNext()) {
                        SshChannel current = (SshChannel) enumerator.Current;

                        if (current.GetLocalWindow() <= 0)
                            this.SendWindowAdjust(current);
                    }

                    this.ProcessQueuedPackets();
                    break;
                case (byte) 90:
                    this.HandleChannelOpen(packet);
                    break;
                case (byte) 93:
                    channel = GetChannelFromMessage(packet, false);
                    this.OnChannelDataSize(channel, packet.ReadInt());
                    break;
                case (byte) 94:
                    // Channel data stays in the queue while renegotiating; otherwise the channel's
                    // local window is charged before OnChannelRequest gets the packet.
                    if (isRenegotiating) return false;
                    this.OnChannelRequest(GetChannelFromMessage(packet, true), packet);
                    break;
                case (byte) 95:
                    this.OnChannelExtended(GetChannelFromMessage(packet, true), packet);
                    break;
                case (byte) 96:
                    channel = GetChannelFromMessage(packet, false);
                    this.LogMessage("Reached end of data channel [" + channel.GetChannelArgs() + "].");
                    this.OnChannelDataEnd(channel);
                    break;
                case (byte) 97:
                    channel = GetChannelFromMessage(packet, false);
                    // On CLOSE from the peer, CloseChannelResources runs, the channel is removed
                    // by its local id and then the subclass is notified.
                    this.CloseChannelResources(channel);
                    channels.Remove("" + channel.GetLocalChannelId());

                    this.LogMessage("SSH channel [" + channel.GetChannelArgs() + "] closed.");
                    this.OnChannelClosed(channel);
                    break;
                case (byte) 98:
                    channel = GetChannelFromMessage(packet, false);
                    string requestType = packet.ReadString();
                    bool wantReply = packet.ReadBoolean();
                    bool[] success = { false };
                    if (puttyCompatible && EncodingHelper2.EqualsIgnoreCase(requestType, "winadj@putty.projects.tartarus.org")) {
                        rekeyThreshold = 0;
                    }
                    else
                        this.OnChannelRequestReceived(channel, requestType, packet, success);

                    // With want-reply set, CHANNEL_SUCCESS (99) or CHANNEL_FAILURE (100) carrying
                    // the peer's channel number is sent through the channel.
                    if (wantReply) {
                        SftpPacket reply = null;
                        if (success[0])
                                reply = CreatePacket((byte) 99);
                        else
                                reply = CreatePacket((byte) 100);

                        reply.WriteInt(channel.GetRemoteChannelId());
                        channel.SendPacket(reply);
                    }
                    // OnChannelRequestNoReply runs after any reply, and only for requests the
                    // subclass accepted.
                    if(success[0])
                            this.OnChannelRequestNoReply(channel, requestType, packet);

                    break;
                default:
                    return false;
            }
            return true;
		}




        /// <summary>
        /// Dispatches queued packets oldest first after NEWKEYS. The head packet is removed in the
        /// finally even when dispatch throws or returns false, and the first unhandled packet ends
        /// the pass.
        /// </summary>
        private void ProcessQueuedPackets() {
            lock (this.SyncRoot) {
                while(pendingPackets.Count > 0)
                {
                        try {
                                    SftpPacket queued = (SftpPacket) pendingPackets[0];
                                    bool handled = this.DispatchMessage(queued);

                                    if (!handled) return;
                            }
                            finally {
                                    pendingPackets.RemoveAt(0);
                            }
                }
            }
        }





        /// <summary>
        /// Appends bytes to receiveBuffer and decrypts every complete block received so far, in
        /// place. Example with 16-byte blocks: 37 received and 16 decrypted leave 21 pending, so 16
        /// more are decrypted and the last 5 wait. A copy or decryption error becomes 1015.
        /// </summary>
        private void AppendReceived(byte[] data, int offset, int count) {
            try {
                ArrayUtil.Copy(data, offset, receiveBuffer, bytesReceived, count);
            }
            catch (Exception error) {
                Exception cause = error;
                string message = "Packet processing failed: " + ProductException.MessageOrEmpty(cause);
				throw new ProductException(cause, 1015, message);
            }

            bytesReceived += count;

            if (decryptor != null) {
                int blockBytes = ( (bytesReceived - bytesDecrypted) / decryptBlockSize) * decryptBlockSize;
                if (blockBytes > 0) {
                    try {
                        bytesDecrypted += this.TransformBlocks(decryptor, decryptIv, receiveBuffer, bytesDecrypted, blockBytes, receiveBuffer, bytesDecrypted);
                    }
                    catch (Exception error) {
                        Exception cause = error;
                        string message = "Packet decryption failed: " + ProductException.MessageOrEmpty(cause);
                        throw new ProductException(1015, message);
                    }
                }
            }
        }




        /// <summary>
        /// Runs the receive state machine over each chunk from the socket. A chunk may hold part of
        /// a packet or several packets, and state carries over between calls. Complete packets are
        /// MAC-checked, stripped of padding, decompressed and dispatched, and unhandled ones are
        /// queued. Nothing is done while closing.
        /// </summary>
        public override void OnDataReceived(byte[] data, bool isFinal){
			try {
				int remaining;

				if (this.IsClosing())
					return;

				remaining = data.Length;
				int offset = 0;

				while (remaining > 0) {
					int count = 0;

					if (receiveState == 0) {
						receivedMacLength = bytesDecrypted = bytesReceived = packetLength = 0;
						receiveState = 1;
					}

					if (receiveState == 1) {
						// Only the first cipher block is collected here, because the length field
						// lies inside it and can be read only after decryption. Before keys are
						// active the block size is 8.
						count = Math.Min(remaining, decryptBlockSize - bytesReceived);

						this.AppendReceived(data, offset, count);

						offset += count;
						remaining -= count;

						if (bytesReceived < decryptBlockSize)
							continue;

						int declaredLength = EncodingHelper2.ReadInt32(receiveBuffer, 0);
						// The declared length must be at least the block size minus 4 and at most
						// the larger of the buffer size and maxWindowSize, minus 4. Example with
						// 8-byte blocks and default sizes: values below 4 or above 1048572 fail.
						if (declaredLength < decryptBlockSize - 4 || declaredLength > Math.Max(receiveBuffer.Length, maxWindowSize) - 4) {
							string message = "SSH packet verification failed: invalid packet length " + declaredLength + " (sequence number " + receiveSequence + ").";
							throw new ProductException(1015, message);
						}

						packetLength = declaredLength + 4;
						// The buffer grows to fit the packet and keeps the bytes received so far;
						// it is not shrunk afterward.
						if (packetLength > receiveBuffer.Length) {
							byte[] larger = new byte[packetLength];
							ArrayUtil.Copy(receiveBuffer, 0, larger, 0, bytesReceived);
							receiveBuffer = larger;
						}

						receiveState = 2;
					}

					if (receiveState == 2) {
						count = Math.Min(remaining, packetLength - bytesReceived);

						this.AppendReceived(data, offset, count);

						offset += count;
						remaining -= count;

						if (bytesReceived < packetLength)
							continue;

						receiveState = 3;
					}

					// The MAC follows the encrypted packet in clear and may arrive split across
					// calls; receivedMacLength tracks how much has been copied. It is compared
					// byte by byte with a MAC computed over the sequence number and the decrypted
					// packet, and a mismatch throws 1015.
					if (receiveMacLength > 0) {
						count = Math.Min(remaining, receiveMacLength - receivedMacLength);
						ArrayUtil.Copy(data, offset, receivedMac, receivedMacLength, count);
						receivedMacLength += count;

						offset += count;
						remaining -= count;

					}

					// Runs once the full MAC is present; without a MAC both lengths are 0, so it
					// runs as soon as the body is complete.
					if (receivedMacLength >= receiveMacLength) {
						if (receiveMac != null) {
							receiveMac.Initialize();
							byte[] sequence = EncodingHelper2.Int32ToBytes(receiveSequence);
							receiveMac.TransformBlock(sequence, 0, sequence.Length, sequence, 0);
							receiveMac.TransformBlock(receiveBuffer, 0, packetLength, receiveBuffer, 0);
							receiveMac.TransformFinalBlock(ProtocolConstants.EmptyBytes, 0, 0);

							byte[] expectedMac = CryptoHelper.MacValue(receiveMac);
							for (int index = 0; index < receiveMacLength; index++) {
								if (expectedMac[index] != receivedMac[index]) {
									string message = "SSH packet verification failed: HMAC mismatch (sequence number " + receiveSequence + ").";
									throw new ProductException(1015, message);
								}
							}
						}

						receiveSequence++;

						// The payload starts at offset 5 and excludes the padding whose length is
						// in byte 4. Example: packetLength 24 with padding 9 gives a 10-byte
						// payload.
						byte[] payload = EncodingHelper2.SubArray(receiveBuffer, 5, packetLength - 5 - receiveBuffer[4]);

						int position = 0;
						// On the first compressed packet the two zlib header bytes are checked:
						// method 8, a window field of at most 7, no preset dictionary, and a
						// 16-bit header value divisible by 31. Failures become 1016, and later
						// packets go straight to the inflater.
						if (inflater != null) {
							if (!inflateHeaderChecked) {
								string error = null;
								int compressionMethod = payload[position++] & 0xFF;
								int flags = payload[position++] & 0xFF;

								if ((compressionMethod & 0xF) != 8) {
									error = "Unsupported compression algorithm, or stream is not in zlib format.";
								} else if (compressionMethod > 127) {
									error = "Unsupported LZ77 window size.";
								} else if ((flags & 0x20) == 0x20) {
									error = "Dictionaries are not supported.";
								} else if ((((compressionMethod << 8) + flags) % 31) != 0) {
									error = "FCHECK value is incorrect.";
								}

								if (error != null) {
									throw new ProductException(1016, error);
								}

								inflateHeaderChecked = true;
							}

							// Inflates into the 64 KiB inflateBuffer, looping while Xg returns
							// above 0, and the result replaces the payload.
							inflater.b(payload, position, payload.Length - position);
							int inflatedLength = 0;

							do {
								inflatedLength += inflater.Q(inflateBuffer, inflatedLength, inflateBuffer.Length - inflatedLength);
							} while (inflater.Xg() > 0);

							payload = EncodingHelper2.SubArray(inflateBuffer, 0, inflatedLength);
						}

						// receiveState returns to 0, so the next loop pass starts a new packet
						// with the remaining bytes of this chunk.
						receiveState = 0;

						SftpPacket packet = new SftpPacket(payload);
						packet.SkipMessageType();

						LogPacket(packet, false);

						// Unhandled packets wait in pendingPackets for ReceivePacket, and PulseAll
						// wakes threads blocked on SyncRoot.
						bool handled = this.DispatchMessage(packet);
						if (!handled) {
							pendingPackets.Add(packet);
						}

						CollectionUtil.PulseAll( SyncRoot);

						// Once bytesSinceRekey reaches a positive threshold, a KEXINIT is sent and
						// isRenegotiating is set. kexState is put back to 4 after SendKexInit
						// zeroed it, so ordinary sends keep going until the peer's KEXINIT arrives
						// and DispatchMessage resets the state.
						if (kexState == 4) {
							bytesSinceRekey += packetLength;
							if (bytesSinceRekey >= rekeyThreshold && rekeyThreshold > 0 && !isRenegotiating) {
								this.LogMessage("Key renegotiation threshold exceeded. Beginning key renegotiation.");
								this.SendKexInit();
								isRenegotiating = true;
								this.kexState = 4;
							}
						}
					}
				}
			}catch(Exception error) {
               // Every error, including ones that are not ProductException, goes to StoreErrorAndDisconnect instead of
               // escaping the receive callback.
               this.StoreErrorAndDisconnect( (error is ProductException) ? ((ProductException)error) : (new ProductException(error)));
			}
        }











        /// <summary>
        /// Writes a hex dump when logPackets is set: the type number and name, then rows of 16
        /// bytes with a 4-digit offset, hex values and printable ASCII (32 to 126, otherwise '.').
        /// Outgoing packets skip the 5 framing bytes. total rounds length up to whole rows and adds
        /// a blank row when length is already a multiple of 16: 20 gives 32, 32 gives 48.
        /// </summary>
        private void LogPacket(SftpPacket packet, bool outgoing) {
            if (!logPackets)
                return;

            TextBuilder text = new TextBuilder(), ascii = new TextBuilder();

            text.AppendString("[SSH] ");
            text.AppendString(outgoing ? "Outgoing" : "Incoming");
            text.AppendString(" packet type ");

            int start = outgoing ? 5 : 0;
            byte[] buffer = packet.GetBuffer();
            int length = packet.GetLength() - start;
            int total = length + (16 - length % 16);

            text.AppendString("(" + buffer[start] + ")");

            string typeName = "Unknown";
            switch ((int) (buffer[start])) {

                case 20:
                    typeName = "SSH_MSG_KEXINIT";
                    break;
                case 21:
                    typeName = "SSH_MSG_NEWKEYS";
                    break;
                case 30:
                    typeName = "SSH_MSG_KEXDH_INIT";
                    break;
                case 31:
                    typeName = "SSH_MSG_KEXDH_REPLY";
                    break;

                case 32:
                    typeName = "SSH_MSG_KEX_DH_GEX_INIT";
                    break;
                case 33:
                    typeName = "SSH_MSG_KEX_DH_GEX_REPLY";
                    break;
                case 34:
                    typeName = "SSH_MSG_KEX_DH_GEX_REQUEST";
                    break;

                case 50:
                    typeName = "SSH_MSG_USERAUTH_REQUEST";
                    break;
                case 51:
                    typeName = "SSH_MSG_USERAUTH_FAILURE";
                    break;
                case 52:
                    typeName = "SSH_MSG_USERAUTH_SUCCESS";
                    break;
                case 53:
                    typeName = "SSH_MSG_USERAUTH_BANNER";
                    break;
                case 60:
                    typeName = "SSH_MSG_USERAUTH_PK_OK";
                    break;
                case 61:
                    typeName = "SSH_MSG_USERAUTH_INFO_RESPONSE";
                    break;
                case 63:
                    typeName = "SSH_MSG_USERAUTH_GSSAPI_EXCHANGE_COMPLETE";
                    break;
                case 64:
                    typeName = "SSH_MSG_USERAUTH_GSSAPI_ERROR";
                    break;
                case 65:
                    typeName = "SSH_MSG_USERAUTH_GSSAPI_ERRTOK";
                    break;
                case 66:
                    typeName = "SSH_MSG_USERAUTH_GSSAPI_MIC";
                    break;

                case 80:
                    typeName = "SSH_MSG_GLOBAL_REQUEST";
                    break;
                case 81:
                    typeName = "SSH_MSG_REQUEST_SUCCESS";
                    break;
                case 82:
                    typeName = "SSH_MSG_REQUEST_FAILURE";
                    break;

                case 90:
                    typeName = "SSH_MSG_CHANNEL_OPEN";
                    break;
                case 91:
                    typeName = "SSH_MSG_CHANNEL_OPEN_CONFIRMATION";
                    break;
                case 92:
                    typeName = "SSH_MSG_CHANNEL_OPEN_FAILURE";
                    break;
                case 93:
                    typeName = "SSH_MSG_CHANNEL_WINDOW_ADJUST";
                    break;
                case 94:
                    typeName = "SSH_MSG_CHANNEL_DATA";
                    break;
                case 95:
                    typeName = "SSH_MSG_CHANNEL_EXTENDED_DATA";
                    break;
                case 96:
                    typeName = "SSH_MSG_CHANNEL_EOF";
                    break;
                case 97:
                    typeName = "SSH_MSG_CHANNEL_CLOSE";
                    break;
                case 98:
                    typeName = "SSH_MSG_CHANNEL_REQUEST";
                    break;
                case 99:
                    typeName = "SSH_MSG_CHANNEL_SUCCESS";
                    break;
                case 100:
                    typeName = "SSH_MSG_CHANNEL_FAILURE";
                    break;

                case 1:
                    typeName = "SSH_MSG_DISCONNECT";
                    break;
                case 2:
                    typeName = "SSH_MSG_IGNORE";
                    break;
                case 3:
                    typeName = "SSH_MSG_UNIMPLEMENTED";
                    break;
                case 4:
                    typeName = "SSH_MSG_DEBUG";
                    break;
                case 5:
                    typeName = "SSH_MSG_SERVICE_REQUEST";
                    break;
                case 6:
                    typeName = "SSH_MSG_SERVICE_ACCEPT";
                    break;
            }

            text.AppendString(typeName);
            text.AppendString(".");
            int position = 0;
            while (position < total) {
                text.AppendString(ProtocolConstants.NewLine);
                text.AppendString(EncodingHelper2.ToHex(position, 4, true));
                text.AppendString("  ");

                ascii.Resize(0);

                for (int column = 0; column < 16; column++, position++) {
                    char shown;
                    if (position < length) {
                        text.AppendString(EncodingHelper2.ToHex(buffer[start + position], 1, true));
                        shown = ((buffer[start + position] >= 32) && (buffer[start + position] <= 126)) ? (char) buffer[start + position] : '.';
                    } else {
                        text.AppendString("  ");
                        shown = ' ';
                    }
                    text.AppendChar(' ');
                    ascii.AppendChar(shown);
                }

                text.AppendString("  ").AppendString(ascii.ToText());
            }

            this.LogMessage(text.ToText());
        }
        /// <summary>
        /// The default handlers for CHANNEL_EOF and CHANNEL_EXTENDED_DATA do nothing; subclasses
        /// override them to act on these messages.
        /// </summary>
        protected internal virtual void OnChannelDataEnd(SshChannel channel) {}

        protected internal virtual void OnChannelExtended(SshChannel channel, SftpPacket packet) {}
    }
}
