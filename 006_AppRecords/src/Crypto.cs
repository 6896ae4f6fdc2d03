// The library's missing crypto helpers (big numbers, hashes, ciphers) that its SSH transport calls, written from their callers.
using System;
using System.Globalization;
using System.Numerics;
using System.Security.Cryptography;

namespace App.Records {
  /// <summary>An arbitrary-precision integer (over System.Numerics.BigInteger).</summary>
  internal sealed class BigNumber {
    private readonly BigInteger v;
    public static readonly BigNumber One = new BigNumber(BigInteger.One);

    private BigNumber(BigInteger value) { v = value; }

    /// <summary>From a sign and big-endian magnitude bytes.</summary>
    public BigNumber(int sign, byte[] magnitude) {
      BigInteger m = FromUnsigned(magnitude);
      v = sign < 0 ? -m : (sign == 0 ? BigInteger.Zero : m);
    }

    /// <summary>From random bytes: a non-negative number of that width.</summary>
    public BigNumber(byte[] randomBytes) { v = FromUnsigned(randomBytes); }

    /// <summary>From text in radix 10 or 16.</summary>
    public BigNumber(string text, int radix) {
      if (radix == 16) v = BigInteger.Parse("0" + text, NumberStyles.HexNumber, CultureInfo.InvariantCulture);
      else if (radix == 10) v = BigInteger.Parse(text, CultureInfo.InvariantCulture);
      else throw new ProductException(1500, "Unsupported radix " + radix + ".");
    }

    private static BigInteger FromUnsigned(byte[] bigEndian) {
      byte[] le = new byte[bigEndian.Length + 1];
      for (int i = 0; i < bigEndian.Length; i++) le[i] = bigEndian[bigEndian.Length - 1 - i];
      return new BigInteger(le);
    }

    /// <summary>this^exponent mod modulus.</summary>
    public BigNumber ModPow(BigNumber exponent, BigNumber modulus) { return new BigNumber(BigInteger.ModPow(v, exponent.v, modulus.v)); }
    public BigNumber Mod(BigNumber m) { BigInteger r = BigInteger.Remainder(v, m.v); if (r.Sign < 0) r += m.v; return new BigNumber(r); }
    public BigNumber Subtract(BigNumber o) { return new BigNumber(v - o.v); }
    public BigNumber ModInverse(BigNumber m) {
      BigInteger a = ((v % m.v) + m.v) % m.v, b = m.v, x0 = BigInteger.One, x1 = BigInteger.Zero;
      while (!b.IsZero) { BigInteger q = BigInteger.Divide(a, b); BigInteger t = a - q * b; a = b; b = t; t = x0 - q * x1; x0 = x1; x1 = t; }
      if (!a.IsOne) throw new ArithmeticException("Not invertible.");
      return new BigNumber(((x0 % m.v) + m.v) % m.v);
    }

    /// <summary>Bit length.</summary>
    public int BitLength() {
      BigInteger a = BigInteger.Abs(v); int n = 0;
      byte[] le = a.ToByteArray(); int top = le.Length - 1;
      while (top > 0 && le[top] == 0) top--;
      if (a.IsZero) return 0;
      n = top * 8; int hb = le[top]; while (hb != 0) { n++; hb >>= 1; }
      return n;
    }

    /// <summary>Two's complement big-endian bytes, shortest form (the SSH mpint body).</summary>
    public byte[] ToByteArray() { byte[] le = v.ToByteArray(); Array.Reverse(le); return le; }

    /// <summary>Text in radix 16 or 10.</summary>
    public string ToString(int radix) {
      if (radix == 16) { string s = v.ToString("x"); s = s.TrimStart('0'); return s.Length == 0 ? "0" : s; }
      return v.ToString(CultureInfo.InvariantCulture);
    }

    public override bool Equals(object obj) { BigNumber o = obj as BigNumber; return o != null && o.v == v; }
    public override int GetHashCode() { return v.GetHashCode(); }
  }

  /// <summary>Hashes, HMACs, ciphers, random bytes and RSA/DSA signatures.</summary>
  internal static class CryptoHelper {
    private static readonly RandomNumberGenerator rng = RandomNumberGenerator.Create();

    /// <summary>count random bytes.</summary>
    public static byte[] RandomBytes(int count) { byte[] r = new byte[count]; rng.GetBytes(r); return r; }
    /// <summary>Fills part of a buffer with random bytes.</summary>
    public static void FillRandom(byte[] buffer, int offset, int count) { byte[] r = RandomBytes(count); Array.Copy(r, 0, buffer, offset, count); }

    /// <summary>A hash algorithm by name ("SHA1", "SHA256", "MD5").</summary>
    public static HashAlgorithm CreateHash(string name) {
      switch (name.ToUpperInvariant().Replace("-", "")) {
        case "SHA1": return SHA1.Create();
        case "SHA256": return SHA256.Create();
        case "SHA512": return SHA512.Create();
        case "MD5": return MD5.Create();
      }
      throw new CryptographicException("Unsupported hash " + name + ".");
    }

    /// <summary>An HMAC by its joined name ("hmacsha1", "hmacmd5").</summary>
    public static KeyedHashAlgorithm CreateMac(string name) {
      switch (name.ToLowerInvariant()) {
        case "hmacsha1": return new HMACSHA1();
        case "hmacmd5": return new HMACMD5();
        case "hmacsha2": case "hmacsha256": return new HMACSHA256();
      }
      throw new CryptographicException("Unsupported MAC " + name + ".");
    }
    /// <summary>Sets the MAC key.</summary>
    public static void SetMacKey(KeyedHashAlgorithm mac, byte[] key) { mac.Key = key; }
    /// <summary>MAC size in bits.</summary>
    public static int MacSizeInBits(KeyedHashAlgorithm mac) { return mac.HashSize; }
    /// <summary>The finished MAC value.</summary>
    public static byte[] MacValue(KeyedHashAlgorithm mac) { return mac.Hash; }

    /// <summary>A block cipher by SSH name, with or without its mode suffix ("aes256-cbc", "aes256", "3des").</summary>
    public static SymmetricAlgorithm CreateCipher(string name) {
      string n = name.ToLowerInvariant();
      int dash = n.IndexOf('-');
      if (dash > 0) n = n.Substring(0, dash);
      SymmetricAlgorithm a;
      switch (n) {
        case "aes128": a = Rijndael.Create(); a.BlockSize = 128; a.KeySize = 128; return a;
        case "aes192": a = Rijndael.Create(); a.BlockSize = 128; a.KeySize = 192; return a;
        case "aes256": a = Rijndael.Create(); a.BlockSize = 128; a.KeySize = 256; return a;
        case "3des": return TripleDES.Create();
      }
      throw new CryptographicException("Cipher " + name + " is not supported.");
    }
    public static void SetMode(SymmetricAlgorithm a, CipherMode mode) { a.Mode = mode; }
    public static void SetPadding(SymmetricAlgorithm a, PaddingMode padding) { a.Padding = padding; }
    /// <summary>Block size of a cipher transform in bytes.</summary>
    public static int BlockSize(ICryptoTransform t) { return t.InputBlockSize; }

    /// <summary>Verifies an RSA (PKCS#1 v1.5) or DSA signature of data.</summary>
    public static bool VerifySignature(object keyParameters, byte[] signature, byte[] data, string hash) {
      if (keyParameters is RSAParameters) {
        using (RSACryptoServiceProvider rsa = new RSACryptoServiceProvider()) {
          rsa.ImportParameters((RSAParameters)keyParameters);
          return rsa.VerifyData(data, CryptoConfig.MapNameToOID(hash), signature);
        }
      }
      if (keyParameters is DSAParameters) {
        using (DSACryptoServiceProvider dsa = new DSACryptoServiceProvider()) {
          dsa.ImportParameters((DSAParameters)keyParameters);
          return dsa.VerifyData(data, signature);
        }
      }
      throw new CryptographicException("No key to verify the signature with.");
    }

    /// <summary>Signs data with an RSA (PKCS#1 v1.5) or DSA private key.</summary>
    public static byte[] Sign(object keyParameters, byte[] data, string hash) {
      if (keyParameters is RSAParameters) {
        RSAParameters p = (RSAParameters)keyParameters;
        if (p.D == null) throw new NamedRecord("The key has no private part.");
        using (RSACryptoServiceProvider rsa = new RSACryptoServiceProvider()) {
          rsa.ImportParameters(p);
          return rsa.SignData(data, CryptoConfig.MapNameToOID(hash));
        }
      }
      if (keyParameters is DSAParameters) {
        DSAParameters p = (DSAParameters)keyParameters;
        if (p.X == null) throw new NamedRecord("The key has no private part.");
        using (DSACryptoServiceProvider dsa = new DSACryptoServiceProvider()) {
          dsa.ImportParameters(p);
          return dsa.SignData(data);
        }
      }
      throw new NamedRecord("No private key to sign with.");
    }
  }

  /// <summary>A signing failure for a key whose private part is not at hand (caught by SignData).</summary>
  internal sealed class NamedRecord : CryptographicException {
    public NamedRecord(string message) : base(message) { }
  }

  /// <summary>Which algorithms this runtime offers.</summary>
  internal sealed class AlgorithmSupport {
    private static readonly AlgorithmSupport instance = new AlgorithmSupport();
    public static AlgorithmSupport GetInstance() { return instance; }
    public bool SupportsCipher(string name) { return name == "AES" || name == "3DES"; }
    public bool SupportsMac(string name) { return name == "HMACSHA1" || name == "HMACMD5"; }
    public bool SupportsPublicKey(string name) { return name == "RSA" || name == "DSA"; }
  }
}
