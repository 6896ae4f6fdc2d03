using System.Collections.Generic;

namespace OAuthClient
{
	/// <summary>
	/// A sorted store that can be created with a comparer.
	/// </summary>
	internal class ComparerSortedStore<TKey, TValue> : SortedStore<TKey, TValue>
	{
		public ComparerSortedStore() : base() { }
		/// <summary>
		/// Only forwards the comparer to the base type.
		/// </summary>
		public ComparerSortedStore(IComparer<TKey> comparator) : base(comparator) { }
	}
}
