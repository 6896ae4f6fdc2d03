// The library's public certificate class: a key read from a key file (or store) for SSH public-key logon.
using System;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using App.Records;

namespace nsoftware.IPWorksSSH {
  /// <summary>Where a Certificate's key comes from (the numbers are the library's store types).</summary>
  public enum CertStoreTypes {
    cstUser = 0, cstMachine = 1, cstPFXFile = 2, cstPFXBlob = 3, cstJKSFile = 4, cstJKSBlob = 5,
    cstPEMKeyFile = 6, cstPEMKeyBlob = 7, cstPublicKeyFile = 8, cstPublicKeyBlob = 9, cstSSHPublicKeyBlob = 10,
    cstP7BFile = 11, cstP7BBlob = 12, cstSSHPublicKeyFile = 13, cstPPKFile = 14, cstPPKBlob = 15,
    cstXMLFile = 16, cstXMLBlob = 17
  }

  /// <summary>
  /// A key for SSH: a private key for public-key logon (PEM: PKCS#1 RSA/DSA, plain or with a
  /// passphrase, PKCS#8; OpenSSH format without passphrase; PuTTY .ppk version 2; PFX) or a public
  /// key to accept as the server's host key (OpenSSH .pub line, RFC 4716, PEM public key).
  /// Load errors are thrown as IPWorksSSHException.
  /// </summary>
  public class Certificate {
    private readonly CertStoreTypes storeType;
    private readonly string store, storePassword, subject;
    internal readonly SshCertificate Key;

    public Certificate() { subject = ""; store = ""; storePassword = ""; }

    public Certificate(CertStoreTypes storeType, string store, string storePassword, string subject) {
      this.storeType = storeType;
      this.store = store ?? "";
      this.storePassword = storePassword ?? "";
      this.subject = subject ?? "";
      try {
        Key = Load(storeType, this.store, this.storePassword);
      }
      catch (ProductException e) { throw new IPWorksSSHException(e); }
      catch (IOException e) { throw new IPWorksSSHException(new ProductException(e, 270, "Cannot read key store \"" + store + "\": " + e.Message)); }
      catch (Exception e) { throw new IPWorksSSHException(new ProductException(e, 280, "Cannot load key from \"" + store + "\": " + e.Message)); }
    }

    public CertStoreTypes StoreType { get { return storeType; } }
    public string Store { get { return store; } }
    public string StorePassword { get { return storePassword; } }
    public string Subject { get { return subject; } }
    public bool PrivateKeyAvailable { get { return Key != null && Key.HasPrivateKey(); } }
    /// <summary>Key algorithm: "ssh-rsa" or "ssh-dss".</summary>
    public string PublicKeyAlgorithm { get { return Key == null ? "" : (Key.GetKind() == 1 ? SshAlgorithms.SshRsa : SshAlgorithms.SshDss); } }
    /// <summary>MD5 fingerprint of the public key, "xx:xx:...".</summary>
    public string Fingerprint {
      get {
        if (Key == null) return "";
        string hex = EncodingHelper2.BytesToText(EncodingHelper2.Encode(8, EncodingHelper2.Encode(6, Key.GetPublicBlob())));
        StringBuilder sb = new StringBuilder();
        for (int i = 0; i < hex.Length; i += 2) { if (i > 0) sb.Append(':'); sb.Append(hex, i, 2); }
        return sb.ToString();
      }
    }

    private static byte[] Bytes(string store, bool file) { return file ? File.ReadAllBytes(store) : Encoding.ASCII.GetBytes(store); }

    private static SshCertificate Load(CertStoreTypes type, string store, string password) {
      switch (type) {
        case CertStoreTypes.cstPEMKeyFile: case CertStoreTypes.cstPEMKeyBlob:
        case CertStoreTypes.cstPPKFile: case CertStoreTypes.cstPPKBlob:
        case CertStoreTypes.cstPublicKeyFile: case CertStoreTypes.cstPublicKeyBlob: {
          bool file = type == CertStoreTypes.cstPEMKeyFile || type == CertStoreTypes.cstPPKFile || type == CertStoreTypes.cstPublicKeyFile;
          return new SshCertificate(KeyFiles.FromText(Encoding.ASCII.GetString(Bytes(store, file)), password));
        }
        case CertStoreTypes.cstSSHPublicKeyFile: case CertStoreTypes.cstSSHPublicKeyBlob: {
          byte[] data = type == CertStoreTypes.cstSSHPublicKeyBlob ? Convert.FromBase64String(store) : File.ReadAllBytes(store);
          byte[] blob = type == CertStoreTypes.cstSSHPublicKeyBlob ? data : KeyFiles.PublicBlobFromText(Encoding.ASCII.GetString(data));
          return new SshCertificate(SshCertificate.FromPublicBlob(blob));
        }
        case CertStoreTypes.cstPFXFile: case CertStoreTypes.cstPFXBlob: {
          byte[] data = type == CertStoreTypes.cstPFXFile ? File.ReadAllBytes(store) : Convert.FromBase64String(store);
          X509Certificate2 cert = new X509Certificate2(data, password, X509KeyStorageFlags.Exportable);
          if (!cert.HasPrivateKey) throw new ProductException(280, "The PFX store holds no private key.");
          RSA rsa = cert.PrivateKey as RSA;
          if (rsa == null) throw new ProductException(280, "Only RSA keys are supported in PFX stores.");
          return new SshCertificate(KeyFiles.FromRsaParameters(rsa.ExportParameters(true)));
        }
      }
      throw new ProductException(280, "Key store type " + type + " is not supported.");
    }
  }
}
