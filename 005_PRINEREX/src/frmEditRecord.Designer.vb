<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRecord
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
        Dim UltraLabel12_Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtText1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtText2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtText3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtText4 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtText5 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSite = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ddCardType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chknumeditor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.AmountEditor = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.dtDateEdit = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtFollowUp = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSiteAN = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtText1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtText2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtText3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtText4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtText5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddCardType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chknumeditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AmountEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtDateEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFollowUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSiteAN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSave
        '
        Me.cmdSave.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdSave.Location = New System.Drawing.Point(386, 378)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(124, 44)
        Me.cmdSave.TabIndex = 12
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdCancel
        '
        Me.cmdCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdCancel.Location = New System.Drawing.Point(64, 378)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(124, 44)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(23, 82)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(89, 20)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Amount"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(23, 109)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(89, 20)
        Me.UltraLabel2.TabIndex = 4
        Me.UltraLabel2.Text = "Date"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(23, 136)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(89, 20)
        Me.UltraLabel3.TabIndex = 5
        Me.UltraLabel3.Text = "Description"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(23, 163)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(89, 20)
        Me.UltraLabel4.TabIndex = 6
        Me.UltraLabel4.Text = "Check Number"
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(23, 190)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(89, 20)
        Me.UltraLabel5.TabIndex = 7
        Me.UltraLabel5.Text = "Text1"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(23, 217)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(89, 20)
        Me.UltraLabel6.TabIndex = 8
        Me.UltraLabel6.Text = "Text2"
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Location = New System.Drawing.Point(23, 244)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(89, 20)
        Me.UltraLabel7.TabIndex = 9
        Me.UltraLabel7.Text = "Text3"
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Location = New System.Drawing.Point(283, 82)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel8.TabIndex = 10
        Me.UltraLabel8.Text = "Text4"
        '
        'UltraLabel9
        '
        Me.UltraLabel9.Location = New System.Drawing.Point(283, 110)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel9.TabIndex = 11
        Me.UltraLabel9.Text = "Text5"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(118, 136)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(131, 24)
        Me.txtDescription.TabIndex = 3
        '
        'txtText1
        '
        Me.txtText1.Location = New System.Drawing.Point(118, 190)
        Me.txtText1.Name = "txtText1"
        Me.txtText1.Size = New System.Drawing.Size(131, 24)
        Me.txtText1.TabIndex = 5
        '
        'txtText2
        '
        Me.txtText2.Location = New System.Drawing.Point(118, 217)
        Me.txtText2.Name = "txtText2"
        Me.txtText2.Size = New System.Drawing.Size(131, 24)
        Me.txtText2.TabIndex = 6
        '
        'txtText3
        '
        Me.txtText3.Location = New System.Drawing.Point(118, 244)
        Me.txtText3.Name = "txtText3"
        Me.txtText3.Size = New System.Drawing.Size(131, 24)
        Me.txtText3.TabIndex = 7
        '
        'txtText4
        '
        Me.txtText4.Location = New System.Drawing.Point(377, 82)
        Me.txtText4.Name = "txtText4"
        Me.txtText4.Size = New System.Drawing.Size(133, 24)
        Me.txtText4.TabIndex = 8
        '
        'txtText5
        '
        Me.txtText5.Location = New System.Drawing.Point(377, 110)
        Me.txtText5.Name = "txtText5"
        Me.txtText5.Size = New System.Drawing.Size(133, 24)
        Me.txtText5.TabIndex = 9
        '
        'UltraLabel10
        '
        Me.UltraLabel10.Location = New System.Drawing.Point(283, 138)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel10.TabIndex = 21
        Me.UltraLabel10.Text = "Site"
        '
        'UltraLabel11
        '
        Me.UltraLabel11.Location = New System.Drawing.Point(283, 198)
        Me.UltraLabel11.Name = "UltraLabel11"
        Me.UltraLabel11.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel11.TabIndex = 22
        Me.UltraLabel11.Text = "Card Type"
        '
        'txtSite
        '
        Me.txtSite.Location = New System.Drawing.Point(377, 138)
        Me.txtSite.Name = "txtSite"
        Me.txtSite.Size = New System.Drawing.Size(133, 24)
        Me.txtSite.TabIndex = 10
        '
        'ddCardType
        '
        Me.ddCardType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddCardType.Location = New System.Drawing.Point(377, 198)
        Me.ddCardType.Name = "ddCardType"
        Me.ddCardType.Size = New System.Drawing.Size(133, 24)
        Me.ddCardType.TabIndex = 11
        '
        'chknumeditor
        '
        Me.chknumeditor.Location = New System.Drawing.Point(118, 163)
        Me.chknumeditor.MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.chknumeditor.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.chknumeditor.MaskInput = "nnnnnnnnnnnn"
        Me.chknumeditor.MaxValue = 999999999999
        Me.chknumeditor.MinValue = -2147483647
        Me.chknumeditor.Name = "chknumeditor"
        Me.chknumeditor.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Long]
        Me.chknumeditor.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.chknumeditor.Size = New System.Drawing.Size(131, 24)
        Me.chknumeditor.TabIndex = 4
        '
        'AmountEditor
        '
        Me.AmountEditor.Location = New System.Drawing.Point(118, 82)
        Me.AmountEditor.MaskInput = "{currency:-9.2:c}"
        Me.AmountEditor.Name = "AmountEditor"
        Me.AmountEditor.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.AmountEditor.Size = New System.Drawing.Size(131, 24)
        Me.AmountEditor.TabIndex = 1
        '
        'dtDateEdit
        '
        UltraLabel12_Appearance1.TextHAlignAsString = "Center"
        Me.dtDateEdit.Appearance = UltraLabel12_Appearance1
        Me.dtDateEdit.DateTime = New Date(2008, 1, 1, 0, 0, 0, 0)
        Me.dtDateEdit.Location = New System.Drawing.Point(118, 109)
        Me.dtDateEdit.MaxDate = New Date(2100, 1, 1, 0, 0, 0, 0)
        Me.dtDateEdit.Name = "dtDateEdit"
        Me.dtDateEdit.Size = New System.Drawing.Size(131, 24)
        Me.dtDateEdit.TabIndex = 2
        Me.dtDateEdit.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'UltraLabel12
        '
        Me.UltraLabel12.Location = New System.Drawing.Point(23, 12)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(461, 64)
        Me.UltraLabel12.TabIndex = 23
        Me.UltraLabel12.Text = "Edit the desired values and click Save when completed.  Click Cancel to return to" & _
    " the Reporting Grid"
        '
        'UltraLabel13
        '
        Me.UltraLabel13.Location = New System.Drawing.Point(283, 248)
        Me.UltraLabel13.Name = "UltraLabel13"
        Me.UltraLabel13.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel13.TabIndex = 24
        Me.UltraLabel13.Text = "Follow Up"
        '
        'txtFollowUp
        '
        Me.txtFollowUp.Location = New System.Drawing.Point(377, 244)
        Me.txtFollowUp.MaxLength = 255
        Me.txtFollowUp.Multiline = True
        Me.txtFollowUp.Name = "txtFollowUp"
        Me.txtFollowUp.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFollowUp.Size = New System.Drawing.Size(133, 83)
        Me.txtFollowUp.TabIndex = 12
        '
        'txtSiteAN
        '
        Me.txtSiteAN.Location = New System.Drawing.Point(377, 168)
        Me.txtSiteAN.Name = "txtSiteAN"
        Me.txtSiteAN.Size = New System.Drawing.Size(133, 24)
        Me.txtSiteAN.TabIndex = 25
        '
        'UltraLabel14
        '
        Me.UltraLabel14.Location = New System.Drawing.Point(283, 168)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel14.TabIndex = 26
        Me.UltraLabel14.Text = "Site"
        '
        'frmEditRecord
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 434)
        Me.Controls.Add(Me.UltraLabel14)
        Me.Controls.Add(Me.txtSiteAN)
        Me.Controls.Add(Me.txtFollowUp)
        Me.Controls.Add(Me.UltraLabel13)
        Me.Controls.Add(Me.UltraLabel12)
        Me.Controls.Add(Me.dtDateEdit)
        Me.Controls.Add(Me.AmountEditor)
        Me.Controls.Add(Me.chknumeditor)
        Me.Controls.Add(Me.ddCardType)
        Me.Controls.Add(Me.txtSite)
        Me.Controls.Add(Me.UltraLabel11)
        Me.Controls.Add(Me.UltraLabel10)
        Me.Controls.Add(Me.txtText5)
        Me.Controls.Add(Me.txtText4)
        Me.Controls.Add(Me.txtText3)
        Me.Controls.Add(Me.txtText2)
        Me.Controls.Add(Me.txtText1)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.UltraLabel9)
        Me.Controls.Add(Me.UltraLabel8)
        Me.Controls.Add(Me.UltraLabel7)
        Me.Controls.Add(Me.UltraLabel6)
        Me.Controls.Add(Me.UltraLabel5)
        Me.Controls.Add(Me.UltraLabel4)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditRecord"
        Me.Text = "Edit a Record"
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtText1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtText2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtText3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtText4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtText5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddCardType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chknumeditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AmountEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtDateEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFollowUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSiteAN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtText1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtText2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtText3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtText4 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtText5 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSite As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ddCardType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents chknumeditor As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents AmountEditor As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents dtDateEdit As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel13 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtFollowUp As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSiteAN As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
End Class
