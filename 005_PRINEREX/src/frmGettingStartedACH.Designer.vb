<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGettingStartedACH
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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.cmdACHHome = New Infragistics.Win.Misc.UltraButton()
        Me.lblAccountName = New System.Windows.Forms.Label()
        Me.cmdViewTutorial = New Infragistics.Win.Misc.UltraButton()
        Me.cmdGettingStartedVideoQB = New Infragistics.Win.Misc.UltraButton()
        Me.cmdGettingStartedVideoAll = New Infragistics.Win.Misc.UltraButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.cmdNoInternet = New Infragistics.Win.Misc.UltraButton()
        Me.cmsShowBPPVideo = New Infragistics.Win.Misc.UltraButton()
        Me.cmdShowACHVideo = New Infragistics.Win.Misc.UltraButton()
        Me.GettingStartedACHExplorerBar = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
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
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GettingStartedACHExplorerBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScrollMargin = New System.Drawing.Size(0, 90)
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmsShowBPPVideo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmdShowACHVideo)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GettingStartedACHExplorerBar)
        Me.SplitContainer1.Size = New System.Drawing.Size(1160, 1085)
        Me.SplitContainer1.SplitterDistance = 906
        Me.SplitContainer1.SplitterWidth = 6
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
        Me.SplitContainer2.Size = New System.Drawing.Size(906, 1085)
        Me.SplitContainer2.SplitterDistance = 186
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 113
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.cmdACHHome)
        Me.Panel1.Controls.Add(Me.lblAccountName)
        Me.Panel1.Controls.Add(Me.cmdViewTutorial)
        Me.Panel1.Controls.Add(Me.cmdGettingStartedVideoQB)
        Me.Panel1.Controls.Add(Me.cmdGettingStartedVideoAll)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(3, 5)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(898, 178)
        Me.Panel1.TabIndex = 113
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.ACH_Logo_Blue_80
        Me.PictureBox2.Location = New System.Drawing.Point(255, 5)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(165, 135)
        Me.PictureBox2.TabIndex = 122
        Me.PictureBox2.TabStop = False
        '
        'cmdACHHome
        '
        Me.cmdACHHome.AcceptsFocus = False
        Appearance3.FontData.UnderlineAsString = "True"
        Appearance3.ForeColor = System.Drawing.Color.Blue
        Appearance3.Image = My.Resources.Resources.home_481
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance3.TextVAlignAsString = "Bottom"
        Me.cmdACHHome.Appearance = Appearance3
        Me.cmdACHHome.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdACHHome.ImageSize = New System.Drawing.Size(48, 48)
        Me.cmdACHHome.Location = New System.Drawing.Point(14, 17)
        Me.cmdACHHome.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdACHHome.Name = "cmdACHHome"
        Me.cmdACHHome.Size = New System.Drawing.Size(144, 123)
        Me.cmdACHHome.TabIndex = 121
        Me.cmdACHHome.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblAccountName
        '
        Me.lblAccountName.AutoSize = True
        Me.lblAccountName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAccountName.Location = New System.Drawing.Point(429, 11)
        Me.lblAccountName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(223, 37)
        Me.lblAccountName.TabIndex = 120
        Me.lblAccountName.Text = "Account name"
        Me.lblAccountName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdViewTutorial
        '
        Me.cmdViewTutorial.Location = New System.Drawing.Point(704, 58)
        Me.cmdViewTutorial.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdViewTutorial.Name = "cmdViewTutorial"
        Me.cmdViewTutorial.Size = New System.Drawing.Size(118, 34)
        Me.cmdViewTutorial.TabIndex = 114
        Me.cmdViewTutorial.Text = "Click here for complete video library"
        Me.cmdViewTutorial.Visible = False
        '
        'cmdGettingStartedVideoQB
        '
        Me.cmdGettingStartedVideoQB.AcceptsFocus = False
        Appearance5.FontData.SizeInPoints = 11.0!
        Appearance5.ForeColor = System.Drawing.Color.Black
        Appearance5.Image = My.Resources.Resources.VideoTime618_250_192
        Appearance5.TextHAlignAsString = "Left"
        Me.cmdGettingStartedVideoQB.Appearance = Appearance5
        Me.cmdGettingStartedVideoQB.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdGettingStartedVideoQB.ImageSize = New System.Drawing.Size(250, 192)
        Me.cmdGettingStartedVideoQB.Location = New System.Drawing.Point(678, 55)
        Me.cmdGettingStartedVideoQB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdGettingStartedVideoQB.Name = "cmdGettingStartedVideoQB"
        Me.cmdGettingStartedVideoQB.Size = New System.Drawing.Size(74, 54)
        Me.cmdGettingStartedVideoQB.TabIndex = 113
        Me.cmdGettingStartedVideoQB.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdGettingStartedVideoQB.Visible = False
        '
        'cmdGettingStartedVideoAll
        '
        Me.cmdGettingStartedVideoAll.AcceptsFocus = False
        Appearance19.FontData.SizeInPoints = 11.0!
        Appearance19.ForeColor = System.Drawing.Color.Black
        Appearance19.Image = My.Resources.Resources._434_02
        Appearance19.TextHAlignAsString = "Left"
        Me.cmdGettingStartedVideoAll.Appearance = Appearance19
        Me.cmdGettingStartedVideoAll.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdGettingStartedVideoAll.ImageSize = New System.Drawing.Size(250, 192)
        Me.cmdGettingStartedVideoAll.Location = New System.Drawing.Point(597, 58)
        Me.cmdGettingStartedVideoAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdGettingStartedVideoAll.Name = "cmdGettingStartedVideoAll"
        Me.cmdGettingStartedVideoAll.Size = New System.Drawing.Size(57, 49)
        Me.cmdGettingStartedVideoAll.TabIndex = 112
        Me.cmdGettingStartedVideoAll.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdGettingStartedVideoAll.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(630, 32)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 29)
        Me.Label4.TabIndex = 111
        Me.Label4.Text = "Video Tutorials"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label4.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.QuickStart_481
        Me.PictureBox1.Location = New System.Drawing.Point(790, 32)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(84, 78)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(906, 894)
        Me.WebBrowser1.TabIndex = 0
        '
        'cmdNoInternet
        '
        Me.cmdNoInternet.AcceptsFocus = False
        Appearance20.FontData.UnderlineAsString = "False"
        Appearance20.ForeColor = System.Drawing.Color.Black
        Appearance20.Image = My.Resources.Resources.cloud_remove128
        Appearance20.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance20.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance20.TextVAlignAsString = "Bottom"
        Me.cmdNoInternet.Appearance = Appearance20
        Me.cmdNoInternet.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdNoInternet.ImageSize = New System.Drawing.Size(128, 128)
        Me.cmdNoInternet.Location = New System.Drawing.Point(44, 183)
        Me.cmdNoInternet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdNoInternet.Name = "cmdNoInternet"
        Me.cmdNoInternet.Size = New System.Drawing.Size(693, 311)
        Me.cmdNoInternet.TabIndex = 124
        Me.cmdNoInternet.Text = "No Internet connectivity.  Visit http://www.vendor.example/support2-Researc" & _
            "h.html for videos"
        Me.cmdNoInternet.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdNoInternet.Visible = False
        '
        'cmsShowBPPVideo
        '
        Me.cmsShowBPPVideo.Location = New System.Drawing.Point(706, 83)
        Me.cmsShowBPPVideo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmsShowBPPVideo.Name = "cmsShowBPPVideo"
        Me.cmsShowBPPVideo.Size = New System.Drawing.Size(48, 32)
        Me.cmsShowBPPVideo.TabIndex = 2
        Me.cmsShowBPPVideo.Text = "Show BPP Video"
        Me.cmsShowBPPVideo.Visible = False
        '
        'cmdShowACHVideo
        '
        Me.cmdShowACHVideo.Location = New System.Drawing.Point(639, 82)
        Me.cmdShowACHVideo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdShowACHVideo.Name = "cmdShowACHVideo"
        Me.cmdShowACHVideo.Size = New System.Drawing.Size(58, 32)
        Me.cmdShowACHVideo.TabIndex = 1
        Me.cmdShowACHVideo.Text = "Show ACH Video"
        Me.cmdShowACHVideo.Visible = False
        '
        'GettingStartedACHExplorerBar
        '
        Me.GettingStartedACHExplorerBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GettingStartedACHExplorerBar.Location = New System.Drawing.Point(0, 0)
        Me.GettingStartedACHExplorerBar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GettingStartedACHExplorerBar.Name = "GettingStartedACHExplorerBar"
        Me.GettingStartedACHExplorerBar.Size = New System.Drawing.Size(248, 1085)
        Me.GettingStartedACHExplorerBar.TabIndex = 0
        Me.GettingStartedACHExplorerBar.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'frmGettingStartedACH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1160, 1085)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmGettingStartedACH"
        Me.Text = "frmGettingStartedACH"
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
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GettingStartedACHExplorerBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GettingStartedACHExplorerBar As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents cmsShowBPPVideo As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdShowACHVideo As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdACHHome As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblAccountName As System.Windows.Forms.Label
    Friend WithEvents cmdViewTutorial As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdGettingStartedVideoQB As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdGettingStartedVideoAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdNoInternet As Infragistics.Win.Misc.UltraButton
End Class
