/*
 * Reports the base stream's length, hands its contents out as an array, and Reset truncates it to
 * empty for reuse.
 */
namespace App.Records
{
    sealed class ByteStreamBuffer : ByteSink
    {
        public long GetLength()
        {
            return BaseStream.Length;
        }

        public byte[] ToByteArray()
        {
            return GetMemoryBytes();
        }

        public void Reset()
        {
            BaseStream.Position = 0L;
            BaseStream.SetLength(0L);
        }

    }

}
