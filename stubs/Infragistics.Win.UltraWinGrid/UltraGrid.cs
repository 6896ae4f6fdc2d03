// Stand-in for the Infragistics UltraGrid control: a Windows Forms control holding a DataGridView that shows the
// rows of its DataSource (DataTable, DataSet + DataMember, DataView, BindingSource, any list) through band 0 of its
// DisplayLayout, with the rows, cells, selection, active row and events (InitializeLayout, AfterSelectChange,
// CellChange) that 005_PRINEREX uses.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>
    /// The control hosts a DataGridView and shows only band 0 as a flat list; the library draws its
    /// own grid, with child bands, group-by rows, a filter row and summaries.
    /// </summary>
    public class UltraGrid : Control, ISupportInitialize
    {
        internal readonly DataGridView View;
        readonly Label caption = new Label { Dock = DockStyle.Top, Visible = false, TextAlign = ContentAlignment.MiddleCenter, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText };
        BindingSource binding;
        object dataSource;
        string dataMember = "";
        bool initializing, syncing, clicking, rowsDirty = true;
        List<UltraGridRow> rowList = new List<UltraGridRow>();
        Dictionary<object, UltraGridRow> rowMap = new Dictionary<object, UltraGridRow>();

        public event InitializeLayoutEventHandler InitializeLayout;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event CellEventHandler CellChange;

        public UltraGrid()
        {
            DisplayLayout = new UltraGridLayout(this);
            Rows = new RowsCollection(this);
            Selected = new Selected(this);
            View = new DataGridView
            {
                Dock = DockStyle.Fill,
                AutoGenerateColumns = false,
                AllowUserToAddRows = false,
                MultiSelect = true,
                SelectionMode = DataGridViewSelectionMode.RowHeaderSelect,
                BackgroundColor = SystemColors.Window,
                // The grid keeps its own binding context, so it shows its rows also when it sits on no form.
                BindingContext = new BindingContext(),
            };
            Controls.Add(View);
            Controls.Add(caption);
            View.SelectionChanged += (s, e) => SelectionChangedByUser();
            View.MouseDown += (s, e) => clicking = true;
            View.MouseUp += (s, e) => clicking = false;
            View.CurrentCellDirtyStateChanged += (s, e) =>
            {
                if (View.IsCurrentCellDirty && View.CurrentCell != null && CellFor(View.CurrentCell.RowIndex, View.CurrentCell.ColumnIndex) is UltraGridCell cell)
                    CellChange?.Invoke(this, new CellEventArgs(cell));
            };
            View.CellFormatting += OnCellFormatting;
            View.DataBindingComplete += (s, e) => { rowsDirty = true; ReapplyRowState(); };
            // Invalid cell input is dropped here without any message, while the library raises the
            // grid's Error event for it.
            View.DataError += (s, e) => { e.ThrowException = false; };
            View.ColumnWidthChanged += (s, e) => { if (e.Column.Tag is UltraGridColumn c && c.ViewColumn == e.Column) c.width = e.Column.Width; };
        }

        public UltraGridLayout DisplayLayout { get; }
        public RowsCollection Rows { get; }
        public Selected Selected { get; }

        /// <summary>The object whose rows the grid shows; setting it binds the grid and raises InitializeLayout.</summary>
        [DefaultValue(null)]
        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; if (!initializing) Bind(); }
        }

        [DefaultValue("")]
        public string DataMember
        {
            get => dataMember;
            set { dataMember = value ?? ""; if (!initializing && dataSource != null) Bind(); }
        }

        public void BeginInit() => initializing = true;
        public void EndInit()
        {
            initializing = false;
            if (dataSource != null) Bind();
            ApplyOverrides();
        }

        /// <summary>Binds again to the data source (new columns, rows), keeping the settings of the columns of the same keys.</summary>
        public void DataBind() => Bind();

        /// <summary>Writes pending cell edits to the data source.</summary>
        public void UpdateData()
        {
            if (View.IsCurrentCellInEditMode) View.EndEdit();
            binding?.EndEdit();
        }

        public bool PerformAction(UltraGridAction action)
        {
            switch (action)
            {
                case UltraGridAction.ExitEditMode: return !View.IsCurrentCellInEditMode || View.EndEdit();
                case UltraGridAction.CommitRow: { bool ok = !View.IsCurrentCellInEditMode || View.EndEdit(); binding?.EndEdit(); return ok; }
                case UltraGridAction.EnterEditMode: return View.BeginEdit(true);
                case UltraGridAction.UndoCell: return View.CancelEdit();
                case UltraGridAction.UndoRow: View.CancelEdit(); binding?.CancelEdit(); return true;
            }
            return false;
        }

        /// <summary>Deletes the selected rows' items from the data source, unless the override forbids deleting.</summary>
        public void DeleteSelectedRows()
        {
            // The rows go at once, with no confirmation prompt and no BeforeRowsDeleted event,
            // both of which the library has.
            if (Effective(o => o.AllowDelete, DefaultableBoolean.Default) == DefaultableBoolean.False) return;
            DeleteRows(Selected.Rows.List.ToArray());
        }

        /// <summary>The row that holds the current cell (the data source's current item).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public UltraGridRow ActiveRow
        {
            get
            {
                if (binding == null || RowList.Count == 0) return null;
                int i = View.CurrentCell?.RowIndex ?? binding.Position;
                return i >= 0 && i < RowList.Count ? RowList[i] : null;
            }
            set
            {
                syncing = true;
                try
                {
                    int i = value == null ? -1 : IndexOfRow(value);
                    if (i < 0) { View.CurrentCell = null; return; }
                    binding.Position = i;
                    var col = View.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).FirstOrDefault();
                    if (col != null && i < View.Rows.Count && View.Rows[i].Visible) View.CurrentCell = View.Rows[i].Cells[col.Index];
                }
                finally { syncing = false; }
                PushSelection();
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            ApplyCaption();
        }

        internal void ApplyCaption()
        {
            if (DisplayLayout == null) return;
            caption.Text = Text;
            caption.Visible = DisplayLayout.CaptionVisible != DefaultableBoolean.False && !string.IsNullOrEmpty(Text);
        }

        // ---- binding ----

        void Bind()
        {
            syncing = true;
            try
            {
                if (View.IsCurrentCellInEditMode) View.EndEdit();
                View.DataSource = null;
                View.Columns.Clear();
                if (binding != null) binding.ListChanged -= OnListChanged;
                binding = null;
                var band = DisplayLayout.Bands[0];
                foreach (UltraGridColumn c in band.Columns) { c.ViewColumn = null; c.Property = null; }
                Selected.Rows.List.Clear();
                rowsDirty = true;
                if (dataSource == null) return;

                string member = dataMember;
                if (dataSource is DataSet ds && member.Length == 0 && ds.Tables.Count > 0) member = ds.Tables[0].TableName;
                binding = new BindingSource(dataSource, member);
                binding.ListChanged += OnListChanged;
                band.Key = member.Length > 0 ? member : (binding.List as DataView)?.Table?.TableName ?? "";

                var old = band.Columns.List.ToList();
                band.Columns.List.Clear();
                foreach (PropertyDescriptor p in binding.GetItemProperties(null))
                {
                    // A list-typed property gives no column and no child band here, while the
                    // library shows such a property as a child band under each row.
                    if (typeof(IList).IsAssignableFrom(p.PropertyType) || typeof(IListSource).IsAssignableFrom(p.PropertyType)) continue; // child bands are not shown
                    var col = old.FirstOrDefault(c => string.Equals(c.Key, p.Name, StringComparison.OrdinalIgnoreCase));
                    if (col == null) { col = new UltraGridColumn(band, p.Name, p); col.Header.visiblePosition = old.Count + band.Columns.Count; }
                    col.Property = p;
                    band.Columns.List.Add(col);
                }
                band.SortedColumns.List.RemoveAll(c => !band.Columns.List.Contains(c));
                int n = 0;
                foreach (var col in band.Columns.List.OrderBy(c => c.Header.visiblePosition).ThenBy(c => c.Index).ToList())
                    col.Header.visiblePosition = n++;
                View.DataSource = binding;
                RebuildViewColumns(false);
            }
            finally { syncing = false; }

            InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            if (DisplayLayout.PendingBands.TryGetValue(0, out var pending) && DisplayLayout.Bands[0].Columns.Count > 0)
            {
                DisplayLayout.PendingBands.Remove(0);
                DisplayLayout.Bands[0].ApplyXml(pending);
            }
            ApplySort();
            PushSelection();
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType != ListChangedType.ItemChanged) rowsDirty = true;
        }

        /// <summary>The rows in the order the data source lists its items (the shown order).</summary>
        internal List<UltraGridRow> RowList
        {
            get
            {
                if (!rowsDirty) return rowList;
                var list = binding?.List;
                var rows = new List<UltraGridRow>();
                var map = new Dictionary<object, UltraGridRow>();
                if (list != null)
                    for (int i = 0; i < list.Count; i++)
                    {
                        object item = list[i];
                        object key = item is DataRowView drv ? drv.Row : item;
                        if (key == null || map.ContainsKey(key)) { rows.Add(new UltraGridRow(this, item, i)); continue; }
                        if (!rowMap.TryGetValue(key, out var row)) row = new UltraGridRow(this, item, i);
                        row.ListObject = item; row.index = i;
                        rows.Add(row); map[key] = row;
                    }
                rowList = rows; rowMap = map; rowsDirty = false;
                Selected.Rows.List.RemoveAll(r => !map.ContainsValue(r));
                return rowList;
            }
        }

        internal int IndexOfRow(UltraGridRow row)
        {
            var list = RowList;
            return row.index >= 0 && row.index < list.Count && list[row.index] == row ? row.index : list.IndexOf(row);
        }

        internal void DeleteRows(UltraGridRow[] rows)
        {
            if (binding == null || rows.Length == 0) return;
            if (View.IsCurrentCellInEditMode) View.CancelEdit();
            foreach (var r in rows)
            {
                if (r.ListObject is DataRowView drv) drv.Delete();
                else if (!binding.List.IsReadOnly && !binding.List.IsFixedSize) binding.List.Remove(r.ListObject);
                Selected.Rows.List.Remove(r);
            }
            rowsDirty = true;
            PushSelection();
        }

        internal void ClearFilter()
        {
            if (binding == null) return;
            if (binding.List is DataView dv) dv.RowFilter = "";
            else if (binding.SupportsFiltering) binding.RemoveFilter();
            rowsDirty = true;
        }

        internal void ApplySort()
        {
            if (binding == null) return;
            var cols = DisplayLayout.Bands[0].SortedColumns.List;
            if (binding.List is DataView dv)
                dv.Sort = string.Join(", ", cols.Select(c => "[" + c.Key + "]" + (c.descending ? " DESC" : " ASC")));
            else if (binding.SupportsSorting)
            {
                // For a source other than a DataView only the first sorted column is applied,
                // while the library sorts by all of a band's sorted columns.
                if (cols.Count == 0) binding.RemoveSort();
                else binding.ApplySort(cols[0].Property, cols[0].descending ? ListSortDirection.Descending : ListSortDirection.Ascending);
            }
            rowsDirty = true;
            foreach (DataGridViewColumn vc in View.Columns) vc.HeaderCell.SortGlyphDirection = SortOrder.None;
            foreach (var c in cols)
                if (c.ViewColumn != null && c.ViewColumn.SortMode != DataGridViewColumnSortMode.NotSortable)
                    c.ViewColumn.HeaderCell.SortGlyphDirection = c.descending ? SortOrder.Descending : SortOrder.Ascending;
        }

        // ---- the DataGridView's columns ----

        DataGridViewColumn CreateViewColumn(UltraGridColumn col)
        {
            DataGridViewColumn vc;
            Type type = Nullable.GetUnderlyingType(col.DataType) ?? col.DataType;
            if (col.ValueList is IValueList vl && col.Style != ColumnStyle.Edit)
            {
                var items = new DataTable();
                items.Columns.Add("Value", type);
                items.Columns.Add("Text", typeof(string));
                foreach (ValueListItem item in vl.ValueListItems)
                {
                    try { items.Rows.Add(item.DataValue == null ? (object)DBNull.Value : Convert.ChangeType(item.DataValue, type), item.DisplayText); }
                    catch (Exception ex) when (ex is InvalidCastException || ex is FormatException || ex is OverflowException || ex is ConstraintException) { }
                }
                vc = new DataGridViewComboBoxColumn
                {
                    DataSource = items, ValueMember = "Value", DisplayMember = "Text",
                    DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton, FlatStyle = FlatStyle.Flat,
                };
            }
            else if (type == typeof(bool) || col.Style == ColumnStyle.CheckBox) vc = new DataGridViewCheckBoxColumn { ThreeState = false };
            else vc = new DataGridViewTextBoxColumn();
            vc.Name = col.Key;
            vc.DataPropertyName = col.Property?.Name ?? col.Key;
            vc.Tag = col;
            col.ViewColumn = vc;
            return vc;
        }

        /// <summary>Makes the DataGridView's columns again from band 0's columns, in their visible order.</summary>
        internal void RebuildViewColumns(bool keepViewOrder)
        {
            var band = DisplayLayout.Bands[0];
            bool was = syncing;
            syncing = true;
            try
            {
                if (View.IsCurrentCellInEditMode) View.EndEdit();
                View.CurrentCell = null;
                if (keepViewOrder)
                    foreach (var c in band.Columns.List.Where(c => c.ViewColumn != null).OrderBy(c => c.ViewColumn.DisplayIndex).ToList())
                        c.Header.visiblePosition = c.ViewColumn.DisplayIndex;
                foreach (var c in band.Columns.List) c.ViewColumn = null;
                View.Columns.Clear();
                if (binding == null) return;
                foreach (var col in band.Columns.List.OrderBy(c => c.Header.visiblePosition)) View.Columns.Add(CreateViewColumn(col));
                ApplyOverrides();
                foreach (var c in band.SortedColumns.List)
                    if (c.ViewColumn.SortMode != DataGridViewColumnSortMode.NotSortable)
                        c.ViewColumn.HeaderCell.SortGlyphDirection = c.descending ? SortOrder.Descending : SortOrder.Ascending;
            }
            finally { syncing = was; }
            PushSelection();
        }

        /// <summary>Makes a column's DataGridView column again (when its style or value list changes).</summary>
        internal void RebuildViewColumn(UltraGridColumn col)
        {
            if (col.ViewColumn?.DataGridView != null) RebuildViewColumns(true);
        }

        /// <summary>Shows a column's settings (caption, hidden, width, format, editability) in its DataGridView column.</summary>
        internal void ApplyColumn(UltraGridColumn col)
        {
            var vc = col.ViewColumn;
            if (vc == null) return;
            vc.HeaderText = col.Header.Caption;
            col.Header.Appearance?.ApplyTo(vc.HeaderCell.Style, View.Font);
            vc.DefaultCellStyle.Format = col.Format ?? "";
            if (col.width > 0) vc.Width = col.width;
            if (vc.Visible == col.Hidden)
            {
                if (col.Hidden && View.CurrentCell?.ColumnIndex == vc.Index) View.CurrentCell = null;
                vc.Visible = !col.Hidden;
            }
            bool readOnly = col.CellActivation != Activation.AllowEdit;
            if (readOnly) vc.ReadOnly = true;
            else if (!View.ReadOnly && !(col.Property?.IsReadOnly ?? false)) vc.ReadOnly = false;
        }

        /// <summary>Shows the layout's and band 0's override settings in the DataGridView.</summary>
        internal void ApplyOverrides()
        {
            if (View == null) return;
            View.ReadOnly = Effective(o => o.AllowUpdate, DefaultableBoolean.Default) == DefaultableBoolean.False;
            View.AllowUserToDeleteRows = Effective(o => o.AllowDelete, DefaultableBoolean.Default) != DefaultableBoolean.False;
            View.RowHeadersVisible = Effective(o => o.RowSelectors, DefaultableBoolean.Default) != DefaultableBoolean.False;
            // Only RowSelect changes anything here: every other click action leaves editing and
            // selection to the DataGridView, unlike the library, where these values set whether a
            // click selects cells or opens the editor.
            var select = Effective(o => o.CellClickAction, CellClickAction.Default) == CellClickAction.RowSelect
                ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.RowHeaderSelect;
            if (View.SelectionMode != select) { syncing = true; try { View.SelectionMode = select; } finally { syncing = false; } PushSelection(); }
            View.AllowUserToResizeColumns = Effective(o => o.AllowColSizing, AllowColSizing.Default) != AllowColSizing.None;
            View.AllowUserToOrderColumns = Effective(o => o.AllowColMoving, AllowColMoving.Default) != AllowColMoving.NotAllowed;
            // Any value but Select gives the DataGridView's own one-column header sort, so
            // SortMulti acts like SortSingle, and a sort made by a header click is not recorded in
            // the band's SortedColumns.
            var sortMode = Effective(o => o.HeaderClickAction, HeaderClickAction.Default) == HeaderClickAction.Select
                ? DataGridViewColumnSortMode.NotSortable : DataGridViewColumnSortMode.Automatic;
            foreach (DataGridViewColumn vc in View.Columns) if (!(vc is DataGridViewCheckBoxColumn) || sortMode == DataGridViewColumnSortMode.NotSortable) vc.SortMode = sortMode;
            DisplayLayout.Override.CellAppearance?.ApplyTo(View.DefaultCellStyle, Font);
            DisplayLayout.Override.RowAppearance?.ApplyTo(View.RowsDefaultCellStyle, Font);
            DisplayLayout.Override.HeaderAppearance?.ApplyTo(View.ColumnHeadersDefaultCellStyle, Font);
            if (DisplayLayout.Appearance != null && !DisplayLayout.Appearance.BackColor.IsEmpty) View.BackgroundColor = DisplayLayout.Appearance.BackColor;
            int height = Effective(o => o.DefaultRowHeight, 0);
            if (height > 0) { View.RowTemplate.Height = height; foreach (DataGridViewRow r in View.Rows) r.Height = height; }
            View.ColumnHeadersDefaultCellStyle.WrapMode = Effective(o => o.WrapHeaderText, DefaultableBoolean.Default) == DefaultableBoolean.True
                ? DataGridViewTriState.True : DataGridViewTriState.False;
            int lines = DisplayLayout.Bands.List.Count > 0 ? DisplayLayout.Bands[0].ColHeaderLines : 1;
            if (lines > 1)
            {
                View.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                View.ColumnHeadersHeight = lines * (Font.Height + 2) + 6;
                View.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True;
            }
            foreach (UltraGridColumn col in DisplayLayout.Bands.List.Count > 0 ? DisplayLayout.Bands[0].Columns.List : new List<UltraGridColumn>()) ApplyColumn(col);
        }

        /// <summary>Band 0's override value where set, else the layout's, else the given default.</summary>
        internal T Effective<T>(Func<UltraGridOverride, T> get, T unset)
        {
            if (DisplayLayout.Bands.List.Count > 0)
            {
                T b = get(DisplayLayout.Bands.List[0].Override);
                if (!EqualityComparer<T>.Default.Equals(b, unset)) return b;
            }
            return get(DisplayLayout.Override);
        }

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.ColumnIndex < 0 || !(View.Columns[e.ColumnIndex].Tag is UltraGridColumn col)) return;
            if (col.ValueList != null && !(e.Value is bool))
            {
                e.Value = col.GetText(e.Value);
                e.FormattingApplied = true;
            }
            col.CellAppearance?.ApplyTo(e.CellStyle, View.Font);
        }

        UltraGridCell CellFor(int rowIndex, int columnIndex)
        {
            if (rowIndex < 0 || rowIndex >= RowList.Count || columnIndex < 0) return null;
            return View.Columns[columnIndex].Tag is UltraGridColumn col ? new UltraGridCell(RowList[rowIndex], col) : null;
        }

        // ---- rows shown: hidden rows and selection ----

        internal void ApplyRowHidden(UltraGridRow row)
        {
            int i = IndexOfRow(row);
            if (i < 0 || i >= View.Rows.Count || View.Rows[i].Visible == !row.Hidden) return;
            bool moved = false;
            syncing = true;
            try
            {
                if (row.Hidden && View.CurrentCell?.RowIndex == i) View.CurrentCell = null;
                var cm = View.BindingContext[binding];
                // Mono will not hide the row at the currency position even with the binding suspended, so the
                // position first moves to a row still shown.
                for (int k = 0; row.Hidden && cm.Position == i && k < View.Rows.Count; k++)
                    if (k != i && View.Rows[k].Visible) { cm.Position = k; moved = true; }
                cm.SuspendBinding();
                View.Rows[i].Visible = !row.Hidden;
                cm.ResumeBinding();
            }
            catch (InvalidOperationException) { }
            finally { syncing = false; }
            if (moved) PushSelection();
        }

        void ReapplyRowState()
        {
            foreach (var r in RowList) if (r.Hidden) ApplyRowHidden(r);
            PushSelection();
        }

        internal void InvalidateRow(UltraGridRow row)
        {
            int i = IndexOfRow(row);
            if (i >= 0 && i < View.Rows.Count) View.InvalidateRow(i);
        }

        /// <summary>Shows the selection the code made and raises AfterSelectChange.</summary>
        internal void SelectionChangedByCode()
        {
            PushSelection();
            AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow)));
        }

        void PushSelection()
        {
            bool was = syncing;
            syncing = true;
            try
            {
                View.ClearSelection();
                foreach (var r in Selected.Rows.List)
                {
                    int i = IndexOfRow(r);
                    if (i >= 0 && i < View.Rows.Count && View.Rows[i].Visible) View.Rows[i].Selected = true;
                }
            }
            finally { syncing = was; }
        }

        void SelectionChangedByUser()
        {
            // Only a selection the user makes (with the focus, or by a click that did not bring it) counts here (the
            // DataGridView also changes its selection when its rows are reset); selections the code makes go through
            // SelectedRowsCollection.
            if (syncing || !(View.ContainsFocus || clicking)) return;
            var list = Selected.Rows.List;
            list.Clear();
            foreach (DataGridViewRow vr in View.SelectedRows.Cast<DataGridViewRow>().OrderBy(r => r.Index))
                if (vr.Index < RowList.Count) list.Add(RowList[vr.Index]);
            AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow)));
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            // The DataGridView selects its first row when it is first shown; the grid starts with no row selected.
            if (Visible) BeginInvokeIfCreated(PushSelection);
        }

        void BeginInvokeIfCreated(Action a)
        {
            if (IsHandleCreated) BeginInvoke(a); else a();
        }
    }
}
