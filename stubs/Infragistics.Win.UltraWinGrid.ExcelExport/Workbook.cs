// Stand-in for the Infragistics.Documents.Excel workbook that the grid exporter returns: one worksheet a grid,
// a header row of captions and the rows' cell values, saved as .xlsx (Excel 2007) or .xls (Excel 97-2003).
using System;
using System.Collections.Generic;
using System.IO;

namespace Infragistics.Documents.Excel
{
    public enum WorkbookFormat
    {
        Excel97To2003,
        Excel2007,
    }

    public class Workbook
    {
        public Workbook(WorkbookFormat format) { CurrentFormat = format; }

        public WorkbookFormat CurrentFormat { get; }
        public IList<Worksheet> Worksheets { get; } = new List<Worksheet>();

        /// <summary>The workbook's title, written to the document properties.</summary>
        public string Title { get; set; }

        /// <summary>Writes the workbook to the file in its format, replacing the file.</summary>
        public void Save(string path)
        {
            if (string.IsNullOrEmpty(path)) throw new ArgumentException("A file name is needed.", nameof(path));
            using (var stream = new FileStream(path, FileMode.Create, FileAccess.Write))
                Save(stream);
        }

        public void Save(Stream stream)
        {
            if (CurrentFormat == WorkbookFormat.Excel2007) XlsxWriter.Write(this, stream);
            else XlsWriter.Write(this, stream);
        }

        /// <summary>The format a file name asks for: .xlsx (and .xlsm/.xltx) is Excel 2007, anything else Excel 97-2003.</summary>
        public static WorkbookFormat FormatOf(string path)
        {
            string ext = (Path.GetExtension(path ?? "") ?? "").ToLowerInvariant();
            return ext == ".xlsx" || ext == ".xlsm" || ext == ".xltx" ? WorkbookFormat.Excel2007 : WorkbookFormat.Excel97To2003;
        }
    }

    public class Worksheet
    {
        internal Worksheet(string name) { Name = name; }
        public string Name { get; }

        /// <summary>The sheet's rows, first the header; a cell is null, or a string, number, bool or DateTime.</summary>
        internal List<object[]> Rows { get; } = new List<object[]>();
        /// <summary>Column widths in pixels as the grid shows them (0: default).</summary>
        internal int[] ColumnWidths { get; set; } = new int[0];
        internal int HeaderRowCount { get; set; }

        public static Worksheet Create(Workbook workbook, string name)
        {
            var sheet = new Worksheet(name);
            workbook.Worksheets.Add(sheet);
            return sheet;
        }
    }

    internal static class CellValues
    {
        /// <summary>The number a numeric cell value holds, or null when the value is not a number.</summary>
        public static double? AsNumber(object v)
        {
            switch (v)
            {
                case byte b: return b; case sbyte sb: return sb; case short s: return s; case ushort us: return us;
                case int i: return i; case uint ui: return ui; case long l: return l; case ulong ul: return ul;
                case float f: return f; case double d: return d; case decimal m: return (double)m;
                default: return null;
            }
        }
    }
}
