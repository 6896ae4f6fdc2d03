// Stand-in for the Infragistics UltraWinGrid layout classes (UltraGridLayout, UltraGridOverride, GroupByBox) that
// 005_PRINEREX sets and reads; the settings act on the DataGridView inside UltraGrid, and the layout saves to
// and loads from an XML file (bands, columns: order, width, hidden, caption, format; sorted columns).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGridLayout
    {
        internal readonly UltraGrid Grid;
        internal Dictionary<int, XmlElement> PendingBands = new Dictionary<int, XmlElement>();

        internal UltraGridLayout(UltraGrid grid)
        {
            Grid = grid;
            Bands = new BandsCollection(this);
            Override = new UltraGridOverride(grid);
            GroupByBox = new GroupByBox();
            ValueLists = new ValueListsCollection();
        }

        public BandsCollection Bands { get; }
        public UltraGridOverride Override { get; }
        public GroupByBox GroupByBox { get; }
        public ValueListsCollection ValueLists { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        DefaultableBoolean captionVisible;
        /// <summary>Shows the grid's Text in a caption bar above the rows (unless False).</summary>
        public DefaultableBoolean CaptionVisible { get => captionVisible; set { captionVisible = value; Grid.ApplyCaption(); } }
        /// <summary>
        /// These values and ViewStyleBand are only stored in this stub; in the library they split
        /// the grid into scroll regions and set how it scrolls and lays out its bands.
        /// </summary>
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }

        /// <summary>Ends grouping by columns in every band; the rows keep their sort order.</summary>
        public void ClearGroupByColumns()
        {
            foreach (UltraGridBand band in Bands)
                foreach (var col in band.SortedColumns.ToList()) col.isGroupBy = false;
        }

        /// <summary>Writes the bands' column layout (order, width, hidden, caption, format, sort) to an XML file.</summary>
        public void SaveAsXml(string filename)
        {
            // Only these column properties and the sort are written, while the library's layout
            // file also holds appearances and override settings.
            var doc = new XmlDocument();
            var root = doc.CreateElement("UltraGridLayout");
            doc.AppendChild(root);
            foreach (UltraGridBand band in Bands)
            {
                var b = doc.CreateElement("Band");
                b.SetAttribute("Index", band.Index.ToString(CultureInfo.InvariantCulture));
                b.SetAttribute("Key", band.Key ?? "");
                foreach (UltraGridColumn col in band.Columns)
                {
                    var c = doc.CreateElement("Column");
                    c.SetAttribute("Key", col.Key);
                    c.SetAttribute("Hidden", col.Hidden ? "true" : "false");
                    c.SetAttribute("VisiblePosition", col.Header.VisiblePosition.ToString(CultureInfo.InvariantCulture));
                    c.SetAttribute("Width", col.Width.ToString(CultureInfo.InvariantCulture));
                    c.SetAttribute("Caption", col.Header.Caption ?? "");
                    if (col.Format != null) c.SetAttribute("Format", col.Format);
                    b.AppendChild(c);
                }
                foreach (UltraGridColumn col in band.SortedColumns)
                {
                    var s = doc.CreateElement("SortedColumn");
                    s.SetAttribute("Key", col.Key);
                    s.SetAttribute("Descending", col.SortIndicator == SortIndicator.Descending ? "true" : "false");
                    s.SetAttribute("GroupBy", col.IsGroupByColumn ? "true" : "false");
                    b.AppendChild(s);
                }
                root.AppendChild(b);
            }
            // Through a FileStream, so that a path with backslashes works under Mono with MONO_IOMAP=all.
            using (var stream = new FileStream(filename, FileMode.Create, FileAccess.Write)) doc.Save(stream);
        }

        /// <summary>Reads a layout written by SaveAsXml and applies it to the bands' columns by key. Bands that have no
        /// columns yet (grid not bound) take it when the grid binds.</summary>
        public void LoadFromXml(string filename)
        {
            var doc = new XmlDocument();
            using (var stream = new FileStream(filename, FileMode.Open, FileAccess.Read)) doc.Load(stream);
            if (doc.DocumentElement == null || doc.DocumentElement.Name != "UltraGridLayout")
                throw new XmlException("The file does not hold a grid layout: " + filename);
            PendingBands.Clear();
            foreach (XmlElement b in doc.DocumentElement.GetElementsByTagName("Band"))
            {
                int index = int.Parse(b.GetAttribute("Index"), CultureInfo.InvariantCulture);
                if (index < Bands.Count && Bands[index].Columns.Count > 0) Bands[index].ApplyXml(b);
                else PendingBands[index] = b;
            }
            Grid.Refresh();
        }
    }

    public class GroupByBox
    {
        /// <summary>
        /// The group-by box is never drawn in this stub, so none of these settings shows, unlike
        /// the library, which draws the box above the rows.
        /// </summary>
        public bool Hidden { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
    }

    /// <summary>Behaviour settings of a layout or a band; the ones a DataGridView has are applied to it.</summary>
    public class UltraGridOverride
    {
        readonly UltraGrid grid;
        internal UltraGridOverride(UltraGrid grid) { this.grid = grid; }
        void Changed() => grid?.ApplyOverrides();

        AllowAddNew allowAddNew; AllowColMoving allowColMoving; AllowColSizing allowColSizing;
        DefaultableBoolean allowDelete, allowUpdate, rowSelectors, wrapHeaderText;
        CellClickAction cellClickAction; HeaderClickAction headerClickAction; int defaultRowHeight;

        public AllowAddNew AllowAddNew { get => allowAddNew; set { allowAddNew = value; Changed(); } }
        public AllowColMoving AllowColMoving { get => allowColMoving; set { allowColMoving = value; Changed(); } }
        public AllowColSizing AllowColSizing { get => allowColSizing; set { allowColSizing = value; Changed(); } }
        public DefaultableBoolean AllowDelete { get => allowDelete; set { allowDelete = value; Changed(); } }
        public DefaultableBoolean AllowUpdate { get => allowUpdate; set { allowUpdate = value; Changed(); } }
        public DefaultableBoolean RowSelectors { get => rowSelectors; set { rowSelectors = value; Changed(); } }
        public DefaultableBoolean WrapHeaderText { get => wrapHeaderText; set { wrapHeaderText = value; Changed(); } }
        public CellClickAction CellClickAction { get => cellClickAction; set { cellClickAction = value; Changed(); } }
        public HeaderClickAction HeaderClickAction { get => headerClickAction; set { headerClickAction = value; Changed(); } }
        public int DefaultRowHeight { get => defaultRowHeight; set { defaultRowHeight = value; Changed(); } }

        /// <summary>
        /// These settings, down to BorderStyleRow, are only stored and update nothing; this stub
        /// has no group-by, row filtering, row summaries or multi-cell operations, which the
        /// library provides through them.
        /// </summary>
        public AllowGroupMoving AllowGroupMoving { get; set; }
        public AllowGroupSwapping AllowGroupSwapping { get; set; }
        public AllowMultiCellOperation AllowMultiCellOperations { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public AllowRowSummaries AllowRowSummaries { get; set; }
        public DefaultableBoolean GroupByColumnsHidden { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public IFilterUIProvider FilterUIProvider { get; set; }
        public FilterUIType FilterUIType { get; set; }
        public RowFilterMode RowFilterMode { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public int CellPadding { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        /// <summary>
        /// Only CellAppearance, RowAppearance and HeaderAppearance reach the screen here, and only
        /// when the overrides are next applied; the library applies each appearance as it changes.
        /// </summary>
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
    }

    /// <summary>Marks an object that supplies the filter UI of a grid (Override.FilterUIProvider).</summary>
    public interface IFilterUIProvider
    {
    }
}
