/*
 * Exposes a whole byte array, or an offset-and-count slice of it, as a MemoryStream behind the
 * sink.
 */
namespace App.Records
{
    sealed class ByteArrayStream : ByteSink
    {
        internal ByteArrayStream(byte[] data) : base(new System.IO.MemoryStream(data))
        {
        }

        internal ByteArrayStream(byte[] data, int offset, int count) : base(new System.IO.MemoryStream(data, offset, count))
        {
        }

    }

}
