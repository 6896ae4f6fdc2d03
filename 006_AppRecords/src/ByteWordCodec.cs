/*
 * Contract for writing a long into count bytes at offset and reading one back; each subclass fixes
 * the byte order.
 */
namespace App.Records
{
	internal abstract class ByteWordCodec
	{
		public abstract void WriteWords(long value, byte[] buffer, int offset, int count);

		public abstract long ReadWord(byte[] buffer, int offset, int count);
	}
}
