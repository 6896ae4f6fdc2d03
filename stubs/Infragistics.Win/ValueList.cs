// Stand-in for Infragistics.Win.ValueList / ValueListItem / ValueListItemsCollection / ValueListsCollection /
// IValueList (Infragistics Windows Forms core): data value to display text lists used by grid columns,
// combo editors and option sets.
using System;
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

    /// <summary>A value list's items in order (they have no keys); each change raises Changed.</summary>
    public class ValueListItemsCollection : KeyedItemCollection<ValueListItem>
    {
        /// <summary>Raised after the items change (owners refresh what they show).</summary>
        public event EventHandler Changed;

        public ValueListItem Add(ValueListItem item) => AddItem(item);
        public ValueListItem Add(object dataValue) => dataValue is ValueListItem v ? Add(v) : Add(new ValueListItem(dataValue));
        public ValueListItem Add(object dataValue, string displayText) => Add(new ValueListItem(dataValue, displayText));
        public void AddRange(ValueListItem[] items) => AddItems(items ?? throw new ArgumentNullException(nameof(items)));
        public void Insert(int index, ValueListItem item) => InsertItem(index, item);
        public void RemoveAt(int index) => RemoveItemAt(index);

        /// <summary>True when the list holds the item, or an item whose data value equals the given value.</summary>
        public bool Contains(object itemOrValue)
        {
            if (itemOrValue is ValueListItem item) return ContainsItem(item);
            return IndexOfValue(itemOrValue) >= 0;
        }

        public int IndexOfValue(object dataValue) => FindIndex(i => ValueListItem.SameValue(i.DataValue, dataValue));
        public int IndexOfText(string text) => FindIndex(i => string.Equals(i.DisplayText, text, StringComparison.OrdinalIgnoreCase));

        protected override void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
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

    /// <summary>Value lists by key (ignoring case); a missing key gives Nothing.</summary>
    public class ValueListsCollection : KeyedItemCollection<ValueList>
    {
        public ValueListsCollection() : base(l => l.Key) { }
        public ValueList this[string key] => ItemOf(key);
        public ValueList Add() => Add(new ValueList("ValueList" + (Count + 1)));
        public ValueList Add(string key) => Add(new ValueList(key));
        public ValueList Add(ValueList list) => AddItem(list);
        public bool Exists(string key) => Find(key) != null;
    }
}
