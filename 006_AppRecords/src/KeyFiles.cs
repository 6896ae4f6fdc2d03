// The library's missing key-file readers (PEM, OpenSSH, PuTTY, public-key lines, PFX), written from their callers.
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace App.Records {
  /// <summary>An RSA key from numbers already at hand (OpenSSH, PuTTY and PFX keys).</summary>
  internal sealed class RsaKeyFromParts : RsaKey {
    public RsaKeyFromParts(BigNumber n, BigNumber e, BigNumber d, BigNumber p, BigNumber q, BigNumber qinv) {
      Modulus = n; Exponent = e; PrivateExponent = d; Prime1 = p; Prime2 = q; Coefficient = qinv;
      ImportKey(null);
    }
  }

  /// <summary>A DSA key from numbers already at hand.</summary>
  internal sealed class DsaKeyFromParts : DsaKey {
    public DsaKeyFromParts(BigNumber p, BigNumber q, BigNumber g, BigNumber y, BigNumber x) {
      P = p; Q = q; G = g; PublicValue = y; PrivateValue = x;
      ImportKey(null);
    }
  }

  /// <summary>Reads key files: PEM (PKCS#1, PKCS#8, traditional encryption), OpenSSH, PuTTY .ppk v2, .pub lines.</summary>
  internal static class KeyFiles {
    private const string RsaOid = "1.2.840.113549.1.1.1", DsaOid = "1.2.840.10040.4.1";
    private static ProductException WrongPassword() { return new ProductException(280, "Error decoding key: password was incorrect."); }

    public static AsymmetricKeyBase FromText(string text, string password) {
      if (text.StartsWith("PuTTY-User-Key-File-")) return FromPpk(text, password);
      int begin = text.IndexOf("-----BEGIN ");
      if (begin < 0) throw new ProductException(280, "No PEM, OpenSSH or PuTTY key found.");
      int labelEnd = text.IndexOf("-----", begin + 11);
      string label = text.Substring(begin + 11, labelEnd - begin - 11);
      int end = text.IndexOf("-----END " + label, labelEnd);
      if (end < 0) throw new ProductException(280, "PEM key is not terminated.");
      string[] lines = text.Substring(labelEnd + 5, end - labelEnd - 5).Replace("\r", "").Split('\n');
      Dictionary<string, string> headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
      StringBuilder body = new StringBuilder();
      foreach (string raw in lines) {
        string line = raw.Trim();
        int colon = line.IndexOf(':');
        if (colon > 0 && body.Length == 0) headers[line.Substring(0, colon).Trim()] = line.Substring(colon + 1).Trim();
        else body.Append(line);
      }
      byte[] der = Convert.FromBase64String(body.ToString());
      string dekInfo;
      if (headers.TryGetValue("DEK-Info", out dekInfo)) der = DecryptTraditional(der, dekInfo, password);

      switch (label) {
        case "RSA PRIVATE KEY": return new RsaPrivateKeyDecoder(der, null);
        case "DSA PRIVATE KEY": return new DsaPrivateKeyDecoder(der, null);
        case "PRIVATE KEY": return AlgorithmOid(der, true) == DsaOid ? (AsymmetricKeyBase)new DsaPrivateKeyDecoder(der, null) : new RsaPrivateKeyDecoder(der, null);
        case "RSA PUBLIC KEY": return new RsaPublicKeyDecoder(der, null);
        case "PUBLIC KEY": return AlgorithmOid(der, false) == DsaOid ? (AsymmetricKeyBase)new DsaPublicKeyDecoder(der, null) : new RsaPublicKeyDecoder(der, null);
        case "OPENSSH PRIVATE KEY": return FromOpenSsh(der);
        case "ENCRYPTED PRIVATE KEY":
          throw new ProductException(280, "Encrypted PKCS#8 keys are not supported; convert the key with ssh-keygen -p -m PEM.");
      }
      throw new ProductException(280, "Unsupported PEM content \"" + label + "\".");
    }

    private static string AlgorithmOid(byte[] der, bool hasVersion) {
      try {
        GssContext reader = new GssContext(der);
        reader.ReadSequence();
        if (hasVersion) reader.ReadInt();
        return new GssContext(reader.ReadValue()).ReadOid();
      }
      catch (Exception) { return RsaOid; }
    }

    /// <summary>OpenSSL's traditional PEM encryption: key from EVP_BytesToKey (MD5) over password and IV salt.</summary>
    private static byte[] DecryptTraditional(byte[] data, string dekInfo, string password) {
      string[] parts = dekInfo.Split(',');
      string cipher = parts[0].Trim().ToUpperInvariant();
      byte[] iv = EncodingHelper2.Decode(8, EncodingHelper2.TextToBytes(parts[1].Trim()));
      SymmetricAlgorithm alg; int keyLength;
      switch (cipher) {
        case "DES-EDE3-CBC": alg = TripleDES.Create(); keyLength = 24; break;
        case "DES-CBC": alg = DES.Create(); keyLength = 8; break;
        case "AES-128-CBC": alg = Rijndael.Create(); keyLength = 16; break;
        case "AES-192-CBC": alg = Rijndael.Create(); keyLength = 24; break;
        case "AES-256-CBC": alg = Rijndael.Create(); keyLength = 32; break;
        default: throw new ProductException(280, "Unsupported PEM encryption " + cipher + ".");
      }
      byte[] key = PemKey(password, iv, keyLength);
      alg.Mode = CipherMode.CBC;
      alg.Padding = PaddingMode.PKCS7;
      try {
        using (ICryptoTransform t = alg.CreateDecryptor(key, iv)) return t.TransformFinalBlock(data, 0, data.Length);
      }
      catch (CryptographicException) { throw WrongPassword(); }
    }

    /// <summary>EVP_BytesToKey (MD5, one round) over the password and the first 8 bytes of the IV.</summary>
    internal static byte[] PemKey(string password, byte[] iv, int keyLength) {
      byte[] pass = Encoding.UTF8.GetBytes(password ?? "");
      byte[] key = new byte[keyLength];
      byte[] previous = new byte[0];
      int filled = 0;
      using (MD5 md5 = MD5.Create()) {
        while (filled < keyLength) {
          byte[] input = new byte[previous.Length + pass.Length + 8];
          Array.Copy(previous, input, previous.Length);
          Array.Copy(pass, 0, input, previous.Length, pass.Length);
          Array.Copy(iv, 0, input, previous.Length + pass.Length, 8);
          previous = md5.ComputeHash(input);
          int n = Math.Min(previous.Length, keyLength - filled);
          Array.Copy(previous, 0, key, filled, n);
          filled += n;
        }
      }
      return key;
    }

    /// <summary>The "openssh-key-v1" format, unencrypted only (encrypted ones need bcrypt-pbkdf).</summary>
    private static AsymmetricKeyBase FromOpenSsh(byte[] data) {
      byte[] magic = Encoding.ASCII.GetBytes("openssh-key-v1\0");
      for (int i = 0; i < magic.Length; i++) if (data.Length <= i || data[i] != magic[i]) throw new ProductException(280, "Not an OpenSSH private key.");
      SftpPacket p = new SftpPacket(EncodingHelper2.SubArray(data, magic.Length, data.Length - magic.Length));
      string cipher = p.ReadString(); p.ReadString(); p.ReadBlob();
      if (cipher != "none")
        throw new ProductException(280, "OpenSSH-format keys with a passphrase are not supported; convert the key with ssh-keygen -p -m PEM.");
      if (p.ReadInt() != 1) throw new ProductException(280, "Only OpenSSH key files with one key are supported.");
      p.ReadBlob();
      SftpPacket s = new SftpPacket(p.ReadBlob());
      if (s.ReadInt() != s.ReadInt()) throw WrongPassword();
      string type = s.ReadString();
      if (type == SshAlgorithms.SshRsa) {
        BigNumber n = Num(s), e = Num(s), d = Num(s), qinv = Num(s), pp = Num(s), q = Num(s);
        return new RsaKeyFromParts(n, e, d, pp, q, qinv);
      }
      if (type == SshAlgorithms.SshDss) {
        BigNumber pp = Num(s), q = Num(s), g = Num(s), y = Num(s), x = Num(s);
        return new DsaKeyFromParts(pp, q, g, y, x);
      }
      throw new ProductException(280, "Unsupported OpenSSH key type \"" + type + "\".");
    }

    private static BigNumber Num(SftpPacket p) { return new BigNumber(1, p.ReadBlob()); }

    /// <summary>PuTTY .ppk version 2 (none or aes256-cbc), with its MAC checked.</summary>
    private static AsymmetricKeyBase FromPpk(string text, string password) {
      string[] lines = text.Replace("\r", "").Split('\n');
      string type = null, encryption = "none", comment = "", mac = null;
      byte[] pub = null, priv = null;
      for (int i = 0; i < lines.Length; i++) {
        string line = lines[i];
        int colon = line.IndexOf(": ");
        if (colon < 0) continue;
        string name = line.Substring(0, colon), value = line.Substring(colon + 2).Trim();
        if (name.StartsWith("PuTTY-User-Key-File-")) {
          if (name != "PuTTY-User-Key-File-2") throw new ProductException(280, "Only PuTTY key files of version 2 are supported.");
          type = value;
        }
        else if (name == "Encryption") encryption = value;
        else if (name == "Comment") comment = value;
        else if (name == "Private-MAC") mac = value;
        else if (name == "Public-Lines" || name == "Private-Lines") {
          int count = int.Parse(value);
          StringBuilder b = new StringBuilder();
          for (int k = 0; k < count; k++) b.Append(lines[++i].Trim());
          byte[] blob = Convert.FromBase64String(b.ToString());
          if (name == "Public-Lines") pub = blob; else priv = blob;
        }
      }
      if (type == null || pub == null || priv == null) throw new ProductException(280, "Incomplete PuTTY key file.");
      byte[] pass = Encoding.UTF8.GetBytes(encryption == "none" ? "" : (password ?? ""));
      if (encryption == "aes256-cbc") {
        byte[] key = new byte[32];
        using (SHA1 sha = SHA1.Create()) {
          for (int k = 0; k < 2; k++) {
            byte[] input = new byte[4 + pass.Length];
            input[3] = (byte)k;
            Array.Copy(pass, 0, input, 4, pass.Length);
            Array.Copy(sha.ComputeHash(input), 0, key, k * 20, k == 0 ? 20 : 12);
          }
        }
        using (Rijndael aes = Rijndael.Create()) {
          aes.Mode = CipherMode.CBC; aes.Padding = PaddingMode.None;
          using (ICryptoTransform t = aes.CreateDecryptor(key, new byte[16])) priv = t.TransformFinalBlock(priv, 0, priv.Length);
        }
      }
      else if (encryption != "none") throw new ProductException(280, "Unsupported PuTTY key encryption " + encryption + ".");
      if (mac != null) {
        SftpPacket macData = new SftpPacket();
        macData.WriteString(type); macData.WriteString(encryption); macData.WriteString(comment); macData.WriteBlob(pub); macData.WriteBlob(priv);
        byte[] macKey;
        using (SHA1 sha = SHA1.Create()) macKey = sha.ComputeHash(Concat(Encoding.ASCII.GetBytes("putty-private-key-file-mac-key"), pass));
        using (HMACSHA1 h = new HMACSHA1(macKey)) {
          string actual = EncodingHelper2.BytesToText(EncodingHelper2.Encode(8, h.ComputeHash(macData.ToArray())));
          if (!EncodingHelper2.EqualsIgnoreCase(actual, mac)) throw WrongPassword();
        }
      }
      SftpPacket pubReader = new SftpPacket(pub), privReader = new SftpPacket(priv);
      pubReader.ReadString();
      if (type == SshAlgorithms.SshRsa) {
        BigNumber e = Num(pubReader), n = Num(pubReader);
        BigNumber d = Num(privReader), p = Num(privReader), q = Num(privReader), qinv = Num(privReader);
        return new RsaKeyFromParts(n, e, d, p, q, qinv);
      }
      if (type == SshAlgorithms.SshDss) {
        BigNumber p = Num(pubReader), q = Num(pubReader), g = Num(pubReader), y = Num(pubReader);
        return new DsaKeyFromParts(p, q, g, y, Num(privReader));
      }
      throw new ProductException(280, "Unsupported PuTTY key type \"" + type + "\".");
    }

    private static byte[] Concat(byte[] a, byte[] b) { byte[] r = new byte[a.Length + b.Length]; Array.Copy(a, r, a.Length); Array.Copy(b, 0, r, a.Length, b.Length); return r; }

    /// <summary>An SSH public key blob from an OpenSSH ".pub" line or an RFC 4716 file.</summary>
    public static byte[] PublicBlobFromText(string text) {
      text = text.Replace("\r", "").Trim();
      if (text.StartsWith("---- BEGIN SSH2 PUBLIC KEY ----")) {
        StringBuilder b = new StringBuilder();
        bool continued = false;
        foreach (string raw in text.Split('\n')) {
          string line = raw.Trim();
          if (line.StartsWith("----")) continue;
          if (continued || line.IndexOf(':') > 0) { continued = line.EndsWith("\\"); continue; }
          b.Append(line);
        }
        return Convert.FromBase64String(b.ToString());
      }
      foreach (string raw in text.Split('\n')) {
        string[] fields = raw.Trim().Split(new char[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
        for (int i = 0; i + 1 < fields.Length; i++)
          if (fields[i] == SshAlgorithms.SshRsa || fields[i] == SshAlgorithms.SshDss) return Convert.FromBase64String(fields[i + 1]);
      }
      throw new ProductException(280, "No ssh-rsa or ssh-dss public key found (expected an OpenSSH .pub line).");
    }

    public static AsymmetricKeyBase FromRsaParameters(RSAParameters k) {
      return new RsaKeyFromParts(new BigNumber(1, k.Modulus), new BigNumber(1, k.Exponent), new BigNumber(1, k.D),
        new BigNumber(1, k.P), new BigNumber(1, k.Q), new BigNumber(1, k.InverseQ));
    }
  }
}
