/*
 * Big-endian ByteWordCodec that passes its arguments unchanged to EncodingHelper2's big-endian
 * write and read helpers.
 */
namespace App.Records
{
	internal sealed class BigEndianCodec : ByteWordCodec
	{
		public override void WriteWords(long value, byte[] buffer, int offset, int count)
		{
			EncodingHelper2.WriteBigEndian(value, buffer, offset, count);
		}

		public override long ReadWord(byte[] buffer, int offset, int count)
		{
			return EncodingHelper2.ReadBigEndian(buffer, offset, count);
		}
	}
}
