// The list behind the stand-in's collections (value lists and their items, explorer bar groups and items, tabs,
// tools, ribbon tabs and groups): items in order, found by position or by key, telling the owner of each change.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Win
{
    /// <summary>
    /// Items in order, found by position or by key (ignoring case). A subclass gives the key of an item, what a missing
    /// key gives (nothing or an exception), and may override OnAdd/OnRemove/OnChanged to tell its owner.
    /// </summary>
    public abstract class KeyedItemCollection<T> : IEnumerable<T> where T : class
    {
        private readonly List<T> _items = new List<T>();
        private readonly Func<T, string> _keyOf;
        private readonly Func<string, Exception> _missingKey;

        /// <summary>keyOf gives an item's key (null: the items have none); missingKey the exception for a key no item has (null: Nothing).</summary>
        protected KeyedItemCollection(Func<T, string> keyOf = null, Func<string, Exception> missingKey = null)
        {
            _keyOf = keyOf;
            _missingKey = missingKey;
        }

        public int Count => _items.Count;
        public T this[int index] => _items[index];
        public int IndexOf(T item) => _items.IndexOf(item);

        /// <summary>Removes the item (when held) and tells the owner.</summary>
        public void Remove(T item) { if (_items.Remove(item)) { OnRemove(item); OnChanged(); } }

        /// <summary>Removes every item and tells the owner.</summary>
        public virtual void Clear() { foreach (var i in _items) OnRemove(i); _items.Clear(); OnChanged(); }

        public IEnumerator<T> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _items.GetEnumerator();

        /// <summary>The first item whose key equals the given one ignoring case, or null.</summary>
        internal T Find(string key) => _keyOf == null ? null : _items.Find(i => string.Equals(_keyOf(i), key, StringComparison.OrdinalIgnoreCase));

        /// <summary>The item of a key; a missing key gives null or throws, as the subclass chose.</summary>
        protected T ItemOf(string key)
        {
            var item = Find(key);
            if (item == null && _missingKey != null) throw _missingKey(key);
            return item;
        }

        /// <summary>Adds an item at the end and tells the owner.</summary>
        protected T AddItem(T item) { OnAdd(item); _items.Add(item); OnChanged(); return item; }

        /// <summary>Adds the items at the end and tells the owner once.</summary>
        protected void AddItems(IEnumerable<T> items) { foreach (var i in items) { OnAdd(i); _items.Add(i); } OnChanged(); }

        protected void InsertItem(int index, T item) { OnAdd(item); _items.Insert(index, item); OnChanged(); }

        protected void RemoveItemAt(int index) { var item = _items[index]; _items.RemoveAt(index); OnRemove(item); OnChanged(); }

        protected int FindIndex(Predicate<T> match) => _items.FindIndex(match);
        protected bool ContainsItem(T item) => _items.Contains(item);

        /// <summary>Called as an item joins the collection (before it is in the list).</summary>
        protected virtual void OnAdd(T item) { }
        /// <summary>Called as an item leaves the collection.</summary>
        protected virtual void OnRemove(T item) { }
        /// <summary>Called once after each add, insert, removal or clear.</summary>
        protected virtual void OnChanged() { }
    }
}
