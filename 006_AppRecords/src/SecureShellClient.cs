/*
 * Runs the client side of an SSH connection on top of SshTransport: connecting, Diffie-Hellman key
 * exchange with host-key checking, user authentication and channel requests.
 * SetConnectionState(true) calls ResetState, which starts the base transport and then runs
 * AuthenticateUser for the "ssh-connection" service. While kexState is not 4, key-exchange packets
 * are routed through DispatchMessage into HandleDhGroupReply and HandleDhReply. Settings arrive as
 * name/value pairs through ApplySetting and are stored in private fields that the exchange and
 * authentication code read later. Progress, prompts and host-key decisions are raised through
 * ConnectionEvents and AuthenticationEvents targets taken from the host object, and handlers
 * answer by writing into the one-element arrays they receive.
 */
using System;
using System.Collections;
using System.Security.Cryptography;

namespace App.Records
{
    /// <summary>
    /// The public Get/Set pairs below do not all touch the field their name suggests, so the
    /// comment on each field names the pair that reads and writes it.
    /// </summary>
    internal class SecureShellClient : SshTransport
    {
        #region Constructors

        /// <summary>
        /// The host object is tested against each event interface separately, so one object may
        /// serve as both targets. Null is passed as the base's second argument. kexReserved starts
        /// at 1024, the preferred group size sent in a group-exchange request unless
        /// PreferredDHGroupBits changes it.
        /// </summary>
        public SecureShellClient(object host, object mSender) : base(host, null, mSender)
        {
            if (host is ConnectionEvents)
                connectionEvents = (ConnectionEvents)host;
            if (host is AuthenticationEvents)
                authEvents = (AuthenticationEvents)host;
            SetLocalVersion("SSH-2.0-IP*Works! SSH Client v9.0");
            kexReserved = 1024;
        }

        /// <summary>
        /// The local targets are updated before the base receives the same host. A host that
        /// implements neither interface leaves the earlier targets in place, because these fields
        /// are only assigned here and never cleared.
        /// </summary>
        public override void AssignEventTargets(Object host)
        {
            if (host is ConnectionEvents)
                connectionEvents = (ConnectionEvents)host;
            if (host is AuthenticationEvents)
                authEvents = (AuthenticationEvents)host;
            base.AssignEventTargets(host);
        }

        #endregion

        #region Properties

        /// <summary>
        /// Host key pinned by the caller: GetVersionString reads it and SetServerHostKey writes it.
        /// In the first exchange, if this key and the server's key both yield public keys, their
        /// equality replaces acceptAnyHostKey as the starting decision.
        /// </summary>
        private SshCertificate configuredHostKey = null;

        public SshCertificate GetVersionString()
            {
                      return configuredHostKey;
            }

        public void SetServerHostKey(SshCertificate value)
            {
                      configuredHostKey = value;
            }

        /// <summary>
        /// Starting value of the accept decision for the server's key in the first exchange.
        /// GetSendWindowSize reads it, and SetHostKeyAccepted and both AcceptAnyServerCert setting
        /// names write it.
        /// </summary>
        private bool acceptAnyHostKey = false;

        public bool GetSendWindowSize()
            {
                      return acceptAnyHostKey;
            }

        public void SetHostKeyAccepted(bool value)
            {
                      acceptAnyHostKey = value;
            }

        /// <summary>
        /// Colon-separated fingerprint set through SSHAcceptServerHostKeyFingerPrint. When it is
        /// non-empty, a case-insensitive match with the computed fingerprint accepts the key.
        /// </summary>
        private string acceptedFingerprint = ProtocolConstants.Empty;

        /// <summary>
        /// Login name written into the user-auth requests and the GSS-API MIC payload.
        /// GetCompressionAlgorithms returns it and SetUserName sets it.
        /// </summary>
        private string userName = ProtocolConstants.Empty;

        public string GetCompressionAlgorithms()
            {
                      return userName;
            }

        public void SetUserName(string value)
            {
                      userName = value;
            }

        /// <summary>
        /// Used by password authentication and, when non-empty, as the explicit credential for
        /// GSS-API. GetCipherAlgorithms reads it and SetCompressionAlgorithms writes it. A password
        /// change the server does not refuse replaces it with the new value.
        /// </summary>
        private string password = ProtocolConstants.Empty;

        public string GetCipherAlgorithms()
            {
                      return password;
            }

        public void SetCompressionAlgorithms(string value)
            {
                      password = value;
            }

        /// <summary>
        /// Read through GetKexAlgorithms in AuthenticateUser: 6 runs the custom exchange, and 5
        /// makes gssapi-with-mic eligible. The default 2 enables neither path.
        /// </summary>
        private int authenticationType = 2;

        public int GetKexAlgorithms()
            {
                      return authenticationType;
            }

        public void SetAuthenticationType(int value)
            {
                      authenticationType = value;
            }

        /// <summary>
        /// Server key accepted in the first exchange of a connection. ResetState clears it, and any
        /// later exchange must present the same public key.
        /// </summary>
        private SshCertificate serverHostKey = null;
        /// <summary>
        /// When true, the first user-auth request names the "none" method so the server replies
        /// with its list of methods.
        /// </summary>
        private bool useNone = true;

        /// <summary>
        /// When true, a method is tried at most once per AuthenticateUser call and a plain failure
        /// moves on to the next method. When false, a plain failure ends authentication with an
        /// exception.
        /// </summary>
        private bool doNotRepeatAuthMethods = true;

        /// <summary>
        /// Realm for Kerberos. Null or empty lets AuthenticateUser look up a default realm.
        /// </summary>
        private string kerberosRealm = null;

        /// <summary>
        /// Passed as the delegation argument to each Authenticate call in the GSS-API token loop.
        /// </summary>
        private bool kerberosDelegation = true;

        /// <summary>
        /// When true, a public-key signature that the server rejects is treated as success.
        /// </summary>
        private bool allowRejectedSignature = false;

        /// <summary>
        /// Selector passed to SshAlgorithms.GetGssMechanisms to build the offered mechanism list.
        /// GetMacAlgorithms reads it and SetGssapiMechanism writes it.
        /// </summary>
        private int gssapiMechanisms = 0;

        public int GetMacAlgorithms()
            {
                      return gssapiMechanisms;
            }

        public void SetGssapiMechanism(int value)
            {
                      gssapiMechanisms = value;
            }

        #endregion

        #region ASetProperty

        /// <summary>
        /// For each recognised name, a query returns the current value as text, while a set stores
        /// the new value and returns empty. Names that do not match fall through to the base.
        /// Booleans are rendered by string concatenation, so querying UseNone on a new instance
        /// returns "True".
        /// </summary>
        protected internal override String ApplySetting(SettingsReader lpSetParam)
        {
            if (lpSetParam.IsNamed("UseNone"))
            {
                if (lpSetParam.IsQuery())
                    return "" + useNone;
                useNone = lpSetParam.GetBoolValue();
                return ProtocolConstants.Empty;
            }

            // Both names are aliases for the same accept-any flag.
            if (lpSetParam.IsNamed("AcceptAnyServerCert") || lpSetParam.IsNamed("SSHAcceptAnyServerHostKey"))
            {
                if (lpSetParam.IsQuery())
                    return ProtocolConstants.Empty + this.GetSendWindowSize();
                this.SetHostKeyAccepted(lpSetParam.GetBoolValue());
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("SSHAcceptServerHostKeyFingerPrint"))
            {
                if (lpSetParam.IsQuery())
                    return acceptedFingerprint;
                acceptedFingerprint = lpSetParam.GetValue();
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("DoNotRepeatAuthMethods"))
            {
                if (lpSetParam.IsQuery())
                    return "" + doNotRepeatAuthMethods;
                doNotRepeatAuthMethods = lpSetParam.GetBoolValue();
                return ProtocolConstants.Empty;
            }

            // Both names read and write the banner string that the base keeps through
            // Get/SetLocalVersion.
            if (lpSetParam.IsNamed("ClientSSHVersion") || lpSetParam.IsNamed("ClientSSHVersionString"))
            {
                if (lpSetParam.IsQuery())
                    return base.GetLocalVersion();
                SetLocalVersion(lpSetParam.GetValue());
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("KerberosRealm"))
            {
                if (lpSetParam.IsQuery())
                    return this.kerberosRealm;
                // GetTextOrNull allows the realm to be cleared back to null, which re-enables the
                // default-realm lookup.
                this.kerberosRealm = lpSetParam.GetTextOrNull();
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("KerberosDelegation"))
            {
                if (lpSetParam.IsQuery())
                    return "" + kerberosDelegation;
                kerberosDelegation = lpSetParam.GetBoolValue();
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("GSSAPIMechanisms"))
            {
                if (lpSetParam.IsQuery())
                    return "" + this.GetMacAlgorithms();
                this.SetGssapiMechanism(lpSetParam.GetIntValue());
                return ProtocolConstants.Empty;
            }

            // The Kerberos cache settings are static members of KerberosAuthenticator, so they
            // apply beyond this one client instance.
            if (lpSetParam.IsNamed("KerberosCacheCredentials"))
            {
                if (lpSetParam.IsQuery())
                    return "" + KerberosAuthenticator.GetCacheCredentials();
                KerberosAuthenticator.SetCacheCredentials(lpSetParam.GetBoolValue());
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("KerberosCacheExpiration"))
            {
                if (lpSetParam.IsQuery())
                    return "" + KerberosAuthenticator.GetCredentialExpiration();
                KerberosAuthenticator.SetCredentialExpiration(lpSetParam.GetIntValue());
                return ProtocolConstants.Empty;
            }

            // This name has no query branch: a query also releases the cached credentials and
            // returns empty.
            if (lpSetParam.IsNamed("KerberosReleaseCachedCredentials"))
            {
                KerberosAuthenticator.ReleaseCachedCredentials();
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("PreferredDHGroupBits"))
            {
                if (lpSetParam.IsQuery())
                    return "" + kexReserved;
                // The value stored is whatever NormalizeDhSize returns, not the raw input. It is
                // later sent as the preferred size in the group-exchange request.
                kexReserved = SshAlgorithms.NormalizeDhSize(lpSetParam.GetIntValue());
                return ProtocolConstants.Empty;
            }

            if (lpSetParam.IsNamed("AllowRejectedSignature"))
            {
                if (lpSetParam.IsQuery())
                    return "" + allowRejectedSignature;
                allowRejectedSignature = lpSetParam.GetBoolValue();
                return ProtocolConstants.Empty;
            }

            return base.ApplySetting(lpSetParam);
        }
        #endregion

        #region Methods

        /// <summary>
        /// Stores the host through SetDescription and the port through SetCompressionLevel, then
        /// connects. SetConnectionState takes the same lock again; C# locks are re-entrant on one
        /// thread, so this does not block. ThrowPendingError runs in finally, so an error recorded
        /// during connection surfaces even when the steps returned normally.
        /// </summary>
        public void ConnectTo(string host, int port)
        {
            lock (SyncRoot)
            {
                try
                {
                    SetDescription(host);
                    SetCompressionLevel(port);
                    SetConnectionState(true);
                }
                finally
                {
                    ThrowPendingError();
                }
            }
        }

        /// <summary>
        /// Connects when given true and disconnects when given false, both under SyncRoot.
        /// </summary>
        public void SetConnectionState(bool connect)
        {
            lock (SyncRoot)
            {
                string message;

                if (connect == true)
                {
                    // A second connect is refused with code 104 instead of resetting the live
                    // session.
                    if (IsConnected())
                    {
                        message = "Already connected. If you want to reconnect, close the current connection first.";
                        throw new ProductException(104, message);
                    }

                    try
                    {
                        ResetState();
                    }
                    catch (Exception ex)
                    {
                        // Marks the client disconnected before rethrowing, so a failed setup is
                        // not reported as connected. A ProductException is rewrapped as it is; any
                        // other exception becomes code 1036 with its message appended.
                        SetConnected(false);

                        if (ex is ProductException)
                        {
                            throw new ProductException(ex);
                        }
                        else
                        {
                            message = "SSH connection failed: " + ProductException.MessageOrEmpty(ex);
                            throw new ProductException(ex, 1036, message);
                        }

                    }
                    return;
                }

                // A disconnect while not connected does nothing. Otherwise the channel table is
                // cleared before the state flips.
                if (IsConnected())
                {
                    channels.Clear();
                    SetConnected(false);
                }
            }
        }

        /// <summary>
        /// The order matters. The stale error is cleared first, so the final ThrowPendingError
        /// reports only this attempt. serverHostKey is cleared so the first key exchange treats the
        /// server's key as new and asks for acceptance. Authentication for "ssh-connection" starts
        /// only after base.ResetState returns.
        /// </summary>
        protected internal override void ResetState()
        {
            ClearPendingError();

            serverHostKey = null;

            f(true, true);

            base.ResetState();

            AuthenticateUser("ssh-connection");

            ThrowPendingError();
        }

        /// <summary>
        /// Disconnects by calling SetConnectionState(false).
        /// </summary>
        public void GetHostKeyAlgorithms()
        {
            SetConnectionState(false);
        }

        /// <summary>
        /// Starts a key exchange through PerformKeyExchange.
        /// </summary>
        public void GetHostCertificate()
        {
            PerformKeyExchange();
        }

        /// <summary>
        /// Opens a channel of the given type with no extra arguments and returns its local id as
        /// decimal text; for example, id 3 gives "3".
        /// </summary>
        public string SetHostKeyAlgorithms(string channelType)
        {
            SshChannel c = OpenChannelWithArgs(channelType, null);
            return "" + c.GetLocalChannelId();
        }

        /// <summary>
        /// Opens a channel with the terminal parameters passed straight through and returns the
        /// local id as text.
        /// </summary>
        public string OpenChannelWithTimeout(string service, int terminalWidthChars, string terminalName, int terminalHeightRows)
        {
            SshChannel channel = OpenChannel(service, terminalWidthChars, terminalName, terminalHeightRows);
            return "" + channel.GetLocalChannelId();
        }

        /// <summary>
        /// Hands both lists to FindCommonAlgorithm in the order received.
        /// </summary>
        protected internal override string NegotiateAlgorithm(string[] rsaSigAlgos, string[] otherSigAlgos)

        {
            return SshTransport.FindCommonAlgorithm(rsaSigAlgos, otherSigAlgos);
        }

        /// <summary>
        /// Resolves the channel from the given string through GetChannel, then sends the terminal
        /// request on it.
        /// </summary>
        public void OpenTerminal(string user, string terminalType, int terminalWidthChars, int terminalHeightRows, bool pixelDimensions, string encodedTermModesString)
        {
            SendPtyRequest(GetChannel(user), terminalType, terminalWidthChars, terminalHeightRows, pixelDimensions, encodedTermModesString);
        }

        /// <summary>
        /// Resolves the channel through GetChannel and sends a channel request of the given type.
        /// </summary>
        public void StartSubsystem(string user, string subsystem, string subsystemDataStr)
        {
            SendServiceRequest(GetChannel(user), subsystem, subsystemDataStr);
        }

        #endregion

        #region Handle Service Request Messages

        /// <summary>
        /// Sets the default remote port to 22, the standard SSH port.
        /// </summary>
        protected internal override void OnInitialize()
        {
            SetRemotePort(22);
        }

        #endregion

        #region Handle Key Exchange Messages

        /// <summary>
        /// This override and those below it up to ReceiveHostKey only record their argument in a
        /// transport field; nothing is sent.
        /// </summary>
        public override void SendDhPublicValue(BigNumber value)
        {
            clientExchangeValue = value;
        }

        public override void ReceiveDhPublicValue(BigNumber value)
        {
            serverExchangeValue = value;
        }

        /// <summary>
        /// Raises the server's public value to the local secret modulo the prime, which is the
        /// Diffie-Hellman shared value, and stores the result in hostKeyBlob. serverExchangeValue,
        /// dhLocalValue and dhPrime must all be set beforehand.
        /// </summary>
        public override void BeginExchangeHash()
        {
            hostKeyBlob = serverExchangeValue.ModPow(dhLocalValue, dhPrime);
        }

        public override void SendLocalVersion(String value)
        {
            clientBanner = value;
        }

        public override void ReceiveRemoteVersion(string value)
        {
            serverBanner = value;
        }

        public override void SendHostKey(byte[] value)
        {
            clientKexInit = value;
        }

        public override void ReceiveHostKey(byte[] value)
        {
            serverKexInit = value;
        }

        /// <summary>
        /// After the base processes the server's algorithm list, the negotiated key-exchange type
        /// decides the next step. Group exchange sends a size request and waits for the group. A
        /// fixed group generates the key pair at once and sends message 30 (KEXDH_INIT) carrying
        /// the client value.
        /// </summary>
        protected internal override void ProcessRemoteAlgorithms(SftpPacket packet)
        {
            base.ProcessRemoteAlgorithms(packet);
            if (SshAlgorithms.IsGroupExchange(negotiatedKexAlgorithm))
            {
                GetLocalVersion();
                return;
            }

            GenerateDhKeyPair();
            LogMessage("Sending Diffie-Hellman key exchange initialization request.");

            //Client send the Diffie-Hellman e to server
            packet = SshTransport.CreatePacket(30);
            packet.WriteBlob(GetClientExchangeValue().ToByteArray());

            SendPacketInternal(packet, true);
        }

        /// <summary>
        /// Sends message 34, the group-exchange request, with minimum 1024, preferred kexReserved
        /// and maximum 8192 bits. With the default settings the sizes sent are 1024, 1024 and 8192.
        /// </summary>
        protected internal void GetLocalVersion()
        {
            LogMessage("Sending Diffie-Hellman Group key exchange initialization request.");
            SftpPacket request = SshTransport.CreatePacket(34);

            request.WriteInt(1024);
            request.WriteInt(kexReserved);
            request.WriteInt(8192);

            SendPacketInternal(request, true);
        }

        /// <summary>
        /// Reads the prime and generator as non-negative numbers (sign 1). SHA-256 is chosen only
        /// for DhGroupExchangeSha256, and every other group-exchange name uses SHA-1. If the hash
        /// cannot be created, code 1034 is thrown.
        /// </summary>
        protected internal void HandleDhGroupReply(SftpPacket packet)
        {
            dhPrime = new BigNumber(1, packet.ReadBlob());
            dhGenerator = new BigNumber(1, packet.ReadBlob());
            int bitLen = dhPrime.BitLength();

            try
            {
                if (negotiatedKexAlgorithm.Equals(SshAlgorithms.DhGroupExchangeSha256))
                    exchangeHashAlgorithm = CryptoHelper.CreateHash("SHA256");
                else
                    exchangeHashAlgorithm = CryptoHelper.CreateHash("SHA1");
            }
            catch (CryptographicException ex)
            {
                string x = "Cannot set diffie-hellman group: " + ProductException.MessageOrEmpty(ex);
                throw new ProductException(1034, x);
            }

            // The secret's length follows the prime's size with integer division: a 2048-bit prime
            // gives 256 random bytes, and a 2047-bit prime gives 255. clientExchangeValue is
            // written to the packet only after SetLocalDhValue runs, so keep this order.
            SetLocalDhValue(new BigNumber(CryptoHelper.RandomBytes(bitLen / 8)));

            LogMessage("Sending Diffie-Hellman group exchange init message. Server selected safe prime with order of " + bitLen + " bits.");

            //Client send the Diffie-Hellman group exchange e to server
            packet = SshTransport.CreatePacket(32);
            packet.WriteBlob(clientExchangeValue.ToByteArray());

            SendPacketInternal(packet, true);
        }

        /// <summary>
        /// Handles the server's reply for both exchange types. The first blob is the server's key,
        /// which is accepted on the first exchange or compared with the stored key on later ones.
        /// Next come the server value and the signature. The signature is checked against the
        /// exchange hash with serverHostKey, which on renegotiation is the originally accepted key.
        /// Keys are then derived and, unless delayedCompression is set, activated.
        /// </summary>
        protected internal void HandleDhReply(SftpPacket packet)
        {
            LogMessage("Verifying server's Diffie-Hellman key exchange response.");

            byte[] qs = packet.ReadBlob();

            SetExtraKexData(qs);

            if (serverHostKey == null)
            {
                //Client gets server host key
                serverHostKey = new SshCertificate(10, qs, "", "");

                // A one-element array, so the NotifyServerAuthentication handler can overwrite the
                // decision. It starts from acceptAnyHostKey.
                bool[] flag = { acceptAnyHostKey };
                // The pinned-key comparison replaces the starting value instead of combining with
                // it, so a mismatch turns an accept-any true into false before the fingerprint and
                // handler steps.
                if (configuredHostKey != null)
                {
                    PublicKeyEncoder ufirst = configuredHostKey.GetPublicKey();
                    PublicKeyEncoder usecond = serverHostKey.GetPublicKey();
                    if (ufirst != null && usecond != null)
                        flag[0] = ufirst.Equals(usecond);
                }
                // The fingerprint bytes come from encoding the key blob twice with
                // EncodingHelper2, first with selector 6 and then with 8.
                byte[] hash = EncodingHelper2.Encode(8, EncodingHelper2.Encode(6, qs));

                String formatted_string = "";
                // Joins the bytes as characters in pairs separated by colons: if the encoded bytes
                // spell "a1b2c3", the result is "a1:b2:c3", with no colon after the last pair.
                for (int i = 0; i < hash.Length; )
                {
                    formatted_string = formatted_string + (char)((byte)hash[i++]);
                    formatted_string = formatted_string + (char)((byte)hash[i++]);
                    if (i < hash.Length)
                    {
                        formatted_string = formatted_string + ":";
                    }
                }

                // A fingerprint match can only turn acceptance on; it never overrides an earlier
                // true.
                if (acceptedFingerprint != null && acceptedFingerprint.Length > 0)
                {
                    flag[0] = (flag[0] || EncodingHelper2.EqualsIgnoreCase(formatted_string, acceptedFingerprint));
                }
                // The handler sees the decision after the pin and fingerprint checks, and whatever
                // it leaves in flag[0] is final.
                NotifyServerAuthentication(qs, formatted_string, negotiatedHostKeyAlgorithm, flag);

                if (!flag[0])
                {
                    throw new ProductException(1030, "Server's host key has been rejected by user.");
                }
            }
            else
            {
                // Renegotiation path: a key that does not yield a public key counts as a mismatch,
                // and the connection fails with code 1030.
                LogMessage("Verifying that server's host key matches original.");
                //User already accepted host key during first key exchange
                //Verify that the key matches
                SshCertificate hostKey = new SshCertificate(10, qs, "", "");
                PublicKeyEncoder ufirst = hostKey.GetPublicKey();
                PublicKeyEncoder usecond = serverHostKey.GetPublicKey();

                bool eq = false;
                if (ufirst != null && usecond != null)
                    eq = ufirst.Equals(usecond);

                if (!eq)
                {
                    throw new ProductException(1030, "Server's host key was different during key renegotiation.");
                }
                LogMessage("Verified server's host key matched original.");
            }

            // The server value and the signature blob are read in this order, after the key blob.
            this.ReceiveDhPublicValue(new BigNumber(1, packet.ReadBlob()));
            byte[] value = packet.ReadBlob();

            ComputeExchangeHash();

            // Verifies with the key accepted earlier and the negotiated algorithm; a failure
            // throws code 1031.
            bool eg = VerifySignature(serverHostKey, negotiatedHostKeyAlgorithm, value, GetExchangeHash());
            if (!eg)
            {
                throw new ProductException(1031, "Cannot verify server host key.");
            }

            LogMessage("Diffie-Hellman key exchange complete. Calculating key sets.");
            DeriveKeys();

            // When delayedCompression is set, OnKeysActivated is not called here.
            if (!delayedCompression)
                OnKeysActivated();
        }

        /// <summary>
        /// Sends NEWKEYS (message 21) before switching the outgoing direction, so that message
        /// itself still goes out under the previous keys.
        /// </summary>
        protected internal override void OnKeysActivated()
        {
            LogMessage("Sending new key packet to server. Setting client keys.");
            SendPacketInternal(SshTransport.CreatePacket(21), true);
            InitEncryption(clientCipherAlgorithm, clientIv, clientEncryptionKey, clientMacAlgorithm, clientIntegrityKey, clientCompression);
        }

        /// <summary>
        /// Switches only the incoming direction to the server's new cipher, MAC and compression
        /// settings.
        /// </summary>
        protected internal override void OnNewKeysReceived()
        {
            LogMessage("Received new key packet from server. Setting server keys.");
            InitDecryption(serverCipherAlgorithm, serverIv, serverEncryptionKey, serverMacAlgorithm, serverIntegrityKey, serverCompression);
        }

        #endregion

        #region Handle User Authentication Messages

        /// <summary>
        /// Requests the ssh-userauth service, then loops until the server replies with success
        /// (52). Each pass picks the first eligible method in a fixed order: custom, public key,
        /// GSS-API, password, keyboard-interactive. A method is eligible when the server lists it,
        /// its settings allow it, and it has not already been tried. A failure (51) supplies a new
        /// method list. When no method remains, code 1032 is thrown with the server's list.
        /// </summary>
        protected internal void AuthenticateUser(string s)
        {
            RequestService("ssh-userauth");
            LogMessage("Authenticating user for service \"" + s + "\".");

            SftpPacket authPacket = SshTransport.CreatePacket(50);
            authPacket.WriteString(userName, EncodingHelper2.Utf8Charset);
            authPacket.WriteString(s, EncodingHelper2.AsciiCharset);

            if (useNone)
            {
                authPacket.WriteString("none", EncodingHelper2.AsciiCharset);
            }
            else
            {
                // When useNone is off, the method field is empty and is followed by a false flag.
                authPacket.WriteString("");
                authPacket.WriteBoolean(false);
            }

            LogMessage("Requesting user's authentication mechanism list from SSH host.");

            // If the server answers success here, the loop below never runs and no credentials are
            // sent.
            SftpPacket reply = SendAndWaitForAny(authPacket, new byte[] { 52, 51 });

            string methods = "";
            if (SshTransport.GetMessageType(reply) != 52)
            {
                methods = reply.ReadString();
            }

            // Flags by method: 2 password, 3 public key, 4 keyboard-interactive, 5 GSS-API. Index
            // 0 starts set and is not read in this method.
            bool[] tried = new bool[7];
            tried[0] = true;
            // The last refused method, named when no other method is left to try.
            string failedMethod = null;

            // Example: the list is "publickey,password", a key is loaded and
            // doNotRepeatAuthMethods is true. If the key is refused, it is marked tried and the
            // next pass tries the password. If the password is also refused, the next pass finds
            // nothing eligible and reports that password authentication failed.
            while (SshTransport.GetMessageType(reply) != 52)
            {
                String[] methodlist = EncodingHelper2.Split(methods, ",");
                string authMethod = "Anonymous";
                
                //Build auth packet
                authPacket = SshTransport.CreatePacket(50);
                authPacket.WriteString(userName, EncodingHelper2.Utf8Charset);
                authPacket.WriteString(s, EncodingHelper2.AsciiCharset);
                // Custom mode runs whenever authenticationType is 6, whatever the server's list
                // contains; authMethod stays "Anonymous".
                if (GetKexAlgorithms() == 6)
                {
                    LogMessage("Attempting custom authentication.");
                    while (true)
                    {
                        // The handler receives the last reply's bytes as text and writes its
                        // answer into method[0]. That answer is sent as raw bytes after an int 0
                        // and a byte 0 in a fresh packet, and the exchange repeats until success
                        // or failure arrives.
                        String[] method = new String[1] { BytesToText(reply.ToArray()) };
                        NotifyCustomAuth(method);
                        authPacket = new SftpPacket();
                        authPacket.WriteInt(0);
                        authPacket.WriteByte(0);
                        authPacket.WriteRaw(TextToBytes(method[0]));
                        reply = SendAndWaitForAny(authPacket, ProtocolConstants.EmptyBytes);
                        if (SshTransport.GetMessageType(reply) == 52 || SshTransport.GetMessageType(reply) == 51) break;
                    }
                }
                else if (EncodingHelper2.ContainsIgnoreCase(methodlist, "publickey") && GetHostKeySize() != 0 && !tried[3])
                {
                    //Try public key authentication
                    authMethod = "Public key";
                    // Requires a loaded key (GetHostKeySize not 0). Size code 1 selects ssh-rsa,
                    // and any other non-zero code selects ssh-dss.
                    LogMessage("Attempting public key authentication.");
                    byte[] hostKeyBlob = GetHostKeyBlob();
                    string sigAlgo = "";

                    if (GetHostKeySize() == 1)
                    {
                        sigAlgo = SshAlgorithms.SshRsa;
                    }
                    else
                    {
                        sigAlgo = SshAlgorithms.SshDss;
                    }

                    // This first request carries no signature (flag false). The server answers 60
                    // when it would accept this key, and only then is a signed request built.
                    authPacket.WriteString("publickey", EncodingHelper2.AsciiCharset);
                    authPacket.WriteBoolean(false);
                    authPacket.WriteString(sigAlgo);
                    authPacket.WriteBlob(hostKeyBlob);

                    reply = SendAndWaitForAny(authPacket, new byte[] { 60, 51 });
                    if (SshTransport.GetMessageType(reply) == 60)
                    {
                        authPacket = SshTransport.CreatePacket(50);
                        authPacket.WriteString(userName, EncodingHelper2.Utf8Charset);
                        authPacket.WriteString(s, EncodingHelper2.AsciiCharset);
                        authPacket.WriteString("publickey", EncodingHelper2.AsciiCharset);
                        authPacket.WriteBoolean(true);
                        authPacket.WriteString(sigAlgo);
                        authPacket.WriteBlob(hostKeyBlob);

                        // The signed data is the session id as a blob followed by the signed
                        // request's bytes from offset 5 onward. SignData adds the signature to
                        // authPacket.
                        SftpPacket signaturePacket = new SftpPacket();
                        signaturePacket.WriteBlob(GetSessionId());
                        signaturePacket.WriteRaw(authPacket.ToArray(5));

                        SignData(authPacket, signaturePacket.ToArray());

                        reply = SendAndWaitForAny(authPacket, new byte[] { 52, 51 });
                        // With allowRejectedSignature set, a failure is replaced by an empty
                        // success packet, so the loop ends as authenticated.
                        if (SshTransport.GetMessageType(reply) == 51 && allowRejectedSignature)
                        {
                            reply = SshTransport.CreatePacket(52);
                        }
                    }

                    // Set after the attempt whatever its outcome, so a later pass skips this
                    // method.
                    if (doNotRepeatAuthMethods)
                    {
                        tried[3] = true;
                    }
                }

                else if (ProtocolConstants.WindowsSecurity && EncodingHelper2.ContainsIgnoreCase(methodlist, "gssapi-with-mic") && GetKexAlgorithms() == 5 && !tried[5])
                {
                    //Try GSSAPI with MIC authentication
                    authMethod = "GSS-API with MIC";
                    // GSS-API requires ProtocolConstants.WindowsSecurity, authenticationType 5,
                    // and the method in the server's list.
                    LogMessage("Attempting GSS-API with MIC authentication.");

                    authPacket.WriteString("gssapi-with-mic", EncodingHelper2.AsciiCharset);
                    KerberosAuthenticator kInterface = new KerberosAuthenticator();

                    try
                    {
                        //Request mechanisms
                        string[] mechs = SshAlgorithms.GetGssMechanisms(GetMacAlgorithms());
                        // Writes the mechanism count, then each OID wrapped by GssContext as a
                        // blob.
                        authPacket.WriteInt(mechs.Length);
                        for (int i = 0; i < mechs.Length; ++i)
                        {
                            GssContext mechanism = new GssContext();
                            mechanism.WriteOid(mechs[i]);
                            authPacket.WriteBlob(mechanism.GetBytes());
                        }

                        // 60 means the server picked a mechanism. 51 skips the whole negotiation
                        // and goes to the failure handling after this method block.
                        reply = SendAndWaitForAny(authPacket, new byte[] { 60, 51 });

                        if (SshTransport.GetMessageType(reply) == 60)
                        {
                            //Parse response
                            kInterface.SetProtocol(SshAlgorithms.ParseGssMechanism(reply.ReadBlob()));
                            // The default realm is looked up only for Kerberos with no configured
                            // realm, and then only if no service principal name is set or explicit
                            // credentials are in use.
                            var useDelegCreds = kInterface.IsKerberos();
                            var realm = kerberosRealm;
                            var defaultCredentials = (GetCipherAlgorithms() == null || GetCipherAlgorithms().Length == 0);
                            if (useDelegCreds && (realm == null || realm.Length == 0) && (GetServicePrincipalName() == null || GetServicePrincipalName().Length == 0 || !defaultCredentials))
                            {
                                LogMessage("Looking up default Kerberos Realm.");
                                realm = kInterface.GetDefaultRealm(null);
                            }
                            // Explicit credentials are set only when a password is configured. For
                            // Kerberos the name becomes the user name plus "@" and the realm;
                            // otherwise the process's default credentials are used.
                            if (realm != null && realm.Length != 0)
                                LogMessage(("Using Kerberos Realm '" + realm + "'."));

                            //Set user credentials if not using defaults
                            if (!defaultCredentials)
                                kInterface.SetCredentials(GetCompressionAlgorithms() + (useDelegCreds ? ("@" + realm) : ""), null, GetCipherAlgorithms());

                            //Set target SPN via concatenation ('host/server@REALM')
                            var spn = GetServicePrincipalName();
                            // Without a configured principal name, Kerberos builds one from
                            // base.GetVersionString() and the realm: values "srv1" and "CORP" give
                            // "host/srv1@CORP".
                            if (useDelegCreds && (spn == null || spn.Length == 0))
                                spn = "host/" + base.GetVersionString() + "@" + realm;

                            if (useDelegCreds)
                                LogMessage("Acquiring client Kerberos credentials with service principal '" + spn + "'.");
                            kInterface.AcquireCredentials(spn, false);

                            //Negotiate context
                            byte[] serverToken = null;
                            byte[] clientToken = null;
                            // Each successful Authenticate call produces a token that is sent in
                            // message 61, and a 61 must come back carrying the server's next
                            // token. The loop ends when Authenticate returns false or the server
                            // answers anything else.
                            bool success = true;
                            while (success)
                            {
                                LogMessage("Calling InitializeSecurityContext." + ((serverToken != null) ? (" Server Token has " + serverToken.Length + " bytes.") : ""));
                                success = kInterface.Authenticate(spn, kerberosDelegation, false, serverToken, out clientToken);
                                if (!success) break;
                                authPacket = SshTransport.CreatePacket(61);
                                authPacket.WriteBlob(clientToken);
                                reply = SendAndWaitForAny(authPacket, new byte[] { 61, 51 });
                                if (SshTransport.GetMessageType(reply) != 61)
                                {
                                    LogMessage("GSSAPI-WITH-MIC authentication failed - invalid server response");
                                    break;
                                }
                                serverToken = reply.ReadBlob();
                            }

                            // Send error token if exists
                            if (clientToken != null && clientToken.Length > 0)
                            {
                                // A token left over after the loop is sent without waiting for a
                                // reply.
                                authPacket = SshTransport.CreatePacket(61);
                                authPacket.WriteBlob(clientToken);
                                SendPacket(authPacket);
                            }

                            LogMessage("Authenticating with username '" + kInterface.GetUserName() + "'.");
                            //Generate MIC
                            var payload = new SftpPacket();
                            // The MIC covers the session id, message byte 50, the user name, the
                            // service and the method name. Its signature goes out as message 66,
                            // and the reply may be 52, 51 or 64.
                            payload.WriteBlob(GetSessionId());
                            payload.WriteByte(50);
                            payload.WriteString(GetCompressionAlgorithms(), EncodingHelper2.Utf8Charset);
                            payload.WriteString(s, EncodingHelper2.AsciiCharset);
                            payload.WriteString("gssapi-with-mic");
                            LogMessage("Signing GSSAPI MIC packet.");
                            var signature = kInterface.Sign(payload.ToArray());

                            authPacket = SshTransport.CreatePacket(66);
                            authPacket.WriteBlob(signature);
                            reply = SendAndWaitForAny(authPacket, new byte[] { 52, 51, 64 });
                        }
                    }
                    finally
                    {
                        // Disposed in finally, so the authenticator is released even when the
                        // negotiation throws.
                        kInterface.Dispose();
                    }

                    if (doNotRepeatAuthMethods)
                    {
                        tried[5] = true;
                    }
                }
                else if (EncodingHelper2.ContainsIgnoreCase(methodlist, "password") && password != null && password.Length > 0 && !tried[2])
                {
                    //Password Authentication
                    authMethod = "Password";
                    // Password authentication is eligible only when a non-empty password is set.
                    LogMessage("Attempting password authentication.");

                    authPacket.WriteString("password", EncodingHelper2.AsciiCharset);
                    authPacket.WriteBoolean(false);
                    authPacket.WriteString(password, EncodingHelper2.Utf8Charset);

                    // In reply to a password request, 60 means the server demands a password
                    // change.
                    reply = SendAndWaitForAny(authPacket, new byte[] { 52, 51, 60 });

                    if (SshTransport.GetMessageType(reply) == 60)
                    {
                        //Server requests password change
                        LogMessage("SSHHost has requested that the user change their password.");
                        // The handler writes the new password into the single slot. A null answer
                        // becomes an empty string.
                        var newpasswordList = new String[1] { "" };
                        NotifyKeyboardInteractive("", "Please enter a new password.",
                        "New password: ", newpasswordList, true);

                        var newpassword = newpasswordList[0];
                        if (newpassword == null)
                        {
                            newpassword = "";
                        }

                        LogMessage("Requesting new user password.");
                        //Build new password request packet
                        authPacket = SshTransport.CreatePacket(50);
                        authPacket.WriteString(userName, EncodingHelper2.Utf8Charset);
                        authPacket.WriteString(s, EncodingHelper2.AsciiCharset);
                        authPacket.WriteString("password", EncodingHelper2.AsciiCharset);
                        // The true flag marks a change request, followed by the old password and
                        // then the new one.
                        authPacket.WriteBoolean(true);
                        authPacket.WriteString(password, EncodingHelper2.Utf8Charset);
                        authPacket.WriteString(newpassword, EncodingHelper2.Utf8Charset);

                        // The new password is kept unless the server answers failure.
                        reply = SendAndWaitForAny(authPacket, new byte[] { 52, 51 });

                        //Save new password if authentication succeeded
                        if (SshTransport.GetMessageType(reply) != 51)
                            password = newpassword;
                    }

                    if (doNotRepeatAuthMethods)
                    {
                        tried[2] = true;
                    }
                }
                else if (EncodingHelper2.ContainsIgnoreCase(methodlist, "keyboard-interactive") && !tried[4])
                {
                    //Keyboard Interactive
                    authMethod = "Keyboard-Interactive";
                    LogMessage("Attempting keyboard-interactive authentication.");

                    // The language and submethod fields are both sent empty.
                    authPacket.WriteString("keyboard-interactive", EncodingHelper2.AsciiCharset);
                    authPacket.WriteString("");
                    authPacket.WriteString("");

                    reply = SendAndWaitForAny(authPacket, new byte[] { 52, 60, 51 });
                    // Each 60 is one round of prompts. Its answers go back in message 61 with the
                    // prompt count first, then one string per prompt.
                    while (SshTransport.GetMessageType(reply) == 60)
                    {
                        var name = reply.ReadString();
                        var instruction = reply.ReadString();
                        var language = reply.ReadString();
                        int numPrompts = reply.ReadInt();
                        // One slot is shared across the prompts of a round, so a handler that
                        // leaves it unchanged resends the previous answer.
                        string[] responseList = new String[1] { "" };
                        authPacket = SshTransport.CreatePacket(61);
                        authPacket.WriteInt(numPrompts);
                        if (numPrompts == 0)
                        {
                            // With zero prompts, the handler is still called once with an empty
                            // prompt so the name and instruction can be shown, and a count of 0 is
                            // sent.
                            NotifyKeyboardInteractive(name, instruction, "", responseList, false);
                        }
                        else
                        {
                            for (int i = 0; i < numPrompts; ++i)
                            {
                                string prompt = reply.ReadString();
                                bool prompt_echo = reply.ReadBoolean();
                                NotifyKeyboardInteractive(name, instruction, prompt, responseList, prompt_echo);
                                if (responseList[0] == null)
                                {
                                    responseList[0] = "";
                                }
                                authPacket.WriteString(responseList[0]);
                            }
                        }
                        reply = SendAndWaitForAny(authPacket, new byte[] { 52, 60, 51 });
                    }

                    if (doNotRepeatAuthMethods)
                    {
                        tried[4] = true;
                    }
                }
                else
                {
                    // Names the last refused method if there is one, otherwise gives a generic
                    // message; the server's method list is appended either way.
                    string o = (failedMethod != null ? failedMethod + " authentication failed" : "Cannot authenticate with provided credentials") + ". The following authentication methods are available for this user: " + methods + ".";
                    throw new ProductException(1032, o);
                }

                // A failure continues the loop using the server's new method list; a plain failure
                // ends authentication only when methods may be repeated or custom authentication
                // is in use.
                if (SshTransport.GetMessageType(reply) == 51)
                {
                    // The failure message carries the updated method list and the partial-success
                    // flag, in that order.
                    methods = reply.ReadString();
                    bool partial_success = reply.ReadBoolean();
                    // A plain failure ends authentication at once when methods may be repeated or
                    // custom mode is active. Otherwise the method is recorded and the loop tries
                    // the next one.
                    if (!partial_success && (!doNotRepeatAuthMethods || GetKexAlgorithms() == 6))
                    {
                        string o = authMethod + " authentication failed. The following authentication methods are available for this user: " + methods + ".";
                        throw new ProductException(1032, o);
                    }
                    if (!partial_success)
                    {
                        LogMessage(authMethod + " authentication failed.");
                        failedMethod = authMethod;
                        continue;
                    }
                }
                // Reached on partial success and on any reply other than 51; the loop goes on
                // until the reply is 52.
                LogMessage(authMethod + " authentication succeeded.");
            }

            LogMessage("Successfully authenticated user for service \"" + s + "\".");
        }

        #endregion

        #region Channel Messages

        /// <summary>
        /// Sends a pty-req channel request (98) with want-reply true. With pixelDimensions, the
        /// sizes fill the pixel fields and the character fields are zero: 80 and 24 are sent as 0,
        /// 0, 80, 24, and otherwise as 80, 24, 0, 0. A channel failure (100) throws code 1033.
        /// </summary>
        protected internal void SendPtyRequest(SshChannel channel, string termType, int terminalWidthChars, int terminalHeightRows, bool pixelDimensions, string encodedTermModesString)
        {
            int ch = channel.GetLocalChannelId();
            LogMessage("Attempting to open " + termType + " terminal for channel [" + ch + "].");

            SftpPacket lpData = SshTransport.CreatePacket(98);
            lpData.WriteInt(channel.GetRemoteChannelId());
            lpData.WriteString("pty-req");
            lpData.WriteBoolean(true);
            lpData.WriteString(termType);
            lpData.WriteInt(pixelDimensions ? 0 : terminalWidthChars);
            lpData.WriteInt(pixelDimensions ? 0 : terminalHeightRows);
            lpData.WriteInt(pixelDimensions ? terminalWidthChars : 0);
            lpData.WriteInt(pixelDimensions ? terminalHeightRows : 0);
            lpData.WriteString(encodedTermModesString);

            SftpPacket reply = SendAndWaitForAny(lpData, new byte[] { 99, 100 });

            if (SshTransport.GetMessageType(reply) == 100)
            {
                throw new ProductException(1033, "Could not open " + termType + " terminal for channel [" + ch + "].");
            }
            LogMessage("Successfully opened " + termType + " terminal for channel [" + ch + "].");
        }

        /// <summary>
        /// The logged label puts subsystem data before the type: type "subsystem" with data "sftp"
        /// logs "sftp subsystem". The data is written with GetCharset only when non-empty, and a
        /// channel failure (100) throws code 1033.
        /// </summary>
        protected internal void SendServiceRequest(SshChannel channel, string type, string lpData)
        {
            string s = "";

            if (EncodingHelper2.EqualsIgnoreCase(type, "subsystem") && lpData != null && lpData.Length > 0)
            {
                s = s + lpData + " ";
            }

            s += type;
            int ch = channel.GetLocalChannelId();
            LogMessage("Attempting to start service \"" + s + "\" on channel [" + ch + "].");

            SftpPacket data = SshTransport.CreatePacket(98);
            data.WriteInt(channel.GetRemoteChannelId());
            data.WriteString(type);
            data.WriteBoolean(true);

            if (lpData != null && lpData.Length > 0)
            {
                data.WriteString(lpData, GetCharset());
            }

            SftpPacket reply = SendAndWaitForAny(data, new byte[] { 99, 100 });

            if (SshTransport.GetMessageType(reply) == 100)
            {
                String q = "Channel request failed: could not start \"" + s + "\".";
                throw new ProductException(1033, q);
            }
            LogMessage("Successfully started service \"" + s + "\" on channel [" + ch + "].");
        }

        #endregion

        #region Override In Packet Receives

        /// <summary>
        /// While kexState is not 4, every packet goes to the key-exchange handler. Afterwards a
        /// banner (53) is logged, and message 64 is reported through NotifyError as "(a.b) text"
        /// from two ints and a string. Other types go to the base, and true is returned for types
        /// handled here.
        /// </summary>
        protected internal override bool DispatchMessage(SftpPacket data)
        {
            if (kexState != 4)
            {
                return HandleKeyExchangeMessage(data);
            }

            int type = SshTransport.GetMessageType(data);

            switch (type)
            {
                case 53:
                    LogMessage("Userauth banner: " + data.ReadString(EncodingHelper2.Utf8Charset));
                    break;
                case 64:
                    //Userauth failure
                    String reason = "(" + data.ReadInt() + "." + data.ReadInt() + ") " + data.ReadString(EncodingHelper2.Utf8Charset);
                    NotifyError(1032, reason);
                    break;
                default:
                    return base.DispatchMessage(data);
            }
            return true;
        }
        /// <summary>
        /// State checks: for group exchange, 31 needs state 1 and moves to 2, and 33 needs state 2
        /// and moves to 3. For a fixed group, 31 needs state 1 and moves to 3. A message arriving
        /// in the wrong state throws code 13003.
        /// </summary>
        private bool HandleKeyExchangeMessage(SftpPacket data)
        {
            bool iscompatible = SshAlgorithms.IsGroupExchange(negotiatedKexAlgorithm);
            if (iscompatible)
            {
                int type = SshTransport.GetMessageType(data);
                switch (type)
                {
                    case 31:
                        {
                            if (kexState != 1)
                            {
                                String r = "Received unexpected message SSH_MSG_KEX_DH_GEX_GROUP from server.";
                                throw new ProductException(13003, r);
                            }
                            HandleDhGroupReply(data);
                            // The state advances only after the handler returns, so a handler that
                            // throws leaves the state unchanged.
                            kexState = 2;
                            break;
                        }
                    case 33:
                        {
                            if (kexState != 2)
                            {
                                String r = "Received unexpected message SSH_MSG_KEX_DH_GEX_REPLY from server.";
                                throw new ProductException(13003, r);
                            }
                            HandleDhReply(data);
                            kexState = 3;
                            break;
                        }
                    default:
                        return base.DispatchMessage(data);
                }
            }
            else
            {
                int type = SshTransport.GetMessageType(data);
                switch (type)
                {
                    case 31:
                        {
                            if (kexState != 1)
                            {
                                String r = "Received unexpected message SSH_MSG_KEXDH_REPLY from server.";
                                throw new ProductException(13003, r);
                            }
                            HandleDhReply(data);
                            kexState = 3;
                            break;
                        }
                    default:
                        return base.DispatchMessage(data);
                }
            }
            return true;
        }

        #endregion

        #region Firing Events

        /// <summary>
        /// Each event method below forwards only when a matching target was set; without one the
        /// event is dropped.
        /// </summary>
        public override void NotifyConnected(int errorCode, string description)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireConnected(errorCode, description);
            }
        }

        /// <summary>
        /// pszParameters is not passed on to the target.
        /// </summary>
        public override void NotifyConnectionStatus(string pszEvent, int iStatusCode, string pszMessage, string pszParameters)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireConnectionStatus(pszEvent, iStatusCode, pszMessage);
            }
        }

        /// <summary>
        /// After the event fires, each key that EnumerateKeys yields is removed from the table
        /// returned by GetChannels.
        /// </summary>
        public override void NotifyDisconnected(int status_code, string description)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireDisconnected(status_code, description);
            }

            Hashtable tunnelConnections = GetChannels();
            IEnumerator keys = CollectionUtil.EnumerateKeys(tunnelConnections);
            while (keys.MoveNext())
            {
                string ic = (string)keys.Current;
                tunnelConnections.Remove(ic);
            }

        }

        public override void NotifyError(int errorCode, string description)
        {
            if (connectionEvents != null)
                connectionEvents.FireError(errorCode, description);
        }

        protected internal override void OnChannelOpened(SshChannel channel)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireSSHChannelOpened("" + channel.GetLocalChannelId());
            }
        }

        protected internal override void OnChannelClosed(SshChannel channel)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireSSHChannelClosed("" + channel.GetLocalChannelId());
            }

        }

        protected internal override void OnChannelDataEnd(SshChannel channel)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireSSHChannelEOF("" + channel.GetLocalChannelId());
            }

        }

        /// <summary>
        /// Identifies the channel by GetChannelArgs and reads the payload as a single blob.
        /// </summary>
        protected internal override void OnChannelRequest(SshChannel channel, SftpPacket data)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireSSHChannelData(channel.GetChannelArgs(), data.ReadBlob());
            }
        }

        /// <summary>
        /// The accept array lets the handler's answer flow back to the caller through element 0.
        /// </summary>
        protected internal override void OnChannelRequestReceived(SshChannel channel, string requestType, SftpPacket data, bool[] accept)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireSSHChannelRequest(channel.GetChannelArgs(), requestType, data.ToArray(), accept);
            }
        }

        protected internal override void OnChannelRequestNoReply(SshChannel channel, string requestType, SftpPacket data)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireSSHChannelRequested(channel.GetChannelArgs(), requestType, data.ToArray());
            }
        }

        protected internal virtual void NotifyCustomAuth(string[] resp)
        {
            if (authEvents != null)
            {
                authEvents.FireSSHCustomAuth(resp);
            }
        }

        protected internal virtual void NotifyServerAuthentication(byte[] serverKey, string fingerprint, string status, bool[] acceptKey)
        {
            if (authEvents != null)
            {
                authEvents.FireSSHServerAuthentication(serverKey, fingerprint, status, acceptKey);
            }
        }

        /// <summary>
        /// Log lines go through the authentication target's FireSSHStatus, so nothing is logged
        /// unless the host implements AuthenticationEvents.
        /// </summary>
        protected internal override void LogMessage(string message)
        {
            if (authEvents != null)
            {
                authEvents.FireSSHStatus(message);
            }
        }

        protected internal virtual void NotifyKeyboardInteractive(string auth_name, string instruction, string prompt, string[] response, bool echo)
        {
            if (authEvents != null)
            {
                authEvents.FireSSHKeyboardInteractive(auth_name, instruction, prompt, response, echo);
            }
        }

        /// <summary>
        /// The handler accepts or refuses the incoming channel through accept[0].
        /// </summary>
        protected internal override void OnChannelOpening(string requestType, string srcHost, byte[] portForwardChannelInfo, bool[] accept)
        {
            if (connectionEvents != null)
            {
                connectionEvents.FireSSHChannelOpenRequest(requestType, srcHost, portForwardChannelInfo, accept);
            }
        }

        /// <summary>
        /// Both targets are set only from a host object in the constructor or AssignEventTargets,
        /// and each stays null when the host lacks that interface.
        /// </summary>
        ConnectionEvents connectionEvents = null;
        AuthenticationEvents authEvents = null;
        #endregion
    }
}
