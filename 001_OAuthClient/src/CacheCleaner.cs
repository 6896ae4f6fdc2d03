/*
 * Runs a background timer that, once started, checks each cached table of one CacheManager and
 * invalidates those whose lifetime has passed.
 */
namespace OAuthClient
{
	internal sealed class CacheCleaner
	{
		private CacheManager manager;
		
		private System.Threading.Timer timer = null;
		
		public CacheCleaner(CacheManager manager)
		{
			this.manager = manager;
		}
		
		public void StartTimer()
		{
			if (timer == null)
			{
				// Fires at once, then every 15000 ms on a thread-pool thread; the null check keeps
				// a repeated start from creating a second timer.
				timer = new System.Threading.Timer(new System.Threading.TimerCallback(OnTimer), null, 0, 15000);
			}
		}
		
		private void CheckExpired()
		{
			string[] tableNames = manager.GetCachedTableNames();
			foreach (string tableName in tableNames)
			{
				TableCacheState state = manager.GetTableState(tableName);
				if (state.IsExpired())
				{
					manager.Invalidate(tableName);
				}
			}
		}
		
		public void StopTimer()
		{
			if (timer != null)
			{
				timer.Dispose();
			}
			timer = null;
		}
		
		private void OnTimer(object state)
		{
			CheckExpired();
		}
	}
}
