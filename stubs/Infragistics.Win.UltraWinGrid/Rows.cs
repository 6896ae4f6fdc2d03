// Stand-in for the Infragistics UltraWinGrid row classes (UltraGridRow, rows, cells, selection, event arguments) that
// 005_PRINEREX reads and sets; a row stands for one item of the grid's data source and its cells read and write it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGridRow
    {
        internal readonly UltraGrid Grid;
        internal int index;
        bool hidden;

        internal UltraGridRow(UltraGrid grid, object listObject, int index)
        {
            Grid = grid; ListObject = listObject; this.index = index;
            Cells = new CellsCollection(this);
        }

        /// <summary>The data source item the row shows (a DataRowView for a DataTable/DataSet/DataView).</summary>
        public object ListObject { get; internal set; }
        public CellsCollection Cells { get; }
        public UltraGridBand Band => Grid.DisplayLayout.Bands[0];
        /// <summary>The row's position in the grid's rows (-1 when its item left the data source).</summary>
        public int Index => Grid.IndexOfRow(this);

        public bool Hidden
        {
            get => hidden;
            set { hidden = value; Grid.ApplyRowHidden(this); }
        }

        public bool Selected
        {
            get => Grid.Selected.Rows.Contains(this);
            set { if (value) Grid.Selected.Rows.Add(this); else Grid.Selected.Rows.Remove(this); }
        }

        /// <summary>Deletes the row's item from the data source.</summary>
        public bool Delete() { Grid.DeleteRows(new[] { this }); return true; }

        internal object GetValue(UltraGridColumn column)
        {
            if (ListObject is DataRowView drv && drv.Row.RowState == DataRowState.Deleted) return DBNull.Value;
            return column.Property != null ? column.Property.GetValue(ListObject) ?? DBNull.Value : DBNull.Value;
        }

        internal void SetValue(UltraGridColumn column, object value)
        {
            if (ListObject is DataRowView drv && drv.Row.Table.Columns.Contains(column.Key))
                drv.Row[column.Key] = value ?? DBNull.Value;
            else if (column.Property != null && !column.Property.IsReadOnly)
                column.Property.SetValue(ListObject, value is DBNull ? null : value);
            else throw new InvalidOperationException("The cell " + column.Key + " cannot be written.");
            Grid.InvalidateRow(this);
        }
    }

    /// <summary>A row that heads a group of rows when the band is grouped by a column.</summary>
    public class UltraGridGroupByRow : UltraGridRow
    {
        internal UltraGridGroupByRow(UltraGrid grid) : base(grid, null, -1) { }
    }

    public class RowsCollection : IEnumerable
    {
        readonly UltraGrid grid;
        internal RowsCollection(UltraGrid grid) { this.grid = grid; }

        public int Count => grid.RowList.Count;
        public UltraGridRow this[int index] => grid.RowList[index];
        public IEnumerator GetEnumerator() => grid.RowList.ToList().GetEnumerator();
        public int IndexOf(UltraGridRow row) => grid.IndexOfRow(row);

        /// <summary>Every row of the collection as an array (its element type is UltraGridRow).</summary>
        public object[] All => grid.RowList.ToArray();
    }

    public class CellsCollection : IEnumerable
    {
        readonly UltraGridRow row;
        internal CellsCollection(UltraGridRow row) { this.row = row; }

        public UltraGridCell this[string key] => new UltraGridCell(row, row.Band.Columns[key]);
        public UltraGridCell this[int index] => new UltraGridCell(row, row.Band.Columns[index]);
        public UltraGridCell this[UltraGridColumn column] => new UltraGridCell(row, column);
        public int Count => row.Band.Columns.Count;
        public bool Exists(string key) => row.Band.Columns.Exists(key);
        public IEnumerator GetEnumerator() => row.Band.Columns.List.Select(c => new UltraGridCell(row, c)).ToList().GetEnumerator();
    }

    public class UltraGridCell
    {
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }
        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }

        /// <summary>The value of the row's item in this column (DBNull when empty); setting it writes the item.</summary>
        public object Value
        {
            get => Row.GetValue(Column);
            set => Row.SetValue(Column, value);
        }
        /// <summary>The text the cell shows (formatted, value list display text).</summary>
        public string Text => Column.GetText(Value);
    }

    public class Selected
    {
        internal Selected(UltraGrid grid) { Rows = new SelectedRowsCollection(grid); }
        public SelectedRowsCollection Rows { get; }
    }

    public class SelectedRowsCollection : IEnumerable
    {
        readonly UltraGrid grid;
        internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
        internal SelectedRowsCollection(UltraGrid grid) { this.grid = grid; }

        public int Count => List.Count;
        public UltraGridRow this[int index] => List[index];
        public bool Contains(UltraGridRow row) => List.Contains(row);
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();

        public void Add(UltraGridRow row) => AddRange(new[] { row });
        /// <summary>Selects the rows (those not already selected); the grid shows them selected and raises AfterSelectChange.</summary>
        public void AddRange(UltraGridRow[] rows)
        {
            var have = new HashSet<UltraGridRow>(List);
            foreach (var r in rows) if (r != null && !(r is UltraGridGroupByRow) && have.Add(r)) List.Add(r);
            grid.SelectionChangedByCode();
        }
        public void Remove(UltraGridRow row) { if (List.Remove(row)) grid.SelectionChangedByCode(); }
        public void Clear() { List.Clear(); grid.SelectionChangedByCode(); }
    }

    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
        public UltraGridLayout Layout { get; }
    }

    public class AfterSelectChangeEventArgs : EventArgs
    {
        public AfterSelectChangeEventArgs(Type type) { Type = type; }
        /// <summary>The kind of object whose selection changed (UltraGridRow).</summary>
        public Type Type { get; }
    }

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }

    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);
    public delegate void CellEventHandler(object sender, CellEventArgs e);
}
