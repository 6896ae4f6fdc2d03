// Part of the grid-exporter stand-in: writes a Workbook as an Office Open XML (.xlsx) package. The workbook,
// sheet and style parts are plain SpreadsheetML; the document-properties parts are written by 004.
using System;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Text;
using System.Xml;
using Infragistics.Documents.OfficeOpenXml.Core;
using Infragistics.Documents.OfficeOpenXml.Core.NamespaceDefinitions;

namespace Infragistics.Documents.Excel
{
    internal static class XlsxWriter
    {
        const string Main = "http://schemas.openxmlformats.org/spreadsheetml/2006/main";
        const string PackageRels = "http://schemas.openxmlformats.org/package/2006/relationships";
        const string OfficeDocRel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument";
        const string WorksheetRel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet";
        const string StylesRel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/styles";

        // Cell formats of styles.xml: 0 general, 1 date, 2 date and time, 3 bold (header).
        const int StyleDate = 1, StyleDateTime = 2, StyleHeader = 3;

        /// <summary>
        /// The package written here holds just the workbook part, one part per sheet, a fixed
        /// four-entry style sheet and the two document-properties parts, with every string stored
        /// inline in its cell. The Infragistics library also writes formulas and per-cell formats,
        /// which the stub Workbook has no way to hold.
        /// </summary>
        public static void Write(Workbook workbook, Stream stream)
        {
            if (workbook.Worksheets.Count == 0) throw new InvalidOperationException("A workbook needs at least one worksheet.");
            var props = new DocumentProperties
            {
                Title = workbook.Title,
                Creator = Environment.UserName,
                LastModifiedBy = Environment.UserName,
                Created = DateTime.UtcNow,
                Modified = DateTime.UtcNow,
                Application = "Infragistics.Documents.Excel",
            };
            foreach (var ws in workbook.Worksheets) props.WorksheetNames.Add(ws.Name);

            using (var zip = new ZipArchive(stream, ZipArchiveMode.Create, true))
            {
                Part(zip, "[Content_Types].xml", w => ContentTypes(w, workbook));
                Part(zip, "_rels/.rels", w =>
                {
                    w.WriteStartElement("Relationships", PackageRels);
                    Rel(w, "rId1", OfficeDocRel, "xl/workbook.xml");
                    Rel(w, "rId2", DocumentPropertiesParts.CorePropertiesRelationshipType, "docProps/core.xml");
                    Rel(w, "rId3", DocumentPropertiesParts.ExtendedPropertiesRelationshipType, "docProps/app.xml");
                    w.WriteEndElement();
                });
                using (var s = zip.CreateEntry("docProps/core.xml").Open()) DocumentPropertiesParts.WriteCorePropertiesPart(s, props);
                using (var s = zip.CreateEntry("docProps/app.xml").Open()) DocumentPropertiesParts.WriteExtendedPropertiesPart(s, props);
                Part(zip, "xl/workbook.xml", w => WorkbookPart(w, workbook));
                Part(zip, "xl/_rels/workbook.xml.rels", w =>
                {
                    w.WriteStartElement("Relationships", PackageRels);
                    for (int i = 0; i < workbook.Worksheets.Count; i++)
                        Rel(w, "rId" + (i + 1), WorksheetRel, "worksheets/sheet" + (i + 1) + ".xml");
                    Rel(w, "rId" + (workbook.Worksheets.Count + 1), StylesRel, "styles.xml");
                    w.WriteEndElement();
                });
                Part(zip, "xl/styles.xml", StylesPart);
                for (int i = 0; i < workbook.Worksheets.Count; i++)
                {
                    var sheet = workbook.Worksheets[i];
                    Part(zip, "xl/worksheets/sheet" + (i + 1) + ".xml", w => SheetPart(w, sheet));
                }
            }
        }

        static void Part(ZipArchive zip, string name, Action<XmlWriter> body)
        {
            using (var s = zip.CreateEntry(name).Open())
            using (var w = XmlWriter.Create(s, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
            {
                w.WriteStartDocument(true);
                body(w);
                w.WriteEndDocument();
            }
        }

        static void Rel(XmlWriter w, string id, string type, string target)
        {
            w.WriteStartElement("Relationship", PackageRels);
            w.WriteAttributeString("Id", id);
            w.WriteAttributeString("Type", type);
            w.WriteAttributeString("Target", target);
            w.WriteEndElement();
        }

        static void ContentTypes(XmlWriter w, Workbook workbook)
        {
            const string ns = "http://schemas.openxmlformats.org/package/2006/content-types";
            w.WriteStartElement("Types", ns);
            Default(w, ns, "rels", "application/vnd.openxmlformats-package.relationships+xml");
            Default(w, ns, "xml", "application/xml");
            Override(w, ns, "/xl/workbook.xml", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml");
            for (int i = 0; i < workbook.Worksheets.Count; i++)
                Override(w, ns, "/xl/worksheets/sheet" + (i + 1) + ".xml", "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml");
            Override(w, ns, "/xl/styles.xml", "application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml");
            Override(w, ns, "/docProps/core.xml", DocumentPropertiesParts.CorePropertiesContentType);
            Override(w, ns, "/docProps/app.xml", DocumentPropertiesParts.ExtendedPropertiesContentType);
            w.WriteEndElement();
        }

        static void Default(XmlWriter w, string ns, string ext, string type)
        {
            w.WriteStartElement("Default", ns); w.WriteAttributeString("Extension", ext); w.WriteAttributeString("ContentType", type); w.WriteEndElement();
        }

        static void Override(XmlWriter w, string ns, string part, string type)
        {
            w.WriteStartElement("Override", ns); w.WriteAttributeString("PartName", part); w.WriteAttributeString("ContentType", type); w.WriteEndElement();
        }

        static void WorkbookPart(XmlWriter w, Workbook workbook)
        {
            var r = OfficeDocumentRelationships.Instance;
            string rNs = r.GetNamespaceUri(ST_ConformanceClass.transitional);
            w.WriteStartElement("workbook", Main);
            w.WriteAttributeString("xmlns", r.NamespacePrefix, null, rNs);
            w.WriteStartElement("sheets", Main);
            for (int i = 0; i < workbook.Worksheets.Count; i++)
            {
                w.WriteStartElement("sheet", Main);
                w.WriteAttributeString("name", workbook.Worksheets[i].Name);
                w.WriteAttributeString("sheetId", (i + 1).ToString(CultureInfo.InvariantCulture));
                w.WriteAttributeString(r.NamespacePrefix, "id", rNs, "rId" + (i + 1));
                w.WriteEndElement();
            }
            w.WriteEndElement();
            w.WriteEndElement();
        }

        static void StylesPart(XmlWriter w)
        {
            w.WriteStartElement("styleSheet", Main);
            w.WriteStartElement("fonts", Main); w.WriteAttributeString("count", "2");
            Font(w, false); Font(w, true);
            w.WriteEndElement();
            w.WriteStartElement("fills", Main); w.WriteAttributeString("count", "2");
            foreach (var pattern in new[] { "none", "gray125" })
            {
                w.WriteStartElement("fill", Main); w.WriteStartElement("patternFill", Main); w.WriteAttributeString("patternType", pattern); w.WriteEndElement(); w.WriteEndElement();
            }
            w.WriteEndElement();
            w.WriteStartElement("borders", Main); w.WriteAttributeString("count", "1");
            w.WriteStartElement("border", Main);
            foreach (var side in new[] { "left", "right", "top", "bottom", "diagonal" }) { w.WriteStartElement(side, Main); w.WriteEndElement(); }
            w.WriteEndElement(); w.WriteEndElement();
            w.WriteStartElement("cellStyleXfs", Main); w.WriteAttributeString("count", "1"); Xf(w, 0, 0, false); w.WriteEndElement();
            w.WriteStartElement("cellXfs", Main); w.WriteAttributeString("count", "4");
            Xf(w, 0, 0, true); Xf(w, 14, 0, true); Xf(w, 22, 0, true); Xf(w, 0, 1, true);
            w.WriteEndElement();
            w.WriteEndElement();
        }

        static void Font(XmlWriter w, bool bold)
        {
            w.WriteStartElement("font", Main);
            if (bold) { w.WriteStartElement("b", Main); w.WriteEndElement(); }
            w.WriteStartElement("sz", Main); w.WriteAttributeString("val", "11"); w.WriteEndElement();
            w.WriteStartElement("name", Main); w.WriteAttributeString("val", "Calibri"); w.WriteEndElement();
            w.WriteEndElement();
        }

        static void Xf(XmlWriter w, int numFmtId, int fontId, bool inCellXfs)
        {
            w.WriteStartElement("xf", Main);
            w.WriteAttributeString("numFmtId", numFmtId.ToString(CultureInfo.InvariantCulture));
            w.WriteAttributeString("fontId", fontId.ToString(CultureInfo.InvariantCulture));
            w.WriteAttributeString("fillId", "0");
            w.WriteAttributeString("borderId", "0");
            if (inCellXfs)
            {
                w.WriteAttributeString("xfId", "0");
                if (numFmtId != 0) w.WriteAttributeString("applyNumberFormat", "1");
                if (fontId != 0) w.WriteAttributeString("applyFont", "1");
            }
            w.WriteEndElement();
        }

        static void SheetPart(XmlWriter w, Worksheet sheet)
        {
            w.WriteStartElement("worksheet", Main);
            if (sheet.ColumnWidths.Length > 0)
            {
                w.WriteStartElement("cols", Main);
                for (int c = 0; c < sheet.ColumnWidths.Length; c++)
                {
                    if (sheet.ColumnWidths[c] <= 0) continue;
                    string n = (c + 1).ToString(CultureInfo.InvariantCulture);
                    w.WriteStartElement("col", Main);
                    w.WriteAttributeString("min", n); w.WriteAttributeString("max", n);
                    // Excel widths count characters of the default font, about 7 pixels each plus 5 of padding.
                    w.WriteAttributeString("width", Math.Max(1.0, (sheet.ColumnWidths[c] - 5) / 7.0).ToString("0.##", CultureInfo.InvariantCulture));
                    w.WriteAttributeString("customWidth", "1");
                    w.WriteEndElement();
                }
                w.WriteEndElement();
            }
            w.WriteStartElement("sheetData", Main);
            for (int r = 0; r < sheet.Rows.Count; r++)
            {
                string rowRef = (r + 1).ToString(CultureInfo.InvariantCulture);
                w.WriteStartElement("row", Main);
                w.WriteAttributeString("r", rowRef);
                var cells = sheet.Rows[r];
                for (int c = 0; c < cells.Length; c++)
                {
                    object v = cells[c];
                    if (v == null || v is DBNull) continue;
                    w.WriteStartElement("c", Main);
                    w.WriteAttributeString("r", ColumnName(c) + rowRef);
                    bool header = r < sheet.HeaderRowCount;
                    double? number = CellValues.AsNumber(v);
                    if (v is DateTime dt)
                    {
                        w.WriteAttributeString("s", (dt.TimeOfDay == TimeSpan.Zero ? StyleDate : StyleDateTime).ToString(CultureInfo.InvariantCulture));
                        w.WriteElementString("v", Main, dt.ToOADate().ToString("R", CultureInfo.InvariantCulture));
                    }
                    else if (v is bool b)
                    {
                        w.WriteAttributeString("t", "b");
                        w.WriteElementString("v", Main, b ? "1" : "0");
                    }
                    else if (number.HasValue)
                    {
                        w.WriteElementString("v", Main, number.Value.ToString("R", CultureInfo.InvariantCulture));
                    }
                    else
                    {
                        w.WriteAttributeString("t", "inlineStr");
                        if (header) w.WriteAttributeString("s", StyleHeader.ToString(CultureInfo.InvariantCulture));
                        w.WriteStartElement("is", Main);
                        w.WriteStartElement("t", Main);
                        string text = XmlText(Convert.ToString(v, CultureInfo.CurrentCulture));
                        if (text.Length > 0 && (char.IsWhiteSpace(text[0]) || char.IsWhiteSpace(text[text.Length - 1])))
                            w.WriteAttributeString("xml", "space", null, "preserve");
                        w.WriteString(text);
                        w.WriteEndElement();
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                }
                w.WriteEndElement();
            }
            w.WriteEndElement();
            w.WriteEndElement();
        }

        /// <summary>A1-style column letters: 0 is A, 25 Z, 26 AA.</summary>
        internal static string ColumnName(int index)
        {
            string name = "";
            for (int n = index + 1; n > 0; n = (n - 1) / 26) name = (char)('A' + (n - 1) % 26) + name;
            return name;
        }

        /// <summary>Drops the characters XML cannot hold (control characters other than tab, line feed and carriage return).</summary>
        static string XmlText(string s)
        {
            var sb = new StringBuilder(s.Length);
            foreach (char ch in s) if (XmlConvert.IsXmlChar(ch) || char.IsSurrogate(ch)) sb.Append(ch);
            return sb.ToString();
        }
    }
}
