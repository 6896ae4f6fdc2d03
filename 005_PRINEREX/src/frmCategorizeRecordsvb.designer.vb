<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCategorizeRecordsvb
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCBank = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuAddBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelBank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllBankRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCGL = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuGL = New System.Windows.Forms.MenuStrip()
        Me.mnuAddGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllGLRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcelGL = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.chkRulesOnOff = New System.Windows.Forms.CheckBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.lblDisabled = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.ugCCBank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.ugCCGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuGL.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.ugCCBank)
        Me.UltraTabPageControl1.Controls.Add(Me.MenuStrip1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(983, 245)
        '
        'ugCCBank
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCBank.DisplayLayout.Appearance = Appearance1
        Me.ugCCBank.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBank.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.GroupByBox.Appearance = Appearance5
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance8
        Me.ugCCBank.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBank.DisplayLayout.GroupByBox.Hidden = True
        Appearance9.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance9.BackColor2 = System.Drawing.SystemColors.Control
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.PromptAppearance = Appearance9
        Me.ugCCBank.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCBank.DisplayLayout.MaxRowScrollRegions = 1
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCBank.DisplayLayout.Override.ActiveCellAppearance = Appearance10
        Appearance11.BackColor = System.Drawing.SystemColors.Highlight
        Appearance11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCBank.DisplayLayout.Override.ActiveRowAppearance = Appearance11
        Me.ugCCBank.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCBank.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.CardAreaAppearance = Appearance12
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Appearance13.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCBank.DisplayLayout.Override.CellAppearance = Appearance13
        Me.ugCCBank.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCBank.DisplayLayout.Override.CellPadding = 0
        Appearance16.BackColor = System.Drawing.SystemColors.Control
        Appearance16.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance16.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.GroupByRowAppearance = Appearance16
        Appearance2.TextHAlignAsString = "Left"
        Me.ugCCBank.DisplayLayout.Override.HeaderAppearance = Appearance2
        Me.ugCCBank.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCBank.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Me.ugCCBank.DisplayLayout.Override.RowAppearance = Appearance17
        Me.ugCCBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCBank.DisplayLayout.Override.TemplateAddRowAppearance = Appearance19
        Me.ugCCBank.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCBank.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCBank.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCBank.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCBank.Location = New System.Drawing.Point(0, 24)
        Me.ugCCBank.Name = "ugCCBank"
        Me.ugCCBank.Size = New System.Drawing.Size(983, 221)
        Me.ugCCBank.TabIndex = 1
        Me.ugCCBank.Text = "UltraGrid1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddBankRow, Me.mnuDeleteBankRow, Me.cmdExportToExcelBank, Me.mnuDeleteAllBankRows, Me.mnuBankSaveChanges})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(983, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuAddBankRow
        '
        Me.mnuAddBankRow.Name = "mnuAddBankRow"
        Me.mnuAddBankRow.Size = New System.Drawing.Size(105, 20)
        Me.mnuAddBankRow.Text = "Add a Bank Row"
        '
        'mnuDeleteBankRow
        '
        Me.mnuDeleteBankRow.Name = "mnuDeleteBankRow"
        Me.mnuDeleteBankRow.Size = New System.Drawing.Size(116, 20)
        Me.mnuDeleteBankRow.Text = "Delete a Bank Row"
        '
        'cmdExportToExcelBank
        '
        Me.cmdExportToExcelBank.Name = "cmdExportToExcelBank"
        Me.cmdExportToExcelBank.Size = New System.Drawing.Size(95, 20)
        Me.cmdExportToExcelBank.Text = "Export to Excel"
        '
        'mnuDeleteAllBankRows
        '
        Me.mnuDeleteAllBankRows.Name = "mnuDeleteAllBankRows"
        Me.mnuDeleteAllBankRows.Size = New System.Drawing.Size(129, 20)
        Me.mnuDeleteAllBankRows.Text = "Delete All Bank Rows"
        Me.mnuDeleteAllBankRows.Visible = False
        '
        'mnuBankSaveChanges
        '
        Me.mnuBankSaveChanges.Name = "mnuBankSaveChanges"
        Me.mnuBankSaveChanges.Size = New System.Drawing.Size(92, 20)
        Me.mnuBankSaveChanges.Text = "Save Changes"
        Me.mnuBankSaveChanges.Visible = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.ugCCGL)
        Me.UltraTabPageControl2.Controls.Add(Me.mnuGL)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(983, 245)
        '
        'ugCCGL
        '
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCGL.DisplayLayout.Appearance = Appearance3
        Me.ugCCGL.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGL.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.GroupByBox.Appearance = Appearance4
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance14
        Me.ugCCGL.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGL.DisplayLayout.GroupByBox.Hidden = True
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.PromptAppearance = Appearance6
        Me.ugCCGL.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCGL.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCGL.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCGL.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.ugCCGL.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCGL.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.CardAreaAppearance = Appearance15
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCGL.DisplayLayout.Override.CellAppearance = Appearance20
        Me.ugCCGL.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCGL.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.ugCCGL.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.ugCCGL.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCGL.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.ugCCGL.DisplayLayout.Override.RowAppearance = Appearance23
        Me.ugCCGL.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCGL.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.ugCCGL.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCGL.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCGL.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCGL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCGL.Location = New System.Drawing.Point(0, 24)
        Me.ugCCGL.Name = "ugCCGL"
        Me.ugCCGL.Size = New System.Drawing.Size(983, 221)
        Me.ugCCGL.TabIndex = 1
        Me.ugCCGL.Text = "UltraGrid1"
        '
        'mnuGL
        '
        Me.mnuGL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddGLRow, Me.mnuDeleteGLRow, Me.mnuDeleteAllGLRows, Me.mnuGLSaveChanges, Me.cmdExportToExcelGL})
        Me.mnuGL.Location = New System.Drawing.Point(0, 0)
        Me.mnuGL.Name = "mnuGL"
        Me.mnuGL.Size = New System.Drawing.Size(983, 24)
        Me.mnuGL.TabIndex = 0
        Me.mnuGL.Text = "MenuStrip2"
        '
        'mnuAddGLRow
        '
        Me.mnuAddGLRow.Name = "mnuAddGLRow"
        Me.mnuAddGLRow.Size = New System.Drawing.Size(93, 20)
        Me.mnuAddGLRow.Text = "Add a GL Row"
        '
        'mnuDeleteGLRow
        '
        Me.mnuDeleteGLRow.Name = "mnuDeleteGLRow"
        Me.mnuDeleteGLRow.Size = New System.Drawing.Size(104, 20)
        Me.mnuDeleteGLRow.Text = "Delete a GL Row"
        '
        'mnuDeleteAllGLRows
        '
        Me.mnuDeleteAllGLRows.Name = "mnuDeleteAllGLRows"
        Me.mnuDeleteAllGLRows.Size = New System.Drawing.Size(117, 20)
        Me.mnuDeleteAllGLRows.Text = "Delete All GL Rows"
        Me.mnuDeleteAllGLRows.Visible = False
        '
        'mnuGLSaveChanges
        '
        Me.mnuGLSaveChanges.Name = "mnuGLSaveChanges"
        Me.mnuGLSaveChanges.Size = New System.Drawing.Size(92, 20)
        Me.mnuGLSaveChanges.Text = "Save Changes"
        Me.mnuGLSaveChanges.Visible = False
        '
        'cmdExportToExcelGL
        '
        Me.cmdExportToExcelGL.Name = "cmdExportToExcelGL"
        Me.cmdExportToExcelGL.Size = New System.Drawing.Size(98, 20)
        Me.cmdExportToExcelGL.Text = "Export To Excel"
        '
        'lblInstructions
        '
        Me.lblInstructions.AutoSize = True
        Me.lblInstructions.Location = New System.Drawing.Point(264, 21)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(470, 13)
        Me.lblInstructions.TabIndex = 1
        Me.lblInstructions.Text = "This form enables you to set up rules which will classify records into groups for" & _
    " matching purposes. "
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Location = New System.Drawing.Point(19, 90)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(987, 271)
        Me.UltraTabControl1.TabIndex = 2
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Bank"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "G/L"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(983, 245)
        '
        'chkRulesOnOff
        '
        Me.chkRulesOnOff.Location = New System.Drawing.Point(267, 73)
        Me.chkRulesOnOff.Name = "chkRulesOnOff"
        Me.chkRulesOnOff.Size = New System.Drawing.Size(442, 20)
        Me.chkRulesOnOff.TabIndex = 6
        Me.chkRulesOnOff.Text = "Turn on/off Rules"
        Me.chkRulesOnOff.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(732, 377)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(100, 33)
        Me.cmdSave.TabIndex = 7
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'UltraGridExcelExporter1
        '
        '
        'lblDisabled
        '
        Me.lblDisabled.AutoSize = True
        Me.lblDisabled.Location = New System.Drawing.Point(862, 387)
        Me.lblDisabled.Name = "lblDisabled"
        Me.lblDisabled.Size = New System.Drawing.Size(126, 13)
        Me.lblDisabled.TabIndex = 9
        Me.lblDisabled.Text = "Save disabled in desktop"
        Me.lblDisabled.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.inventory_table64
        Me.PictureBox1.Location = New System.Drawing.Point(120, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(77, 81)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'frmCategorizeRecordsvb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1064, 422)
        Me.Controls.Add(Me.lblDisabled)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.chkRulesOnOff)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.lblInstructions)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmCategorizeRecordsvb"
        Me.Text = "Rules"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.ugCCBank, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.ugCCGL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuGL.ResumeLayout(False)
        Me.mnuGL.PerformLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllBankRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ugCCBank As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuGL As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllGLRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ugCCGL As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuBankSaveChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGLSaveChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkRulesOnOff As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExportToExcelBank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents cmdExportToExcelGL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblDisabled As System.Windows.Forms.Label
End Class
