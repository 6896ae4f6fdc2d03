/*
 * Timestamped cached value that counts as expired once more than the given seconds elapse.
 */
namespace OAuthClient
{
	internal sealed class CacheEntry
	{
		public long Timestamp;
		
		public object Value;
		
		public bool IsExpired(int seconds)
		{
			long elapsed = Timer2.ClockMillis() - this.Timestamp;
			bool expired = elapsed > seconds * 1000;
			return expired;
		}
	}
}
