/*
 * xUnit tests run the grid over a fresh three-row Accounts DataSet from Accounts() and read the
 * results through the one DataGridView the grid hosts as a child control. They check binding with
 * InitializeLayout edits (including a column found by the key "amount"), a layout saved to a
 * temporary XML file and loaded into a second grid, and selecting rows and then deleting one.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Xunit;

public class GridTests
{
    static DataSet Accounts()
    {
        var ds = new DataSet();
        var t = ds.Tables.Add("Accounts");
        t.Columns.Add("Id", typeof(int));
        t.Columns.Add("Name", typeof(string));
        t.Columns.Add("Amount", typeof(decimal));
        t.Rows.Add(1, "Alpha", 10.5m);
        t.Rows.Add(2, "Beta", 20m);
        t.Rows.Add(3, "Gamma", 30m);
        t.AcceptChanges();
        return ds;
    }

    static DataGridView ViewOf(UltraGrid grid) => grid.Controls.OfType<DataGridView>().Single();

    [Fact]
    public void BindingShowsRowsAndHidesHiddenColumns()
    {
        var ds = Accounts();
        using (var grid = new UltraGrid())
        {
            grid.InitializeLayout += (s, e) =>
            {
                e.Layout.Bands[0].Columns["Id"].Hidden = true;
                e.Layout.Bands[0].Columns["amount"].Header.Caption = "Total";
            };
            grid.DataSource = ds;

            var view = ViewOf(grid);
            Assert.Equal(3, grid.Rows.Count);
            Assert.Equal(3, view.Rows.Count);
            Assert.False(view.Columns["Id"].Visible);
            Assert.True(view.Columns["Name"].Visible);
            Assert.Equal("Total", view.Columns["Amount"].HeaderText);
            Assert.Equal("Beta", grid.Rows[1].Cells["Name"].Value);

            grid.Rows[1].Cells["Name"].Value = "Bravo";
            Assert.Equal("Bravo", ds.Tables[0].Rows[1]["Name"]);
        }
    }

    [Fact]
    public void SavedLayoutComesBackWithOrderWidthAndHiddenColumns()
    {
        string file = Path.Combine(Path.GetTempPath(), "grid-layout-" + Guid.NewGuid().ToString("N") + ".xml");
        try
        {
            using (var grid = new UltraGrid())
            {
                grid.DataSource = Accounts().Tables[0];
                var cols = grid.DisplayLayout.Bands[0].Columns;
                cols["Name"].Hidden = true;
                cols["Amount"].Width = 153;
                cols["Amount"].Header.VisiblePosition = 0;
                grid.DisplayLayout.SaveAsXml(file);
            }
            using (var grid = new UltraGrid())
            {
                grid.DataSource = Accounts();
                grid.DisplayLayout.LoadFromXml(file);
                var cols = grid.DisplayLayout.Bands[0].Columns;
                var view = ViewOf(grid);
                Assert.True(cols["Name"].Hidden);
                Assert.False(view.Columns["Name"].Visible);
                Assert.Equal(153, view.Columns["Amount"].Width);
                Assert.Equal(0, cols["Amount"].Header.VisiblePosition);
                Assert.Equal(1, cols["Id"].Header.VisiblePosition);
                Assert.False(cols["Id"].Hidden);
            }
        }
        finally { File.Delete(file); }
    }

    [Fact]
    public void SelectingAllRowsThenDeletingRemovesThemFromTheTable()
    {
        var ds = Accounts();
        using (var grid = new UltraGrid())
        {
            int changes = 0;
            grid.AfterSelectChange += (s, e) => changes++;
            grid.DataSource = ds;

            grid.Selected.Rows.AddRange((UltraGridRow[])grid.Rows.All);
            Assert.Equal(3, grid.Selected.Rows.Count);
            Assert.Equal(3, ViewOf(grid).SelectedRows.Count);
            Assert.Equal(1, changes);

            grid.ActiveRow = grid.Rows[2];
            Assert.Equal(2, grid.ActiveRow.Index);

            grid.Selected.Rows.Clear();
            grid.Selected.Rows.Add(grid.Rows[0]);
            grid.DeleteSelectedRows();
            Assert.Equal(2, grid.Rows.Count);
            Assert.Equal(DataRowState.Deleted, ds.Tables[0].Rows[0].RowState);
            Assert.Equal("Beta", grid.Rows[0].Cells["Name"].Value);
        }
    }
}
