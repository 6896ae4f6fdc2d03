Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InteropUserControl))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.UltraDateTimeEditorTo = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.cmdRun = New Infragistics.Win.Misc.UltraButton
        Me.Combo2 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.UltraDateTimeEditorFrom = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnPrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.btnColumns = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.btnSelectALL = New System.Windows.Forms.ToolStripButton
        Me.btnUnSelectRows = New System.Windows.Forms.ToolStripButton
        Me.btnSigma = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnExpandAll = New System.Windows.Forms.ToolStripButton
        Me.btnCollapseAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSaveLayout = New System.Windows.Forms.ToolStripButton
        Me.btnLoadLayout = New System.Windows.Forms.ToolStripButton
        Me.btnAddNew = New System.Windows.Forms.ToolStripButton
        Me.btnDelete = New System.Windows.Forms.ToolStripButton
        Me.btnUnMatchRecords = New System.Windows.Forms.ToolStripButton
        Me.btnEditold = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.cmdSaveAutoLayout = New System.Windows.Forms.ToolStripButton
        Me.btnClearAutoLayout = New System.Windows.Forms.ToolStripButton
        Me.btnUndo = New System.Windows.Forms.ToolStripButton
        Me.btnSaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.btnCopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.btnPasteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnExportToCSV = New System.Windows.Forms.ToolStripButton
        Me.btnReleaseHold = New System.Windows.Forms.ToolStripButton
        Me.btnPlaceOnHold = New System.Windows.Forms.ToolStripButton
        Me.btnChangeDates = New System.Windows.Forms.ToolStripButton
        Me.btnExportToExcel = New System.Windows.Forms.ToolStripButton
        Me.btnReversal = New System.Windows.Forms.ToolStripButton
        Me.btnUpgradeStoredProcedures = New System.Windows.Forms.ToolStripButton
        Me.GRANTSQL = New System.Windows.Forms.ToolStripButton
        Me.USERLAYOUT = New System.Windows.Forms.ToolStripButton
        Me.cmdLoadUserRpt = New System.Windows.Forms.ToolStripButton
        Me.btnedit = New System.Windows.Forms.ToolStripButton
        Me.command1 = New System.Windows.Forms.ToolStripButton
        Me.ddsitelisting = New System.Windows.Forms.ToolStripComboBox
        Me.btnHelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.TestMenu1 = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMenuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectAllRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnselectAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeCurrentPeriodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurringGroup2 = New System.Windows.Forms.ToolStripMenuItem
        Me.AddARecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditARecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddSiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditSiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteARecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReTransmitAFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeCurrentPeriodToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PlaceOnHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PERIODCALCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SPLITDISTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnmatchRecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnmarkPeriodAsReconciledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteAllCEVProfilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BankRecEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReversalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeDates = New System.Windows.Forms.ToolStripMenuItem
        Me.FidelityUseraccountRelationshipsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FidelityResendByUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarkToHold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarktoReleaseHold = New System.Windows.Forms.ToolStripMenuItem
        Me.sepActionsPRenotes = New System.Windows.Forms.ToolStripSeparator
        Me.mnuActionsDebitPreNote = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsCreditPreNote = New System.Windows.Forms.ToolStripMenuItem
        Me.sepActionsRecurring = New System.Windows.Forms.ToolStripSeparator
        Me.mnuActionsRecurGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroupNextDay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroupTwoDays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroupThreeDays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroupFourDays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroupFiveDays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroup2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroup2NextDay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroup2TwoDays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroup2ThreeDays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroup2FourDays = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionsRecurGroup2FiveDays = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.EnableSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DiableSumMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExpandAllifGroupedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CollapseAllifGroupedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.HideDisplayColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectAllRowsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.UnselectAllRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveUserReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadUserReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ManageUserReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcelExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcelCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.CSVExportAllRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CSVExportSelectedRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.DataDumpAllRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcelAddInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ADDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DtpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeCurrentPeriodToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrenotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDebitPreNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCreditPreNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurringPaymentGroup1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup1NextDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup1TwoDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup1ThreeDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mngRecurGroup1FourDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup1FiveDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurringPaymentGroup2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup2NextDayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup2TwoDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup2ThreeDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup2FourDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecurGroup2FiveDaysToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReversalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuickPayTransactions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNextDayQuickPay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTwoDaysQuickPay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuThreeDaysQuickPay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFourDaysQuickPay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFiveDaysQuickPay = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.UltraGrid1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.UltraDesktopAlert1 = New Infragistics.Win.Misc.UltraDesktopAlert(Me.components)
        Me.UltraGridFilterUIProvider1 = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        Me.UltraGridDocumentExporter1 = New Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.UltraDateTimeEditorTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDateTimeEditorFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Enabled = False
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(706, 458)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(677, 458)
        Me.SplitContainer2.SplitterDistance = 72
        Me.SplitContainer2.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.UltraDateTimeEditorTo)
        Me.Panel1.Controls.Add(Me.Combo1)
        Me.Panel1.Controls.Add(Me.cmdRun)
        Me.Panel1.Controls.Add(Me.Combo2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.UltraDateTimeEditorFrom)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 49)
        Me.Panel1.MaximumSize = New System.Drawing.Size(0, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(677, 30)
        Me.Panel1.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(644, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(32, 18)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "MOVE"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'UltraDateTimeEditorTo
        '
        Me.UltraDateTimeEditorTo.DateTime = New Date(2008, 5, 13, 0, 0, 0, 0)
        Me.UltraDateTimeEditorTo.Location = New System.Drawing.Point(491, 3)
        Me.UltraDateTimeEditorTo.Name = "UltraDateTimeEditorTo"
        Me.UltraDateTimeEditorTo.Size = New System.Drawing.Size(86, 21)
        Me.UltraDateTimeEditorTo.TabIndex = 5
        Me.UltraDateTimeEditorTo.Value = New Date(2008, 5, 13, 0, 0, 0, 0)
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(3, 3)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(187, 21)
        Me.Combo1.TabIndex = 0
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(587, 3)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(41, 22)
        Me.cmdRun.TabIndex = 6
        Me.cmdRun.Text = "Run"
        '
        'Combo2
        '
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.FormattingEnabled = True
        Me.Combo2.Location = New System.Drawing.Point(196, 3)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(125, 21)
        Me.Combo2.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(332, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "From:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(463, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "To:"
        '
        'UltraDateTimeEditorFrom
        '
        Me.UltraDateTimeEditorFrom.DateTime = New Date(2008, 5, 13, 0, 0, 0, 0)
        Me.UltraDateTimeEditorFrom.Location = New System.Drawing.Point(371, 3)
        Me.UltraDateTimeEditorFrom.Name = "UltraDateTimeEditorFrom"
        Me.UltraDateTimeEditorFrom.Size = New System.Drawing.Size(86, 21)
        Me.UltraDateTimeEditorFrom.TabIndex = 3
        Me.UltraDateTimeEditorFrom.Value = New Date(2008, 5, 13, 0, 0, 0, 0)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrintToolStripButton, Me.btnColumns, Me.toolStripSeparator, Me.btnSelectALL, Me.btnUnSelectRows, Me.btnSigma, Me.ToolStripSeparator2, Me.btnExpandAll, Me.btnCollapseAll, Me.ToolStripSeparator3, Me.btnSaveLayout, Me.btnLoadLayout, Me.btnAddNew, Me.btnDelete, Me.btnUnMatchRecords, Me.btnEditold, Me.ToolStripButton1, Me.cmdSaveAutoLayout, Me.btnClearAutoLayout, Me.btnUndo, Me.btnSaveToolStripButton, Me.btnCopyToolStripButton, Me.btnPasteToolStripButton, Me.toolStripSeparator1, Me.btnExportToCSV, Me.btnReleaseHold, Me.btnPlaceOnHold, Me.btnChangeDates, Me.btnExportToExcel, Me.btnReversal, Me.btnUpgradeStoredProcedures, Me.GRANTSQL, Me.USERLAYOUT, Me.cmdLoadUserRpt, Me.btnedit, Me.command1, Me.ddsitelisting, Me.btnHelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(677, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnPrintToolStripButton
        '
        Me.btnPrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrintToolStripButton.Image = My.Resources.Resources.Printer
        Me.btnPrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintToolStripButton.Name = "btnPrintToolStripButton"
        Me.btnPrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.btnPrintToolStripButton.Text = "&Print"
        '
        'btnColumns
        '
        Me.btnColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnColumns.Image = My.Resources.Resources.TableSelectColumn
        Me.btnColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColumns.Name = "btnColumns"
        Me.btnColumns.Size = New System.Drawing.Size(23, 22)
        Me.btnColumns.Text = "Columns"
        Me.btnColumns.ToolTipText = "Hide/Display Columns"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'btnSelectALL
        '
        Me.btnSelectALL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSelectALL.Image = My.Resources.Resources.TableSelectAll
        Me.btnSelectALL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelectALL.Name = "btnSelectALL"
        Me.btnSelectALL.Size = New System.Drawing.Size(23, 22)
        Me.btnSelectALL.Text = "Select All"
        '
        'btnUnSelectRows
        '
        Me.btnUnSelectRows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnSelectRows.Image = My.Resources.Resources.Table
        Me.btnUnSelectRows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnSelectRows.Name = "btnUnSelectRows"
        Me.btnUnSelectRows.Size = New System.Drawing.Size(23, 22)
        Me.btnUnSelectRows.Text = "UnSelect Rows"
        '
        'btnSigma
        '
        Me.btnSigma.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSigma.Image = My.Resources.Resources.Sigma3
        Me.btnSigma.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSigma.Name = "btnSigma"
        Me.btnSigma.Size = New System.Drawing.Size(23, 22)
        Me.btnSigma.Text = "Enable Summaries"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnExpandAll
        '
        Me.btnExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExpandAll.Image = My.Resources.Resources.ExpandAll
        Me.btnExpandAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExpandAll.Name = "btnExpandAll"
        Me.btnExpandAll.Size = New System.Drawing.Size(23, 22)
        Me.btnExpandAll.Text = "Expand All"
        '
        'btnCollapseAll
        '
        Me.btnCollapseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCollapseAll.Image = My.Resources.Resources.CollapseAll
        Me.btnCollapseAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCollapseAll.Name = "btnCollapseAll"
        Me.btnCollapseAll.Size = New System.Drawing.Size(23, 22)
        Me.btnCollapseAll.Text = "CollapseAll"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnSaveLayout
        '
        Me.btnSaveLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSaveLayout.Image = My.Resources.Resources.Savelayout
        Me.btnSaveLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveLayout.Name = "btnSaveLayout"
        Me.btnSaveLayout.Size = New System.Drawing.Size(23, 24)
        Me.btnSaveLayout.Text = "Save Layout"
        Me.btnSaveLayout.Visible = False
        '
        'btnLoadLayout
        '
        Me.btnLoadLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoadLayout.Image = My.Resources.Resources.to1
        Me.btnLoadLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoadLayout.Name = "btnLoadLayout"
        Me.btnLoadLayout.Size = New System.Drawing.Size(23, 24)
        Me.btnLoadLayout.Text = "LoadLayout"
        Me.btnLoadLayout.Visible = False
        '
        'btnAddNew
        '
        Me.btnAddNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddNew.Image = My.Resources.Resources.Add_Dec
        Me.btnAddNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(23, 24)
        Me.btnAddNew.Text = "Add New"
        Me.btnAddNew.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = My.Resources.Resources.Delete_Dec
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(23, 24)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.Visible = False
        '
        'btnUnMatchRecords
        '
        Me.btnUnMatchRecords.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnMatchRecords.Image = My.Resources.Resources.Undo
        Me.btnUnMatchRecords.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnMatchRecords.Name = "btnUnMatchRecords"
        Me.btnUnMatchRecords.Size = New System.Drawing.Size(23, 24)
        Me.btnUnMatchRecords.Text = "Unmatch Records"
        Me.btnUnMatchRecords.Visible = False
        '
        'btnEditold
        '
        Me.btnEditold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditold.Image = My.Resources.Resources.EditDocument
        Me.btnEditold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditold.Name = "btnEditold"
        Me.btnEditold.Size = New System.Drawing.Size(23, 24)
        Me.btnEditold.Text = "Edit"
        Me.btnEditold.Visible = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.Save_Dec
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton1.Text = "Save Data"
        Me.ToolStripButton1.Visible = False
        '
        'cmdSaveAutoLayout
        '
        Me.cmdSaveAutoLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSaveAutoLayout.Image = My.Resources.Resources.Save_Dec
        Me.cmdSaveAutoLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSaveAutoLayout.Name = "cmdSaveAutoLayout"
        Me.cmdSaveAutoLayout.Size = New System.Drawing.Size(23, 22)
        Me.cmdSaveAutoLayout.Text = "Save User Layout"
        '
        'btnClearAutoLayout
        '
        Me.btnClearAutoLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClearAutoLayout.Image = My.Resources.Resources.unmatchselectall
        Me.btnClearAutoLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearAutoLayout.Name = "btnClearAutoLayout"
        Me.btnClearAutoLayout.Size = New System.Drawing.Size(23, 22)
        Me.btnClearAutoLayout.Text = "Clear User Layout"
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = My.Resources.Resources.Undo
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 24)
        Me.btnUndo.Text = "Undo"
        Me.btnUndo.Visible = False
        '
        'btnSaveToolStripButton
        '
        Me.btnSaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSaveToolStripButton.Image = CType(resources.GetObject("btnSaveToolStripButton.Image"), System.Drawing.Image)
        Me.btnSaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveToolStripButton.Name = "btnSaveToolStripButton"
        Me.btnSaveToolStripButton.Size = New System.Drawing.Size(23, 24)
        Me.btnSaveToolStripButton.Text = "&Save"
        Me.btnSaveToolStripButton.Visible = False
        '
        'btnCopyToolStripButton
        '
        Me.btnCopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyToolStripButton.Image = CType(resources.GetObject("btnCopyToolStripButton.Image"), System.Drawing.Image)
        Me.btnCopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyToolStripButton.Name = "btnCopyToolStripButton"
        Me.btnCopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.btnCopyToolStripButton.Text = "&Copy (Selected Rows, Selected Columns)"
        '
        'btnPasteToolStripButton
        '
        Me.btnPasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPasteToolStripButton.Image = CType(resources.GetObject("btnPasteToolStripButton.Image"), System.Drawing.Image)
        Me.btnPasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPasteToolStripButton.Name = "btnPasteToolStripButton"
        Me.btnPasteToolStripButton.Size = New System.Drawing.Size(23, 24)
        Me.btnPasteToolStripButton.Text = "&Paste"
        Me.btnPasteToolStripButton.Visible = False
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnExportToCSV
        '
        Me.btnExportToCSV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExportToCSV.Image = My.Resources.Resources.copy
        Me.btnExportToCSV.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportToCSV.Name = "btnExportToCSV"
        Me.btnExportToCSV.Size = New System.Drawing.Size(23, 24)
        Me.btnExportToCSV.Text = "Data Dump (All Rows, All Columns) to TXT"
        Me.btnExportToCSV.Visible = False
        '
        'btnReleaseHold
        '
        Me.btnReleaseHold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReleaseHold.Image = My.Resources.Resources._1GreenLight
        Me.btnReleaseHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReleaseHold.Name = "btnReleaseHold"
        Me.btnReleaseHold.Size = New System.Drawing.Size(23, 24)
        Me.btnReleaseHold.Text = "Release Hold"
        Me.btnReleaseHold.Visible = False
        '
        'btnPlaceOnHold
        '
        Me.btnPlaceOnHold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPlaceOnHold.Image = My.Resources.Resources._1RedLight
        Me.btnPlaceOnHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPlaceOnHold.Name = "btnPlaceOnHold"
        Me.btnPlaceOnHold.Size = New System.Drawing.Size(23, 24)
        Me.btnPlaceOnHold.Text = "Place on Hold"
        Me.btnPlaceOnHold.Visible = False
        '
        'btnChangeDates
        '
        Me.btnChangeDates.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnChangeDates.Image = My.Resources.Resources.Calendar
        Me.btnChangeDates.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnChangeDates.Name = "btnChangeDates"
        Me.btnChangeDates.Size = New System.Drawing.Size(23, 24)
        Me.btnChangeDates.Text = "Change Dates"
        Me.btnChangeDates.Visible = False
        '
        'btnExportToExcel
        '
        Me.btnExportToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExportToExcel.Image = My.Resources.Resources.ExcelExport
        Me.btnExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.Size = New System.Drawing.Size(23, 22)
        Me.btnExportToExcel.Text = "Export to Excel (All Rows, Visible Columns)"
        '
        'btnReversal
        '
        Me.btnReversal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReversal.Image = My.Resources.Resources.Undo
        Me.btnReversal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReversal.Name = "btnReversal"
        Me.btnReversal.Size = New System.Drawing.Size(23, 24)
        Me.btnReversal.Text = "Reversal"
        Me.btnReversal.Visible = False
        '
        'btnUpgradeStoredProcedures
        '
        Me.btnUpgradeStoredProcedures.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpgradeStoredProcedures.Image = CType(resources.GetObject("btnUpgradeStoredProcedures.Image"), System.Drawing.Image)
        Me.btnUpgradeStoredProcedures.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpgradeStoredProcedures.Name = "btnUpgradeStoredProcedures"
        Me.btnUpgradeStoredProcedures.Size = New System.Drawing.Size(23, 24)
        Me.btnUpgradeStoredProcedures.Text = "Upgrade Stored Procedures"
        Me.btnUpgradeStoredProcedures.Visible = False
        '
        'GRANTSQL
        '
        Me.GRANTSQL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GRANTSQL.Image = CType(resources.GetObject("GRANTSQL.Image"), System.Drawing.Image)
        Me.GRANTSQL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GRANTSQL.Name = "GRANTSQL"
        Me.GRANTSQL.Size = New System.Drawing.Size(23, 24)
        Me.GRANTSQL.Text = "GRANT"
        Me.GRANTSQL.Visible = False
        '
        'USERLAYOUT
        '
        Me.USERLAYOUT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.USERLAYOUT.Image = CType(resources.GetObject("USERLAYOUT.Image"), System.Drawing.Image)
        Me.USERLAYOUT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.USERLAYOUT.Name = "USERLAYOUT"
        Me.USERLAYOUT.Size = New System.Drawing.Size(23, 22)
        Me.USERLAYOUT.Text = "TESTUSER"
        Me.USERLAYOUT.Visible = False
        '
        'cmdLoadUserRpt
        '
        Me.cmdLoadUserRpt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdLoadUserRpt.Image = CType(resources.GetObject("cmdLoadUserRpt.Image"), System.Drawing.Image)
        Me.cmdLoadUserRpt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLoadUserRpt.Name = "cmdLoadUserRpt"
        Me.cmdLoadUserRpt.Size = New System.Drawing.Size(23, 22)
        Me.cmdLoadUserRpt.Text = "LOADUSERRPT"
        Me.cmdLoadUserRpt.Visible = False
        '
        'btnedit
        '
        Me.btnedit.AutoSize = False
        Me.btnedit.BackColor = System.Drawing.SystemColors.Control
        Me.btnedit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnedit.Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnedit.ForeColor = System.Drawing.Color.Blue
        Me.btnedit.Image = CType(resources.GetObject("btnedit.Image"), System.Drawing.Image)
        Me.btnedit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnedit.Name = "btnedit"
        Me.btnedit.Size = New System.Drawing.Size(120, 22)
        Me.btnedit.Text = "Edit"
        Me.btnedit.Visible = False
        '
        'command1
        '
        Me.command1.AutoSize = False
        Me.command1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.command1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.command1.Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.command1.ForeColor = System.Drawing.Color.Blue
        Me.command1.Image = CType(resources.GetObject("command1.Image"), System.Drawing.Image)
        Me.command1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.command1.Name = "command1"
        Me.command1.Size = New System.Drawing.Size(120, 22)
        Me.command1.Text = "Re-Transmit"
        Me.command1.Visible = False
        '
        'ddsitelisting
        '
        Me.ddsitelisting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddsitelisting.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ddsitelisting.Name = "ddsitelisting"
        Me.ddsitelisting.Size = New System.Drawing.Size(75, 25)
        Me.ddsitelisting.Visible = False
        '
        'btnHelpToolStripButton
        '
        Me.btnHelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHelpToolStripButton.Image = CType(resources.GetObject("btnHelpToolStripButton.Image"), System.Drawing.Image)
        Me.btnHelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelpToolStripButton.Name = "btnHelpToolStripButton"
        Me.btnHelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.btnHelpToolStripButton.Text = "He&lp"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestMenu1, Me.mnuActionsRecurringGroup2, Me.ToolStripMenuItem2, Me.ToolStripMenuItem7, Me.ExportToolStripMenuItem, Me.ADDToolStripMenuItem, Me.EditToolStripMenuItem, Me.DtpToolStripMenuItem, Me.mnuPrenotesToolStripMenuItem, Me.mnuRecurringToolStripMenuItem, Me.mnuReversalsToolStripMenuItem, Me.mnuQuickPayTransactions})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(677, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TestMenu1
        '
        Me.TestMenu1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenuCopy, Me.ToolStripMenuItem3, Me.SelectAllRowsToolStripMenuItem, Me.UnselectAToolStripMenuItem, Me.ToolStripMenuItem5, Me.ChangeCurrentPeriodToolStripMenuItem, Me.ChangeAndSaveCurrentPeriodToolStripMenuItem})
        Me.TestMenu1.Name = "TestMenu1"
        Me.TestMenu1.Size = New System.Drawing.Size(39, 20)
        Me.TestMenu1.Text = "Edit"
        Me.TestMenu1.Visible = False
        '
        'EditMenuCopy
        '
        Me.EditMenuCopy.Name = "EditMenuCopy"
        Me.EditMenuCopy.Size = New System.Drawing.Size(241, 22)
        Me.EditMenuCopy.Text = "Copy (Enables Paste to Excel)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(241, 22)
        Me.ToolStripMenuItem3.Text = "-----------"
        '
        'SelectAllRowsToolStripMenuItem
        '
        Me.SelectAllRowsToolStripMenuItem.Name = "SelectAllRowsToolStripMenuItem"
        Me.SelectAllRowsToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.SelectAllRowsToolStripMenuItem.Text = "Select All Rows"
        '
        'UnselectAToolStripMenuItem
        '
        Me.UnselectAToolStripMenuItem.Name = "UnselectAToolStripMenuItem"
        Me.UnselectAToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.UnselectAToolStripMenuItem.Text = "Unselect Rows"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(241, 22)
        Me.ToolStripMenuItem5.Text = "-----------"
        '
        'ChangeCurrentPeriodToolStripMenuItem
        '
        Me.ChangeCurrentPeriodToolStripMenuItem.Name = "ChangeCurrentPeriodToolStripMenuItem"
        Me.ChangeCurrentPeriodToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.ChangeCurrentPeriodToolStripMenuItem.Text = "Change Current Period"
        '
        'ChangeAndSaveCurrentPeriodToolStripMenuItem
        '
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem.Name = "ChangeAndSaveCurrentPeriodToolStripMenuItem"
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem.Text = "Change and Save Current Period"
        '
        'mnuActionsRecurringGroup2
        '
        Me.mnuActionsRecurringGroup2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddARecordToolStripMenuItem, Me.EditARecordToolStripMenuItem, Me.AddSiteToolStripMenuItem, Me.EditSiteToolStripMenuItem, Me.DeleteARecordToolStripMenuItem, Me.ReTransmitAFileToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ChangeCurrentPeriodToolStripMenuItem1, Me.ChangeAndSaveCurrentPeriodToolStripMenuItem1, Me.PlaceOnHoldToolStripMenuItem, Me.RemoveHoldToolStripMenuItem, Me.PERIODCALCToolStripMenuItem, Me.SPLITDISTToolStripMenuItem, Me.UnmatchRecordToolStripMenuItem, Me.UnmarkPeriodAsReconciledToolStripMenuItem, Me.DeleteAllCEVProfilesToolStripMenuItem, Me.AddNotesToolStripMenuItem, Me.BankRecEditToolStripMenuItem, Me.ReversalsToolStripMenuItem, Me.mnuChangeDates, Me.FidelityUseraccountRelationshipsToolStripMenuItem, Me.FidelityResendByUserToolStripMenuItem, Me.mnuMarkToHold, Me.mnuMarktoReleaseHold, Me.sepActionsPRenotes, Me.mnuActionsDebitPreNote, Me.mnuActionsCreditPreNote, Me.sepActionsRecurring, Me.mnuActionsRecurGroup, Me.mnuActionsRecurGroup2})
        Me.mnuActionsRecurringGroup2.Name = "mnuActionsRecurringGroup2"
        Me.mnuActionsRecurringGroup2.Size = New System.Drawing.Size(57, 20)
        Me.mnuActionsRecurringGroup2.Text = "Actions"
        '
        'AddARecordToolStripMenuItem
        '
        Me.AddARecordToolStripMenuItem.Name = "AddARecordToolStripMenuItem"
        Me.AddARecordToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.AddARecordToolStripMenuItem.Text = "Add a Record"
        Me.AddARecordToolStripMenuItem.Visible = False
        '
        'EditARecordToolStripMenuItem
        '
        Me.EditARecordToolStripMenuItem.Name = "EditARecordToolStripMenuItem"
        Me.EditARecordToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.EditARecordToolStripMenuItem.Text = "Edit a Record"
        Me.EditARecordToolStripMenuItem.Visible = False
        '
        'AddSiteToolStripMenuItem
        '
        Me.AddSiteToolStripMenuItem.Name = "AddSiteToolStripMenuItem"
        Me.AddSiteToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.AddSiteToolStripMenuItem.Text = "Add Site"
        Me.AddSiteToolStripMenuItem.Visible = False
        '
        'EditSiteToolStripMenuItem
        '
        Me.EditSiteToolStripMenuItem.Name = "EditSiteToolStripMenuItem"
        Me.EditSiteToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.EditSiteToolStripMenuItem.Text = "Edit Site"
        Me.EditSiteToolStripMenuItem.Visible = False
        '
        'DeleteARecordToolStripMenuItem
        '
        Me.DeleteARecordToolStripMenuItem.Name = "DeleteARecordToolStripMenuItem"
        Me.DeleteARecordToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.DeleteARecordToolStripMenuItem.Text = "Delete a Record"
        Me.DeleteARecordToolStripMenuItem.Visible = False
        '
        'ReTransmitAFileToolStripMenuItem
        '
        Me.ReTransmitAFileToolStripMenuItem.Name = "ReTransmitAFileToolStripMenuItem"
        Me.ReTransmitAFileToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.ReTransmitAFileToolStripMenuItem.Text = "Re-Transmit a File"
        Me.ReTransmitAFileToolStripMenuItem.Visible = False
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        Me.SaveToolStripMenuItem.Visible = False
        '
        'ChangeCurrentPeriodToolStripMenuItem1
        '
        Me.ChangeCurrentPeriodToolStripMenuItem1.Name = "ChangeCurrentPeriodToolStripMenuItem1"
        Me.ChangeCurrentPeriodToolStripMenuItem1.Size = New System.Drawing.Size(300, 22)
        Me.ChangeCurrentPeriodToolStripMenuItem1.Text = "Change Current Period"
        Me.ChangeCurrentPeriodToolStripMenuItem1.Visible = False
        '
        'ChangeAndSaveCurrentPeriodToolStripMenuItem1
        '
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Name = "ChangeAndSaveCurrentPeriodToolStripMenuItem1"
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Size = New System.Drawing.Size(300, 22)
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Text = "Change and Save Current Period"
        Me.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Visible = False
        '
        'PlaceOnHoldToolStripMenuItem
        '
        Me.PlaceOnHoldToolStripMenuItem.Name = "PlaceOnHoldToolStripMenuItem"
        Me.PlaceOnHoldToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.PlaceOnHoldToolStripMenuItem.Text = "Place on Hold"
        Me.PlaceOnHoldToolStripMenuItem.Visible = False
        '
        'RemoveHoldToolStripMenuItem
        '
        Me.RemoveHoldToolStripMenuItem.Name = "RemoveHoldToolStripMenuItem"
        Me.RemoveHoldToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.RemoveHoldToolStripMenuItem.Text = "Remove Hold"
        Me.RemoveHoldToolStripMenuItem.Visible = False
        '
        'PERIODCALCToolStripMenuItem
        '
        Me.PERIODCALCToolStripMenuItem.Name = "PERIODCALCToolStripMenuItem"
        Me.PERIODCALCToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.PERIODCALCToolStripMenuItem.Text = "PERIODCALC"
        Me.PERIODCALCToolStripMenuItem.Visible = False
        '
        'SPLITDISTToolStripMenuItem
        '
        Me.SPLITDISTToolStripMenuItem.Name = "SPLITDISTToolStripMenuItem"
        Me.SPLITDISTToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.SPLITDISTToolStripMenuItem.Text = "SPLITDIST"
        Me.SPLITDISTToolStripMenuItem.Visible = False
        '
        'UnmatchRecordToolStripMenuItem
        '
        Me.UnmatchRecordToolStripMenuItem.Name = "UnmatchRecordToolStripMenuItem"
        Me.UnmatchRecordToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.UnmatchRecordToolStripMenuItem.Text = "Unmatch Record"
        Me.UnmatchRecordToolStripMenuItem.Visible = False
        '
        'UnmarkPeriodAsReconciledToolStripMenuItem
        '
        Me.UnmarkPeriodAsReconciledToolStripMenuItem.Name = "UnmarkPeriodAsReconciledToolStripMenuItem"
        Me.UnmarkPeriodAsReconciledToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.UnmarkPeriodAsReconciledToolStripMenuItem.Text = "Unmark Period as Reconciled"
        Me.UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False
        '
        'DeleteAllCEVProfilesToolStripMenuItem
        '
        Me.DeleteAllCEVProfilesToolStripMenuItem.Name = "DeleteAllCEVProfilesToolStripMenuItem"
        Me.DeleteAllCEVProfilesToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.DeleteAllCEVProfilesToolStripMenuItem.Text = "Delete All CEV Profiles"
        '
        'AddNotesToolStripMenuItem
        '
        Me.AddNotesToolStripMenuItem.Name = "AddNotesToolStripMenuItem"
        Me.AddNotesToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.AddNotesToolStripMenuItem.Text = "Edit Follow Up Field"
        Me.AddNotesToolStripMenuItem.Visible = False
        '
        'BankRecEditToolStripMenuItem
        '
        Me.BankRecEditToolStripMenuItem.Name = "BankRecEditToolStripMenuItem"
        Me.BankRecEditToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.BankRecEditToolStripMenuItem.Text = "Edit a Record"
        '
        'ReversalsToolStripMenuItem
        '
        Me.ReversalsToolStripMenuItem.Name = "ReversalsToolStripMenuItem"
        Me.ReversalsToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.ReversalsToolStripMenuItem.Text = "Reversals"
        '
        'mnuChangeDates
        '
        Me.mnuChangeDates.Name = "mnuChangeDates"
        Me.mnuChangeDates.Size = New System.Drawing.Size(300, 22)
        Me.mnuChangeDates.Text = "Change Dates"
        '
        'FidelityUseraccountRelationshipsToolStripMenuItem
        '
        Me.FidelityUseraccountRelationshipsToolStripMenuItem.Name = "FidelityUseraccountRelationshipsToolStripMenuItem"
        Me.FidelityUseraccountRelationshipsToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.FidelityUseraccountRelationshipsToolStripMenuItem.Text = "Fidelity user-account relationships"
        Me.FidelityUseraccountRelationshipsToolStripMenuItem.Visible = False
        '
        'FidelityResendByUserToolStripMenuItem
        '
        Me.FidelityResendByUserToolStripMenuItem.Name = "FidelityResendByUserToolStripMenuItem"
        Me.FidelityResendByUserToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.FidelityResendByUserToolStripMenuItem.Text = "Fidelity Resend by User"
        Me.FidelityResendByUserToolStripMenuItem.Visible = False
        '
        'mnuMarkToHold
        '
        Me.mnuMarkToHold.Name = "mnuMarkToHold"
        Me.mnuMarkToHold.Size = New System.Drawing.Size(300, 22)
        Me.mnuMarkToHold.Text = "Place on Hold"
        Me.mnuMarkToHold.Visible = False
        '
        'mnuMarktoReleaseHold
        '
        Me.mnuMarktoReleaseHold.Name = "mnuMarktoReleaseHold"
        Me.mnuMarktoReleaseHold.Size = New System.Drawing.Size(300, 22)
        Me.mnuMarktoReleaseHold.Text = "Release Hold"
        '
        'sepActionsPRenotes
        '
        Me.sepActionsPRenotes.Name = "sepActionsPRenotes"
        Me.sepActionsPRenotes.Size = New System.Drawing.Size(297, 6)
        Me.sepActionsPRenotes.Visible = False
        '
        'mnuActionsDebitPreNote
        '
        Me.mnuActionsDebitPreNote.Name = "mnuActionsDebitPreNote"
        Me.mnuActionsDebitPreNote.Size = New System.Drawing.Size(300, 22)
        Me.mnuActionsDebitPreNote.Text = "Debit Pre-Note (ie. Customers)"
        Me.mnuActionsDebitPreNote.Visible = False
        '
        'mnuActionsCreditPreNote
        '
        Me.mnuActionsCreditPreNote.Name = "mnuActionsCreditPreNote"
        Me.mnuActionsCreditPreNote.Size = New System.Drawing.Size(300, 22)
        Me.mnuActionsCreditPreNote.Text = "Credit Pre-Note (ie. Vendors and Employees)"
        Me.mnuActionsCreditPreNote.Visible = False
        '
        'sepActionsRecurring
        '
        Me.sepActionsRecurring.Name = "sepActionsRecurring"
        Me.sepActionsRecurring.Size = New System.Drawing.Size(297, 6)
        Me.sepActionsRecurring.Visible = False
        '
        'mnuActionsRecurGroup
        '
        Me.mnuActionsRecurGroup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuActionsRecurGroupNextDay, Me.mnuActionsRecurGroupTwoDays, Me.mnuActionsRecurGroupThreeDays, Me.mnuActionsRecurGroupFourDays, Me.mnuActionsRecurGroupFiveDays})
        Me.mnuActionsRecurGroup.Name = "mnuActionsRecurGroup"
        Me.mnuActionsRecurGroup.Size = New System.Drawing.Size(300, 22)
        Me.mnuActionsRecurGroup.Text = "Recurring payment (Group)"
        Me.mnuActionsRecurGroup.Visible = False
        '
        'mnuActionsRecurGroupNextDay
        '
        Me.mnuActionsRecurGroupNextDay.Name = "mnuActionsRecurGroupNextDay"
        Me.mnuActionsRecurGroupNextDay.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroupNextDay.Text = "Next Day"
        '
        'mnuActionsRecurGroupTwoDays
        '
        Me.mnuActionsRecurGroupTwoDays.Name = "mnuActionsRecurGroupTwoDays"
        Me.mnuActionsRecurGroupTwoDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroupTwoDays.Text = "Two Days"
        '
        'mnuActionsRecurGroupThreeDays
        '
        Me.mnuActionsRecurGroupThreeDays.Name = "mnuActionsRecurGroupThreeDays"
        Me.mnuActionsRecurGroupThreeDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroupThreeDays.Text = "Three Days"
        '
        'mnuActionsRecurGroupFourDays
        '
        Me.mnuActionsRecurGroupFourDays.Name = "mnuActionsRecurGroupFourDays"
        Me.mnuActionsRecurGroupFourDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroupFourDays.Text = "Four Days"
        '
        'mnuActionsRecurGroupFiveDays
        '
        Me.mnuActionsRecurGroupFiveDays.Name = "mnuActionsRecurGroupFiveDays"
        Me.mnuActionsRecurGroupFiveDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroupFiveDays.Text = "Five Days"
        '
        'mnuActionsRecurGroup2
        '
        Me.mnuActionsRecurGroup2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuActionsRecurGroup2NextDay, Me.mnuActionsRecurGroup2TwoDays, Me.mnuActionsRecurGroup2ThreeDays, Me.mnuActionsRecurGroup2FourDays, Me.mnuActionsRecurGroup2FiveDays})
        Me.mnuActionsRecurGroup2.Name = "mnuActionsRecurGroup2"
        Me.mnuActionsRecurGroup2.Size = New System.Drawing.Size(300, 22)
        Me.mnuActionsRecurGroup2.Text = "Recurring payment (Group 2)"
        Me.mnuActionsRecurGroup2.Visible = False
        '
        'mnuActionsRecurGroup2NextDay
        '
        Me.mnuActionsRecurGroup2NextDay.Name = "mnuActionsRecurGroup2NextDay"
        Me.mnuActionsRecurGroup2NextDay.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroup2NextDay.Text = "Next Day"
        '
        'mnuActionsRecurGroup2TwoDays
        '
        Me.mnuActionsRecurGroup2TwoDays.Name = "mnuActionsRecurGroup2TwoDays"
        Me.mnuActionsRecurGroup2TwoDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroup2TwoDays.Text = "Two Days"
        '
        'mnuActionsRecurGroup2ThreeDays
        '
        Me.mnuActionsRecurGroup2ThreeDays.Name = "mnuActionsRecurGroup2ThreeDays"
        Me.mnuActionsRecurGroup2ThreeDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroup2ThreeDays.Text = "Three Days"
        '
        'mnuActionsRecurGroup2FourDays
        '
        Me.mnuActionsRecurGroup2FourDays.Name = "mnuActionsRecurGroup2FourDays"
        Me.mnuActionsRecurGroup2FourDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroup2FourDays.Text = "Four Days"
        '
        'mnuActionsRecurGroup2FiveDays
        '
        Me.mnuActionsRecurGroup2FiveDays.Name = "mnuActionsRecurGroup2FiveDays"
        Me.mnuActionsRecurGroup2FiveDays.Size = New System.Drawing.Size(129, 22)
        Me.mnuActionsRecurGroup2FiveDays.Text = "Five Days"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableSummaryToolStripMenuItem, Me.DiableSumMenuItem12, Me.ToolStripMenuItem8, Me.ExpandAllifGroupedToolStripMenuItem, Me.CollapseAllifGroupedToolStripMenuItem, Me.ToolStripMenuItem4, Me.HideDisplayColumnsToolStripMenuItem, Me.ToolStripMenuItem6, Me.SelectAllRowsToolStripMenuItem1, Me.UnselectAllRowsToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(44, 20)
        Me.ToolStripMenuItem2.Text = "View"
        '
        'EnableSummaryToolStripMenuItem
        '
        Me.EnableSummaryToolStripMenuItem.Name = "EnableSummaryToolStripMenuItem"
        Me.EnableSummaryToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.EnableSummaryToolStripMenuItem.Text = "Enable Summary"
        '
        'DiableSumMenuItem12
        '
        Me.DiableSumMenuItem12.Name = "DiableSumMenuItem12"
        Me.DiableSumMenuItem12.Size = New System.Drawing.Size(198, 22)
        Me.DiableSumMenuItem12.Text = "Disable Summary"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(198, 22)
        Me.ToolStripMenuItem8.Text = "-----------"
        '
        'ExpandAllifGroupedToolStripMenuItem
        '
        Me.ExpandAllifGroupedToolStripMenuItem.Name = "ExpandAllifGroupedToolStripMenuItem"
        Me.ExpandAllifGroupedToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ExpandAllifGroupedToolStripMenuItem.Text = "Expand All (if grouped)"
        '
        'CollapseAllifGroupedToolStripMenuItem
        '
        Me.CollapseAllifGroupedToolStripMenuItem.Name = "CollapseAllifGroupedToolStripMenuItem"
        Me.CollapseAllifGroupedToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.CollapseAllifGroupedToolStripMenuItem.Text = "Collapse All (if grouped)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(198, 22)
        Me.ToolStripMenuItem4.Text = "-----------"
        '
        'HideDisplayColumnsToolStripMenuItem
        '
        Me.HideDisplayColumnsToolStripMenuItem.Name = "HideDisplayColumnsToolStripMenuItem"
        Me.HideDisplayColumnsToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.HideDisplayColumnsToolStripMenuItem.Text = "Hide/Display Columns"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(198, 22)
        Me.ToolStripMenuItem6.Text = "-----------"
        '
        'SelectAllRowsToolStripMenuItem1
        '
        Me.SelectAllRowsToolStripMenuItem1.Name = "SelectAllRowsToolStripMenuItem1"
        Me.SelectAllRowsToolStripMenuItem1.Size = New System.Drawing.Size(198, 22)
        Me.SelectAllRowsToolStripMenuItem1.Text = "Select All Rows"
        '
        'UnselectAllRowsToolStripMenuItem
        '
        Me.UnselectAllRowsToolStripMenuItem.Name = "UnselectAllRowsToolStripMenuItem"
        Me.UnselectAllRowsToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.UnselectAllRowsToolStripMenuItem.Text = "Unselect All Rows"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveUserReportToolStripMenuItem, Me.LoadUserReportToolStripMenuItem, Me.ManageUserReportsToolStripMenuItem})
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(84, 20)
        Me.ToolStripMenuItem7.Text = "User Layouts"
        '
        'SaveUserReportToolStripMenuItem
        '
        Me.SaveUserReportToolStripMenuItem.Name = "SaveUserReportToolStripMenuItem"
        Me.SaveUserReportToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.SaveUserReportToolStripMenuItem.Text = "Save User Layout"
        '
        'LoadUserReportToolStripMenuItem
        '
        Me.LoadUserReportToolStripMenuItem.Name = "LoadUserReportToolStripMenuItem"
        Me.LoadUserReportToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.LoadUserReportToolStripMenuItem.Text = "Load User Layout"
        '
        'ManageUserReportsToolStripMenuItem
        '
        Me.ManageUserReportsToolStripMenuItem.Name = "ManageUserReportsToolStripMenuItem"
        Me.ManageUserReportsToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ManageUserReportsToolStripMenuItem.Text = "Manage User Layout"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcelExportToolStripMenuItem, Me.ExcelCopyToolStripMenuItem, Me.ToolStripMenuItem9, Me.CSVExportAllRecordsToolStripMenuItem, Me.CSVExportSelectedRecordsToolStripMenuItem, Me.ToolStripMenuItem10, Me.OpenExcelToolStripMenuItem, Me.ToolStripMenuItem11, Me.DataDumpAllRecordsToolStripMenuItem, Me.ExcelAddInToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'ExcelExportToolStripMenuItem
        '
        Me.ExcelExportToolStripMenuItem.Name = "ExcelExportToolStripMenuItem"
        Me.ExcelExportToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.ExcelExportToolStripMenuItem.Text = "Excel Export - All Records"
        '
        'ExcelCopyToolStripMenuItem
        '
        Me.ExcelCopyToolStripMenuItem.Name = "ExcelCopyToolStripMenuItem"
        Me.ExcelCopyToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.ExcelCopyToolStripMenuItem.Text = "Excel 'Copy' - Selected Records (same as Edit>Copy)"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(337, 22)
        Me.ToolStripMenuItem9.Text = "-----------"
        '
        'CSVExportAllRecordsToolStripMenuItem
        '
        Me.CSVExportAllRecordsToolStripMenuItem.Name = "CSVExportAllRecordsToolStripMenuItem"
        Me.CSVExportAllRecordsToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.CSVExportAllRecordsToolStripMenuItem.Text = "CSV Export - All Records"
        '
        'CSVExportSelectedRecordsToolStripMenuItem
        '
        Me.CSVExportSelectedRecordsToolStripMenuItem.Name = "CSVExportSelectedRecordsToolStripMenuItem"
        Me.CSVExportSelectedRecordsToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.CSVExportSelectedRecordsToolStripMenuItem.Text = "CSV Export - Selected Records"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(337, 22)
        Me.ToolStripMenuItem10.Text = "-----------"
        '
        'OpenExcelToolStripMenuItem
        '
        Me.OpenExcelToolStripMenuItem.Checked = True
        Me.OpenExcelToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OpenExcelToolStripMenuItem.Name = "OpenExcelToolStripMenuItem"
        Me.OpenExcelToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.OpenExcelToolStripMenuItem.Text = "Open Excel When exporting to Excel or CSV"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(337, 22)
        Me.ToolStripMenuItem11.Text = "-----------"
        Me.ToolStripMenuItem11.Visible = False
        '
        'DataDumpAllRecordsToolStripMenuItem
        '
        Me.DataDumpAllRecordsToolStripMenuItem.Name = "DataDumpAllRecordsToolStripMenuItem"
        Me.DataDumpAllRecordsToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.DataDumpAllRecordsToolStripMenuItem.Text = "Data Dump - All Records, All Columns (.TXT) "
        Me.DataDumpAllRecordsToolStripMenuItem.Visible = False
        '
        'ExcelAddInToolStripMenuItem
        '
        Me.ExcelAddInToolStripMenuItem.Name = "ExcelAddInToolStripMenuItem"
        Me.ExcelAddInToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.ExcelAddInToolStripMenuItem.Text = "Excel Add-In"
        Me.ExcelAddInToolStripMenuItem.Visible = False
        '
        'ADDToolStripMenuItem
        '
        Me.ADDToolStripMenuItem.Name = "ADDToolStripMenuItem"
        Me.ADDToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.ADDToolStripMenuItem.Text = "Add"
        Me.ADDToolStripMenuItem.Visible = False
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(151, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.EditToolStripMenuItem.Text = "Edit Record"
        Me.EditToolStripMenuItem.Visible = False
        '
        'DtpToolStripMenuItem
        '
        Me.DtpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangeCurrentPeriodToolStripMenuItem2})
        Me.DtpToolStripMenuItem.Name = "DtpToolStripMenuItem"
        Me.DtpToolStripMenuItem.Size = New System.Drawing.Size(12, 20)
        '
        'ChangeCurrentPeriodToolStripMenuItem2
        '
        Me.ChangeCurrentPeriodToolStripMenuItem2.Name = "ChangeCurrentPeriodToolStripMenuItem2"
        Me.ChangeCurrentPeriodToolStripMenuItem2.Size = New System.Drawing.Size(192, 22)
        Me.ChangeCurrentPeriodToolStripMenuItem2.Text = "Change Current Period"
        '
        'mnuPrenotesToolStripMenuItem
        '
        Me.mnuPrenotesToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(151, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuPrenotesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDebitPreNoteToolStripMenuItem, Me.mnuCreditPreNoteToolStripMenuItem})
        Me.mnuPrenotesToolStripMenuItem.Name = "mnuPrenotesToolStripMenuItem"
        Me.mnuPrenotesToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.mnuPrenotesToolStripMenuItem.Text = "Pre-notes"
        Me.mnuPrenotesToolStripMenuItem.Visible = False
        '
        'mnuDebitPreNoteToolStripMenuItem
        '
        Me.mnuDebitPreNoteToolStripMenuItem.Name = "mnuDebitPreNoteToolStripMenuItem"
        Me.mnuDebitPreNoteToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.mnuDebitPreNoteToolStripMenuItem.Text = "Debit Pre-Note (ie. Customers)"
        '
        'mnuCreditPreNoteToolStripMenuItem
        '
        Me.mnuCreditPreNoteToolStripMenuItem.Name = "mnuCreditPreNoteToolStripMenuItem"
        Me.mnuCreditPreNoteToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.mnuCreditPreNoteToolStripMenuItem.Text = "Credit Pre-Note (ie. Vendors and Employees)"
        '
        'mnuRecurringToolStripMenuItem
        '
        Me.mnuRecurringToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(151, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuRecurringToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecurringPaymentGroup1ToolStripMenuItem, Me.mnuRecurringPaymentGroup2ToolStripMenuItem})
        Me.mnuRecurringToolStripMenuItem.Name = "mnuRecurringToolStripMenuItem"
        Me.mnuRecurringToolStripMenuItem.Size = New System.Drawing.Size(143, 20)
        Me.mnuRecurringToolStripMenuItem.Text = "Create Recurring Entries"
        Me.mnuRecurringToolStripMenuItem.Visible = False
        '
        'mnuRecurringPaymentGroup1ToolStripMenuItem
        '
        Me.mnuRecurringPaymentGroup1ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecurGroup1NextDayToolStripMenuItem, Me.mnuRecurGroup1TwoDaysToolStripMenuItem, Me.mnuRecurGroup1ThreeDaysToolStripMenuItem, Me.mngRecurGroup1FourDaysToolStripMenuItem, Me.mnuRecurGroup1FiveDaysToolStripMenuItem})
        Me.mnuRecurringPaymentGroup1ToolStripMenuItem.Name = "mnuRecurringPaymentGroup1ToolStripMenuItem"
        Me.mnuRecurringPaymentGroup1ToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.mnuRecurringPaymentGroup1ToolStripMenuItem.Text = "Recurring payment (Group 1)"
        '
        'mnuRecurGroup1NextDayToolStripMenuItem
        '
        Me.mnuRecurGroup1NextDayToolStripMenuItem.Name = "mnuRecurGroup1NextDayToolStripMenuItem"
        Me.mnuRecurGroup1NextDayToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup1NextDayToolStripMenuItem.Text = "Next Day"
        '
        'mnuRecurGroup1TwoDaysToolStripMenuItem
        '
        Me.mnuRecurGroup1TwoDaysToolStripMenuItem.Name = "mnuRecurGroup1TwoDaysToolStripMenuItem"
        Me.mnuRecurGroup1TwoDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup1TwoDaysToolStripMenuItem.Text = "Two Days"
        '
        'mnuRecurGroup1ThreeDaysToolStripMenuItem
        '
        Me.mnuRecurGroup1ThreeDaysToolStripMenuItem.Name = "mnuRecurGroup1ThreeDaysToolStripMenuItem"
        Me.mnuRecurGroup1ThreeDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup1ThreeDaysToolStripMenuItem.Text = "Three Days"
        '
        'mngRecurGroup1FourDaysToolStripMenuItem
        '
        Me.mngRecurGroup1FourDaysToolStripMenuItem.Name = "mngRecurGroup1FourDaysToolStripMenuItem"
        Me.mngRecurGroup1FourDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mngRecurGroup1FourDaysToolStripMenuItem.Text = "Four Days"
        '
        'mnuRecurGroup1FiveDaysToolStripMenuItem
        '
        Me.mnuRecurGroup1FiveDaysToolStripMenuItem.Name = "mnuRecurGroup1FiveDaysToolStripMenuItem"
        Me.mnuRecurGroup1FiveDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup1FiveDaysToolStripMenuItem.Text = "Five Days"
        '
        'mnuRecurringPaymentGroup2ToolStripMenuItem
        '
        Me.mnuRecurringPaymentGroup2ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecurGroup2NextDayToolStripMenuItem, Me.mnuRecurGroup2TwoDaysToolStripMenuItem, Me.mnuRecurGroup2ThreeDaysToolStripMenuItem, Me.mnuRecurGroup2FourDaysToolStripMenuItem, Me.mnuRecurGroup2FiveDaysToolStripMenuItem})
        Me.mnuRecurringPaymentGroup2ToolStripMenuItem.Name = "mnuRecurringPaymentGroup2ToolStripMenuItem"
        Me.mnuRecurringPaymentGroup2ToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.mnuRecurringPaymentGroup2ToolStripMenuItem.Text = "Recurring payment (Group 2)"
        '
        'mnuRecurGroup2NextDayToolStripMenuItem
        '
        Me.mnuRecurGroup2NextDayToolStripMenuItem.Name = "mnuRecurGroup2NextDayToolStripMenuItem"
        Me.mnuRecurGroup2NextDayToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup2NextDayToolStripMenuItem.Text = "Next Day"
        '
        'mnuRecurGroup2TwoDaysToolStripMenuItem
        '
        Me.mnuRecurGroup2TwoDaysToolStripMenuItem.Name = "mnuRecurGroup2TwoDaysToolStripMenuItem"
        Me.mnuRecurGroup2TwoDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup2TwoDaysToolStripMenuItem.Text = "Two Days"
        '
        'mnuRecurGroup2ThreeDaysToolStripMenuItem
        '
        Me.mnuRecurGroup2ThreeDaysToolStripMenuItem.Name = "mnuRecurGroup2ThreeDaysToolStripMenuItem"
        Me.mnuRecurGroup2ThreeDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup2ThreeDaysToolStripMenuItem.Text = "Three Days"
        '
        'mnuRecurGroup2FourDaysToolStripMenuItem
        '
        Me.mnuRecurGroup2FourDaysToolStripMenuItem.Name = "mnuRecurGroup2FourDaysToolStripMenuItem"
        Me.mnuRecurGroup2FourDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup2FourDaysToolStripMenuItem.Text = "Four Days"
        '
        'mnuRecurGroup2FiveDaysToolStripMenuItem
        '
        Me.mnuRecurGroup2FiveDaysToolStripMenuItem.Name = "mnuRecurGroup2FiveDaysToolStripMenuItem"
        Me.mnuRecurGroup2FiveDaysToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.mnuRecurGroup2FiveDaysToolStripMenuItem.Text = "Five Days"
        '
        'mnuReversalsToolStripMenuItem
        '
        Me.mnuReversalsToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(151, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuReversalsToolStripMenuItem.Name = "mnuReversalsToolStripMenuItem"
        Me.mnuReversalsToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.mnuReversalsToolStripMenuItem.Text = "Reversals"
        Me.mnuReversalsToolStripMenuItem.Visible = False
        '
        'mnuQuickPayTransactions
        '
        Me.mnuQuickPayTransactions.BackColor = System.Drawing.Color.FromArgb(CType(CType(151, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuQuickPayTransactions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNextDayQuickPay, Me.mnuTwoDaysQuickPay, Me.mnuThreeDaysQuickPay, Me.mnuFourDaysQuickPay, Me.mnuFiveDaysQuickPay})
        Me.mnuQuickPayTransactions.Name = "mnuQuickPayTransactions"
        Me.mnuQuickPayTransactions.Size = New System.Drawing.Size(142, 20)
        Me.mnuQuickPayTransactions.Text = "Create Quick Pay Entries"
        Me.mnuQuickPayTransactions.Visible = False
        '
        'mnuNextDayQuickPay
        '
        Me.mnuNextDayQuickPay.Name = "mnuNextDayQuickPay"
        Me.mnuNextDayQuickPay.Size = New System.Drawing.Size(129, 22)
        Me.mnuNextDayQuickPay.Text = "Next Day"
        '
        'mnuTwoDaysQuickPay
        '
        Me.mnuTwoDaysQuickPay.Name = "mnuTwoDaysQuickPay"
        Me.mnuTwoDaysQuickPay.Size = New System.Drawing.Size(129, 22)
        Me.mnuTwoDaysQuickPay.Text = "Two Days"
        '
        'mnuThreeDaysQuickPay
        '
        Me.mnuThreeDaysQuickPay.Name = "mnuThreeDaysQuickPay"
        Me.mnuThreeDaysQuickPay.Size = New System.Drawing.Size(129, 22)
        Me.mnuThreeDaysQuickPay.Text = "Three Days"
        '
        'mnuFourDaysQuickPay
        '
        Me.mnuFourDaysQuickPay.Name = "mnuFourDaysQuickPay"
        Me.mnuFourDaysQuickPay.Size = New System.Drawing.Size(129, 22)
        Me.mnuFourDaysQuickPay.Text = "Four Days"
        '
        'mnuFiveDaysQuickPay
        '
        Me.mnuFiveDaysQuickPay.Name = "mnuFiveDaysQuickPay"
        Me.mnuFiveDaysQuickPay.Size = New System.Drawing.Size(129, 22)
        Me.mnuFiveDaysQuickPay.Text = "Five Days"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.UltraGrid1)
        Me.SplitContainer3.Panel1MinSize = 0
        Me.SplitContainer3.Size = New System.Drawing.Size(677, 382)
        Me.SplitContainer3.SplitterDistance = 264
        Me.SplitContainer3.TabIndex = 0
        '
        'UltraGrid1
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid1.DisplayLayout.Appearance = Appearance1
        Me.UltraGrid1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance9.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.GroupByBox.Appearance = Appearance9
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance10
        Me.UltraGrid1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance11.BackColor2 = System.Drawing.SystemColors.Control
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.PromptAppearance = Appearance11
        Me.UltraGrid1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid1.DisplayLayout.Override.ActiveCellAppearance = Appearance12
        Appearance13.BackColor = System.Drawing.SystemColors.Highlight
        Appearance13.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance = Appearance13
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.CardAreaAppearance = Appearance14
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Appearance15.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid1.DisplayLayout.Override.CellAppearance = Appearance15
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid1.DisplayLayout.Override.CellPadding = 0
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.GroupByRowAppearance = Appearance4
        Appearance5.TextHAlignAsString = "Left"
        Me.UltraGrid1.DisplayLayout.Override.HeaderAppearance = Appearance5
        Me.UltraGrid1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid1.DisplayLayout.Override.RowAppearance = Appearance8
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance2
        Me.UltraGrid1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGrid1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGrid1.Name = "UltraGrid1"
        Me.UltraGrid1.Size = New System.Drawing.Size(677, 264)
        Me.UltraGrid1.TabIndex = 0
        Me.UltraGrid1.Text = "UltraGrid1"
        '
        'UltraGridPrintDocument1
        '
        Me.UltraGridPrintDocument1.SettingsKey = "InteropUserControl.UltraGridPrintDocument1"
        '
        'UltraPrintPreviewDialog1
        '
        Me.UltraPrintPreviewDialog1.Name = "UltraPrintPreviewDialog1"
        '
        'InteropUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "InteropUserControl"
        Me.Size = New System.Drawing.Size(706, 458)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.UltraDateTimeEditorTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDateTimeEditorFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
