<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGettingStartedBPP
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
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdBPPHome = New Infragistics.Win.Misc.UltraButton()
        Me.lblAccountName = New System.Windows.Forms.Label()
        Me.cmdEnterBankExpressCode = New Infragistics.Win.Misc.UltraButton()
        Me.lblQuickStartACH = New System.Windows.Forms.Label()
        Me.cmdViewTutorial = New Infragistics.Win.Misc.UltraButton()
        Me.cmdGettingStartedVideoQB = New Infragistics.Win.Misc.UltraButton()
        Me.cmdGettingStartedVideoAll = New Infragistics.Win.Misc.UltraButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.GettingStartedBPPExplorerBar = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.cmdNoInternet = New Infragistics.Win.Misc.UltraButton()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GettingStartedBPPExplorerBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScrollMargin = New System.Drawing.Size(0, 90)
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GettingStartedBPPExplorerBar)
        Me.SplitContainer1.Size = New System.Drawing.Size(774, 686)
        Me.SplitContainer1.SplitterDistance = 601
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmdNoInternet)
        Me.SplitContainer2.Size = New System.Drawing.Size(601, 686)
        Me.SplitContainer2.SplitterDistance = 113
        Me.SplitContainer2.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.cmdBPPHome)
        Me.Panel1.Controls.Add(Me.lblAccountName)
        Me.Panel1.Controls.Add(Me.cmdEnterBankExpressCode)
        Me.Panel1.Controls.Add(Me.lblQuickStartACH)
        Me.Panel1.Controls.Add(Me.cmdViewTutorial)
        Me.Panel1.Controls.Add(Me.cmdGettingStartedVideoQB)
        Me.Panel1.Controls.Add(Me.cmdGettingStartedVideoAll)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Location = New System.Drawing.Point(2, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(589, 106)
        Me.Panel1.TabIndex = 115
        '
        'cmdBPPHome
        '
        Me.cmdBPPHome.AcceptsFocus = False
        Appearance10.FontData.UnderlineAsString = "True"
        Appearance10.Image = My.Resources.Resources.home_481
        Appearance10.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance10.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance10.TextHAlignAsString = "Center"
        Appearance10.TextVAlignAsString = "Bottom"
        Me.cmdBPPHome.Appearance = Appearance10
        Me.cmdBPPHome.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdBPPHome.ImageSize = New System.Drawing.Size(48, 48)
        Me.cmdBPPHome.Location = New System.Drawing.Point(3, 3)
        Me.cmdBPPHome.Name = "cmdBPPHome"
        Me.cmdBPPHome.Size = New System.Drawing.Size(93, 72)
        Me.cmdBPPHome.TabIndex = 122
        Me.cmdBPPHome.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblAccountName
        '
        Me.lblAccountName.AutoSize = True
        Me.lblAccountName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountName.Location = New System.Drawing.Point(111, 12)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(152, 26)
        Me.lblAccountName.TabIndex = 121
        Me.lblAccountName.Text = "Account name"
        Me.lblAccountName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdEnterBankExpressCode
        '
        Me.cmdEnterBankExpressCode.Location = New System.Drawing.Point(400, 12)
        Me.cmdEnterBankExpressCode.Name = "cmdEnterBankExpressCode"
        Me.cmdEnterBankExpressCode.Size = New System.Drawing.Size(33, 22)
        Me.cmdEnterBankExpressCode.TabIndex = 116
        Me.cmdEnterBankExpressCode.Text = "Enter Bank Code"
        Me.cmdEnterBankExpressCode.Visible = False
        '
        'lblQuickStartACH
        '
        Me.lblQuickStartACH.AutoSize = True
        Me.lblQuickStartACH.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuickStartACH.Location = New System.Drawing.Point(208, 55)
        Me.lblQuickStartACH.Name = "lblQuickStartACH"
        Me.lblQuickStartACH.Size = New System.Drawing.Size(240, 20)
        Me.lblQuickStartACH.TabIndex = 115
        Me.lblQuickStartACH.Text = "Quick Start - Bank Positive Pay ™"
        Me.lblQuickStartACH.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblQuickStartACH.Visible = False
        '
        'cmdViewTutorial
        '
        Me.cmdViewTutorial.Location = New System.Drawing.Point(439, 12)
        Me.cmdViewTutorial.Name = "cmdViewTutorial"
        Me.cmdViewTutorial.Size = New System.Drawing.Size(40, 22)
        Me.cmdViewTutorial.TabIndex = 114
        Me.cmdViewTutorial.Text = "Click here for complete video library"
        Me.cmdViewTutorial.Visible = False
        '
        'cmdGettingStartedVideoQB
        '
        Me.cmdGettingStartedVideoQB.AcceptsFocus = False
        Appearance1.FontData.SizeInPoints = 11.0!
        Appearance1.ForeColor = System.Drawing.Color.Black
        Appearance1.Image = My.Resources.Resources.PPQB21
        Appearance1.TextHAlignAsString = "Left"
        Me.cmdGettingStartedVideoQB.Appearance = Appearance1
        Me.cmdGettingStartedVideoQB.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdGettingStartedVideoQB.ImageSize = New System.Drawing.Size(250, 192)
        Me.cmdGettingStartedVideoQB.Location = New System.Drawing.Point(498, 48)
        Me.cmdGettingStartedVideoQB.Name = "cmdGettingStartedVideoQB"
        Me.cmdGettingStartedVideoQB.Size = New System.Drawing.Size(50, 12)
        Me.cmdGettingStartedVideoQB.TabIndex = 113
        Me.cmdGettingStartedVideoQB.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdGettingStartedVideoQB.Visible = False
        '
        'cmdGettingStartedVideoAll
        '
        Me.cmdGettingStartedVideoAll.AcceptsFocus = False
        Appearance2.FontData.SizeInPoints = 11.0!
        Appearance2.ForeColor = System.Drawing.Color.Black
        Appearance2.Image = My.Resources.Resources.PPbase
        Appearance2.TextHAlignAsString = "Left"
        Me.cmdGettingStartedVideoAll.Appearance = Appearance2
        Me.cmdGettingStartedVideoAll.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdGettingStartedVideoAll.ImageSize = New System.Drawing.Size(250, 192)
        Me.cmdGettingStartedVideoAll.Location = New System.Drawing.Point(468, 17)
        Me.cmdGettingStartedVideoAll.Name = "cmdGettingStartedVideoAll"
        Me.cmdGettingStartedVideoAll.Size = New System.Drawing.Size(67, 40)
        Me.cmdGettingStartedVideoAll.TabIndex = 112
        Me.cmdGettingStartedVideoAll.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdGettingStartedVideoAll.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(421, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 20)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "Video Tutorials"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.QuickStart_481
        Me.PictureBox2.Location = New System.Drawing.Point(468, 55)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 20)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(601, 569)
        Me.WebBrowser1.TabIndex = 0
        '
        'GettingStartedBPPExplorerBar
        '
        Me.GettingStartedBPPExplorerBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GettingStartedBPPExplorerBar.Location = New System.Drawing.Point(0, 0)
        Me.GettingStartedBPPExplorerBar.Name = "GettingStartedBPPExplorerBar"
        Me.GettingStartedBPPExplorerBar.Size = New System.Drawing.Size(169, 686)
        Me.GettingStartedBPPExplorerBar.TabIndex = 0
        Me.GettingStartedBPPExplorerBar.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.VisualStudio2005Toolbox
        '
        'cmdNoInternet
        '
        Me.cmdNoInternet.AcceptsFocus = False
        Appearance4.FontData.UnderlineAsString = "False"
        Appearance4.ForeColor = System.Drawing.Color.Black
        Appearance4.Image = My.Resources.Resources.cloud_remove128
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance4.TextVAlignAsString = "Bottom"
        Me.cmdNoInternet.Appearance = Appearance4
        Me.cmdNoInternet.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cmdNoInternet.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdNoInternet.Location = New System.Drawing.Point(19, 157)
        Me.cmdNoInternet.Name = "cmdNoInternet"
        Me.cmdNoInternet.Size = New System.Drawing.Size(462, 202)
        Me.cmdNoInternet.TabIndex = 125
        Me.cmdNoInternet.Text = "No Internet connectivity.  Visit http://www.vendor.example/support2-Research.html for videos"
        Me.cmdNoInternet.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdNoInternet.Visible = False
        '
        'frmGettingStartedBPP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(774, 686)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmGettingStartedBPP"
        Me.Text = "frmGettingStartedBPP"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GettingStartedBPPExplorerBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GettingStartedBPPExplorerBar As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Private WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdBPPHome As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblAccountName As System.Windows.Forms.Label
    Friend WithEvents cmdEnterBankExpressCode As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblQuickStartACH As System.Windows.Forms.Label
    Friend WithEvents cmdViewTutorial As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdGettingStartedVideoQB As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdGettingStartedVideoAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdNoInternet As Infragistics.Win.Misc.UltraButton
End Class
