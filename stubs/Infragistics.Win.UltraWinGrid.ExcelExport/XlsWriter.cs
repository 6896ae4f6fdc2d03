// Part of the grid-exporter stand-in: writes a Workbook as an Excel 97-2003 (.xls, BIFF8) file through NPOI's HSSF.
using System;
using System.Globalization;
using System.IO;
using NPOI.HPSF;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;

namespace Infragistics.Documents.Excel
{
    internal static class XlsWriter
    {
        /// <summary>
        /// Only what the stub Workbook holds reaches the .xls file: cell values, column widths, a
        /// bold header and two date formats. The Infragistics library writes .xls through its own
        /// code and keeps far more of a workbook, such as formulas, merged cells and per-cell
        /// formats.
        /// </summary>
        public static void Write(Workbook workbook, Stream stream)
        {
            if (workbook.Worksheets.Count == 0) throw new InvalidOperationException("A workbook needs at least one worksheet.");
            var book = new HSSFWorkbook();
            book.CreateInformationProperties();
            book.SummaryInformation.Author = Environment.UserName;
            book.SummaryInformation.ApplicationName = "Infragistics.Documents.Excel";
            book.SummaryInformation.CreateDateTime = DateTime.Now;
            if (workbook.Title != null) book.SummaryInformation.Title = workbook.Title;

            var bold = book.CreateFont();
            bold.IsBold = true;
            var headerStyle = book.CreateCellStyle();
            headerStyle.SetFont(bold);
            var dateStyle = book.CreateCellStyle();
            dateStyle.DataFormat = book.CreateDataFormat().GetFormat("m/d/yy");
            var dateTimeStyle = book.CreateCellStyle();
            dateTimeStyle.DataFormat = book.CreateDataFormat().GetFormat("m/d/yy h:mm");

            foreach (var ws in workbook.Worksheets)
            {
                var sheet = book.CreateSheet(ws.Name);
                for (int c = 0; c < ws.ColumnWidths.Length; c++)
                    if (ws.ColumnWidths[c] > 0) sheet.SetColumnWidth(c, Math.Min(255 * 256, (int)(Math.Max(1.0, (ws.ColumnWidths[c] - 5) / 7.0) * 256)));
                for (int r = 0; r < ws.Rows.Count; r++)
                {
                    var row = sheet.CreateRow(r);
                    var values = ws.Rows[r];
                    for (int c = 0; c < values.Length; c++)
                    {
                        object v = values[c];
                        if (v == null || v is DBNull) continue;
                        var cell = row.CreateCell(c);
                        double? number = CellValues.AsNumber(v);
                        if (v is DateTime dt) { cell.SetCellValue(dt); cell.CellStyle = dt.TimeOfDay == TimeSpan.Zero ? dateStyle : dateTimeStyle; }
                        else if (v is bool b) cell.SetCellValue(b);
                        else if (number.HasValue) cell.SetCellValue(number.Value);
                        else
                        {
                            cell.SetCellValue(Convert.ToString(v, CultureInfo.CurrentCulture));
                            if (r < ws.HeaderRowCount) cell.CellStyle = headerStyle;
                        }
                    }
                }
            }
            book.Write(stream, true);
        }
    }
}
