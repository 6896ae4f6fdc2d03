<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePassword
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
        Me.groupTSpassword = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cmdUpdateTSPWD = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblTSNewPWD = New Infragistics.Win.Misc.UltraLabel()
        Me.txtTSExistingPWD = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblTSExistingPWD = New Infragistics.Win.Misc.UltraLabel()
        Me.lblTSUserID = New Infragistics.Win.Misc.UltraLabel()
        Me.txtTSPWDConfirm2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtTSPWDConfirm1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtTSUserID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.groupSQLPassword = New Infragistics.Win.Misc.UltraGroupBox()
        Me.cmdUpdateSQLPWD = New Infragistics.Win.Misc.UltraButton()
        Me.txtSQLConfirmPWD = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSQLNewPWD = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSQLPWD = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSQLID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblConfirmSQLPWD = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSQLNewPWD = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSQLPWD = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSQLID = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdClosePWD = New Infragistics.Win.Misc.UltraButton()
        CType(Me.groupTSpassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupTSpassword.SuspendLayout()
        CType(Me.txtTSExistingPWD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTSPWDConfirm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTSPWDConfirm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTSUserID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupSQLPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupSQLPassword.SuspendLayout()
        CType(Me.txtSQLConfirmPWD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSQLNewPWD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSQLPWD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSQLID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupTSpassword
        '
        Me.groupTSpassword.Controls.Add(Me.cmdUpdateTSPWD)
        Me.groupTSpassword.Controls.Add(Me.UltraLabel1)
        Me.groupTSpassword.Controls.Add(Me.lblTSNewPWD)
        Me.groupTSpassword.Controls.Add(Me.txtTSExistingPWD)
        Me.groupTSpassword.Controls.Add(Me.lblTSExistingPWD)
        Me.groupTSpassword.Controls.Add(Me.lblTSUserID)
        Me.groupTSpassword.Controls.Add(Me.txtTSPWDConfirm2)
        Me.groupTSpassword.Controls.Add(Me.txtTSPWDConfirm1)
        Me.groupTSpassword.Controls.Add(Me.txtTSUserID)
        Me.groupTSpassword.Location = New System.Drawing.Point(22, 27)
        Me.groupTSpassword.Name = "groupTSpassword"
        Me.groupTSpassword.Size = New System.Drawing.Size(486, 188)
        Me.groupTSpassword.TabIndex = 0
        Me.groupTSpassword.Text = "Ledgerwise Password"
        '
        'cmdUpdateTSPWD
        '
        Me.cmdUpdateTSPWD.Location = New System.Drawing.Point(362, 75)
        Me.cmdUpdateTSPWD.Name = "cmdUpdateTSPWD"
        Me.cmdUpdateTSPWD.Size = New System.Drawing.Size(96, 27)
        Me.cmdUpdateTSPWD.TabIndex = 5
        Me.cmdUpdateTSPWD.Text = "Update"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(20, 144)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(155, 17)
        Me.UltraLabel1.TabIndex = 7
        Me.UltraLabel1.Text = "Confirm Your New Password"
        '
        'lblTSNewPWD
        '
        Me.lblTSNewPWD.Location = New System.Drawing.Point(20, 106)
        Me.lblTSNewPWD.Name = "lblTSNewPWD"
        Me.lblTSNewPWD.Size = New System.Drawing.Size(145, 17)
        Me.lblTSNewPWD.TabIndex = 6
        Me.lblTSNewPWD.Text = "Enter Your New Password"
        '
        'txtTSExistingPWD
        '
        Me.txtTSExistingPWD.Location = New System.Drawing.Point(196, 69)
        Me.txtTSExistingPWD.Name = "txtTSExistingPWD"
        Me.txtTSExistingPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtTSExistingPWD.Size = New System.Drawing.Size(121, 24)
        Me.txtTSExistingPWD.TabIndex = 2
        '
        'lblTSExistingPWD
        '
        Me.lblTSExistingPWD.Location = New System.Drawing.Point(20, 69)
        Me.lblTSExistingPWD.Name = "lblTSExistingPWD"
        Me.lblTSExistingPWD.Size = New System.Drawing.Size(101, 17)
        Me.lblTSExistingPWD.TabIndex = 4
        Me.lblTSExistingPWD.Text = "Existing Password"
        '
        'lblTSUserID
        '
        Me.lblTSUserID.Location = New System.Drawing.Point(20, 35)
        Me.lblTSUserID.Name = "lblTSUserID"
        Me.lblTSUserID.Size = New System.Drawing.Size(86, 17)
        Me.lblTSUserID.TabIndex = 3
        Me.lblTSUserID.Text = "User ID"
        '
        'txtTSPWDConfirm2
        '
        Me.txtTSPWDConfirm2.Location = New System.Drawing.Point(196, 140)
        Me.txtTSPWDConfirm2.Name = "txtTSPWDConfirm2"
        Me.txtTSPWDConfirm2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtTSPWDConfirm2.Size = New System.Drawing.Size(121, 24)
        Me.txtTSPWDConfirm2.TabIndex = 4
        '
        'txtTSPWDConfirm1
        '
        Me.txtTSPWDConfirm1.Location = New System.Drawing.Point(196, 102)
        Me.txtTSPWDConfirm1.Name = "txtTSPWDConfirm1"
        Me.txtTSPWDConfirm1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtTSPWDConfirm1.Size = New System.Drawing.Size(121, 24)
        Me.txtTSPWDConfirm1.TabIndex = 3
        '
        'txtTSUserID
        '
        Me.txtTSUserID.Location = New System.Drawing.Point(196, 31)
        Me.txtTSUserID.Name = "txtTSUserID"
        Me.txtTSUserID.Size = New System.Drawing.Size(121, 24)
        Me.txtTSUserID.TabIndex = 1
        '
        'groupSQLPassword
        '
        Me.groupSQLPassword.Controls.Add(Me.cmdUpdateSQLPWD)
        Me.groupSQLPassword.Controls.Add(Me.txtSQLConfirmPWD)
        Me.groupSQLPassword.Controls.Add(Me.txtSQLNewPWD)
        Me.groupSQLPassword.Controls.Add(Me.txtSQLPWD)
        Me.groupSQLPassword.Controls.Add(Me.txtSQLID)
        Me.groupSQLPassword.Controls.Add(Me.lblConfirmSQLPWD)
        Me.groupSQLPassword.Controls.Add(Me.lblSQLNewPWD)
        Me.groupSQLPassword.Controls.Add(Me.lblSQLPWD)
        Me.groupSQLPassword.Controls.Add(Me.lblSQLID)
        Me.groupSQLPassword.Location = New System.Drawing.Point(22, 240)
        Me.groupSQLPassword.Name = "groupSQLPassword"
        Me.groupSQLPassword.Size = New System.Drawing.Size(486, 147)
        Me.groupSQLPassword.TabIndex = 1
        Me.groupSQLPassword.Text = "SQL Password"
        '
        'cmdUpdateSQLPWD
        '
        Me.cmdUpdateSQLPWD.Location = New System.Drawing.Point(362, 55)
        Me.cmdUpdateSQLPWD.Name = "cmdUpdateSQLPWD"
        Me.cmdUpdateSQLPWD.Size = New System.Drawing.Size(96, 27)
        Me.cmdUpdateSQLPWD.TabIndex = 12
        Me.cmdUpdateSQLPWD.Text = "Update"
        '
        'txtSQLConfirmPWD
        '
        Me.txtSQLConfirmPWD.Location = New System.Drawing.Point(196, 106)
        Me.txtSQLConfirmPWD.Name = "txtSQLConfirmPWD"
        Me.txtSQLConfirmPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLConfirmPWD.Size = New System.Drawing.Size(121, 24)
        Me.txtSQLConfirmPWD.TabIndex = 11
        '
        'txtSQLNewPWD
        '
        Me.txtSQLNewPWD.Location = New System.Drawing.Point(196, 79)
        Me.txtSQLNewPWD.Name = "txtSQLNewPWD"
        Me.txtSQLNewPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLNewPWD.Size = New System.Drawing.Size(121, 24)
        Me.txtSQLNewPWD.TabIndex = 10
        '
        'txtSQLPWD
        '
        Me.txtSQLPWD.Location = New System.Drawing.Point(196, 52)
        Me.txtSQLPWD.Name = "txtSQLPWD"
        Me.txtSQLPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLPWD.Size = New System.Drawing.Size(121, 24)
        Me.txtSQLPWD.TabIndex = 9
        '
        'txtSQLID
        '
        Me.txtSQLID.Location = New System.Drawing.Point(196, 25)
        Me.txtSQLID.Name = "txtSQLID"
        Me.txtSQLID.Size = New System.Drawing.Size(121, 24)
        Me.txtSQLID.TabIndex = 8
        '
        'lblConfirmSQLPWD
        '
        Me.lblConfirmSQLPWD.Location = New System.Drawing.Point(20, 107)
        Me.lblConfirmSQLPWD.Name = "lblConfirmSQLPWD"
        Me.lblConfirmSQLPWD.Size = New System.Drawing.Size(155, 17)
        Me.lblConfirmSQLPWD.TabIndex = 7
        Me.lblConfirmSQLPWD.Text = "Confirm your New Password"
        '
        'lblSQLNewPWD
        '
        Me.lblSQLNewPWD.Location = New System.Drawing.Point(20, 81)
        Me.lblSQLNewPWD.Name = "lblSQLNewPWD"
        Me.lblSQLNewPWD.Size = New System.Drawing.Size(145, 17)
        Me.lblSQLNewPWD.TabIndex = 6
        Me.lblSQLNewPWD.Text = "Enter your New Password"
        '
        'lblSQLPWD
        '
        Me.lblSQLPWD.Location = New System.Drawing.Point(20, 55)
        Me.lblSQLPWD.Name = "lblSQLPWD"
        Me.lblSQLPWD.Size = New System.Drawing.Size(101, 17)
        Me.lblSQLPWD.TabIndex = 5
        Me.lblSQLPWD.Text = "Existing Password"
        '
        'lblSQLID
        '
        Me.lblSQLID.Location = New System.Drawing.Point(20, 29)
        Me.lblSQLID.Name = "lblSQLID"
        Me.lblSQLID.Size = New System.Drawing.Size(86, 17)
        Me.lblSQLID.TabIndex = 4
        Me.lblSQLID.Text = "SQL User ID"
        '
        'cmdClosePWD
        '
        Me.cmdClosePWD.Location = New System.Drawing.Point(145, 393)
        Me.cmdClosePWD.Name = "cmdClosePWD"
        Me.cmdClosePWD.Size = New System.Drawing.Size(115, 32)
        Me.cmdClosePWD.TabIndex = 2
        Me.cmdClosePWD.Text = "Close"
        '
        'frmChangePassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 437)
        Me.Controls.Add(Me.cmdClosePWD)
        Me.Controls.Add(Me.groupSQLPassword)
        Me.Controls.Add(Me.groupTSpassword)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePassword"
        Me.Text = "Change Password"
        CType(Me.groupTSpassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupTSpassword.ResumeLayout(False)
        Me.groupTSpassword.PerformLayout()
        CType(Me.txtTSExistingPWD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTSPWDConfirm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTSPWDConfirm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTSUserID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupSQLPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupSQLPassword.ResumeLayout(False)
        Me.groupSQLPassword.PerformLayout()
        CType(Me.txtSQLConfirmPWD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSQLNewPWD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSQLPWD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSQLID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupTSpassword As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents groupSQLPassword As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cmdClosePWD As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtTSPWDConfirm2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtTSPWDConfirm1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtTSUserID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTSNewPWD As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTSExistingPWD As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblTSExistingPWD As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTSUserID As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdUpdateTSPWD As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUpdateSQLPWD As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtSQLConfirmPWD As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSQLNewPWD As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSQLPWD As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSQLID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblConfirmSQLPWD As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSQLNewPWD As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSQLPWD As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSQLID As Infragistics.Win.Misc.UltraLabel
End Class
