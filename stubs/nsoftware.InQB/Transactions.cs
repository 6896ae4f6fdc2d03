// Stand-in for nsoftware QuickBooks Integrator (InQB): Check and Billpayment. QuickBooks Desktop is a host
// program that is not on this machine, so Get takes the transaction id as given and Update records the
// changed transaction in a journal file instead of QuickBooks: environment QUICKBOOKS_DESKTOP_JOURNAL,
// default QuickBooksDesktop/journal.txt beside the program. Each line says that QuickBooks Desktop was
// not reached.
using System;
using System.ComponentModel;
using System.IO;

namespace nsoftware.InQB
{
    public class InQBException : Exception
    {
        public InQBException(int code, string message) : base(message) { Code = code; }
        public int Code { get; }
    }

    public abstract class QBTransaction : Component
    {
        public string QBConnectionString { get; set; } = "";
        public string QBXMLVersion { get; set; } = "6.0";
        public string TxnId { get; set; } = "";
        public string RefNumber { get; set; } = "";
        public bool IsToBePrinted { get; set; }

        protected abstract string Kind { get; }

        /// <summary>Clears the transaction's fields; the connection settings stay.</summary>
        public void Reset()
        {
            TxnId = "";
            RefNumber = "";
            IsToBePrinted = false;
        }

        /// <summary>Selects the transaction with this id for a later Update.</summary>
        public void Get(string id)
        {
            if (string.IsNullOrEmpty(id)) throw new InQBException(101, "A transaction id is required.");
            TxnId = id;
        }

        /// <summary>Records the transaction's new values in the journal (QuickBooks Desktop is not available here).</summary>
        public void Update()
        {
            if (string.IsNullOrEmpty(TxnId)) throw new InQBException(102, "No transaction selected: call Get first.");
            string journal = Environment.GetEnvironmentVariable("QUICKBOOKS_DESKTOP_JOURNAL");
            if (string.IsNullOrEmpty(journal))
                journal = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuickBooksDesktop", "journal.txt");
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(journal)));
            File.AppendAllText(journal, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + Kind + "\tTxnId=" + TxnId +
                "\tRefNumber=" + RefNumber + "\tIsToBePrinted=" + IsToBePrinted + "\tQBXMLVersion=" + QBXMLVersion +
                "\t(QuickBooks Desktop not available: update recorded by the stand-in only)" + Environment.NewLine);
        }
    }

    public class Check : QBTransaction
    {
        protected override string Kind => "Check";
    }

    public class Billpayment : QBTransaction
    {
        protected override string Kind => "BillPaymentCheck";
    }
}
