// Stand-in for nsoftware IP*Works! Http: GET of a URL into the download stream through .NET's HttpWebRequest.
using System;
using System.ComponentModel;
using System.IO;
using System.Net;

namespace nsoftware.IPWorks
{
    public class IPWorksHttpException : Exception
    {
        public IPWorksHttpException(int code, string message, Exception inner = null) : base(message, inner) { Code = code; }
        public int Code { get; }
    }

    public class Http : Component
    {
        Stream downloadStream;

        public Http() { }
        public Http(IContainer container) { container?.Add(this); }

        public string About { get; set; } = "";
        public string URL { get; set; } = "";
        public string LocalFile { get; set; } = "";
        public string TransferredData { get; private set; } = "";

        public void SetDownloadStream(Stream downloadStream) { this.downloadStream = downloadStream; }

        /// <summary>Fetches url; the body goes to the download stream, else LocalFile, else TransferredData.</summary>
        public void Get(string url)
        {
            URL = url;
            try
            {
                var req = (HttpWebRequest)WebRequest.Create(url);
                using (var resp = (HttpWebResponse)req.GetResponse())
                using (var s = resp.GetResponseStream())
                {
                    // This stub raises no events. IPWorks Http also passes the received body and
                    // progress through its transfer event.
                    if (downloadStream != null) { s.CopyTo(downloadStream); downloadStream.Flush(); }
                    else if (!string.IsNullOrEmpty(LocalFile)) using (var f = new FileStream(LocalFile, FileMode.Create)) s.CopyTo(f);
                    else using (var r = new StreamReader(s)) TransferredData = r.ReadToEnd();
                }
            }
            catch (WebException e)
            {
                int code = e.Response is HttpWebResponse hr ? (int)hr.StatusCode : 0;
                throw new IPWorksHttpException(code, e.Message, e);
            }
        }
    }
}
