<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHomeBPP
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
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cmdBPPImport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdBPPTransmit = New Infragistics.Win.Misc.UltraButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmdBPPSetup = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdBPPAddRecord = New Infragistics.Win.Misc.UltraButton()
        Me.BPPExplorerBAr = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.BPPExplorerBAr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdBPPImport
        '
        Me.cmdBPPImport.AcceptsFocus = False
        Appearance11.FontData.SizeInPoints = 11.0!
        Appearance11.Image = My.Resources.Resources.cells_import_128
        Appearance11.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance11.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance11.TextVAlignAsString = "Bottom"
        Me.cmdBPPImport.Appearance = Appearance11
        Me.cmdBPPImport.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdBPPImport.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdBPPImport.Location = New System.Drawing.Point(228, 75)
        Me.cmdBPPImport.Name = "cmdBPPImport"
        Me.cmdBPPImport.Size = New System.Drawing.Size(170, 170)
        Me.cmdBPPImport.TabIndex = 0
        Me.cmdBPPImport.Text = "Import Check Register"
        Me.cmdBPPImport.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdBPPTransmit
        '
        Me.cmdBPPTransmit.AcceptsFocus = False
        Appearance8.FontData.SizeInPoints = 11.0!
        Appearance8.Image = My.Resources.Resources.bank_arrow_right_128
        Appearance8.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance8.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance8.TextVAlignAsString = "Bottom"
        Me.cmdBPPTransmit.Appearance = Appearance8
        Me.cmdBPPTransmit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdBPPTransmit.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdBPPTransmit.Location = New System.Drawing.Point(133, 294)
        Me.cmdBPPTransmit.Name = "cmdBPPTransmit"
        Me.cmdBPPTransmit.Size = New System.Drawing.Size(175, 170)
        Me.cmdBPPTransmit.TabIndex = 1
        Me.cmdBPPTransmit.Text = "Go To Create File Page"
        Me.cmdBPPTransmit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBPPSetup)
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraLabel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraLabel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBPPAddRecord)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBPPImport)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBPPTransmit)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.BPPExplorerBAr)
        Me.SplitContainer1.Size = New System.Drawing.Size(698, 780)
        Me.SplitContainer1.SplitterDistance = 443
        Me.SplitContainer1.TabIndex = 2
        '
        'cmdBPPSetup
        '
        Me.cmdBPPSetup.AcceptsFocus = False
        Appearance9.FontData.SizeInPoints = 11.0!
        Appearance9.Image = My.Resources.Resources.tools48
        Appearance9.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance9.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance9.TextVAlignAsString = "Bottom"
        Me.cmdBPPSetup.Appearance = Appearance9
        Me.cmdBPPSetup.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdBPPSetup.ImageSize = New System.Drawing.Size(48, 48)
        Me.cmdBPPSetup.Location = New System.Drawing.Point(33, 491)
        Me.cmdBPPSetup.Name = "cmdBPPSetup"
        Me.cmdBPPSetup.Size = New System.Drawing.Size(100, 80)
        Me.cmdBPPSetup.TabIndex = 5
        Me.cmdBPPSetup.Text = "Setup"
        Me.cmdBPPSetup.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel2
        '
        Appearance10.FontData.SizeInPoints = 14.0!
        Appearance10.TextHAlignAsString = "Left"
        Me.UltraLabel2.Appearance = Appearance10
        Me.UltraLabel2.AutoSize = True
        Me.UltraLabel2.Location = New System.Drawing.Point(21, 10)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(0, 0)
        Me.UltraLabel2.TabIndex = 4
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(256, 12)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(142, 46)
        Me.UltraLabel1.TabIndex = 3
        '
        'cmdBPPAddRecord
        '
        Me.cmdBPPAddRecord.AcceptsFocus = False
        Appearance13.FontData.SizeInPoints = 11.0!
        Appearance13.Image = My.Resources.Resources.check_add2_128
        Appearance13.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance13.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance13.TextVAlignAsString = "Bottom"
        Me.cmdBPPAddRecord.Appearance = Appearance13
        Me.cmdBPPAddRecord.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdBPPAddRecord.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdBPPAddRecord.Location = New System.Drawing.Point(21, 75)
        Me.cmdBPPAddRecord.Name = "cmdBPPAddRecord"
        Me.cmdBPPAddRecord.Size = New System.Drawing.Size(170, 170)
        Me.cmdBPPAddRecord.TabIndex = 2
        Me.cmdBPPAddRecord.Text = "Add a Record"
        Me.cmdBPPAddRecord.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BPPExplorerBAr
        '
        Me.BPPExplorerBAr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BPPExplorerBAr.Location = New System.Drawing.Point(0, 0)
        Me.BPPExplorerBAr.Name = "BPPExplorerBAr"
        Me.BPPExplorerBAr.Size = New System.Drawing.Size(251, 780)
        Me.BPPExplorerBAr.TabIndex = 0
        Me.BPPExplorerBAr.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.BPPExplorerBAr.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2003
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmHomeBPP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(698, 780)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmHomeBPP"
        Me.Text = "frmHomeBPP"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.BPPExplorerBAr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdBPPImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdBPPTransmit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BPPExplorerBAr As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents cmdBPPAddRecord As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdBPPSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
