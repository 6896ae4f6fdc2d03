// Parts of StatementCache and CachedStatement2, whose first-commit file System.Data.EvdeFen.QuickBooksOnline.cs is
// out of the build (its other classes, ColumnCollector, RetryingExecutor and the query requests, miss about 15 types
// and 100 members), holding only the members that the built files call, as that file has them: StatementCache.Find
// (MetadataDataAccess, for sys_querystats) and GetOrAdd (CachedStatement3.ReplicateTables), with what they use, and
// the statement entry CachedStatement2 (the precedent is Provider/EngineExcludedParts.cs). When the file comes into
// the build, mark both classes partial there and remove this file.
using System;
using EvdeFen.Sql;

namespace OAuthClient
{
	/// <summary>The statements of the process by id, as System.Data.EvdeFen.QuickBooksOnline.cs has them.</summary>
	internal partial class StatementCache
	{
		public static string GetOrAdd(DataStatementBase statement, KeyGenerator context)
		{
			// The entries dictionary doubles as the lock for every method here.
			object syncRoot = StatementCache.entries;
			string text;
			lock (syncRoot)
			{
				// Statements are matched by reference, so one statement object gets one id however
				// often it is added.
				CachedStatement2 entry = StatementCache.FindByStatement(statement);
				if (entry == null)
				{
					entry = new CachedStatement2(statement, context);
					StatementCache.entries.P(entry.Id, entry);
				}
				text = entry.Id;
			}
			return text;
		}
		public static CachedStatement2[] Find(string fingerprint, string id)
		{
			object syncRoot = StatementCache.entries;
			CachedStatement2[] result;
			lock (syncRoot)
			{
				ParameterList<CachedStatement2> list = new ParameterList<CachedStatement2>();
				// With a non-empty id, only that entry is checked; otherwise every entry is
				// scanned, and a null fingerprint or id matches all.
				if (!StringHelper.dr(id))
				{
					CachedStatement2 entry = StatementCache.GetEntry(id);
					if (entry != null && (fingerprint == null || StringHelper.sN(entry.Fingerprint, fingerprint)))
					{
						// Copies are returned so callers never change the cached Enabled or Count
						// values.
						list.Add(entry.Clone());
					}
				}
				else
				{
					KeyIterator iterator = StatementCache.entries.v();
					while (iterator.cR())
					{
						CachedStatement2 entry = StatementCache.entries.k((string)iterator.cV());
						if (fingerprint == null || StringHelper.sN(fingerprint, entry.Fingerprint))
						{
							if (id == null || StringHelper.sN(id, entry.Id))
							{
								list.Add(entry.Clone());
							}
						}
					}
				}
				result = list.r();
			}
			return result;
		}
		/// <summary>
		/// Takes no lock itself; callers must hold the entries lock, as GetOrAdd does.
		/// </summary>
		public static CachedStatement2 FindByStatement(IDataStatement statement)
		{
			KeyIterator iterator = StatementCache.entries.v();
			while (iterator.cR())
			{
				CachedStatement2 entry = StatementCache.entries.k((string)iterator.cV());
				if (statement == entry.GetStatement())
				{
					return entry;
				}
			}
			return null;
		}
		private static CachedStatement2 GetEntry(string id)
		{
			object syncRoot = StatementCache.entries;
			lock (syncRoot)
			{
				if (StatementCache.entries.ContainsKey(id))
				{
					return StatementCache.entries.k(id);
				}
				return null;
			}
		}
		private static CacheDictionary<string, CachedStatement2> entries = new CacheDictionary<string, CachedStatement2>();
	}

	/// <summary>A statement's entry: id, connection, text, start, running flag and row count, as System.Data.EvdeFen.QuickBooksOnline.cs has it.</summary>
	internal partial class CachedStatement2
	{
		public readonly string Id;
		public readonly string Fingerprint;
		public readonly string OriginalQuery;
		public readonly KeyGenerator Context;
		public bool Enabled;
		public long Count;
		private readonly DataStatementBase statement;
		/// <summary>
		/// New entries start disabled with a count of zero, under a random GUID id.
		/// </summary>
		public CachedStatement2(DataStatementBase statement, KeyGenerator context) : this(statement, CachedStatement2.NewId(), context, false, 0L)
		{
		}
		private CachedStatement2(DataStatementBase statement, string id, KeyGenerator context, bool enabled, long count)
		{
			this.statement = statement;
			this.Id = id;
			this.Context = context;
			this.Enabled = enabled;
			this.Count = count;
			// Fingerprint is the statement's connection name, letting Find filter by connection.
			this.Fingerprint = this.statement.GetContext().GetConnectionName();
			this.OriginalQuery = this.statement.GetQuery().GetOriginal();
		}
		public IDataStatement GetStatement()
		{
			return this.statement;
		}
		public CachedStatement2 Clone()
		{
			return new CachedStatement2(this.statement, this.Id, this.Context, this.Enabled, this.Count);
		}
		private static string NewId()
		{
			string text = Guid.NewGuid().ToString();
			return text;
		}
	}
}
