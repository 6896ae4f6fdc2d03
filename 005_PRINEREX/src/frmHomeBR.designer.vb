Imports DevComponents
Imports Infragistics
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHomeBR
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
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cmdBRImportBank = New Infragistics.Win.Misc.UltraButton()
        Me.cmdBRImportGL = New Infragistics.Win.Misc.UltraButton()
        Me.cmdBRMatch = New Infragistics.Win.Misc.UltraButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cmdBRSetup = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.BREXPLORERBAR = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.BREXPLORERBAR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdBRImportBank
        '
        Me.cmdBRImportBank.AcceptsFocus = False
        Appearance6.FontData.SizeInPoints = 11.0!
        Appearance6.Image = Global.PRINEREX.My.Resources.Resources.bank_import128
        Appearance6.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance6.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance6.TextVAlignAsString = "Bottom"
        Me.cmdBRImportBank.Appearance = Appearance6
        Me.cmdBRImportBank.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.cmdBRImportBank.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdBRImportBank.Location = New System.Drawing.Point(12, 111)
        Me.cmdBRImportBank.Name = "cmdBRImportBank"
        Me.cmdBRImportBank.Size = New System.Drawing.Size(170, 170)
        Me.cmdBRImportBank.TabIndex = 0
        Me.cmdBRImportBank.Text = "Import Bank"
        Me.cmdBRImportBank.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdBRImportGL
        '
        Me.cmdBRImportGL.AcceptsFocus = False
        Appearance4.FontData.SizeInPoints = 11.0!
        Appearance4.Image = Global.PRINEREX.My.Resources.Resources.book_open_import128
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance4.TextVAlignAsString = "Bottom"
        Me.cmdBRImportGL.Appearance = Appearance4
        Me.cmdBRImportGL.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.cmdBRImportGL.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdBRImportGL.Location = New System.Drawing.Point(307, 111)
        Me.cmdBRImportGL.Name = "cmdBRImportGL"
        Me.cmdBRImportGL.Size = New System.Drawing.Size(170, 170)
        Me.cmdBRImportGL.TabIndex = 1
        Me.cmdBRImportGL.Text = "Import GL"
        Me.cmdBRImportGL.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdBRMatch
        '
        Me.cmdBRMatch.AcceptsFocus = False
        Appearance5.FontData.SizeInPoints = 11.0!
        Appearance5.Image = Global.PRINEREX.My.Resources.Resources.table_stack128
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance5.TextVAlignAsString = "Bottom"
        Me.cmdBRMatch.Appearance = Appearance5
        Me.cmdBRMatch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.cmdBRMatch.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdBRMatch.Location = New System.Drawing.Point(162, 372)
        Me.cmdBRMatch.Name = "cmdBRMatch"
        Me.cmdBRMatch.Size = New System.Drawing.Size(170, 170)
        Me.cmdBRMatch.TabIndex = 2
        Me.cmdBRMatch.Text = "Matching"
        Me.cmdBRMatch.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBRSetup)
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraLabel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraLabel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBRImportGL)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBRImportBank)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdBRMatch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.BREXPLORERBAR)
        Me.SplitContainer1.Size = New System.Drawing.Size(753, 780)
        Me.SplitContainer1.SplitterDistance = 502
        Me.SplitContainer1.TabIndex = 3
        '
        'cmdBRSetup
        '
        Me.cmdBRSetup.AcceptsFocus = False
        Appearance1.FontData.SizeInPoints = 11.0!
        Appearance1.Image = Global.PRINEREX.My.Resources.Resources.tools48
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance1.TextVAlignAsString = "Bottom"
        Me.cmdBRSetup.Appearance = Appearance1
        Me.cmdBRSetup.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.cmdBRSetup.ImageSize = New System.Drawing.Size(48, 48)
        Me.cmdBRSetup.Location = New System.Drawing.Point(57, 584)
        Me.cmdBRSetup.Name = "cmdBRSetup"
        Me.cmdBRSetup.Size = New System.Drawing.Size(100, 93)
        Me.cmdBRSetup.TabIndex = 5
        Me.cmdBRSetup.Text = "Matching Rules"
        Me.cmdBRSetup.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel2
        '
        Appearance2.FontData.SizeInPoints = 14.0!
        Appearance2.TextHAlignAsString = "Left"
        Me.UltraLabel2.Appearance = Appearance2
        Me.UltraLabel2.AutoSize = True
        Me.UltraLabel2.Location = New System.Drawing.Point(12, 12)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(0, 0)
        Me.UltraLabel2.TabIndex = 4
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(334, 12)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(143, 46)
        Me.UltraLabel1.TabIndex = 3
        '
        'BREXPLORERBAR
        '
        Me.BREXPLORERBAR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BREXPLORERBAR.Location = New System.Drawing.Point(0, 0)
        Me.BREXPLORERBAR.Name = "BREXPLORERBAR"
        Me.BREXPLORERBAR.Size = New System.Drawing.Size(247, 780)
        Me.BREXPLORERBAR.TabIndex = 0
        Me.BREXPLORERBAR.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.BREXPLORERBAR.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'frmHomeBR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(753, 780)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmHomeBR"
        Me.Text = "frmHomeBR"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.BREXPLORERBAR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdBRImportBank As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdBRImportGL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdBRMatch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BREXPLORERBAR As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdBRSetup As Infragistics.Win.Misc.UltraButton
End Class
