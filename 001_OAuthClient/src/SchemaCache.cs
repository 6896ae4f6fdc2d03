/*
 * Holds database metadata (column infos, tables, views, schemas, procedures, their parameters and
 * indexes) in seven maps of timestamped entries keyed by the upper-cased key. Each setter stores
 * the value with the current clock. Each getter takes a TTL in seconds and returns null when the
 * entry is missing or older, so callers treat null as a miss. The GetAll methods and keyless
 * GetSchemas combine every entry of one map, but return null as soon as one is expired or when
 * nothing is found.
 */
using System;
namespace OAuthClient
{
	internal class SchemaCache
	{
		public EvdeFen.Sql.ColumnInfo[] GetColumnInfo(string key, int ttl)
		{
			// Upper-casing makes keys case-insensitive, e.g. dbo.Orders and DBO.ORDERS share an
			// entry; a null key throws.
			CacheEntry entry = columnInfos.Get(key.ToUpper());
			// With ttl 30 and an entry stored at clock 1000, a read at 31000 still returns it and
			// one at 31001 returns null.
			if (entry == null || entry.IsExpired(ttl))
			{
				return null;
			}
			return (EvdeFen.Sql.ColumnInfo[]) entry.Value;
		}
		
		public void SetColumnInfo(string key, EvdeFen.Sql.ColumnInfo[] value)
		{
			CacheEntry entry = new CacheEntry();
			entry.Value = value;
			// The timestamp is taken at store time, so overwriting a key restarts its TTL.
			entry.Timestamp = Timer2.ClockMillis();
			columnInfos.Put(key.ToUpper(), entry);
		}
		
		public EvdeFen.Sql.IndexInfo[] GetIndexInfo(string key, int ttl)
		{
			CacheEntry entry = indexes.Get(key.ToUpper());
			if (entry == null || entry.IsExpired(ttl))
			{
				return null;
			}
			return (EvdeFen.Sql.IndexInfo[]) entry.Value;
		}
		
		public void SetIndexInfo(string key, EvdeFen.Sql.IndexInfo[] value)
		{
			CacheEntry entry = new CacheEntry();
			entry.Value = value;
			entry.Timestamp = Timer2.ClockMillis();
			indexes.Put(key.ToUpper(), entry);
		}
		
		public EvdeFen.Sql.SpParameterInfo[] GetSpParameters(string key, int ttl)
		{
			CacheEntry entry = spParameters.Get(key.ToUpper());
			if (entry == null || entry.IsExpired(ttl))
			{
				return null;
			}
			return (EvdeFen.Sql.SpParameterInfo[]) entry.Value;
		}
		
		public void SetSpParameters(string key, EvdeFen.Sql.SpParameterInfo[] value)
		{
			CacheEntry entry = new CacheEntry();
			entry.Value = value;
			entry.Timestamp = Timer2.ClockMillis();
			spParameters.Put(key.ToUpper(), entry);
		}
		
		public void SetSchemas(string key, EvdeFen.Sql.SchemaInfo[] value)
		{
			CacheEntry entry = new CacheEntry();
			entry.Value = value;
			entry.Timestamp = Timer2.ClockMillis();
			schemas.Put(key.ToUpper(), entry);
		}
		
		public EvdeFen.Sql.SchemaInfo[] GetSchemas(string key, int ttl)
		{
			// A key selects one entry; a null key merges the arrays of all entries, skipping null
			// arrays.
			if (key != null)
			{
				CacheEntry entry = schemas.Get(key.ToUpper());
				if (entry == null || entry.IsExpired(ttl))
				{
					return null;
				}
				return (EvdeFen.Sql.SchemaInfo[]) entry.Value;
			}
			ParameterList<EvdeFen.Sql.SchemaInfo> result = new ParameterList<EvdeFen.Sql.SchemaInfo>();
			KeyIterator keys = schemas.GetKeys();
			while (keys.HasNext())
			{
				CacheEntry entry = schemas.Get((string) keys.Next());
				// One expired entry discards the whole merge, so a partly stale list is never
				// returned.
				if (entry.IsExpired(ttl))
				{
					return null;
				}
				EvdeFen.Sql.SchemaInfo[] items = (EvdeFen.Sql.SchemaInfo[]) entry.Value;
				if (items != null)
				{
					foreach (EvdeFen.Sql.SchemaInfo item in items)
					{
						result.Add(item);
					}
				}
			}
			// An empty merge is reported as a miss, the same as expiry.
			if (result.Count() == 0)
			{
				return null;
			}
			return result.ToArray();
		}
		
		public EvdeFen.Sql.TableInfo GetTable(string key, int ttl)
		{
			CacheEntry entry = tables.Get(key.ToUpper());
			if (entry == null || entry.IsExpired(ttl))
			{
				return null;
			}
			return (EvdeFen.Sql.TableInfo) entry.Value;
		}
		
		public void SetTable(string key, EvdeFen.Sql.TableInfo value)
		{
			CacheEntry entry = new CacheEntry();
			entry.Value = value;
			entry.Timestamp = Timer2.ClockMillis();
			tables.Put(key.ToUpper(), entry);
		}
		
		/// <summary>
		/// Procedures have no single getter; GetAllSps reads them.
		/// </summary>
		public void SetSp(string key, EvdeFen.Sql.SpInfo value)
		{
			CacheEntry entry = new CacheEntry();
			entry.Value = value;
			entry.Timestamp = Timer2.ClockMillis();
			procedures.Put(key.ToUpper(), entry);
		}
		
		public EvdeFen.Sql.TableInfo GetView(string key, int ttl)
		{
			CacheEntry entry = this.views.Get(key.ToUpper());
			if (entry == null || entry.IsExpired(ttl))
			{
				return null;
			}
			return (EvdeFen.Sql.TableInfo) entry.Value;
		}
		
		public void SetView(string key, EvdeFen.Sql.TableInfo value)
		{
			CacheEntry entry = new CacheEntry();
			entry.Value = value;
			entry.Timestamp = Timer2.ClockMillis();
			this.views.Put(key.ToUpper(), entry);
		}
		
		public EvdeFen.Sql.TableInfo[] GetAllTables(int ttl)
		{
			ParameterList<EvdeFen.Sql.TableInfo> result = new ParameterList<EvdeFen.Sql.TableInfo>();
			KeyIterator keys = tables.GetKeys();
			while (keys.HasNext())
			{
				CacheEntry entry = tables.Get((string) keys.Next());
				// As in GetSchemas, one expired table makes the whole list null rather than a
				// partial one.
				if (entry.IsExpired(ttl))
				{
					return null;
				}
				result.Add((EvdeFen.Sql.TableInfo) entry.Value);
			}
			if (result.Count() == 0)
			{
				return null;
			}
			return result.ToArray();
		}
		
		public EvdeFen.Sql.SpInfo[] GetAllSps(int ttl)
		{
			ParameterList<EvdeFen.Sql.SpInfo> result = new ParameterList<EvdeFen.Sql.SpInfo>();
			KeyIterator keys = procedures.GetKeys();
			while (keys.HasNext())
			{
				CacheEntry entry = procedures.Get((string) keys.Next());
				if (entry.IsExpired(ttl))
				{
					return null;
				}
				result.Add((EvdeFen.Sql.SpInfo) entry.Value);
			}
			if (result.Count() == 0)
			{
				return null;
			}
			return result.ToArray();
		}
		
		public EvdeFen.Sql.TableInfo[] GetAllViews(int ttl)
		{
			ParameterList<EvdeFen.Sql.TableInfo> result = new ParameterList<EvdeFen.Sql.TableInfo>();
			KeyIterator keys = this.views.GetKeys();
			while (keys.HasNext())
			{
				CacheEntry entry = this.views.Get((string) keys.Next());
				if (entry.IsExpired(ttl))
				{
					return null;
				}
				result.Add((EvdeFen.Sql.TableInfo) entry.Value);
			}
			if (result.Count() == 0)
			{
				return null;
			}
			return result.ToArray();
		}
		
		/// <summary>
		/// Removes expired entries from the column, table, view and schema maps; parameters,
		/// procedures and indexes are left as they are.
		/// </summary>
		public void PurgeExpired(int ttl)
		{
			PurgeMap(columnInfos, ttl);
			PurgeMap(tables, ttl);
			PurgeMap(this.views, ttl);
			PurgeMap(schemas, ttl);
		}
		
		private CacheDictionary<string, CacheEntry> columnInfos = new CacheDictionary<string, CacheEntry>();
		
		private CacheDictionary<string, CacheEntry> tables = new CacheDictionary<string, CacheEntry>();
		
		private CacheDictionary<string, CacheEntry> views = new CacheDictionary<string, CacheEntry>();
		
		private CacheDictionary<string, CacheEntry> schemas = new CacheDictionary<string, CacheEntry>();
		
		private CacheDictionary<string, CacheEntry> spParameters = new CacheDictionary<string, CacheEntry>();
		
		private CacheDictionary<string, CacheEntry> procedures = new CacheDictionary<string, CacheEntry>();
		
		private CacheDictionary<string, CacheEntry> indexes = new CacheDictionary<string, CacheEntry>();
		
		/// <summary>
		/// Checks every key against ttl and removes the expired ones from map.
		/// </summary>
		private void PurgeMap(CacheDictionary<string, CacheEntry> map, int ttl)
		{
			KeyIterator keys = map.GetKeys();
			while (keys.HasNext())
			{
				string key = (string) keys.Next();
				CacheEntry entry = map.Get(key);
				if (entry.IsExpired(ttl))
				{
					map.Remove(key);
				}
			}
		}
	}
}
