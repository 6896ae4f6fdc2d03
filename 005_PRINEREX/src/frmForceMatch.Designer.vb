<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmForceMatch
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
        Me.rdCreateGL = New System.Windows.Forms.RadioButton()
        Me.rdCreateGLAndOffset = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtOffsetDescription = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.cmdOOBSave = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOOBCancel = New Infragistics.Win.Misc.UltraButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdCreateGL
        '
        Me.rdCreateGL.AutoSize = True
        Me.rdCreateGL.Location = New System.Drawing.Point(17, 96)
        Me.rdCreateGL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdCreateGL.Name = "rdCreateGL"
        Me.rdCreateGL.Size = New System.Drawing.Size(136, 21)
        Me.rdCreateGL.TabIndex = 1
        Me.rdCreateGL.TabStop = True
        Me.rdCreateGL.Text = "Balancing record"
        Me.rdCreateGL.UseVisualStyleBackColor = True
        '
        'rdCreateGLAndOffset
        '
        Me.rdCreateGLAndOffset.AutoSize = True
        Me.rdCreateGLAndOffset.Location = New System.Drawing.Point(17, 223)
        Me.rdCreateGLAndOffset.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdCreateGLAndOffset.Name = "rdCreateGLAndOffset"
        Me.rdCreateGLAndOffset.Size = New System.Drawing.Size(240, 21)
        Me.rdCreateGLAndOffset.TabIndex = 2
        Me.rdCreateGLAndOffset.TabStop = True
        Me.rdCreateGLAndOffset.Text = "Balancing record + Offset Record"
        Me.rdCreateGLAndOffset.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtOffsetDescription)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.PictureBox9)
        Me.GroupBox1.Controls.Add(Me.rdCreateGLAndOffset)
        Me.GroupBox1.Controls.Add(Me.rdCreateGL)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 127)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(761, 378)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Create Record Type"
        '
        'txtOffsetDescription
        '
        Me.txtOffsetDescription.Location = New System.Drawing.Point(109, 343)
        Me.txtOffsetDescription.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtOffsetDescription.Name = "txtOffsetDescription"
        Me.txtOffsetDescription.Size = New System.Drawing.Size(187, 22)
        Me.txtOffsetDescription.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 343)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Description"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.PRINEREX.My.Resources.Resources.bot5
        Me.PictureBox1.Location = New System.Drawing.Point(277, 173)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(476, 162)
        Me.PictureBox1.TabIndex = 85
        Me.PictureBox1.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = Global.PRINEREX.My.Resources.Resources.top5
        Me.PictureBox9.Location = New System.Drawing.Point(277, 60)
        Me.PictureBox9.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(476, 94)
        Me.PictureBox9.TabIndex = 84
        Me.PictureBox9.TabStop = False
        '
        'cmdOOBSave
        '
        Me.cmdOOBSave.Location = New System.Drawing.Point(520, 525)
        Me.cmdOOBSave.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdOOBSave.Name = "cmdOOBSave"
        Me.cmdOOBSave.Size = New System.Drawing.Size(123, 31)
        Me.cmdOOBSave.TabIndex = 3
        Me.cmdOOBSave.Text = "Save"
        '
        'cmdOOBCancel
        '
        Me.cmdOOBCancel.Location = New System.Drawing.Point(661, 525)
        Me.cmdOOBCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdOOBCancel.Name = "cmdOOBCancel"
        Me.cmdOOBCancel.Size = New System.Drawing.Size(107, 31)
        Me.cmdOOBCancel.TabIndex = 4
        Me.cmdOOBCancel.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(217, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(270, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Force Out of Balance Match"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(49, 49)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(620, 74)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Label3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(277, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(464, 37)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "(amounts shown below are examples)"
        '
        'frmForceMatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 585)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdOOBCancel)
        Me.Controls.Add(Me.cmdOOBSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmForceMatch"
        Me.Text = "Force Out of Balance Match"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdCreateGL As System.Windows.Forms.RadioButton
    Friend WithEvents rdCreateGLAndOffset As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOOBSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOOBCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOffsetDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
