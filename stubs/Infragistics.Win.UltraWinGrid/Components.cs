// Stand-in for the Infragistics grid components that 005_PRINEREX places on its forms: the column chooser (dialog and
// control: a checked list of a band's columns that shows or hides them), UltraGridDocumentExporter and
// UltraGridFilterUIProvider (components the forms hold and assign).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>Lists a band's columns with check boxes; unchecking a column hides it in the grid, checking shows it.</summary>
    public class UltraGridColumnChooser : Control
    {
        readonly CheckedListBox list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true, IntegralHeight = false };
        UltraGrid sourceGrid; UltraGridBand currentBand; bool filling;

        public UltraGridColumnChooser()
        {
            Controls.Add(list);
            list.FormattingEnabled = true;
            list.Format += (s, e) => { if (e.ListItem is UltraGridColumn c) e.Value = c.Header.Caption; };
            list.ItemCheck += (s, e) =>
            {
                if (!filling && list.Items[e.Index] is UltraGridColumn col) col.Hidden = e.NewValue != CheckState.Checked;
            };
        }

        public UltraGrid SourceGrid { get => sourceGrid; set { sourceGrid = value; Fill(); } }
        public UltraGridBand CurrentBand { get => currentBand; set { currentBand = value; Fill(); } }
        public ColumnChooserStyle Style { get; set; }
        public MultipleBandSupport MultipleBandSupport { get; set; }

        void Fill()
        {
            filling = true;
            try
            {
                list.Items.Clear();
                var band = currentBand ?? sourceGrid?.DisplayLayout.Bands[0];
                if (band == null) return;
                foreach (var col in band.Columns.List.Where(c => c.ExcludeFromColumnChooser != ExcludeFromColumnChooser.True)
                                                   .OrderBy(c => c.Header.VisiblePosition))
                    list.Items.Add(col, !col.Hidden);
            }
            finally { filling = false; }
        }
    }

    public class ColumnChooserDialog : Form
    {
        public ColumnChooserDialog()
        {
            ColumnChooserControl = new UltraGridColumnChooser { Dock = DockStyle.Fill };
            Controls.Add(ColumnChooserControl);
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            Size = new Size(200, 300);
        }

        public UltraGridColumnChooser ColumnChooserControl { get; }
    }
}

namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
    /// <summary>The grid document exporter component the report form holds.</summary>
    public class UltraGridDocumentExporter : Component
    {
        public UltraGridDocumentExporter() { }
        public UltraGridDocumentExporter(IContainer container) : this() { container?.Add(this); }
    }
}

namespace Infragistics.Win.SupportDialogs.FilterUIProvider
{
    /// <summary>The filter UI provider that grids' Override.FilterUIProvider is given.</summary>
    public class UltraGridFilterUIProvider : Component, Infragistics.Win.UltraWinGrid.IFilterUIProvider
    {
        public UltraGridFilterUIProvider() { }
        public UltraGridFilterUIProvider(IContainer container) : this() { container?.Add(this); }
    }
}
