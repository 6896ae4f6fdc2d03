// Stand-in for the Infragistics UltraWinGrid band and column classes (UltraGridBand, UltraGridColumn, ColumnHeader,
// groups, sorted columns, column filters) that 005_PRINEREX uses; a band's columns come from the grid's data source
// and each column drives one DataGridView column (caption, width, order, hidden, format, read-only).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Xml;

namespace Infragistics.Win.UltraWinGrid
{
    public class BandsCollection : IEnumerable
    {
        readonly UltraGridLayout layout;
        internal readonly List<UltraGridBand> List = new List<UltraGridBand>();
        internal BandsCollection(UltraGridLayout layout) { this.layout = layout; }

        /// <summary>The band at an index; band 0 always exists (empty until the grid is bound).</summary>
        public UltraGridBand this[int index] { get { Ensure(index); return List[index]; } }
        public UltraGridBand this[string key] => List.FirstOrDefault(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("Band not found: " + key);
        public int Count { get { Ensure(0); return List.Count; } }
        public IEnumerator GetEnumerator() { Ensure(0); return List.GetEnumerator(); }
        void Ensure(int index)
        {
            if (index == 0 && List.Count == 0) List.Add(new UltraGridBand(layout, 0, ""));
            if (index >= List.Count) throw new ArgumentOutOfRangeException(nameof(index));
        }
    }

    public class UltraGridBand
    {
        internal readonly UltraGridLayout Layout;
        internal UltraGridBand(UltraGridLayout layout, int index, string key)
        {
            Layout = layout; Index = index; Key = key;
            Columns = new ColumnsCollection(this);
            Groups = new GroupsCollection();
            Override = new UltraGridOverride(layout.Grid);
            SortedColumns = new SortedColumnsCollection(this);
            ColumnFilters = new ColumnFiltersCollection(this);
        }
        internal UltraGrid Grid => Layout.Grid;

        public int Index { get; }
        public string Key { get; internal set; }
        public ColumnsCollection Columns { get; }
        public GroupsCollection Groups { get; }
        public UltraGridOverride Override { get; }
        public SortedColumnsCollection SortedColumns { get; }
        public ColumnFiltersCollection ColumnFilters { get; }
        public bool CardView { get; set; }
        int colHeaderLines = 1;
        public int ColHeaderLines { get => colHeaderLines; set { colHeaderLines = Math.Max(1, value); Grid.ApplyOverrides(); } }

        /// <summary>Sizes the band's columns to their contents (the visible rows or all rows).</summary>
        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type)
        {
            foreach (UltraGridColumn col in Columns)
                if (sizeHiddenColumns || !col.Hidden) col.AutoResize(type == PerformAutoSizeType.VisibleRows);
        }

        /// <summary>Moves a column to a position among the band's columns; the others keep their order around it.</summary>
        internal void MoveColumn(UltraGridColumn column, int position)
        {
            var order = Columns.List.OrderBy(c => c.Header.VisiblePosition).ThenBy(c => c.Index).ToList();
            order.Remove(column);
            order.Insert(Math.Min(Math.Max(0, position), order.Count), column);
            SetOrder(order);
        }

        void SetOrder(List<UltraGridColumn> order)
        {
            for (int i = 0; i < order.Count; i++) order[i].Header.visiblePosition = i;
            // The DataGridView's columns are made again in the new order (Mono's DisplayIndex setter does not keep the
            // others' order).
            if (Index == 0 && Columns.List.Any(c => c.ViewColumn != null)) Grid.RebuildViewColumns(false);
        }

        /// <summary>Applies one band element of a saved layout to the columns of the same keys.</summary>
        internal void ApplyXml(XmlElement band)
        {
            var placed = new List<Tuple<int, UltraGridColumn>>();
            foreach (XmlElement c in band.GetElementsByTagName("Column"))
            {
                if (!Columns.Exists(c.GetAttribute("Key"))) continue;
                var col = Columns[c.GetAttribute("Key")];
                col.Hidden = c.GetAttribute("Hidden") == "true";
                if (int.TryParse(c.GetAttribute("Width"), NumberStyles.Integer, CultureInfo.InvariantCulture, out int w) && w > 0) col.Width = w;
                if (c.HasAttribute("Caption")) col.Header.Caption = c.GetAttribute("Caption");
                if (c.HasAttribute("Format")) col.Format = c.GetAttribute("Format");
                if (int.TryParse(c.GetAttribute("VisiblePosition"), NumberStyles.Integer, CultureInfo.InvariantCulture, out int p))
                    placed.Add(Tuple.Create(p, col));
            }
            var order = Columns.List.OrderBy(c => c.Header.VisiblePosition).ToList();
            foreach (var t in placed.OrderBy(t => t.Item1)) { order.Remove(t.Item2); order.Insert(Math.Min(Math.Max(0, t.Item1), order.Count), t.Item2); }
            SetOrder(order);
            SortedColumns.Clear();
            foreach (XmlElement s in band.GetElementsByTagName("SortedColumn"))
                if (Columns.Exists(s.GetAttribute("Key")))
                    SortedColumns.Add(s.GetAttribute("Key"), s.GetAttribute("Descending") == "true", s.GetAttribute("GroupBy") == "true");
        }
    }

    public class ColumnsCollection : IEnumerable
    {
        readonly UltraGridBand band;
        internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
        internal ColumnsCollection(UltraGridBand band) { this.band = band; }

        /// <summary>The column of a key (keys compare without case); an unknown key throws, as the grid does.</summary>
        public UltraGridColumn this[string key] => Find(key) ?? throw new ArgumentException("Key not found: " + key, nameof(key));
        public UltraGridColumn this[int index] => List[index];
        public int Count => List.Count;
        public bool Exists(string key) => Find(key) != null;
        public IEnumerator GetEnumerator() => List.GetEnumerator();
        internal UltraGridColumn Find(string key) => List.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
    }

    public class ColumnHeader
    {
        readonly UltraGridColumn column;
        string caption;
        internal int visiblePosition;
        internal ColumnHeader(UltraGridColumn column) { this.column = column; }

        public string Caption
        {
            get => caption ?? column.Key;
            set { caption = value; if (column.ViewColumn != null) column.ViewColumn.HeaderText = Caption; }
        }

        /// <summary>Position among the band's columns; setting it moves the column and shifts the others, as in the grid.</summary>
        public int VisiblePosition
        {
            get => column.ViewColumn?.DataGridView != null ? column.ViewColumn.DisplayIndex : visiblePosition;
            set => column.Band.MoveColumn(column, value);
        }
        public Appearance Appearance { get; set; } = new Appearance();
    }

    public class UltraGridColumn
    {
        internal PropertyDescriptor Property;
        internal DataGridViewColumn ViewColumn;
        internal bool isGroupBy;
        bool hidden; internal int width; string format; Activation activation; IValueList valueList; ColumnStyle style;

        internal UltraGridColumn(UltraGridBand band, string key, PropertyDescriptor property)
        {
            Band = band; Key = key; Property = property;
            Header = new ColumnHeader(this);
        }

        public string Key { get; }
        public UltraGridBand Band { get; }
        public ColumnHeader Header { get; }
        public Type DataType => Property?.PropertyType ?? typeof(string);
        public int Index => Band.Columns.List.IndexOf(this);

        public bool Hidden
        {
            get => hidden;
            set { hidden = value; Band.Grid.ApplyColumn(this); }
        }
        public int Width
        {
            get => ViewColumn?.Width ?? (width > 0 ? width : 100);
            set { width = value; if (ViewColumn != null && value > 0) ViewColumn.Width = value; }
        }
        public string Format
        {
            get => format;
            set { format = value; if (ViewColumn != null) ViewColumn.DefaultCellStyle.Format = value ?? ""; }
        }
        public Activation CellActivation
        {
            get => activation;
            set { activation = value; Band.Grid.ApplyColumn(this); }
        }
        public IValueList ValueList
        {
            get => valueList;
            set { valueList = value; Band.Grid.RebuildViewColumn(this); }
        }
        public ColumnStyle Style
        {
            get => style;
            set { style = value; Band.Grid.RebuildViewColumn(this); }
        }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public ExcludeFromColumnChooser ExcludeFromColumnChooser { get; set; }
        public UltraGridGroup Group { get; set; }
        public string MaskInput { get; set; }
        public char PromptChar { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public bool IsGroupByColumn => isGroupBy && Band.SortedColumns.List.Contains(this);

        /// <summary>Sort direction; Ascending or Descending sorts the rows by this column, None removes it from the sort.</summary>
        public SortIndicator SortIndicator
        {
            get => Band.SortedColumns.List.Contains(this) ? (descending ? SortIndicator.Descending : SortIndicator.Ascending) : SortIndicator.None;
            set
            {
                if (value == SortIndicator.Ascending || value == SortIndicator.Descending)
                    Band.SortedColumns.Add(this, value == SortIndicator.Descending, isGroupBy);
                else Band.SortedColumns.Remove(this);
            }
        }
        internal bool descending;

        /// <summary>Sizes the column to the widest of its header and cells.</summary>
        public void PerformAutoResize() => AutoResize(false);

        internal void AutoResize(bool displayedOnly)
        {
            var vc = ViewColumn;
            if (vc?.DataGridView == null) return;
            vc.DataGridView.AutoResizeColumn(vc.Index, displayedOnly ? DataGridViewAutoSizeColumnMode.DisplayedCells : DataGridViewAutoSizeColumnMode.AllCells);
            width = vc.Width;
        }

        /// <summary>The text a cell of this column shows: the value list's display text, or the value in Format.</summary>
        internal string GetText(object value)
        {
            if (value == null || value is DBNull) return "";
            string text = valueList?.GetText(value);
            if (text != null) return text;
            if (!string.IsNullOrEmpty(format) && value is IFormattable f) return f.ToString(format, CultureInfo.CurrentCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        public override string ToString() => Key;
    }

    public class SortedColumnsCollection : IEnumerable
    {
        readonly UltraGridBand band;
        internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
        internal SortedColumnsCollection(UltraGridBand band) { this.band = band; }

        public int Count => List.Count;
        public UltraGridColumn this[int index] => List[index];
        public IEnumerator GetEnumerator() => List.GetEnumerator();

        /// <summary>Sorts the rows by a column (after the columns already sorted); groupBy marks it a group-by column.</summary>
        public int Add(string key, bool descending, bool groupBy) => Add(band.Columns[key], descending, groupBy);
        public int Add(string key, bool descending) => Add(band.Columns[key], descending, false);
        public int Add(UltraGridColumn column, bool descending, bool groupBy)
        {
            column.descending = descending;
            column.isGroupBy = groupBy;
            if (!List.Contains(column)) List.Add(column);
            band.Grid.ApplySort();
            return List.IndexOf(column);
        }
        public int Add(UltraGridColumn column, bool descending) => Add(column, descending, false);
        public void Remove(UltraGridColumn column) { if (List.Remove(column)) band.Grid.ApplySort(); }
        public void Clear() { foreach (var c in List) c.isGroupBy = false; List.Clear(); band.Grid.ApplySort(); }
        internal List<UltraGridColumn> ToList() => List.ToList();
    }

    /// <summary>
    /// Only ClearAllFilters exists here, and it hands the work to the grid. The grid's own
    /// collection also gives each column's filter, with its filter conditions, by column or key,
    /// and this stub has none of that.
    /// </summary>
    public class ColumnFiltersCollection
    {
        readonly UltraGridBand band;
        internal ColumnFiltersCollection(UltraGridBand band) { this.band = band; }
        /// <summary>Removes every row filter, so all rows show again.</summary>
        public void ClearAllFilters() => band.Grid.ClearFilter();
    }

    public class GroupsCollection : IEnumerable
    {
        readonly List<UltraGridGroup> list = new List<UltraGridGroup>();
        public UltraGridGroup this[string key] => list.FirstOrDefault(g => string.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("Key not found: " + key, nameof(key));
        public UltraGridGroup this[int index] => list[index];
        public int Count => list.Count;
        public UltraGridGroup Add(string key) { var g = new UltraGridGroup { Key = key }; list.Add(g); return g; }
        public void Clear() => list.Clear();
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>
    /// A group here holds only a key, a header caption and appearance, and a width. Columns join a
    /// group only through their own Group property, whereas the grid's group also carries a Columns
    /// collection of its own.
    /// </summary>
    public class UltraGridGroup
    {
        public string Key { get; set; }
        public GroupHeader Header { get; } = new GroupHeader();
        public int Width { get; set; }
        public override string ToString() => Key;
    }

    public class GroupHeader
    {
        public string Caption { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
    }
}
