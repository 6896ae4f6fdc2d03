/*
 * Orders strings while ignoring case, by passing the ignore-case flag to String.Compare.
 */
using System.Collections.Generic;

namespace OAuthClient
{
	/// <summary>
	/// Compares strings case-insensitively.
	/// </summary>
	internal class CaseInsensitiveComparer : IComparer<string>
	{
		public int Compare(string a, string b)
		{
			int rv = System.String.Compare(a, b, true);
			return rv;
		}
	}
}
