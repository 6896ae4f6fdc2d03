/*
 * Opens an existing file for reading as the sink's base stream, while other handles may still read
 * or write it.
 */
using System;
namespace App.Records
{
    
    sealed class FileBackedStream : ByteSink
    {
        internal FileBackedStream(FileSource source) : this(source.GetPath())
        {
        }

        internal FileBackedStream(String path)
        {
            try
            {
                this.BaseStream = FileSource.Open(path, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite);
            }
            catch (System.IO.IOException)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Non-IO failures become IOException, keeping the original as InnerException.
                throw new System.IO.IOException(ex.Message, ex);
            }
        }

    }

}
