Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptionsNET3))
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.panel_General = New Infragistics.Win.Misc.UltraPanel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.cmdTransmission = New Infragistics.Win.Misc.UltraButton()
        Me.cmdNameLocation = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSEC = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOffset = New Infragistics.Win.Misc.UltraButton()
        Me.cmdHeaders = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel18 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel16 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel15 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblGrayTransmission = New Infragistics.Win.Misc.UltraLabel()
        Me.lblGrayName = New Infragistics.Win.Misc.UltraLabel()
        Me.lblGraySEC = New Infragistics.Win.Misc.UltraLabel()
        Me.lblGrayOffset = New Infragistics.Win.Misc.UltraLabel()
        Me.lblCommon = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.panel_Advanced = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraButton11 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel36 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton12 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel37 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel38 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdLegacy = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel39 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel40 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdUserInterface = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel28 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel29 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdProfiles = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel30 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel31 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdBankSpecific = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel32 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel33 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdTranCodes = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel34 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel35 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdPrenotes = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel22 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel23 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdDates = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel24 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel25 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdHeadersAdvanced = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel26 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel27 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdACHEditMerge = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel21 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdMultiple = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdConsolidation = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel19 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel20 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.panel_Import = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraButton20 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel53 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel54 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton21 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel55 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel56 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton22 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel57 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel61 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton24 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel62 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel58 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton23 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel59 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel60 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton25 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel63 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel64 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton26 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel65 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel66 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton27 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel67 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel68 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton28 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel69 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel70 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton29 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel71 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel72 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton30 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel73 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel74 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton31 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel75 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel76 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton32 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel77 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel78 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel79 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.panel_Automation = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraButton33 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel80 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel81 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton34 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel82 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel83 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton35 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel84 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel88 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton37 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel89 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel85 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton36 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel86 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel87 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton38 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel90 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel91 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton39 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel92 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel93 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton40 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel94 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel95 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton41 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel96 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel97 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton42 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel98 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel99 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton43 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel100 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel101 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton44 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel102 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel103 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton45 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel104 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel105 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel106 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.panel_Security = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraButton46 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel107 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel108 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton47 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel109 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel110 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton48 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel111 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel115 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton50 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel116 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel112 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton49 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel113 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel114 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton51 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel117 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel118 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton52 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel119 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel120 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton53 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel121 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel122 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton54 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel123 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel124 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton55 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel125 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel126 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton56 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel127 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel128 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton57 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel129 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel130 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton58 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel131 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel132 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel133 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.panel_Accounts = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdMigrateToCitrix = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton2 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMigratetoSQL = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDeleteData = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAccountsMaintain = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton59 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel134 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel135 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton60 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel136 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel137 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton61 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel138 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel142 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton63 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel143 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel139 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton62 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel140 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel141 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton64 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel144 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel145 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdAccountOther = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel146 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel147 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdCustom = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel148 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel149 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel150 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel151 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdMaintainSQL = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel152 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel153 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdSwitchAccounts = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel154 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel155 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdAccountsAdd = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel156 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel157 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton71 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel158 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel159 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel160 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel5 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraButton72 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel161 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel162 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton73 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel163 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel164 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton74 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel165 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel169 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton76 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel170 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel166 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton75 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel167 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel168 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton77 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel171 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel172 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton78 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel173 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel174 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton79 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel175 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel176 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton80 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel177 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel178 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton81 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel179 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel180 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton82 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel181 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel182 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton83 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel183 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel184 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton84 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel185 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel186 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel187 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraPanel6 = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraButton85 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel188 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel189 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton86 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel190 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel191 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton87 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel192 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel196 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton89 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel197 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel193 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton88 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel194 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel195 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton90 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel198 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel199 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton91 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel200 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel201 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton92 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel202 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel203 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton93 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel204 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel205 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton94 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel206 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel207 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton95 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel208 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel209 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton96 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel210 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel211 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton97 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel212 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel213 = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.UltraLabel214 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.panel_Resources = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPanel_LeftPane = New Infragistics.Win.Misc.UltraPanel()
        Me.ultraButton_Resources = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_TrustCntr = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_AddIns = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_Customize = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_Advanced = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_Save = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_Proofing = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_Display = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_Popular = New Infragistics.Win.Misc.UltraButton()
        Me.UltraPanel_RightPane = New Infragistics.Win.Misc.UltraPanel()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.ultraButton_OK = New Infragistics.Win.Misc.UltraButton()
        Me.ultraButton_Cancel = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.panel_General.ClientArea.SuspendLayout()
        Me.panel_General.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.panel_Advanced.ClientArea.SuspendLayout()
        Me.panel_Advanced.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.panel_Import.ClientArea.SuspendLayout()
        Me.panel_Import.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl4.SuspendLayout()
        Me.panel_Automation.ClientArea.SuspendLayout()
        Me.panel_Automation.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl5.SuspendLayout()
        Me.panel_Security.ClientArea.SuspendLayout()
        Me.panel_Security.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl6.SuspendLayout()
        Me.panel_Accounts.ClientArea.SuspendLayout()
        Me.panel_Accounts.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl7.SuspendLayout()
        Me.UltraPanel5.ClientArea.SuspendLayout()
        Me.UltraPanel5.SuspendLayout()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl8.SuspendLayout()
        Me.UltraPanel6.ClientArea.SuspendLayout()
        Me.UltraPanel6.SuspendLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl9.SuspendLayout()
        Me.panel_Resources.ClientArea.SuspendLayout()
        Me.panel_Resources.SuspendLayout()
        Me.UltraPanel_LeftPane.ClientArea.SuspendLayout()
        Me.UltraPanel_LeftPane.SuspendLayout()
        Me.UltraPanel_RightPane.ClientArea.SuspendLayout()
        Me.UltraPanel_RightPane.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        'UltraTabPageControl1
        Me.UltraTabPageControl1.AutoScroll = True
        Me.UltraTabPageControl1.Controls.Add(Me.panel_General)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 28)
        Me.UltraTabPageControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(850, 724)
        'panel_General
        'panel_General.ClientArea
        Me.panel_General.ClientArea.Controls.Add(Me.PictureBox3)
        Me.panel_General.ClientArea.Controls.Add(Me.UltraPictureBox1)
        Me.panel_General.ClientArea.Controls.Add(Me.cmdTransmission)
        Me.panel_General.ClientArea.Controls.Add(Me.cmdNameLocation)
        Me.panel_General.ClientArea.Controls.Add(Me.cmdSEC)
        Me.panel_General.ClientArea.Controls.Add(Me.cmdOffset)
        Me.panel_General.ClientArea.Controls.Add(Me.cmdHeaders)
        Me.panel_General.ClientArea.Controls.Add(Me.UltraLabel18)
        Me.panel_General.ClientArea.Controls.Add(Me.UltraLabel17)
        Me.panel_General.ClientArea.Controls.Add(Me.UltraLabel16)
        Me.panel_General.ClientArea.Controls.Add(Me.UltraLabel15)
        Me.panel_General.ClientArea.Controls.Add(Me.UltraLabel14)
        Me.panel_General.ClientArea.Controls.Add(Me.lblGrayTransmission)
        Me.panel_General.ClientArea.Controls.Add(Me.lblGrayName)
        Me.panel_General.ClientArea.Controls.Add(Me.lblGraySEC)
        Me.panel_General.ClientArea.Controls.Add(Me.lblGrayOffset)
        Me.panel_General.ClientArea.Controls.Add(Me.lblCommon)
        Me.panel_General.ClientArea.Controls.Add(Me.PictureBox1)
        Me.panel_General.ClientArea.Controls.Add(Me.UltraLabel1)
        Me.panel_General.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_General.Location = New System.Drawing.Point(0, 0)
        Me.panel_General.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_General.Name = "panel_General"
        Me.panel_General.Size = New System.Drawing.Size(850, 724)
        Me.panel_General.TabIndex = 0
        'PictureBox3
        Me.PictureBox3.Image = My.Resources.Resources.atom_64
        Me.PictureBox3.Location = New System.Drawing.Point(524, 15)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(110, 111)
        Me.PictureBox3.TabIndex = 25
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        'UltraPictureBox1
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.Image = resources.GetObject("UltraPictureBox1.Image")
        Me.UltraPictureBox1.Location = New System.Drawing.Point(110, 677)
        Me.UltraPictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(201, 38)
        Me.UltraPictureBox1.TabIndex = 4
        Me.UltraPictureBox1.Visible = False
        'cmdTransmission
        Me.cmdTransmission.Location = New System.Drawing.Point(657, 669)
        Me.cmdTransmission.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdTransmission.Name = "cmdTransmission"
        Me.cmdTransmission.Size = New System.Drawing.Size(141, 29)
        Me.cmdTransmission.TabIndex = 24
        Me.cmdTransmission.Text = "Transmission ..."
        'cmdNameLocation
        Me.cmdNameLocation.Location = New System.Drawing.Point(642, 555)
        Me.cmdNameLocation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdNameLocation.Name = "cmdNameLocation"
        Me.cmdNameLocation.Size = New System.Drawing.Size(156, 29)
        Me.cmdNameLocation.TabIndex = 23
        Me.cmdNameLocation.Text = "Name/Location ..."
        'cmdSEC
        Me.cmdSEC.Location = New System.Drawing.Point(657, 445)
        Me.cmdSEC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdSEC.Name = "cmdSEC"
        Me.cmdSEC.Size = New System.Drawing.Size(141, 29)
        Me.cmdSEC.TabIndex = 22
        Me.cmdSEC.Text = "SEC Codes ..."
        'cmdOffset
        Me.cmdOffset.Location = New System.Drawing.Point(642, 337)
        Me.cmdOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdOffset.Name = "cmdOffset"
        Me.cmdOffset.Size = New System.Drawing.Size(156, 29)
        Me.cmdOffset.TabIndex = 21
        Me.cmdOffset.Text = "Offset Records ..."
        'cmdHeaders
        Me.cmdHeaders.Location = New System.Drawing.Point(687, 206)
        Me.cmdHeaders.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdHeaders.Name = "cmdHeaders"
        Me.cmdHeaders.Size = New System.Drawing.Size(111, 29)
        Me.cmdHeaders.TabIndex = 20
        Me.cmdHeaders.Text = "Headers ..."
        'UltraLabel18
        Me.UltraLabel18.Location = New System.Drawing.Point(70, 665)
        Me.UltraLabel18.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel18.Name = "UltraLabel18"
        Me.UltraLabel18.Size = New System.Drawing.Size(562, 46)
        Me.UltraLabel18.TabIndex = 19
        Me.UltraLabel18.Text = "Send the file to your bank via FTP, SSH, email - or simply open your bank's login" & _
    " page. "
        'UltraLabel17
        Me.UltraLabel17.Location = New System.Drawing.Point(70, 555)
        Me.UltraLabel17.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel17.Name = "UltraLabel17"
        Me.UltraLabel17.Size = New System.Drawing.Size(562, 66)
        Me.UltraLabel17.TabIndex = 18
        Me.UltraLabel17.Text = "Specify the name (dynamic naming available) and location.  Current default settin" & _
    "g is:"
        'UltraLabel16
        Me.UltraLabel16.Location = New System.Drawing.Point(70, 445)
        Me.UltraLabel16.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel16.Name = "UltraLabel16"
        Me.UltraLabel16.Size = New System.Drawing.Size(442, 46)
        Me.UltraLabel16.TabIndex = 17
        Me.UltraLabel16.Text = "Specify the default Standard Entry Class (SEC) Code.  Enter settings for codes as" & _
    " needed."
        'UltraLabel15
        Me.UltraLabel15.Location = New System.Drawing.Point(70, 337)
        Me.UltraLabel15.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel15.Name = "UltraLabel15"
        Me.UltraLabel15.Size = New System.Drawing.Size(442, 35)
        Me.UltraLabel15.TabIndex = 16
        Me.UltraLabel15.Text = "Turn on/off and enter settings."
        'UltraLabel14
        Me.UltraLabel14.Location = New System.Drawing.Point(70, 205)
        Me.UltraLabel14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel14.TabIndex = 15
        Me.UltraLabel14.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        'lblGrayTransmission
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance5.FontData.BoldAsString = "True"
        Me.lblGrayTransmission.Appearance = Appearance5
        Me.lblGrayTransmission.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.lblGrayTransmission.Location = New System.Drawing.Point(50, 631)
        Me.lblGrayTransmission.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblGrayTransmission.Name = "lblGrayTransmission"
        Me.lblGrayTransmission.Size = New System.Drawing.Size(750, 29)
        Me.lblGrayTransmission.TabIndex = 14
        Me.lblGrayTransmission.Text = " Transmission Options"
        'lblGrayName
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance1.FontData.BoldAsString = "True"
        Me.lblGrayName.Appearance = Appearance1
        Me.lblGrayName.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.lblGrayName.Location = New System.Drawing.Point(51, 517)
        Me.lblGrayName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblGrayName.Name = "lblGrayName"
        Me.lblGrayName.Size = New System.Drawing.Size(750, 29)
        Me.lblGrayName.TabIndex = 13
        Me.lblGrayName.Text = " ACH File name and location"
        'lblGraySEC
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance2.FontData.BoldAsString = "True"
        Me.lblGraySEC.Appearance = Appearance2
        Me.lblGraySEC.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.lblGraySEC.Location = New System.Drawing.Point(50, 406)
        Me.lblGraySEC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblGraySEC.Name = "lblGraySEC"
        Me.lblGraySEC.Size = New System.Drawing.Size(750, 29)
        Me.lblGraySEC.TabIndex = 12
        Me.lblGraySEC.Text = " Standard Entry Class Codes (PPD, CCD, TEL, WEB, CTX, etc...)"
        'lblGrayOffset
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance3.FontData.BoldAsString = "True"
        Me.lblGrayOffset.Appearance = Appearance3
        Me.lblGrayOffset.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.lblGrayOffset.Location = New System.Drawing.Point(51, 297)
        Me.lblGrayOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblGrayOffset.Name = "lblGrayOffset"
        Me.lblGrayOffset.Size = New System.Drawing.Size(750, 29)
        Me.lblGrayOffset.TabIndex = 11
        Me.lblGrayOffset.Text = " Offset Records / Balanced Files"
        'lblCommon
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance4.FontData.BoldAsString = "True"
        Me.lblCommon.Appearance = Appearance4
        Me.lblCommon.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.lblCommon.Location = New System.Drawing.Point(51, 163)
        Me.lblCommon.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblCommon.Name = "lblCommon"
        Me.lblCommon.Size = New System.Drawing.Size(750, 29)
        Me.lblCommon.TabIndex = 10
        Me.lblCommon.Text = " File and Batch Headers"
        'PictureBox1
        Me.PictureBox1.Image = My.Resources.Resources.tools_conf_72T
        Me.PictureBox1.Location = New System.Drawing.Point(45, 15)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(110, 111)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        'UltraLabel1
        Me.UltraLabel1.Location = New System.Drawing.Point(198, 45)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(292, 35)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "General ACH File Options"
        'UltraTabPageControl2
        Me.UltraTabPageControl2.AutoScroll = True
        Me.UltraTabPageControl2.Controls.Add(Me.panel_Advanced)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(850, 724)
        'panel_Advanced
        Me.panel_Advanced.AutoScroll = True
        Me.panel_Advanced.CausesValidation = False
        'panel_Advanced.ClientArea
        Me.panel_Advanced.ClientArea.CausesValidation = False
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraButton11)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel10)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel36)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraButton12)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel37)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel38)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdLegacy)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel39)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel40)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdUserInterface)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel28)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel29)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdProfiles)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel30)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel31)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdBankSpecific)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel32)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel33)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdTranCodes)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel34)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel35)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdPrenotes)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel22)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel23)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdDates)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel24)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel25)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdHeadersAdvanced)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel26)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel27)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdACHEditMerge)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel13)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel21)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdMultiple)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel11)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel12)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.cmdConsolidation)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel2)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel19)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.PictureBox2)
        Me.panel_Advanced.ClientArea.Controls.Add(Me.UltraLabel20)
        Me.panel_Advanced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Advanced.Location = New System.Drawing.Point(0, 0)
        Me.panel_Advanced.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_Advanced.Name = "panel_Advanced"
        Me.panel_Advanced.Size = New System.Drawing.Size(850, 724)
        Me.panel_Advanced.TabIndex = 1
        'UltraButton11
        Me.UltraButton11.Location = New System.Drawing.Point(690, 1742)
        Me.UltraButton11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton11.Name = "UltraButton11"
        Me.UltraButton11.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton11.TabIndex = 62
        Me.UltraButton11.Text = "Headers ..."
        'UltraLabel10
        Me.UltraLabel10.Location = New System.Drawing.Point(70, 1740)
        Me.UltraLabel10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel10.TabIndex = 61
        Me.UltraLabel10.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        'UltraLabel36
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance6.FontData.BoldAsString = "True"
        Me.UltraLabel36.Appearance = Appearance6
        Me.UltraLabel36.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel36.Location = New System.Drawing.Point(51, 1698)
        Me.UltraLabel36.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel36.Name = "UltraLabel36"
        Me.UltraLabel36.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel36.TabIndex = 60
        'UltraButton12
        Me.UltraButton12.Location = New System.Drawing.Point(690, 1608)
        Me.UltraButton12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton12.Name = "UltraButton12"
        Me.UltraButton12.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton12.TabIndex = 59
        Me.UltraButton12.Text = "Headers ..."
        'UltraLabel37
        Me.UltraLabel37.Location = New System.Drawing.Point(70, 1606)
        Me.UltraLabel37.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel37.Name = "UltraLabel37"
        Me.UltraLabel37.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel37.TabIndex = 58
        Me.UltraLabel37.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        'UltraLabel38
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance7.FontData.BoldAsString = "True"
        Me.UltraLabel38.Appearance = Appearance7
        Me.UltraLabel38.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel38.Location = New System.Drawing.Point(51, 1565)
        Me.UltraLabel38.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel38.Name = "UltraLabel38"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
    End Sub

End Class
