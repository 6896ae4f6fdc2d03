/*
 * Opens a file for writing as this sink's base stream, either truncating it or appending to it,
 * and reports any failure to open it as an IOException.
 */
using System;
using System.IO;

namespace App.Records
{
    internal sealed class FileWriter : ByteSink
    {
        internal FileWriter(string path) : this(path, false) { }

        /// <summary>
        /// Unless a sharing mode is given, no other handle may open the file while this writer
        /// holds it.
        /// </summary>
        internal FileWriter(string path, bool append) : this(path, append, FileShare.None) { }

        internal FileWriter(string path, bool append, FileShare share)
        {
            try
            {
                this.BaseStream = FileSource.Open(path, append ? FileMode.Append : FileMode.Create, FileAccess.Write, share);
            }
            catch (Exception e)
            {
                // Every exception, even an IOException, is rewrapped with the same message, so
                // callers only need to catch IOException.
                throw new IOException(e.Message, e);
            }
        }
    }
}
