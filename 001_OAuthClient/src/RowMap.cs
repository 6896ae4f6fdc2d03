/*
 * Groups rows by a group key and then by a combined row key, keeping the first row stored for each
 * pair. FlattenValues returns every stored row in one list.
 */
using System.Collections.Generic;

namespace OAuthClient
{
	internal class RowMap : Dictionary<int, Dictionary<int, RowContext>>
	{
		public void Store(int groupKey, RowContext row)
		{
			Dictionary<int, RowContext> rows;
			// Example: JR() 5 and Jf() 2 give the key 5 + 2 * 10000000 = 20000005.
			int value = row.JR() + row.Jf() * 10000000;
			if (ContainsKey(groupKey))
			{
				rows = base[groupKey];
				if (rows.ContainsKey(value))
				{
					return;
				}
			}
			else
			{
				rows = new Dictionary<int, RowContext>();
				Add(groupKey, rows);
			}
			rows.Add(value, row);
		}

		public ItemList2<RowContext> FlattenValues()
		{
			ItemList2<RowContext> list = new ItemList2<RowContext>();
			foreach (Dictionary<int, RowContext> item in base.Values)
			{
				using (Dictionary<int, RowContext>.ValueCollection.Enumerator enumerator2 = item.Values.GetEnumerator())
				{
					while (enumerator2.MoveNext())
					{
						RowContext current2 = enumerator2.Current;
						list.Add(current2);
					}
				}
			}
			return list;
		}
	}
}
