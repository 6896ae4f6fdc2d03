/*
 * Connection that carries the bookkeeping PoolManager needs: a state (0 idle, 1 in use), an
 * absolute expiry time in milliseconds and the pool key it was opened under.
 */
namespace OAuthClient
{
	internal class PooledConnection : BaseDataConnection
	{
		private int state = 0;
		private long expiresAt = 0L;
		private string poolKey = null;

		public PooledConnection(string b) : base(b)
		{
		}

		public override ConnectionInfo BuildConnectionInfo()
		{
			ConnectionInfo b = new CacheCommandFactory();
			return b;
		}

		public int GetState()
		{
			int b = state;
			return b;
		}

		/// <summary>
		/// Returns the stored expiry time and starts nothing; PoolManager compares this value with
		/// the clock.
		/// </summary>
		public long BeginTransaction()
		{
			long b = expiresAt;
			return b;
		}

		public string GetKey()
		{
			string b = poolKey;
			return b;
		}

		public void SetState(int b)
		{
			state = b;
		}

		public void SetExpiresAt(long b)
		{
			expiresAt = b;
		}

		public void SetKey(string b)
		{
			poolKey = b;
		}
	}
}
