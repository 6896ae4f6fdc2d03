// What ConnectionOptions.cs (the cache and sync options of a connection string) calls and the part lacks:
// StringHelper.da, which trims a key or value of an option pair.
using System;

namespace OAuthClient
{
	static partial class StringHelper
	{
		/// <summary>The text without surrounding whitespace; null stays null (an option given with no value).</summary>
		public static string da(string s) { return s == null ? null : s.Trim(); }
	}
}
