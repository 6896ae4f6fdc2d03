namespace App.Records
{
    /// <summary>
    /// In-memory byte sink whose length and contents come from the base stream.
    /// </summary>
    sealed class ByteStreamBuffer : ByteSink
    {
        public long GetLength()
        {
            return H.Length;
        }

        public byte[] ToByteArray()
        {
            return uy();
        }

        public void Reset()
        {
            // The position is set first so that later writes start at zero after truncation.
            H.Position = 0L;
            H.SetLength(0L);
        }

    }

}
