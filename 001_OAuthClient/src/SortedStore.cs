using System.Collections.Generic;

namespace OAuthClient
{
	/// <summary>
	/// A sorted dictionary whose values can be replaced by key.
	/// </summary>
	internal class SortedStore<TKey, TValue> : SortedDictionary<TKey,TValue>
	{

		public SortedStore() : base() { }
		public SortedStore(IComparer<TKey> comparator) : base(comparator) { }

		/// <summary>
		/// Assigns a new value to a key: it first removes the old value stored
		/// under this key and then adds the new value.
		/// </summary>
		/// <param name="key">
		/// 
		/// </param>
		/// <param name="value">
		/// 
		/// </param>
		public void Replace(TKey key, TValue value)
		{
			// Remove first, because Add throws on a key that is already present.
			Remove(key);
            base.Add(key, value);
		}

		/// <summary>
		/// 
		/// </summary>
		/// <param name="key">
		/// 
		/// </param>
		/// <returns> value that corresponds to the key supplied
		/// </returns>
		public TValue Get(TKey key)
		{
            // Throws KeyNotFoundException for a missing key.
            TValue rv = base[key];
            return rv;
		}

		///
		/// <summary> Returns the # of keys in this instance </summary>
		///
		public int KeyCount()
		{
			// Equals the number of entries, since keys are unique.
			int rv = Keys.Count;
			return rv;
		}


	}
}
