// Stand-in for DevComponents DotNetBar's Metro tiles (MetroTilePanel, MetroTileItem): a panel that lays out
// its ItemContainers as titled groups of coloured tiles; clicking a tile raises the tile item's Click.
using System;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DevComponents.DotNetBar.Metro
{
    public enum eMetroTileColor { Default, Blue, BlueAccent, DarkCyan, Gray, Green, Orange, Teal, Violet, Magenta, Plum, Yellow, Maroon, RedOrange }

    /// <summary>A tile: colour, image, size and (markup) text; raises Click when clicked.</summary>
    public class MetroTileItem : BaseItem
    {
        public Image Image { get; set; }
        public Point ImageIndent { get; set; }
        public Color SymbolColor { get; set; } = Color.Empty;
        public eMetroTileColor TileColor { get; set; } = eMetroTileColor.Default;
        public Size TileSize { get; set; } = new Size(165, 80);
        public ElementStyle TileStyle { get; } = new ElementStyle();

        internal static Color ToColor(eMetroTileColor c)
        {
            switch (c)
            {
                case eMetroTileColor.Blue: return Color.FromArgb(45, 137, 239);
                case eMetroTileColor.BlueAccent: return Color.FromArgb(43, 87, 154);
                case eMetroTileColor.DarkCyan: return Color.FromArgb(0, 130, 135);
                case eMetroTileColor.Gray: return Color.FromArgb(120, 120, 120);
                case eMetroTileColor.Green: return Color.FromArgb(0, 163, 0);
                case eMetroTileColor.Orange: return Color.FromArgb(227, 162, 26);
                case eMetroTileColor.Teal: return Color.FromArgb(0, 171, 169);
                case eMetroTileColor.Violet: return Color.FromArgb(96, 60, 186);
                case eMetroTileColor.Magenta: return Color.FromArgb(255, 0, 151);
                case eMetroTileColor.Plum: return Color.FromArgb(159, 0, 167);
                case eMetroTileColor.Yellow: return Color.FromArgb(255, 196, 13);
                case eMetroTileColor.Maroon: return Color.FromArgb(126, 56, 120);
                case eMetroTileColor.RedOrange: return Color.FromArgb(218, 83, 44);
                default: return Color.FromArgb(43, 87, 154);
            }
        }
    }

    /// <summary>Shows its Items (ItemContainers of tiles, or tiles) as groups of clickable tiles.</summary>
    public class MetroTilePanel : Panel
    {
        public MetroTilePanel()
        {
            Items = new SubItemsCollection(this);
            Items.Changed += OnItemsChanged;
            AutoScroll = true;
            // The canvas colour is read from StyleManager only once, when the panel is made, so a
            // later change of MetroColorParameters leaves existing panels as they are; DotNetBar
            // restyles its controls when the style manager changes.
            BackColor = StyleManager.CurrentMetro.CanvasColor;
        }

        public SubItemsCollection Items { get; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool ContainerControlProcessDialogKey { get; set; }
        /// <summary>The licence key the program passes; kept as given (this stand-in has no licensing of its own).</summary>
        public string LicenseKey { get; set; } = "";

        private void OnItemsChanged(object sender, EventArgs e) => RebuildTiles();

        private void RebuildTiles()
        {
            SuspendLayout();
            while (Controls.Count > 0) { var old = Controls[0]; Controls.RemoveAt(0); old.Dispose(); }
            var outer = new FlowLayoutPanel { AutoSize = true, FlowDirection = FlowDirection.LeftToRight, WrapContents = false, Location = new Point(0, 0), BackColor = Color.Transparent };
            foreach (var item in Items)
            {
                // A container's tiles are often added after the container itself: lay out again when they are.
                item.SubItems.Changed -= OnItemsChanged;
                item.SubItems.Changed += OnItemsChanged;
                if (item is ItemContainer group) outer.Controls.Add(BuildGroup(group));
                else if (item is MetroTileItem tile) outer.Controls.Add(new TileControl(tile));
            }
            Controls.Add(outer);
            ResumeLayout(true);
        }

        private Control BuildGroup(ItemContainer group)
        {
            var box = new FlowLayoutPanel { AutoSize = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, Margin = new Padding(10), BackColor = Color.Transparent };
            if (!string.IsNullOrEmpty(group.TitleText))
            {
                var title = new Label { AutoSize = true, Text = group.TitleText, Font = new Font(Font.FontFamily, 14f) };
                if (!group.TitleStyle.TextColor.IsEmpty) title.ForeColor = group.TitleStyle.TextColor;
                box.Controls.Add(title);
            }
            // The tiles flow in the container's orientation; MultiLine wraps them within the widest tile's span.
            int widest = 0;
            foreach (var sub in group.SubItems) if (sub is MetroTileItem t) widest = Math.Max(widest, t.TileSize.Width);
            var tiles = new FlowLayoutPanel
            {
                AutoSize = true,
                FlowDirection = group.LayoutOrientation == eOrientation.Vertical ? FlowDirection.TopDown : FlowDirection.LeftToRight,
                WrapContents = group.MultiLine,
                MaximumSize = group.MultiLine && group.LayoutOrientation == eOrientation.Horizontal ? new Size(widest + 2 * group.ItemSpacing + 2, 0) : Size.Empty,
                BackColor = Color.Transparent,
            };
            foreach (var sub in group.SubItems)
                if (sub is MetroTileItem t)
                {
                    var tc = new TileControl(t) { Margin = new Padding(0, 0, group.ItemSpacing, group.ItemSpacing) };
                    tiles.Controls.Add(tc);
                }
            box.Controls.Add(tiles);
            return box;
        }
    }

    /// <summary>The on-screen tile of a MetroTileItem: paints colour, image and text; a click raises the item's Click.</summary>
    internal sealed class TileControl : Control
    {
        private readonly MetroTileItem _item;

        public TileControl(MetroTileItem item)
        {
            _item = item;
            Size = item.TileSize;
            Cursor = Cursors.Hand;
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            AccessibleName = Regex.Replace(item.Text.Replace("<br/>", " "), "<[^>]+>", "").Trim();
            // The designer may set the item's text after the tile is made: the name follows the text.
            item.Changed += (s, e) => { AccessibleName = Regex.Replace(item.Text.Replace("<br/>", " "), "<[^>]+>", "").Trim(); Invalidate(); };
        }

        protected override void OnClick(EventArgs e) { base.OnClick(e); _item.RaiseClick(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            using (var b = new SolidBrush(MetroTileItem.ToColor(_item.TileColor))) g.FillRectangle(b, ClientRectangle);
            int x = 8;
            if (_item.Image != null)
            {
                var img = _item.Image;
                int h = Math.Min(img.Height, Height - 2 * _item.ImageIndent.Y);
                int w = img.Height > 0 ? img.Width * h / img.Height : img.Width;
                g.DrawImage(img, new Rectangle(_item.ImageIndent.X, _item.ImageIndent.Y, w, h));
                x = _item.ImageIndent.X + w + 8;
            }
            // The item's text is DotNetBar markup: <br/> breaks lines, <b> makes bold, <font size="+n"> enlarges.
            float y = 2;
            // Only <br/>, <b> and a font size="+n" are honoured here, and every other markup tag
            // (italic, underline, font colour, links) is stripped; DotNetBar's text markup renders
            // those tags.
            foreach (var line in _item.Text.Split(new[] { "<br/>" }, StringSplitOptions.None))
            {
                string plain = Regex.Replace(line, "<[^>]+>", "");
                var m = Regex.Match(line, "size=\"\\+(\\d+)\"");
                float size = Font.Size + (m.Success ? int.Parse(m.Groups[1].Value) * 0.75f : 0f);
                using (var f = new Font(Font.FontFamily, size, line.Contains("<b>") ? FontStyle.Bold : FontStyle.Regular))
                {
                    if (plain.Length > 0)
                        TextRenderer.DrawText(g, plain, f, new Rectangle(x, (int)y, Width - x - 4, Height - (int)y), Color.White, TextFormatFlags.WordBreak);
                    y += f.GetHeight(g);
                }
            }
            if (Focused) ControlPaint.DrawFocusRectangle(g, ClientRectangle);
        }
    }
}
