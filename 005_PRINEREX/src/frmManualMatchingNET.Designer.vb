' The form's designer part: creates and places the controls that frmManualMatchingNET declares.
Partial Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.BankToolStrip = New System.Windows.Forms.ToolStrip
        Me.GLToolStrip = New System.Windows.Forms.ToolStrip
        Me.ugBankGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ugGLGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.cmdMatchGL = New Infragistics.Win.Misc.UltraButton
        Me.cmdMatchBanktoGL = New Infragistics.Win.Misc.UltraButton
        Me.cmdMatchBank = New Infragistics.Win.Misc.UltraButton
        Me.cmdForceMatch = New Infragistics.Win.Misc.UltraButton
        Me.txtSelectedCountGL = New System.Windows.Forms.TextBox
        Me.txtSelectedCountBank = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblMatchInstructions = New System.Windows.Forms.Label
        Me.PVCurrencyBank = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
        Me.PVCurrencyDiff = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
        Me.PVCurrencyGL = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
        Me.cmbSite = New System.Windows.Forms.ComboBox
        Me.cmdFilterSites = New System.Windows.Forms.Button
        Me.cmdFilterSitesClear = New System.Windows.Forms.Button
        Me.btnRefreshBankGrid = New System.Windows.Forms.ToolStripButton
        Me.btnSelectAllBank = New System.Windows.Forms.ToolStripButton
        Me.btnUnselectAllBank = New System.Windows.Forms.ToolStripButton
        Me.btnToolStripUGColumnsBank = New System.Windows.Forms.ToolStripButton
        Me.btnToolStripExcelBank = New System.Windows.Forms.ToolStripButton
        Me.btnToolStripBankPrint = New System.Windows.Forms.ToolStripButton
        Me.btnBankSaveLayout = New System.Windows.Forms.ToolStripButton
        Me.btnClearBankLayout = New System.Windows.Forms.ToolStripButton
        Me.btnEditFollowUpBank = New System.Windows.Forms.ToolStripButton
        Me.btnRefreshGLGrid = New System.Windows.Forms.ToolStripButton
        Me.btnSelectAllGL = New System.Windows.Forms.ToolStripButton
        Me.btnUnselectAllGL = New System.Windows.Forms.ToolStripButton
        Me.btnToolStripUGColumnsGL = New System.Windows.Forms.ToolStripButton
        Me.btnToolStripExcelGL = New System.Windows.Forms.ToolStripButton
        Me.btnToolStripGLPrint = New System.Windows.Forms.ToolStripButton
        Me.btnGLSaveLayout = New System.Windows.Forms.ToolStripButton
        Me.btnClearGLLayout = New System.Windows.Forms.ToolStripButton
        Me.btnEditFollowUpGL = New System.Windows.Forms.ToolStripButton
        Me.btnClearGrid = New System.Windows.Forms.ToolStripButton
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.UltraGridDocumentExporter1 = New Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter(Me.components)
        Me.UltraGridFilterUIProvider1 = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        Me.UltraGridFilterUIProvider2 = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        Me.SuspendLayout()
        'Panel1: the matching commands, totals and site filter above the two grids
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 96
        Me.Panel1.Name = "Panel1"
        Me.Label1.Location = New System.Drawing.Point(8, 6)
        Me.Label1.Size = New System.Drawing.Size(200, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Manual Matching"
        Me.Panel1.Controls.Add(Me.Label1)
        Me.lblMatchInstructions.Location = New System.Drawing.Point(8, 26)
        Me.lblMatchInstructions.Size = New System.Drawing.Size(520, 18)
        Me.lblMatchInstructions.Name = "lblMatchInstructions"
        Me.lblMatchInstructions.Text = "Select bank records and GL records, then match them."
        Me.Panel1.Controls.Add(Me.lblMatchInstructions)
        Me.txtSelectedCountBank.Location = New System.Drawing.Point(8, 50)
        Me.txtSelectedCountBank.Size = New System.Drawing.Size(60, 21)
        Me.txtSelectedCountBank.Name = "txtSelectedCountBank"
        Me.Panel1.Controls.Add(Me.txtSelectedCountBank)
        Me.PVCurrencyBank.Location = New System.Drawing.Point(74, 50)
        Me.PVCurrencyBank.Size = New System.Drawing.Size(110, 21)
        Me.PVCurrencyBank.Name = "PVCurrencyBank"
        Me.Panel1.Controls.Add(Me.PVCurrencyBank)
        Me.cmdMatchBank.Location = New System.Drawing.Point(190, 48)
        Me.cmdMatchBank.Size = New System.Drawing.Size(110, 26)
        Me.cmdMatchBank.Name = "cmdMatchBank"
        Me.cmdMatchBank.Text = "Match Bank"
        Me.Panel1.Controls.Add(Me.cmdMatchBank)
        Me.cmdMatchBanktoGL.Location = New System.Drawing.Point(306, 48)
        Me.cmdMatchBanktoGL.Size = New System.Drawing.Size(130, 26)
        Me.cmdMatchBanktoGL.Name = "cmdMatchBanktoGL"
        Me.cmdMatchBanktoGL.Text = "Match Bank to GL"
        Me.Panel1.Controls.Add(Me.cmdMatchBanktoGL)
        Me.cmdMatchGL.Location = New System.Drawing.Point(442, 48)
        Me.cmdMatchGL.Size = New System.Drawing.Size(110, 26)
        Me.cmdMatchGL.Name = "cmdMatchGL"
        Me.cmdMatchGL.Text = "Match GL"
        Me.Panel1.Controls.Add(Me.cmdMatchGL)
        Me.cmdForceMatch.Location = New System.Drawing.Point(558, 48)
        Me.cmdForceMatch.Size = New System.Drawing.Size(110, 26)
        Me.cmdForceMatch.Name = "cmdForceMatch"
        Me.cmdForceMatch.Text = "Force Match"
        Me.Panel1.Controls.Add(Me.cmdForceMatch)
        Me.PVCurrencyDiff.Location = New System.Drawing.Point(674, 50)
        Me.PVCurrencyDiff.Size = New System.Drawing.Size(110, 21)
        Me.PVCurrencyDiff.Name = "PVCurrencyDiff"
        Me.Panel1.Controls.Add(Me.PVCurrencyDiff)
        Me.PVCurrencyGL.Location = New System.Drawing.Point(790, 50)
        Me.PVCurrencyGL.Size = New System.Drawing.Size(110, 21)
        Me.PVCurrencyGL.Name = "PVCurrencyGL"
        Me.Panel1.Controls.Add(Me.PVCurrencyGL)
        Me.txtSelectedCountGL.Location = New System.Drawing.Point(906, 50)
        Me.txtSelectedCountGL.Size = New System.Drawing.Size(60, 21)
        Me.txtSelectedCountGL.Name = "txtSelectedCountGL"
        Me.Panel1.Controls.Add(Me.txtSelectedCountGL)
        Me.cmbSite.Location = New System.Drawing.Point(560, 6)
        Me.cmbSite.Size = New System.Drawing.Size(180, 21)
        Me.cmbSite.Name = "cmbSite"
        Me.Panel1.Controls.Add(Me.cmbSite)
        Me.cmdFilterSites.Location = New System.Drawing.Point(746, 4)
        Me.cmdFilterSites.Size = New System.Drawing.Size(80, 25)
        Me.cmdFilterSites.Name = "cmdFilterSites"
        Me.cmdFilterSites.Text = "Filter"
        Me.Panel1.Controls.Add(Me.cmdFilterSites)
        Me.cmdFilterSitesClear.Location = New System.Drawing.Point(832, 4)
        Me.cmdFilterSitesClear.Size = New System.Drawing.Size(80, 25)
        Me.cmdFilterSitesClear.Name = "cmdFilterSitesClear"
        Me.cmdFilterSitesClear.Text = "Clear"
        Me.Panel1.Controls.Add(Me.cmdFilterSitesClear)
        Me.Button1.Location = New System.Drawing.Point(920, 4)
        Me.Button1.Size = New System.Drawing.Size(60, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Close"
        Me.Panel1.Controls.Add(Me.Button1)
        Me.txtSelectedCountBank.ReadOnly = True
        Me.txtSelectedCountGL.ReadOnly = True
        Me.cmbSite.Visible = False
        Me.cmdFilterSites.Visible = False
        Me.cmdFilterSitesClear.Visible = False
        Me.btnRefreshBankGrid.Name = "btnRefreshBankGrid"
        Me.btnRefreshBankGrid.Text = "Refresh"
        Me.btnRefreshBankGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSelectAllBank.Name = "btnSelectAllBank"
        Me.btnSelectAllBank.Text = "Select All"
        Me.btnSelectAllBank.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUnselectAllBank.Name = "btnUnselectAllBank"
        Me.btnUnselectAllBank.Text = "Unselect All"
        Me.btnUnselectAllBank.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolStripUGColumnsBank.Name = "btnToolStripUGColumnsBank"
        Me.btnToolStripUGColumnsBank.Text = "Columns"
        Me.btnToolStripUGColumnsBank.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolStripExcelBank.Name = "btnToolStripExcelBank"
        Me.btnToolStripExcelBank.Text = "Excel"
        Me.btnToolStripExcelBank.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolStripBankPrint.Name = "btnToolStripBankPrint"
        Me.btnToolStripBankPrint.Text = "Print"
        Me.btnToolStripBankPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBankSaveLayout.Name = "btnBankSaveLayout"
        Me.btnBankSaveLayout.Text = "Save Layout"
        Me.btnBankSaveLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClearBankLayout.Name = "btnClearBankLayout"
        Me.btnClearBankLayout.Text = "Clear Layout"
        Me.btnClearBankLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEditFollowUpBank.Name = "btnEditFollowUpBank"
        Me.btnEditFollowUpBank.Text = "Follow-up Note"
        Me.btnEditFollowUpBank.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BankToolStrip.Name = "BankToolStrip"
        Me.BankToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefreshBankGrid, Me.btnSelectAllBank, Me.btnUnselectAllBank, Me.btnToolStripUGColumnsBank, Me.btnToolStripExcelBank, Me.btnToolStripBankPrint, Me.btnBankSaveLayout, Me.btnClearBankLayout, Me.btnEditFollowUpBank})
        Me.btnRefreshGLGrid.Name = "btnRefreshGLGrid"
        Me.btnRefreshGLGrid.Text = "Refresh"
        Me.btnRefreshGLGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSelectAllGL.Name = "btnSelectAllGL"
        Me.btnSelectAllGL.Text = "Select All"
        Me.btnSelectAllGL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUnselectAllGL.Name = "btnUnselectAllGL"
        Me.btnUnselectAllGL.Text = "Unselect All"
        Me.btnUnselectAllGL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolStripUGColumnsGL.Name = "btnToolStripUGColumnsGL"
        Me.btnToolStripUGColumnsGL.Text = "Columns"
        Me.btnToolStripUGColumnsGL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolStripExcelGL.Name = "btnToolStripExcelGL"
        Me.btnToolStripExcelGL.Text = "Excel"
        Me.btnToolStripExcelGL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolStripGLPrint.Name = "btnToolStripGLPrint"
        Me.btnToolStripGLPrint.Text = "Print"
        Me.btnToolStripGLPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnGLSaveLayout.Name = "btnGLSaveLayout"
        Me.btnGLSaveLayout.Text = "Save Layout"
        Me.btnGLSaveLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClearGLLayout.Name = "btnClearGLLayout"
        Me.btnClearGLLayout.Text = "Clear Layout"
        Me.btnClearGLLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEditFollowUpGL.Name = "btnEditFollowUpGL"
        Me.btnEditFollowUpGL.Text = "Follow-up Note"
        Me.btnEditFollowUpGL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClearGrid.Name = "btnClearGrid"
        Me.btnClearGrid.Text = "Clear Selection"
        Me.btnClearGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.GLToolStrip.Name = "GLToolStrip"
        Me.GLToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefreshGLGrid, Me.btnSelectAllGL, Me.btnUnselectAllGL, Me.btnToolStripUGColumnsGL, Me.btnToolStripExcelGL, Me.btnToolStripGLPrint, Me.btnGLSaveLayout, Me.btnClearGLLayout, Me.btnEditFollowUpGL, Me.btnClearGrid})
        Me.ugBankGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugBankGrid.Name = "ugBankGrid"
        Me.ugGLGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugGLGrid.Name = "ugGLGrid"
        'SplitContainer2 holds the bank side and the GL side next to each other
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Panel1.Controls.Add(Me.ugBankGrid)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BankToolStrip)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ugGLGrid)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GLToolStrip)
        'SplitContainer1: the grids above the commands panel (Load leaves the bottom 80 px to the commands)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        'frmManualMatchingNET
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmManualMatchingNET"
        Me.Text = "Manual Matching"
        Me.SplitContainer1.SplitterDistance = 520
        Me.SplitContainer2.SplitterDistance = 495
        Me.ResumeLayout(False)
    End Sub
End Class
