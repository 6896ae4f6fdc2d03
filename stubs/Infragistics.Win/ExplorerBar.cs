// Stand-in for Infragistics.Win.UltraWinExplorerBar (Infragistics Windows Forms): a side bar of groups, each
// with a list of clickable items. Clicking an item makes it the ActiveItem and raises ItemClick; clicking a group
// header makes it the ActiveGroup (selecting or expanding it) and raises GroupClick.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinExplorerBar
{
    /// <summary>Control styles; the program casts 3 (the Outlook navigation pane).</summary>
    public enum UltraExplorerBarStyle { ExplorerBar = 0, Listbar = 1, Toolbox = 2, OutlookNavigationPane = 3, VisualStudio2005Toolbox = 4 }
    /// <summary>View styles; the program casts 4 (Office 2003).</summary>
    public enum UltraExplorerBarViewStyle { Default = 0, XPExplorerBar = 1, XP = 2, Office2000 = 3, Office2003 = 4, VisualStudio2005 = 5, Office2007 = 6, VisualStudio2005Toolbox = 7 }
    /// <summary>Group styles. The program casts 2 where its other copy of the same accounts group names SmallImages, and
    /// 4 for the groups whose items are text ("Select on the right", MaxLines 2, no image space): small images with text.</summary>
    public enum GroupStyle { Default = 0, LargeImages = 1, SmallImages = 2, LargeImagesWithText = 3, SmallImagesWithText = 4, LargeImagesWithTextBelow = 5, ControlContainer = 6 }
    /// <summary>Item hot-track styles; the program casts 3 (highlight the whole item).</summary>
    public enum ItemHotTrackStyle { Default = 0, None = 1, HighlightText = 2, HighlightEntireItem = 3 }
    /// <summary>Navigation pane expansion; the program casts 0.</summary>
    public enum NavigationPaneExpansionMode { Default = 0, OnButtonClick = 1, OnSizeChanged = 2, OnButtonClickOrSizeChanged = 3 }

    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(UltraExplorerBarItem item) { Item = item; }
        public UltraExplorerBarItem Item { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemEventArgs e);

    public class GroupEventArgs : EventArgs
    {
        public GroupEventArgs(UltraExplorerBarGroup group) { Group = group; }
        public UltraExplorerBarGroup Group { get; }
    }
    public delegate void GroupClickEventHandler(object sender, GroupEventArgs e);

    public class UltraExplorerBarItemAppearances
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
    }

    public class UltraExplorerBarGroupAppearances
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance ActiveHeaderAppearance { get; set; } = new Appearance();
        public Appearance NavigationPaneHeaderAppearance { get; set; } = new Appearance();
    }

    public class UltraExplorerBarItemSettings
    {
        public UltraExplorerBarItemAppearances AppearancesSmall { get; } = new UltraExplorerBarItemAppearances();
        public UltraExplorerBarItemAppearances AppearancesLarge { get; } = new UltraExplorerBarItemAppearances();
        public DefaultableBoolean HotTracking { get; set; }
        /// <summary>
        /// HotTrackStyle is only stored in this stub; HotColor reads HotTracking only to turn the
        /// hot-track back colour off.
        /// </summary>
        public ItemHotTrackStyle HotTrackStyle { get; set; }
        /// <summary>
        /// MaxLines, Indent, ReserveImageSpace and UseDefaultImage are only stored in this stub,
        /// and item buttons ignore them. In Infragistics they limit an item's text lines, indent it
        /// and reserve or fill its image space.
        /// </summary>
        public int MaxLines { get; set; } = -1;
        public int Indent { get; set; } = -1;
        public DefaultableBoolean ReserveImageSpace { get; set; }
        public DefaultableBoolean UseDefaultImage { get; set; }
    }

    public class UltraExplorerBarGroupSettings
    {
        public UltraExplorerBarGroupAppearances AppearancesSmall { get; } = new UltraExplorerBarGroupAppearances();
        public UltraExplorerBarGroupAppearances AppearancesLarge { get; } = new UltraExplorerBarGroupAppearances();
        public GroupStyle Style { get; set; }
    }

    public class UltraExplorerBarItem
    {
        private string _text;
        public UltraExplorerBarItem() { }
        public UltraExplorerBarItem(string key) { Key = key; }
        public UltraExplorerBarItem(string key, string text) { Key = key; _text = text; }

        public string Key { get; set; }
        public string Text { get => _text; set { _text = value; Group?.Changed(); } }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public UltraExplorerBarItemSettings Settings { get; } = new UltraExplorerBarItemSettings();
        public UltraExplorerBarGroup Group { get; internal set; }
        public int Index => Group == null ? -1 : Group.Items.IndexOf(this);
        public bool Active => Group?.ExplorerBar?.ActiveItem == this;
        public override string ToString() => Text ?? Key ?? "";
    }

    /// <summary>A group's items by key (ignoring case; a missing key throws); adding or removing one rebuilds the bar.</summary>
    public class UltraExplorerBarItemsCollection : KeyedItemCollection<UltraExplorerBarItem>
    {
        private readonly UltraExplorerBarGroup _group;
        internal UltraExplorerBarItemsCollection(UltraExplorerBarGroup group)
            : base(i => i.Key, key => new ArgumentException("No item has the key '" + key + "'.", nameof(key))) { _group = group; }

        public UltraExplorerBarItem this[string key] => ItemOf(key);
        public bool Exists(string key) => Find(key) != null;
        public UltraExplorerBarItem Add(UltraExplorerBarItem item) => AddItem(item);
        public UltraExplorerBarItem Add(string key, string text) => Add(new UltraExplorerBarItem(key, text));
        public void AddRange(UltraExplorerBarItem[] items) => AddItems(items);
        protected override void OnAdd(UltraExplorerBarItem item) => item.Group = _group;
        protected override void OnRemove(UltraExplorerBarItem item) => item.Group = null;
        protected override void OnChanged() => _group.Changed();
    }

    public class UltraExplorerBarGroup
    {
        private string _text;
        private bool _expanded = true, _visible = true;
        public UltraExplorerBarGroup() { Items = new UltraExplorerBarItemsCollection(this); }
        public UltraExplorerBarGroup(string key) : this() { Key = key; }
        public UltraExplorerBarGroup(string key, string text) : this(key) { _text = text; }

        public string Key { get; set; }
        public string Text { get => _text; set { _text = value; Changed(); } }
        public object Tag { get; set; }
        public bool Expanded { get => _expanded; set { _expanded = value; Changed(); } }
        public bool Visible { get => _visible; set { _visible = value; Changed(); } }
        public UltraExplorerBarItemsCollection Items { get; }
        public UltraExplorerBarGroupSettings Settings { get; } = new UltraExplorerBarGroupSettings();
        public UltraExplorerBarItemSettings ItemSettings { get; } = new UltraExplorerBarItemSettings();
        public UltraExplorerBar ExplorerBar { get; internal set; }
        public int Index => ExplorerBar == null ? -1 : ExplorerBar.Groups.IndexOf(this);
        public bool Selected => ExplorerBar?.SelectedGroup == this;
        internal void Changed() => ExplorerBar?.Rebuild();
        public override string ToString() => Text ?? Key ?? "";
    }

    /// <summary>The bar's groups by key (ignoring case; a missing key throws); adding or removing one rebuilds the bar.</summary>
    public class UltraExplorerBarGroupsCollection : KeyedItemCollection<UltraExplorerBarGroup>
    {
        private readonly UltraExplorerBar _bar;
        internal UltraExplorerBarGroupsCollection(UltraExplorerBar bar)
            : base(g => g.Key, key => new ArgumentException("No group has the key '" + key + "'.", nameof(key))) { _bar = bar; }

        public UltraExplorerBarGroup this[string key] => ItemOf(key);
        public bool Exists(string key) => Find(key) != null;
        public UltraExplorerBarGroup Add(UltraExplorerBarGroup group) => AddItem(group);
        public UltraExplorerBarGroup Add(string key, string text) => Add(new UltraExplorerBarGroup(key, text));
        public UltraExplorerBarGroup Add(string key) => Add(new UltraExplorerBarGroup(key, key));
        public void AddRange(UltraExplorerBarGroup[] groups) => AddItems(groups);
        protected override void OnAdd(UltraExplorerBarGroup group) => group.ExplorerBar = _bar;
        protected override void OnRemove(UltraExplorerBarGroup group) => group.ExplorerBar = null;
        protected override void OnChanged() => _bar.Rebuild();
    }

    public class UltraExplorerBar : Control, ISupportInitialize
    {
        private readonly AppearanceHolder _appearance;
        private readonly Panel _content;
        private UltraExplorerBarGroup _selectedGroup;
        private UltraExplorerBarStyle _style;
        private int _initDepth;
        private bool _dirty, _rebuildQueued;
        private UltraExplorerBarItem _activeItem;

        public UltraExplorerBar()
        {
            Groups = new UltraExplorerBarGroupsCollection(this);
            _appearance = new AppearanceHolder(() => { _appearance.Peek?.ApplyTo(this); Rebuild(); });
            _content = new Panel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = Color.Transparent };
            Controls.Add(_content);
            Size = new Size(180, 300);
        }

        public UltraExplorerBarGroupsCollection Groups { get; }
        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public UltraExplorerBarGroupSettings GroupSettings { get; } = new UltraExplorerBarGroupSettings();
        public UltraExplorerBarItemSettings ItemSettings { get; } = new UltraExplorerBarItemSettings();
        /// <summary>
        /// BorderStyle, ViewStyle, NavigationPaneExpansionMode, ShowDefaultContextMenu and
        /// UseOsThemes are only stored in this stub and never change the built headers and buttons,
        /// unlike Infragistics, where they shape the bar's look and behaviour.
        /// </summary>
        public UIElementBorderStyle BorderStyle { get; set; }
        public UltraExplorerBarViewStyle ViewStyle { get; set; }
        public UltraExplorerBarStyle Style { get => _style; set { _style = value; Rebuild(); } }
        public NavigationPaneExpansionMode NavigationPaneExpansionMode { get; set; }
        /// <summary>
        /// This stub never calls the CreationFilter. In Infragistics each UI element the control
        /// creates passes through the filter, which may change or replace it.
        /// </summary>
        public IUIElementCreationFilter CreationFilter { get; set; }
        public bool ShowDefaultContextMenu { get; set; } = true;
        public DefaultableBoolean UseOsThemes { get; set; }
        public Size ImageSizeSmall { get; set; } = new Size(16, 16);
        public Size ImageSizeLarge { get; set; } = new Size(32, 32);

        /// <summary>The item last clicked (or set).</summary>
        public UltraExplorerBarItem ActiveItem { get => _activeItem; set { _activeItem = value; Rebuild(); } }
        /// <summary>The group last clicked, or the group of the active item.</summary>
        public UltraExplorerBarGroup ActiveGroup { get; set; }

        /// <summary>The one group whose items show in the list bar and navigation pane styles.</summary>
        public UltraExplorerBarGroup SelectedGroup
        {
            get
            {
                if (_selectedGroup != null && _selectedGroup.ExplorerBar == this && _selectedGroup.Visible) return _selectedGroup;
                foreach (var g in Groups) if (g.Visible) return g;
                return null;
            }
            set { _selectedGroup = value; Rebuild(); }
        }

        public event ItemClickEventHandler ItemClick;
        public event GroupClickEventHandler GroupClick;

        private bool OneGroupAtATime => _style == UltraExplorerBarStyle.Listbar || _style == UltraExplorerBarStyle.Toolbox || _style == UltraExplorerBarStyle.OutlookNavigationPane;

        /// <summary>Makes the item active and raises ItemClick (what a click on the item does).</summary>
        public void PerformItemClick(UltraExplorerBarItem item)
        {
            if (item == null) return;
            _activeItem = item;
            ActiveGroup = item.Group;
            ItemClick?.Invoke(this, new ItemEventArgs(item));
            Rebuild();
        }

        /// <summary>Makes the group active, selects (or expands/collapses) it and raises GroupClick.</summary>
        public void PerformGroupClick(UltraExplorerBarGroup group)
        {
            if (group == null) return;
            ActiveGroup = group;
            if (OneGroupAtATime) _selectedGroup = group; else group.Expanded = !group.Expanded;
            GroupClick?.Invoke(this, new GroupEventArgs(group));
            Rebuild();
        }

        public void BeginInit() => _initDepth++;
        public void EndInit() { if (--_initDepth <= 0) { _initDepth = 0; Rebuild(); } }

        internal void Rebuild()
        {
            _dirty = true;
            if (_initDepth > 0 || !IsHandleCreated) return;
            if (_rebuildQueued) return;
            _rebuildQueued = true;
            BeginInvoke((MethodInvoker)(() => { _rebuildQueued = false; if (_dirty) BuildNow(); }));
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); BuildNow(); }

        /// <summary>Builds the group headers and item buttons from the groups.</summary>
        internal void BuildNow()
        {
            _dirty = false;
            _content.SuspendLayout();
            foreach (var c in _content.Controls.Cast<Control>().ToArray()) c.Dispose();
            _content.Controls.Clear();
            var bottom = new List<Control>();
            var selected = SelectedGroup;
            var top = new List<Control>();
            foreach (var group in Groups)
            {
                if (!group.Visible) continue;
                var header = MakeHeader(group, group == selected || !OneGroupAtATime && group.Expanded);
                if (OneGroupAtATime)
                {
                    if (group == selected) { top.Add(header); top.Add(MakeItemsPanel(group)); }
                    else bottom.Add(header);
                }
                else
                {
                    top.Add(header);
                    if (group.Expanded) top.Add(MakeItemsPanel(group));
                }
            }
            // Docked controls lay out from the last added inwards: the last added of each edge sits outermost.
            for (int i = 0; i < bottom.Count; i++) { bottom[i].Dock = DockStyle.Bottom; _content.Controls.Add(bottom[i]); }
            for (int i = top.Count - 1; i >= 0; i--)
            {
                bool fill = OneGroupAtATime && i == top.Count - 1 && top[i] is FlowLayoutPanel;
                top[i].Dock = fill ? DockStyle.Fill : DockStyle.Top;
                _content.Controls.Add(top[i]);
                if (fill) top[i].BringToFront();
            }
            _content.ResumeLayout(true);
        }

        private Control MakeHeader(UltraExplorerBarGroup group, bool open)
        {
            var b = new Button { Text = group.Text ?? group.Key ?? "", Height = 28, FlatStyle = FlatStyle.Flat, TextAlign = ContentAlignment.MiddleLeft, Tag = group, Font = new Font(Font, FontStyle.Bold), BackColor = SystemColors.ControlLight, UseVisualStyleBackColor = false };
            b.FlatAppearance.BorderSize = 0;
            var apps = GroupSettings.AppearancesLarge;
            if (open) apps.ActiveHeaderAppearance.ApplyTo(b);
            if (_style == UltraExplorerBarStyle.OutlookNavigationPane) apps.NavigationPaneHeaderAppearance.ApplyTo(b);
            group.Settings.AppearancesLarge.HeaderAppearance.ApplyTo(b);
            b.Click += (s, e) => PerformGroupClick(group);
            return b;
        }

        private GroupStyle StyleOf(UltraExplorerBarGroup g) => g.Settings.Style != GroupStyle.Default ? g.Settings.Style : GroupSettings.Style;

        private Control MakeItemsPanel(UltraExplorerBarGroup group)
        {
            GroupStyle style = StyleOf(group);
            bool imagesOnly = style == GroupStyle.LargeImages || style == GroupStyle.SmallImages;
            bool large = style == GroupStyle.LargeImages || style == GroupStyle.LargeImagesWithText || style == GroupStyle.LargeImagesWithTextBelow;
            var panel = new FlowLayoutPanel
            {
                FlowDirection = imagesOnly ? FlowDirection.LeftToRight : FlowDirection.TopDown, WrapContents = imagesOnly,
                AutoScroll = true, AutoSize = !OneGroupAtATime, AutoSizeMode = AutoSizeMode.GrowAndShrink, BackColor = Color.Transparent, Padding = new Padding(2)
            };
            var tips = new ToolTip();
            panel.Disposed += (s, e) => tips.Dispose();
            foreach (var item in group.Items)
            {
                if (!item.Visible) continue;
                var b = new Button { FlatStyle = FlatStyle.Flat, Tag = item, AutoSize = imagesOnly, TextAlign = ContentAlignment.MiddleLeft, UseVisualStyleBackColor = false, BackColor = Color.Transparent, TextImageRelation = TextImageRelation.ImageBeforeText, ImageAlign = ContentAlignment.MiddleLeft };
                b.FlatAppearance.BorderSize = 0;
                if (!imagesOnly) { b.Text = item.Text ?? item.Key ?? ""; b.Width = Math.Max(60, Width - 28); b.Height = large ? 40 : 26; }
                else tips.SetToolTip(b, item.Text ?? item.Key ?? "");
                Image img = ItemImage(item, group, large);
                if (img != null) b.Image = img;
                foreach (var s in new[] { ItemSettings, group.ItemSettings, item.Settings })
                {
                    (large ? s.AppearancesLarge : s.AppearancesSmall).Appearance.ApplyTo(b);
                    if (item == _activeItem) (large ? s.AppearancesLarge : s.AppearancesSmall).ActiveAppearance.ApplyTo(b);
                }
                if (img != null) b.Image = img;
                Color hot = HotColor(group, large);
                if (!hot.IsEmpty) b.FlatAppearance.MouseOverBackColor = hot;
                b.Click += (s, e) => PerformItemClick(item);
                panel.Controls.Add(b);
            }
            return panel;
        }

        private Color HotColor(UltraExplorerBarGroup group, bool large)
        {
            Color c = Color.Empty;
            foreach (var s in new[] { ItemSettings, group.ItemSettings })
            {
                var a = (large ? s.AppearancesLarge : s.AppearancesSmall).HotTrackAppearance;
                if (!a.BackColor.IsEmpty && s.HotTracking != DefaultableBoolean.False) c = a.BackColor;
            }
            return c;
        }

        private Image ItemImage(UltraExplorerBarItem item, UltraExplorerBarGroup group, bool large)
        {
            Image img = (large ? item.Settings.AppearancesLarge : item.Settings.AppearancesSmall).Appearance.GetImage(null)
                ?? (large ? item.Settings.AppearancesSmall : item.Settings.AppearancesLarge).Appearance.GetImage(null);
            if (img == null) return null;
            Size size = large ? ImageSizeLarge : ImageSizeSmall;
            return img.Size == size ? img : new Bitmap(img, size);
        }
    }
}
