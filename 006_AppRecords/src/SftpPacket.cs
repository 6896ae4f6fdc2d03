// The SFTP version 3 packets that the SFTP client writes and reads.
using System;
using System.Text;

namespace App.Records {
  /// <summary>
  /// The SSH wire buffer (RFC 4251 data types): written forward, read forward from a position.
  /// Despite its name it carries every SSH message (key exchange, authentication, channels) and the
  /// SFTP packets inside channel data.
  /// </summary>
  internal sealed class SftpPacket {
    private byte[] buf;
    private int count;
    private int pos;

    public SftpPacket() { buf = new byte[256]; }

    public SftpPacket(byte[] data) { buf = data ?? new byte[0]; count = buf.Length; }

    private void Ensure(int extra) {
      if (count + extra <= buf.Length) return;
      byte[] n = new byte[Math.Max(buf.Length * 2, count + extra)];
      Array.Copy(buf, n, count);
      buf = n;
    }

    private void Need(int n) {
      if (pos + n > count || n < 0) throw new ProductException(1015, "SSH packet is shorter than its fields.");
    }

    // ---- writing ----
    /// <summary>Writes a uint32.</summary>
    public void WriteInt(int value) { Ensure(4); EncodingHelper2.WriteBigEndian((uint)value, buf, count, 4); count += 4; }
    public void WriteLong(long value) { Ensure(8); EncodingHelper2.WriteBigEndian(value, buf, count, 8); count += 8; }
    /// <summary>Writes a byte.</summary>
    public void WriteByte(byte value) { Ensure(1); buf[count++] = value; }
    /// <summary>Writes a boolean.</summary>
    public void WriteBoolean(bool value) { WriteByte((byte)(value ? 1 : 0)); }
    /// <summary>Writes raw bytes.</summary>
    public void WriteRaw(byte[] data) { if (data != null) WriteRaw(data, 0, data.Length); }
    /// <summary>Writes count raw bytes from offset.</summary>
    public void WriteRaw(byte[] data, int offset, int length) { Ensure(length); Array.Copy(data, offset, buf, count, length); count += length; }
    /// <summary>Writes an SSH string from bytes (length, then bytes).</summary>
    public void WriteBlob(byte[] data) { if (data == null) data = ProtocolConstants.EmptyBytes; WriteInt(data.Length); WriteRaw(data); }
    /// <summary>Writes an SSH string from part of an array.</summary>
    public void WriteBlob(byte[] data, int offset, int length) { WriteInt(length); WriteRaw(data, offset, length); }
    /// <summary>Writes an SSH string in UTF-8.</summary>
    public void WriteString(string text) { WriteBlob(Encoding.UTF8.GetBytes(text ?? "")); }
    /// <summary>Writes an SSH string in the given charset.</summary>
    public void WriteString(string text, string charset) { WriteBlob(EncodingHelper2.GetBytes(text ?? "", charset)); }
    /// <summary>Writes count random bytes (the KEXINIT cookie).</summary>
    public void WriteRandom(int length) { WriteRaw(CryptoHelper.RandomBytes(length)); }

    // ---- whole buffer ----
    /// <summary>Length written.</summary>
    public int GetLength() { return count; }
    /// <summary>The backing array (may be longer than GetLength()).</summary>
    public byte[] GetBuffer() { return buf; }
    /// <summary>A copy of all bytes written.</summary>
    public byte[] ToArray() { return EncodingHelper2.SubArray(buf, 0, count); }
    /// <summary>A copy of the bytes from offset to the end.</summary>
    public byte[] ToArray(int offset) { return EncodingHelper2.SubArray(buf, offset, count - offset); }
    /// <summary>A copy of length bytes from offset.</summary>
    public byte[] ToArray(int offset, int length) { return EncodingHelper2.SubArray(buf, offset, length); }
    /// <summary>Copies length bytes from offset into dest at destOffset.</summary>
    public void CopyTo(int offset, int length, byte[] dest, int destOffset) { Array.Copy(buf, offset, dest, destOffset, length); }
    /// <summary>The byte at an absolute index.</summary>
    public int ByteAt(int index) { return buf[index]; }

    // ---- reading ----
    /// <summary>Read position.</summary>
    public int GetPosition() { return pos; }
    /// <summary>Steps over the message type byte.</summary>
    public void SkipMessageType() { Need(1); pos++; }
    /// <summary>Skips bytes.</summary>
    public void Skip(int length) { Need(length); pos += length; }
    public int Remaining() { return count - pos; }
    public byte ReadByte() { Need(1); return buf[pos++]; }
    /// <summary>Reads a uint32 as int.</summary>
    public int ReadInt() { return (int)ReadUnsigned(4); }
    /// <summary>Reads length bytes as an unsigned big-endian number.</summary>
    public long ReadUnsigned(int length) { Need(length); long v = EncodingHelper2.ReadBigEndian(buf, pos, length); pos += length; return v; }
    public long ReadLong() { return ReadUnsigned(8); }
    /// <summary>Reads a boolean.</summary>
    public bool ReadBoolean() { return ReadByte() != 0; }
    /// <summary>Reads an SSH string as bytes.</summary>
    public byte[] ReadBlob() { int n = ReadInt(); Need(n); byte[] r = EncodingHelper2.SubArray(buf, pos, n); pos += n; return r; }
    public byte[] ReadBytes() { return ReadBlob(); }
    public byte[] ReadMpint() { return ReadBlob(); }
    /// <summary>Reads an SSH string as UTF-8 text.</summary>
    public string ReadString() { return Encoding.UTF8.GetString(ReadBlob()); }
    /// <summary>Reads an SSH string in the given charset.</summary>
    public string ReadString(string charset) { return EncodingHelper2.GetString(ReadBlob(), charset); }
    /// <summary>Reads count raw bytes.</summary>
    public byte[] ReadRaw(int length) { Need(length); byte[] r = EncodingHelper2.SubArray(buf, pos, length); pos += length; return r; }
  }
}
