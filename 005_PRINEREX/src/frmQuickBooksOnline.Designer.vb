Partial Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuickBooksOnline))
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance170 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance171 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance172 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance173 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance174 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab12 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab13 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance157 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance159 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance160 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance161 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance162 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance163 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance164 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance165 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance166 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance167 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance168 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance169 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance186 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance189 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance190 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance191 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance192 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance193 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance194 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance195 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance196 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance197 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance199 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance201 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance203 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance204 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance205 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance206 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance207 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance208 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance209 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance210 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance211 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance212 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance213 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance214 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance215 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblDisplayScrollBarsinAcctListing = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.cmdRefreshList4 = New Infragistics.Win.Misc.UltraButton
        Me.lblRefreshList3 = New Infragistics.Win.Misc.UltraButton
        Me.lblRefreshList2 = New System.Windows.Forms.Label
        Me.cmdSaveBankAccountID = New Infragistics.Win.Misc.UltraButton
        Me.txtBankID = New System.Windows.Forms.TextBox
        Me.cmdRefreshBankAccounts = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.txtBankAccount = New System.Windows.Forms.TextBox
        Me.cmdSelectBankAccount = New Infragistics.Win.Misc.UltraButton
        Me.ListViewBankAccounts = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtCompanyID = New System.Windows.Forms.TextBox
        Me.cmdEnterTestCompID = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.cmdAuthenticate2 = New Infragistics.Win.Misc.UltraButton
        Me.cmdWhereisCompanyID = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraPanel2 = New Infragistics.Win.Misc.UltraPanel
        Me.UltraTabPageControl10 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraPanel3 = New Infragistics.Win.Misc.UltraPanel
        Me.lblDoNotUseSampleAccount_Setup = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblHeaderMoreInfoOriginID = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.lblHeaderMoreInfoABA = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtImmediateOriginName = New System.Windows.Forms.TextBox
        Me.txtImmediateOriginNumber = New System.Windows.Forms.TextBox
        Me.txtDestination = New System.Windows.Forms.TextBox
        Me.txtImmediateDestination = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblOriginID = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblACHFileSetupInside = New System.Windows.Forms.Label
        Me.cmdACHFileSetup = New Infragistics.Win.Misc.UltraButton
        Me.lblImmediateDestination = New System.Windows.Forms.Label
        Me.lblACHFileSetup = New System.Windows.Forms.Label
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraTabPageControl11 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraPanel4 = New Infragistics.Win.Misc.UltraPanel
        Me.cmdEncryptTest = New Infragistics.Win.Misc.UltraButton
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.lblMultAccts = New System.Windows.Forms.Label
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox
        Me.chkHideWithoutProfiles = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkHideProcessedTransactions = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cmdViewTransactions = New Infragistics.Win.Misc.UltraButton
        Me.dtQBOEEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.dtQBOEStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnMarkAll = New System.Windows.Forms.ToolStripButton
        Me.btnUnmarkAll = New System.Windows.Forms.ToolStripButton
        Me.btnHoldTemp = New System.Windows.Forms.ToolStripButton
        Me.btnHoldPerm = New System.Windows.Forms.ToolStripButton
        Me.btnSendoverride = New System.Windows.Forms.ToolStripButton
        Me.cmdExportExcel = New System.Windows.Forms.ToolStripButton
        Me.btnShowNever = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer
        Me.ugQBOEMain = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.lblDoNOTusethisaccount = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.lblMissingHeaderInfo = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.GroupBoxTotals = New System.Windows.Forms.GroupBox
        Me.txtAmountTotal = New System.Windows.Forms.TextBox
        Me.txtAmountCredit = New System.Windows.Forms.TextBox
        Me.txtAmountDebit = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblSummaryCredit = New System.Windows.Forms.Label
        Me.lblSummaryDebit = New System.Windows.Forms.Label
        Me.txtCountTotal = New System.Windows.Forms.TextBox
        Me.txtCountCredit = New System.Windows.Forms.TextBox
        Me.txtCountDebit = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdProcess = New Infragistics.Win.Misc.UltraButton
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer
        Me.lblDoNotUseSampleAccount_ProfilesTab = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.lblProfilesSubText = New System.Windows.Forms.Label
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip
        Me.btnProfilesPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton
        Me.btnProfilesAdd = New System.Windows.Forms.ToolStripButton
        Me.btnProfilesEdit = New System.Windows.Forms.ToolStripButton
        Me.btnProfilesRefresh2 = New System.Windows.Forms.ToolStripButton
        Me.btnProfilesRefreshUnused = New System.Windows.Forms.ToolStripButton
        Me.btnProfilesExcel = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer
        Me.ugProfiles4 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraTabControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.UltraButton3 = New Infragistics.Win.Misc.UltraButton
        Me.cmdTestProfilesFind = New Infragistics.Win.Misc.UltraButton
        Me.cmdCallTest2 = New Infragistics.Win.Misc.UltraButton
        Me.cmdCallTest1 = New Infragistics.Win.Misc.UltraButton
        Me.cmdTabTest = New Infragistics.Win.Misc.UltraButton
        Me.cmdCdataSampleMon = New Infragistics.Win.Misc.UltraButton
        Me.cmdReport = New Infragistics.Win.Misc.UltraButton
        Me.cmdChangewidth = New Infragistics.Win.Misc.UltraButton
        Me.cmdShowWidth = New Infragistics.Win.Misc.UltraButton
        Me.cmdChangePanelHeightto100 = New Infragistics.Win.Misc.UltraButton
        Me.cmdHeightofPanel = New Infragistics.Win.Misc.UltraButton
        Me.UltraButton2 = New Infragistics.Win.Misc.UltraButton
        Me.cmdDownloadandProcess = New Infragistics.Win.Misc.UltraButton
        Me.cmdRandS5 = New Infragistics.Win.Misc.UltraButton
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton
        Me.ugQBOE = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.txtQuery = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdRun = New Infragistics.Win.Misc.UltraButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtauthAccessTokenSecret = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtOAuthAccessToken = New System.Windows.Forms.TextBox
        Me.cmdAuthenticate = New Infragistics.Win.Misc.UltraButton
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdAddProfiles = New Infragistics.Win.Misc.UltraButton
        Me.ugProfiles = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel
        Me.lblAddProfiles = New Infragistics.Win.Misc.UltraLabel
        Me.cmdShowRecords = New Infragistics.Win.Misc.UltraButton
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnReSendSelectAll = New System.Windows.Forms.ToolStripButton
        Me.btnReSendClearAll = New System.Windows.Forms.ToolStripButton
        Me.btnReSendMarkSend = New System.Windows.Forms.ToolStripButton
        Me.btnReSendMarkHold = New System.Windows.Forms.ToolStripButton
        Me.btnReSendMarkNever = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton
        Me.btnReSendRefresh = New System.Windows.Forms.ToolStripButton
        Me.cmdResendExcel = New System.Windows.Forms.ToolStripButton
        Me.ugProfilesNew = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton
        Me.ugProfiles3 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.Copyright = New Infragistics.Win.Misc.UltraLabel
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.UltraDesktopAlert1 = New Infragistics.Win.Misc.UltraDesktopAlert(Me.components)
        Me.UltraTabPageControl6.SuspendLayout()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl7.SuspendLayout()
        Me.UltraPanel2.SuspendLayout()
        Me.UltraTabPageControl10.SuspendLayout()
        Me.UltraPanel3.ClientArea.SuspendLayout()
        Me.UltraPanel3.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl11.SuspendLayout()
        Me.UltraPanel4.ClientArea.SuspendLayout()
        Me.UltraPanel4.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.chkHideWithoutProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHideProcessedTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtQBOEEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtQBOEStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.ugQBOEMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.GroupBoxTotals.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        CType(Me.ugProfiles4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl2.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.ugQBOE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ugProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.ugProfilesNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl8.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.ugProfiles3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Controls.Add(Me.UltraPanel1)
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl6.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(852, 445)
        '
        'UltraPanel1
        '
        '
        'UltraPanel1.ClientArea
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.GroupBox3)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.GroupBox2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.PictureBox2)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraLabel1)
        Me.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblDisplayScrollBarsinAcctListing)
        Me.GroupBox3.Controls.Add(Me.cmdRefreshList4)
        Me.GroupBox3.Controls.Add(Me.lblRefreshList3)
        Me.GroupBox3.Controls.Add(Me.lblRefreshList2)
        Me.GroupBox3.Controls.Add(Me.cmdSaveBankAccountID)
        Me.GroupBox3.Controls.Add(Me.txtBankID)
        Me.GroupBox3.Controls.Add(Me.cmdRefreshBankAccounts)
        Me.GroupBox3.Controls.Add(Me.txtBankAccount)
        Me.GroupBox3.Controls.Add(Me.cmdSelectBankAccount)
        Me.GroupBox3.Controls.Add(Me.ListViewBankAccounts)
        Me.GroupBox3.Location = New System.Drawing.Point(37, 195)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(612, 243)
        Me.GroupBox3.TabIndex = 67
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Step 2. Select your bank account"
        '
        'lblDisplayScrollBarsinAcctListing
        '
        Me.lblDisplayScrollBarsinAcctListing.Location = New System.Drawing.Point(172, 219)
        Me.lblDisplayScrollBarsinAcctListing.Name = "lblDisplayScrollBarsinAcctListing"
        Me.lblDisplayScrollBarsinAcctListing.Size = New System.Drawing.Size(113, 17)
        Me.lblDisplayScrollBarsinAcctListing.TabIndex = 78
        Me.lblDisplayScrollBarsinAcctListing.TabStop = True
        Me.lblDisplayScrollBarsinAcctListing.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.lblDisplayScrollBarsinAcctListing.Value = "Display scroll bars"
        Me.lblDisplayScrollBarsinAcctListing.Visible = False
        '
        'cmdRefreshList4
        '
        Me.cmdRefreshList4.Location = New System.Drawing.Point(27, 213)
        Me.cmdRefreshList4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdRefreshList4.Name = "cmdRefreshList4"
        Me.cmdRefreshList4.Size = New System.Drawing.Size(129, 23)
        Me.cmdRefreshList4.TabIndex = 77
        Me.cmdRefreshList4.Text = "Refresh / Display List"
        '
        'lblRefreshList3
        '
        Appearance13.BackColor = System.Drawing.Color.Transparent
        Appearance13.BackColor2 = System.Drawing.Color.Transparent
        Appearance13.BackColorAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Appearance13.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance13.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance13.BorderAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Appearance13.BorderColor = System.Drawing.Color.Transparent
        Appearance13.BorderColor2 = System.Drawing.Color.Transparent
        Appearance13.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance13.FontData.UnderlineAsString = "True"
        Appearance13.ForeColor = System.Drawing.Color.MediumBlue
        Appearance13.ForeColorDisabled = System.Drawing.Color.Transparent
        Appearance13.ImageAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Appearance13.ImageBackgroundAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Me.lblRefreshList3.Appearance = Appearance13
        Me.lblRefreshList3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.lblRefreshList3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefreshList3.Location = New System.Drawing.Point(425, 134)
        Me.lblRefreshList3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lblRefreshList3.Name = "lblRefreshList3"
        Me.lblRefreshList3.Size = New System.Drawing.Size(93, 18)
        Me.lblRefreshList3.TabIndex = 76
        Me.lblRefreshList3.Text = "Refresh List"
        Me.lblRefreshList3.Visible = False
        '
        'lblRefreshList2
        '
        Me.lblRefreshList2.AutoSize = True
        Me.lblRefreshList2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefreshList2.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblRefreshList2.Location = New System.Drawing.Point(456, 165)
        Me.lblRefreshList2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblRefreshList2.Name = "lblRefreshList2"
        Me.lblRefreshList2.Size = New System.Drawing.Size(63, 13)
        Me.lblRefreshList2.TabIndex = 75
        Me.lblRefreshList2.Text = "Refresh List"
        Me.lblRefreshList2.Visible = False
        '
        'cmdSaveBankAccountID
        '
        Me.cmdSaveBankAccountID.Location = New System.Drawing.Point(459, 92)
        Me.cmdSaveBankAccountID.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdSaveBankAccountID.Name = "cmdSaveBankAccountID"
        Me.cmdSaveBankAccountID.Size = New System.Drawing.Size(136, 19)
        Me.cmdSaveBankAccountID.TabIndex = 74
        Me.cmdSaveBankAccountID.Text = "Save Bank Account"
        '
        'txtBankID
        '
        Me.txtBankID.Location = New System.Drawing.Point(551, 134)
        Me.txtBankID.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtBankID.Name = "txtBankID"
        Me.txtBankID.Size = New System.Drawing.Size(38, 20)
        Me.txtBankID.TabIndex = 73
        Me.txtBankID.Visible = False
        '
        'cmdRefreshBankAccounts
        '
        Me.cmdRefreshBankAccounts.Location = New System.Drawing.Point(340, 131)
        Me.cmdRefreshBankAccounts.Name = "cmdRefreshBankAccounts"
        Me.cmdRefreshBankAccounts.Size = New System.Drawing.Size(80, 17)
        Me.cmdRefreshBankAccounts.TabIndex = 72
        Me.cmdRefreshBankAccounts.TabStop = True
        Me.cmdRefreshBankAccounts.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.cmdRefreshBankAccounts.Value = "Refresh list orig"
        Me.cmdRefreshBankAccounts.Visible = False
        '
        'txtBankAccount
        '
        Me.txtBankAccount.Location = New System.Drawing.Point(333, 92)
        Me.txtBankAccount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtBankAccount.Name = "txtBankAccount"
        Me.txtBankAccount.Size = New System.Drawing.Size(105, 20)
        Me.txtBankAccount.TabIndex = 71
        '
        'cmdSelectBankAccount
        '
        Me.cmdSelectBankAccount.Location = New System.Drawing.Point(279, 92)
        Me.cmdSelectBankAccount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdSelectBankAccount.Name = "cmdSelectBankAccount"
        Me.cmdSelectBankAccount.Size = New System.Drawing.Size(29, 18)
        Me.cmdSelectBankAccount.TabIndex = 69
        Me.cmdSelectBankAccount.Text = ">>"
        '
        'ListViewBankAccounts
        '
        Me.ListViewBankAccounts.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListViewBankAccounts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListViewBankAccounts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListViewBankAccounts.FullRowSelect = True
        Me.ListViewBankAccounts.Location = New System.Drawing.Point(27, 25)
        Me.ListViewBankAccounts.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ListViewBankAccounts.MultiSelect = False
        Me.ListViewBankAccounts.Name = "ListViewBankAccounts"
        Me.ListViewBankAccounts.Scrollable = False
        Me.ListViewBankAccounts.Size = New System.Drawing.Size(239, 176)
        Me.ListViewBankAccounts.TabIndex = 0
        Me.ListViewBankAccounts.UseCompatibleStateImageBehavior = False
        Me.ListViewBankAccounts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Account Name"
        Me.ColumnHeader1.Width = 400
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Id"
        Me.ColumnHeader2.Width = 90
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtCompanyID)
        Me.GroupBox2.Controls.Add(Me.cmdEnterTestCompID)
        Me.GroupBox2.Controls.Add(Me.cmdAuthenticate2)
        Me.GroupBox2.Controls.Add(Me.cmdWhereisCompanyID)
        Me.GroupBox2.Controls.Add(Me.UltraLabel2)
        Me.GroupBox2.Location = New System.Drawing.Point(37, 97)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(612, 70)
        Me.GroupBox2.TabIndex = 66
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Step 1. Company ID"
        '
        'txtCompanyID
        '
        Me.txtCompanyID.Location = New System.Drawing.Point(333, 25)
        Me.txtCompanyID.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtCompanyID.Name = "txtCompanyID"
        Me.txtCompanyID.Size = New System.Drawing.Size(105, 20)
        Me.txtCompanyID.TabIndex = 70
        '
        'cmdEnterTestCompID
        '
        Me.cmdEnterTestCompID.Location = New System.Drawing.Point(551, 26)
        Me.cmdEnterTestCompID.Name = "cmdEnterTestCompID"
        Me.cmdEnterTestCompID.Size = New System.Drawing.Size(43, 17)
        Me.cmdEnterTestCompID.TabIndex = 69
        Me.cmdEnterTestCompID.TabStop = True
        Me.cmdEnterTestCompID.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.cmdEnterTestCompID.Value = "Sample Company ID"
        Me.cmdEnterTestCompID.Visible = False
        '
        'cmdAuthenticate2
        '
        Me.cmdAuthenticate2.Location = New System.Drawing.Point(459, 25)
        Me.cmdAuthenticate2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdAuthenticate2.Name = "cmdAuthenticate2"
        Me.cmdAuthenticate2.Size = New System.Drawing.Size(85, 19)
        Me.cmdAuthenticate2.TabIndex = 68
        Me.cmdAuthenticate2.Text = "Authorize"
        '
        'cmdWhereisCompanyID
        '
        Me.cmdWhereisCompanyID.Location = New System.Drawing.Point(27, 38)
        Me.cmdWhereisCompanyID.Name = "cmdWhereisCompanyID"
        Me.cmdWhereisCompanyID.Size = New System.Drawing.Size(119, 17)
        Me.cmdWhereisCompanyID.TabIndex = 67
        Me.cmdWhereisCompanyID.TabStop = True
        Me.cmdWhereisCompanyID.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.cmdWhereisCompanyID.Value = "(Where do I find this?)"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.AutoSize = True
        Me.UltraLabel2.Location = New System.Drawing.Point(27, 25)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(258, 14)
        Me.UltraLabel2.TabIndex = 66
        Me.UltraLabel2.Text = "Please enter your QuickBooks Online Company ID"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.cloud_export1_64
        Me.PictureBox2.Location = New System.Drawing.Point(21, 10)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox2.TabIndex = 58
        Me.PictureBox2.TabStop = False
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel1.Location = New System.Drawing.Point(137, 30)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "QuickBooks Online integration setup"
        '
        'UltraTabPageControl7
        '
        Me.UltraTabPageControl7.Controls.Add(Me.UltraPanel2)
        Me.UltraTabPageControl7.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl7.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        Me.UltraTabPageControl7.Size = New System.Drawing.Size(852, 445)
        '
        'UltraPanel2
        '
        Me.UltraPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel2.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraPanel2.Name = "UltraPanel2"
        Me.UltraPanel2.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel2.TabIndex = 0
        '
        'UltraTabPageControl10
        '
        Me.UltraTabPageControl10.Controls.Add(Me.UltraPanel3)
        Me.UltraTabPageControl10.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl10.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        Me.UltraTabPageControl10.Size = New System.Drawing.Size(852, 445)
        '
        'UltraPanel3
        '
        '
        'UltraPanel3.ClientArea
        '
        Me.UltraPanel3.ClientArea.Controls.Add(Me.lblDoNotUseSampleAccount_Setup)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.UltraGroupBox2)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.lblACHFileSetup)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.PictureBox6)
        Me.UltraPanel3.ClientArea.Controls.Add(Me.UltraLabel5)
        Me.UltraPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel3.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraPanel3.Name = "UltraPanel3"
        Me.UltraPanel3.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel3.TabIndex = 0
        '
        'lblDoNotUseSampleAccount_Setup
        '
        Appearance7.ForeColor = System.Drawing.Color.Red
        Appearance7.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblDoNotUseSampleAccount_Setup.LinkAppearance = Appearance7
        Me.lblDoNotUseSampleAccount_Setup.Location = New System.Drawing.Point(161, 99)
        Me.lblDoNotUseSampleAccount_Setup.Name = "lblDoNotUseSampleAccount_Setup"
        Me.lblDoNotUseSampleAccount_Setup.Size = New System.Drawing.Size(453, 17)
        Me.lblDoNotUseSampleAccount_Setup.TabIndex = 79
        Me.lblDoNotUseSampleAccount_Setup.TabStop = True
        Me.lblDoNotUseSampleAccount_Setup.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.lblDoNotUseSampleAccount_Setup.Value = "Do not use this Sample account for live data.  Create an account at File > New Ac" & _
            "count. "
        Me.lblDoNotUseSampleAccount_Setup.Visible = False
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.Label22)
        Me.UltraGroupBox2.Controls.Add(Me.Label21)
        Me.UltraGroupBox2.Controls.Add(Me.lblHeaderMoreInfoOriginID)
        Me.UltraGroupBox2.Controls.Add(Me.Label19)
        Me.UltraGroupBox2.Controls.Add(Me.lblHeaderMoreInfoABA)
        Me.UltraGroupBox2.Controls.Add(Me.Label17)
        Me.UltraGroupBox2.Controls.Add(Me.Label16)
        Me.UltraGroupBox2.Controls.Add(Me.Label7)
        Me.UltraGroupBox2.Controls.Add(Me.Label6)
        Me.UltraGroupBox2.Controls.Add(Me.txtImmediateOriginName)
        Me.UltraGroupBox2.Controls.Add(Me.txtImmediateOriginNumber)
        Me.UltraGroupBox2.Controls.Add(Me.txtDestination)
        Me.UltraGroupBox2.Controls.Add(Me.txtImmediateDestination)
        Me.UltraGroupBox2.Controls.Add(Me.Label5)
        Me.UltraGroupBox2.Controls.Add(Me.lblOriginID)
        Me.UltraGroupBox2.Controls.Add(Me.Label1)
        Me.UltraGroupBox2.Controls.Add(Me.lblACHFileSetupInside)
        Me.UltraGroupBox2.Controls.Add(Me.cmdACHFileSetup)
        Me.UltraGroupBox2.Controls.Add(Me.lblImmediateDestination)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(80, 124)
        Me.UltraGroupBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(684, 323)
        Me.UltraGroupBox2.TabIndex = 78
        Me.UltraGroupBox2.Text = "Enter your ACH File Header Information (positions refer to '1' record)"
        Me.UltraGroupBox2.WrapText = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(23, 252)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(652, 25)
        Me.Label22.TabIndex = 97
        Me.Label22.Text = "Need to enter offset information - or other ACH settings?  Access these options at" & _
            " ACH File Setup on the Home tab."
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(404, 200)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(253, 17)
        Me.Label21.TabIndex = 96
        Me.Label21.Text = "Immediate Origin Name, positions 64-86"
        '
        'lblHeaderMoreInfoOriginID
        '
        Me.lblHeaderMoreInfoOriginID.Location = New System.Drawing.Point(404, 138)
        Me.lblHeaderMoreInfoOriginID.Name = "lblHeaderMoreInfoOriginID"
        Me.lblHeaderMoreInfoOriginID.Size = New System.Drawing.Size(235, 25)
        Me.lblHeaderMoreInfoOriginID.TabIndex = 95
        Me.lblHeaderMoreInfoOriginID.Text = "Immediate Origin ID, positions 14-23 (10 digits total, no dashes)"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(404, 84)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(247, 17)
        Me.Label19.TabIndex = 94
        Me.Label19.Text = "Immediate Destination Name, positions 41-63"
        '
        'lblHeaderMoreInfoABA
        '
        Me.lblHeaderMoreInfoABA.Location = New System.Drawing.Point(404, 32)
        Me.lblHeaderMoreInfoABA.Name = "lblHeaderMoreInfoABA"
        Me.lblHeaderMoreInfoABA.Size = New System.Drawing.Size(239, 36)
        Me.lblHeaderMoreInfoABA.TabIndex = 93
        Me.lblHeaderMoreInfoABA.Text = "Immediate Destination ID, positions 4-13, (9 digits, see the bottom of your check" & _
            "s)"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(224, 217)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(167, 17)
        Me.Label17.TabIndex = 92
        Me.Label17.Text = "Example: ABC Company"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(224, 157)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(167, 17)
        Me.Label16.TabIndex = 91
        Me.Label16.Text = "Example: 1227777777"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(224, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(167, 17)
        Me.Label7.TabIndex = 90
        Me.Label7.Text = "Example: Bank of Any Town"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(224, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 17)
        Me.Label6.TabIndex = 89
        Me.Label6.Text = "Example: 063000047"
        '
        'txtImmediateOriginName
        '
        Me.txtImmediateOriginName.Location = New System.Drawing.Point(227, 198)
        Me.txtImmediateOriginName.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtImmediateOriginName.Name = "txtImmediateOriginName"
        Me.txtImmediateOriginName.Size = New System.Drawing.Size(143, 20)
        Me.txtImmediateOriginName.TabIndex = 88
        '
        'txtImmediateOriginNumber
        '
        Me.txtImmediateOriginNumber.Location = New System.Drawing.Point(227, 138)
        Me.txtImmediateOriginNumber.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtImmediateOriginNumber.Name = "txtImmediateOriginNumber"
        Me.txtImmediateOriginNumber.Size = New System.Drawing.Size(143, 20)
        Me.txtImmediateOriginNumber.TabIndex = 87
        '
        'txtDestination
        '
        Me.txtDestination.Location = New System.Drawing.Point(227, 83)
        Me.txtDestination.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.Size = New System.Drawing.Size(143, 20)
        Me.txtDestination.TabIndex = 86
        '
        'txtImmediateDestination
        '
        Me.txtImmediateDestination.Location = New System.Drawing.Point(227, 32)
        Me.txtImmediateDestination.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtImmediateDestination.Name = "txtImmediateDestination"
        Me.txtImmediateDestination.Size = New System.Drawing.Size(143, 20)
        Me.txtImmediateDestination.TabIndex = 85
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(23, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(162, 18)
        Me.Label5.TabIndex = 84
        Me.Label5.Text = "Your Company Name"
        '
        'lblOriginID
        '
        Me.lblOriginID.Location = New System.Drawing.Point(23, 138)
        Me.lblOriginID.Name = "lblOriginID"
        Me.lblOriginID.Size = New System.Drawing.Size(183, 44)
        Me.lblOriginID.TabIndex = 83
        Me.lblOriginID.Text = "Your Origin ID - typically '1' followed by your Fed ID#"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(23, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(175, 17)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Your Bank's name"
        '
        'lblACHFileSetupInside
        '
        Me.lblACHFileSetupInside.Location = New System.Drawing.Point(615, 291)
        Me.lblACHFileSetupInside.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblACHFileSetupInside.Name = "lblACHFileSetupInside"
        Me.lblACHFileSetupInside.Size = New System.Drawing.Size(42, 16)
        Me.lblACHFileSetupInside.TabIndex = 81
        Me.lblACHFileSetupInside.Text = resources.GetString("lblACHFileSetupInside.Text")
        Me.lblACHFileSetupInside.Visible = False
        '
        'cmdACHFileSetup
        '
        Me.cmdACHFileSetup.Location = New System.Drawing.Point(227, 281)
        Me.cmdACHFileSetup.Name = "cmdACHFileSetup"
        Me.cmdACHFileSetup.Size = New System.Drawing.Size(142, 25)
        Me.cmdACHFileSetup.TabIndex = 80
        Me.cmdACHFileSetup.Text = "Save settings"
        '
        'lblImmediateDestination
        '
        Me.lblImmediateDestination.Location = New System.Drawing.Point(23, 32)
        Me.lblImmediateDestination.Name = "lblImmediateDestination"
        Me.lblImmediateDestination.Size = New System.Drawing.Size(175, 17)
        Me.lblImmediateDestination.TabIndex = 62
        Me.lblImmediateDestination.Text = "Your ABA/Routing number"
        '
        'lblACHFileSetup
        '
        Me.lblACHFileSetup.Location = New System.Drawing.Point(158, 58)
        Me.lblACHFileSetup.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblACHFileSetup.Name = "lblACHFileSetup"
        Me.lblACHFileSetup.Size = New System.Drawing.Size(533, 38)
        Me.lblACHFileSetup.TabIndex = 77
        Me.lblACHFileSetup.Text = "Enter your ACH header information here.  (You can skip for in-house testing. Requ" & _
            "ired when transmitting to your bank)."
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.cloud_export1_64
        Me.PictureBox6.Location = New System.Drawing.Point(37, 24)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox6.TabIndex = 60
        Me.PictureBox6.TabStop = False
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel5.Location = New System.Drawing.Point(161, 29)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel5.TabIndex = 59
        Me.UltraLabel5.Text = "ACH File Setup"
        '
        'UltraTabPageControl11
        '
        Me.UltraTabPageControl11.Controls.Add(Me.UltraPanel4)
        Me.UltraTabPageControl11.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl11.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl11.Name = "UltraTabPageControl11"
        Me.UltraTabPageControl11.Size = New System.Drawing.Size(852, 445)
        '
        'UltraPanel4
        '
        '
        'UltraPanel4.ClientArea
        '
        Me.UltraPanel4.ClientArea.Controls.Add(Me.cmdEncryptTest)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.PictureBox7)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.lblMultAccts)
        Me.UltraPanel4.ClientArea.Controls.Add(Me.UltraLabel6)
        Me.UltraPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel4.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraPanel4.Name = "UltraPanel4"
        Me.UltraPanel4.Size = New System.Drawing.Size(852, 445)
        Me.UltraPanel4.TabIndex = 0
        '
        'cmdEncryptTest
        '
        Me.cmdEncryptTest.Location = New System.Drawing.Point(49, 380)
        Me.cmdEncryptTest.Name = "cmdEncryptTest"
        Me.cmdEncryptTest.Size = New System.Drawing.Size(90, 32)
        Me.cmdEncryptTest.TabIndex = 81
        Me.cmdEncryptTest.Text = "Encrypt test"
        Me.cmdEncryptTest.Visible = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.cloud_export1_64
        Me.PictureBox7.Location = New System.Drawing.Point(49, 24)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox7.TabIndex = 80
        Me.PictureBox7.TabStop = False
        '
        'lblMultAccts
        '
        Me.lblMultAccts.Location = New System.Drawing.Point(54, 127)
        Me.lblMultAccts.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMultAccts.Name = "lblMultAccts"
        Me.lblMultAccts.Size = New System.Drawing.Size(761, 175)
        Me.lblMultAccts.TabIndex = 79
        Me.lblMultAccts.Text = resources.GetString("lblMultAccts.Text")
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel6.Location = New System.Drawing.Point(167, 51)
        Me.UltraLabel6.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(556, 32)
        Me.UltraLabel6.TabIndex = 78
        Me.UltraLabel6.Text = "Multiple Accounts"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.SplitContainer1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(856, 471)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraGroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer1.SplitterDistance = 100
        Me.SplitContainer1.TabIndex = 2
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.chkHideWithoutProfiles)
        Me.UltraGroupBox1.Controls.Add(Me.chkHideProcessedTransactions)
        Me.UltraGroupBox1.Controls.Add(Me.cmdViewTransactions)
        Me.UltraGroupBox1.Controls.Add(Me.dtQBOEEnd)
        Me.UltraGroupBox1.Controls.Add(Me.dtQBOEStart)
        Me.UltraGroupBox1.Controls.Add(Me.Label4)
        Me.UltraGroupBox1.Controls.Add(Me.Label3)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(127, 23)
        Me.UltraGroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(706, 60)
        Me.UltraGroupBox1.TabIndex = 62
        Me.UltraGroupBox1.Text = "This window displays transactions in QuickBooks Online that need to be sent to Ba" & _
            "nk Positive Pay"
        Me.UltraGroupBox1.WrapText = False
        '
        'chkHideWithoutProfiles
        '
        Me.chkHideWithoutProfiles.Checked = True
        Me.chkHideWithoutProfiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHideWithoutProfiles.Location = New System.Drawing.Point(469, 17)
        Me.chkHideWithoutProfiles.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkHideWithoutProfiles.Name = "chkHideWithoutProfiles"
        Me.chkHideWithoutProfiles.Size = New System.Drawing.Size(233, 17)
        Me.chkHideWithoutProfiles.TabIndex = 68
        Me.chkHideWithoutProfiles.Text = "Hide transactions without profiles"
        Me.chkHideWithoutProfiles.Visible = False
        '
        'chkHideProcessedTransactions
        '
        Me.chkHideProcessedTransactions.Checked = True
        Me.chkHideProcessedTransactions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHideProcessedTransactions.Location = New System.Drawing.Point(469, 38)
        Me.chkHideProcessedTransactions.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkHideProcessedTransactions.Name = "chkHideProcessedTransactions"
        Me.chkHideProcessedTransactions.Size = New System.Drawing.Size(205, 17)
        Me.chkHideProcessedTransactions.TabIndex = 67
        Me.chkHideProcessedTransactions.Text = "Hide transactions already processed"
        Me.chkHideProcessedTransactions.Visible = False
        '
        'cmdViewTransactions
        '
        Me.cmdViewTransactions.Location = New System.Drawing.Point(335, 25)
        Me.cmdViewTransactions.Name = "cmdViewTransactions"
        Me.cmdViewTransactions.Size = New System.Drawing.Size(111, 25)
        Me.cmdViewTransactions.TabIndex = 66
        Me.cmdViewTransactions.Text = "View Transactions"
        '
        'dtQBOEEnd
        '
        Me.dtQBOEEnd.Location = New System.Drawing.Point(199, 27)
        Me.dtQBOEEnd.Name = "dtQBOEEnd"
        Me.dtQBOEEnd.Size = New System.Drawing.Size(98, 21)
        Me.dtQBOEEnd.TabIndex = 65
        '
        'dtQBOEStart
        '
        Me.dtQBOEStart.Location = New System.Drawing.Point(53, 27)
        Me.dtQBOEStart.Name = "dtQBOEStart"
        Me.dtQBOEStart.Size = New System.Drawing.Size(98, 21)
        Me.dtQBOEStart.TabIndex = 64
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(173, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "To:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "From:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.cloud_export1_64
        Me.PictureBox1.Location = New System.Drawing.Point(25, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox1.TabIndex = 57
        Me.PictureBox1.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer2.Panel1MinSize = 20
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer7)
        Me.SplitContainer2.Size = New System.Drawing.Size(856, 367)
        Me.SplitContainer2.SplitterDistance = 24
        Me.SplitContainer2.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMarkAll, Me.btnUnmarkAll, Me.btnHoldTemp, Me.btnHoldPerm, Me.btnSendoverride, Me.cmdExportExcel, Me.btnShowNever})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnMarkAll
        '
        Me.btnMarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMarkAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnMarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMarkAll.Name = "btnMarkAll"
        Me.btnMarkAll.Size = New System.Drawing.Size(28, 28)
        Me.btnMarkAll.Text = "Select All"
        '
        'btnUnmarkAll
        '
        Me.btnUnmarkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnmarkAll.Image = My.Resources.Resources.Table
        Me.btnUnmarkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnmarkAll.Name = "btnUnmarkAll"
        Me.btnUnmarkAll.Size = New System.Drawing.Size(28, 28)
        Me.btnUnmarkAll.Text = "Unselect All"
        '
        'btnHoldTemp
        '
        Me.btnHoldTemp.Image = My.Resources.Resources.debug_break_all
        Me.btnHoldTemp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHoldTemp.Name = "btnHoldTemp"
        Me.btnHoldTemp.Size = New System.Drawing.Size(160, 28)
        Me.btnHoldTemp.Text = "Do not send (temporary)"
        '
        'btnHoldPerm
        '
        Me.btnHoldPerm.Image = My.Resources.Resources.debug_stop
        Me.btnHoldPerm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHoldPerm.Name = "btnHoldPerm"
        Me.btnHoldPerm.Size = New System.Drawing.Size(164, 28)
        Me.btnHoldPerm.Text = "Do not send (permanent)"
        '
        'btnSendoverride
        '
        Me.btnSendoverride.Image = My.Resources.Resources.debug_step_out
        Me.btnSendoverride.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSendoverride.Name = "btnSendoverride"
        Me.btnSendoverride.Size = New System.Drawing.Size(112, 28)
        Me.btnSendoverride.Text = "Send Over-ride"
        '
        'cmdExportExcel
        '
        Me.cmdExportExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdExportExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExportExcel.Name = "cmdExportExcel"
        Me.cmdExportExcel.Size = New System.Drawing.Size(110, 28)
        Me.cmdExportExcel.Text = "Export to Excel"
        '
        'btnShowNever
        '
        Me.btnShowNever.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnShowNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowNever.Name = "btnShowNever"
        Me.btnShowNever.Size = New System.Drawing.Size(101, 28)
        Me.btnShowNever.Text = "Show Never Send"
        Me.btnShowNever.Visible = False
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.ugQBOEMain)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.pnlBottom)
        Me.SplitContainer7.Panel2MinSize = 70
        Me.SplitContainer7.Size = New System.Drawing.Size(856, 339)
        Me.SplitContainer7.SplitterDistance = 175
        Me.SplitContainer7.SplitterWidth = 3
        Me.SplitContainer7.TabIndex = 0
        '
        'ugQBOEMain
        '
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugQBOEMain.DisplayLayout.Appearance = Appearance21
        Me.ugQBOEMain.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugQBOEMain.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance24.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance24.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOEMain.DisplayLayout.GroupByBox.Appearance = Appearance24
        Appearance25.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOEMain.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance25
        Me.ugQBOEMain.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance26.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance26.BackColor2 = System.Drawing.SystemColors.Control
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance26.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOEMain.DisplayLayout.GroupByBox.PromptAppearance = Appearance26
        Me.ugQBOEMain.DisplayLayout.MaxColScrollRegions = 1
        Me.ugQBOEMain.DisplayLayout.MaxRowScrollRegions = 1
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Appearance27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugQBOEMain.DisplayLayout.Override.ActiveCellAppearance = Appearance27
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugQBOEMain.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.ugQBOEMain.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugQBOEMain.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Me.ugQBOEMain.DisplayLayout.Override.CardAreaAppearance = Appearance29
        Appearance28.BorderColor = System.Drawing.Color.Silver
        Appearance28.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugQBOEMain.DisplayLayout.Override.CellAppearance = Appearance28
        Me.ugQBOEMain.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ugQBOEMain.DisplayLayout.Override.CellPadding = 0
        Appearance63.BackColor = System.Drawing.SystemColors.Control
        Appearance63.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance63.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance63.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance63.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOEMain.DisplayLayout.Override.GroupByRowAppearance = Appearance63
        Appearance62.TextHAlignAsString = "Left"
        Me.ugQBOEMain.DisplayLayout.Override.HeaderAppearance = Appearance62
        Me.ugQBOEMain.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.ugQBOEMain.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Appearance61.BorderColor = System.Drawing.Color.Silver
        Me.ugQBOEMain.DisplayLayout.Override.RowAppearance = Appearance61
        Me.ugQBOEMain.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance65.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugQBOEMain.DisplayLayout.Override.TemplateAddRowAppearance = Appearance65
        Me.ugQBOEMain.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugQBOEMain.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugQBOEMain.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugQBOEMain.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugQBOEMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugQBOEMain.Location = New System.Drawing.Point(0, 0)
        Me.ugQBOEMain.Name = "ugQBOEMain"
        Me.ugQBOEMain.Size = New System.Drawing.Size(856, 175)
        Me.ugQBOEMain.TabIndex = 3
        Me.ugQBOEMain.Text = "ugQBOEMain"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblDoNOTusethisaccount)
        Me.pnlBottom.Controls.Add(Me.lblMissingHeaderInfo)
        Me.pnlBottom.Controls.Add(Me.GroupBoxTotals)
        Me.pnlBottom.Controls.Add(Me.GroupBox1)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 0)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(856, 161)
        Me.pnlBottom.TabIndex = 0
        '
        'lblDoNOTusethisaccount
        '
        Appearance170.TextHAlignAsString = "Center"
        Me.lblDoNOTusethisaccount.Appearance = Appearance170
        Appearance171.ForeColor = System.Drawing.Color.Red
        Appearance171.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblDoNOTusethisaccount.LinkAppearance = Appearance171
        Me.lblDoNOTusethisaccount.Location = New System.Drawing.Point(462, 16)
        Me.lblDoNOTusethisaccount.Name = "lblDoNOTusethisaccount"
        Me.lblDoNOTusethisaccount.Size = New System.Drawing.Size(142, 48)
        Me.lblDoNOTusethisaccount.TabIndex = 74
        Me.lblDoNOTusethisaccount.TabStop = True
        Me.lblDoNOTusethisaccount.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.lblDoNOTusethisaccount.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
        Me.lblDoNOTusethisaccount.Value = "Do NOT use this sample account for live data.     Click File > New Account"
        Me.lblDoNOTusethisaccount.Visible = False
        '
        'lblMissingHeaderInfo
        '
        Appearance172.TextHAlignAsString = "Center"
        Me.lblMissingHeaderInfo.Appearance = Appearance172
        Appearance173.ForeColor = System.Drawing.Color.Red
        Appearance173.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblMissingHeaderInfo.LinkAppearance = Appearance173
        Me.lblMissingHeaderInfo.Location = New System.Drawing.Point(444, 69)
        Me.lblMissingHeaderInfo.Name = "lblMissingHeaderInfo"
        Me.lblMissingHeaderInfo.Size = New System.Drawing.Size(340, 21)
        Me.lblMissingHeaderInfo.TabIndex = 73
        Me.lblMissingHeaderInfo.TabStop = True
        Me.lblMissingHeaderInfo.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.lblMissingHeaderInfo.Value = "Enter ACH header info - ok to skip for internal testing"
        Me.lblMissingHeaderInfo.Visible = False
        '
        'GroupBoxTotals
        '
        Me.GroupBoxTotals.Controls.Add(Me.txtAmountTotal)
        Me.GroupBoxTotals.Controls.Add(Me.txtAmountCredit)
        Me.GroupBoxTotals.Controls.Add(Me.txtAmountDebit)
        Me.GroupBoxTotals.Controls.Add(Me.Label15)
        Me.GroupBoxTotals.Controls.Add(Me.lblSummaryCredit)
        Me.GroupBoxTotals.Controls.Add(Me.lblSummaryDebit)
        Me.GroupBoxTotals.Controls.Add(Me.txtCountTotal)
        Me.GroupBoxTotals.Controls.Add(Me.txtCountCredit)
        Me.GroupBoxTotals.Controls.Add(Me.txtCountDebit)
        Me.GroupBoxTotals.Controls.Add(Me.Label12)
        Me.GroupBoxTotals.Controls.Add(Me.Label11)
        Me.GroupBoxTotals.Location = New System.Drawing.Point(79, 6)
        Me.GroupBoxTotals.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBoxTotals.Name = "GroupBoxTotals"
        Me.GroupBoxTotals.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBoxTotals.Size = New System.Drawing.Size(373, 70)
        Me.GroupBoxTotals.TabIndex = 70
        Me.GroupBoxTotals.TabStop = False
        Me.GroupBoxTotals.Visible = False
        '
        'txtAmountTotal
        '
        Me.txtAmountTotal.Location = New System.Drawing.Point(269, 23)
        Me.txtAmountTotal.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtAmountTotal.Name = "txtAmountTotal"
        Me.txtAmountTotal.Size = New System.Drawing.Size(91, 20)
        Me.txtAmountTotal.TabIndex = 15
        Me.txtAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmountCredit
        '
        Me.txtAmountCredit.Location = New System.Drawing.Point(164, 23)
        Me.txtAmountCredit.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtAmountCredit.Name = "txtAmountCredit"
        Me.txtAmountCredit.Size = New System.Drawing.Size(91, 20)
        Me.txtAmountCredit.TabIndex = 14
        Me.txtAmountCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmountDebit
        '
        Me.txtAmountDebit.Location = New System.Drawing.Point(59, 23)
        Me.txtAmountDebit.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtAmountDebit.Name = "txtAmountDebit"
        Me.txtAmountDebit.Size = New System.Drawing.Size(91, 20)
        Me.txtAmountDebit.TabIndex = 13
        Me.txtAmountDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(289, 8)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(31, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Total"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSummaryCredit
        '
        Me.lblSummaryCredit.AutoSize = True
        Me.lblSummaryCredit.Location = New System.Drawing.Point(172, 6)
        Me.lblSummaryCredit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSummaryCredit.Name = "lblSummaryCredit"
        Me.lblSummaryCredit.Size = New System.Drawing.Size(69, 13)
        Me.lblSummaryCredit.TabIndex = 11
        Me.lblSummaryCredit.Text = "Credit/Issues"
        Me.lblSummaryCredit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSummaryDebit
        '
        Me.lblSummaryDebit.AutoSize = True
        Me.lblSummaryDebit.Location = New System.Drawing.Point(65, 6)
        Me.lblSummaryDebit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSummaryDebit.Name = "lblSummaryDebit"
        Me.lblSummaryDebit.Size = New System.Drawing.Size(63, 13)
        Me.lblSummaryDebit.TabIndex = 10
        Me.lblSummaryDebit.Text = "Debit/Voids"
        Me.lblSummaryDebit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCountTotal
        '
        Me.txtCountTotal.Location = New System.Drawing.Point(269, 46)
        Me.txtCountTotal.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtCountTotal.Name = "txtCountTotal"
        Me.txtCountTotal.Size = New System.Drawing.Size(91, 20)
        Me.txtCountTotal.TabIndex = 9
        Me.txtCountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCountCredit
        '
        Me.txtCountCredit.Location = New System.Drawing.Point(164, 46)
        Me.txtCountCredit.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtCountCredit.Name = "txtCountCredit"
        Me.txtCountCredit.Size = New System.Drawing.Size(91, 20)
        Me.txtCountCredit.TabIndex = 7
        Me.txtCountCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCountDebit
        '
        Me.txtCountDebit.Location = New System.Drawing.Point(58, 46)
        Me.txtCountDebit.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtCountDebit.Name = "txtCountDebit"
        Me.txtCountDebit.Size = New System.Drawing.Size(92, 20)
        Me.txtCountDebit.TabIndex = 5
        Me.txtCountDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(19, 49)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Count"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 25)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Amount"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdProcess)
        Me.GroupBox1.Location = New System.Drawing.Point(629, 9)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(173, 55)
        Me.GroupBox1.TabIndex = 69
        Me.GroupBox1.TabStop = False
        '
        'cmdProcess
        '
        Me.cmdProcess.Location = New System.Drawing.Point(20, 12)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(133, 36)
        Me.cmdProcess.TabIndex = 69
        Me.cmdProcess.Text = "Create Positive Pay file"
        '
        'UltraTabPageControl9
        '
        Me.UltraTabPageControl9.Controls.Add(Me.SplitContainer8)
        Me.UltraTabPageControl9.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl9.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Size = New System.Drawing.Size(856, 471)
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        Me.SplitContainer8.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.lblDoNotUseSampleAccount_ProfilesTab)
        Me.SplitContainer8.Panel1.Controls.Add(Me.lblProfilesSubText)
        Me.SplitContainer8.Panel1.Controls.Add(Me.UltraLabel3)
        Me.SplitContainer8.Panel1.Controls.Add(Me.PictureBox5)
        Me.SplitContainer8.Panel1MinSize = 100
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.SplitContainer9)
        Me.SplitContainer8.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer8.SplitterDistance = 100
        Me.SplitContainer8.TabIndex = 3
        '
        'lblDoNotUseSampleAccount_ProfilesTab
        '
        Appearance174.ForeColor = System.Drawing.Color.Red
        Appearance174.ForeColorDisabled = System.Drawing.Color.Red
        Me.lblDoNotUseSampleAccount_ProfilesTab.LinkAppearance = Appearance174
        Me.lblDoNotUseSampleAccount_ProfilesTab.Location = New System.Drawing.Point(316, 25)
        Me.lblDoNotUseSampleAccount_ProfilesTab.Name = "lblDoNotUseSampleAccount_ProfilesTab"
        Me.lblDoNotUseSampleAccount_ProfilesTab.Size = New System.Drawing.Size(453, 17)
        Me.lblDoNotUseSampleAccount_ProfilesTab.TabIndex = 77
        Me.lblDoNotUseSampleAccount_ProfilesTab.TabStop = True
        Me.lblDoNotUseSampleAccount_ProfilesTab.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.lblDoNotUseSampleAccount_ProfilesTab.Value = "Do not use this Sample account for live data.  Create an account at File > New Ac" & _
            "count. "
        Me.lblDoNotUseSampleAccount_ProfilesTab.Visible = False
        '
        'lblProfilesSubText
        '
        Me.lblProfilesSubText.AutoSize = True
        Me.lblProfilesSubText.Location = New System.Drawing.Point(140, 52)
        Me.lblProfilesSubText.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProfilesSubText.Name = "lblProfilesSubText"
        Me.lblProfilesSubText.Size = New System.Drawing.Size(577, 13)
        Me.lblProfilesSubText.TabIndex = 76
        Me.lblProfilesSubText.Text = "The profiles below will hold the account numbers and ABA Routing numbers for your " & _
            "Customers, Employees and Vendors."
        Me.lblProfilesSubText.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel3.Location = New System.Drawing.Point(142, 19)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(141, 27)
        Me.UltraLabel3.TabIndex = 75
        Me.UltraLabel3.Text = "Manage Profiles"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.cloud_export1_64
        Me.PictureBox5.Location = New System.Drawing.Point(25, 11)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox5.TabIndex = 57
        Me.PictureBox5.TabStop = False
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.IsSplitterFixed = True
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.ToolStrip4)
        Me.SplitContainer9.Panel1MinSize = 20
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.SplitContainer10)
        Me.SplitContainer9.Size = New System.Drawing.Size(856, 367)
        Me.SplitContainer9.SplitterDistance = 24
        Me.SplitContainer9.TabIndex = 2
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnProfilesPrint, Me.ToolStripButton10, Me.btnProfilesAdd, Me.btnProfilesEdit, Me.btnProfilesRefresh2, Me.btnProfilesRefreshUnused, Me.btnProfilesExcel})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip4.TabIndex = 1
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'btnProfilesPrint
        '
        Me.btnProfilesPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProfilesPrint.Image = My.Resources.Resources.Printer
        Me.btnProfilesPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesPrint.Name = "btnProfilesPrint"
        Me.btnProfilesPrint.Size = New System.Drawing.Size(28, 28)
        Me.btnProfilesPrint.Text = "Print"
        Me.btnProfilesPrint.Visible = False
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = My.Resources.Resources.Table
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton10.Text = "Unselect All"
        Me.ToolStripButton10.Visible = False
        '
        'btnProfilesAdd
        '
        Me.btnProfilesAdd.Image = My.Resources.Resources.Add_Dec
        Me.btnProfilesAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesAdd.Name = "btnProfilesAdd"
        Me.btnProfilesAdd.Size = New System.Drawing.Size(56, 28)
        Me.btnProfilesAdd.Text = "Add"
        Me.btnProfilesAdd.Visible = False
        '
        'btnProfilesEdit
        '
        Me.btnProfilesEdit.Image = My.Resources.Resources.EditDocument
        Me.btnProfilesEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesEdit.Name = "btnProfilesEdit"
        Me.btnProfilesEdit.Size = New System.Drawing.Size(55, 28)
        Me.btnProfilesEdit.Text = "Edit"
        '
        'btnProfilesRefresh2
        '
        Me.btnProfilesRefresh2.Image = My.Resources.Resources.Connect
        Me.btnProfilesRefresh2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesRefresh2.Name = "btnProfilesRefresh2"
        Me.btnProfilesRefresh2.Size = New System.Drawing.Size(74, 28)
        Me.btnProfilesRefresh2.Text = "Refresh"
        '
        'btnProfilesRefreshUnused
        '
        Me.btnProfilesRefreshUnused.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnProfilesRefreshUnused.Image = My.Resources.Resources.Connect
        Me.btnProfilesRefreshUnused.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesRefreshUnused.Name = "btnProfilesRefreshUnused"
        Me.btnProfilesRefreshUnused.Size = New System.Drawing.Size(58, 28)
        Me.btnProfilesRefreshUnused.Text = "Not used"
        Me.btnProfilesRefreshUnused.Visible = False
        '
        'btnProfilesExcel
        '
        Me.btnProfilesExcel.Image = My.Resources.Resources.ExcelExport
        Me.btnProfilesExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProfilesExcel.Name = "btnProfilesExcel"
        Me.btnProfilesExcel.Size = New System.Drawing.Size(110, 28)
        Me.btnProfilesExcel.Text = "Export to Excel"
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SplitContainer10.Name = "SplitContainer10"
        Me.SplitContainer10.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.ugProfiles4)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer10.Panel2MinSize = 70
        Me.SplitContainer10.Size = New System.Drawing.Size(856, 339)
        Me.SplitContainer10.SplitterDistance = 174
        Me.SplitContainer10.SplitterWidth = 3
        Me.SplitContainer10.TabIndex = 0
        '
        'ugProfiles4
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfiles4.DisplayLayout.Appearance = Appearance1
        Me.ugProfiles4.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfiles4.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles4.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles4.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.ugProfiles4.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles4.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.ugProfiles4.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfiles4.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfiles4.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfiles4.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.ugProfiles4.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfiles4.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfiles4.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfiles4.DisplayLayout.Override.CellAppearance = Appearance9
        Me.ugProfiles4.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ugProfiles4.DisplayLayout.Override.CellPadding = 0
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles4.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance11.TextHAlignAsString = "Left"
        Me.ugProfiles4.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.ugProfiles4.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.ugProfiles4.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.ugProfiles4.DisplayLayout.Override.RowAppearance = Appearance12
        Me.ugProfiles4.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfiles4.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.ugProfiles4.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugProfiles4.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfiles4.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfiles4.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfiles4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugProfiles4.Location = New System.Drawing.Point(0, 0)
        Me.ugProfiles4.Name = "ugProfiles4"
        Me.ugProfiles4.Size = New System.Drawing.Size(856, 174)
        Me.ugProfiles4.TabIndex = 3
        Me.ugProfiles4.Text = "UltraGrid1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.UltraFormattedLinkLabel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(856, 162)
        Me.Panel2.TabIndex = 0
        '
        'UltraFormattedLinkLabel1
        '
        Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(643, 70)
        Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
        Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(145, 17)
        Me.UltraFormattedLinkLabel1.TabIndex = 72
        Me.UltraFormattedLinkLabel1.TabStop = True
        Me.UltraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.UltraFormattedLinkLabel1.Value = "Manage/add missing profiles"
        Me.UltraFormattedLinkLabel1.Visible = False
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.UltraTabControl2)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(856, 471)
        '
        'UltraTabControl2
        '
        Me.UltraTabControl2.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl6)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl7)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl10)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl11)
        Me.UltraTabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl2.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabControl2.Name = "UltraTabControl2"
        Me.UltraTabControl2.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.UltraTabControl2.Size = New System.Drawing.Size(856, 471)
        Me.UltraTabControl2.TabIndex = 0
        UltraTab12.Key = "Account Settings"
        UltraTab12.TabPage = Me.UltraTabPageControl6
        UltraTab12.Text = "Account Settings"
        UltraTab13.TabPage = Me.UltraTabPageControl7
        UltraTab13.Text = "Common Settings"
        UltraTab13.Visible = False
        UltraTab6.Key = "ACH File Setup"
        UltraTab6.TabPage = Me.UltraTabPageControl10
        UltraTab6.Text = "ACH File Setup"
        UltraTab7.Key = "MultipleAccounts"
        UltraTab7.TabPage = Me.UltraTabPageControl11
        UltraTab7.Text = "Multiple Accounts"
        Me.UltraTabControl2.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab12, UltraTab13, UltraTab6, UltraTab7})
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(852, 445)
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.UltraButton3)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdTestProfilesFind)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdCallTest2)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdCallTest1)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdTabTest)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdCdataSampleMon)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdReport)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdChangewidth)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdShowWidth)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdChangePanelHeightto100)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdHeightofPanel)
        Me.UltraTabPageControl4.Controls.Add(Me.UltraButton2)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdDownloadandProcess)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdRandS5)
        Me.UltraTabPageControl4.Controls.Add(Me.UltraButton1)
        Me.UltraTabPageControl4.Controls.Add(Me.ugQBOE)
        Me.UltraTabPageControl4.Controls.Add(Me.txtQuery)
        Me.UltraTabPageControl4.Controls.Add(Me.Label8)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdRun)
        Me.UltraTabPageControl4.Controls.Add(Me.Label9)
        Me.UltraTabPageControl4.Controls.Add(Me.txtauthAccessTokenSecret)
        Me.UltraTabPageControl4.Controls.Add(Me.Label10)
        Me.UltraTabPageControl4.Controls.Add(Me.txtOAuthAccessToken)
        Me.UltraTabPageControl4.Controls.Add(Me.cmdAuthenticate)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(856, 471)
        '
        'UltraButton3
        '
        Me.UltraButton3.Location = New System.Drawing.Point(405, 335)
        Me.UltraButton3.Name = "UltraButton3"
        Me.UltraButton3.Size = New System.Drawing.Size(159, 36)
        Me.UltraButton3.TabIndex = 72
        Me.UltraButton3.Text = "Manage/add missing profiles"
        Me.UltraButton3.Visible = False
        '
        'cmdTestProfilesFind
        '
        Me.cmdTestProfilesFind.Location = New System.Drawing.Point(479, 12)
        Me.cmdTestProfilesFind.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdTestProfilesFind.Name = "cmdTestProfilesFind"
        Me.cmdTestProfilesFind.Size = New System.Drawing.Size(163, 18)
        Me.cmdTestProfilesFind.TabIndex = 66
        Me.cmdTestProfilesFind.Text = "cmdTestProfilesFind"
        '
        'cmdCallTest2
        '
        Me.cmdCallTest2.Location = New System.Drawing.Point(657, 40)
        Me.cmdCallTest2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdCallTest2.Name = "cmdCallTest2"
        Me.cmdCallTest2.Size = New System.Drawing.Size(93, 18)
        Me.cmdCallTest2.TabIndex = 65
        Me.cmdCallTest2.Text = " cmdCallTest2"
        '
        'cmdCallTest1
        '
        Me.cmdCallTest1.Location = New System.Drawing.Point(657, 12)
        Me.cmdCallTest1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdCallTest1.Name = "cmdCallTest1"
        Me.cmdCallTest1.Size = New System.Drawing.Size(93, 18)
        Me.cmdCallTest1.TabIndex = 64
        Me.cmdCallTest1.Text = " cmdCallTest1"
        '
        'cmdTabTest
        '
        Me.cmdTabTest.Location = New System.Drawing.Point(721, 255)
        Me.cmdTabTest.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdTabTest.Name = "cmdTabTest"
        Me.cmdTabTest.Size = New System.Drawing.Size(81, 18)
        Me.cmdTabTest.TabIndex = 63
        Me.cmdTabTest.Text = "Tab Test"
        '
        'cmdCdataSampleMon
        '
        Me.cmdCdataSampleMon.Location = New System.Drawing.Point(561, 98)
        Me.cmdCdataSampleMon.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdCdataSampleMon.Name = "cmdCdataSampleMon"
        Me.cmdCdataSampleMon.Size = New System.Drawing.Size(108, 18)
        Me.cmdCdataSampleMon.TabIndex = 62
        Me.cmdCdataSampleMon.Text = "cmdCdataSampleMon"
        '
        'cmdReport
        '
        Me.cmdReport.Location = New System.Drawing.Point(561, 63)
        Me.cmdReport.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Size = New System.Drawing.Size(81, 18)
        Me.cmdReport.TabIndex = 61
        Me.cmdReport.Text = "Run Report"
        '
        'cmdChangewidth
        '
        Me.cmdChangewidth.Location = New System.Drawing.Point(787, 193)
        Me.cmdChangewidth.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdChangewidth.Name = "cmdChangewidth"
        Me.cmdChangewidth.Size = New System.Drawing.Size(86, 21)
        Me.cmdChangewidth.TabIndex = 60
        Me.cmdChangewidth.Text = "Chnage width"
        '
        'cmdShowWidth
        '
        Me.cmdShowWidth.Location = New System.Drawing.Point(795, 159)
        Me.cmdShowWidth.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdShowWidth.Name = "cmdShowWidth"
        Me.cmdShowWidth.Size = New System.Drawing.Size(86, 21)
        Me.cmdShowWidth.TabIndex = 59
        Me.cmdShowWidth.Text = "Show width"
        '
        'cmdChangePanelHeightto100
        '
        Me.cmdChangePanelHeightto100.Location = New System.Drawing.Point(693, 193)
        Me.cmdChangePanelHeightto100.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdChangePanelHeightto100.Name = "cmdChangePanelHeightto100"
        Me.cmdChangePanelHeightto100.Size = New System.Drawing.Size(86, 21)
        Me.cmdChangePanelHeightto100.TabIndex = 58
        Me.cmdChangePanelHeightto100.Text = "Change height"
        '
        'cmdHeightofPanel
        '
        Me.cmdHeightofPanel.Location = New System.Drawing.Point(693, 159)
        Me.cmdHeightofPanel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdHeightofPanel.Name = "cmdHeightofPanel"
        Me.cmdHeightofPanel.Size = New System.Drawing.Size(86, 21)
        Me.cmdHeightofPanel.TabIndex = 57
        Me.cmdHeightofPanel.Text = "Show height"
        '
        'UltraButton2
        '
        Me.UltraButton2.Location = New System.Drawing.Point(781, 55)
        Me.UltraButton2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraButton2.Name = "UltraButton2"
        Me.UltraButton2.Size = New System.Drawing.Size(86, 21)
        Me.UltraButton2.TabIndex = 52
        Me.UltraButton2.Text = "Show height"
        '
        'cmdDownloadandProcess
        '
        Me.cmdDownloadandProcess.Location = New System.Drawing.Point(734, 118)
        Me.cmdDownloadandProcess.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDownloadandProcess.Name = "cmdDownloadandProcess"
        Me.cmdDownloadandProcess.Size = New System.Drawing.Size(133, 23)
        Me.cmdDownloadandProcess.TabIndex = 51
        Me.cmdDownloadandProcess.Text = "Download Process"
        '
        'cmdRandS5
        '
        Me.cmdRandS5.Location = New System.Drawing.Point(781, 80)
        Me.cmdRandS5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdRandS5.Name = "cmdRandS5"
        Me.cmdRandS5.Size = New System.Drawing.Size(101, 23)
        Me.cmdRandS5.TabIndex = 50
        Me.cmdRandS5.Text = "R and S 5"
        '
        'UltraButton1
        '
        Me.UltraButton1.Location = New System.Drawing.Point(781, 12)
        Me.UltraButton1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraButton1.Name = "UltraButton1"
        Me.UltraButton1.Size = New System.Drawing.Size(86, 18)
        Me.UltraButton1.TabIndex = 49
        Me.UltraButton1.Text = "Very basic test"
        '
        'ugQBOE
        '
        Appearance157.BackColor = System.Drawing.SystemColors.Window
        Appearance157.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugQBOE.DisplayLayout.Appearance = Appearance157
        Me.ugQBOE.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugQBOE.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance159.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance159.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance159.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance159.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOE.DisplayLayout.GroupByBox.Appearance = Appearance159
        Appearance160.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOE.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance160
        Me.ugQBOE.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance161.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance161.BackColor2 = System.Drawing.SystemColors.Control
        Appearance161.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance161.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBOE.DisplayLayout.GroupByBox.PromptAppearance = Appearance161
        Me.ugQBOE.DisplayLayout.MaxColScrollRegions = 1
        Me.ugQBOE.DisplayLayout.MaxRowScrollRegions = 1
        Appearance162.BackColor = System.Drawing.SystemColors.Window
        Appearance162.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugQBOE.DisplayLayout.Override.ActiveCellAppearance = Appearance162
        Appearance163.BackColor = System.Drawing.SystemColors.Highlight
        Appearance163.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugQBOE.DisplayLayout.Override.ActiveRowAppearance = Appearance163
        Me.ugQBOE.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugQBOE.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance164.BackColor = System.Drawing.SystemColors.Window
        Me.ugQBOE.DisplayLayout.Override.CardAreaAppearance = Appearance164
        Appearance165.BorderColor = System.Drawing.Color.Silver
        Appearance165.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugQBOE.DisplayLayout.Override.CellAppearance = Appearance165
        Me.ugQBOE.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ugQBOE.DisplayLayout.Override.CellPadding = 0
        Appearance166.BackColor = System.Drawing.SystemColors.Control
        Appearance166.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance166.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance166.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance166.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBOE.DisplayLayout.Override.GroupByRowAppearance = Appearance166
        Appearance167.TextHAlignAsString = "Left"
        Me.ugQBOE.DisplayLayout.Override.HeaderAppearance = Appearance167
        Me.ugQBOE.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.ugQBOE.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance168.BackColor = System.Drawing.SystemColors.Window
        Appearance168.BorderColor = System.Drawing.Color.Silver
        Me.ugQBOE.DisplayLayout.Override.RowAppearance = Appearance168
        Me.ugQBOE.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance169.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugQBOE.DisplayLayout.Override.TemplateAddRowAppearance = Appearance169
        Me.ugQBOE.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugQBOE.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugQBOE.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugQBOE.Location = New System.Drawing.Point(15, 141)
        Me.ugQBOE.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ugQBOE.Name = "ugQBOE"
        Me.ugQBOE.Size = New System.Drawing.Size(674, 162)
        Me.ugQBOE.TabIndex = 48
        Me.ugQBOE.Text = "UltraGrid1"
        '
        'txtQuery
        '
        Me.txtQuery.Location = New System.Drawing.Point(65, 111)
        Me.txtQuery.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(312, 20)
        Me.txtQuery.TabIndex = 47
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(299, 82)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(147, 13)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Company ID (user input once)"
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(398, 111)
        Me.cmdRun.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(81, 18)
        Me.cmdRun.TabIndex = 44
        Me.cmdRun.Text = "Run"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(383, 63)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(136, 13)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "txtauthAccessTokenSecret"
        '
        'txtauthAccessTokenSecret
        '
        Me.txtauthAccessTokenSecret.Location = New System.Drawing.Point(65, 59)
        Me.txtauthAccessTokenSecret.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtauthAccessTokenSecret.Name = "txtauthAccessTokenSecret"
        Me.txtauthAccessTokenSecret.Size = New System.Drawing.Size(309, 20)
        Me.txtauthAccessTokenSecret.TabIndex = 42
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(383, 40)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 13)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "txtOAuthAccessToken"
        '
        'txtOAuthAccessToken
        '
        Me.txtOAuthAccessToken.Location = New System.Drawing.Point(63, 36)
        Me.txtOAuthAccessToken.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtOAuthAccessToken.Name = "txtOAuthAccessToken"
        Me.txtOAuthAccessToken.Size = New System.Drawing.Size(312, 20)
        Me.txtOAuthAccessToken.TabIndex = 40
        '
        'cmdAuthenticate
        '
        Me.cmdAuthenticate.Location = New System.Drawing.Point(781, 33)
        Me.cmdAuthenticate.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdAuthenticate.Name = "cmdAuthenticate"
        Me.cmdAuthenticate.Size = New System.Drawing.Size(85, 18)
        Me.cmdAuthenticate.TabIndex = 39
        Me.cmdAuthenticate.Text = "Authenticate"
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.Panel1)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(856, 471)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdAddProfiles)
        Me.Panel1.Controls.Add(Me.ugProfiles)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(856, 471)
        Me.Panel1.TabIndex = 0
        '
        'cmdAddProfiles
        '
        Me.cmdAddProfiles.Location = New System.Drawing.Point(808, 121)
        Me.cmdAddProfiles.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdAddProfiles.Name = "cmdAddProfiles"
        Me.cmdAddProfiles.Size = New System.Drawing.Size(36, 31)
        Me.cmdAddProfiles.TabIndex = 71
        Me.cmdAddProfiles.Text = "Add Profiles"
        Me.cmdAddProfiles.Visible = False
        '
        'ugProfiles
        '
        Appearance186.BackColor = System.Drawing.SystemColors.Window
        Appearance186.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfiles.DisplayLayout.Appearance = Appearance186
        Me.ugProfiles.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfiles.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance55.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance55.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance55.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance55.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles.DisplayLayout.GroupByBox.Appearance = Appearance55
        Appearance56.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance56
        Me.ugProfiles.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance57.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance57.BackColor2 = System.Drawing.SystemColors.Control
        Appearance57.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance57.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles.DisplayLayout.GroupByBox.PromptAppearance = Appearance57
        Me.ugProfiles.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfiles.DisplayLayout.MaxRowScrollRegions = 1
        Appearance58.BackColor = System.Drawing.SystemColors.Window
        Appearance58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfiles.DisplayLayout.Override.ActiveCellAppearance = Appearance58
        Appearance59.BackColor = System.Drawing.SystemColors.Highlight
        Appearance59.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfiles.DisplayLayout.Override.ActiveRowAppearance = Appearance59
        Me.ugProfiles.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfiles.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance72.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfiles.DisplayLayout.Override.CardAreaAppearance = Appearance72
        Appearance71.BorderColor = System.Drawing.Color.Silver
        Appearance71.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfiles.DisplayLayout.Override.CellAppearance = Appearance71
        Me.ugProfiles.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ugProfiles.DisplayLayout.Override.CellPadding = 0
        Appearance70.BackColor = System.Drawing.SystemColors.Control
        Appearance70.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance70.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance70.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles.DisplayLayout.Override.GroupByRowAppearance = Appearance70
        Appearance73.TextHAlignAsString = "Left"
        Me.ugProfiles.DisplayLayout.Override.HeaderAppearance = Appearance73
        Me.ugProfiles.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.ugProfiles.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance74.BackColor = System.Drawing.SystemColors.Window
        Appearance74.BorderColor = System.Drawing.Color.Silver
        Me.ugProfiles.DisplayLayout.Override.RowAppearance = Appearance74
        Me.ugProfiles.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance69.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfiles.DisplayLayout.Override.TemplateAddRowAppearance = Appearance69
        Me.ugProfiles.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfiles.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfiles.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfiles.Location = New System.Drawing.Point(32, 134)
        Me.ugProfiles.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ugProfiles.Name = "ugProfiles"
        Me.ugProfiles.Size = New System.Drawing.Size(701, 309)
        Me.ugProfiles.TabIndex = 70
        Me.ugProfiles.Text = "UltraGrid1"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.QBOE_ACHProfiles_03
        Me.PictureBox3.Location = New System.Drawing.Point(621, 23)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(83, 52)
        Me.PictureBox3.TabIndex = 69
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.SplitContainer3)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(856, 471)
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.UltraLabel4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblAddProfiles)
        Me.SplitContainer3.Panel1.Controls.Add(Me.cmdShowRecords)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer3.SplitterDistance = 128
        Me.SplitContainer3.TabIndex = 0
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.UltraLabel4.Location = New System.Drawing.Point(35, 18)
        Me.UltraLabel4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(469, 32)
        Me.UltraLabel4.TabIndex = 70
        Me.UltraLabel4.Text = "Add profiles in ACH Universal"
        '
        'lblAddProfiles
        '
        Me.lblAddProfiles.Location = New System.Drawing.Point(25, 64)
        Me.lblAddProfiles.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lblAddProfiles.Name = "lblAddProfiles"
        Me.lblAddProfiles.Size = New System.Drawing.Size(555, 32)
        Me.lblAddProfiles.TabIndex = 69
        Me.lblAddProfiles.Text = "This page enables you to easily add profiles into ACH Universal"
        Me.lblAddProfiles.Visible = False
        '
        'cmdShowRecords
        '
        Me.cmdShowRecords.Location = New System.Drawing.Point(619, 94)
        Me.cmdShowRecords.Name = "cmdShowRecords"
        Me.cmdShowRecords.Size = New System.Drawing.Size(130, 23)
        Me.cmdShowRecords.TabIndex = 6
        Me.cmdShowRecords.Text = "Show Records"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.ugProfilesNew)
        Me.SplitContainer4.Size = New System.Drawing.Size(856, 339)
        Me.SplitContainer4.SplitterDistance = 25
        Me.SplitContainer4.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnReSendSelectAll, Me.btnReSendClearAll, Me.btnReSendMarkSend, Me.btnReSendMarkHold, Me.btnReSendMarkNever, Me.ToolStripButton6, Me.btnReSendRefresh, Me.cmdResendExcel})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnReSendSelectAll
        '
        Me.btnReSendSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendSelectAll.Image = My.Resources.Resources.TableSelectAll
        Me.btnReSendSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendSelectAll.Name = "btnReSendSelectAll"
        Me.btnReSendSelectAll.Size = New System.Drawing.Size(28, 28)
        Me.btnReSendSelectAll.Text = "Select All"
        '
        'btnReSendClearAll
        '
        Me.btnReSendClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReSendClearAll.Image = My.Resources.Resources.Table
        Me.btnReSendClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendClearAll.Name = "btnReSendClearAll"
        Me.btnReSendClearAll.Size = New System.Drawing.Size(28, 28)
        Me.btnReSendClearAll.Text = "Unselect All"
        '
        'btnReSendMarkSend
        '
        Me.btnReSendMarkSend.Image = My.Resources.Resources._1GreenLight
        Me.btnReSendMarkSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkSend.Name = "btnReSendMarkSend"
        Me.btnReSendMarkSend.Size = New System.Drawing.Size(125, 28)
        Me.btnReSendMarkSend.Text = "Mark To Re-Send"
        '
        'btnReSendMarkHold
        '
        Me.btnReSendMarkHold.Image = My.Resources.Resources._1RedLight
        Me.btnReSendMarkHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkHold.Name = "btnReSendMarkHold"
        Me.btnReSendMarkHold.Size = New System.Drawing.Size(91, 28)
        Me.btnReSendMarkHold.Text = "Mark Hold"
        Me.btnReSendMarkHold.Visible = False
        '
        'btnReSendMarkNever
        '
        Me.btnReSendMarkNever.Image = My.Resources.Resources.Delete_Dec
        Me.btnReSendMarkNever.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendMarkNever.Name = "btnReSendMarkNever"
        Me.btnReSendMarkNever.Size = New System.Drawing.Size(96, 28)
        Me.btnReSendMarkNever.Text = "Mark Never"
        Me.btnReSendMarkNever.Visible = False
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(103, 28)
        Me.ToolStripButton6.Text = "Show Never Send"
        Me.ToolStripButton6.Visible = False
        '
        'btnReSendRefresh
        '
        Me.btnReSendRefresh.Image = My.Resources.Resources.Connect
        Me.btnReSendRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReSendRefresh.Name = "btnReSendRefresh"
        Me.btnReSendRefresh.Size = New System.Drawing.Size(119, 28)
        Me.btnReSendRefresh.Text = "Refresh Records"
        '
        'cmdResendExcel
        '
        Me.cmdResendExcel.Image = My.Resources.Resources.ExcelExport
        Me.cmdResendExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdResendExcel.Name = "cmdResendExcel"
        Me.cmdResendExcel.Size = New System.Drawing.Size(111, 28)
        Me.cmdResendExcel.Text = "Export to Excel"
        '
        'ugProfilesNew
        '
        Appearance189.BackColor = System.Drawing.SystemColors.Window
        Appearance189.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfilesNew.DisplayLayout.Appearance = Appearance189
        Me.ugProfilesNew.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfilesNew.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance190.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance190.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance190.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance190.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfilesNew.DisplayLayout.GroupByBox.Appearance = Appearance190
        Appearance191.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfilesNew.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance191
        Me.ugProfilesNew.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance192.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance192.BackColor2 = System.Drawing.SystemColors.Control
        Appearance192.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance192.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfilesNew.DisplayLayout.GroupByBox.PromptAppearance = Appearance192
        Me.ugProfilesNew.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfilesNew.DisplayLayout.MaxRowScrollRegions = 1
        Appearance193.BackColor = System.Drawing.SystemColors.Window
        Appearance193.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfilesNew.DisplayLayout.Override.ActiveCellAppearance = Appearance193
        Appearance194.BackColor = System.Drawing.SystemColors.Highlight
        Appearance194.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfilesNew.DisplayLayout.Override.ActiveRowAppearance = Appearance194
        Me.ugProfilesNew.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfilesNew.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance195.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfilesNew.DisplayLayout.Override.CardAreaAppearance = Appearance195
        Appearance196.BorderColor = System.Drawing.Color.Silver
        Appearance196.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfilesNew.DisplayLayout.Override.CellAppearance = Appearance196
        Me.ugProfilesNew.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ugProfilesNew.DisplayLayout.Override.CellPadding = 0
        Appearance197.BackColor = System.Drawing.SystemColors.Control
        Appearance197.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance197.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance197.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance197.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfilesNew.DisplayLayout.Override.GroupByRowAppearance = Appearance197
        Appearance199.TextHAlignAsString = "Left"
        Me.ugProfilesNew.DisplayLayout.Override.HeaderAppearance = Appearance199
        Me.ugProfilesNew.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.ugProfilesNew.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance201.BackColor = System.Drawing.SystemColors.Window
        Appearance201.BorderColor = System.Drawing.Color.Silver
        Me.ugProfilesNew.DisplayLayout.Override.RowAppearance = Appearance201
        Me.ugProfilesNew.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance203.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfilesNew.DisplayLayout.Override.TemplateAddRowAppearance = Appearance203
        Me.ugProfilesNew.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfilesNew.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfilesNew.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfilesNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugProfilesNew.Location = New System.Drawing.Point(0, 0)
        Me.ugProfilesNew.Name = "ugProfilesNew"
        Me.ugProfilesNew.Size = New System.Drawing.Size(856, 310)
        Me.ugProfilesNew.TabIndex = 0
        Me.ugProfilesNew.Text = "UltraGrid2"
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Controls.Add(Me.SplitContainer5)
        Me.UltraTabPageControl8.Location = New System.Drawing.Point(-6667, -6500)
        Me.UltraTabPageControl8.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Size = New System.Drawing.Size(856, 471)
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.PictureBox4)
        Me.SplitContainer5.Panel1MinSize = 100
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer5.Size = New System.Drawing.Size(856, 471)
        Me.SplitContainer5.SplitterDistance = 100
        Me.SplitContainer5.TabIndex = 3
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.cloud_export1_64
        Me.PictureBox4.Location = New System.Drawing.Point(25, 11)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(79, 72)
        Me.PictureBox4.TabIndex = 57
        Me.PictureBox4.TabStop = False
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer6.Panel1MinSize = 20
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.ugProfiles3)
        Me.SplitContainer6.Size = New System.Drawing.Size(856, 367)
        Me.SplitContainer6.SplitterDistance = 24
        Me.SplitContainer6.TabIndex = 2
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripButton7, Me.ToolStripButton8})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(856, 31)
        Me.ToolStrip3.TabIndex = 1
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.TableSelectAll
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton1.Text = "Select All"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.Table
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton2.Text = "Unselect All"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = My.Resources.Resources.debug_break_all
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(160, 28)
        Me.ToolStripButton3.Text = "Do not send (temporary)"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = My.Resources.Resources.debug_stop
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(164, 28)
        Me.ToolStripButton4.Text = "Do not send (permanent)"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = My.Resources.Resources.debug_step_out
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(112, 28)
        Me.ToolStripButton5.Text = "Send Over-ride"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(101, 28)
        Me.ToolStripButton7.Text = "Show Never Send"
        Me.ToolStripButton7.Visible = False
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Image = My.Resources.Resources.ExcelExport
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(110, 28)
        Me.ToolStripButton8.Text = "Export to Excel"
        '
        'ugProfiles3
        '
        Appearance204.BackColor = System.Drawing.SystemColors.Window
        Appearance204.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugProfiles3.DisplayLayout.Appearance = Appearance204
        Me.ugProfiles3.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugProfiles3.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance205.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance205.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance205.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance205.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles3.DisplayLayout.GroupByBox.Appearance = Appearance205
        Appearance206.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles3.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance206
        Me.ugProfiles3.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance207.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance207.BackColor2 = System.Drawing.SystemColors.Control
        Appearance207.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance207.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugProfiles3.DisplayLayout.GroupByBox.PromptAppearance = Appearance207
        Me.ugProfiles3.DisplayLayout.MaxColScrollRegions = 1
        Me.ugProfiles3.DisplayLayout.MaxRowScrollRegions = 1
        Appearance208.BackColor = System.Drawing.SystemColors.Window
        Appearance208.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugProfiles3.DisplayLayout.Override.ActiveCellAppearance = Appearance208
        Appearance209.BackColor = System.Drawing.SystemColors.Highlight
        Appearance209.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugProfiles3.DisplayLayout.Override.ActiveRowAppearance = Appearance209
        Me.ugProfiles3.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugProfiles3.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance210.BackColor = System.Drawing.SystemColors.Window
        Me.ugProfiles3.DisplayLayout.Override.CardAreaAppearance = Appearance210
        Appearance211.BorderColor = System.Drawing.Color.Silver
        Appearance211.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugProfiles3.DisplayLayout.Override.CellAppearance = Appearance211
        Me.ugProfiles3.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.ugProfiles3.DisplayLayout.Override.CellPadding = 0
        Appearance212.BackColor = System.Drawing.SystemColors.Control
        Appearance212.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance212.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance212.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance212.BorderColor = System.Drawing.SystemColors.Window
        Me.ugProfiles3.DisplayLayout.Override.GroupByRowAppearance = Appearance212
        Appearance213.TextHAlignAsString = "Left"
        Me.ugProfiles3.DisplayLayout.Override.HeaderAppearance = Appearance213
        Me.ugProfiles3.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.ugProfiles3.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance214.BackColor = System.Drawing.SystemColors.Window
        Appearance214.BorderColor = System.Drawing.Color.Silver
        Me.ugProfiles3.DisplayLayout.Override.RowAppearance = Appearance214
        Me.ugProfiles3.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance215.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugProfiles3.DisplayLayout.Override.TemplateAddRowAppearance = Appearance215
        Me.ugProfiles3.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugProfiles3.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugProfiles3.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugProfiles3.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugProfiles3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugProfiles3.Location = New System.Drawing.Point(0, 0)
        Me.ugProfiles3.Name = "ugProfiles3"
        Me.ugProfiles3.Size = New System.Drawing.Size(856, 339)
        Me.ugProfiles3.TabIndex = 4
        Me.ugProfiles3.Text = "UltraGrid1"
        '
        'Copyright
        '
        Me.Copyright.Location = New System.Drawing.Point(327, 465)
        Me.Copyright.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(141, 21)
        Me.Copyright.TabIndex = 23
        Me.Copyright.Text = "UltraLabel1"
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl5)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl8)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl9)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(860, 497)
        Me.UltraTabControl1.TabIndex = 24
        UltraTab1.Key = "Transactions"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Transactions"
        UltraTab2.Key = "Profiles"
        UltraTab2.TabPage = Me.UltraTabPageControl9
        UltraTab2.Text = "Profiles"
        UltraTab3.Key = "Settings"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Settings"
        UltraTab4.TabPage = Me.UltraTabPageControl4
        UltraTab4.Text = "tab1"
        UltraTab4.Visible = False
        UltraTab5.Key = "OLDProfilesOLD"
        UltraTab5.TabPage = Me.UltraTabPageControl5
        UltraTab5.Text = "OLD"
        UltraTab5.Visible = False
        UltraTab8.Key = "old2"
        UltraTab8.TabPage = Me.UltraTabPageControl2
        UltraTab8.Text = "Old2"
        UltraTab8.Visible = False
        UltraTab9.TabPage = Me.UltraTabPageControl8
        UltraTab9.Text = "Old3"
        UltraTab9.Visible = False
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab8, UltraTab9})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(856, 471)
        '
        'frmQuickBooksOnline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 497)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.Copyright)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MinimumSize = New System.Drawing.Size(20, 474)
        Me.Name = "frmQuickBooksOnline"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuickBooks Online"
        Me.UltraTabPageControl6.ResumeLayout(False)
        Me.UltraPanel1.ClientArea.ResumeLayout(False)
        Me.UltraPanel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl7.ResumeLayout(False)
        Me.UltraPanel2.ResumeLayout(False)
        Me.UltraTabPageControl10.ResumeLayout(False)
        Me.UltraPanel3.ClientArea.ResumeLayout(False)
        Me.UltraPanel3.ResumeLayout(False)
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.UltraGroupBox2.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl11.ResumeLayout(False)
        Me.UltraPanel4.ClientArea.ResumeLayout(False)
        Me.UltraPanel4.ResumeLayout(False)
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        CType(Me.chkHideWithoutProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHideProcessedTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtQBOEEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtQBOEStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        CType(Me.ugQBOEMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.GroupBoxTotals.ResumeLayout(False)
        Me.GroupBoxTotals.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.UltraTabPageControl9.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel1.PerformLayout()
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        CType(Me.ugProfiles4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl2.ResumeLayout(False)
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.UltraTabPageControl4.PerformLayout()
        CType(Me.ugQBOE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ugProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.ugProfilesNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.ugProfiles3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
