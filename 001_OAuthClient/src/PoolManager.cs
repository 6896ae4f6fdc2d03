/*
 * Hands out connections, optionally from a pool keyed by a normalised connection string. Acquire
 * reuses an idle entry with the same key, or opens a new one while under the size limit, and
 * otherwise waits and scans again. ReleaseConn marks an entry idle with a fresh expiry, and
 * RemoveExpired closes idle entries whose expiry has passed. The pool and its lock are static, so
 * all instances share them.
 */
namespace OAuthClient
{
	using EvdeFen.Sql;
	using System;

	internal class PoolManager : IConnectionPool
	{
		public static readonly string UseConnectionPooling = "useconnectionpooling";
		protected internal static readonly string PoolMaxSizeKey = "poolmaxsize";
		protected internal static readonly string PoolWaitTimeKey = "poolwaittime";
		protected internal static readonly string PoolIdleTimeoutKey = "poolidletimeout";
		private static readonly int IdleState = 0;
		private static readonly int InUseState = 1;
		private static readonly object SyncRoot = new object();
		private static NodeList<PooledConnection> pool = new NodeList<PooledConnection>();
		private string providerName;
		/// <summary>
		/// Set on every pooled Acquire and read by ReleaseConn. It belongs to each instance, while
		/// the pool itself is shared.
		/// </summary>
		private int idleTimeout = 0;

		public PoolManager()
		{
			providerName = "Data Provider";
		}

		public PoolManager(string a)
		{
			providerName = a;
		}

		public IDataConnection Acquire(string a)
		{
			ProviderParameter b = ConnectionHelpers.ParseKeyValues(a);
			bool c = StringHelper.ToBool((string) b.Get(UseConnectionPooling), false);
			int h;
			long i;
			string k;
			PooledConnection s;
			if (c)
			{
				// These values come from the connection string, and seconds are multiplied by 1000
				// to match the millisecond clock. The defaults are 100 entries, no wait limit and
				// 60 seconds of idle time.
				h = StringHelper.ParseInt((string) b.Get(PoolMaxSizeKey), 100);
				i = StringHelper.ParseInt((string) b.Get(PoolWaitTimeKey), 0) * 1000;
				this.idleTimeout = StringHelper.ParseInt((string) b.Get(PoolIdleTimeoutKey), 60) * 1000;
				k = BuildPoolKey(b);
				lock (SyncRoot)
				{
					// A positive wait becomes an absolute deadline; for example, poolwaittime=5
					// gives now + 5000. Zero or a negative value keeps the loop running until a
					// connection is returned.
					if (i > 0L)
					{
						i += Timer2.ClockMillis();
					}

					while (i <= 0L || Timer2.ClockMillis() < i)
					{
						RemoveExpired();
						for (int m = 0; m < pool.I(); m++)
						{
							s = pool.Q(m);
							if (s.GetState() == IdleState && k.Equals(s.GetKey()))
							{
								// Reusing an entry renews its expiry to now + idleTimeout and
								// marks it in use before it is returned.
								s.SetExpiresAt(this.idleTimeout + Timer2.ClockMillis());
								s.SetState(InUseState);
								return s;
							}
						}

						// A maximum size of zero or less puts no limit on new entries.
						if (h <= 0 || pool.I() < h)
						{
							s = new PooledConnection(providerName);
							s.SetExpiresAt(this.idleTimeout + Timer2.ClockMillis());
							s.SetState(InUseState);
							s.SetKey(k);
							this.ApplyProperties(s, b);
							s.Open();
							pool.Add(s);
							return s;
						}

						// When the pool is full, CommandFactory.U is called with the lock and 20
						// before the next scan.
						CommandFactory.U(SyncRoot, 20);
					}
				}

				throw new CacheException("EvdeFenPooledConnection", "Create connection timeout.");
			}

			// Without pooling, the connection is opened directly and never added to the pool, but
			// expired pooled entries are still cleared first.
			RemoveExpired();
			s = new PooledConnection(providerName);
			this.ApplyProperties(s, b);
			s.Open();
			return s;
		}

		public void ReleaseConn(IDataConnection a)
		{
			PooledConnection b = (PooledConnection) a;
			if (a != null)
			{
				// A connection already at the idle state, such as an unpooled one still at state
				// 0, is closed instead of being handed back to the pool.
				if (b.GetState() == IdleState)
				{
					b.Close();
				}
				else
				{
					lock (SyncRoot)
					{
						b.SetExpiresAt(this.idleTimeout + Timer2.ClockMillis());
						b.SetState(IdleState);
						CommandFactory.v(SyncRoot);
					}

					RemoveExpired();
				}
			}
		}

		public void ClearAll()
		{
			PooledConnection b;
			lock (SyncRoot)
			{
				for (int a = 0; a < pool.I(); a++)
				{
					b = pool.Q(a);
					if (b.GetState() == IdleState && b.BeginTransaction() <= Timer2.ClockMillis())
					{
						pool.d(a);
						a--;
						try
						{
							b.Close();
						}
						catch (System.Exception)
						{
						}
					}
				}
			}
		}

		private static void RemoveExpired()
		{
			PooledConnection b;
			lock (SyncRoot)
			{
				for (int a = 0; a < pool.I(); a++)
				{
					b = pool.Q(a);
					if (b.GetState() == IdleState && b.BeginTransaction() <= Timer2.ClockMillis())
					{
						pool.d(a);
						a--;
						try
						{
							b.Close();
						}
						catch (System.Exception)
						{
						}
					}
				}
			}
		}

		/// <summary>
		/// Keys are sorted so that the same settings in any order give the same pool key. Only
		/// string values count, and the pool settings and names starting with "_" are left out.
		/// </summary>
		private static string BuildPoolKey(ProviderParameter a)
		{
			ConnectionStringBuilder b = new ConnectionStringBuilder();
			StringList c = new StringList();
			KeyIterator h = a.GetKeys();
			string i;
			object m;
			string s, t;
			while (h.HasNext())
			{
				i = (string) h.Next();
				c.Add((object) i);
			}

			c.Sort();
			for (int k = 0; k < c.Count; k++)
			{
				i = (string) c[k];
				m = a.Get(i);
				if (m is string)
				{
					s = (string) m;
					bool u = !StringHelper.EqualsIgnoreCase(i, UseConnectionPooling) && !StringHelper.EqualsIgnoreCase(i, PoolMaxSizeKey) && !StringHelper.EqualsIgnoreCase(i, PoolWaitTimeKey) && !StringHelper.EqualsIgnoreCase(i, PoolIdleTimeoutKey);
					if (u && !i.StartsWith("_"))
					{
						b.AppendPair(i, s);
					}
				}
			}

			t = b.ToConnectionString();
			return t;
		}

		private void ApplyProperties(BaseDataConnection a, ProviderParameter b)
		{
			KeyIterator c = b.GetKeys();
			while (c.HasNext())
			{
				string h = (string) c.Next();
				string i = (string) b.Get(h);
				a.SetConnectionProperty(h, i);
			}
		}
	}
}
