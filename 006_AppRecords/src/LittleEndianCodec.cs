/*
 * Little-endian ByteWordCodec that hands its arguments unchanged to EncodingHelper2's
 * little-endian write and read helpers.
 */
namespace App.Records
{
	internal sealed class LittleEndianCodec : ByteWordCodec
	{
		public override void WriteWords(long value, byte[] buffer, int offset, int count)
		{
			EncodingHelper2.WriteLittleEndian(value, buffer, offset, count);
		}

		public override long ReadWord(byte[] buffer, int offset, int count)
		{
			return EncodingHelper2.ReadLittleEndian(buffer, offset, count);
		}
	}
}
