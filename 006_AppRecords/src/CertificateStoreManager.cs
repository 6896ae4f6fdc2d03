/*
 * Wraps one X509 certificate store opened by Open and answers lookups against it: finding
 * certificates by issuer and serial, by subject or by encoded data, exporting their keys as PEM
 * text or as key encoder objects, building issuer chains, and adding, importing, exporting or
 * issuing certificates. SearchCertificate is the hub of shared state: it records the subject and
 * data it was given and the CertificateInfo it built, and ExportToFile and IssueCertificate later
 * read those fields instead of taking their own arguments. Most name-based methods scan the whole
 * store and keep the last certificate whose friendly name or subject equals the given name. Open
 * must run before any method that reads the store field, and SearchCertificate before
 * IssueCertificate or ExportToFile.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
namespace App.Records
{
    sealed class CertificateStoreManager : ProtocolConstants, ICertificateStore
    {
        /// <summary>
        /// Replaced by every SearchCertificate call, even one without a match; IssueCertificate
        /// reads it to find the signing key, so it stays null until a search has run.
        /// </summary>
        private CertificateInfo selectedCertificate = null;

        /// <summary>
        /// Null until Open and again after Close; the lookups dereference it without a check.
        /// </summary>
        private X509Store store = null;
        /// <summary>
        /// Remembered from the last SearchCertificate call. ExportToFile matches against
        /// searchSubject, and IssueCertificate uses it as the issuer name and, together with
        /// searchData, to find the issuer's public key.
        /// </summary>
        private string searchSubject = ProtocolConstants.Empty;
        /// <summary>
        /// Set by Open. A non-empty value is the password used when AddCertificate or
        /// AddCertificateData load generated data, and IssueCertificate passes it to
        /// CreateSigningKey.
        /// </summary>
        private string storePassword = ProtocolConstants.Empty;
        private byte[] searchData = ProtocolConstants.EmptyBytes;

        protected internal CertificateStoreManager() : base(new Object())
        {
        }

        /// <summary>
        /// When disposing, closes the store before the base class's own cleanup; Close tolerates an
        /// already closed manager.
        /// </summary>
        public override void b(bool disposing)
        {
            if (disposing)
            {
                Close();
            }
            base.b(disposing);
        }

        /// <summary>
        /// Location 0 selects CurrentUser and any other value LocalMachine. The result of
        /// EncodingHelper2.uy(storeName) becomes the store name, and the store is opened ReadWrite
        /// so RemoveCertificate and the add and import methods can change it. The password is saved
        /// as given.
        /// </summary>
        public void Open(int location, byte[] storeName, String password)
        {
            storePassword = password;
            store = new X509Store(EncodingHelper2.uy(storeName), location == 0 ? StoreLocation.CurrentUser : StoreLocation.LocalMachine);
            store.Open(OpenFlags.ReadWrite);
        }

        public void Close()
        {
            // Nulling the field makes a second Close a no-op; afterwards every lookup fails until
            // Open is called again.
            if (store != null)
            {
                store.Close();
                store = null;
            }
        }

        /// <summary>
        /// Empty issuer and serial route SearchCertificate to its subject and encoded-data tests.
        /// </summary>
        public CertificateInfo FindBySubjectAndKey(String subject, byte[] encoded)
        {
            return SearchCertificate("", "", subject, encoded);
        }

        /// <summary>
        /// When both arguments are non-empty, SearchCertificate compares only issuer and serial, so
        /// the empty subject and null data are never tested.
        /// </summary>
        public CertificateInfo FindByIssuerAndSerial(String issuer, String serialNumber)
        {
            return SearchCertificate(issuer, serialNumber, "", null);
        }

        /// <summary>
        /// Scans the whole store without stopping early. With issuer and serial both non-empty, a
        /// certificate matches only when its Issuer and SerialNumber strings equal them exactly.
        /// Otherwise an exact Subject match counts, a CertificateHelper.f match counts only while
        /// nothing has matched yet, and a certificate for which
        /// EncodingHelper2.j(CertificateHelper.rP(encoded), its exported Cert bytes) is true also
        /// counts. A later match replaces an earlier one: with two certificates that both equal the
        /// subject exactly, the second in store order is described.
        /// </summary>
        public CertificateInfo SearchCertificate(String issuer, String serialNumber, String subject, byte[] encoded)
        {
            X509Certificate2 match = null;
            // Recorded before the scan, so ExportToFile and IssueCertificate see this search's
            // subject and data even when nothing matches.
            searchSubject = subject;
            searchData = EncodingHelper2.us(encoded);
            for (X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator(); enumerator.MoveNext(); )
            {
                X509Certificate2 certificate = enumerator.Current;
                if (issuer.Length > 0 && serialNumber.Length > 0)
                {
                    if (issuer.Equals(certificate.Issuer) && serialNumber.Equals(certificate.SerialNumber))
                    {
                        match = certificate;
                    }
                }
                else if (subject.Length > 0 && subject.Equals(certificate.Subject))
                {
                    match = certificate;
                }
                else if (match == null && subject.Length > 0 && CertificateHelper.f(subject, certificate.Subject))
                {
                    match = certificate;
                }
                else if (EncodingHelper2.j(CertificateHelper.rP(encoded), certificate.Export(X509ContentType.Cert)))
                {
                    match = certificate;
                }
            }
            // A new object is built on every call, so callers never get null; with no match they
            // get this unfilled instance, which also replaces selectedCertificate.
            selectedCertificate = new CertificateInfo();
            if (match == null)
            {
                return selectedCertificate;
            }
            // Filled from the match: issuer and subject go through ReverseDistinguishedName, both
            // dates use one fixed text pattern, and the display name falls back to the subject.
            selectedCertificate.ua(EncodingHelper2.us(match.RawData));
            selectedCertificate.uI(FormatNotBefore(match));
            selectedCertificate.ut(FormatNotAfter(match));
            selectedCertificate.uW(GetExtensions(match));
            selectedCertificate.uj(ReverseDistinguishedName(match.Issuer));
            selectedCertificate.uO(GetDisplayName(match));
            selectedCertificate.un(GetKeyAlgorithmName(match));
            selectedCertificate.uy(match.PublicKey.Key.KeySize);
            selectedCertificate.uZ(match.SerialNumber);
            selectedCertificate.XH(GetSignatureAlgorithmName(match));
            selectedCertificate.Xr(ReverseDistinguishedName(match.Subject));
            selectedCertificate.Xu(CertificateHelper.d("MD5", match.RawData));
            selectedCertificate.XX(CertificateHelper.d("SHA1", match.RawData));
            selectedCertificate.Xv(GetVersionName(match));
            selectedCertificate.Xk(match.FriendlyName);
            return selectedCertificate;
        }

        /// <summary>
        /// Reverses the order of the ", "-separated components and trims commas at each component's
        /// ends. For example "CN=Host, O=Org, C=US" splits into three parts and is rebuilt by
        /// prepending each one: "CN=Host", then "O=Org, CN=Host", then "C=US, O=Org, CN=Host".
        /// Empty parts are dropped by the split, so an empty name comes back empty, and a name
        /// without ", " returns with only its edge commas trimmed.
        /// </summary>
        private String ReverseDistinguishedName(String name)
        {
            String original = name;
            String[] parts = original.Split(new String[] { ", " }, StringSplitOptions.RemoveEmptyEntries);
            name = "";
            String[] items = parts;
            int index = 0;

            while (index < items.Length)
            {
                String part = items[index];
                name = (name.Length > 0 ? part.Trim(',') + ", " : part.Trim(',')) + name;

                index++;
            }

            return name;
        }

        /// <summary>
        /// Removes every certificate whose friendly name or subject equals name exactly, not only
        /// the first; no match leaves the store unchanged.
        /// </summary>
        public void RemoveCertificate(String name)
        {
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (name.Equals(certificate.FriendlyName) || name.Equals(certificate.Subject))
                {
                    store.Remove(certificate);
                }

            }
        }

        /// <summary>
        /// NotBefore and NotAfter share the pattern "dd-MMM-yyyy HH:mm:ss", passed to
        /// SftpTimestamp.k.
        /// </summary>
        protected internal String FormatNotBefore(X509Certificate2 certificate)
        {
            return SftpTimestamp.k(certificate.NotBefore, "dd-MMM-yyyy HH:mm:ss");
        }

        protected internal String FormatNotAfter(X509Certificate2 certificate)
        {
            return SftpTimestamp.k(certificate.NotAfter, "dd-MMM-yyyy HH:mm:ss");
        }

        /// <summary>
        /// Copies each extension, in the certificate's own order, as its OID string, raw bytes and
        /// critical flag.
        /// </summary>
        protected internal ObjectList GetExtensions(X509Certificate2 certificate)
        {
            ObjectList extensions = new ObjectList();
            X509ExtensionEnumerator enumerator = certificate.Extensions.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Extension extension = enumerator.Current;
                extensions.Add(new CertificateExtension(extension.Oid.Value, extension.RawData, extension.Critical));
            }

            return extensions;
        }

        /// <summary>
        /// Falls back to the subject when the friendly name is empty.
        /// </summary>
        protected internal String GetDisplayName(X509Certificate2 certificate)
        {
            return certificate.FriendlyName.Length > 0 ? certificate.FriendlyName : certificate.Subject;
        }

        /// <summary>
        /// With a password the key is written encrypted (see ToPrivateKeyPem), without one in clear
        /// PEM. Returns the empty constant when there is no match or the key is neither RSA nor DSA.
        /// Accessing PrivateKey throws if the key is not exportable.
        /// </summary>
        public String ExportPrivateKeyPem(String name, String password)
        {
            // Like the other name lookups, the scan keeps the last certificate whose friendly name
            // or subject equals name.
            X509Certificate2 match = null;
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (name.Equals(certificate.FriendlyName) || name.Equals(certificate.Subject))
                {
                    match = certificate;
                }

            }

            if (match != null)
            {
                if (match.PrivateKey is RSA)
                {
                    // ExportParameters(true) yields all eight RSA values; each is rebuilt through
                    // BigNumber and stored in the key structure, whose encoding then becomes the
                    // inner key of the PrivateKeyInfo built below.
                    RSAParameters parameters = ((RSA)match.PrivateKey).ExportParameters(true);
                    RsaPrivateKeyInfo keyInfo = new RsaPrivateKeyInfo();
                    keyInfo.H.H = 0;
                    keyInfo.agv.nt = new BigNumber(1, parameters.Modulus).ToByteArray();
                    keyInfo.r.nt = new BigNumber(1, parameters.Exponent).ToByteArray();
                    keyInfo.u.nt = new BigNumber(1, parameters.D).ToByteArray();
                    keyInfo.agw.nt = new BigNumber(1, parameters.P).ToByteArray();
                    keyInfo.k.nt = new BigNumber(1, parameters.Q).ToByteArray();
                    keyInfo.v.nt = new BigNumber(1, parameters.DP).ToByteArray();
                    keyInfo.P.nt = new BigNumber(1, parameters.DQ).ToByteArray();
                    keyInfo.g.nt = new BigNumber(1, parameters.InverseQ).ToByteArray();
                    keyInfo.agx.r = false;
                    PrivateKeyInfo privateKeyInfo = new PrivateKeyInfo();
                    privateKeyInfo.H.H = 0;
                    // Oids.X is the same OID that ExportPublicKeyPem pairs with the "RSA PUBLIC
                    // KEY" label.
                    privateKeyInfo.aem.H.H = Oids.X;
                    privateKeyInfo.aen.nt = keyInfo.ru();
                    privateKeyInfo.aeo.r = false;
                    return ToPrivateKeyPem(privateKeyInfo.ru(), "RSA PRIVATE KEY", password);
                }

                if (match.PrivateKey is DSA)
                {
                    DSAParameters parameters = ((DSACryptoServiceProvider)match.PrivateKey).ExportParameters(true);
                    DsaParameters dsaParameters = new DsaParameters();
                    // The domain values P, Q and G go into the algorithm parameters, and the
                    // private value X alone becomes the key body.
                    dsaParameters.H.nt = new BigNumber(1, parameters.P).ToByteArray();
                    dsaParameters.r.nt = new BigNumber(1, parameters.Q).ToByteArray();
                    dsaParameters.u.nt = new BigNumber(1, parameters.G).ToByteArray();
                    DsaPrivateKey privateKey = new DsaPrivateKey();
                    privateKey.nt = new BigNumber(1, parameters.X).ToByteArray();
                    PrivateKeyInfo privateKeyInfo = new PrivateKeyInfo();
                    privateKeyInfo.H.H = 0;
                    // Oids.H is the OID that ExportPublicKeyPem pairs with its DSA label.
                    privateKeyInfo.aem.H.H = Oids.H;
                    privateKeyInfo.aem.aev.e(true);
                    privateKeyInfo.aem.aev = dsaParameters;
                    privateKeyInfo.aen.nt = privateKey.ru();
                    privateKeyInfo.aeo.r = false;
                    return ToPrivateKeyPem(privateKeyInfo.ru(), "DSA PRIVATE KEY", password);
                }
            }

            return ProtocolConstants.Empty;
        }

        /// <summary>
        /// With a password the key takes OpenSSL's traditional PEM encryption: AES-256-CBC under a
        /// key made by MD5 over the password and the first 8 bytes of the random IV, named in the
        /// Proc-Type and DEK-Info headers, as the library's key readers read it back.
        /// </summary>
        private static String ToPrivateKeyPem(byte[] der, String label, String password)
        {
            // A null or empty password skips encryption entirely, so no IV is drawn and no
            // Proc-Type or DEK-Info headers are written.
            if (password == null || password.Length == 0)
            {
                return EncodingHelper2.uy(EncodingHelper2.t(der, label));
            }

            // The 16 random bytes serve as the CBC IV, which must equal the cipher's default
            // 128-bit block size; the 32-byte key length selects the 256-bit variant named in
            // DEK-Info.
            byte[] iv = new byte[16];
            new RNGCryptoServiceProvider().GetBytes(iv);
            byte[] key = KeyFiles.PemKey(password, iv, 32);

            byte[] encrypted;
            using (Rijndael aes = Rijndael.Create())
            {
                aes.Mode = CipherMode.CBC;
                // PKCS7 always pads: a 1190-byte DER becomes 1200 bytes, and a 1200-byte one
                // becomes 1216, because a full block is added when the length is already a
                // multiple of 16.
                aes.Padding = PaddingMode.PKCS7;
                using (ICryptoTransform transform = aes.CreateEncryptor(key, iv))
                {
                    encrypted = transform.TransformFinalBlock(der, 0, der.Length);
                }
            }

            String body = Convert.ToBase64String(encrypted);
            // DEK-Info carries the IV as uppercase hex without separators, 32 characters for 16
            // bytes, and the blank line after it ends the headers.
            StringBuilder pem = new StringBuilder("-----BEGIN " + label + "-----\r\nProc-Type: 4,ENCRYPTED\r\nDEK-Info: AES-256-CBC," + BitConverter.ToString(iv).Replace("-", "") + "\r\n\r\n");
            // The Base64 body is wrapped at 64 characters per CRLF-terminated line; 1200 encrypted
            // bytes give 1600 characters, exactly 25 full lines.
            for (int index = 0; index < body.Length; index += 64)
            {
                pem.Append(body, index, Math.Min(64, body.Length - index)).Append("\r\n");
            }

            return pem.Append("-----END " + label + "-----\r\n").ToString();
        }

        /// <summary>
        /// False both when no certificate matches and when the last match has no private key.
        /// </summary>
        public bool HasPrivateKey(String name)
        {
            X509Certificate2 match = null;
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (name.Equals(certificate.FriendlyName) || name.Equals(certificate.Subject))
                {
                    match = certificate;
                }

            }

            if (match != null)
            {
                return match.HasPrivateKey;
            }

            return false;
        }

        /// <summary>
        /// Returns the empty constant when nothing matches; with a match, the cast requires the
        /// certificate's key object to implement ICspAsymmetricAlgorithm, and the name comes from
        /// its CspKeyContainerInfo.
        /// </summary>
        public String GetKeyContainerName(String name)
        {
            X509Certificate2 match = null;
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;

                if (name.Equals(certificate.FriendlyName) || name.Equals(certificate.Subject))
                {
                    match = certificate;
                }
            }

            if (match != null)
            {
                return ((ICspAsymmetricAlgorithm)match.PublicKey.Key).CspKeyContainerInfo.KeyContainerName;
            }

            return ProtocolConstants.Empty;
        }

        /// <summary>
        /// Matching differs from the name lookups: an exact subject match is always taken, a
        /// CertificateHelper.f match only while nothing has matched, and a certificate whose
        /// encoded key bytes satisfy EncodingHelper2.j with publicKey may replace an earlier match.
        /// Only Oids.X and Oids.H produce output; any other key algorithm, or no match, returns the
        /// empty constant.
        /// </summary>
        public String ExportPublicKeyPem(String subject, byte[] publicKey)
        {
            X509Certificate2 match = null;
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (subject.Equals(certificate.Subject))
                {
                    match = certificate;
                }
                else
                {
                    if (match == null && CertificateHelper.f(subject, certificate.Subject))
                    {
                        match = certificate;
                    }
                    else
                    {
                        if (EncodingHelper2.j(publicKey, certificate.PublicKey.EncodedKeyValue.RawData))
                        {
                            match = certificate;
                        }
                    }
                }
            }
            if (match != null)
            {
                if (match.PublicKey.Oid.Value.Equals(Oids.X))
                {
                    byte[] key = match.GetPublicKey();
                    // The raw key is shifted one byte right behind a zero byte, so a 270-byte key
                    // becomes 271 bytes in the key field.
                    byte[] bits = new byte[key.Length + 1];
                    Array.Copy(key, 0, bits, 1, key.Length);
                    SubjectPublicKeyInfo keyInfo = new SubjectPublicKeyInfo();
                    keyInfo.H.H.H = Oids.X;
                    keyInfo.afh.nt = bits;
                    return EncodingHelper2.uy(EncodingHelper2.t(keyInfo.ru(), "RSA PUBLIC KEY"));
                }

                if (match.PublicKey.Oid.Value.Equals(Oids.H))
                {
                    // Unlike the RSA branch, the DSA form also carries the certificate's encoded
                    // algorithm parameters, written into an AsnEncoder that becomes the key info's
                    // parameters; the key bits get the same leading zero byte.
                    AsnEncoder encoder = new AsnEncoder();
                    encoder.b(48);
                    encoder.a(match.PublicKey.EncodedParameters.RawData);
                    byte[] key = match.GetPublicKey();
                    byte[] bits = new byte[key.Length + 1];
                    Array.Copy(key, 0, bits, 1, key.Length);
                    SubjectPublicKeyInfo keyInfo = new SubjectPublicKeyInfo();
                    keyInfo.H.H.H = Oids.H;
                    keyInfo.H.aev.r = true;
                    keyInfo.H.aev.H = 48;
                    keyInfo.H.aev = encoder;
                    keyInfo.afh.nt = bits;
                    return EncodingHelper2.uy(EncodingHelper2.t(keyInfo.ru(), "DSA PUBLIC KEY"));
                }
            }

            return ProtocolConstants.Empty;
        }

        /// <summary>
        /// Any key algorithm other than the two known OIDs gives an empty string rather than an
        /// error.
        /// </summary>
        protected internal String GetKeyAlgorithmName(X509Certificate2 certificate)
        {
            String algorithm = certificate.GetKeyAlgorithm();
            if (algorithm.Equals(Oids.X))
            {
                return SshCertificate.qc;
            }

            if (algorithm.Equals(Oids.H))
            {
                return SshCertificate.qd;
            }

            return "";
        }

        /// <summary>
        /// Three signature OIDs map to fixed names; any other OID yields the result of
        /// CertificateHelper.rs.
        /// </summary>
        protected internal String GetSignatureAlgorithmName(X509Certificate2 certificate)
        {
            if (certificate.SignatureAlgorithm.Value.Equals(Oids.ra))
            {
                return "sha1RSA";
            }

            if (certificate.SignatureAlgorithm.Value.Equals(Oids.P))
            {
                return "RSA_SHA1RSA";
            }

            if (certificate.SignatureAlgorithm.Value.Equals(Oids.r))
            {
                return "DATA_STRUCTURE";
            }

            return CertificateHelper.rs(certificate.SignatureAlgorithm.Value);
        }

        /// <summary>
        /// Versions outside 1 to 3 give an empty string.
        /// </summary>
        protected internal String GetVersionName(X509Certificate2 certificate)
        {
            switch (certificate.Version)
            {
                case 1:
                    return "V1";
                case 2:
                    return "V2";
                case 3:
                    return "V3";
                default:
                    return "";
            }
        }

        /// <summary>
        /// Indexes store.Certificates on each pass. Each certificate's raw data goes with the
        /// "CERTIFICATE" label through EncodingHelper2.t, the result is parsed into an
        /// SshCertificate, and both are handed to visitor.m along with values read from that parsed
        /// object, including whether it has a private key.
        /// </summary>
        public void ForEachCertificate(CertificateVisitor visitor)
        {
            for (int index = 0; index < store.Certificates.Count; index++)
            {
                byte[] pem = EncodingHelper2.t(store.Certificates[index].RawData, "CERTIFICATE");
                SshCertificate certificate = new SshCertificate(pem);
                visitor.m(pem, certificate.rO(), certificate.rn(), certificate.uv(), certificate.HasPrivateKey());
            }
        }

        /// <summary>
        /// Returns null when nothing matches or the key is neither RSA nor DSA.
        /// ExportParameters(true) needs a private key that can be exported, which AddCertificate,
        /// AddCertificateData and ImportPfxFile request with the Exportable flag.
        /// </summary>
        public PrivateKeyEncoder CreateSigningKey(String name, String password)
        {
            X509Certificate2 match = null;
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (name.Equals(certificate.FriendlyName) || name.Equals(certificate.Subject))
                {
                    match = certificate;
                }

            }

            if (match != null)
            {
                if (match.PrivateKey is RSA)
                {
                    RSAParameters parameters = ((RSA)match.PrivateKey).ExportParameters(true);
                    // All eight RSA values go to RsaKeyParameters in the order modulus, public
                    // exponent, private exponent, P, Q, DP, DQ, InverseQ, and are then passed to c
                    // of the factory obtained for "RSA".
                    AsymmetricKeyParameters keyParameters = new RsaKeyParameters(new BigNumber(1, parameters.Modulus), new BigNumber(1, parameters.Exponent), new BigNumber(1, parameters.D), new BigNumber(1, parameters.P), new BigNumber(1, parameters.Q), new BigNumber(1, parameters.DP), new BigNumber(1, parameters.DQ), new BigNumber(1, parameters.InverseQ));
                    KeyEncoderFactory factory = KeyEncoderFactory.s("RSA");
                    return factory.c(keyParameters);
                }

                if (match.PrivateKey is DSA)
                {
                    DSAParameters parameters = ((DSA)match.PrivateKey).ExportParameters(true);
                    // The DSA order differs: the private value X comes first, then P, Q and G.
                    AsymmetricKeyParameters keyParameters = new DsaKeyParameters(new BigNumber(1, parameters.X), new BigNumber(1, parameters.P), new BigNumber(1, parameters.Q), new BigNumber(1, parameters.G));
                    KeyEncoderFactory factory = KeyEncoderFactory.s("DSA");
                    return factory.c(keyParameters);
                }
            }

            return null;
        }

        /// <summary>
        /// Uses the same matching as ExportPublicKeyPem but returns an encoder built from public
        /// parameters only. Only keys exposed as RSACryptoServiceProvider or
        /// DSACryptoServiceProvider are handled; any other key type, or no match, gives null.
        /// </summary>
        public PublicKeyEncoder CreatePublicKeyEncoder(String subject, byte[] publicKey)
        {
            X509Certificate2 match = null;
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (subject.Equals(certificate.Subject))
                {
                    match = certificate;
                }
                else
                {
                    if (match == null && CertificateHelper.f(subject, certificate.Subject))
                    {
                        match = certificate;
                    }
                    else
                    {
                        if (EncodingHelper2.j(publicKey, certificate.PublicKey.EncodedKeyValue.RawData))
                        {
                            match = certificate;
                        }
                    }
                }
            }
            if (match != null)
            {
                if (match.PublicKey.Key is RSACryptoServiceProvider)
                {
                    RSAParameters parameters = ((RSACryptoServiceProvider)match.PublicKey.Key).ExportParameters(false);
                    BigNumber modulus = new BigNumber(1, parameters.Modulus);
                    BigNumber exponent = new BigNumber(1, parameters.Exponent);
                    AsymmetricKeyParameters keyParameters = new RsaPublicKeyParameters(modulus, exponent);
                    KeyEncoderFactory factory = KeyEncoderFactory.s("RSA");
                    return factory.L(keyParameters);
                }

                if (match.PublicKey.Key is DSACryptoServiceProvider)
                {
                    DSAParameters parameters = ((DSACryptoServiceProvider)match.PublicKey.Key).ExportParameters(false);
                    BigNumber y = new BigNumber(1, parameters.Y);
                    BigNumber p = new BigNumber(1, parameters.P);
                    BigNumber q = new BigNumber(1, parameters.Q);
                    BigNumber g = new BigNumber(1, parameters.G);
                    AsymmetricKeyParameters keyParameters = new DsaPublicKeyParameters(y, p, q, g);
                    KeyEncoderFactory factory = KeyEncoderFactory.s("DSA");
                    return factory.L(keyParameters);
                }
            }

            return null;
        }

        /// <summary>
        /// GetHandle and SetHandle always throw ProductException 702, and GetIndex always returns
        /// -1.
        /// </summary>
        public IntPtr GetHandle()
        {
            throw new ProductException(702, "Functionality not available");
        }

        public void SetHandle(IntPtr handle)
        {
            throw new ProductException(702, "Functionality not available");
        }

        public int GetIndex()
        {
            return -1;
        }

        /// <summary>
        /// The result starts with the matched certificate itself, followed by its issuers in order
        /// up the chain; with no match the array is empty.
        /// </summary>
        public SshCertificate[] GetCertificateChain(String name)
        {
            ObjectList chain = new ObjectList();
            X509Certificate2 match = null;
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (name.Equals(certificate.FriendlyName) || name.Equals(certificate.Subject))
                {
                    match = certificate;
                }

            }

            if (match != null)
            {
                byte[] pem = EncodingHelper2.t(match.RawData, "CERTIFICATE");
                chain.Add(new SshCertificate(pem));
                CollectIssuerChain(match.Subject, match.Issuer, chain);
            }

            return (SshCertificate[])chain.ToArray(typeof(SshCertificate));
        }

        /// <summary>
        /// Recursion ends at a self-issued certificate, where subject equals issuer, or when no
        /// listed store holds a certificate whose subject equals issuer, leaving the chain as
        /// built. CurrentUser stores are searched before LocalMachine stores, and the first
        /// certificate found is appended and becomes the next level. Store names are the
        /// CRLF-separated entries of the visitor's Xt() and XW() strings.
        /// </summary>
        private void CollectIssuerChain(String subject, String issuer, ObjectList chain)
        {
            if (subject.Equals(issuer))
            {
                return;
            }

            CertificateVisitor visitor = new CertificateVisitor(null, new object());
            String[] userStores = EncodingHelper2.f(visitor.Xt(), "\r\n", true, false);

            for (int index = 0; index < userStores.Length; index++)
            {
                X509Store userStore = new X509Store(userStores[index], StoreLocation.CurrentUser);
                // Each store is opened read-only and closed before recursing, so no store from an
                // outer level stays open during the deeper search.
                userStore.Open(OpenFlags.ReadOnly);

                for (X509Certificate2Enumerator enumerator = userStore.Certificates.GetEnumerator(); enumerator.MoveNext(); )
                {
                    X509Certificate2 candidate = enumerator.Current;
                    if (issuer.Equals(candidate.Subject))
                    {
                        byte[] pem = EncodingHelper2.t(candidate.RawData, "CERTIFICATE");
                        userStore.Close();
                        chain.Add(new SshCertificate(pem));
                        CollectIssuerChain(candidate.Subject, candidate.Issuer, chain);
                        // Returning here skips the LocalMachine search once a CurrentUser issuer
                        // is found.
                        return;
                    }

                }

                userStore.Close();
            }

            String[] machineStores = EncodingHelper2.f(visitor.XW(), "\r\n", true, false);

            for (int index = 0; index < machineStores.Length; index++)
            {
                X509Store machineStore = new X509Store(machineStores[index], StoreLocation.LocalMachine);
                machineStore.Open(OpenFlags.ReadOnly);

                for (X509Certificate2Enumerator enumerator = machineStore.Certificates.GetEnumerator(); enumerator.MoveNext(); )
                {
                    X509Certificate2 candidate = enumerator.Current;
                    if (issuer.Equals(candidate.Subject))
                    {
                        byte[] pem = EncodingHelper2.t(candidate.RawData, "CERTIFICATE");
                        machineStore.Close();
                        chain.Add(new SshCertificate(pem));
                        CollectIssuerChain(candidate.Subject, candidate.Issuer, chain);
                        return;
                    }
                }

                machineStore.Close();
            }
        }

        /// <summary>
        /// The certificate data comes from CertificateHelper.H with the saved store password.
        /// Exportable lets ExportPrivateKeyPem and CreateSigningKey export the private key later,
        /// and PersistKeySet keeps the key after this object is released. The store is reopened
        /// ReadWrite for the add and then closed, leaving the field referencing a closed store.
        /// </summary>
        public void AddCertificate(String subject, int number, int days, SshCertificate issuer, CertificateInfo issuerInfo, ObjectList extensions, String reserved, int flags, String algorithm)
        {
            byte[] data = CertificateHelper.H(subject, number, storePassword, days, issuer, issuerInfo, extensions, flags, algorithm);
            X509Certificate2 certificate = null;
            // An empty saved password loads the data with a null password.
            if (storePassword.Length > 0)
            {
                certificate = new X509Certificate2(data, storePassword, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
            }
            else
            {
                certificate = new X509Certificate2(data, (String)null, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
            }

            store.Open(OpenFlags.ReadWrite);
            store.Add(certificate);
            store.Close();
        }

        /// <summary>
        /// Every certificate matching the last search's subject, or all of them when it is "*", is
        /// exported as PFX to the same file name, so the file holds only the last match written. An
        /// empty password exports with null, and no match writes no file.
        /// </summary>
        public void ExportToFile(String fileName, String password)
        {
            store.Open(OpenFlags.ReadWrite);
            X509Certificate2Enumerator enumerator = store.Certificates.GetEnumerator();

            while (enumerator.MoveNext())
            {
                X509Certificate2 certificate = enumerator.Current;
                if (searchSubject.Equals("*") || CertificateHelper.f(searchSubject, certificate.Subject))
                {
                    System.IO.File.WriteAllBytes(fileName, certificate.Export(X509ContentType.Pfx, password.Length == 0 ? null : password));
                }

            }

            store.Close();
        }

        /// <summary>
        /// An empty password is passed as null; the certificate is loaded with Exportable and
        /// PersistKeySet, like generated ones, so its key can be exported later.
        /// </summary>
        public void ImportPfxFile(String fileName, String password, String providerName, int keyNumber)
        {
            store.Open(OpenFlags.ReadWrite);
            X509Certificate2 certificate = new X509Certificate2(System.IO.File.ReadAllBytes(fileName), password.Length == 0 ? null : password, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
            store.Add(certificate);
            store.Close();
        }


        /// <summary>
        /// Same steps and arguments as AddCertificate.
        /// </summary>
        public void AddCertificateData(String subject, int number, int days, SshCertificate issuer, CertificateInfo issuerInfo, ObjectList extensions, String reserved, int flags, String algorithm)
        {
            byte[] data = CertificateHelper.H(subject, number, storePassword, days, issuer, issuerInfo, extensions, flags, algorithm);
            X509Certificate2 certificate = null;
            if (storePassword.Length > 0)
            {
                certificate = new X509Certificate2(data, storePassword, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
            }
            else
            {
                certificate = new X509Certificate2(data, (String)null, X509KeyStorageFlags.Exportable | X509KeyStorageFlags.PersistKeySet);
            }

            store.Open(OpenFlags.ReadWrite);
            store.Add(certificate);
            store.Close();
        }

        /// <summary>
        /// Signs a certificate for the subject and key in a certificate request, taking the
        /// certificate found by the last SearchCertificate call as issuer. The request is decoded
        /// with the "NEW CERTIFICATE REQUEST" label, the issuer name comes from searchSubject,
        /// validity runs from the current UTC time to validityDays later, and the same signature
        /// OID Oids.P is written into both the signed part and the outer structure. The output uses
        /// the "CERTIFICATE" label.
        /// </summary>
        public String IssueCertificate(byte[] request, long serialNumber, int validityDays)
        {
            byte[] requestData = EncodingHelper2.W(request, "NEW CERTIFICATE REQUEST");
            CertificateRequest certificateRequest = new CertificateRequest();
            certificateRequest.a(requestData);
            CertificateVersion version = new CertificateVersion();
            version.H = 2;
            TbsCertificate certificate = new TbsCertificate();
            certificate.H.H.H = version;
            certificate.H.afj.nt = new BigNumber(1, EncodingHelper2.Xm(serialNumber)).ToByteArray();
            certificate.H.afk.H.H = Oids.P;
            certificate.H.afl.H = CertificateHelper.y(searchSubject);
            certificate.H.afm.H.H = CertificateHelper.rr(DateTime.UtcNow);
            certificate.H.afm.r.H = CertificateHelper.rr(DateTime.UtcNow.AddDays(validityDays));
            certificate.H.r = certificateRequest.H.ahb;
            certificate.H.afn.H.H.H = Oids.X;
            certificate.H.afn.afh = certificateRequest.H.ahc.afh;
            certificate.aft.H.H = Oids.P;
            // Both keys come from earlier search state: CreateSigningKey gets
            // selectedCertificate.Xm() as its name, CreatePublicKeyEncoder gets searchSubject and
            // searchData. The casts require RSA encoders.
            RsaPrivateKey privateKey = (RsaPrivateKey)CreateSigningKey(selectedCertificate.Xm(), storePassword);
            RsaPublicKey publicKey = (RsaPublicKey)CreatePublicKeyEncoder(searchSubject, searchData);

            // Null is returned only when both lookups fail.
            if (privateKey == null && publicKey == null)
            {
                return null;

            }

            RSAParameters parameters = new RSAParameters();
            // Public values are taken first; when the issuer has a private key, its modulus
            // replaces them and, for the full key data type, the public exponent and CRT values
            // are added as well.
            if (ExportPublicKeyPem(searchSubject, searchData).Length > 0)
            {
                parameters.Modulus = ToBytes(publicKey.GetModulus());
                parameters.Exponent = ToBytes(publicKey.GetPublicExponent());
            }

            if (HasPrivateKey(selectedCertificate.Xm()))
            {
                parameters.Modulus = ToBytes(privateKey.GetModulus());
                parameters.D = ToBytes(privateKey.GetPrivateExponent());
                if (privateKey is RsaPrivateKeyData)
                {
                    RsaPrivateKeyData keyData = (RsaPrivateKeyData)privateKey;
                    parameters.Exponent = ToBytes(keyData.GetPublicExponent());
                    parameters.P = ToBytes(keyData.GetP());
                    parameters.Q = ToBytes(keyData.GetQ());
                    parameters.DP = ToBytes(keyData.GetDP());
                    parameters.DQ = ToBytes(keyData.GetDQ());
                    parameters.InverseQ = ToBytes(keyData.GetInverseQ());
                }
            }

            RsaSigner signer = new RsaSigner();
            signer.ImportParameters(parameters);
            byte[] signature = signer.k(certificate.H.ru(), new RandomSource());
            // A zero byte is prepended to every non-empty signature as the unused-bits octet. For
            // example, a 256-byte signature becomes 257 bytes.
            if ((signature != null) && (signature.Length > 0))
            {
                byte[] padded = new byte[signature.Length + 1];
                ArrayUtil.Copy(signature, 0, padded, 1, signature.Length);
                certificate.afu.nt = padded;
            }
            else
            {
                certificate.afu.nt = signature;
            }

            return EncodingHelper2.uy(EncodingHelper2.t(certificate.ru(), "CERTIFICATE"));
        }

        /// <summary>
        /// CspHelper.uy takes the provider name by ref, so it may change it while yielding the
        /// provider type. An inaccessible container raises ProductException 221 before any key
        /// object is created. The first CspParameters serves only that check; the second also sets
        /// KeyNumber and binds an RSACryptoServiceProvider to the existing container, which becomes
        /// the certificate's private key before the store add.
        /// </summary>
        public void ImportWithKeyContainer(byte[] certificateData, String containerName, String providerName, int keyNumber)
        {
            uint providerType = CspHelper.uy(ref providerName);
            CspKeyContainerInfo containerInfo = new CspKeyContainerInfo(new CspParameters((int)providerType, providerName, containerName));
            if (!containerInfo.Accessible)
            {
                String message = "Could not find key: a key with that name does not exist.";
                throw new ProductException(221, message);
            }

            CspParameters parameters = new CspParameters((int)providerType, providerName, containerName);
            parameters.KeyNumber = keyNumber;
            RSACryptoServiceProvider provider = new RSACryptoServiceProvider(parameters);
            byte[] data = EncodingHelper2.W(certificateData, "CERTIFICATE");
            X509Certificate2 certificate = new X509Certificate2(data);
            certificate.PrivateKey = provider;
            store.Open(OpenFlags.ReadWrite);
            store.Add(certificate);
            store.Close();
        }

        /// <summary>
        /// Null passes through, so absent key parts leave their RSAParameters fields null instead
        /// of throwing.
        /// </summary>
        private static byte[] ToBytes(BigNumber value)
        {
            if (value == null)
            {
                return null;
            }

            return value.ToByteArray();
        }


    }

}
