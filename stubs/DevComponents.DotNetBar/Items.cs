// Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2): items, item containers, styles and the
// enums the program names. Only the members the program uses; items are laid out and shown by MetroTilePanel.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;

namespace DevComponents.DotNetBar
{
    public enum eCornerType { Inherit, Square, Rounded, Diagonal }
    public enum eOrientation { Horizontal, Vertical }
    public enum eShortcut { None, F1, F2, F3, F4, F5 }
    public enum eStyle { Office2007Blue, Office2007Silver, Office2007Black, Office2010Blue, Metro }

    /// <summary>Look of an item or control part; TextColor is applied where the part shows text.</summary>
    public class ElementStyle
    {
        public string Class { get; set; } = "";
        public eCornerType CornerType { get; set; } = eCornerType.Inherit;
        public Color TextColor { get; set; } = Color.Empty;
    }

    /// <summary>Settings of an input control's free-text button (the shortcut that opens it).</summary>
    public class InputButtonSettings
    {
        public eShortcut Shortcut { get; set; } = eShortcut.None;
    }

    /// <summary>Base of every item: a named, captioned element that raises Click when the user clicks it.</summary>
    public class BaseItem : Component
    {
        private string _text = "";
        public string Name { get; set; } = "";
        public string Text { get => _text; set { _text = value ?? ""; OnChanged(); } }
        public SubItemsCollection SubItems { get; }
        public event EventHandler Click;
        internal event EventHandler Changed;

        public BaseItem() { SubItems = new SubItemsCollection(this); }

        /// <summary>Raises Click, as a click on the item's tile does.</summary>
        public void RaiseClick() => OnClick(EventArgs.Empty);
        protected virtual void OnClick(EventArgs e) => Click?.Invoke(this, e);
        internal void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>The child items of an item or item control; tells its owner when it changes so it lays out again.</summary>
    public class SubItemsCollection : Collection<BaseItem>
    {
        private readonly object _owner;
        internal event EventHandler Changed;
        public SubItemsCollection(object owner) { _owner = owner; }

        public void AddRange(BaseItem[] items)
        {
            foreach (var item in items) base.InsertItem(Count, item);
            Changed?.Invoke(_owner, EventArgs.Empty);
        }
        protected override void InsertItem(int index, BaseItem item) { base.InsertItem(index, item); Changed?.Invoke(_owner, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(_owner, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(_owner, EventArgs.Empty); }
    }

    /// <summary>A group of items with an optional title, laid out in a row (or column) that wraps when MultiLine.</summary>
    public class ItemContainer : BaseItem
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public string TitleText { get; set; } = "";
        public int ItemSpacing { get; set; } = 1;
        public eOrientation LayoutOrientation { get; set; } = eOrientation.Horizontal;
        public bool MultiLine { get; set; }
    }
}
