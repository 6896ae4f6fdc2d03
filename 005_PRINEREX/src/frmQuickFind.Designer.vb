<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuickFind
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
        Dim ValueListItem2 As Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem
        Dim ValueListItem5 As Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem
        Dim ValueListItem7 As Infragistics.Win.ValueListItem
        Dim ValueListItem8 As Infragistics.Win.ValueListItem
        Dim ValueListItem9 As Infragistics.Win.ValueListItem
        Dim ValueListItem10 As Infragistics.Win.ValueListItem
        Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem15 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem16 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem17 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem18 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        ValueListItem2 = New Infragistics.Win.ValueListItem()
        ValueListItem3 = New Infragistics.Win.ValueListItem()
        ValueListItem4 = New Infragistics.Win.ValueListItem()
        ValueListItem5 = New Infragistics.Win.ValueListItem()
        ValueListItem6 = New Infragistics.Win.ValueListItem()
        ValueListItem7 = New Infragistics.Win.ValueListItem()
        ValueListItem8 = New Infragistics.Win.ValueListItem()
        ValueListItem9 = New Infragistics.Win.ValueListItem()
        ValueListItem10 = New Infragistics.Win.ValueListItem()
        Me.cmdRunQF = New System.Windows.Forms.Button()
        Me.cmdCancelQF = New System.Windows.Forms.Button()
        Me.grpRecordType = New Infragistics.Win.Misc.UltraGroupBox()
        Me.OptionRecordType = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.grpdate = New Infragistics.Win.Misc.UltraGroupBox()
        Me.QuickFindDateTo = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.lblQFDateto = New System.Windows.Forms.Label()
        Me.lblQFDateFrom = New System.Windows.Forms.Label()
        Me.QuickFindDateFrom = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.OptionDate = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.grpamount = New Infragistics.Win.Misc.UltraGroupBox()
        Me.QFAmountTo = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.QFAmountFrom = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.lblQFAmountTo = New System.Windows.Forms.Label()
        Me.lblQFAmountFrom = New System.Windows.Forms.Label()
        Me.OptionAmount = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.grpcheck = New Infragistics.Win.Misc.UltraGroupBox()
        Me.qfcheckto = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.qfcheckfrom = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.lblqfcheckto = New System.Windows.Forms.Label()
        Me.lblqfcheckfrom = New System.Windows.Forms.Label()
        Me.OptionCheck = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.grpdescription = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.OptionDescription = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.grptext1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.txttext1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.OptionText1 = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtqfacctfrom = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtqfaccountto = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.grpRecordType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRecordType.SuspendLayout()
        CType(Me.OptionRecordType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpdate.SuspendLayout()
        CType(Me.QuickFindDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuickFindDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OptionDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpamount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpamount.SuspendLayout()
        CType(Me.QFAmountTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QFAmountFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OptionAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpcheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpcheck.SuspendLayout()
        CType(Me.qfcheckto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.qfcheckfrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OptionCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpdescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpdescription.SuspendLayout()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OptionDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grptext1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grptext1.SuspendLayout()
        CType(Me.txttext1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OptionText1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqfacctfrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqfaccountto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRunQF
        '
        Me.cmdRunQF.Location = New System.Drawing.Point(19, 338)
        Me.cmdRunQF.Name = "cmdRunQF"
        Me.cmdRunQF.Size = New System.Drawing.Size(281, 44)
        Me.cmdRunQF.TabIndex = 0
        Me.cmdRunQF.Text = "Run"
        Me.cmdRunQF.UseVisualStyleBackColor = True
        '
        'cmdCancelQF
        '
        Me.cmdCancelQF.Location = New System.Drawing.Point(423, 354)
        Me.cmdCancelQF.Name = "cmdCancelQF"
        Me.cmdCancelQF.Size = New System.Drawing.Size(84, 28)
        Me.cmdCancelQF.TabIndex = 1
        Me.cmdCancelQF.Text = "Close"
        Me.cmdCancelQF.UseVisualStyleBackColor = True
        '
        'grpRecordType
        '
        Me.grpRecordType.Controls.Add(Me.OptionRecordType)
        Me.grpRecordType.Location = New System.Drawing.Point(536, 111)
        Me.grpRecordType.Name = "grpRecordType"
        Me.grpRecordType.Size = New System.Drawing.Size(109, 207)
        Me.grpRecordType.TabIndex = 40
        Me.grpRecordType.Text = "Record Type"
        '
        'OptionRecordType
        '
        Me.OptionRecordType.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "%"
        ValueListItem1.DisplayText = "All Records"
        ValueListItem11.DataValue = "B"
        ValueListItem11.DisplayText = "Bank"
        ValueListItem12.DataValue = "G"
        ValueListItem12.DisplayText = "GL"
        Me.OptionRecordType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem11, ValueListItem12})
        Me.OptionRecordType.ItemSpacingVertical = 10
        Me.OptionRecordType.Location = New System.Drawing.Point(6, 19)
        Me.OptionRecordType.Name = "OptionRecordType"
        Me.OptionRecordType.Size = New System.Drawing.Size(90, 78)
        Me.OptionRecordType.TabIndex = 41
        '
        'grpdate
        '
        Me.grpdate.Controls.Add(Me.QuickFindDateTo)
        Me.grpdate.Controls.Add(Me.lblQFDateto)
        Me.grpdate.Controls.Add(Me.lblQFDateFrom)
        Me.grpdate.Controls.Add(Me.QuickFindDateFrom)
        Me.grpdate.Controls.Add(Me.OptionDate)
        Me.grpdate.Location = New System.Drawing.Point(10, 110)
        Me.grpdate.Name = "grpdate"
        Me.grpdate.Size = New System.Drawing.Size(102, 209)
        Me.grpdate.TabIndex = 42
        Me.grpdate.Text = "Date"
        '
        'QuickFindDateTo
        '
        Me.QuickFindDateTo.Location = New System.Drawing.Point(6, 174)
        Me.QuickFindDateTo.Name = "QuickFindDateTo"
        Me.QuickFindDateTo.Size = New System.Drawing.Size(90, 24)
        Me.QuickFindDateTo.TabIndex = 46
        '
        'lblQFDateto
        '
        Me.lblQFDateto.AutoSize = True
        Me.lblQFDateto.Location = New System.Drawing.Point(6, 155)
        Me.lblQFDateto.Name = "lblQFDateto"
        Me.lblQFDateto.Size = New System.Drawing.Size(46, 13)
        Me.lblQFDateto.TabIndex = 45
        Me.lblQFDateto.Text = "Label15"
        '
        'lblQFDateFrom
        '
        Me.lblQFDateFrom.AutoSize = True
        Me.lblQFDateFrom.Location = New System.Drawing.Point(6, 106)
        Me.lblQFDateFrom.Name = "lblQFDateFrom"
        Me.lblQFDateFrom.Size = New System.Drawing.Size(46, 13)
        Me.lblQFDateFrom.TabIndex = 44
        Me.lblQFDateFrom.Text = "Label15"
        '
        'QuickFindDateFrom
        '
        Me.QuickFindDateFrom.Location = New System.Drawing.Point(6, 121)
        Me.QuickFindDateFrom.Name = "QuickFindDateFrom"
        Me.QuickFindDateFrom.Size = New System.Drawing.Size(90, 24)
        Me.QuickFindDateFrom.TabIndex = 43
        '
        'OptionDate
        '
        Me.OptionDate.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem13.DataValue = "Off"
        ValueListItem13.DisplayText = "Off"
        ValueListItem14.DataValue = "Single"
        ValueListItem14.DisplayText = "Single"
        ValueListItem15.DataValue = "Range"
        ValueListItem15.DisplayText = "Range"
        Me.OptionDate.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem13, ValueListItem14, ValueListItem15})
        Me.OptionDate.ItemSpacingVertical = 10
        Me.OptionDate.Location = New System.Drawing.Point(6, 19)
        Me.OptionDate.Name = "OptionDate"
        Me.OptionDate.Size = New System.Drawing.Size(80, 79)
        Me.OptionDate.TabIndex = 42
        '
        'grpamount
        '
        Me.grpamount.Controls.Add(Me.QFAmountTo)
        Me.grpamount.Controls.Add(Me.QFAmountFrom)
        Me.grpamount.Controls.Add(Me.lblQFAmountTo)
        Me.grpamount.Controls.Add(Me.lblQFAmountFrom)
        Me.grpamount.Controls.Add(Me.OptionAmount)
        Me.grpamount.Location = New System.Drawing.Point(119, 110)
        Me.grpamount.Name = "grpamount"
        Me.grpamount.Size = New System.Drawing.Size(92, 208)
        Me.grpamount.TabIndex = 43
        Me.grpamount.Text = "Amount"
        '
        'QFAmountTo
        '
        Me.QFAmountTo.Location = New System.Drawing.Point(6, 173)
        Me.QFAmountTo.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.QFAmountTo.MaskInput = "{currency:-9.2}"
        Me.QFAmountTo.Name = "QFAmountTo"
        Me.QFAmountTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.QFAmountTo.Size = New System.Drawing.Size(76, 24)
        Me.QFAmountTo.TabIndex = 48
        '
        'QFAmountFrom
        '
        Me.QFAmountFrom.Location = New System.Drawing.Point(6, 120)
        Me.QFAmountFrom.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.QFAmountFrom.MaskInput = "{currency:-9.2:c}"
        Me.QFAmountFrom.Name = "QFAmountFrom"
        Me.QFAmountFrom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.QFAmountFrom.Size = New System.Drawing.Size(76, 24)
        Me.QFAmountFrom.TabIndex = 47
        '
        'lblQFAmountTo
        '
        Me.lblQFAmountTo.AutoSize = True
        Me.lblQFAmountTo.Location = New System.Drawing.Point(3, 154)
        Me.lblQFAmountTo.Name = "lblQFAmountTo"
        Me.lblQFAmountTo.Size = New System.Drawing.Size(46, 13)
        Me.lblQFAmountTo.TabIndex = 46
        Me.lblQFAmountTo.Text = "Label15"
        '
        'lblQFAmountFrom
        '
        Me.lblQFAmountFrom.AutoSize = True
        Me.lblQFAmountFrom.Location = New System.Drawing.Point(6, 105)
        Me.lblQFAmountFrom.Name = "lblQFAmountFrom"
        Me.lblQFAmountFrom.Size = New System.Drawing.Size(46, 13)
        Me.lblQFAmountFrom.TabIndex = 45
        Me.lblQFAmountFrom.Text = "Label15"
        '
        'OptionAmount
        '
        Me.OptionAmount.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem16.DataValue = "Off"
        ValueListItem16.DisplayText = "Off"
        ValueListItem17.DataValue = "Single"
        ValueListItem17.DisplayText = "Single"
        ValueListItem18.DataValue = "Range"
        ValueListItem18.DisplayText = "Range"
        Me.OptionAmount.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem16, ValueListItem17, ValueListItem18})
        Me.OptionAmount.ItemSpacingVertical = 10
        Me.OptionAmount.Location = New System.Drawing.Point(6, 18)
        Me.OptionAmount.Name = "OptionAmount"
        Me.OptionAmount.Size = New System.Drawing.Size(76, 80)
        Me.OptionAmount.TabIndex = 43
        '
        'grpcheck
        '
        Me.grpcheck.Controls.Add(Me.qfcheckto)
        Me.grpcheck.Controls.Add(Me.qfcheckfrom)
        Me.grpcheck.Controls.Add(Me.lblqfcheckto)
        Me.grpcheck.Controls.Add(Me.lblqfcheckfrom)
        Me.grpcheck.Controls.Add(Me.OptionCheck)
        Me.grpcheck.Location = New System.Drawing.Point(218, 111)
        Me.grpcheck.Name = "grpcheck"
        Me.grpcheck.Size = New System.Drawing.Size(97, 208)
        Me.grpcheck.TabIndex = 44
        Me.grpcheck.Text = "Check"
        '
        'qfcheckto
        '
        Me.qfcheckto.Location = New System.Drawing.Point(6, 173)
        Me.qfcheckto.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.qfcheckto.MaskInput = "nnnnnnnnnnnn"
        Me.qfcheckto.MaxValue = CType(999999999999L, Long)
        Me.qfcheckto.MinValue = CType(-999999999999L, Long)
        Me.qfcheckto.Name = "qfcheckto"
        Me.qfcheckto.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.qfcheckto.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.qfcheckto.Size = New System.Drawing.Size(87, 24)
        Me.qfcheckto.TabIndex = 49
        '
        'qfcheckfrom
        '
        Me.qfcheckfrom.Location = New System.Drawing.Point(6, 120)
        Me.qfcheckfrom.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.qfcheckfrom.MaskInput = "nnnnnnnnnnnnn"
        Me.qfcheckfrom.MaxValue = CType(999999999999L, Long)
        Me.qfcheckfrom.MinValue = CType(-999999999999L, Long)
        Me.qfcheckfrom.Name = "qfcheckfrom"
        Me.qfcheckfrom.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.qfcheckfrom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.qfcheckfrom.Size = New System.Drawing.Size(87, 24)
        Me.qfcheckfrom.TabIndex = 48
        '
        'lblqfcheckto
        '
        Me.lblqfcheckto.AutoSize = True
        Me.lblqfcheckto.Location = New System.Drawing.Point(6, 154)
        Me.lblqfcheckto.Name = "lblqfcheckto"
        Me.lblqfcheckto.Size = New System.Drawing.Size(46, 13)
        Me.lblqfcheckto.TabIndex = 47
        Me.lblqfcheckto.Text = "Label15"
        '
        'lblqfcheckfrom
        '
        Me.lblqfcheckfrom.AutoSize = True
        Me.lblqfcheckfrom.Location = New System.Drawing.Point(6, 105)
        Me.lblqfcheckfrom.Name = "lblqfcheckfrom"
        Me.lblqfcheckfrom.Size = New System.Drawing.Size(46, 13)
        Me.lblqfcheckfrom.TabIndex = 46
        Me.lblqfcheckfrom.Text = "Label15"
        '
        'OptionCheck
        '
        Me.OptionCheck.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem2.DataValue = "Off"
        ValueListItem2.DisplayText = "Off"
        ValueListItem3.DataValue = "Single"
        ValueListItem3.DisplayText = "Single"
        ValueListItem4.DataValue = "Range"
        ValueListItem4.DisplayText = "Range"
        Me.OptionCheck.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem2, ValueListItem3, ValueListItem4})
        Me.OptionCheck.ItemSpacingVertical = 10
        Me.OptionCheck.Location = New System.Drawing.Point(6, 19)
        Me.OptionCheck.Name = "OptionCheck"
        Me.OptionCheck.Size = New System.Drawing.Size(69, 78)
        Me.OptionCheck.TabIndex = 44
        '
        'grpdescription
        '
        Me.grpdescription.Controls.Add(Me.txtDescription)
        Me.grpdescription.Controls.Add(Me.OptionDescription)
        Me.grpdescription.Location = New System.Drawing.Point(322, 111)
        Me.grpdescription.Name = "grpdescription"
        Me.grpdescription.Size = New System.Drawing.Size(109, 207)
        Me.grpdescription.TabIndex = 45
        Me.grpdescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(6, 119)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(90, 24)
        Me.txtDescription.TabIndex = 46
        '
        'OptionDescription
        '
        Me.OptionDescription.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem5.DataValue = "Off"
        ValueListItem5.DisplayText = "Off"
        ValueListItem6.DataValue = "Starts"
        ValueListItem6.DisplayText = "Starts With"
        ValueListItem7.DataValue = "Is"
        ValueListItem7.DisplayText = "Equals"
        Me.OptionDescription.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem5, ValueListItem6, ValueListItem7})
        Me.OptionDescription.ItemSpacingVertical = 10
        Me.OptionDescription.Location = New System.Drawing.Point(6, 19)
        Me.OptionDescription.Name = "OptionDescription"
        Me.OptionDescription.Size = New System.Drawing.Size(90, 78)
        Me.OptionDescription.TabIndex = 45
        '
        'grptext1
        '
        Me.grptext1.Controls.Add(Me.txttext1)
        Me.grptext1.Controls.Add(Me.OptionText1)
        Me.grptext1.Location = New System.Drawing.Point(438, 110)
        Me.grptext1.Name = "grptext1"
        Me.grptext1.Size = New System.Drawing.Size(91, 208)
        Me.grptext1.TabIndex = 46
        Me.grptext1.Text = "Text1"
        '
        'txttext1
        '
        Me.txttext1.Location = New System.Drawing.Point(6, 120)
        Me.txttext1.Name = "txttext1"
        Me.txttext1.Size = New System.Drawing.Size(79, 24)
        Me.txttext1.TabIndex = 47
        '
        'OptionText1
        '
        Me.OptionText1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem8.DataValue = "Off"
        ValueListItem8.DisplayText = "Off"
        ValueListItem9.DataValue = "Starts"
        ValueListItem9.DisplayText = "Starts With"
        ValueListItem10.DataValue = "Is"
        ValueListItem10.DisplayText = "Equals"
        Me.OptionText1.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem8, ValueListItem9, ValueListItem10})
        Me.OptionText1.ItemSpacingVertical = 10
        Me.OptionText1.Location = New System.Drawing.Point(6, 19)
        Me.OptionText1.Name = "OptionText1"
        Me.OptionText1.Size = New System.Drawing.Size(80, 79)
        Me.OptionText1.TabIndex = 46
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(115, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(391, 88)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Use this form to quickly locate records."
        '
        'txtqfacctfrom
        '
        Me.txtqfacctfrom.Location = New System.Drawing.Point(320, 324)
        Me.txtqfacctfrom.Name = "txtqfacctfrom"
        Me.txtqfacctfrom.Size = New System.Drawing.Size(39, 24)
        Me.txtqfacctfrom.TabIndex = 50
        '
        'txtqfaccountto
        '
        Me.txtqfaccountto.Location = New System.Drawing.Point(320, 361)
        Me.txtqfaccountto.Name = "txtqfaccountto"
        Me.txtqfaccountto.Size = New System.Drawing.Size(39, 24)
        Me.txtqfaccountto.TabIndex = 51
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.record_2_search_48
        Me.PictureBox1.Location = New System.Drawing.Point(19, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(61, 57)
        Me.PictureBox1.TabIndex = 52
        Me.PictureBox1.TabStop = False
        '
        'frmQuickFind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 402)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtqfaccountto)
        Me.Controls.Add(Me.txtqfacctfrom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grptext1)
        Me.Controls.Add(Me.grpdescription)
        Me.Controls.Add(Me.grpcheck)
        Me.Controls.Add(Me.grpamount)
        Me.Controls.Add(Me.grpdate)
        Me.Controls.Add(Me.grpRecordType)
        Me.Controls.Add(Me.cmdCancelQF)
        Me.Controls.Add(Me.cmdRunQF)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuickFind"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Quick Find"
        CType(Me.grpRecordType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRecordType.ResumeLayout(False)
        CType(Me.OptionRecordType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpdate.ResumeLayout(False)
        Me.grpdate.PerformLayout()
        CType(Me.QuickFindDateTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QuickFindDateFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OptionDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpamount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpamount.ResumeLayout(False)
        Me.grpamount.PerformLayout()
        CType(Me.QFAmountTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QFAmountFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OptionAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpcheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpcheck.ResumeLayout(False)
        Me.grpcheck.PerformLayout()
        CType(Me.qfcheckto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.qfcheckfrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OptionCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpdescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpdescription.ResumeLayout(False)
        Me.grpdescription.PerformLayout()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OptionDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grptext1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grptext1.ResumeLayout(False)
        Me.grptext1.PerformLayout()
        CType(Me.txttext1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OptionText1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqfacctfrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqfaccountto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdRunQF As System.Windows.Forms.Button
    Friend WithEvents cmdCancelQF As System.Windows.Forms.Button
    Friend WithEvents grpRecordType As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents OptionRecordType As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents grpdate As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents grpamount As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents grpcheck As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents grpdescription As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents grptext1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents OptionDate As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents OptionAmount As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents OptionCheck As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents OptionDescription As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents OptionText1 As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents QuickFindDateFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents QuickFindDateTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents lblQFDateto As System.Windows.Forms.Label
    Friend WithEvents lblQFDateFrom As System.Windows.Forms.Label
    Friend WithEvents lblQFAmountTo As System.Windows.Forms.Label
    Friend WithEvents lblQFAmountFrom As System.Windows.Forms.Label
    Friend WithEvents QFAmountTo As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents QFAmountFrom As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents lblqfcheckto As System.Windows.Forms.Label
    Friend WithEvents lblqfcheckfrom As System.Windows.Forms.Label
    Friend WithEvents qfcheckto As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents qfcheckfrom As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txttext1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtqfacctfrom As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtqfaccountto As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
