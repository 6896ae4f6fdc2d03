/*
 * Checks exported documents by reading them back with separate readers. The first test writes the
 * core and extended properties parts into an in-memory package through System.IO.Packaging, each
 * with its content type and a package-level relationship. It then reopens the stream read-only and
 * checks the values through PackageProperties and by loading app.xml with LINQ to XML. The second
 * test exports a grid bound to a small table in both spreadsheet formats, with one column hidden,
 * one renamed and one row hidden, and reads the file back with NPOI. Each temp file is deleted in
 * a finally block.
 */
using System;
using System.Data;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using Infragistics.Documents.OfficeOpenXml.Core;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinGrid.ExcelExport;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using Xunit;

public class DocumentPartsTests
{
    /// <summary>
    /// A fresh GUID in "N" form (32 hex digits, no hyphens) keeps the two theory cases from sharing
    /// a file.
    /// </summary>
    static string TempFile(string ext) => Path.Combine(Path.GetTempPath(), "export-" + Guid.NewGuid().ToString("N") + ext);

    [Fact]
    public void CoreAndExtendedPropertiesPartsAreReadBackByAPackageReader()
    {
        // The time is UTC and has no fraction of a second, so it survives a to-the-second text
        // form and compares equal after ToUniversalTime at the read-back.
        var created = new DateTime(2024, 3, 5, 14, 30, 0, DateTimeKind.Utc);
        var props = new DocumentProperties
        {
            Title = "Unmatched bank records", Creator = " clerk ", Keywords = "bank rec", Created = created, Modified = created,
            Application = "Exporter", Company = "Northwind",
        };
        props.WorksheetNames.Add("Sheet1");

        var stream = new MemoryStream();
        // Disposing the package writes its parts and relationships into the stream, so reading
        // must wait until this block ends.
        using (var package = Package.Open(stream, FileMode.Create))
        {
            var core = package.CreatePart(new Uri("/docProps/core.xml", UriKind.Relative), DocumentPropertiesParts.CorePropertiesContentType);
            using (var s = core.GetStream()) DocumentPropertiesParts.WriteCorePropertiesPart(s, props);
            package.CreateRelationship(core.Uri, TargetMode.Internal, DocumentPropertiesParts.CorePropertiesRelationshipType);
            var app = package.CreatePart(new Uri("/docProps/app.xml", UriKind.Relative), DocumentPropertiesParts.ExtendedPropertiesContentType);
            using (var s = app.GetStream()) DocumentPropertiesParts.WriteExtendedPropertiesPart(s, props);
            package.CreateRelationship(app.Uri, TargetMode.Internal, DocumentPropertiesParts.ExtendedPropertiesRelationshipType);
        }

        // Writing left the position at the end of the stream, so it is rewound before the stream
        // is reopened.
        stream.Position = 0;
        using (var package = Package.Open(stream, FileMode.Open, FileAccess.Read))
        {
            var pp = package.PackageProperties;
            Assert.Equal("Unmatched bank records", pp.Title);
            Assert.Equal(" clerk ", pp.Creator); // leading/trailing blanks kept by xml:space="preserve"
            Assert.Equal("bank rec", pp.Keywords);
            Assert.Equal(created, pp.Created.Value.ToUniversalTime());

            var app = package.GetPart(new Uri("/docProps/app.xml", UriKind.Relative));
            var doc = System.Xml.Linq.XDocument.Load(app.GetStream());
            System.Xml.Linq.XNamespace ep = "http://schemas.openxmlformats.org/officeDocument/2006/extended-properties";
            System.Xml.Linq.XNamespace vt = "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes";
            Assert.Equal(ep + "Properties", doc.Root.Name);
            Assert.Equal("Exporter", (string)doc.Root.Element(ep + "Application"));
            Assert.Equal("Northwind", (string)doc.Root.Element(ep + "Company"));
            // Casting an XElement to string gives null for a missing element, so a missing element
            // fails the assertion instead of throwing.
            Assert.Equal("false", (string)doc.Root.Element(ep + "LinksUpToDate"));
            Assert.Equal(new[] { "Sheet1" }, doc.Root.Element(ep + "TitlesOfParts").Element(vt + "vector").Elements(vt + "lpstr").Select(e => e.Value));
        }
    }

    /// <summary>
    /// Row 3 has a DBNull date and is hidden at the grid, so no empty date cell reaches the checks.
    /// </summary>
    static DataTable Records()
    {
        var t = new DataTable("Records");
        t.Columns.Add("Id", typeof(int));
        t.Columns.Add("Payee", typeof(string));
        t.Columns.Add("Amount", typeof(decimal));
        t.Columns.Add("Posted", typeof(DateTime));
        t.Rows.Add(1, "Acme Supply", 125.5m, new DateTime(2024, 1, 15));
        // The ampersand and angle brackets test that text is escaped correctly in both file
        // formats.
        t.Rows.Add(2, "Beta & Sons <LLC>", -40m, new DateTime(2024, 1, 16));
        t.Rows.Add(3, "Hidden row", 1m, DBNull.Value);
        return t;
    }

    [Theory]
    [InlineData(".xlsx")]
    [InlineData(".xls")]
    public void GridExportReadsBackWithTheVisibleColumnsAndRows(string ext)
    {
        string file = TempFile(ext);
        try
        {
            using (var grid = new UltraGrid())
            {
                grid.InitializeLayout += (s, e) =>
                {
                    // With Id hidden, Payee becomes column 0, and Amount is expected under the
                    // header "Total".
                    e.Layout.Bands[0].Columns["Id"].Hidden = true;
                    e.Layout.Bands[0].Columns["Amount"].Header.Caption = "Total";
                };
                grid.DataSource = Records();
                grid.Rows[2].Hidden = true;
                new UltraGridExcelExporter().Export(grid, file);
            }

            IWorkbook book;
            using (var fs = File.OpenRead(file))
                book = ext == ".xlsx" ? (IWorkbook)new XSSFWorkbook(fs) : new HSSFWorkbook(fs);
            var sheet = book.GetSheetAt(0);
            // LastRowNum is zero-based, so 2 means rows 0 to 2.
            Assert.Equal(2, sheet.LastRowNum); // header + 2 visible rows
            Assert.Equal(new[] { "Payee", "Total", "Posted" }, sheet.GetRow(0).Cells.Select(c => c.StringCellValue));
            Assert.Equal("Acme Supply", sheet.GetRow(1).GetCell(0).StringCellValue);
            // 125.5 is exact in binary floating point, so an exact comparison holds for the
            // exported decimal.
            Assert.Equal(125.5, sheet.GetRow(1).GetCell(1).NumericCellValue);
            Assert.Equal(new DateTime(2024, 1, 15), sheet.GetRow(1).GetCell(2).DateCellValue);
            Assert.True(DateUtil.IsCellDateFormatted(sheet.GetRow(1).GetCell(2)));
            Assert.Equal("Beta & Sons <LLC>", sheet.GetRow(2).GetCell(0).StringCellValue);
            Assert.Equal(-40.0, sheet.GetRow(2).GetCell(1).NumericCellValue);
            // The document-properties check runs only for the .xlsx case.
            if (book is XSSFWorkbook x)
            {
                // The package's document properties (written by 004) are read by the spreadsheet reader.
                Assert.Equal(Environment.UserName, x.GetProperties().CoreProperties.Creator);
                Assert.Equal("Infragistics.Documents.Excel", x.GetProperties().ExtendedProperties.GetUnderlyingProperties().Application);
            }
        }
        finally { if (File.Exists(file)) File.Delete(file); }
    }
}
