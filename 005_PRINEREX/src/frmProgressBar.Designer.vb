<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressBar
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
        Me.UltraProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblProfilesSubText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'UltraProgressBar1
        '
        Me.UltraProgressBar1.Location = New System.Drawing.Point(105, 109)
        Me.UltraProgressBar1.Name = "UltraProgressBar1"
        Me.UltraProgressBar1.Size = New System.Drawing.Size(420, 23)
        Me.UltraProgressBar1.TabIndex = 0
        Me.UltraProgressBar1.Text = "[Formatted]"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel3.Location = New System.Drawing.Point(140, 54)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(2)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(375, 27)
        Me.UltraLabel3.TabIndex = 76
        Me.UltraLabel3.Text = "Writing Reference Numbers to QuickBooks"
        '
        'lblProfilesSubText
        '
        Me.lblProfilesSubText.AutoSize = True
        Me.lblProfilesSubText.Location = New System.Drawing.Point(137, 172)
        Me.lblProfilesSubText.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProfilesSubText.Name = "lblProfilesSubText"
        Me.lblProfilesSubText.Size = New System.Drawing.Size(352, 13)
        Me.lblProfilesSubText.TabIndex = 77
        Me.lblProfilesSubText.Text = "Do not close QuickBooks or ACH Universal until this process is complete."
        Me.lblProfilesSubText.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmProgressBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 242)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblProfilesSubText)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmProgressBar"
        Me.Text = "Updating Records"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblProfilesSubText As System.Windows.Forms.Label
End Class
