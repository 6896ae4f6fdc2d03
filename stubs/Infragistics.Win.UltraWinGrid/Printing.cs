// Stand-in for the Infragistics printing classes that 005_PRINEREX uses: UltraPrintDocument (page header and footer
// texts), UltraGridPrintDocument (prints a grid's shown columns and rows, page after page) and UltraPrintPreviewDialog
// (shows the document's pages drawn on bitmaps, so it also works where no printer is installed, and prints it).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;

namespace Infragistics.Win.Printing
{
    public class HeaderFooterPageSection
    {
        public string TextLeft { get; set; } = "";
        public string TextCenter { get; set; } = "";
        public string TextRight { get; set; } = "";
        internal bool IsEmpty => string.IsNullOrEmpty(TextLeft) && string.IsNullOrEmpty(TextCenter) && string.IsNullOrEmpty(TextRight);
    }

    /// <summary>A print document with a text header and footer on each page.</summary>
    public class UltraPrintDocument : PrintDocument
    {
        public UltraPrintDocument() { }
        public UltraPrintDocument(IContainer container) : this() { container?.Add(this); }

        public HeaderFooterPageSection Header { get; } = new HeaderFooterPageSection();
        public HeaderFooterPageSection Footer { get; } = new HeaderFooterPageSection();
        public string SettingsKey { get; set; } = "";

        /// <summary>Draws the document's pages on bitmaps (the page size of the default printer, else Letter), for the preview.</summary>
        internal List<Bitmap> RenderPages()
        {
            Rectangle page = new Rectangle(0, 0, 850, 1100), margins = new Rectangle(100, 100, 650, 900);
            try
            {
                if (PrinterSettings.IsValid) { page = DefaultPageSettings.Bounds; var m = DefaultPageSettings.Margins; margins = new Rectangle(m.Left, m.Top, page.Width - m.Left - m.Right, page.Height - m.Top - m.Bottom); }
            }
            catch (InvalidPrinterException) { }
            var pages = new List<Bitmap>();
            var args = new PrintEventArgs();
            OnBeginPrint(args);
            if (args.Cancel) return pages;
            bool more;
            do
            {
                var bmp = new Bitmap(page.Width, page.Height);
                using (var g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.White);
                    var e = new PrintPageEventArgs(g, margins, page, null);
                    OnPrintPage(e);
                    more = e.HasMorePages && !e.Cancel;
                }
                pages.Add(bmp);
            } while (more && pages.Count < 1000);
            OnEndPrint(new PrintEventArgs());
            return pages;
        }

        /// <summary>Draws the header and footer of a page and returns the space left between them.</summary>
        protected RectangleF DrawHeaderFooter(Graphics g, Rectangle bounds, Font font)
        {
            float h = font.GetHeight(g) + 4;
            var area = new RectangleF(bounds.Left, bounds.Top, bounds.Width, bounds.Height);
            if (!Header.IsEmpty) { DrawSection(g, Header, new RectangleF(bounds.Left, bounds.Top, bounds.Width, h), font); area.Y += h + 4; area.Height -= h + 4; }
            if (!Footer.IsEmpty) { DrawSection(g, Footer, new RectangleF(bounds.Left, bounds.Bottom - h, bounds.Width, h), font); area.Height -= h + 4; }
            return area;
        }

        static void DrawSection(Graphics g, HeaderFooterPageSection s, RectangleF r, Font font)
        {
            using (var left = new StringFormat { Alignment = StringAlignment.Near })
            using (var center = new StringFormat { Alignment = StringAlignment.Center })
            using (var right = new StringFormat { Alignment = StringAlignment.Far })
            {
                g.DrawString(s.TextLeft ?? "", font, Brushes.Black, r, left);
                g.DrawString(s.TextCenter ?? "", font, Brushes.Black, r, center);
                g.DrawString(s.TextRight ?? "", font, Brushes.Black, r, right);
            }
        }
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>Prints a grid: the captions of its shown columns (in their order) and its shown rows, over as many pages as needed.</summary>
    public class UltraGridPrintDocument : Infragistics.Win.Printing.UltraPrintDocument
    {
        List<UltraGridColumn> columns;
        List<UltraGridRow> rows;
        int nextRow;

        public UltraGridPrintDocument() { }
        public UltraGridPrintDocument(IContainer container) : base(container) { }

        public UltraGrid Grid { get; set; }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            if (Grid == null) throw new InvalidOperationException("UltraGridPrintDocument.Grid is not set.");
            Grid.UpdateData();
            // Only band 0's columns are printed, while the library also prints child bands.
            columns = Grid.DisplayLayout.Bands[0].Columns.List.Where(c => !c.Hidden).OrderBy(c => c.Header.VisiblePosition).ToList();
            rows = Grid.RowList.Where(r => !r.Hidden).ToList();
            nextRow = 0;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            var g = e.Graphics;
            // The print uses the grid's font family at a fixed 8 points, bold for captions, and of
            // the cell appearances only text alignment, unlike the library, which prints with the
            // grid's appearances.
            using (var font = new Font(Grid.Font.FontFamily, 8f))
            using (var bold = new Font(font, FontStyle.Bold))
            using (var clip = new StringFormat { Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap })
            {
                var area = DrawHeaderFooter(g, e.MarginBounds, font);
                float lineHeight = font.GetHeight(g) + 4;
                float total = Math.Max(1, columns.Sum(c => Math.Max(1, c.Width)));
                float scale = Math.Min(1f, area.Width / total);
                float y = area.Top;

                float x = area.Left;
                foreach (var c in columns)
                {
                    float w = Math.Max(1, c.Width) * scale;
                    g.FillRectangle(Brushes.Gainsboro, x, y, w, lineHeight);
                    g.DrawRectangle(Pens.Gray, x, y, w, lineHeight);
                    g.DrawString(c.Header.Caption, bold, Brushes.Black, new RectangleF(x + 2, y + 2, w - 4, lineHeight - 2), clip);
                    x += w;
                }
                y += lineHeight;

                while (nextRow < rows.Count && y + lineHeight <= area.Bottom)
                {
                    x = area.Left;
                    var row = rows[nextRow];
                    foreach (var c in columns)
                    {
                        float w = Math.Max(1, c.Width) * scale;
                        g.DrawRectangle(Pens.LightGray, x, y, w, lineHeight);
                        using (var fmt = (StringFormat)clip.Clone())
                        {
                            if (c.CellAppearance?.TextHAlign == HAlign.Right) fmt.Alignment = StringAlignment.Far;
                            else if (c.CellAppearance?.TextHAlign == HAlign.Center) fmt.Alignment = StringAlignment.Center;
                            g.DrawString(c.GetText(row.GetValue(c)), font, Brushes.Black, new RectangleF(x + 2, y + 2, w - 4, lineHeight - 2), fmt);
                        }
                        x += w;
                    }
                    y += lineHeight;
                    nextRow++;
                }
            }
            e.HasMorePages = nextRow < rows.Count;
        }
    }
}

namespace Infragistics.Win.Printing
{
    /// <summary>The print preview dialog: shows a document's pages one under the other and prints it (Print button).</summary>
    public class UltraPrintPreviewDialog : Form
    {
        /// <summary>
        /// This dialog shows every page at 80 per cent in one scrolling list with only Print and
        /// Close, while the library's preview dialog also offers zooming, page navigation and
        /// thumbnails.
        /// </summary>
        readonly FlowLayoutPanel pages = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, BackColor = SystemColors.AppWorkspace };
        readonly ToolStripLabel info = new ToolStripLabel();

        public UltraPrintPreviewDialog()
        {
            Text = "Print Preview";
            Size = new Size(760, 720);
            StartPosition = FormStartPosition.CenterParent;
            var bar = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
            bar.Items.Add(new ToolStripButton("Print", null, (s, e) => PrintDocument()));
            bar.Items.Add(new ToolStripButton("Close", null, (s, e) => Close()));
            bar.Items.Add(new ToolStripSeparator());
            bar.Items.Add(info);
            Controls.Add(pages);
            Controls.Add(bar);
        }
        public UltraPrintPreviewDialog(IContainer container) : this() { container?.Add(this); }

        public PrintDocument Document { get; set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            ShowPages();
        }

        void ShowPages()
        {
            foreach (Control c in pages.Controls.Cast<Control>().ToList()) { (c as PictureBox)?.Image?.Dispose(); c.Dispose(); }
            if (Document == null) { info.Text = "No document"; return; }
            List<Bitmap> images;
            if (Document is UltraPrintDocument u) images = u.RenderPages();
            else
            {
                var pc = new PreviewPrintController();
                var old = Document.PrintController;
                Document.PrintController = pc;
                try { Document.Print(); } catch (InvalidPrinterException ex) { info.Text = ex.Message; return; } finally { Document.PrintController = old; }
                images = pc.GetPreviewPageInfo().Select(p => new Bitmap(p.Image)).ToList();
            }
            foreach (var img in images)
                pages.Controls.Add(new PictureBox { Image = img, SizeMode = PictureBoxSizeMode.Zoom, Size = new Size(img.Width * 8 / 10, img.Height * 8 / 10), BackColor = Color.White, Margin = new Padding(12) });
            info.Text = images.Count + (images.Count == 1 ? " page" : " pages");
        }

        void PrintDocument()
        {
            if (Document == null) return;
            try { Document.Print(); }
            catch (InvalidPrinterException ex) { MessageBox.Show(this, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error); }
        }
    }
}
