<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIATSetup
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
        Me.chkRulesOnOff = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkRulesOnOff
        '
        Me.chkRulesOnOff.Location = New System.Drawing.Point(145, 182)
        Me.chkRulesOnOff.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkRulesOnOff.Name = "chkRulesOnOff"
        Me.chkRulesOnOff.Size = New System.Drawing.Size(69, 31)
        Me.chkRulesOnOff.TabIndex = 7
        Me.chkRulesOnOff.Text = "Turn on/off Rules"
        Me.chkRulesOnOff.UseVisualStyleBackColor = True
        '
        'frmIATSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(952, 394)
        Me.Controls.Add(Me.chkRulesOnOff)
        Me.Name = "frmIATSetup"
        Me.Text = "frmIATSetup"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkRulesOnOff As System.Windows.Forms.CheckBox
End Class
