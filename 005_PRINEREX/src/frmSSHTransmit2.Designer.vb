<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSSHTransmit2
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
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSSHStatus = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblSuccess = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.sftp = New nsoftware.IPWorksSSH.Sftp(Me.components)
        Me.lblTestMode = New Infragistics.Win.Misc.UltraLabel()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblPathEntered = New System.Windows.Forms.Label()
        Me.lblPathUsed = New System.Windows.Forms.Label()
        Me.lblPathsDiffer = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(195, 34)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(562, 49)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "We appreciate your patience during the transmittal process"
        '
        'txtSSHStatus
        '
        Me.txtSSHStatus.Location = New System.Drawing.Point(267, 92)
        Me.txtSSHStatus.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtSSHStatus.Multiline = True
        Me.txtSSHStatus.Name = "txtSSHStatus"
        Me.txtSSHStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSSHStatus.Size = New System.Drawing.Size(502, 269)
        Me.txtSSHStatus.TabIndex = 10
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(686, 486)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(138, 42)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblSuccess
        '
        Me.lblSuccess.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuccess.Location = New System.Drawing.Point(267, 395)
        Me.lblSuccess.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblSuccess.Name = "lblSuccess"
        Me.lblSuccess.Size = New System.Drawing.Size(369, 49)
        Me.lblSuccess.TabIndex = 12
        Me.lblSuccess.Text = "Issue file transmitted successfully"
        Me.lblSuccess.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.bank_next_128T
        Me.PictureBox1.Location = New System.Drawing.Point(33, 115)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(206, 228)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'sftp
        '
        Me.sftp.About = "IP*Works! SSH V9 [Build 5073]"
        Me.sftp.Firewall.Port = 80
        Me.sftp.RemotePath = "././././././././././././././././././././././././././"
        '
        'lblTestMode
        '
        Me.lblTestMode.Location = New System.Drawing.Point(33, 526)
        Me.lblTestMode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblTestMode.Name = "lblTestMode"
        Me.lblTestMode.Size = New System.Drawing.Size(168, 45)
        Me.lblTestMode.TabIndex = 13
        Me.lblTestMode.Text = "Test mode"
        Me.lblTestMode.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.Location = New System.Drawing.Point(274, 475)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(295, 22)
        Me.lblFileName.TabIndex = 14
        Me.lblFileName.Text = "lblFileName"
        Me.lblFileName.Visible = False
        '
        'lblPathEntered
        '
        Me.lblPathEntered.Location = New System.Drawing.Point(274, 497)
        Me.lblPathEntered.Name = "lblPathEntered"
        Me.lblPathEntered.Size = New System.Drawing.Size(309, 20)
        Me.lblPathEntered.TabIndex = 15
        Me.lblPathEntered.Text = "lblPathEntered"
        Me.lblPathEntered.Visible = False
        '
        'lblPathUsed
        '
        Me.lblPathUsed.Location = New System.Drawing.Point(274, 517)
        Me.lblPathUsed.Name = "lblPathUsed"
        Me.lblPathUsed.Size = New System.Drawing.Size(309, 20)
        Me.lblPathUsed.TabIndex = 16
        Me.lblPathUsed.Text = "lblPathUsed"
        Me.lblPathUsed.Visible = False
        '
        'lblPathsDiffer
        '
        Me.lblPathsDiffer.Location = New System.Drawing.Point(274, 537)
        Me.lblPathsDiffer.Name = "lblPathsDiffer"
        Me.lblPathsDiffer.Size = New System.Drawing.Size(438, 20)
        Me.lblPathsDiffer.TabIndex = 17
        Me.lblPathsDiffer.Text = "Note: It is normal for the two paths above to differ."
        Me.lblPathsDiffer.Visible = False
        '
        'frmSSHTransmit2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(879, 603)
        Me.Controls.Add(Me.lblPathsDiffer)
        Me.Controls.Add(Me.lblPathUsed)
        Me.Controls.Add(Me.lblPathEntered)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblTestMode)
        Me.Controls.Add(Me.lblSuccess)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtSSHStatus)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmSSHTransmit2"
        Me.Text = "SSH Transmission"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sftp As nsoftware.IPWorksSSH.Sftp
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtSSHStatus As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblSuccess As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTestMode As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblPathEntered As System.Windows.Forms.Label
    Friend WithEvents lblPathUsed As System.Windows.Forms.Label
    Friend WithEvents lblPathsDiffer As System.Windows.Forms.Label
End Class
