/*
 * Turns a running count into a whole-number percentage of Total and remembers the last value it
 * computed.
 */
using System.Net.Sockets;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Data.SqlClient;
using System.Data.Common;
using System.Data.SqlTypes;
using System.Data.OleDb;
using System.Transactions;
using Microsoft.Win32;
using System.Security.Cryptography.Xml;
using System.Security;
using System.Security.Cryptography.Pkcs;
namespace OAuthClient
{
	internal sealed class ProgressTracker
	{
		internal long Total = 0L;
		private int percent = -1;
		/// <summary>
		/// Until both Total and current are positive, this returns the stored value, which starts
		/// at -1. Total 200 with current 50 gives 25, and a current above Total gives more than
		/// 100.
		/// </summary>
		internal int GetPercent(long current)
		{
			int result;
			if (this.Total > 0L && current > 0L)
			{
				this.percent = (int)(100L * current / this.Total);
			}
			result = this.percent;
			return result;
		}
	}
}
