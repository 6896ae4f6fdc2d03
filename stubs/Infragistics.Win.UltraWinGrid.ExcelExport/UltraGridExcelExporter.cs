// Stand-in for the Infragistics UltraGridExcelExporter (Infragistics.Win.UltraWinGrid.ExcelExport): exports a grid's
// visible columns (in their shown order, with their captions) and its visible rows to a workbook file, .xlsx or .xls
// by the file name's extension.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Infragistics.Documents.Excel;

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }

        /// <summary>Writes the grid to the file (replacing it) and returns the workbook written.</summary>
        public Workbook Export(UltraGrid grid, string fileName)
        {
            if (grid == null) throw new ArgumentNullException(nameof(grid));
            var workbook = new Workbook(Workbook.FormatOf(fileName));
            Fill(Worksheet.Create(workbook, "Sheet1"), grid);
            workbook.Save(fileName);
            return workbook;
        }

        /// <summary>
        /// The header row holds the captions of the band's visible columns, by visible position; then one row a
        /// visible data row (group-by rows and hidden rows are left out). A cell keeps its value's type (number, date,
        /// bool, text); a column with a value list exports the text the grid shows.
        /// </summary>
        internal static void Fill(Worksheet sheet, UltraGrid grid)
        {
            var band = grid.DisplayLayout.Bands[0];
            var columns = band.Columns.Cast<UltraGridColumn>().Where(c => !c.Hidden).OrderBy(c => c.Header.VisiblePosition).ToList();
            sheet.ColumnWidths = columns.Select(c => c.Width).ToArray();
            sheet.Rows.Add(columns.Select(c => (object)c.Header.Caption).ToArray());
            sheet.HeaderRowCount = 1;
            foreach (UltraGridRow row in grid.Rows)
            {
                if (row is UltraGridGroupByRow || row.Hidden) continue;
                var values = new object[columns.Count];
                for (int i = 0; i < columns.Count; i++)
                {
                    var cell = row.Cells[columns[i]];
                    object v = cell.Value;
                    values[i] = v == null || v is DBNull ? null : columns[i].ValueList != null ? cell.Text : v;
                }
                sheet.Rows.Add(values);
            }
        }
    }
}
