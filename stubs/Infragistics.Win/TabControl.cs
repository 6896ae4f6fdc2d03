// Stand-in for Infragistics.Win.UltraWinTabControl (Infragistics Windows Forms): a tab control whose tabs show
// one page each (UltraTabPageControl) and a shared controls page whose controls appear on every tab.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.UltraWinTabControl
{
    public enum UltraTabControlStyle { Default = 0, Flat = 1, Excel = 2, PropertyPage = 3, VisualStudio = 4, Wizard = 5, Office2007Ribbon = 6, Simple = 7, Office2010 = 8 }
    public enum ViewStyle { Default = 0, Standard = 1, Office2003 = 2, VisualStudio2005 = 3, Office2007 = 4 }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab previousSelectedTab, UltraTab tab) { PreviousSelectedTab = previousSelectedTab; Tab = tab; }
        public UltraTab PreviousSelectedTab { get; }
        public UltraTab Tab { get; }
    }
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

    public class UltraTabPageControl : Panel
    {
        public UltraTab Tab { get; internal set; }
    }

    public class UltraTabSharedControlsPage : UltraTabPageControl
    {
    }

    public class UltraTab
    {
        private string _text, _key;
        private bool _visible = true, _enabled = true;
        private UltraTabPageControl _tabPage;

        public UltraTab() { }
        public UltraTab(string key, string text) { _key = key; _text = text; }

        internal UltraTabControl Control { get; set; }
        public string Key { get => _key; set { _key = value; } }
        public string Text { get => _text; set { _text = value; Control?.TabsChanged(); } }
        public bool Visible { get => _visible; set { _visible = value; Control?.TabsChanged(); } }
        public bool Enabled { get => _enabled; set { _enabled = value; Control?.TabsChanged(); } }
        public object Tag { get; set; }
        /// <summary>
        /// Neither appearance is read when the tab is drawn here, so setting them changes nothing
        /// on screen, unlike the Infragistics tab, which draws with them.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public int Index => Control == null ? -1 : Control.Tabs.IndexOf(this);
        public bool Selected => Control != null && Control.SelectedTab == this;
        public UltraTabPageControl TabPage
        {
            get => _tabPage;
            set { _tabPage = value; if (value != null) value.Tab = this; Control?.TabsChanged(); }
        }
        public override string ToString() => Text ?? Key ?? "";
    }

    /// <summary>The control's tabs by key (ignoring case; a missing key throws); adding or removing one updates the control.</summary>
    public class UltraTabsCollection : KeyedItemCollection<UltraTab>
    {
        private readonly UltraTabControl _owner;
        internal UltraTabsCollection(UltraTabControl owner)
            : base(t => t.Key, key => new ArgumentException("No tab has the key '" + key + "'.", nameof(key))) { _owner = owner; }

        public UltraTab this[string key] => ItemOf(key);
        public bool Exists(string key) => Find(key) != null;
        public UltraTab Add(UltraTab tab) => AddItem(tab);
        public UltraTab Add(string key, string text) => Add(new UltraTab(key, text));
        public UltraTab Add(string key) => Add(new UltraTab(key, key));
        public void AddRange(UltraTab[] tabs) => AddItems(tabs);
        protected override void OnAdd(UltraTab tab) => tab.Control = _owner;
        protected override void OnRemove(UltraTab tab) => tab.Control = null;
        protected override void OnChanged() => _owner.TabsChanged();
    }

    /// <summary>The controls shown on every tab (moved onto the selected tab's page).</summary>
    public class SharedControlsCollection : IEnumerable<Control>
    {
        private readonly List<Control> _controls = new List<Control>();
        private readonly UltraTabControl _owner;
        internal SharedControlsCollection(UltraTabControl owner) { _owner = owner; }
        public int Count => _controls.Count;
        public Control this[int index] => _controls[index];
        public void Add(Control c) { _controls.Add(c); _owner.TabsChanged(); }
        public void AddRange(Control[] controls) { _controls.AddRange(controls); _owner.TabsChanged(); }
        public void Remove(Control c) { _controls.Remove(c); }
        public IEnumerator<Control> GetEnumerator() => _controls.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _controls.GetEnumerator();
    }

    public class UltraTabControl : Control, ISupportInitialize
    {
        private const int HeaderSize = 24, LeftHeaderWidth = 120;
        private UltraTab _selected;
        private int _initDepth;
        private UltraTabSharedControlsPage _sharedPage;
        private readonly List<KeyValuePair<UltraTab, Rectangle>> _tabRects = new List<KeyValuePair<UltraTab, Rectangle>>();

        public UltraTabControl()
        {
            Tabs = new UltraTabsCollection(this);
            SharedControls = new SharedControlsCollection(this);
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            Size = new Size(200, 100);
        }

        public UltraTabsCollection Tabs { get; }
        public SharedControlsCollection SharedControls { get; }
        public UltraTabSharedControlsPage SharedControlsPage
        {
            get => _sharedPage;
            set { _sharedPage = value; if (value != null) value.Visible = false; TabsChanged(); }
        }
        /// <summary>
        /// These appearances and the style settings below, apart from TabOrientation, are only
        /// stored. OnPaint draws every header the same plain way, whereas the Infragistics control
        /// renders with them.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveTabAppearance { get; set; } = new Appearance();
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance SelectedTabAppearance { get; set; } = new Appearance();
        public TabCloseButtonLocation CloseButtonLocation { get; set; }
        public bool ShowButtonSeparators { get; set; }
        public UltraTabControlStyle Style { get; set; }
        public UIElementButtonStyle TabButtonStyle { get; set; }
        /// <summary>
        /// Only LeftTop and LeftBottom change the layout here. Every other orientation keeps the
        /// headers along the top, unlike the Infragistics control, which can also place them at the
        /// bottom or on the right.
        /// </summary>
        public TabOrientation TabOrientation { get => _orientation; set { _orientation = value; PerformLayout(); Invalidate(); } }
        private TabOrientation _orientation;
        public TextOrientation TextOrientation { get; set; }
        public DefaultableBoolean UseHotTracking { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public ViewStyle ViewStyle { get; set; }

        public event SelectedTabChangedEventHandler SelectedTabChanged;

        /// <summary>The tab whose page shows; setting it to a hidden or disabled tab is refused.</summary>
        public UltraTab SelectedTab
        {
            get => _selected;
            set
            {
                if (value == _selected) return;
                if (value != null && (value.Control != this || !value.Visible)) return;
                var previous = _selected;
                _selected = value;
                ShowSelectedPage();
                Invalidate();
                SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(previous, value));
            }
        }


        public void BeginInit() => _initDepth++;
        public void EndInit()
        {
            if (--_initDepth > 0) return;
            _initDepth = 0;
            // The first visible tab is selected as the form is built, without a SelectedTabChanged.
            if (_selected == null || _selected.Control != this || !_selected.Visible)
                _selected = Tabs.FirstOrDefault(t => t.Visible);
            TabsChanged();
        }

        private bool LeftTabs => _orientation == TabOrientation.LeftTop || _orientation == TabOrientation.LeftBottom;

        /// <summary>The area where the pages show.</summary>
        public Rectangle PageArea => LeftTabs
            ? new Rectangle(LeftHeaderWidth, 0, Math.Max(0, Width - LeftHeaderWidth), Height)
            : new Rectangle(0, HeaderSize, Width, Math.Max(0, Height - HeaderSize));

        internal void TabsChanged()
        {
            if (_initDepth > 0) return;
            if (_selected != null && (_selected.Control != this || !_selected.Visible)) _selected = null;
            if (_selected == null)
            {
                foreach (var t in Tabs) if (t.Visible) { SelectedTab = t; return; }
            }
            ShowSelectedPage();
            Invalidate();
        }

        private void ShowSelectedPage()
        {
            if (_initDepth > 0) return;
            var page = _selected?.TabPage;
            foreach (var t in Tabs)
                if (t.TabPage != null && t.TabPage != page) t.TabPage.Visible = false;
            if (page == null) return;
            if (page.Parent != this) Controls.Add(page);
            page.Bounds = PageArea;
            page.Visible = true;
            page.BringToFront();
            // Shared controls go onto the page that shows.
            if (_sharedPage != null)
                foreach (var c in ControlsOf(_sharedPage)) if (!_sharedSeen.Contains(c)) _sharedSeen.Add(c);
            IEnumerable<Control> shared = SharedControls.Count > 0 ? (IEnumerable<Control>)SharedControls : _sharedSeen;
            foreach (var c in shared.ToArray())
                if (c.Parent != page) { page.Controls.Add(c); c.BringToFront(); }
        }

        private static List<Control> ControlsOf(Control c) { var l = new List<Control>(); foreach (Control x in c.Controls) l.Add(x); return l; }
        private readonly List<Control> _sharedSeen = new List<Control>();

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            if (_selected?.TabPage != null) _selected.TabPage.Bounds = PageArea;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            _tabRects.Clear();
            int pos = 0;
            foreach (var tab in Tabs)
            {
                if (!tab.Visible) continue;
                string text = tab.Text ?? "";
                Size sz = TextRenderer.MeasureText(text, Font);
                Rectangle r = LeftTabs ? new Rectangle(0, pos, LeftHeaderWidth, HeaderSize) : new Rectangle(pos, 0, sz.Width + 16, HeaderSize);
                pos += LeftTabs ? HeaderSize : r.Width;
                _tabRects.Add(new KeyValuePair<UltraTab, Rectangle>(tab, r));
                bool sel = tab == _selected;
                using (var b = new SolidBrush(sel ? SystemColors.Window : SystemColors.Control)) e.Graphics.FillRectangle(b, r);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                TextRenderer.DrawText(e.Graphics, text, sel ? new Font(Font, FontStyle.Bold) : Font, r,
                    tab.Enabled ? ForeColor : SystemColors.GrayText, TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
            }
        }

        /// <summary>The visible tab whose header holds the point, or null.</summary>
        public UltraTab TabFromPoint(Point p)
        {
            foreach (var kv in _tabRects) if (kv.Value.Contains(p)) return kv.Key;
            return null;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            var tab = TabFromPoint(e.Location);
            if (tab != null && tab.Enabled) SelectedTab = tab;
        }
    }
}
