<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeDates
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
        Me.udtChangeDate = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.cmdApplyDates = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.lblChangeDate = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        CType(Me.udtChangeDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'udtChangeDate
        '
        Me.udtChangeDate.Location = New System.Drawing.Point(168, 80)
        Me.udtChangeDate.Name = "udtChangeDate"
        Me.udtChangeDate.Size = New System.Drawing.Size(118, 21)
        Me.udtChangeDate.TabIndex = 0
        '
        'cmdApplyDates
        '
        Me.cmdApplyDates.Location = New System.Drawing.Point(451, 181)
        Me.cmdApplyDates.Name = "cmdApplyDates"
        Me.cmdApplyDates.Size = New System.Drawing.Size(127, 35)
        Me.cmdApplyDates.TabIndex = 1
        Me.cmdApplyDates.Text = "Apply Dates"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(12, 181)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(127, 35)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'lblChangeDate
        '
        Me.lblChangeDate.Location = New System.Drawing.Point(6, 32)
        Me.lblChangeDate.Name = "lblChangeDate"
        Me.lblChangeDate.Size = New System.Drawing.Size(538, 41)
        Me.lblChangeDate.TabIndex = 3
        Me.lblChangeDate.Text = "Choose the new effective date for the selected records from the grid.  Click Appl" & _
    "y Dates to update the records or Cancel to quit."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "New Effective Date"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblChangeDate)
        Me.GroupBox1.Controls.Add(Me.udtChangeDate)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(566, 137)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Effective Date"
        '
        'frmChangeDates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 238)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApplyDates)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeDates"
        Me.Text = "Change Effective Date"
        CType(Me.udtChangeDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents udtChangeDate As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents cmdApplyDates As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblChangeDate As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
