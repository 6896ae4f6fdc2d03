<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLConfigurationNET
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLConfigurationNET))
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdSQLExpress2005 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSQLExpress2012 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.chkAutoSearch = New System.Windows.Forms.CheckBox()
        Me.lblWelcome2 = New System.Windows.Forms.Label()
        Me.lblWelcome1 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkIsSQLExpress = New System.Windows.Forms.CheckBox()
        Me.cmbSelectServer = New System.Windows.Forms.ComboBox()
        Me.cmdHelp = New Infragistics.Win.Misc.UltraButton()
        Me.cmdFinish = New Infragistics.Win.Misc.UltraButton()
        Me.cmdBack = New Infragistics.Win.Misc.UltraButton()
        Me.cmdNext = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdTestLogin = New Infragistics.Win.Misc.UltraButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSQLPWD = New System.Windows.Forms.TextBox()
        Me.txtSQLID = New System.Windows.Forms.TextBox()
        Me.rdSQLSecurity = New System.Windows.Forms.RadioButton()
        Me.rdIntegrated = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.cmdSQLExpress2005)
        Me.UltraTabPageControl2.Controls.Add(Me.Label1)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdSQLExpress2012)
        Me.UltraTabPageControl2.Controls.Add(Me.PictureBox1)
        Me.UltraTabPageControl2.Controls.Add(Me.chkAutoSearch)
        Me.UltraTabPageControl2.Controls.Add(Me.lblWelcome2)
        Me.UltraTabPageControl2.Controls.Add(Me.lblWelcome1)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdHelp)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdFinish)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdBack)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdNext)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdCancel)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(537, 387)
        '
        'cmdSQLExpress2005
        '
        Me.cmdSQLExpress2005.Location = New System.Drawing.Point(74, 275)
        Me.cmdSQLExpress2005.Name = "cmdSQLExpress2005"
        Me.cmdSQLExpress2005.Size = New System.Drawing.Size(386, 17)
        Me.cmdSQLExpress2005.TabIndex = 16
        Me.cmdSQLExpress2005.TabStop = True
        Me.cmdSQLExpress2005.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        Me.cmdSQLExpress2005.Value = "Click Here to Download and Install SQL Express"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(44, 235)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(448, 28)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "You'll need either SQL Server or SQL Express to continue.  Don't have a SQL Serve" & _
    "r?  Use ours (free)."
        '
        'cmdSQLExpress2012
        '
        Me.cmdSQLExpress2012.Location = New System.Drawing.Point(74, 298)
        Me.cmdSQLExpress2012.Name = "cmdSQLExpress2012"
        Me.cmdSQLExpress2012.Size = New System.Drawing.Size(348, 17)
        Me.cmdSQLExpress2012.TabIndex = 14
        Me.cmdSQLExpress2012.TabStop = True
        Me.cmdSQLExpress2012.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        Me.cmdSQLExpress2012.Value = "SQL Express 2012 (for Windows 8, Server 2012 and all OS's later)"
        Me.cmdSQLExpress2012.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.user_groupPNG96
        Me.PictureBox1.Location = New System.Drawing.Point(24, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(101, 104)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'chkAutoSearch
        '
        Me.chkAutoSearch.AutoSize = True
        Me.chkAutoSearch.Checked = True
        Me.chkAutoSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSearch.Location = New System.Drawing.Point(297, 363)
        Me.chkAutoSearch.Name = "chkAutoSearch"
        Me.chkAutoSearch.Size = New System.Drawing.Size(185, 17)
        Me.chkAutoSearch.TabIndex = 2
        Me.chkAutoSearch.Text = "Auto Search for Available Servers"
        Me.chkAutoSearch.UseVisualStyleBackColor = True
        '
        'lblWelcome2
        '
        Me.lblWelcome2.Location = New System.Drawing.Point(44, 145)
        Me.lblWelcome2.Name = "lblWelcome2"
        Me.lblWelcome2.Size = New System.Drawing.Size(448, 76)
        Me.lblWelcome2.TabIndex = 1
        Me.lblWelcome2.Text = resources.GetString("lblWelcome2.Text")
        '
        'lblWelcome1
        '
        Me.lblWelcome1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcome1.Location = New System.Drawing.Point(149, 64)
        Me.lblWelcome1.Name = "lblWelcome1"
        Me.lblWelcome1.Size = New System.Drawing.Size(359, 33)
        Me.lblWelcome1.TabIndex = 0
        Me.lblWelcome1.Text = "Welcome to the SQL Configuration Wizard"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(537, 387)
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Label6)
        Me.UltraGroupBox1.Controls.Add(Me.chkIsSQLExpress)
        Me.UltraGroupBox1.Controls.Add(Me.cmbSelectServer)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(56, 54)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(413, 165)
        Me.UltraGroupBox1.TabIndex = 3
        Me.UltraGroupBox1.Text = "Select a Server - or type one in"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 97)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(323, 50)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Don't see your server?  Type it in.  Syntax example:  AccountingServer\DALREREX  " & _
    "  Remember: No leading \\"
        '
        'chkIsSQLExpress
        '
        Me.chkIsSQLExpress.AutoSize = True
        Me.chkIsSQLExpress.Location = New System.Drawing.Point(27, 65)
        Me.chkIsSQLExpress.Name = "chkIsSQLExpress"
        Me.chkIsSQLExpress.Size = New System.Drawing.Size(303, 17)
        Me.chkIsSQLExpress.TabIndex = 1
        Me.chkIsSQLExpress.Text = "Check if SQL Express (leave unchecked if full SQL Server)"
        Me.chkIsSQLExpress.UseVisualStyleBackColor = True
        '
        'cmbSelectServer
        '
        Me.cmbSelectServer.FormattingEnabled = True
        Me.cmbSelectServer.Location = New System.Drawing.Point(27, 38)
        Me.cmbSelectServer.Name = "cmbSelectServer"
        Me.cmbSelectServer.Size = New System.Drawing.Size(298, 21)
        Me.cmbSelectServer.TabIndex = 0
        Me.cmbSelectServer.Text = "Select Server"
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(30, 334)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(75, 23)
        Me.cmdHelp.TabIndex = 6
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.Visible = False
        '
        'cmdFinish
        '
        Me.cmdFinish.Location = New System.Drawing.Point(394, 334)
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.Size = New System.Drawing.Size(75, 23)
        Me.cmdFinish.TabIndex = 5
        Me.cmdFinish.Text = "Finish"
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(212, 334)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(75, 23)
        Me.cmdBack.TabIndex = 2
        Me.cmdBack.Text = "< Back"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(284, 334)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(75, 23)
        Me.cmdNext.TabIndex = 1
        Me.cmdNext.Text = "Next >"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(121, 334)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.cmdTestLogin)
        Me.UltraTabPageControl3.Controls.Add(Me.Panel1)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(537, 387)
        '
        'cmdTestLogin
        '
        Me.cmdTestLogin.Location = New System.Drawing.Point(212, 262)
        Me.cmdTestLogin.Name = "cmdTestLogin"
        Me.cmdTestLogin.Size = New System.Drawing.Size(89, 23)
        Me.cmdTestLogin.TabIndex = 10
        Me.cmdTestLogin.Text = "Test Login ID"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtSQLPWD)
        Me.Panel1.Controls.Add(Me.txtSQLID)
        Me.Panel1.Controls.Add(Me.rdSQLSecurity)
        Me.Panel1.Controls.Add(Me.rdIntegrated)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(74, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(393, 219)
        Me.Panel1.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(74, 179)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Password"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(74, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "SQL Server ID"
        '
        'txtSQLPWD
        '
        Me.txtSQLPWD.Enabled = False
        Me.txtSQLPWD.Location = New System.Drawing.Point(161, 179)
        Me.txtSQLPWD.Name = "txtSQLPWD"
        Me.txtSQLPWD.Size = New System.Drawing.Size(157, 20)
        Me.txtSQLPWD.TabIndex = 7
        Me.txtSQLPWD.UseSystemPasswordChar = True
        '
        'txtSQLID
        '
        Me.txtSQLID.Enabled = False
        Me.txtSQLID.Location = New System.Drawing.Point(161, 153)
        Me.txtSQLID.Name = "txtSQLID"
        Me.txtSQLID.Size = New System.Drawing.Size(157, 20)
        Me.txtSQLID.TabIndex = 6
        '
        'rdSQLSecurity
        '
        Me.rdSQLSecurity.Location = New System.Drawing.Point(18, 92)
        Me.rdSQLSecurity.Name = "rdSQLSecurity"
        Me.rdSQLSecurity.Size = New System.Drawing.Size(338, 47)
        Me.rdSQLSecurity.TabIndex = 5
        Me.rdSQLSecurity.Text = "I have a separate SQL Server login ID and password - Enter login information belo" & _
    "w"
        Me.rdSQLSecurity.UseVisualStyleBackColor = True
        '
        'rdIntegrated
        '
        Me.rdIntegrated.Checked = True
        Me.rdIntegrated.Location = New System.Drawing.Point(18, 39)
        Me.rdIntegrated.Name = "rdIntegrated"
        Me.rdIntegrated.Size = New System.Drawing.Size(338, 47)
        Me.rdIntegrated.TabIndex = 4
        Me.rdIntegrated.TabStop = True
        Me.rdIntegrated.Text = "Integrated Authentication - My Windows network login allows me to access the serve" & _
    "r"
        Me.rdIntegrated.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(172, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "How will you login on a daily basis?"
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.PictureBox2)
        Me.UltraTabPageControl4.Controls.Add(Me.Label7)
        Me.UltraTabPageControl4.Controls.Add(Me.Label3)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(537, 387)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.autostart_program_96
        Me.PictureBox2.Location = New System.Drawing.Point(394, 34)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(119, 113)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(51, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(322, 33)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Click 'Finish' to Complete the Wizard"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(52, 150)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(417, 82)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = vbCrLf & vbCrLf & "Afterwards, you will be prompted to exit and re-enter the program to fully inital" & _
    "ize your changes."
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.cmdHelp, Me.cmdFinish, Me.cmdBack, Me.cmdNext, Me.cmdCancel})
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(537, 387)
        Me.UltraTabControl1.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010
        Me.UltraTabControl1.TabIndex = 0
        UltraTab3.Key = "Start"
        UltraTab3.TabPage = Me.UltraTabPageControl2
        UltraTab3.Text = "Start"
        UltraTab1.Key = "SelectServer"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "SelectServer"
        UltraTab2.Key = "Credentials"
        UltraTab2.TabPage = Me.UltraTabPageControl3
        UltraTab2.Text = "Credentials"
        UltraTab4.Key = "Finish"
        UltraTab4.TabPage = Me.UltraTabPageControl4
        UltraTab4.Text = "Finish"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab3, UltraTab1, UltraTab2, UltraTab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdHelp)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdFinish)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdBack)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdNext)
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.cmdCancel)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(537, 387)
        '
        'frmSQLConfigurationNET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 387)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSQLConfigurationNET"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Configuration Wizard"
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblWelcome2 As System.Windows.Forms.Label
    Friend WithEvents lblWelcome1 As System.Windows.Forms.Label
    Friend WithEvents chkAutoSearch As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBack As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdNext As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cmbSelectServer As System.Windows.Forms.ComboBox
    Friend WithEvents chkIsSQLExpress As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdSQLSecurity As System.Windows.Forms.RadioButton
    Friend WithEvents rdIntegrated As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSQLPWD As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLID As System.Windows.Forms.TextBox
    Friend WithEvents cmdTestLogin As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdFinish As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdHelp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSQLExpress2012 As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents cmdSQLExpress2005 As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
End Class
