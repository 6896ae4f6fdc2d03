// Stand-in for Infragistics.Win.UltraWinToolbars (Infragistics Windows Forms): a toolbars manager with a ribbon
// (tabs, groups, tools, quick access toolbar and the 2010 application menu), shown with Windows Forms tool strips
// in its top dock area. Clicking a tool raises ToolClick with the tool (and, for a list tool, the clicked item).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    /// <summary>Toolbar styles; the program casts 9 (Office 2013).</summary>
    public enum ToolbarStyle { Default = 0, Office2000 = 1, OfficeXP = 2, Office2003 = 3, VisualStudio2005 = 4, Office2007 = 5, WindowsVista = 6, ScenicRibbon = 7, Office2010 = 8, Office2013 = 9 }
    /// <summary>File menu styles; the program casts 2 (the 2010 application menu).</summary>
    public enum FileMenuStyle { Default = 0, ApplicationMenu = 1, ApplicationMenu2010 = 2, None = 3 }
    public enum DockedPosition { Top = 0, Bottom = 1, Left = 2, Right = 3, Floating = 4 }
    public enum DropDownArrowStyle { Default = 0, Standard = 1, Segmented = 2, None = 3 }
    public enum PopupStyle { Default = 0, Menu = 1, Toolbar = 2, Palette = 3 }
    public enum QuickAccessToolbarLocation { Default = 0, AboveRibbon = 1, BelowRibbon = 2 }
    public enum RibbonToolSize { Default = 0, ImageOnly = 1, Normal = 2, Large = 3 }
    public enum ToolDisplayStyle { Default = 0, ImageOnlyOnToolbars = 1, TextOnlyAlways = 2, TextOnlyInMenus = 3, ImageAndText = 4, DefaultForToolType = 5 }

    public class ToolAppearances
    {
        internal ToolAppearances(Action changed) { Appearance.Changed += (s, e) => changed(); }
        public Appearance Appearance { get; } = new Appearance();
    }

    public abstract class ToolPropsBase
    {
        private string _caption;
        private bool _enabled = true, _visible = true;
        private ToolDisplayStyle _displayStyle;
        internal event EventHandler Changed;

        protected ToolPropsBase()
        {
            AppearancesLarge = new ToolAppearances(OnChanged);
            AppearancesSmall = new ToolAppearances(OnChanged);
        }

        public string Caption { get => _caption; set { _caption = value; OnChanged(); } }
        public bool Enabled { get => _enabled; set { _enabled = value; OnChanged(); } }
        public bool Visible { get => _visible; set { _visible = value; OnChanged(); } }
        public ToolDisplayStyle DisplayStyle { get => _displayStyle; set { _displayStyle = value; OnChanged(); } }
        public string ToolTipText { get; set; }
        public ToolAppearances AppearancesLarge { get; }
        public ToolAppearances AppearancesSmall { get; }
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>Settings common to every placement of a tool.</summary>
    public class SharedProps : ToolPropsBase { }

    /// <summary>Settings of one placement of a tool.</summary>
    public class InstanceProps : ToolPropsBase
    {
        private RibbonToolSize _size;
        public RibbonToolSize PreferredSizeOnRibbon { get => _size; set { _size = value; OnChanged(); } }
    }

    public abstract class ToolBase
    {
        private readonly SharedProps _shared;
        private readonly InstanceProps _instance = new InstanceProps();

        protected ToolBase(string key)
        {
            Key = key;
            _shared = new SharedProps();
            _shared.Changed += (s, e) => Manager?.Refresh();
            _instance.Changed += (s, e) => OwnerManager()?.Refresh();
        }

        public string Key { get; }
        /// <summary>The root tool this placement was made from (null for a root tool).</summary>
        public ToolBase RootTool { get; private set; }
        public SharedProps SharedProps => RootTool?.SharedProps ?? _shared;
        public InstanceProps InstanceProps => _instance;
        public object Tag { get; set; }
        /// <summary>The manager whose Tools hold this root tool.</summary>
        public UltraToolbarsManager ToolbarsManager => RootTool?.ToolbarsManager ?? Manager;
        internal UltraToolbarsManager Manager { get; set; }
        internal ToolsCollection OwnerCollection { get; set; }
        private UltraToolbarsManager OwnerManager() => OwnerCollection?.ResolveManager() ?? ToolbarsManager;

        /// <summary>The caption shown: the instance's when set, else the shared one, else the key.</summary>
        public string CaptionResolved => _instance.Caption ?? SharedProps.Caption ?? Key;
        public bool EnabledResolved => SharedProps.Enabled && _instance.Enabled;
        public bool VisibleResolved => SharedProps.Visible && _instance.Visible;

        protected abstract ToolBase CreateBlank(string key);

        internal ToolBase CreateInstance()
        {
            var t = CreateBlank(Key);
            t.RootTool = this;
            t._instance.PreferredSizeOnRibbon = _instance.PreferredSizeOnRibbon;
            return t;
        }

        public override string ToString() => Key;
    }

    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
        protected override ToolBase CreateBlank(string key) => new ButtonTool(key);
    }

    public class LabelTool : ToolBase
    {
        public LabelTool(string key) : base(key) { }
        protected override ToolBase CreateBlank(string key) => new LabelTool(key);
    }

    public class ListToolItem
    {
        internal ListToolItem(string key, string text) { Key = key; Text = text; }
        public string Key { get; }
        public string Text { get; set; }
        public object Value { get; set; }
        public override string ToString() => Text;
    }

    /// <summary>A list tool's items by key (ignoring case); a missing key gives Nothing.</summary>
    public class ListToolItemsCollection : KeyedItemCollection<ListToolItem>
    {
        public ListToolItemsCollection() : base(i => i.Key) { }
        public ListToolItem this[string key] => ItemOf(key);
        public ListToolItem Add(string key, string text) => AddItem(new ListToolItem(key, text));
        public ListToolItem Add(string key) => Add(key, key);
    }

    public class ListTool : ToolBase
    {
        private readonly ListToolItemsCollection _items = new ListToolItemsCollection();
        public ListTool(string key) : base(key) { }
        public ListToolItemsCollection ListToolItems => RootTool is ListTool r ? r.ListToolItems : _items;
        protected override ToolBase CreateBlank(string key) => new ListTool(key);
    }

    public class PopupMenuSettings
    {
        /// <summary>
        /// Stored only. Every popup is shown as a plain drop-down menu here, whereas in
        /// Infragistics the popup style changes how the menu lays out its tools.
        /// </summary>
        public PopupStyle PopupStyle { get; set; }
    }

    public class PopupMenuTool : ToolBase
    {
        private readonly ToolsCollection _tools;
        private readonly PopupMenuSettings _settings = new PopupMenuSettings();
        private DropDownArrowStyle _arrow;

        public PopupMenuTool(string key) : base(key) { _tools = new ToolsCollection(() => ToolbarsManager); }
        public ToolsCollection Tools => RootTool is PopupMenuTool r ? r.Tools : _tools;
        public PopupMenuSettings Settings => RootTool is PopupMenuTool r ? r.Settings : _settings;
        public DropDownArrowStyle DropDownArrowStyle
        {
            get => RootTool is PopupMenuTool r ? r.DropDownArrowStyle : _arrow;
            set { if (RootTool is PopupMenuTool r) r.DropDownArrowStyle = value; else { _arrow = value; ToolbarsManager?.Refresh(); } }
        }
        protected override ToolBase CreateBlank(string key) => new PopupMenuTool(key);
    }

    /// <summary>The manager's own tools (root tools), which other collections place by key (ignoring case; a missing key throws).</summary>
    public class RootToolsCollection : KeyedItemCollection<ToolBase>
    {
        private readonly UltraToolbarsManager _manager;
        internal RootToolsCollection(UltraToolbarsManager manager)
            : base(t => t.Key, key => new KeyNotFoundException("No tool has the key '" + key + "'.")) { _manager = manager; }

        public ToolBase this[string key] => ItemOf(key);
        public bool Exists(string key) => Find(key) != null;

        /// <summary>Adds a root tool; a key may be used once only.</summary>
        public int Add(ToolBase tool)
        {
            if (tool == null) throw new ArgumentNullException(nameof(tool));
            if (Exists(tool.Key)) throw new ArgumentException("A tool with the key '" + tool.Key + "' already exists.", nameof(tool));
            AddItem(tool);
            return Count - 1;
        }

        public void AddRange(ToolBase[] tools) { foreach (var t in tools) Add(t); }
        // Removing the root tools removes their placements too (the quick access toolbar's among them).
        public override void Clear() { base.Clear(); _manager.Ribbon.QuickAccessToolbar.Tools.Clear(); }
        protected override void OnAdd(ToolBase tool) => tool.Manager = _manager;
        protected override void OnRemove(ToolBase tool) => tool.Manager = null;
        protected override void OnChanged() => _manager.Refresh();
    }

    /// <summary>Placements of root tools on a group, menu or toolbar, by key (ignoring case; a missing key throws).</summary>
    public class ToolsCollection : KeyedItemCollection<ToolBase>
    {
        private readonly Func<UltraToolbarsManager> _manager;
        internal ToolsCollection(Func<UltraToolbarsManager> manager)
            : base(t => t.Key, key => new KeyNotFoundException("No tool has the key '" + key + "'.")) { _manager = manager; }
        internal UltraToolbarsManager ResolveManager() => _manager();

        public ToolBase this[string key] => ItemOf(key);
        public bool Exists(string key) => Find(key) != null;

        /// <summary>Places the manager's root tool of that key here and returns the placement.</summary>
        public ToolBase AddTool(string key)
        {
            var manager = _manager() ?? throw new InvalidOperationException("The collection is not attached to a toolbars manager.");
            var root = manager.Tools.Find(key) ?? throw new KeyNotFoundException("The toolbars manager has no tool with the key '" + key + "'.");
            var instance = root.CreateInstance();
            instance.OwnerCollection = this;
            return AddItem(instance);
        }

        protected override void OnChanged() => _manager()?.Refresh();
    }

    public class RibbonGroup
    {
        private string _caption;
        private bool _visible = true;
        public RibbonGroup(string key) { Key = key; Tools = new ToolsCollection(() => Tab?.Ribbon?.Manager); }
        public RibbonGroup(string key, string caption) : this(key) { _caption = caption; }
        public string Key { get; }
        public string Caption { get => _caption ?? Key; set { _caption = value; Tab?.Ribbon?.Manager?.Refresh(); } }
        public bool Visible { get => _visible; set { _visible = value; Tab?.Ribbon?.Manager?.Refresh(); } }
        public ToolsCollection Tools { get; }
        public RibbonTab Tab { get; internal set; }
    }

    /// <summary>A ribbon tab's groups by key (ignoring case; a missing key throws).</summary>
    public class RibbonGroupCollection : KeyedItemCollection<RibbonGroup>
    {
        private readonly RibbonTab _tab;
        internal RibbonGroupCollection(RibbonTab tab)
            : base(g => g.Key, key => new KeyNotFoundException("No group has the key '" + key + "'.")) { _tab = tab; }
        public RibbonGroup this[string key] => ItemOf(key);
        public RibbonGroup Add(RibbonGroup group) => AddItem(group);
        public RibbonGroup Add(string key) => Add(new RibbonGroup(key));
        protected override void OnAdd(RibbonGroup group) => group.Tab = _tab;
        protected override void OnChanged() => _tab.Ribbon?.Manager?.Refresh();
    }

    public class RibbonTab
    {
        private string _caption;
        private bool _visible = true;
        public RibbonTab(string key) { Key = key; Groups = new RibbonGroupCollection(this); }
        public RibbonTab(string key, string caption) : this(key) { _caption = caption; }
        public string Key { get; }
        public string Caption { get => _caption ?? Key; set { _caption = value; Ribbon?.Manager?.Refresh(); } }
        public bool Visible { get => _visible; set { _visible = value; Ribbon?.Manager?.Refresh(); } }
        public RibbonGroupCollection Groups { get; }
        public Ribbon Ribbon { get; internal set; }
    }

    /// <summary>The ribbon's tabs by key (ignoring case; a missing key throws).</summary>
    public class RibbonTabCollection : KeyedItemCollection<RibbonTab>
    {
        private readonly Ribbon _ribbon;
        internal RibbonTabCollection(Ribbon ribbon)
            : base(t => t.Key, key => new KeyNotFoundException("No tab has the key '" + key + "'.")) { _ribbon = ribbon; }
        public RibbonTab this[string key] => ItemOf(key);
        public bool Exists(string key) => Find(key) != null;
        public RibbonTab Add(RibbonTab tab) => AddItem(tab);
        public RibbonTab Add(string key) => Add(new RibbonTab(key));
        protected override void OnAdd(RibbonTab tab) => tab.Ribbon = _ribbon;
        protected override void OnRemove(RibbonTab tab) => tab.Ribbon = null;
        protected override void OnChanged() => _ribbon.Manager?.Refresh();
    }

    public class RibbonQuickAccessToolbar
    {
        private bool _visible = true;
        private QuickAccessToolbarLocation _location;
        private readonly Ribbon _ribbon;
        internal RibbonQuickAccessToolbar(Ribbon ribbon) { _ribbon = ribbon; Tools = new ToolsCollection(() => ribbon.Manager); }
        public ToolsCollection Tools { get; }
        public bool Visible { get => _visible; set { _visible = value; _ribbon.Manager?.Refresh(); } }
        public QuickAccessToolbarLocation Location { get => _location; set { _location = value; _ribbon.Manager?.Refresh(); } }
    }

    public class ApplicationMenu2010NavigationMenu
    {
        internal ApplicationMenu2010NavigationMenu(Ribbon ribbon) { Tools = new ToolsCollection(() => ribbon.Manager); }
        public ToolsCollection Tools { get; }
    }

    public class ApplicationMenu2010
    {
        private readonly Ribbon _ribbon;
        internal ApplicationMenu2010(Ribbon ribbon) { _ribbon = ribbon; NavigationMenu = new ApplicationMenu2010NavigationMenu(ribbon); }
        public ApplicationMenu2010NavigationMenu NavigationMenu { get; }
        /// <summary>Opens the application (file) menu.</summary>
        public void DropDown() => _ribbon.Manager?.DockArea?.OpenFileMenu();
    }

    public class Ribbon
    {
        private bool _visible, _minimized;
        private RibbonTab _selected;
        internal Ribbon(UltraToolbarsManager manager)
        {
            Manager = manager;
            Tabs = new RibbonTabCollection(this);
            QuickAccessToolbar = new RibbonQuickAccessToolbar(this);
            ApplicationMenu2010 = new ApplicationMenu2010(this);
        }

        internal UltraToolbarsManager Manager { get; }
        public RibbonTabCollection Tabs { get; }
        public RibbonQuickAccessToolbar QuickAccessToolbar { get; }
        public ApplicationMenu2010 ApplicationMenu2010 { get; }
        public string FileMenuButtonCaption { get; set; } = "File";
        /// <summary>
        /// Only None is told apart here. Every other style gives the same plain drop-down File
        /// button, whereas Infragistics shows a different kind of file menu for each style.
        /// </summary>
        public FileMenuStyle FileMenuStyle { get; set; }
        /// <summary>
        /// Stored only; nothing here reads it, so assigning a provider adds no customisation to the
        /// ribbon.
        /// </summary>
        public object RibbonCustomizationProvider { get; set; }
        public bool Visible { get => _visible; set { _visible = value; Manager.Refresh(); } }
        /// <summary>When minimized only the tab headers show.</summary>
        public bool IsMinimized { get => _minimized; set { _minimized = value; Manager.Refresh(); } }

        /// <summary>The tab whose groups show: the one set if it is still a visible tab, else the first visible tab.</summary>
        public RibbonTab SelectedTab
        {
            get
            {
                if (_selected != null && _selected.Ribbon == this && _selected.Visible) return _selected;
                foreach (var t in Tabs) if (t.Visible) return t;
                return null;
            }
            set { _selected = value; Manager.Refresh(); }
        }
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool, ListToolItem listToolItem) { Tool = tool; ListToolItem = listToolItem; }
        public ToolBase Tool { get; }
        public ListToolItem ListToolItem { get; }
    }
    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    /// <summary>The element of a popup menu tool; its DropDownArrowUIElement child is the arrow a creation filter may remove.</summary>
    public class PopupMenuToolUIElement : UIElement
    {
        public PopupMenuToolUIElement(UIElement parent, PopupMenuTool tool) : base(parent) { Context = tool; Tool = tool; ChildElements.Add(new DropDownArrowUIElement(this)); }
        public PopupMenuTool Tool { get; }
    }

    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        private int _updateDepth, _initDepth;
        private UltraToolbarsDockArea _dockArea;
        private Control _container;

        public UltraToolbarsManager() { Tools = new RootToolsCollection(this); Ribbon = new Ribbon(this); }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

        public RootToolsCollection Tools { get; }
        public Ribbon Ribbon { get; }
        public ImageList ImageListLarge { get => _large; set { _large = value; Refresh(); } }
        public ImageList ImageListSmall { get => _small; set { _small = value; Refresh(); } }
        private ImageList _large, _small;
        /// <summary>
        /// Style, DesignerFlags and Office2007UICompatibility are only stored. The ribbon is always
        /// built from system-rendered tool strips, whereas in the Infragistics manager Style
        /// changes how the ribbon and toolbars look.
        /// </summary>
        public ToolbarStyle Style { get; set; }
        public int DesignerFlags { get; set; }
        public bool Office2007UICompatibility { get; set; }
        public IUIElementCreationFilter CreationFilter { get => _filter; set { _filter = value; Refresh(); } }
        private IUIElementCreationFilter _filter;

        /// <summary>The form or control whose top dock area shows the ribbon.</summary>
        public Control DockWithinContainer
        {
            get => _container;
            set { _container = value; if (_initDepth == 0) EnsureDockArea(); }
        }

        public event ToolClickEventHandler ToolClick;

        internal UltraToolbarsDockArea DockArea => _dockArea;

        internal void Register(UltraToolbarsDockArea area)
        {
            if (area.DockedPosition == DockedPosition.Top && (_dockArea == null || _dockArea.IsDisposed)) { _dockArea = area; Refresh(); }
        }

        private void EnsureDockArea()
        {
            if (_container == null || (_dockArea != null && !_dockArea.IsDisposed)) return;
            var area = new UltraToolbarsDockArea { DockedPosition = DockedPosition.Top, Name = "_Toolbars_Dock_Area_Top" };
            area.ToolbarsManager = this;
            _container.Controls.Add(area);
        }

        public void BeginInit() => _initDepth++;
        public void EndInit() { if (--_initDepth <= 0) { _initDepth = 0; EnsureDockArea(); Refresh(); } }
        public void BeginUpdate() => _updateDepth++;
        public void EndUpdate() { if (--_updateDepth <= 0) { _updateDepth = 0; Refresh(); } }

        /// <summary>Rebuilds what the dock area shows (after the current update and initialisation).</summary>
        internal void Refresh()
        {
            if (_updateDepth > 0 || _initDepth > 0) return;
            _dockArea?.QueueBuild();
        }

        /// <summary>Raises ToolClick for a tool (and list item), as a click on it does.</summary>
        public void PerformToolClick(ToolBase tool, ListToolItem item = null)
        {
            if (tool == null || !tool.EnabledResolved) return;
            ToolClick?.Invoke(this, new ToolClickEventArgs(tool, item));
        }

        internal Image ImageOf(ToolBase tool, bool large)
        {
            var p = tool.SharedProps;
            Image img = large ? (p.AppearancesLarge.Appearance.GetImage(_large) ?? p.AppearancesSmall.Appearance.GetImage(_small))
                              : (p.AppearancesSmall.Appearance.GetImage(_small) ?? p.AppearancesLarge.Appearance.GetImage(_large));
            if (img == null) return null;
            Size size = large ? new Size(32, 32) : new Size(16, 16);
            return img.Size == size ? img : new Bitmap(img, size);
        }
    }

    /// <summary>An edge of the container where toolbars dock; the top one shows the ribbon.</summary>
    public class UltraToolbarsDockArea : Control
    {
        private UltraToolbarsManager _manager;
        private bool _queued;
        private ToolStripDropDownButton _fileButton;
        public UltraToolbarsDockArea() { }

        public DockedPosition DockedPosition
        {
            get => _position;
            set
            {
                _position = value;
                Dock = value == DockedPosition.Top ? DockStyle.Top : value == DockedPosition.Bottom ? DockStyle.Bottom
                     : value == DockedPosition.Left ? DockStyle.Left : value == DockedPosition.Right ? DockStyle.Right : DockStyle.None;
                _manager?.Register(this);
            }
        }
        private DockedPosition _position;

        public UltraToolbarsManager ToolbarsManager
        {
            get => _manager;
            set { _manager = value; _manager?.Register(this); }
        }

        internal void QueueBuild()
        {
            if (!IsHandleCreated) return;
            if (_queued) return;
            _queued = true;
            BeginInvoke((MethodInvoker)(() => { _queued = false; BuildNow(); }));
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); BuildNow(); }

        internal void OpenFileMenu() { if (_fileButton != null && !_fileButton.IsDisposed) _fileButton.ShowDropDown(); }

        /// <summary>Builds the ribbon: the tab strip (with the file menu and the quick access toolbar) and the selected tab's groups.</summary>
        internal void BuildNow()
        {
            // Only the top dock area is ever filled. Dock areas at the other edges stay empty,
            // whereas Infragistics docks toolbars there.
            if (_manager == null || _position != DockedPosition.Top) return;
            SuspendLayout();
            foreach (var c in Controls.Cast<Control>().ToArray()) c.Dispose();
            Controls.Clear();
            _fileButton = null;
            var ribbon = _manager.Ribbon;
            if (!ribbon.Visible) { Height = 0; ResumeLayout(); return; }

            int height = 0;
            var selected = ribbon.SelectedTab;
            var qat = ribbon.QuickAccessToolbar;
            bool qatBelow = qat.Visible && qat.Location == QuickAccessToolbarLocation.BelowRibbon && qat.Tools.Count > 0;

            if (qatBelow)
            {
                var qs = NewStrip(); qs.Dock = DockStyle.Top;
                foreach (var t in qat.Tools) AddTool(qs.Items, t, false, false);
                Controls.Add(qs); height += qs.PreferredSize.Height;
            }

            if (!ribbon.IsMinimized && selected != null)
            {
                var groups = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 96, WrapContents = false, AutoScroll = true, Name = "RibbonGroups" };
                foreach (var g in selected.Groups)
                {
                    if (!g.Visible) continue;
                    var box = new Panel { Width = 10, Height = 90, Margin = new Padding(2, 2, 2, 0), Name = g.Key };
                    var strip = NewStrip(); strip.Dock = DockStyle.Fill; strip.ImageScalingSize = new Size(32, 32);
                    // Only Large changes the layout here. ImageOnly and Normal both give a small
                    // image beside the caption, whereas Infragistics shows an ImageOnly tool
                    // without its caption.
                    foreach (var t in g.Tools) AddTool(strip.Items, t, t.InstanceProps.PreferredSizeOnRibbon == RibbonToolSize.Large, false);
                    var caption = new Label { Text = g.Caption, Dock = DockStyle.Bottom, Height = 16, TextAlign = ContentAlignment.MiddleCenter, ForeColor = SystemColors.GrayText };
                    box.Controls.Add(strip); box.Controls.Add(caption);
                    box.Width = Math.Max(strip.PreferredSize.Width, TextRenderer.MeasureText(g.Caption ?? "", caption.Font).Width) + 8;
                    groups.Controls.Add(box);
                }
                Controls.Add(groups); height += groups.Height;
            }

            var tabs = NewStrip(); tabs.Dock = DockStyle.Top; tabs.Name = "RibbonTabs";
            if (ribbon.FileMenuStyle != FileMenuStyle.None)
            {
                _fileButton = new ToolStripDropDownButton(ribbon.FileMenuButtonCaption) { ShowDropDownArrow = false, Name = "FileMenu" };
                foreach (var t in ribbon.ApplicationMenu2010.NavigationMenu.Tools) AddTool(_fileButton.DropDownItems, t, false, true);
                tabs.Items.Add(_fileButton);
            }
            if (qat.Visible && !qatBelow)
                foreach (var t in qat.Tools) AddTool(tabs.Items, t, false, false);
            foreach (var tab in ribbon.Tabs)
            {
                if (!tab.Visible) continue;
                var tb = new ToolStripButton(tab.Caption) { Checked = tab == selected, Name = "Tab_" + tab.Key, Tag = tab };
                var t = tab;
                tb.Click += (s, e) => { if (ribbon.IsMinimized && ribbon.SelectedTab == t) ribbon.IsMinimized = false; ribbon.SelectedTab = t; };
                tb.DoubleClickEnabled = true;
                tb.DoubleClick += (s, e) => ribbon.IsMinimized = !ribbon.IsMinimized;
                tabs.Items.Add(tb);
            }
            Controls.Add(tabs); height += tabs.PreferredSize.Height;
            Height = height;
            ResumeLayout(true);
        }

        private static ToolStrip NewStrip() => new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, RenderMode = ToolStripRenderMode.System, CanOverflow = true, Stretch = true };

        /// <summary>Adds the item(s) that show a tool: button, label, list items, or a drop-down for a popup menu.</summary>
        private void AddTool(ToolStripItemCollection items, ToolBase tool, bool large, bool inMenu)
        {
            if (!tool.VisibleResolved) return;
            string caption = tool.CaptionResolved;
            Image image = _manager.ImageOf(tool, large);
            var style = tool.SharedProps.DisplayStyle;
            ToolStripItem item;
            switch (tool)
            {
                case ListTool list:
                    foreach (var li in list.ListToolItems)
                    {
                        var l = li;
                        var mi = new ToolStripMenuItem(li.Text) { Name = tool.Key + "_" + li.Key, Tag = li };
                        mi.Click += (s, e) => _manager.PerformToolClick(list, l);
                        items.Add(mi);
                    }
                    return;
                case LabelTool _:
                    item = new ToolStripLabel(caption);
                    break;
                case PopupMenuTool popup:
                    ToolStripDropDownItem dd;
                    if (popup.DropDownArrowStyle == DropDownArrowStyle.Segmented && !(inMenu))
                    {
                        var split = new ToolStripSplitButton(caption);
                        split.ButtonClick += (s, e) => _manager.PerformToolClick(popup);
                        dd = split;
                    }
                    else if (inMenu) dd = new ToolStripMenuItem(caption);
                    else dd = new ToolStripDropDownButton(caption);
                    foreach (var t in popup.Tools) AddTool(dd.DropDownItems, t, false, true);
                    if (_manager.CreationFilter != null && !ArrowKept(popup))
                    {
                        if (dd is ToolStripDropDownButton ddb) ddb.ShowDropDownArrow = false;
                        if (dd is ToolStripSplitButton sb) sb.DropDownButtonWidth = 0;
                    }
                    item = dd;
                    break;
                default:
                    item = inMenu ? (ToolStripItem)new ToolStripMenuItem(caption) : new ToolStripButton(caption);
                    item.Click += (s, e) => _manager.PerformToolClick(tool);
                    break;
            }
            item.Name = tool.Key;
            item.Tag = tool;
            item.Enabled = tool.EnabledResolved;
            item.ToolTipText = tool.SharedProps.ToolTipText ?? caption;
            if (image != null && style != ToolDisplayStyle.TextOnlyAlways) item.Image = image;
            if (!(inMenu))
            {
                item.DisplayStyle = style == ToolDisplayStyle.TextOnlyAlways || image == null ? ToolStripItemDisplayStyle.Text
                    : style == ToolDisplayStyle.ImageOnlyOnToolbars ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
                item.TextImageRelation = large ? TextImageRelation.ImageAboveText : TextImageRelation.ImageBeforeText;
                item.ImageScaling = ToolStripItemImageScaling.None;
            }
            // Of the appearance settings only the back colour and the images are applied here.
            // Infragistics also applies the rest of the appearance, such as the fore colour.
            var back = tool.SharedProps.AppearancesSmall.Appearance.BackColor;
            if (!back.IsEmpty) item.BackColor = back;
            items.Add(item);
        }

        /// <summary>Runs the creation filter over the popup tool's element; false when the filter removed its arrow.</summary>
        private bool ArrowKept(PopupMenuTool popup)
        {
            // Only this one popup element is built and passed through the filter, so a filter can
            // affect nothing but the drop-down arrow. The Infragistics manager runs the creation
            // filter over every element it creates.
            var root = new UIElement(null) { Rect = Bounds };
            var element = new PopupMenuToolUIElement(root, popup);
            root.ChildElements.Add(element);
            root.RunCreationFilter(_manager.CreationFilter);
            return element.GetDescendant(typeof(DropDownArrowUIElement)) != null;
        }
    }
}

namespace Infragistics.Win.SupportDialogs.RibbonCustomizationProvider
{
    /// <summary>Lets the user customise the ribbon of the toolbars manager that names it; kept as the ribbon's provider.</summary>
    public class UltraRibbonCustomizationProvider : Component
    {
        /// <summary>
        /// An empty component with no behaviour of its own. Unlike the Infragistics provider, it
        /// offers no ribbon customisation dialog.
        /// </summary>
        public UltraRibbonCustomizationProvider() { }
        public UltraRibbonCustomizationProvider(IContainer container) { container?.Add(this); }
    }
}
