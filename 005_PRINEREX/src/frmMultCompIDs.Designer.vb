<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultCompIDs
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
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCBank = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuAddBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteBankRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllBankRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExportToExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ugCCGL = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuGL = New System.Windows.Forms.MenuStrip()
        Me.mnuAddGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteGLRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllGLRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGLSaveChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.chkClassifyFeature = New System.Windows.Forms.CheckBox()
        Me.lblMain = New System.Windows.Forms.Label()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.ugCCBank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.ugCCGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuGL.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.ugCCBank)
        Me.UltraTabPageControl1.Controls.Add(Me.MenuStrip1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 28)
        Me.UltraTabPageControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(438, 400)
        '
        'ugCCBank
        '
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Appearance49.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCBank.DisplayLayout.Appearance = Appearance49
        Me.ugCCBank.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBank.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance50.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance50.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance50.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance50.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.GroupByBox.Appearance = Appearance50
        Appearance51.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance51
        Me.ugCCBank.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCBank.DisplayLayout.GroupByBox.Hidden = True
        Appearance52.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance52.BackColor2 = System.Drawing.SystemColors.Control
        Appearance52.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance52.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCBank.DisplayLayout.GroupByBox.PromptAppearance = Appearance52
        Me.ugCCBank.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCBank.DisplayLayout.MaxRowScrollRegions = 1
        Appearance53.BackColor = System.Drawing.SystemColors.Window
        Appearance53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCBank.DisplayLayout.Override.ActiveCellAppearance = Appearance53
        Appearance54.BackColor = System.Drawing.SystemColors.Highlight
        Appearance54.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCBank.DisplayLayout.Override.ActiveRowAppearance = Appearance54
        Me.ugCCBank.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCBank.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance55.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.CardAreaAppearance = Appearance55
        Appearance56.BorderColor = System.Drawing.Color.Silver
        Appearance56.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCBank.DisplayLayout.Override.CellAppearance = Appearance56
        Me.ugCCBank.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCBank.DisplayLayout.Override.CellPadding = 0
        Appearance57.BackColor = System.Drawing.SystemColors.Control
        Appearance57.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance57.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance57.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance57.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCBank.DisplayLayout.Override.GroupByRowAppearance = Appearance57
        Appearance58.TextHAlignAsString = "Left"
        Me.ugCCBank.DisplayLayout.Override.HeaderAppearance = Appearance58
        Me.ugCCBank.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCBank.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance59.BackColor = System.Drawing.SystemColors.Window
        Appearance59.BorderColor = System.Drawing.Color.Silver
        Me.ugCCBank.DisplayLayout.Override.RowAppearance = Appearance59
        Me.ugCCBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance60.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCBank.DisplayLayout.Override.TemplateAddRowAppearance = Appearance60
        Me.ugCCBank.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCBank.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCBank.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCBank.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCBank.Location = New System.Drawing.Point(0, 24)
        Me.ugCCBank.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ugCCBank.Name = "ugCCBank"
        Me.ugCCBank.Size = New System.Drawing.Size(438, 376)
        Me.ugCCBank.TabIndex = 1
        Me.ugCCBank.Text = "UltraGrid1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddBankRow, Me.mnuDeleteBankRow, Me.mnuDeleteAllBankRows, Me.mnuBankSaveChanges, Me.ToolStripMenuItem1, Me.cmdExportToExcel})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(9, 3, 0, 3)
        Me.MenuStrip1.Size = New System.Drawing.Size(438, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuAddBankRow
        '
        Me.mnuAddBankRow.Name = "mnuAddBankRow"
        Me.mnuAddBankRow.Size = New System.Drawing.Size(58, 29)
        Me.mnuAddBankRow.Text = "Add"
        Me.mnuAddBankRow.Visible = False
        '
        'mnuDeleteBankRow
        '
        Me.mnuDeleteBankRow.Name = "mnuDeleteBankRow"
        Me.mnuDeleteBankRow.Size = New System.Drawing.Size(74, 29)
        Me.mnuDeleteBankRow.Text = "Delete"
        Me.mnuDeleteBankRow.Visible = False
        '
        'mnuDeleteAllBankRows
        '
        Me.mnuDeleteAllBankRows.Enabled = False
        Me.mnuDeleteAllBankRows.Name = "mnuDeleteAllBankRows"
        Me.mnuDeleteAllBankRows.Size = New System.Drawing.Size(190, 29)
        Me.mnuDeleteAllBankRows.Text = "Delete All Bank Rows"
        Me.mnuDeleteAllBankRows.Visible = False
        '
        'mnuBankSaveChanges
        '
        Me.mnuBankSaveChanges.Name = "mnuBankSaveChanges"
        Me.mnuBankSaveChanges.Size = New System.Drawing.Size(134, 29)
        Me.mnuBankSaveChanges.Text = "Save Changes"
        Me.mnuBankSaveChanges.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(12, 18)
        '
        'cmdExportToExcel
        '
        Me.cmdExportToExcel.Name = "cmdExportToExcel"
        Me.cmdExportToExcel.Size = New System.Drawing.Size(140, 29)
        Me.cmdExportToExcel.Text = "Export to Excel"
        Me.cmdExportToExcel.Visible = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.ugCCGL)
        Me.UltraTabPageControl2.Controls.Add(Me.mnuGL)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(515, 400)
        '
        'ugCCGL
        '
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Appearance61.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugCCGL.DisplayLayout.Appearance = Appearance61
        Me.ugCCGL.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugCCGL.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance62.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance62.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance62.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance62.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.GroupByBox.Appearance = Appearance62
        Appearance63.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance63
        Me.ugCCGL.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance64.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance64.BackColor2 = System.Drawing.SystemColors.Control
        Appearance64.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance64.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugCCGL.DisplayLayout.GroupByBox.PromptAppearance = Appearance64
        Me.ugCCGL.DisplayLayout.MaxColScrollRegions = 1
        Me.ugCCGL.DisplayLayout.MaxRowScrollRegions = 1
        Appearance65.BackColor = System.Drawing.SystemColors.Window
        Appearance65.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugCCGL.DisplayLayout.Override.ActiveCellAppearance = Appearance65
        Appearance66.BackColor = System.Drawing.SystemColors.Highlight
        Appearance66.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugCCGL.DisplayLayout.Override.ActiveRowAppearance = Appearance66
        Me.ugCCGL.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugCCGL.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance67.BackColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.CardAreaAppearance = Appearance67
        Appearance68.BorderColor = System.Drawing.Color.Silver
        Appearance68.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugCCGL.DisplayLayout.Override.CellAppearance = Appearance68
        Me.ugCCGL.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugCCGL.DisplayLayout.Override.CellPadding = 0
        Appearance69.BackColor = System.Drawing.SystemColors.Control
        Appearance69.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance69.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance69.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance69.BorderColor = System.Drawing.SystemColors.Window
        Me.ugCCGL.DisplayLayout.Override.GroupByRowAppearance = Appearance69
        Appearance70.TextHAlignAsString = "Left"
        Me.ugCCGL.DisplayLayout.Override.HeaderAppearance = Appearance70
        Me.ugCCGL.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugCCGL.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Appearance71.BorderColor = System.Drawing.Color.Silver
        Me.ugCCGL.DisplayLayout.Override.RowAppearance = Appearance71
        Me.ugCCGL.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance72.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugCCGL.DisplayLayout.Override.TemplateAddRowAppearance = Appearance72
        Me.ugCCGL.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugCCGL.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCCGL.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugCCGL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCCGL.Location = New System.Drawing.Point(0, 35)
        Me.ugCCGL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ugCCGL.Name = "ugCCGL"
        Me.ugCCGL.Size = New System.Drawing.Size(515, 365)
        Me.ugCCGL.TabIndex = 1
        Me.ugCCGL.Text = "UltraGrid1"
        '
        'mnuGL
        '
        Me.mnuGL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddGLRow, Me.mnuDeleteGLRow, Me.mnuDeleteAllGLRows, Me.mnuGLSaveChanges})
        Me.mnuGL.Location = New System.Drawing.Point(0, 0)
        Me.mnuGL.Name = "mnuGL"
        Me.mnuGL.Padding = New System.Windows.Forms.Padding(9, 3, 0, 3)
        Me.mnuGL.Size = New System.Drawing.Size(515, 35)
        Me.mnuGL.TabIndex = 0
        Me.mnuGL.Text = "MenuStrip2"
        '
        'mnuAddGLRow
        '
        Me.mnuAddGLRow.Name = "mnuAddGLRow"
        Me.mnuAddGLRow.Size = New System.Drawing.Size(137, 29)
        Me.mnuAddGLRow.Text = "Add a GL Row"
        '
        'mnuDeleteGLRow
        '
        Me.mnuDeleteGLRow.Name = "mnuDeleteGLRow"
        Me.mnuDeleteGLRow.Size = New System.Drawing.Size(153, 29)
        Me.mnuDeleteGLRow.Text = "Delete a GL Row"
        '
        'mnuDeleteAllGLRows
        '
        Me.mnuDeleteAllGLRows.Name = "mnuDeleteAllGLRows"
        Me.mnuDeleteAllGLRows.Size = New System.Drawing.Size(172, 29)
        Me.mnuDeleteAllGLRows.Text = "Delete All GL Rows"
        '
        'mnuGLSaveChanges
        '
        Me.mnuGLSaveChanges.Name = "mnuGLSaveChanges"
        Me.mnuGLSaveChanges.Size = New System.Drawing.Size(134, 29)
        Me.mnuGLSaveChanges.Text = "Save Changes"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.list_bullets64
        Me.PictureBox1.Location = New System.Drawing.Point(35, 29)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(115, 105)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'chkClassifyFeature
        '
        Me.chkClassifyFeature.Location = New System.Drawing.Point(202, 102)
        Me.chkClassifyFeature.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkClassifyFeature.Name = "chkClassifyFeature"
        Me.chkClassifyFeature.Size = New System.Drawing.Size(372, 51)
        Me.chkClassifyFeature.TabIndex = 12
        Me.chkClassifyFeature.Text = "Turn on/off Multiple Company ID feature"
        Me.chkClassifyFeature.UseVisualStyleBackColor = True
        '
        'lblMain
        '
        Me.lblMain.Location = New System.Drawing.Point(198, 54)
        Me.lblMain.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(407, 43)
        Me.lblMain.TabIndex = 11
        Me.lblMain.Text = "Use this form to maintain your list of Company ID's"
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Location = New System.Drawing.Point(93, 185)
        Me.UltraTabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(442, 431)
        Me.UltraTabControl1.TabIndex = 13
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Company ID's"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "G/L"
        UltraTab2.Visible = False
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(438, 400)
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(441, 638)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(116, 58)
        Me.cmdSave.TabIndex = 14
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'frmMultCompIDs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 722)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.chkClassifyFeature)
        Me.Controls.Add(Me.lblMain)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "frmMultCompIDs"
        Me.Text = "Maintain Company ID's"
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
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkClassifyFeature As System.Windows.Forms.CheckBox
    Friend WithEvents lblMain As System.Windows.Forms.Label
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ugCCBank As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteBankRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllBankRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBankSaveChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdExportToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ugCCGL As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents mnuGL As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuAddGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteGLRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAllGLRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGLSaveChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
End Class
