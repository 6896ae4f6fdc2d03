// Stand-in for the Outlook interop library (Application, NameSpace, MAPIFolder, MailItem, Attachments).
// Outlook is a host program that is not on this machine: MailItem.Send writes the mail as a text file
// (recipients, subject, attachments, body) into the outbox folder: environment OUTLOOK_OUTBOX, default
// Outbox beside the program.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>
    /// Imitates only the mail path of Outlook: Application creates MailItem objects, attachments
    /// are checked against the disk when added, and Send records the mail as a file instead of
    /// handing it to Outlook.
    /// </summary>
    public enum OlItemType { olMailItem = 0 }

    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderDrafts = 16 }

    public class Application
    {
        public NameSpace GetNamespace(string Type) => new NameSpace(Type);

        public object CreateItem(OlItemType ItemType)
        {
            if (ItemType != OlItemType.olMailItem) throw new ArgumentException("Only mail items can be created.", nameof(ItemType));
            return new MailItem();
        }
    }

    public class NameSpace
    {
        internal NameSpace(string type) { Type = type; }
        public string Type { get; }
        /// <summary>
        /// Folders carry only a name taken from the enum member (olFolderInbox gives Inbox),
        /// whereas Outlook's folders hold items and subfolders, which these do not.
        /// </summary>
        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType) => new MAPIFolder(FolderType.ToString().Substring("olFolder".Length));
    }

    public class MAPIFolder
    {
        internal MAPIFolder(string name) { Name = name; }
        public string Name { get; }
    }

    public class Attachment
    {
        internal Attachment(string path) { PathName = path; }
        public string PathName { get; }
        public string FileName => System.IO.Path.GetFileName(PathName);
    }

    public class Attachments
    {
        internal readonly List<Attachment> Items = new List<Attachment>();
        public int Count => Items.Count;

        public Attachment Add(object Source)
        {
            string path = Convert.ToString(Source);
            if (System.IO.Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
            if (!File.Exists(path)) throw new FileNotFoundException("Cannot find this file. Verify the path and file name are correct.", path);
            var a = new Attachment(path);
            Items.Add(a);
            return a;
        }
    }

    public class MailItem
    {
        static int counter;

        public string To { get; set; } = "";
        public string CC { get; set; } = "";
        public string BCC { get; set; } = "";
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public Attachments Attachments { get; } = new Attachments();

        /// <summary>Writes the mail into the outbox folder; returns nothing, as Outlook's Send.</summary>
        public void Send()
        {
            if (string.IsNullOrWhiteSpace(To) && string.IsNullOrWhiteSpace(CC) && string.IsNullOrWhiteSpace(BCC))
                throw new InvalidOperationException("There must be at least one name or contact group in the To, Cc, or Bcc box.");
            string outbox = Environment.GetEnvironmentVariable("OUTLOOK_OUTBOX");
            if (string.IsNullOrEmpty(outbox)) outbox = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Outbox");
            Directory.CreateDirectory(outbox);
            var sb = new StringBuilder();
            sb.AppendLine("Date: " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss zzz"));
            sb.AppendLine("To: " + To);
            sb.AppendLine("CC: " + CC);
            sb.AppendLine("BCC: " + BCC);
            sb.AppendLine("Subject: " + Subject);
            foreach (var a in Attachments.Items)
                sb.AppendLine("Attachment: " + a.PathName + " (" + new FileInfo(a.PathName).Length + " bytes)");
            sb.AppendLine();
            sb.AppendLine(Body);
            string name = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + "-" + Interlocked.Increment(ref counter) + ".txt";
            File.WriteAllText(System.IO.Path.Combine(outbox, name), sb.ToString());
        }
    }
}
