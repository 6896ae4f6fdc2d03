// Stand-in for Infragistics.Win.ValueList / ValueListItem / ValueListItemsCollection / ValueListsCollection /
// IValueList (Infragistics Windows Forms core): data value to display text lists used by grid columns,
// combo editors and option sets.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Win
{
    /// <summary>A list that maps data values to display texts (what a grid column's ValueList takes).</summary>
    public interface IValueList
    {
        ValueListItemsCollection ValueListItems { get; }
        /// <summary>The display text of a data value, or null when the list holds no such value.</summary>
        string GetText(object dataValue);
        /// <summary>The data value of a display text, or null when the list holds no such text.</summary>
        object GetValue(string displayText);
    }

    public class ValueListItem
    {
        private string _displayText;
        public ValueListItem() { }
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; _displayText = displayText; }

        public object DataValue { get; set; }
        /// <summary>The text shown; the data value's text when none was given.</summary>
        public string DisplayText { get => _displayText ?? Convert.ToString(DataValue); set => _displayText = value; }
        public object Tag { get; set; }
        public override string ToString() => DisplayText;

        internal static bool SameValue(object a, object b)
        {
            if (a is DBNull) a = null;
            if (b is DBNull) b = null;
            if (a == null || b == null) return a == null && b == null;
            if (a.Equals(b)) return true;
            return string.Equals(Convert.ToString(a), Convert.ToString(b), StringComparison.Ordinal);
        }
    }

    public class ValueListItemsCollection : IEnumerable<ValueListItem>
    {
        private readonly List<ValueListItem> _items = new List<ValueListItem>();
        /// <summary>Raised after the items change (owners refresh what they show).</summary>
        public event EventHandler Changed;

        public int Count => _items.Count;
        public ValueListItem this[int index] => _items[index];

        public ValueListItem Add(ValueListItem item) { _items.Add(item); OnChanged(); return item; }
        public ValueListItem Add(object dataValue) => dataValue is ValueListItem v ? Add(v) : Add(new ValueListItem(dataValue));
        public ValueListItem Add(object dataValue, string displayText) => Add(new ValueListItem(dataValue, displayText));
        public void AddRange(ValueListItem[] items) { _items.AddRange(items); OnChanged(); }
        public void Insert(int index, ValueListItem item) { _items.Insert(index, item); OnChanged(); }
        public void Remove(ValueListItem item) { if (_items.Remove(item)) OnChanged(); }
        public void RemoveAt(int index) { _items.RemoveAt(index); OnChanged(); }
        public void Clear() { _items.Clear(); OnChanged(); }
        public int IndexOf(ValueListItem item) => _items.IndexOf(item);

        /// <summary>True when the list holds the item, or an item whose data value equals the given value.</summary>
        public bool Contains(object itemOrValue)
        {
            if (itemOrValue is ValueListItem item) return _items.Contains(item);
            return IndexOfValue(itemOrValue) >= 0;
        }

        public int IndexOfValue(object dataValue) => _items.FindIndex(i => ValueListItem.SameValue(i.DataValue, dataValue));
        public int IndexOfText(string text) => _items.FindIndex(i => string.Equals(i.DisplayText, text, StringComparison.OrdinalIgnoreCase));

        public IEnumerator<ValueListItem> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _items.GetEnumerator();
        private void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public class ValueList : IValueList
    {
        public ValueList() { }
        public ValueList(string key) { Key = key; }
        public string Key { get; set; }
        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
        public Appearance Appearance { get; set; } = new Appearance();

        public string GetText(object dataValue)
        {
            int i = ValueListItems.IndexOfValue(dataValue);
            return i < 0 ? null : ValueListItems[i].DisplayText;
        }

        public object GetValue(string displayText)
        {
            int i = ValueListItems.IndexOfText(displayText);
            return i < 0 ? null : ValueListItems[i].DataValue;
        }
    }

    public class ValueListsCollection : IEnumerable<ValueList>
    {
        private readonly List<ValueList> _lists = new List<ValueList>();
        public int Count => _lists.Count;
        public ValueList this[int index] => _lists[index];
        public ValueList this[string key] => _lists.Find(l => string.Equals(l.Key, key, StringComparison.OrdinalIgnoreCase));
        public ValueList Add() => Add(new ValueList("ValueList" + (_lists.Count + 1)));
        public ValueList Add(string key) => Add(new ValueList(key));
        public ValueList Add(ValueList list) { _lists.Add(list); return list; }
        public bool Exists(string key) => this[key] != null;
        public void Clear() => _lists.Clear();
        public IEnumerator<ValueList> GetEnumerator() => _lists.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _lists.GetEnumerator();
    }
}
