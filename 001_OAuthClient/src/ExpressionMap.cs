/*
 * Maps expression keys to row contexts, sorted by ExpressionKey.CompareKey. A null key is swapped
 * for one shared placeholder key so that it can be stored and looked up. AddIfMissing keeps the
 * first row stored under each key, and GetRow asserts that the key is present before reading it.
 */
using System;
using System.Collections.Generic;

namespace OAuthClient
{
	internal class ExpressionMap : ComparerSortedStore<ExpressionKey, RowContext>
	{

		private static ExpressionKey NullKey = new NullKeyType();
		private sealed class NullKeyType : ExpressionKey {

			public NullKeyType() : base("pseudonull", null) { }

			public override int GetHashCode()
			{
				int rv = 0;
				return rv;
			}
		}

		public ExpressionMap() : base(new ExpressionComparer())
		{
		}


		public void AddIfMissing(ExpressionKey key, RowContext row)
		{
			if (key == null)
			{
				key = NullKey;
			}
			if (! ContainsKey(key))
			{
				this.Replace(key, row);
			}
		}

		public RowContext GetRow(ExpressionKey key)
		{
			if (key == null)
			{
				key = NullKey;
			}

			Check.IsTrue(ContainsKey(key));
			RowContext result = Get(key);
			return result;
		}

		public sealed class ExpressionComparer : IComparer<ExpressionKey>
		{
			public int Compare(ExpressionKey a, ExpressionKey b)
			{
				// A null left key sorts before any non-null key, and two nulls compare equal.
				int rv = a == null ? (b == null ? 0 : -2147483647) : a.CompareKey(b);
				return rv;
			}
		}


	}
}
