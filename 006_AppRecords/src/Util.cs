// The library's missing utility methods that its SSH code calls, written from their callers.
using System;
using System.Collections;
using System.Globalization;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace App.Records {
  /// <summary>Shared constants of the library.</summary>
  internal static class ProtocolConstants {
    /// <summary>Empty string.</summary>
    public static readonly string Empty = "";
    /// <summary>Empty byte array.</summary>
    public static readonly byte[] EmptyBytes = new byte[0];
    /// <summary>Line break used in logged text.</summary>
    public static readonly string NewLine = "\r\n";
    /// <summary>End of a line in the SSH version exchange (the CR is dropped when read).</summary>
    public static readonly byte[] DefaultEol = new byte[] { 10 };
    /// <summary>Windows security (SSPI, CryptoAPI key handles) is at hand: never under Mono.</summary>
    public static readonly bool WindowsSecurity = false;
    /// <summary>FIPS-only mode.</summary>
    public static readonly bool FipsOnly = false;
  }

  internal class SshMessage {
    public static readonly byte[] EmptyBytes = ProtocolConstants.EmptyBytes;
  }

  /// <summary>Array copy helpers.</summary>
  internal static class ArrayUtil {
    public static void Copy(Array src, int srcOffset, Array dst, int dstOffset, int count) { Array.Copy(src, srcOffset, dst, dstOffset, count); }
  }

  /// <summary>Hashtable and monitor helpers.</summary>
  internal static class CollectionUtil {
    /// <summary>Wakes every thread waiting on the lock object.</summary>
    public static void PulseAll(object lockObject) { lock (lockObject) Monitor.PulseAll(lockObject); }
    /// <summary>Value of a key, or null.</summary>
    public static object Get(Hashtable table, object key) { return table[key]; }
    /// <summary>Sets a key's value.</summary>
    public static void Put(Hashtable table, object key, object value) { table[key] = value; }
    /// <summary>Enumerator over a copy of the table's keys, so entries may be removed meanwhile.</summary>
    public static IEnumerator EnumerateKeys(Hashtable table) { return new ArrayList(table.Keys).GetEnumerator(); }
    /// <summary>Enumerator over a copy of a collection.</summary>
    public static IEnumerator EnumerateCopy(ICollection values) { return new ArrayList(values).GetEnumerator(); }
  }

  /// <summary>A list of objects (queue of received packets, lists of algorithm names).</summary>
  internal sealed class ObjectList : ArrayList {
    public void AddUnique(object item) { if (!Contains(item)) Add(item); }
    public int GetCount() { return Count; }
  }

  /// <summary>The matches of a pattern in one input.</summary>
  internal sealed class MatchSet {
    private readonly string input;
    private readonly MatchCollection matches;
    public MatchSet(string input, MatchCollection matches) { this.input = input; this.matches = matches; }
    /// <summary>Any match.</summary>
    public bool HasMatch() { return matches.Count > 0; }
    /// <summary>The input with every match replaced.</summary>
    public string ReplaceAll(string replacement) {
      StringBuilder sb = new StringBuilder();
      int last = 0;
      foreach (Match m in matches) {
        sb.Append(input, last, m.Index - last);
        sb.Append(m.Result(replacement));
        last = m.Index + m.Length;
      }
      sb.Append(input, last, input.Length - last);
      return sb.ToString();
    }
  }

  /// <summary>Text, number and byte helpers.</summary>
  internal static class EncodingHelper2 {
    /// <summary>Charset of user names and passwords.</summary>
    public static readonly string Utf8Charset = "UTF-8";
    /// <summary>Charset of protocol names.</summary>
    public static readonly string AsciiCharset = "US-ASCII";

    public static Encoding Enc(string charset) {
      if (charset == null || charset.Length == 0) return new UTF8Encoding(false);
      Encoding e = Encoding.GetEncoding(charset);
      return e is UTF8Encoding ? new UTF8Encoding(false) : e;
    }

    /// <summary>Latin-1, which maps bytes 0-255 to chars one to one.</summary>
    public static Encoding Latin1() { return Encoding.GetEncoding(28591); }

    public static byte[] GetBytes(string text, string charset) { return Enc(charset).GetBytes(text ?? ""); }
    public static string GetString(byte[] data, string charset) { return Enc(charset).GetString(data); }
    /// <summary>Text to bytes, one byte per char.</summary>
    public static byte[] GetBytes(string text) { return Encoding.UTF8.GetBytes(text ?? ""); }
    public static string GetString(byte[] data) { return Encoding.UTF8.GetString(data); }
    public static string BytesToText(byte[] data) { return Latin1().GetString(data); }
    public static byte[] TextToBytes(string text) { return Latin1().GetBytes(text ?? ""); }

    /// <summary>Case-insensitive equality.</summary>
    public static bool EqualsIgnoreCase(string a, string b) { return string.Equals(a, b, StringComparison.OrdinalIgnoreCase); }
    /// <summary>Whether the list holds the item (case-insensitive).</summary>
    public static bool ContainsIgnoreCase(string[] list, string item) { foreach (string s in list) if (EqualsIgnoreCase(s, item)) return true; return false; }

    /// <summary>Splits on a separator, keeping empty parts.</summary>
    public static string[] Split(string text, string separator) { return (text ?? "").Split(new string[] { separator }, StringSplitOptions.None); }
    /// <summary>Splits on a separator; with skipEmpty, trims and drops empty parts.</summary>
    public static string[] Split(string text, string separator, bool skipEmpty) {
      string[] parts = Split(text, separator);
      if (!skipEmpty) return parts;
      ArrayList list = new ArrayList();
      foreach (string p in parts) { string t = p.Trim(); if (t.Length > 0) list.Add(t); }
      return (string[])list.ToArray(typeof(string));
    }
    /// <summary>Joins with a separator first.</summary>
    public static string JoinWith(string separator, string[] items) { return string.Join(separator, items ?? new string[0]); }
    /// <summary>Joins with the separator second.</summary>
    public static string Join(string[] items, string separator) { return string.Join(separator, items ?? new string[0]); }
    /// <summary>Joins count items from start with a separator first.</summary>
    public static string JoinWith(string separator, string[] items, int start, int count) { return string.Join(separator, items, start, Math.Min(count, items.Length - start)); }

    /// <summary>Substring from start with length.</summary>
    public static string Substring(string text, int start, int length) { return text.Substring(start, length); }
    /// <summary>Substring from index on.</summary>
    public static string SubstringFrom(string text, int start) { return text.Substring(start); }

    /// <summary>Part of an array.</summary>
    public static byte[] SubArray(byte[] data, int offset, int count) { byte[] r = new byte[count]; Array.Copy(data, offset, r, 0, count); return r; }

    /// <summary>Rounds value up to a multiple of block (block 0 or 1 leaves it).</summary>
    public static int RoundUp(int value, int block) { if (block <= 1) return value; return (value + block - 1) / block * block; }

    /// <summary>Reads a big-endian 32-bit int.</summary>
    public static int ReadInt32(byte[] data, int offset) { return (int)ReadBigEndian(data, offset, 4); }
    /// <summary>Reads count bytes big-endian as an unsigned number.</summary>
    public static long ReadBigEndian(byte[] data, int offset, int count) { long v = 0; for (int i = 0; i < count; i++) v = (v << 8) | data[offset + i]; return v; }
    public static long ReadLittleEndian(byte[] data, int offset, int count) { long v = 0; for (int i = count - 1; i >= 0; i--) v = (v << 8) | data[offset + i]; return v; }
    /// <summary>Writes count bytes of value big-endian.</summary>
    public static void WriteBigEndian(long value, byte[] data, int offset, int count) { for (int i = count - 1; i >= 0; i--) { data[offset + i] = (byte)value; value >>= 8; } }
    public static void WriteLittleEndian(long value, byte[] data, int offset, int count) { for (int i = 0; i < count; i++) { data[offset + i] = (byte)value; value >>= 8; } }
    /// <summary>A 32-bit int as 4 big-endian bytes.</summary>
    public static byte[] Int32ToBytes(int value) { byte[] r = new byte[4]; WriteBigEndian((uint)value, r, 0, 4); return r; }

    /// <summary>Value as hex text with at least digits digits.</summary>
    public static string ToHex(long value, int digits, bool upper) { return value.ToString((upper ? "X" : "x") + digits); }
    public static long ParseLong(string text, int radix) { return Convert.ToInt64(text, radix); }

    /// <summary>
    /// Encodes data: 1 Base64, 6 MD5 digest, 7 SHA-1 digest, 8 lower-case hex (as bytes of text).
    /// </summary>
    public static byte[] Encode(int kind, byte[] data) {
      switch (kind) {
        case 1: return TextToBytes(Convert.ToBase64String(data));
        case 6: using (MD5 md5 = MD5.Create()) return md5.ComputeHash(data);
        case 7: using (SHA1 sha = SHA1.Create()) return sha.ComputeHash(data);
        case 8: { StringBuilder sb = new StringBuilder(); foreach (byte x in data) sb.Append(x.ToString("x2")); return TextToBytes(sb.ToString()); }
      }
      throw new ProductException(1500, "Unknown encoding " + kind + ".");
    }

    /// <summary>Decodes data: 1 Base64, 8 hex.</summary>
    public static byte[] Decode(int kind, byte[] data) {
      string text = BytesToText(data).Trim();
      switch (kind) {
        case 1: return Convert.FromBase64String(text);
        case 8: {
          text = text.Replace(":", "").Replace(" ", "");
          byte[] r = new byte[text.Length / 2];
          for (int i = 0; i < r.Length; i++) r[i] = byte.Parse(text.Substring(2 * i, 2), NumberStyles.HexNumber);
          return r;
        }
      }
      throw new ProductException(1500, "Unknown encoding " + kind + ".");
    }
  }
}
