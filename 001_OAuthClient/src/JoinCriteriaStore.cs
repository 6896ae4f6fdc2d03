using EvdeFen.Sql;
using System.Collections.Generic;

namespace OAuthClient
{
	/// <summary>
	/// Records join criteria per table and lets a table's criteria be read back with their
	/// positions shifted. Each table maps to a store sorted by column name and then table alias,
	/// and each criterion in it holds a FlaggedRowList of the other join operands. Criteria added
	/// as non-primary go into a second, lazily created instance of this class. GetCriteria merges
	/// both instances into a fresh store of cloned criteria.
	/// </summary>
	internal class JoinCriteriaStore : LookupTable<SqlTable, ComparerSortedStore<ComparisonCondition, FlaggedRowList>>, ICriteriaStore
	{
		private sealed class OperandComparer : IComparer<ComparisonCondition>
		{
			/// <summary>
			/// Orders by column name and then by table alias, both through AliasHelper.U. Two
			/// criteria that agree on both values share one key, so adding the second one merges
			/// into the first.
			/// </summary>
			public int Compare(ComparisonCondition left, ComparisonCondition right)
			{
				if (left == right)
				{
					return 0;
				}
				int num = AliasHelper.U(left.GetColumnName(), right.GetColumnName());
				if (num == 0)
				{
					int num2 = AliasHelper.U(left.GetTable().GetAlias(), right.GetTable().GetAlias());
					return num2;
				}
				return num;
			}
		}

		private JoinCriteriaStore secondaryStore;

		/// <summary>
		/// Returns null when both inputs are null or nothing is kept. A primary criterion is kept
		/// if its list is flagged or the secondary store has the same key. If its own list is
		/// unflagged, the secondary list is used. A criterion found only in the secondary store is
		/// kept only if its list is flagged.
		/// </summary>
		private ComparerSortedStore<ComparisonCondition, FlaggedRowList> MergeCriteria(ComparerSortedStore<ComparisonCondition, FlaggedRowList> primary, ComparerSortedStore<ComparisonCondition, FlaggedRowList> secondary, int positionOffset)
		{
			if (primary == null && secondary == null)
			{
				return null;
			}
			ComparerSortedStore<ComparisonCondition, FlaggedRowList> merged = new ComparerSortedStore<ComparisonCondition, FlaggedRowList>(new OperandComparer());
			if (primary != null)
			{
				using (SortedDictionary<ComparisonCondition, FlaggedRowList>.KeyCollection.Enumerator enumerator = primary.Keys.GetEnumerator())
				{
					while (enumerator.MoveNext())
					{
						ComparisonCondition current = enumerator.Current;
						FlaggedRowList trS = primary.Get(current);
						FlaggedRowList trS2 = trS;
						if (!trS.IsFlagged() && (secondary == null || !secondary.ContainsKey(current)))
						{
							continue;
						}
						if (!trS2.IsFlagged())
						{
							trS2 = secondary.Get(current);
						}
						// The stored criterion is cloned, so the position shift does not change
						// it. Example: position 5 with positionOffset 3 gives a clone at position
						// 2.
						ComparisonCondition clone = current.CloneAs(current.GetOwnerId(), current.GetScope());
						clone.SetPosition(clone.GetPosition() - positionOffset);
						merged.Replace(clone, trS2);
						// When both sides are flagged, the secondary rows are appended to a copy of
						// the primary list, so the store keeps its own rows.
						if (secondary != null && trS2 == trS && secondary.ContainsKey(current))
						{
							FlaggedRowList trS3 = secondary.Get(current);
							if (trS3.IsFlagged())
							{
								trS2 = new FlaggedRowList(true);
								trS2.AddRange(trS);
								merged.Replace(clone, trS2);
								using (ItemEnumerator<IQueryChild> tMx = trS3.GetItems())
								{
									while (tMx.MoveNext())
									{
										IQueryChild current2 = tMx.get_Current();
										trS2.Add(current2);
									}
								}
							}
						}
					}
				}
			}
			if (secondary != null)
			{
				using (SortedDictionary<ComparisonCondition, FlaggedRowList>.KeyCollection.Enumerator enumerator2 = secondary.Keys.GetEnumerator())
				{
					while (enumerator2.MoveNext())
					{
						ComparisonCondition current3 = enumerator2.Current;
						if (primary != null && primary.ContainsKey(current3))
						{
							continue;
						}
						FlaggedRowList trS4 = secondary.Get(current3);
						if (trS4.IsFlagged())
						{
							ComparisonCondition clone2 = current3.CloneAs(current3.GetOwnerId(), current3.GetScope());
							clone2.SetPosition(clone2.GetPosition() - positionOffset);
							merged.Replace(clone2, trS4);
						}
					}
				}
			}
			return (merged.KeyCount() > 0) ? merged : null;
		}

		/// <summary>
		/// Primary criteria go into this instance, and non-primary ones are re-added as primary in
		/// secondaryStore. For a new table or criterion, the passed list becomes the stored value.
		/// </summary>
		public void AddCriterion(SqlTable table, ComparisonCondition criterion, FlaggedRowList rows, bool isPrimary)
		{
			if (!isPrimary)
			{
				if (secondaryStore == null)
				{
					secondaryStore = new JoinCriteriaStore();
				}
				secondaryStore.AddCriterion(table, criterion, rows, true);
				return;
			}
			if (ContainsKey(table))
			{
				ComparerSortedStore<ComparisonCondition, FlaggedRowList> tTJ = Get(table);
				if (!tTJ.ContainsKey(criterion))
				{
					tTJ.Replace(criterion, rows);
					return;
				}
				// When the same criterion arrives again, its rows are appended to the stored list.
				// One unflagged arrival clears the flag, so the list stays flagged only if every
				// list added for it was flagged.
				FlaggedRowList trS = tTJ.Get(criterion);
				using (ItemEnumerator<IQueryChild> tMx = rows.GetItems())
				{
					while (tMx.MoveNext())
					{
						IQueryChild current = tMx.get_Current();
						trS.Add(current);
					}
				}
				if (!rows.IsFlagged())
				{
					trS.ClearFlag();
				}
			}
			else
			{
				ComparerSortedStore<ComparisonCondition, FlaggedRowList> tTJ = new ComparerSortedStore<ComparisonCondition, FlaggedRowList>(new OperandComparer());
				tTJ.Replace(criterion, rows);
				Put(table, tTJ);
			}
		}

		/// <summary>
		/// A table missing from either store contributes null to the merge.
		/// </summary>
		public ComparerSortedStore<ComparisonCondition, FlaggedRowList> GetCriteria(SqlTable table, int positionOffset)
		{
			ComparerSortedStore<ComparisonCondition, FlaggedRowList> tTJ = (ContainsKey(table) ? Get(table) : null);
			ComparerSortedStore<ComparisonCondition, FlaggedRowList> secondary = ((secondaryStore != null) ? (secondaryStore.ContainsKey(table) ? secondaryStore.Get(table) : null) : null);
			return MergeCriteria(tTJ, secondary, positionOffset);
		}
	}
}
