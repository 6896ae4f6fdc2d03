/*
 * Holds a per-instance string-to-string CacheDictionary beside a static string-keyed table of such
 * dictionaries; the private constructor limits creation to code inside the class.
 */
using System.Data.Common;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Security.Principal;
using System.Timers;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace OAuthClient
{
	internal partial class LookupCache
	{
		/// <summary>
		/// Not initialized here, so it stays null until assigned.
		/// </summary>
		private static CacheDictionary<string, CacheDictionary<string, string>> sharedTables;

		/// <summary>
		/// Created fresh for each instance.
		/// </summary>
		private CacheDictionary<string, string> entries = new CacheDictionary<string, string>();

		private LookupCache()
		{
		}
	}
}
