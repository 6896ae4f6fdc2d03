Partial Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailMarkUnmarkNet))
        Dim Appearance250 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance319 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance323 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance324 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance325 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance326 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance327 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance328 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance329 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmdCreate = New Infragistics.Win.Misc.UltraButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnMarkAll = New System.Windows.Forms.ToolStripButton()
        Me.btnUnmarkAll = New System.Windows.Forms.ToolStripButton()
        Me.btnMarkSend = New System.Windows.Forms.ToolStripButton()
        Me.btnMarkHold = New System.Windows.Forms.ToolStripButton()
        Me.btnMarkNever = New System.Windows.Forms.ToolStripButton()
        Me.btnShowNever = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cmdMarkUnmarkExcel = New System.Windows.Forms.ToolStripButton()
        Me.UltraGrid1 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.cmdShowRecords = New Infragistics.Win.Misc.UltraButton()
        Me.dtpRSEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dtpRSStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnReSendSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendClearAll = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkSend = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkHold = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendMarkNever = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.btnReSendRefresh = New System.Windows.Forms.ToolStripButton()
        Me.cmdResendExcel = New System.Windows.Forms.ToolStripButton()
        Me.ugReSend = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.cmdShowNever = New Infragistics.Win.Misc.UltraButton()
        Me.dtpShowNeverEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.dtpShowNeverStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.btnNeverSendSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.btnNeverSendClearAll = New System.Windows.Forms.ToolStripButton()
        Me.btnNeverSendMarkSend = New System.Windows.Forms.ToolStripButton()
        Me.btnNeverSendMarkHold = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.cmdNeverExcel = New System.Windows.Forms.ToolStripButton()
        Me.ugNeverSend = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraGridFilterUIProvider1 = New Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider(Me.components)
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dtpRSEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpRSStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.ugReSend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.dtpShowNeverEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpShowNeverStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.ugNeverSend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.SplitContainer1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 28)
        Me.UltraTabPageControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(1256, 775)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdCreate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1256, 775)
        Me.SplitContainer1.SplitterDistance = 115
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 2
        '
        'cmdCreate
        '
        Me.cmdCreate.Location = New System.Drawing.Point(960, 26)
        Me.cmdCreate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(232, 57)
        Me.cmdCreate.TabIndex = 1
        Me.cmdCreate.Text = "Create emails into Outlook"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1192, 82)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.UltraGrid1)
        Me.SplitContainer2.Size = New System.Drawing.Size(1256, 654)
        Me.SplitContainer2.SplitterDistance = 38
        Me.SplitContainer2.SplitterWidth = 6
        Me.SplitContainer2.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMarkAll, Me.btnUnmarkAll, Me.btnMarkSend, Me.btnMarkHold, Me.btnMarkNever, Me.btnShowNever, Me.btnRefresh, Me.cmdMarkUnmarkExcel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1256, 32)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnMarkAll
        '
        Me.btnMarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMarkAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnMarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkAll.Name = "btnMarkAll"
        Me.btnMarkAll.Size = New System.Drawing.Size(23, 29)
        Me.btnMarkAll.Text = "Select All"
        '
        'btnUnmarkAll
        '
        Me.btnUnmarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnmarkAll.Image = My.Resources.Resources.Table
        Me.btnUnmarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnmarkAll.Name = "btnUnmarkAll"
        Me.btnUnmarkAll.Size = New System.Drawing.Size(23, 29)
        Me.btnUnmarkAll.Text = "Unselect All"
        '
        'btnMarkSend
        '
        Me.btnMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkSend.Name = "btnMarkSend"
        Me.btnMarkSend.Size = New System.Drawing.Size(117, 29)
        Me.btnMarkSend.Text = "Mark Send"
        '
        'btnMarkHold
        '
        Me.btnMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkHold.Name = "btnMarkHold"
        Me.btnMarkHold.Size = New System.Drawing.Size(116, 29)
        Me.btnMarkHold.Text = "Mark Hold"
        '
        'btnMarkNever
        '
        Me.btnMarkNever.Image = My.Resources.Resources.Delete_Dec
        Me.btnMarkNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkNever.Name = "btnMarkNever"
        Me.btnMarkNever.Size = New System.Drawing.Size(123, 29)
        Me.btnMarkNever.Text = "Mark Never"
        '
        'btnShowNever
        '
        Me.btnShowNever.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnShowNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowNever.Name = "btnShowNever"
        Me.btnShowNever.Size = New System.Drawing.Size(156, 29)
        Me.btnShowNever.Text = "Show Never Send"
        Me.btnShowNever.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Image = My.Resources.Resources.Connect
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(160, 29)
        Me.btnRefresh.Text = "Refresh Records"
        '
        'cmdMarkUnmarkExcel
        '
        Me.cmdMarkUnmarkExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdMarkUnmarkExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMarkUnmarkExcel.Name = "cmdMarkUnmarkExcel"
        Me.cmdMarkUnmarkExcel.Size = New System.Drawing.Size(148, 29)
        Me.cmdMarkUnmarkExcel.Text = "Export to Excel"
        '
        'UltraGrid1
        '
        Appearance250.BackColor = System.Drawing.SystemColors.Window
        Appearance250.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid1.DisplayLayout.Appearance = Appearance250
        Me.UltraGrid1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance319.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance319.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance319.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance319.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.GroupByBox.Appearance = Appearance319
        Appearance323.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance323
        Me.UltraGrid1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance324.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance324.BackColor2 = System.Drawing.SystemColors.Control
        Appearance324.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance324.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.PromptAppearance = Appearance324
        Me.UltraGrid1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance325.BackColor = System.Drawing.SystemColors.Window
        Appearance325.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid1.DisplayLayout.Override.ActiveCellAppearance = Appearance325
        Appearance326.BackColor = System.Drawing.SystemColors.Highlight
        Appearance326.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance = Appearance326
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance327.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.CardAreaAppearance = Appearance327
        Appearance328.BorderColor = System.Drawing.Color.Silver
        Appearance328.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid1.DisplayLayout.Override.CellAppearance = Appearance328
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid1.DisplayLayout.Override.CellPadding = 0
        Appearance329.BackColor = System.Drawing.SystemColors.Control
        Appearance329.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance329.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance329.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance329.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.GroupByRowAppearance = Appearance329
        Appearance13.TextHAlignAsString = "Left"
        Me.UltraGrid1.DisplayLayout.Override.HeaderAppearance = Appearance13
        Me.UltraGrid1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance14.BackColor = System.Drawing.SystemColors.Window
        Appearance14.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid1.DisplayLayout.Override.RowAppearance = Appearance14
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance15
        Me.UltraGrid1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGrid1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGrid1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraGrid1.Name = "UltraGrid1"
        Me.UltraGrid1.Size = New System.Drawing.Size(1256, 610)
        Me.UltraGrid1.TabIndex = 1
        Me.UltraGrid1.Text = "UltraGrid1"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.SplitContainer3)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(1256, 775)
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.cmdShowRecords)
        Me.SplitContainer3.Panel1.Controls.Add(Me.dtpRSEnd)
        Me.SplitContainer3.Panel1.Controls.Add(Me.dtpRSStart)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(1256, 775)
        Me.SplitContainer3.SplitterDistance = 216
        Me.SplitContainer3.SplitterWidth = 6
        Me.SplitContainer3.TabIndex = 0
        '
        'cmdShowRecords
        '
        Me.cmdShowRecords.Location = New System.Drawing.Point(748, 114)
        Me.cmdShowRecords.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdShowRecords.Name = "cmdShowRecords"
        Me.cmdShowRecords.Size = New System.Drawing.Size(195, 35)
        Me.cmdShowRecords.TabIndex = 6
        Me.cmdShowRecords.Text = "Show Records"
        '
        'dtpRSEnd
        '
        Me.dtpRSEnd.Location = New System.Drawing.Point(496, 117)
        Me.dtpRSEnd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dtpRSEnd.Name = "dtpRSEnd"
        Me.dtpRSEnd.Size = New System.Drawing.Size(147, 28)
        Me.dtpRSEnd.TabIndex = 5
        '
        'dtpRSStart
        '
        Me.dtpRSStart.Location = New System.Drawing.Point(150, 117)
        Me.dtpRSStart.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dtpRSStart.Name = "dtpRSStart"
        Me.dtpRSStart.Size = New System.Drawing.Size(147, 28)
        Me.dtpRSStart.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(387, 123)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 20)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "End Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 123)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Start Date"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 20)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1192, 82)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.ugReSend)
        Me.SplitContainer4.Size = New System.Drawing.Size(1256, 553)
        Me.SplitContainer4.SplitterDistance = 43
        Me.SplitContainer4.SplitterWidth = 6
        Me.SplitContainer4.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnReSendSelectAll, Me.btnReSendClearAll, Me.btnReSendMarkSend, Me.btnReSendMarkHold, Me.btnReSendMarkNever, Me.ToolStripButton6, Me.btnReSendRefresh, Me.cmdResendExcel})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip2.Size = New System.Drawing.Size(1256, 32)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnReSendSelectAll
        '
        Me.btnReSendSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendSelectAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnReSendSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendSelectAll.Name = "btnReSendSelectAll"
        Me.btnReSendSelectAll.Size = New System.Drawing.Size(23, 29)
        Me.btnReSendSelectAll.Text = "Select All"
        '
        'btnReSendClearAll
        '
        Me.btnReSendClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendClearAll.Image = My.Resources.Resources.Table
        Me.btnReSendClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendClearAll.Name = "btnReSendClearAll"
        Me.btnReSendClearAll.Size = New System.Drawing.Size(23, 29)
        Me.btnReSendClearAll.Text = "Unselect All"
        '
        'btnReSendMarkSend
        '
        Me.btnReSendMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnReSendMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkSend.Name = "btnReSendMarkSend"
        Me.btnReSendMarkSend.Size = New System.Drawing.Size(169, 29)
        Me.btnReSendMarkSend.Text = "Mark To Re-Send"
        '
        'btnReSendMarkHold
        '
        Me.btnReSendMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnReSendMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkHold.Name = "btnReSendMarkHold"
        Me.btnReSendMarkHold.Size = New System.Drawing.Size(116, 29)
        Me.btnReSendMarkHold.Text = "Mark Hold"
        Me.btnReSendMarkHold.Visible = False
        '
        'btnReSendMarkNever
        '
        Me.btnReSendMarkNever.Image = My.Resources.Resources.Delete_Dec
        Me.btnReSendMarkNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkNever.Name = "btnReSendMarkNever"
        Me.btnReSendMarkNever.Size = New System.Drawing.Size(123, 29)
        Me.btnReSendMarkNever.Text = "Mark Never"
        Me.btnReSendMarkNever.Visible = False
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(156, 29)
        Me.ToolStripButton6.Text = "Show Never Send"
        Me.ToolStripButton6.Visible = False
        '
        'btnReSendRefresh
        '
        Me.btnReSendRefresh.Image = My.Resources.Resources.Connect
        Me.btnReSendRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendRefresh.Name = "btnReSendRefresh"
        Me.btnReSendRefresh.Size = New System.Drawing.Size(160, 29)
        Me.btnReSendRefresh.Text = "Refresh Records"
        '
        'cmdResendExcel
        '
        Me.cmdResendExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdResendExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdResendExcel.Name = "cmdResendExcel"
        Me.cmdResendExcel.Size = New System.Drawing.Size(148, 29)
        Me.cmdResendExcel.Text = "Export to Excel"
        '
        'ugReSend
        '
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Appearance30.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugReSend.DisplayLayout.Appearance = Appearance30
        Me.ugReSend.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugReSend.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.ugReSend.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance21.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugReSend.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance21
        Me.ugReSend.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance22.BackColor2 = System.Drawing.SystemColors.Control
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugReSend.DisplayLayout.GroupByBox.PromptAppearance = Appearance22
        Me.ugReSend.DisplayLayout.MaxColScrollRegions = 1
        Me.ugReSend.DisplayLayout.MaxRowScrollRegions = 1
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugReSend.DisplayLayout.Override.ActiveCellAppearance = Appearance23
        Appearance24.BackColor = System.Drawing.SystemColors.Highlight
        Appearance24.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugReSend.DisplayLayout.Override.ActiveRowAppearance = Appearance24
        Me.ugReSend.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugReSend.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Me.ugReSend.DisplayLayout.Override.CardAreaAppearance = Appearance25
        Appearance26.BorderColor = System.Drawing.Color.Silver
        Appearance26.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugReSend.DisplayLayout.Override.CellAppearance = Appearance26
        Me.ugReSend.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugReSend.DisplayLayout.Override.CellPadding = 0
        Appearance27.BackColor = System.Drawing.SystemColors.Control
        Appearance27.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance27.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance27.BorderColor = System.Drawing.SystemColors.Window
        Me.ugReSend.DisplayLayout.Override.GroupByRowAppearance = Appearance27
        Appearance28.TextHAlignAsString = "Left"
        Me.ugReSend.DisplayLayout.Override.HeaderAppearance = Appearance28
        Me.ugReSend.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugReSend.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.BorderColor = System.Drawing.Color.Silver
        Me.ugReSend.DisplayLayout.Override.RowAppearance = Appearance29
        Me.ugReSend.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugReSend.DisplayLayout.Override.TemplateAddRowAppearance = Appearance18
        Me.ugReSend.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugReSend.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugReSend.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugReSend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugReSend.Location = New System.Drawing.Point(0, 0)
        Me.ugReSend.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ugReSend.Name = "ugReSend"
        Me.ugReSend.Size = New System.Drawing.Size(1256, 504)
        Me.ugReSend.TabIndex = 0
        Me.ugReSend.Text = "UltraGrid2"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.SplitContainer5)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(1256, 775)
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.cmdShowNever)
        Me.SplitContainer5.Panel1.Controls.Add(Me.dtpShowNeverEnd)
        Me.SplitContainer5.Panel1.Controls.Add(Me.dtpShowNeverStart)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label7)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer5.Size = New System.Drawing.Size(1256, 775)
        Me.SplitContainer5.SplitterDistance = 216
        Me.SplitContainer5.SplitterWidth = 6
        Me.SplitContainer5.TabIndex = 0
        '
        'cmdShowNever
        '
        Me.cmdShowNever.Location = New System.Drawing.Point(748, 114)
        Me.cmdShowNever.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdShowNever.Name = "cmdShowNever"
        Me.cmdShowNever.Size = New System.Drawing.Size(195, 35)
        Me.cmdShowNever.TabIndex = 12
        Me.cmdShowNever.Text = "Show Records"
        '
        'dtpShowNeverEnd
        '
        Me.dtpShowNeverEnd.Location = New System.Drawing.Point(496, 117)
        Me.dtpShowNeverEnd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dtpShowNeverEnd.Name = "dtpShowNeverEnd"
        Me.dtpShowNeverEnd.Size = New System.Drawing.Size(147, 28)
        Me.dtpShowNeverEnd.TabIndex = 11
        '
        'dtpShowNeverStart
        '
        Me.dtpShowNeverStart.Location = New System.Drawing.Point(150, 117)
        Me.dtpShowNeverStart.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dtpShowNeverStart.Name = "dtpShowNeverStart"
        Me.dtpShowNeverStart.Size = New System.Drawing.Size(147, 28)
        Me.dtpShowNeverStart.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(375, 123)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "End Date"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 123)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 20)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Start Date"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 20)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(1192, 82)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.ToolStrip3)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.ugNeverSend)
        Me.SplitContainer6.Size = New System.Drawing.Size(1256, 553)
        Me.SplitContainer6.SplitterDistance = 43
        Me.SplitContainer6.SplitterWidth = 6
        Me.SplitContainer6.TabIndex = 0
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNeverSendSelectAll, Me.btnNeverSendClearAll, Me.btnNeverSendMarkSend, Me.btnNeverSendMarkHold, Me.ToolStripButton5, Me.ToolStripButton7, Me.ToolStripButton8, Me.cmdNeverExcel})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip3.Size = New System.Drawing.Size(1256, 32)
        Me.ToolStrip3.TabIndex = 3
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'btnNeverSendSelectAll
        '
        Me.btnNeverSendSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNeverSendSelectAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnNeverSendSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendSelectAll.Name = "btnNeverSendSelectAll"
        Me.btnNeverSendSelectAll.Size = New System.Drawing.Size(23, 29)
        Me.btnNeverSendSelectAll.Text = "Select All"
        '
        'btnNeverSendClearAll
        '
        Me.btnNeverSendClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNeverSendClearAll.Image = My.Resources.Resources.Table
        Me.btnNeverSendClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendClearAll.Name = "btnNeverSendClearAll"
        Me.btnNeverSendClearAll.Size = New System.Drawing.Size(23, 29)
        Me.btnNeverSendClearAll.Text = "Unselect All"
        '
        'btnNeverSendMarkSend
        '
        Me.btnNeverSendMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnNeverSendMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendMarkSend.Name = "btnNeverSendMarkSend"
        Me.btnNeverSendMarkSend.Size = New System.Drawing.Size(169, 29)
        Me.btnNeverSendMarkSend.Text = "Mark To Re-Send"
        '
        'btnNeverSendMarkHold
        '
        Me.btnNeverSendMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnNeverSendMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNeverSendMarkHold.Name = "btnNeverSendMarkHold"
        Me.btnNeverSendMarkHold.Size = New System.Drawing.Size(116, 29)
        Me.btnNeverSendMarkHold.Text = "Mark Hold"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = My.Resources.Resources.Delete_Dec
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(123, 29)
        Me.ToolStripButton5.Text = "Mark Never"
        Me.ToolStripButton5.Visible = False
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(156, 29)
        Me.ToolStripButton7.Text = "Show Never Send"
        Me.ToolStripButton7.Visible = False
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Image = My.Resources.Resources.Connect
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(160, 29)
        Me.ToolStripButton8.Text = "Refresh Records"
        '
        'cmdNeverExcel
        '
        Me.cmdNeverExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdNeverExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdNeverExcel.Name = "cmdNeverExcel"
        Me.cmdNeverExcel.Size = New System.Drawing.Size(148, 29)
        Me.cmdNeverExcel.Text = "Export to Excel"
        '
        'ugNeverSend
        '
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugNeverSend.DisplayLayout.Appearance = Appearance19
        Me.ugNeverSend.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugNeverSend.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.ugNeverSend.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugNeverSend.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.ugNeverSend.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugNeverSend.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.ugNeverSend.DisplayLayout.MaxColScrollRegions = 1
        Me.ugNeverSend.DisplayLayout.MaxRowScrollRegions = 1
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugNeverSend.DisplayLayout.Override.ActiveCellAppearance = Appearance4
        Appearance5.BackColor = System.Drawing.SystemColors.Highlight
        Appearance5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugNeverSend.DisplayLayout.Override.ActiveRowAppearance = Appearance5
        Me.ugNeverSend.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugNeverSend.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Me.ugNeverSend.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugNeverSend.DisplayLayout.Override.CellAppearance = Appearance7
        Me.ugNeverSend.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugNeverSend.DisplayLayout.Override.CellPadding = 0
        Appearance8.BackColor = System.Drawing.SystemColors.Control
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.ugNeverSend.DisplayLayout.Override.GroupByRowAppearance = Appearance8
        Appearance9.TextHAlignAsString = "Left"
        Me.ugNeverSend.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.ugNeverSend.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugNeverSend.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Me.ugNeverSend.DisplayLayout.Override.RowAppearance = Appearance10
        Me.ugNeverSend.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugNeverSend.DisplayLayout.Override.TemplateAddRowAppearance = Appearance11
        Me.ugNeverSend.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugNeverSend.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugNeverSend.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugNeverSend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugNeverSend.Location = New System.Drawing.Point(0, 0)
        Me.ugNeverSend.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ugNeverSend.Name = "ugNeverSend"
        Me.ugNeverSend.Size = New System.Drawing.Size(1256, 504)
        Me.ugNeverSend.TabIndex = 0
        Me.ugNeverSend.Text = "UltraGrid2"
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1256, 775)
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(1260, 806)
        Me.UltraTabControl1.TabIndex = 0
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Mark/Unmark"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Re-Send"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Show Never Send"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'frmEmailMarkUnmarkNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1260, 806)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailMarkUnmarkNet"
        Me.ShowIcon = False
        Me.Text = "Mark/Unmark Records for Email Notification"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dtpRSEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpRSStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.ugReSend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.dtpShowNeverEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpShowNeverStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.ugNeverSend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
