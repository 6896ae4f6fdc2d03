/*
 * Keeps items in a ParameterList along with a lazily built map from upper-cased item names to
 * positions, so name lookups ignore case. Subclasses supply GetItemName and CompareItems and may
 * replace the two Throw methods. Each method that adds, removes or reorders items clears the map,
 * and EnsureIndex rebuilds it on the next name lookup.
 */
namespace OAuthClient
{
	using System;
	using EvdeFen.Sql;
	using EvdeFen.Sql.Util;	
	
	#pragma warning disable 0168, 1591
	abstract class ColumnListBase<TItem>
	{
		protected internal ParameterList<TItem> items;
		/// <summary>
		/// Null until first needed; it must be cleared whenever items change, or names would map to
		/// stale positions.
		/// </summary>
		private CacheDictionary<string, int> _indexTable;

		public abstract int CompareItems(TItem _old, TItem _new);
		protected internal abstract string GetItemName(TItem col);
		protected internal ColumnListBase(TItem[] cols)
		{
			this.items = new ParameterList<TItem>();			
			foreach(TItem col in cols)
			{
				this.items.Add(col);
			}

		}

		public int Count()
		{
			int count = this.items.Count();
			return count;
		}

		public void Sort()
		{
			// Sorting reorders items, so the index is dropped.
			this.items.Sort(new Comparison<TItem>(this.CompareItems));
			this._indexTable = null;
		}

		/// <summary>
		/// keyword must not be null, since it is lower-cased first. Items with a null name are
		/// dropped. Names, as returned by StringHelper.dP, are tested against the lower-cased
		/// keyword, and an unlisted condition keeps every named item. items is replaced by the new
		/// list.
		/// </summary>
		public void Filter(int condition, string keyword)
		{
			keyword = keyword.ToLower();
			ParameterList<TItem> filtered = new ParameterList<TItem>();
			using(ItemEnumerator<TItem> enumerator = this.items.GetItems()){		
				while(enumerator.MoveNext())
				{
					TItem item = enumerator.Current;
					string name = this.GetItemName(item);
				if(name == null)
					{
						continue;
					}

					name = StringHelper.dP(name);
					bool matches = true;
					switch(condition)
					{
	
						case (int)SqlCollection.Condition.EqualsTo:
							matches = StringHelper2.EqualsIgnoreCase(name, keyword);
							break;
	
						case (int)SqlCollection.Condition.Contains:
							matches = name.Contains(keyword);
							break;
	
						case (int)SqlCollection.Condition.StartsWith:
							matches = name.StartsWith(keyword);
							break;
	
						case (int)SqlCollection.Condition.EndsWith:
							matches = name.EndsWith(keyword);
							break;
					}

					if(matches)
					{
						filtered.Add(item);
					}

				}

			}

			this.items = filtered;
			this.InvalidateIndex();
		}

		public void Append(ColumnListBase<TItem> collection)
		{
			this.AppendFrom(collection, null);
		}

		/// <summary>
		/// A null keyword appends every item of collection; a keyword appends at most the one item
		/// whose name matches it ignoring case.
		/// </summary>
		public void AppendFrom(ColumnListBase<TItem> collection, string keyword)
		{
			if(keyword != null)
			{				
				// With a keyword, the item is looked up in the collection passed in, and added
				// only if it exists there.
				if(collection.ContainsName(keyword))
				{
					this.items.Add(collection.GetByName(keyword));
					this._indexTable = null;
				}

			}
			else
			{
				this.items.AddRange(collection.items);
				this._indexTable = null;
			}

		}

		/// <summary>
		/// Adds the item and drops the index.
		/// </summary>
		public void Add(TItem col)
		{
			this.items.Add(col);
			this._indexTable = null;
		}

		public virtual string GetExtraInfoByIndex(int colIdx, string attrName)
		{
			throw new CacheException("ColumnCollection", "Not Implemented.");
		}

		public virtual string GetExtraInfoByName(string colName, string attrName)
		{
			throw new CacheException("ColumnCollection", "Not Implemented.");
		}

		public virtual string[] ListExtraInfoNamesByIndex(int colIdx, string attrName)
		{
			throw new CacheException("ColumnCollection", "Not Implemented.");
		}

		public virtual string[] ListExtraInfoNamesByName(string colName)
		{
			throw new CacheException("ColumnCollection", "Not Implemented.");
		}

		/// <summary>
		/// A null name is looked up as the empty string, which is never a key, and any exception
		/// gives false.
		/// </summary>
		public bool ContainsName(string colName)
		{
			try
			{
				this.EnsureIndex();
				string key = colName == null ? "" : colName.ToUpper();
				return this._indexTable.ContainsKey(key);
			}
			catch(Exception)
			{
				return false;
			}

		}

		public void InvalidateIndex()
		{
			this._indexTable = null;
		}

		public bool IsEmpty()
		{
			bool empty = this.items == null || !(this.items.Count() > 0);
			return empty;
		}

		/// <summary>
		/// Valid indexes run from 0 to Count-1; anything else goes to ThrowIndexOutOfRange, and the
		/// default value is returned only if an override returns without throwing.
		/// </summary>
		public TItem GetAt(int colIdx)
		{
			TItem item;
			if(colIdx > -1 && colIdx < this.items.Count())
			{
				item = this.items.Get(colIdx);
			}
			else
			{
				this.ThrowIndexOutOfRange(colIdx);
				item = default(TItem);
			}

			return item;
		}

		internal ParameterList<TItem> GetInnerList()
		{
			ParameterList<TItem> list = this.items;
			return list;
		}

		protected internal virtual void ThrowIndexOutOfRange(int idx)
		{
			throw new CacheException("Collection", "The index '" + idx + "' is out of range.");
		}

		protected internal virtual void ThrowKeyNotFound(string key)
		{
			throw new CacheException("Collection", "The key '" + key + "' can't be found in the collection");
		}

		/// <summary>
		/// A null key becomes the empty string and so always reaches ThrowKeyNotFound, which
		/// receives the original key.
		/// </summary>
		protected internal TItem GetByName(string key)
		{
			this.EnsureIndex();
			string upperKey = key == null ? "" : key.ToUpper();
			if(this._indexTable.ContainsKey(upperKey))
			{
				int index = this._indexTable.Get(upperKey);
				return this.items.Get(index);
			}
			else
			{
				this.ThrowKeyNotFound(key);
				return default(TItem);
			}

		}

		/// <summary>
		/// Lower-cases both names before comparing. A null gives 0 unless only str1 is null: (null,
		/// "a") is -1 but ("a", null) is 0.
		/// </summary>
		protected internal int CompareNames(string str1, string str2)
		{
			str1 = str1 == null ? null : str1.ToLower();
			str2 = str2 == null ? null : str2.ToLower();
			if(str1 != null)
			{				
				if(str2 == null)
				{
					return 0;
				}
				else
				{
					return str1.CompareTo(str2);
				}

			}
			else if(str2 == null)
			{
				return 0;
			}
			else
			{
				return -1;
			}

		}

		private void EnsureIndex()
		{
			if(this._indexTable == null)
			{
				this._indexTable = new CacheDictionary<string, int>();
				// Starts at -1 and increments for every item, named or not, so stored values
				// remain true positions even when some names are empty.
				int idx = -1;
				using(ItemEnumerator<TItem> enumerator = this.items.GetItems()){
					while(enumerator.MoveNext())
					{
						TItem item = enumerator.Current;
						idx++;
						string name = this.GetItemName(item);
						// Unnamed items get no entry, and names differing only in case share one
						// key.
						if(!StringHelper.IsNullOrEmpty(name))
						{
							string key = name.ToUpper();
							this._indexTable.Put(key, idx);
						}
					}
				}
			}
		}
	}
	#pragma warning restore 0168, 1591
}
