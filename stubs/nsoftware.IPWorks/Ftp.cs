// Stand-in for nsoftware IP*Works! Ftp: logon, long directory listing and download of RemoteFile
// into the download stream, through .NET's FtpWebRequest; progress comes as OnTransfer events.
using System;
using System.ComponentModel;
using System.IO;
using System.Net;

namespace nsoftware.IPWorks
{
    public class FtpTransferEventArgs : EventArgs
    {
        public FtpTransferEventArgs(int direction, long bytesTransferred, int percentDone)
        {
            Direction = direction;
            BytesTransferred = bytesTransferred;
            PercentDone = percentDone;
        }
        public int Direction { get; }
        public long BytesTransferred { get; }
        public int PercentDone { get; }
    }

    public delegate void OnTransferHandler(object sender, FtpTransferEventArgs e);

    public class IPWorksFtpException : Exception
    {
        public IPWorksFtpException(int code, string message, Exception inner = null) : base(message, inner) { Code = code; }
        public int Code { get; }
    }

    public class Ftp : Component
    {
        Stream downloadStream;
        bool loggedOn;

        public Ftp() { }
        public Ftp(IContainer container) { container?.Add(this); }

        public string About { get; set; } = "";
        public string RemoteHost { get; set; } = "";
        public int RemotePort { get; set; } = 21;
        public string User { get; set; } = "";
        public string Password { get; set; } = "";
        public string RemotePath { get; set; } = "";
        public string RemoteFile { get; set; } = "";
        public string LocalFile { get; set; } = "";

        public event OnTransferHandler OnTransfer;

        Uri Target(string file)
        {
            string path = (RemotePath ?? "").Trim('/');
            string name = string.IsNullOrEmpty(path) ? file : path + "/" + file;
            return new Uri("ftp://" + RemoteHost + ":" + RemotePort + "/" + name);
        }

        FtpWebRequest Request(string method, string file)
        {
            if (string.IsNullOrEmpty(RemoteHost)) throw new IPWorksFtpException(118, "RemoteHost is not set.");
            var r = (FtpWebRequest)WebRequest.Create(Target(file));
            r.Method = method;
            r.Credentials = new NetworkCredential(string.IsNullOrEmpty(User) ? "anonymous" : User, Password);
            r.UseBinary = true;
            r.KeepAlive = true;
            return r;
        }

        T Run<T>(Func<T> action)
        {
            try { return action(); }
            catch (WebException e)
            {
                int code = e.Response is FtpWebResponse fr ? (int)fr.StatusCode : 0;
                throw new IPWorksFtpException(code, e.Message, e);
            }
            catch (UriFormatException e) { throw new IPWorksFtpException(118, e.Message, e); }
        }

        /// <summary>Connects and authenticates (the working directory is asked for as the proof).</summary>
        public void Logon()
        {
            Run(() => { using (Request(WebRequestMethods.Ftp.PrintWorkingDirectory, "").GetResponse()) { } return 0; });
            loggedOn = true;
        }

        public void Logoff()
        {
            // Logoff only clears the flag here: no QUIT is sent and no connection is closed.
            // IPWorks Ftp, unlike this stub, ends the session with the server on Logoff.
            loggedOn = false;
        }

        /// <summary>Lists RemotePath in long form; the listing is returned line by line.</summary>
        public string[] ListDirectoryLong()
        {
            EnsureLogon();
            return Run(() =>
            {
                using (var resp = Request(WebRequestMethods.Ftp.ListDirectoryDetails, "").GetResponse())
                using (var reader = new StreamReader(resp.GetResponseStream()))
                    return reader.ReadToEnd().Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);
            });
        }

        public void SetDownloadStream(Stream downloadStream) { this.downloadStream = downloadStream; }

        /// <summary>Downloads RemoteFile into the download stream (or LocalFile), raising OnTransfer with the percentage done.</summary>
        public void Download()
        {
            EnsureLogon();
            if (string.IsNullOrEmpty(RemoteFile)) throw new IPWorksFtpException(118, "RemoteFile is not set.");
            long size = Run(() =>
            {
                try { using (var r = Request(WebRequestMethods.Ftp.GetFileSize, RemoteFile).GetResponse()) return r.ContentLength; }
                catch (WebException) { return -1L; } // servers without SIZE: progress is reported at the end only
            });
            // With no download stream and an empty LocalFile, the FileStream constructor throws
            // here. IPWorks Ftp, unlike this stub, hands the received data to its transfer event
            // when LocalFile is empty, and these event args carry no data.
            Stream target = downloadStream ?? new FileStream(LocalFile, FileMode.Create);
            try
            {
                Run(() =>
                {
                    using (var resp = Request(WebRequestMethods.Ftp.DownloadFile, RemoteFile).GetResponse())
                    using (var s = resp.GetResponseStream())
                    {
                        var buf = new byte[81920];
                        long done = 0;
                        int n;
                        while ((n = s.Read(buf, 0, buf.Length)) > 0)
                        {
                            target.Write(buf, 0, n);
                            done += n;
                            if (size > 0) OnTransfer?.Invoke(this, new FtpTransferEventArgs(1, done, (int)Math.Min(100, done * 100 / size)));
                        }
                        if (size <= 0) OnTransfer?.Invoke(this, new FtpTransferEventArgs(1, done, 100));
                    }
                    return 0;
                });
                target.Flush();
            }
            finally
            {
                if (downloadStream == null) target.Dispose();
            }
        }

        void EnsureLogon()
        {
            if (!loggedOn) Logon();
        }
    }
}
