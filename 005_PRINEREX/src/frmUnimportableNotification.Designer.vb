<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnimportableNotification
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
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.lblUnimportableInfo = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdExportOn = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.lblAutoExportOnOff = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdApplyUserLayout = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.ddUserLayout = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblUserLayoutSelection = New System.Windows.Forms.Label()
        Me.lblUserLayoutOnOff = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtExportDirectory = New System.Windows.Forms.TextBox()
        Me.cmdConfigureSettings = New Infragistics.Win.Misc.UltraButton()
        Me.lblEmailFile = New System.Windows.Forms.Label()
        Me.rdEmailFile = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.rdOpenFile = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.rdExportFormat = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.lblFileOpen = New System.Windows.Forms.Label()
        Me.lblExportFormat = New System.Windows.Forms.Label()
        Me.lblFileInfo = New System.Windows.Forms.Label()
        Me.txtExportFileName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSelectDirectory = New System.Windows.Forms.Button()
        Me.lblExportDirectory = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox1.SuspendLayout()
        CType(Me.rdExportOn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.rdApplyUserLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddUserLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.rdEmailFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdOpenFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdExportFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUnimportableInfo
        '
        Me.lblUnimportableInfo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnimportableInfo.Location = New System.Drawing.Point(32, 11)
        Me.lblUnimportableInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUnimportableInfo.Name = "lblUnimportableInfo"
        Me.lblUnimportableInfo.Size = New System.Drawing.Size(851, 71)
        Me.lblUnimportableInfo.TabIndex = 0
        Me.lblUnimportableInfo.Text = "Label1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdExportOn)
        Me.GroupBox1.Controls.Add(Me.lblAutoExportOnOff)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(33, 86)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(849, 84)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Automatic Export On/Off"
        '
        'rdExportOn
        '
        Me.rdExportOn.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "Off"
        ValueListItem1.DisplayText = "Off"
        ValueListItem2.DataValue = "On"
        ValueListItem2.DisplayText = "On"
        Me.rdExportOn.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.rdExportOn.ItemSpacingHorizontal = 15
        Me.rdExportOn.Location = New System.Drawing.Point(645, 27)
        Me.rdExportOn.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdExportOn.Name = "rdExportOn"
        Me.rdExportOn.Size = New System.Drawing.Size(169, 25)
        Me.rdExportOn.TabIndex = 13
        Me.rdExportOn.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.rdExportOn.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblAutoExportOnOff
        '
        Me.lblAutoExportOnOff.Location = New System.Drawing.Point(21, 27)
        Me.lblAutoExportOnOff.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAutoExportOnOff.Name = "lblAutoExportOnOff"
        Me.lblAutoExportOnOff.Size = New System.Drawing.Size(463, 37)
        Me.lblAutoExportOnOff.TabIndex = 0
        Me.lblAutoExportOnOff.Text = "Label1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdApplyUserLayout)
        Me.GroupBox2.Controls.Add(Me.ddUserLayout)
        Me.GroupBox2.Controls.Add(Me.lblUserLayoutSelection)
        Me.GroupBox2.Controls.Add(Me.lblUserLayoutOnOff)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(36, 188)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(847, 144)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Apply User Layout"
        '
        'rdApplyUserLayout
        '
        Me.rdApplyUserLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem3.DataValue = "Off"
        ValueListItem3.DisplayText = "Off"
        ValueListItem4.DataValue = "On"
        ValueListItem4.DisplayText = "On"
        Me.rdApplyUserLayout.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem3, ValueListItem4})
        Me.rdApplyUserLayout.ItemSpacingHorizontal = 15
        Me.rdApplyUserLayout.Location = New System.Drawing.Point(645, 27)
        Me.rdApplyUserLayout.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdApplyUserLayout.Name = "rdApplyUserLayout"
        Me.rdApplyUserLayout.Size = New System.Drawing.Size(169, 25)
        Me.rdApplyUserLayout.TabIndex = 12
        Me.rdApplyUserLayout.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.rdApplyUserLayout.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ddUserLayout
        '
        Me.ddUserLayout.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddUserLayout.Location = New System.Drawing.Point(541, 80)
        Me.ddUserLayout.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ddUserLayout.Name = "ddUserLayout"
        Me.ddUserLayout.Size = New System.Drawing.Size(297, 28)
        Me.ddUserLayout.TabIndex = 4
        '
        'lblUserLayoutSelection
        '
        Me.lblUserLayoutSelection.Location = New System.Drawing.Point(27, 85)
        Me.lblUserLayoutSelection.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUserLayoutSelection.Name = "lblUserLayoutSelection"
        Me.lblUserLayoutSelection.Size = New System.Drawing.Size(517, 38)
        Me.lblUserLayoutSelection.TabIndex = 3
        Me.lblUserLayoutSelection.Text = "Label"
        '
        'lblUserLayoutOnOff
        '
        Me.lblUserLayoutOnOff.Location = New System.Drawing.Point(27, 27)
        Me.lblUserLayoutOnOff.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUserLayoutOnOff.Name = "lblUserLayoutOnOff"
        Me.lblUserLayoutOnOff.Size = New System.Drawing.Size(517, 43)
        Me.lblUserLayoutOnOff.TabIndex = 0
        Me.lblUserLayoutOnOff.Text = "Label1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtExportDirectory)
        Me.GroupBox3.Controls.Add(Me.cmdConfigureSettings)
        Me.GroupBox3.Controls.Add(Me.lblEmailFile)
        Me.GroupBox3.Controls.Add(Me.rdEmailFile)
        Me.GroupBox3.Controls.Add(Me.rdOpenFile)
        Me.GroupBox3.Controls.Add(Me.rdExportFormat)
        Me.GroupBox3.Controls.Add(Me.lblFileOpen)
        Me.GroupBox3.Controls.Add(Me.lblExportFormat)
        Me.GroupBox3.Controls.Add(Me.lblFileInfo)
        Me.GroupBox3.Controls.Add(Me.txtExportFileName)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.btnSelectDirectory)
        Me.GroupBox3.Controls.Add(Me.lblExportDirectory)
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(39, 340)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(844, 325)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Export File Options"
        '
        'txtExportDirectory
        '
        Me.txtExportDirectory.Location = New System.Drawing.Point(363, 30)
        Me.txtExportDirectory.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtExportDirectory.Name = "txtExportDirectory"
        Me.txtExportDirectory.ReadOnly = True
        Me.txtExportDirectory.Size = New System.Drawing.Size(399, 26)
        Me.txtExportDirectory.TabIndex = 14
        '
        'cmdConfigureSettings
        '
        Me.cmdConfigureSettings.Location = New System.Drawing.Point(152, 276)
        Me.cmdConfigureSettings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdConfigureSettings.Name = "cmdConfigureSettings"
        Me.cmdConfigureSettings.Size = New System.Drawing.Size(156, 36)
        Me.cmdConfigureSettings.TabIndex = 13
        Me.cmdConfigureSettings.Text = "Configure Settings"
        '
        'lblEmailFile
        '
        Me.lblEmailFile.AutoSize = True
        Me.lblEmailFile.Location = New System.Drawing.Point(24, 283)
        Me.lblEmailFile.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEmailFile.Name = "lblEmailFile"
        Me.lblEmailFile.Size = New System.Drawing.Size(71, 19)
        Me.lblEmailFile.TabIndex = 12
        Me.lblEmailFile.Text = "Email File?"
        '
        'rdEmailFile
        '
        Me.rdEmailFile.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rdEmailFile.GlyphInfo = Infragistics.Win.UIElementDrawParams.Office2007RadioButtonGlyphInfo
        ValueListItem5.DataValue = "Off"
        ValueListItem5.DisplayText = "Off"
        ValueListItem6.DataValue = "On"
        ValueListItem6.DisplayText = "On"
        Me.rdEmailFile.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem5, ValueListItem6})
        Me.rdEmailFile.ItemSpacingHorizontal = 15
        Me.rdEmailFile.Location = New System.Drawing.Point(645, 283)
        Me.rdEmailFile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdEmailFile.Name = "rdEmailFile"
        Me.rdEmailFile.Size = New System.Drawing.Size(169, 25)
        Me.rdEmailFile.TabIndex = 0
        Me.rdEmailFile.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.rdEmailFile.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'rdOpenFile
        '
        Me.rdOpenFile.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rdOpenFile.GlyphInfo = Infragistics.Win.UIElementDrawParams.Office2007RadioButtonGlyphInfo
        ValueListItem7.DataValue = "Off"
        ValueListItem7.DisplayText = "Off"
        ValueListItem8.DataValue = "On"
        ValueListItem8.DisplayText = "On"
        Me.rdOpenFile.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem7, ValueListItem8})
        Me.rdOpenFile.ItemSpacingHorizontal = 15
        Me.rdOpenFile.Location = New System.Drawing.Point(645, 246)
        Me.rdOpenFile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdOpenFile.Name = "rdOpenFile"
        Me.rdOpenFile.Size = New System.Drawing.Size(169, 25)
        Me.rdOpenFile.TabIndex = 10
        Me.rdOpenFile.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.rdOpenFile.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'rdExportFormat
        '
        Me.rdExportFormat.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rdExportFormat.GlyphInfo = Infragistics.Win.UIElementDrawParams.Office2007RadioButtonGlyphInfo
        ValueListItem9.DataValue = "XLS"
        ValueListItem9.DisplayText = "Excel"
        ValueListItem10.DataValue = "CSV"
        ValueListItem10.DisplayText = "CSV"
        Me.rdExportFormat.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem9, ValueListItem10})
        Me.rdExportFormat.ItemSpacingHorizontal = 15
        Me.rdExportFormat.Location = New System.Drawing.Point(645, 212)
        Me.rdExportFormat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdExportFormat.Name = "rdExportFormat"
        Me.rdExportFormat.Size = New System.Drawing.Size(169, 25)
        Me.rdExportFormat.TabIndex = 11
        Me.rdExportFormat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.rdExportFormat.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblFileOpen
        '
        Me.lblFileOpen.AutoSize = True
        Me.lblFileOpen.Location = New System.Drawing.Point(24, 246)
        Me.lblFileOpen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileOpen.Name = "lblFileOpen"
        Me.lblFileOpen.Size = New System.Drawing.Size(173, 19)
        Me.lblFileOpen.TabIndex = 9
        Me.lblFileOpen.Text = "Open File Upon Exporting?"
        '
        'lblExportFormat
        '
        Me.lblExportFormat.AutoSize = True
        Me.lblExportFormat.Location = New System.Drawing.Point(24, 212)
        Me.lblExportFormat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblExportFormat.Name = "lblExportFormat"
        Me.lblExportFormat.Size = New System.Drawing.Size(154, 19)
        Me.lblExportFormat.TabIndex = 6
        Me.lblExportFormat.Text = "Select an Export Format"
        '
        'lblFileInfo
        '
        Me.lblFileInfo.Location = New System.Drawing.Point(24, 123)
        Me.lblFileInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileInfo.Name = "lblFileInfo"
        Me.lblFileInfo.Size = New System.Drawing.Size(791, 74)
        Me.lblFileInfo.TabIndex = 5
        Me.lblFileInfo.Text = "Label2"
        '
        'txtExportFileName
        '
        Me.txtExportFileName.Location = New System.Drawing.Point(363, 71)
        Me.txtExportFileName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtExportFileName.Name = "txtExportFileName"
        Me.txtExportFileName.Size = New System.Drawing.Size(399, 26)
        Me.txtExportFileName.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 80)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Enter the Export File Name (Without Extension)"
        '
        'btnSelectDirectory
        '
        Me.btnSelectDirectory.Location = New System.Drawing.Point(801, 33)
        Me.btnSelectDirectory.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSelectDirectory.Name = "btnSelectDirectory"
        Me.btnSelectDirectory.Size = New System.Drawing.Size(35, 23)
        Me.btnSelectDirectory.TabIndex = 2
        Me.btnSelectDirectory.Text = "..."
        Me.btnSelectDirectory.UseVisualStyleBackColor = True
        '
        'lblExportDirectory
        '
        Me.lblExportDirectory.AutoSize = True
        Me.lblExportDirectory.Location = New System.Drawing.Point(20, 33)
        Me.lblExportDirectory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblExportDirectory.Name = "lblExportDirectory"
        Me.lblExportDirectory.Size = New System.Drawing.Size(171, 19)
        Me.lblExportDirectory.TabIndex = 0
        Me.lblExportDirectory.Text = "Select the Export Directory"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(39, 683)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(160, 41)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(723, 683)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(160, 41)
        Me.cmdSave.TabIndex = 5
        Me.cmdSave.Text = "Save"
        '
        'frmUnimportableNotification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 738)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblUnimportableInfo)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnimportableNotification"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Unimportable Record Options"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.rdExportOn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.rdApplyUserLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddUserLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.rdEmailFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdOpenFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdExportFormat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblUnimportableInfo As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAutoExportOnOff As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblUserLayoutOnOff As System.Windows.Forms.Label
    Friend WithEvents lblUserLayoutSelection As System.Windows.Forms.Label
    Friend WithEvents ddUserLayout As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectDirectory As System.Windows.Forms.Button
    Friend WithEvents lblExportDirectory As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblFileInfo As System.Windows.Forms.Label
    Friend WithEvents txtExportFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblExportFormat As System.Windows.Forms.Label
    Friend WithEvents lblFileOpen As System.Windows.Forms.Label
    Friend WithEvents rdEmailFile As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents rdOpenFile As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents rdExportFormat As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents rdExportOn As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents rdApplyUserLayout As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents lblEmailFile As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdConfigureSettings As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtExportDirectory As System.Windows.Forms.TextBox
End Class
