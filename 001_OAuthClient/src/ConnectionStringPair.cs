/*
 * Holds one ConnectionStringParser entry: raw key, normalized key, value.
 */
namespace OAuthClient
{
	#pragma warning disable 0168, 1591
	class ConnectionStringPair
	{
		public string OriginalKey;
		public string NormalizedKey;
		public string ParsedValue;
	}
	#pragma warning restore 0168, 1591
}
