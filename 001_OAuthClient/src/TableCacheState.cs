/*
 * Records when a cached table was registered and its TTL; a TTL of -1 never expires, and
 * IsExpiredAfter checks against a caller-given TTL instead.
 */
namespace OAuthClient
{
	internal class TableCacheState
	{
		private long createdTicks;
		
		private int ttlSeconds;
		
		public TableCacheState(int ttlSeconds)
		{
			createdTicks = Timer2.ClockMillis();
			this.ttlSeconds = ttlSeconds;
		}
		
		public bool IsExpired()
		{
			if (ttlSeconds == -1)
			{
				return false;
			}
			long now = Timer2.ClockMillis();
			return now - createdTicks > ttlSeconds * 1000;
		}
		
		public bool IsExpiredAfter(int seconds)
		{
			if (seconds == -1)
			{
				return false;
			}
			long now = Timer2.ClockMillis();
			return now - createdTicks > seconds * 1000;
		}
	}
}
