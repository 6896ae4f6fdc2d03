<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMatchingOptions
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
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cmdChecktoCheck = New Infragistics.Win.Misc.UltraButton()
        Me.cmdVoidtoIssue = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAlphaMatch = New Infragistics.Win.Misc.UltraButton()
        Me.cmdManytoMany = New Infragistics.Win.Misc.UltraButton()
        Me.cmdNonCheck = New Infragistics.Win.Misc.UltraButton()
        Me.chkChecktoCheck = New System.Windows.Forms.CheckBox()
        Me.chkVoidtoIssue = New System.Windows.Forms.CheckBox()
        Me.chkNonCheck = New System.Windows.Forms.CheckBox()
        Me.cmdCreditCard = New Infragistics.Win.Misc.UltraButton()
        Me.cmdFuture1 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdFuture2 = New Infragistics.Win.Misc.UltraButton()
        Me.chkfuture1 = New System.Windows.Forms.CheckBox()
        Me.chkfuture2 = New System.Windows.Forms.CheckBox()
        Me.UltraPopupControlContainer1 = New Infragistics.Win.Misc.UltraPopupControlContainer(Me.components)
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdSaveandClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCloseNoSave = New Infragistics.Win.Misc.UltraButton()
        Me.lblMatchRuleDesc = New System.Windows.Forms.Label()
        Me.comboManytoMany = New System.Windows.Forms.ComboBox()
        Me.lblAdditionalSettings = New System.Windows.Forms.Label()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkAmount2 = New System.Windows.Forms.CheckBox()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkTransactionType = New System.Windows.Forms.CheckBox()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.optAlpha = New System.Windows.Forms.RadioButton()
        Me.optNumeric = New System.Windows.Forms.RadioButton()
        Me.chkSiteNumber = New System.Windows.Forms.CheckBox()
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.numMinDays2 = New DevComponents.Editors.IntegerInput()
        Me.numMaxDays2 = New DevComponents.Editors.IntegerInput()
        Me.chkMinDays = New System.Windows.Forms.CheckBox()
        Me.chkMaxDays = New System.Windows.Forms.CheckBox()
        Me.chkDate = New System.Windows.Forms.CheckBox()
        Me.numMaxDays = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.numMinDays = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraGroupBox5 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.chkAlphaMatch = New System.Windows.Forms.CheckBox()
        Me.ChkManytoMany = New System.Windows.Forms.CheckBox()
        Me.chkCreditCard = New System.Windows.Forms.CheckBox()
        Me.lblRequiredAdvanced = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox4.SuspendLayout()
        CType(Me.numMinDays2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxDays2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdChecktoCheck
        '
        Me.cmdChecktoCheck.AcceptsFocus = False
        Appearance32.Image = My.Resources.Resources.table_stack
        Appearance32.TextHAlignAsString = "Left"
        Me.cmdChecktoCheck.Appearance = Appearance32
        Me.cmdChecktoCheck.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdChecktoCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChecktoCheck.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdChecktoCheck.Location = New System.Drawing.Point(92, 142)
        Me.cmdChecktoCheck.Name = "cmdChecktoCheck"
        Me.cmdChecktoCheck.Size = New System.Drawing.Size(272, 38)
        Me.cmdChecktoCheck.TabIndex = 3
        Me.cmdChecktoCheck.Text = "Check to Check"
        Me.cmdChecktoCheck.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdVoidtoIssue
        '
        Me.cmdVoidtoIssue.AcceptsFocus = False
        Appearance33.Image = My.Resources.Resources.table_stack
        Appearance33.TextHAlignAsString = "Left"
        Me.cmdVoidtoIssue.Appearance = Appearance33
        Me.cmdVoidtoIssue.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdVoidtoIssue.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoidtoIssue.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdVoidtoIssue.Location = New System.Drawing.Point(92, 199)
        Me.cmdVoidtoIssue.Name = "cmdVoidtoIssue"
        Me.cmdVoidtoIssue.Size = New System.Drawing.Size(272, 38)
        Me.cmdVoidtoIssue.TabIndex = 5
        Me.cmdVoidtoIssue.Text = "Void to Issue"
        Me.cmdVoidtoIssue.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdAlphaMatch
        '
        Me.cmdAlphaMatch.AcceptsFocus = False
        Appearance34.Image = My.Resources.Resources.table_stack
        Appearance34.TextHAlignAsString = "Left"
        Me.cmdAlphaMatch.Appearance = Appearance34
        Me.cmdAlphaMatch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdAlphaMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAlphaMatch.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdAlphaMatch.Location = New System.Drawing.Point(92, 256)
        Me.cmdAlphaMatch.Name = "cmdAlphaMatch"
        Me.cmdAlphaMatch.Size = New System.Drawing.Size(272, 38)
        Me.cmdAlphaMatch.TabIndex = 7
        Me.cmdAlphaMatch.Text = "Alphanumeric Matching Field"
        Me.cmdAlphaMatch.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdManytoMany
        '
        Me.cmdManytoMany.AcceptsFocus = False
        Appearance35.Image = My.Resources.Resources.merge_cells_32
        Me.cmdManytoMany.Appearance = Appearance35
        Me.cmdManytoMany.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdManytoMany.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdManytoMany.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdManytoMany.Location = New System.Drawing.Point(19, 629)
        Me.cmdManytoMany.Name = "cmdManytoMany"
        Me.cmdManytoMany.Size = New System.Drawing.Size(65, 38)
        Me.cmdManytoMany.TabIndex = 9
        Me.cmdManytoMany.Text = "Alphanumeric - 2 Matching fields"
        Me.cmdManytoMany.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdManytoMany.Visible = False
        '
        'cmdNonCheck
        '
        Me.cmdNonCheck.AcceptsFocus = False
        Appearance36.Image = My.Resources.Resources.table_stack
        Appearance36.TextHAlignAsString = "Left"
        Me.cmdNonCheck.Appearance = Appearance36
        Me.cmdNonCheck.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdNonCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNonCheck.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdNonCheck.Location = New System.Drawing.Point(92, 592)
        Me.cmdNonCheck.Name = "cmdNonCheck"
        Me.cmdNonCheck.Size = New System.Drawing.Size(272, 38)
        Me.cmdNonCheck.TabIndex = 12
        Me.cmdNonCheck.Text = "Amount"
        Me.cmdNonCheck.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'chkChecktoCheck
        '
        Me.chkChecktoCheck.AutoSize = True
        Me.chkChecktoCheck.Location = New System.Drawing.Point(67, 156)
        Me.chkChecktoCheck.Name = "chkChecktoCheck"
        Me.chkChecktoCheck.Size = New System.Drawing.Size(15, 14)
        Me.chkChecktoCheck.TabIndex = 2
        Me.chkChecktoCheck.UseVisualStyleBackColor = True
        '
        'chkVoidtoIssue
        '
        Me.chkVoidtoIssue.AutoSize = True
        Me.chkVoidtoIssue.Location = New System.Drawing.Point(67, 213)
        Me.chkVoidtoIssue.Name = "chkVoidtoIssue"
        Me.chkVoidtoIssue.Size = New System.Drawing.Size(15, 14)
        Me.chkVoidtoIssue.TabIndex = 4
        Me.chkVoidtoIssue.UseVisualStyleBackColor = True
        '
        'chkNonCheck
        '
        Me.chkNonCheck.AutoSize = True
        Me.chkNonCheck.Location = New System.Drawing.Point(67, 606)
        Me.chkNonCheck.Name = "chkNonCheck"
        Me.chkNonCheck.Size = New System.Drawing.Size(15, 14)
        Me.chkNonCheck.TabIndex = 11
        Me.chkNonCheck.UseVisualStyleBackColor = True
        '
        'cmdCreditCard
        '
        Me.cmdCreditCard.AcceptsFocus = False
        Appearance37.Image = My.Resources.Resources.merge_cells_32
        Me.cmdCreditCard.Appearance = Appearance37
        Me.cmdCreditCard.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdCreditCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreditCard.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdCreditCard.Location = New System.Drawing.Point(92, 634)
        Me.cmdCreditCard.Name = "cmdCreditCard"
        Me.cmdCreditCard.Size = New System.Drawing.Size(65, 38)
        Me.cmdCreditCard.TabIndex = 13
        Me.cmdCreditCard.Text = "Alphanumeric - 3 Matching fields"
        Me.cmdCreditCard.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdCreditCard.Visible = False
        '
        'cmdFuture1
        '
        Me.cmdFuture1.AcceptsFocus = False
        Appearance38.Image = My.Resources.Resources.merge_cells_32
        Me.cmdFuture1.Appearance = Appearance38
        Me.cmdFuture1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdFuture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuture1.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdFuture1.Location = New System.Drawing.Point(238, 58)
        Me.cmdFuture1.Name = "cmdFuture1"
        Me.cmdFuture1.Size = New System.Drawing.Size(190, 38)
        Me.cmdFuture1.TabIndex = 16
        Me.cmdFuture1.Text = "Future1"
        Me.cmdFuture1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdFuture1.Visible = False
        '
        'cmdFuture2
        '
        Me.cmdFuture2.AcceptsFocus = False
        Appearance39.Image = My.Resources.Resources.table_stack
        Appearance39.TextHAlignAsString = "Left"
        Me.cmdFuture2.Appearance = Appearance39
        Me.cmdFuture2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdFuture2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuture2.ImageSize = New System.Drawing.Size(32, 32)
        Me.cmdFuture2.Location = New System.Drawing.Point(92, 413)
        Me.cmdFuture2.Name = "cmdFuture2"
        Me.cmdFuture2.Size = New System.Drawing.Size(645, 38)
        Me.cmdFuture2.TabIndex = 22
        Me.cmdFuture2.Text = "User Defined - Amount, Site, Transaction Type and Date"
        Me.cmdFuture2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'chkfuture1
        '
        Me.chkfuture1.AutoSize = True
        Me.chkfuture1.Location = New System.Drawing.Point(19, 473)
        Me.chkfuture1.Name = "chkfuture1"
        Me.chkfuture1.Size = New System.Drawing.Size(15, 14)
        Me.chkfuture1.TabIndex = 17
        Me.chkfuture1.UseVisualStyleBackColor = True
        Me.chkfuture1.Visible = False
        '
        'chkfuture2
        '
        Me.chkfuture2.AutoSize = True
        Me.chkfuture2.Location = New System.Drawing.Point(67, 428)
        Me.chkfuture2.Name = "chkfuture2"
        Me.chkfuture2.Size = New System.Drawing.Size(15, 14)
        Me.chkfuture2.TabIndex = 21
        Me.chkfuture2.UseVisualStyleBackColor = True
        '
        'UltraPopupControlContainer1
        '
        Me.UltraPopupControlContainer1.PopupControl = Me.UltraPictureBox1
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.Location = New System.Drawing.Point(383, 116)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(320, 178)
        Me.UltraPictureBox1.TabIndex = 10
        Me.UltraPictureBox1.Visible = False
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(49, 71)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(641, 63)
        Me.UltraLabel1.TabIndex = 1
        Me.UltraLabel1.Text = "UltraLabel1"
        '
        'UltraFormattedLinkLabel1
        '
        Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
        Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(447, 178)
        Me.UltraFormattedLinkLabel1.TabIndex = 0
        Me.UltraFormattedLinkLabel1.TabStop = True
        Me.UltraFormattedLinkLabel1.Value = Nothing
        '
        'UltraLabel2
        '
        Appearance31.FontData.Name = "Arial"
        Appearance31.FontData.SizeInPoints = 22.0!
        Appearance31.TextHAlignAsString = "Center"
        Me.UltraLabel2.Appearance = Appearance31
        Me.UltraLabel2.Location = New System.Drawing.Point(25, 11)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(485, 54)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "Matching Rules"
        '
        'cmdSaveandClose
        '
        Me.cmdSaveandClose.Location = New System.Drawing.Point(494, 627)
        Me.cmdSaveandClose.Name = "cmdSaveandClose"
        Me.cmdSaveandClose.Size = New System.Drawing.Size(120, 32)
        Me.cmdSaveandClose.TabIndex = 18
        Me.cmdSaveandClose.Text = "Save and Close"
        '
        'cmdCloseNoSave
        '
        Me.cmdCloseNoSave.Location = New System.Drawing.Point(625, 627)
        Me.cmdCloseNoSave.Name = "cmdCloseNoSave"
        Me.cmdCloseNoSave.Size = New System.Drawing.Size(126, 32)
        Me.cmdCloseNoSave.TabIndex = 19
        Me.cmdCloseNoSave.Text = "Close without Saving"
        '
        'lblMatchRuleDesc
        '
        Me.lblMatchRuleDesc.Location = New System.Drawing.Point(393, 323)
        Me.lblMatchRuleDesc.Name = "lblMatchRuleDesc"
        Me.lblMatchRuleDesc.Size = New System.Drawing.Size(282, 83)
        Me.lblMatchRuleDesc.TabIndex = 14
        '
        'comboManytoMany
        '
        Me.comboManytoMany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboManytoMany.FormattingEnabled = True
        Me.comboManytoMany.Items.AddRange(New Object() {"Off", "On Matching Field", "On Check Number"})
        Me.comboManytoMany.Location = New System.Drawing.Point(210, 646)
        Me.comboManytoMany.Name = "comboManytoMany"
        Me.comboManytoMany.Size = New System.Drawing.Size(98, 21)
        Me.comboManytoMany.TabIndex = 8
        Me.comboManytoMany.Visible = False
        '
        'lblAdditionalSettings
        '
        Me.lblAdditionalSettings.AutoSize = True
        Me.lblAdditionalSettings.Location = New System.Drawing.Point(329, 671)
        Me.lblAdditionalSettings.Name = "lblAdditionalSettings"
        Me.lblAdditionalSettings.Size = New System.Drawing.Size(346, 13)
        Me.lblAdditionalSettings.TabIndex = 23
        Me.lblAdditionalSettings.Text = "Additional settings are available at File > Options > General > Match tab."
        Me.lblAdditionalSettings.Visible = False
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.chkAmount2)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(112, 459)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(87, 94)
        Me.UltraGroupBox1.TabIndex = 25
        Me.UltraGroupBox1.Text = "Amount"
        '
        'chkAmount2
        '
        Me.chkAmount2.AutoSize = True
        Me.chkAmount2.Checked = True
        Me.chkAmount2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAmount2.Location = New System.Drawing.Point(20, 19)
        Me.chkAmount2.Name = "chkAmount2"
        Me.chkAmount2.Size = New System.Drawing.Size(61, 17)
        Me.chkAmount2.TabIndex = 26
        Me.chkAmount2.Text = "Include"
        Me.chkAmount2.UseVisualStyleBackColor = True
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.chkTransactionType)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(211, 459)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(114, 94)
        Me.UltraGroupBox2.TabIndex = 26
        Me.UltraGroupBox2.Text = "Transaction Type"
        '
        'chkTransactionType
        '
        Me.chkTransactionType.AutoSize = True
        Me.chkTransactionType.Location = New System.Drawing.Point(17, 19)
        Me.chkTransactionType.Name = "chkTransactionType"
        Me.chkTransactionType.Size = New System.Drawing.Size(61, 17)
        Me.chkTransactionType.TabIndex = 25
        Me.chkTransactionType.Text = "Include"
        Me.chkTransactionType.UseVisualStyleBackColor = True
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.optAlpha)
        Me.UltraGroupBox3.Controls.Add(Me.optNumeric)
        Me.UltraGroupBox3.Controls.Add(Me.chkSiteNumber)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(335, 459)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(132, 94)
        Me.UltraGroupBox3.TabIndex = 27
        Me.UltraGroupBox3.Text = "Site Number"
        '
        'optAlpha
        '
        Me.optAlpha.AutoSize = True
        Me.optAlpha.Location = New System.Drawing.Point(35, 65)
        Me.optAlpha.Name = "optAlpha"
        Me.optAlpha.Size = New System.Drawing.Size(89, 17)
        Me.optAlpha.TabIndex = 27
        Me.optAlpha.Text = "Alphanumeric"
        Me.optAlpha.UseVisualStyleBackColor = True
        '
        'optNumeric
        '
        Me.optNumeric.AutoSize = True
        Me.optNumeric.Checked = True
        Me.optNumeric.Location = New System.Drawing.Point(35, 42)
        Me.optNumeric.Name = "optNumeric"
        Me.optNumeric.Size = New System.Drawing.Size(64, 17)
        Me.optNumeric.TabIndex = 26
        Me.optNumeric.TabStop = True
        Me.optNumeric.Text = "Numeric"
        Me.optNumeric.UseVisualStyleBackColor = True
        '
        'chkSiteNumber
        '
        Me.chkSiteNumber.AutoSize = True
        Me.chkSiteNumber.Location = New System.Drawing.Point(17, 19)
        Me.chkSiteNumber.Name = "chkSiteNumber"
        Me.chkSiteNumber.Size = New System.Drawing.Size(61, 17)
        Me.chkSiteNumber.TabIndex = 25
        Me.chkSiteNumber.Text = "Include"
        Me.chkSiteNumber.UseVisualStyleBackColor = True
        '
        'UltraGroupBox4
        '
        Me.UltraGroupBox4.Controls.Add(Me.numMinDays2)
        Me.UltraGroupBox4.Controls.Add(Me.numMaxDays2)
        Me.UltraGroupBox4.Controls.Add(Me.chkMinDays)
        Me.UltraGroupBox4.Controls.Add(Me.chkMaxDays)
        Me.UltraGroupBox4.Controls.Add(Me.chkDate)
        Me.UltraGroupBox4.Location = New System.Drawing.Point(482, 459)
        Me.UltraGroupBox4.Name = "UltraGroupBox4"
        Me.UltraGroupBox4.Size = New System.Drawing.Size(239, 94)
        Me.UltraGroupBox4.TabIndex = 28
        Me.UltraGroupBox4.Text = "Date"
        '
        'numMinDays2
        '
        '
        '
        '
        Me.numMinDays2.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.numMinDays2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.numMinDays2.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.numMinDays2.Location = New System.Drawing.Point(170, 62)
        Me.numMinDays2.MinValue = 0
        Me.numMinDays2.Name = "numMinDays2"
        Me.numMinDays2.ShowUpDown = True
        Me.numMinDays2.Size = New System.Drawing.Size(50, 20)
        Me.numMinDays2.TabIndex = 31
        '
        'numMaxDays2
        '
        '
        '
        '
        Me.numMaxDays2.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.numMaxDays2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.numMaxDays2.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.numMaxDays2.Location = New System.Drawing.Point(170, 39)
        Me.numMaxDays2.MinValue = 0
        Me.numMaxDays2.Name = "numMaxDays2"
        Me.numMaxDays2.ShowUpDown = True
        Me.numMaxDays2.Size = New System.Drawing.Size(50, 20)
        Me.numMaxDays2.TabIndex = 30
        '
        'chkMinDays
        '
        Me.chkMinDays.AutoSize = True
        Me.chkMinDays.Location = New System.Drawing.Point(31, 65)
        Me.chkMinDays.Name = "chkMinDays"
        Me.chkMinDays.Size = New System.Drawing.Size(133, 17)
        Me.chkMinDays.TabIndex = 27
        Me.chkMinDays.Text = "Min # of days in match"
        Me.chkMinDays.UseVisualStyleBackColor = True
        '
        'chkMaxDays
        '
        Me.chkMaxDays.AutoSize = True
        Me.chkMaxDays.Location = New System.Drawing.Point(31, 43)
        Me.chkMaxDays.Name = "chkMaxDays"
        Me.chkMaxDays.Size = New System.Drawing.Size(136, 17)
        Me.chkMaxDays.TabIndex = 26
        Me.chkMaxDays.Text = "Max # of days in match"
        Me.chkMaxDays.UseVisualStyleBackColor = True
        '
        'chkDate
        '
        Me.chkDate.AutoSize = True
        Me.chkDate.Location = New System.Drawing.Point(17, 19)
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Size = New System.Drawing.Size(61, 17)
        Me.chkDate.TabIndex = 25
        Me.chkDate.Text = "Include"
        Me.chkDate.UseVisualStyleBackColor = True
        '
        'numMaxDays
        '
        Me.numMaxDays.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.System
        Me.numMaxDays.Location = New System.Drawing.Point(686, 583)
        Me.numMaxDays.MaskInput = "nnnnnnnnn"
        Me.numMaxDays.MinValue = 0
        Me.numMaxDays.Name = "numMaxDays"
        Me.numMaxDays.Size = New System.Drawing.Size(43, 21)
        Me.numMaxDays.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.numMaxDays.TabIndex = 32
        Me.numMaxDays.Visible = False
        '
        'numMinDays
        '
        Me.numMinDays.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.System
        Me.numMinDays.Location = New System.Drawing.Point(744, 583)
        Me.numMinDays.MaskInput = "nnnnnnnnn"
        Me.numMinDays.MinValue = 0
        Me.numMinDays.Name = "numMinDays"
        Me.numMinDays.Size = New System.Drawing.Size(43, 21)
        Me.numMinDays.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.numMinDays.TabIndex = 31
        Me.numMinDays.Visible = False
        '
        'UltraGroupBox5
        '
        Me.UltraGroupBox5.Controls.Add(Me.chkAlphaMatch)
        Me.UltraGroupBox5.Controls.Add(Me.ChkManytoMany)
        Me.UltraGroupBox5.Controls.Add(Me.chkCreditCard)
        Me.UltraGroupBox5.Location = New System.Drawing.Point(113, 300)
        Me.UltraGroupBox5.Name = "UltraGroupBox5"
        Me.UltraGroupBox5.Size = New System.Drawing.Size(219, 94)
        Me.UltraGroupBox5.TabIndex = 33
        Me.UltraGroupBox5.Text = "In order of execution"
        '
        'chkAlphaMatch
        '
        Me.chkAlphaMatch.AutoSize = True
        Me.chkAlphaMatch.Location = New System.Drawing.Point(17, 65)
        Me.chkAlphaMatch.Name = "chkAlphaMatch"
        Me.chkAlphaMatch.Size = New System.Drawing.Size(162, 17)
        Me.chkAlphaMatch.TabIndex = 22
        Me.chkAlphaMatch.Text = "Alphanumeric Matching Field"
        Me.chkAlphaMatch.UseVisualStyleBackColor = True
        '
        'ChkManytoMany
        '
        Me.ChkManytoMany.AutoSize = True
        Me.ChkManytoMany.Location = New System.Drawing.Point(17, 42)
        Me.ChkManytoMany.Name = "ChkManytoMany"
        Me.ChkManytoMany.Size = New System.Drawing.Size(182, 17)
        Me.ChkManytoMany.TabIndex = 21
        Me.ChkManytoMany.Text = "Alphanumeric - 2 Matching Fields"
        Me.ChkManytoMany.UseVisualStyleBackColor = True
        '
        'chkCreditCard
        '
        Me.chkCreditCard.AutoSize = True
        Me.chkCreditCard.Location = New System.Drawing.Point(17, 19)
        Me.chkCreditCard.Name = "chkCreditCard"
        Me.chkCreditCard.Size = New System.Drawing.Size(182, 17)
        Me.chkCreditCard.TabIndex = 16
        Me.chkCreditCard.Text = "Alphanumeric - 3 Matching Fields"
        Me.chkCreditCard.UseVisualStyleBackColor = True
        '
        'lblRequiredAdvanced
        '
        Me.lblRequiredAdvanced.Location = New System.Drawing.Point(113, 557)
        Me.lblRequiredAdvanced.Name = "lblRequiredAdvanced"
        Me.lblRequiredAdvanced.Size = New System.Drawing.Size(638, 29)
        Me.lblRequiredAdvanced.TabIndex = 34
        Me.lblRequiredAdvanced.Text = "User Defined - requires SQL Express or SQL Server platform, and a Corporate or Pr" & _
            "ocessor license when licensed."
        '
        'frmMatchingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(799, 693)
        Me.Controls.Add(Me.lblRequiredAdvanced)
        Me.Controls.Add(Me.UltraGroupBox5)
        Me.Controls.Add(Me.numMaxDays)
        Me.Controls.Add(Me.numMinDays)
        Me.Controls.Add(Me.UltraGroupBox4)
        Me.Controls.Add(Me.UltraGroupBox3)
        Me.Controls.Add(Me.UltraGroupBox2)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Controls.Add(Me.lblAdditionalSettings)
        Me.Controls.Add(Me.comboManytoMany)
        Me.Controls.Add(Me.lblMatchRuleDesc)
        Me.Controls.Add(Me.cmdCloseNoSave)
        Me.Controls.Add(Me.cmdSaveandClose)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.UltraPictureBox1)
        Me.Controls.Add(Me.chkfuture2)
        Me.Controls.Add(Me.chkfuture1)
        Me.Controls.Add(Me.cmdFuture2)
        Me.Controls.Add(Me.cmdFuture1)
        Me.Controls.Add(Me.cmdCreditCard)
        Me.Controls.Add(Me.chkNonCheck)
        Me.Controls.Add(Me.chkVoidtoIssue)
        Me.Controls.Add(Me.chkChecktoCheck)
        Me.Controls.Add(Me.cmdNonCheck)
        Me.Controls.Add(Me.cmdManytoMany)
        Me.Controls.Add(Me.cmdAlphaMatch)
        Me.Controls.Add(Me.cmdVoidtoIssue)
        Me.Controls.Add(Me.cmdChecktoCheck)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMatchingOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Matching Rules"
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.UltraGroupBox2.PerformLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        Me.UltraGroupBox3.PerformLayout()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox4.ResumeLayout(False)
        Me.UltraGroupBox4.PerformLayout()
        CType(Me.numMinDays2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxDays2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox5.ResumeLayout(False)
        Me.UltraGroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdChecktoCheck As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdVoidtoIssue As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdAlphaMatch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdManytoMany As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdNonCheck As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkChecktoCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkVoidtoIssue As System.Windows.Forms.CheckBox
    Friend WithEvents chkNonCheck As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCreditCard As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdFuture1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdFuture2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkfuture1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkfuture2 As System.Windows.Forms.CheckBox
    Friend WithEvents UltraPopupControlContainer1 As Infragistics.Win.Misc.UltraPopupControlContainer
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Private WithEvents UltraFormattedLinkLabel1 As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdSaveandClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCloseNoSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblMatchRuleDesc As System.Windows.Forms.Label
    Friend WithEvents comboManytoMany As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdditionalSettings As System.Windows.Forms.Label
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkTransactionType As System.Windows.Forms.CheckBox
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents optAlpha As System.Windows.Forms.RadioButton
    Friend WithEvents optNumeric As System.Windows.Forms.RadioButton
    Friend WithEvents chkSiteNumber As System.Windows.Forms.CheckBox
    Friend WithEvents UltraGroupBox4 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinDays As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxDays As System.Windows.Forms.CheckBox
    Friend WithEvents chkAmount2 As System.Windows.Forms.CheckBox
    Friend WithEvents numMinDays2 As DevComponents.Editors.IntegerInput
    Friend WithEvents numMaxDays2 As DevComponents.Editors.IntegerInput
    Friend WithEvents numMaxDays As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents numMinDays As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UltraGroupBox5 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkAlphaMatch As System.Windows.Forms.CheckBox
    Friend WithEvents ChkManytoMany As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreditCard As System.Windows.Forms.CheckBox
    Friend WithEvents lblRequiredAdvanced As Infragistics.Win.Misc.UltraLabel
End Class
