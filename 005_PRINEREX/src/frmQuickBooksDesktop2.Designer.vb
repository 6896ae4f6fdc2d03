<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuickBooksDesktop2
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtCheckSeed = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(77, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nsoftware"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(55, 181)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(181, 49)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Renumber all checks"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtCheckSeed
        '
        Me.txtCheckSeed.Location = New System.Drawing.Point(359, 151)
        Me.txtCheckSeed.Name = "txtCheckSeed"
        Me.txtCheckSeed.Size = New System.Drawing.Size(81, 26)
        Me.txtCheckSeed.TabIndex = 13
        Me.txtCheckSeed.Text = "100"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(55, 113)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(181, 49)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Renumber 4 checks"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(269, 79)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(181, 49)
        Me.Button3.TabIndex = 15
        Me.Button3.Text = "Renumber 4 Bill Payments"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'frmQuickBooksDesktop2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 293)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtCheckSeed)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmQuickBooksDesktop2"
        Me.Text = "frmQuickBooksDesktop2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents txtCheckSeed As TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
End Class
