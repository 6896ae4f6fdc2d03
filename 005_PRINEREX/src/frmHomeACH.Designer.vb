<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHomeACH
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdACHSetup = New Infragistics.Win.Misc.UltraButton()
        Me.cmdACHCREATEFILE = New Infragistics.Win.Misc.UltraButton()
        Me.cmdACHADD = New Infragistics.Win.Misc.UltraButton()
        Me.cmdACHImport = New Infragistics.Win.Misc.UltraButton()
        Me.ACHEXPLORERBAR = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.ACHEXPLORERBAR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(3, 30, 3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraLabel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraLabel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdACHSetup)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdACHCREATEFILE)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdACHADD)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdACHImport)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ACHEXPLORERBAR)
        Me.SplitContainer1.Size = New System.Drawing.Size(687, 710)
        Me.SplitContainer1.SplitterDistance = 444
        Me.SplitContainer1.TabIndex = 0
        '
        'UltraLabel2
        '
        Appearance1.FontData.SizeInPoints = 14.0!
        Appearance1.TextHAlignAsString = "Left"
        Me.UltraLabel2.Appearance = Appearance1
        Me.UltraLabel2.AutoSize = True
        Me.UltraLabel2.Location = New System.Drawing.Point(16, 12)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(0, 0)
        Me.UltraLabel2.TabIndex = 5
        Me.UltraLabel2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(282, 12)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(133, 40)
        Me.UltraLabel1.TabIndex = 4
        '
        'cmdACHSetup
        '
        Me.cmdACHSetup.AcceptsFocus = False
        Appearance2.FontData.SizeInPoints = 11.0!
        Appearance2.Image = My.Resources.Resources.tools48
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance2.TextVAlignAsString = "Bottom"
        Me.cmdACHSetup.Appearance = Appearance2
        Me.cmdACHSetup.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdACHSetup.ImageSize = New System.Drawing.Size(48, 48)
        Me.cmdACHSetup.Location = New System.Drawing.Point(12, 491)
        Me.cmdACHSetup.Name = "cmdACHSetup"
        Me.cmdACHSetup.Size = New System.Drawing.Size(100, 80)
        Me.cmdACHSetup.TabIndex = 3
        Me.cmdACHSetup.Text = "ACH Setup"
        Me.cmdACHSetup.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdACHCREATEFILE
        '
        Me.cmdACHCREATEFILE.AcceptsFocus = False
        Appearance3.FontData.SizeInPoints = 11.0!
        Appearance3.Image = My.Resources.Resources.bank_arrow_right_128
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance3.TextVAlignAsString = "Bottom"
        Me.cmdACHCREATEFILE.Appearance = Appearance3
        Me.cmdACHCREATEFILE.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdACHCREATEFILE.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdACHCREATEFILE.Location = New System.Drawing.Point(118, 280)
        Me.cmdACHCREATEFILE.Name = "cmdACHCREATEFILE"
        Me.cmdACHCREATEFILE.Size = New System.Drawing.Size(208, 170)
        Me.cmdACHCREATEFILE.TabIndex = 2
        Me.cmdACHCREATEFILE.Text = "Go To Create ACH File Page"
        Me.cmdACHCREATEFILE.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdACHADD
        '
        Me.cmdACHADD.AcceptsFocus = False
        Appearance4.FontData.SizeInPoints = 11.0!
        Appearance4.Image = My.Resources.Resources.check_add2_128
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance4.TextVAlignAsString = "Bottom"
        Me.cmdACHADD.Appearance = Appearance4
        Me.cmdACHADD.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cmdACHADD.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdACHADD.Location = New System.Drawing.Point(254, 69)
        Me.cmdACHADD.Name = "cmdACHADD"
        Me.cmdACHADD.Size = New System.Drawing.Size(170, 170)
        Me.cmdACHADD.TabIndex = 1
        Me.cmdACHADD.Text = "Add A Record"
        Me.cmdACHADD.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdACHImport
        '
        Me.cmdACHImport.AcceptsFocus = False
        Appearance5.FontData.SizeInPoints = 11.0!
        Appearance5.Image = My.Resources.Resources.cells_import_128
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance5.TextVAlignAsString = "Bottom"
        Me.cmdACHImport.Appearance = Appearance5
        Me.cmdACHImport.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cmdACHImport.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdACHImport.Location = New System.Drawing.Point(16, 69)
        Me.cmdACHImport.Name = "cmdACHImport"
        Me.cmdACHImport.Size = New System.Drawing.Size(170, 170)
        Me.cmdACHImport.TabIndex = 0
        Me.cmdACHImport.Text = "Import Transactions"
        Me.cmdACHImport.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ACHEXPLORERBAR
        '
        Me.ACHEXPLORERBAR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ACHEXPLORERBAR.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.[False]
        Me.ACHEXPLORERBAR.Location = New System.Drawing.Point(0, 0)
        Me.ACHEXPLORERBAR.Name = "ACHEXPLORERBAR"
        Me.ACHEXPLORERBAR.Size = New System.Drawing.Size(239, 710)
        Me.ACHEXPLORERBAR.TabIndex = 0
        Me.ACHEXPLORERBAR.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.ACHEXPLORERBAR.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmHomeACH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(687, 710)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmHomeACH"
        Me.Text = "frmHomeACH"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.ACHEXPLORERBAR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ACHEXPLORERBAR As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents cmdACHImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdACHADD As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdACHCREATEFILE As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdACHSetup As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
