// Stand-in for nsoftware IP*Works! ZIP: Zip (Compress, Scan, ExtractAll, IncludeFiles, Files,
// password and encryption choice) over DotNetZip. Errors come as IPWorksZipException with the codes
// the program tells apart: 101 not a valid zip archive, 111 cannot open a file, 112 cannot write a file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using Ionic.Zip;

namespace nsoftware.IPWorksZip
{
    public enum ZipEncryptionAlgorithms { eaStandard = 0, eaAES128 = 1, eaAES192 = 2, eaAES256 = 3 }

    public class IPWorksZipException : Exception
    {
        public IPWorksZipException(int code, string message, Exception inner = null) : base(message, inner) { Code = code; }
        public int Code { get; }
    }

    public class ZIPFile
    {
        public ZIPFile(string compressedName, string decompressedName)
        {
            CompressedName = compressedName;
            DecompressedName = decompressedName;
        }
        public string CompressedName { get; set; }
        public string DecompressedName { get; set; }
    }

    public class ZIPFileList : IEnumerable
    {
        internal readonly List<ZIPFile> Items = new List<ZIPFile>();
        public int Count => Items.Count;
        public ZIPFile this[int index] => Items[index];
        public void Add(ZIPFile file) => Items.Add(file);
        public void Clear() => Items.Clear();
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class Zip : Component
    {
        public Zip() { }
        public Zip(IContainer container) { container?.Add(this); }

        public string About { get; set; } = "";
        public string ArchiveFile { get; set; } = "";
        public string ExtractToPath { get; set; } = "";
        public string Password { get; set; } = "";
        public ZipEncryptionAlgorithms EncryptionAlgorithm { get; set; } = ZipEncryptionAlgorithms.eaStandard;
        public ZIPFileList Files { get; } = new ZIPFileList();

        static string Local(string path) =>
            Path.DirectorySeparatorChar == '/' ? (path ?? "").Replace('\\', '/') : path ?? "";

        public void Reset()
        {
            ArchiveFile = "";
            ExtractToPath = "";
            Password = "";
            EncryptionAlgorithm = ZipEncryptionAlgorithms.eaStandard;
            Files.Clear();
        }

        /// <summary>Adds files to Files: a list separated by "|", each stored under its file name.</summary>
        public void IncludeFiles(string files)
        {
            // Each entry is taken as a literal path, so a wildcard pattern is not expanded here,
            // unlike IPWorks Zip, which accepts wildcards in IncludeFiles. Here such an entry
            // later fails the File.Exists check in Compress with code 111.
            foreach (var f in (files ?? "").Split('|').Select(s => s.Trim()).Where(s => s.Length > 0))
                Files.Add(new ZIPFile(Path.GetFileName(Local(f)), Local(f)));
        }

        /// <summary>Writes ArchiveFile from Files, encrypted with Password when one is set.</summary>
        public void Compress()
        {
            string archive = Local(ArchiveFile);
            using (var zip = new ZipFile())
            {
                if (!string.IsNullOrEmpty(Password))
                {
                    zip.Password = Password;
                    // DotNetZip writes WinZip AES with 128- or 256-bit keys only; a 192-bit choice is written with 256.
                    zip.Encryption = EncryptionAlgorithm == ZipEncryptionAlgorithms.eaStandard ? Ionic.Zip.EncryptionAlgorithm.PkzipWeak
                        : EncryptionAlgorithm == ZipEncryptionAlgorithms.eaAES128 ? Ionic.Zip.EncryptionAlgorithm.WinZipAes128
                        : Ionic.Zip.EncryptionAlgorithm.WinZipAes256;
                }
                zip.UseZip64WhenSaving = Zip64Option.AsNecessary;
                foreach (var f in Files.Items)
                {
                    if (!File.Exists(f.DecompressedName)) throw new IPWorksZipException(111, "Can't open file: " + f.DecompressedName);
                    zip.AddFile(f.DecompressedName, "").FileName = f.CompressedName;
                }
                try { zip.Save(archive); }
                catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
                {
                    throw new IPWorksZipException(112, "Can't write file: " + archive, e);
                }
            }
        }

        /// <summary>Reads the entries of ArchiveFile into Files.</summary>
        public void Scan()
        {
            Files.Clear();
            using (var zip = Read())
                foreach (var e in zip.Entries)
                    Files.Add(new ZIPFile(e.FileName, Path.Combine(Local(ExtractToPath), e.FileName)));
        }

        /// <summary>Extracts every entry of ArchiveFile into ExtractToPath, replacing files already there.</summary>
        public void ExtractAll()
        {
            string to = Local(ExtractToPath);
            using (var zip = Read())
            {
                foreach (var e in zip.Entries)
                {
                    try
                    {
                        if (!string.IsNullOrEmpty(Password)) e.ExtractWithPassword(to, ExtractExistingFileAction.OverwriteSilently, Password);
                        else e.Extract(to, ExtractExistingFileAction.OverwriteSilently);
                    }
                    catch (BadPasswordException ex) { throw new IPWorksZipException(109, "Bad password: " + e.FileName, ex); }
                    catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                    {
                        throw new IPWorksZipException(112, "Can't write file: " + Path.Combine(to, e.FileName), ex);
                    }
                }
            }
        }

        ZipFile Read()
        {
            string archive = Local(ArchiveFile);
            try { return ZipFile.Read(archive); }
            catch (ZipException e) { throw new IPWorksZipException(101, "Not a valid zip archive: " + archive, e); }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
                throw new IPWorksZipException(111, "Can't open file: " + archive, e);
            }
        }
    }
}
