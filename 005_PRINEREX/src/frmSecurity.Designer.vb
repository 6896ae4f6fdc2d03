Partial Class frmSecurity
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab12 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkAccountAccess = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl10 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel16 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel15 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkCorpTransfer = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkEnterABA = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkManualAdd = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkImportTransactions = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl11 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkFileCreation = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl12 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel21 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel20 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel19 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel18 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.curImportCredit = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.curImportDebit = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.chkImportCredit = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkImportDebit = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.curManAddCredits = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.curManAddDebit = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.chkManAddCredit = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkManAddDebit = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl13 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraLabel24 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel23 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel22 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkOriginationAccounts = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkManageProfiles = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkProfileImport = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl14 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.chkControlPanel = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkArchiveRestore = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkSwitchPrograms = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkMaintenance = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkTransmitOptions = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkGeneralOptions = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkACHSetup = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkCreateAccount = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl16 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.chkAlterRounding = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkForceOutofBalance = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkManMatching = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl17 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.chkUnmarkReconciled = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkRunReconWizard = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraTabPageControl15 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdHelp = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.picSegregationIntegrated = New System.Windows.Forms.PictureBox()
        Me.picSegregationPrompt = New System.Windows.Forms.PictureBox()
        Me.picAuthenticationIntegrated = New System.Windows.Forms.PictureBox()
        Me.picAuthenticationPrompt = New System.Windows.Forms.PictureBox()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.rdUACWindowsAuth = New System.Windows.Forms.RadioButton()
        Me.rdUACPrompt = New System.Windows.Forms.RadioButton()
        Me.rdWindowsAuth = New System.Windows.Forms.RadioButton()
        Me.rdAccountPrompt = New System.Windows.Forms.RadioButton()
        Me.rdNoSecurity = New System.Windows.Forms.RadioButton()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdEnableSecurity = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdPrintRoles = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDeleteRole = New Infragistics.Win.Misc.UltraButton()
        Me.cmdRenameRole = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAddRole = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGrid1 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkStrongPasswords = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdEditUser = New Infragistics.Win.Misc.UltraButton()
        Me.cmdPrintUsers = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDeleteUser = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAddUser = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGrid2 = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton4 = New Infragistics.Win.Misc.UltraButton()
        Me.ddroles = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.UltraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.chkAccountAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl10.SuspendLayout()
        CType(Me.chkCorpTransfer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnterABA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkManualAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkImportTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl11.SuspendLayout()
        CType(Me.chkFileCreation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl12.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.curImportCredit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.curImportDebit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkImportCredit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkImportDebit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.curManAddCredits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.curManAddDebit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkManAddCredit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkManAddDebit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl13.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.chkOriginationAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkManageProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkProfileImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl14.SuspendLayout()
        CType(Me.chkControlPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkArchiveRestore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSwitchPrograms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMaintenance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTransmitOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGeneralOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkACHSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCreateAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl16.SuspendLayout()
        CType(Me.chkAlterRounding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkForceOutofBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkManMatching, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl17.SuspendLayout()
        CType(Me.chkUnmarkReconciled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRunReconWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl15.SuspendLayout()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox4.SuspendLayout()
        CType(Me.picSegregationIntegrated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSegregationPrompt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAuthenticationIntegrated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAuthenticationPrompt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.chkStrongPasswords, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.ddroles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl2.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl9
        '
        Me.UltraTabPageControl9.Controls.Add(Me.UltraLabel12)
        Me.UltraTabPageControl9.Controls.Add(Me.chkAccountAccess)
        Me.UltraTabPageControl9.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Size = New System.Drawing.Size(518, 277)
        '
        'UltraLabel12
        '
        Me.UltraLabel12.Location = New System.Drawing.Point(453, 76)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel12.TabIndex = 1
        Me.UltraLabel12.Text = "3"
        Me.UltraLabel12.Visible = False
        '
        'chkAccountAccess
        '
        Me.chkAccountAccess.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountAccess.BackColorInternal = System.Drawing.SystemColors.Control
        Me.chkAccountAccess.Location = New System.Drawing.Point(66, 69)
        Me.chkAccountAccess.Name = "chkAccountAccess"
        Me.chkAccountAccess.Size = New System.Drawing.Size(320, 46)
        Me.chkAccountAccess.TabIndex = 0
        Me.chkAccountAccess.Text = "Access to the Account - Must be checked to enable features.  If left unchecked al" & _
            "l other features are disabled"
        Me.chkAccountAccess.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraTabPageControl10
        '
        Me.UltraTabPageControl10.Controls.Add(Me.UltraLabel16)
        Me.UltraTabPageControl10.Controls.Add(Me.UltraLabel15)
        Me.UltraTabPageControl10.Controls.Add(Me.UltraLabel14)
        Me.UltraTabPageControl10.Controls.Add(Me.UltraLabel13)
        Me.UltraTabPageControl10.Controls.Add(Me.chkCorpTransfer)
        Me.UltraTabPageControl10.Controls.Add(Me.chkEnterABA)
        Me.UltraTabPageControl10.Controls.Add(Me.chkManualAdd)
        Me.UltraTabPageControl10.Controls.Add(Me.chkImportTransactions)
        Me.UltraTabPageControl10.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        Me.UltraTabPageControl10.Size = New System.Drawing.Size(518, 277)
        '
        'UltraLabel16
        '
        Me.UltraLabel16.Location = New System.Drawing.Point(464, 141)
        Me.UltraLabel16.Name = "UltraLabel16"
        Me.UltraLabel16.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel16.TabIndex = 7
        Me.UltraLabel16.Text = "18"
        Me.UltraLabel16.Visible = False
        '
        'UltraLabel15
        '
        Me.UltraLabel15.Location = New System.Drawing.Point(464, 102)
        Me.UltraLabel15.Name = "UltraLabel15"
        Me.UltraLabel15.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel15.TabIndex = 6
        Me.UltraLabel15.Text = "25"
        Me.UltraLabel15.Visible = False
        '
        'UltraLabel14
        '
        Me.UltraLabel14.Location = New System.Drawing.Point(464, 69)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel14.TabIndex = 5
        Me.UltraLabel14.Text = "6"
        Me.UltraLabel14.Visible = False
        '
        'UltraLabel13
        '
        Me.UltraLabel13.Location = New System.Drawing.Point(464, 32)
        Me.UltraLabel13.Name = "UltraLabel13"
        Me.UltraLabel13.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel13.TabIndex = 4
        Me.UltraLabel13.Text = "5"
        Me.UltraLabel13.Visible = False
        '
        'chkCorpTransfer
        '
        Me.chkCorpTransfer.Location = New System.Drawing.Point(37, 141)
        Me.chkCorpTransfer.Name = "chkCorpTransfer"
        Me.chkCorpTransfer.Size = New System.Drawing.Size(317, 34)
        Me.chkCorpTransfer.TabIndex = 3
        Me.chkCorpTransfer.Text = "Transfers - Create a Corporate Transfer"
        Me.chkCorpTransfer.Visible = False
        '
        'chkEnterABA
        '
        Me.chkEnterABA.Location = New System.Drawing.Point(37, 101)
        Me.chkEnterABA.Name = "chkEnterABA"
        Me.chkEnterABA.Size = New System.Drawing.Size(452, 34)
        Me.chkEnterABA.TabIndex = 2
        Me.chkEnterABA.Text = "Allow User to Enter ABA and Account Numbers for Manual Additions - If left unchec" & _
            "ked, user must use Profiles"
        '
        'chkManualAdd
        '
        Me.chkManualAdd.Location = New System.Drawing.Point(37, 61)
        Me.chkManualAdd.Name = "chkManualAdd"
        Me.chkManualAdd.Size = New System.Drawing.Size(436, 34)
        Me.chkManualAdd.TabIndex = 1
        Me.chkManualAdd.Text = "Manually Add a Record, Edit an Untransmitted Record, or Delete a record"
        '
        'chkImportTransactions
        '
        Me.chkImportTransactions.Location = New System.Drawing.Point(37, 21)
        Me.chkImportTransactions.Name = "chkImportTransactions"
        Me.chkImportTransactions.Size = New System.Drawing.Size(317, 34)
        Me.chkImportTransactions.TabIndex = 0
        Me.chkImportTransactions.Text = "Import Transactions"
        '
        'UltraTabPageControl11
        '
        Me.UltraTabPageControl11.Controls.Add(Me.UltraLabel17)
        Me.UltraTabPageControl11.Controls.Add(Me.chkFileCreation)
        Me.UltraTabPageControl11.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl11.Name = "UltraTabPageControl11"
        Me.UltraTabPageControl11.Size = New System.Drawing.Size(518, 277)
        '
        'UltraLabel17
        '
        Me.UltraLabel17.Location = New System.Drawing.Point(441, 83)
        Me.UltraLabel17.Name = "UltraLabel17"
        Me.UltraLabel17.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel17.TabIndex = 2
        Me.UltraLabel17.Text = "7"
        Me.UltraLabel17.Visible = False
        '
        'chkFileCreation
        '
        Me.chkFileCreation.Location = New System.Drawing.Point(52, 65)
        Me.chkFileCreation.Name = "chkFileCreation"
        Me.chkFileCreation.Size = New System.Drawing.Size(294, 54)
        Me.chkFileCreation.TabIndex = 0
        Me.chkFileCreation.Text = "Create and Transmit File"
        '
        'UltraTabPageControl12
        '
        Me.UltraTabPageControl12.Controls.Add(Me.UltraLabel21)
        Me.UltraTabPageControl12.Controls.Add(Me.UltraLabel20)
        Me.UltraTabPageControl12.Controls.Add(Me.UltraLabel19)
        Me.UltraTabPageControl12.Controls.Add(Me.UltraLabel18)
        Me.UltraTabPageControl12.Controls.Add(Me.UltraGroupBox2)
        Me.UltraTabPageControl12.Controls.Add(Me.UltraGroupBox1)
        Me.UltraTabPageControl12.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl12.Name = "UltraTabPageControl12"
        Me.UltraTabPageControl12.Size = New System.Drawing.Size(518, 277)
        '
        'UltraLabel21
        '
        Me.UltraLabel21.Location = New System.Drawing.Point(422, 166)
        Me.UltraLabel21.Name = "UltraLabel21"
        Me.UltraLabel21.Size = New System.Drawing.Size(43, 23)
        Me.UltraLabel21.TabIndex = 5
        Me.UltraLabel21.Text = "89, 203"
        Me.UltraLabel21.Visible = False
        '
        'UltraLabel20
        '
        Me.UltraLabel20.Location = New System.Drawing.Point(422, 136)
        Me.UltraLabel20.Name = "UltraLabel20"
        Me.UltraLabel20.Size = New System.Drawing.Size(43, 23)
        Me.UltraLabel20.TabIndex = 4
        Me.UltraLabel20.Text = "88, 202"
        Me.UltraLabel20.Visible = False
        '
        'UltraLabel19
        '
        Me.UltraLabel19.Location = New System.Drawing.Point(422, 70)
        Me.UltraLabel19.Name = "UltraLabel19"
        Me.UltraLabel19.Size = New System.Drawing.Size(43, 23)
        Me.UltraLabel19.TabIndex = 3
        Me.UltraLabel19.Text = "87, 201"
        Me.UltraLabel19.Visible = False
        '
        'UltraLabel18
        '
        Me.UltraLabel18.Location = New System.Drawing.Point(422, 40)
        Me.UltraLabel18.Name = "UltraLabel18"
        Me.UltraLabel18.Size = New System.Drawing.Size(43, 23)
        Me.UltraLabel18.TabIndex = 2
        Me.UltraLabel18.Text = "86, 200"
        Me.UltraLabel18.Visible = False
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.curImportCredit)
        Me.UltraGroupBox2.Controls.Add(Me.curImportDebit)
        Me.UltraGroupBox2.Controls.Add(Me.chkImportCredit)
        Me.UltraGroupBox2.Controls.Add(Me.chkImportDebit)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(18, 117)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(302, 82)
        Me.UltraGroupBox2.TabIndex = 1
        Me.UltraGroupBox2.Text = "Imported Files - Set Transaction Limits"
        '
        'curImportCredit
        '
        Me.curImportCredit.Location = New System.Drawing.Point(169, 54)
        Me.curImportCredit.MinValue = New Decimal(New Integer() {0, 0, 0, 131072})
        Me.curImportCredit.Name = "curImportCredit"
        Me.curImportCredit.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.curImportCredit.Size = New System.Drawing.Size(112, 24)
        Me.curImportCredit.TabIndex = 3
        '
        'curImportDebit
        '
        Me.curImportDebit.Location = New System.Drawing.Point(169, 24)
        Me.curImportDebit.MinValue = New Decimal(New Integer() {0, 0, 0, 131072})
        Me.curImportDebit.Name = "curImportDebit"
        Me.curImportDebit.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.curImportDebit.Size = New System.Drawing.Size(112, 24)
        Me.curImportDebit.TabIndex = 1
        '
        'chkImportCredit
        '
        Me.chkImportCredit.Location = New System.Drawing.Point(10, 54)
        Me.chkImportCredit.Name = "chkImportCredit"
        Me.chkImportCredit.Size = New System.Drawing.Size(135, 18)
        Me.chkImportCredit.TabIndex = 2
        Me.chkImportCredit.Text = "Credits (Pay Funds)"
        '
        'chkImportDebit
        '
        Me.chkImportDebit.Location = New System.Drawing.Point(10, 24)
        Me.chkImportDebit.Name = "chkImportDebit"
        Me.chkImportDebit.Size = New System.Drawing.Size(135, 18)
        Me.chkImportDebit.TabIndex = 0
        Me.chkImportDebit.Text = "Debits (Collect Funds)"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.curManAddCredits)
        Me.UltraGroupBox1.Controls.Add(Me.curManAddDebit)
        Me.UltraGroupBox1.Controls.Add(Me.chkManAddCredit)
        Me.UltraGroupBox1.Controls.Add(Me.chkManAddDebit)
        Me.UltraGroupBox1.Location = New System.Drawing.Point(18, 24)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(302, 78)
        Me.UltraGroupBox1.TabIndex = 0
        Me.UltraGroupBox1.Text = "Manually Added/Edited Records - Set Transaction Limits"
        '
        'curManAddCredits
        '
        Me.curManAddCredits.Location = New System.Drawing.Point(169, 51)
        Me.curManAddCredits.MinValue = New Decimal(New Integer() {0, 0, 0, 131072})
        Me.curManAddCredits.Name = "curManAddCredits"
        Me.curManAddCredits.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.curManAddCredits.Size = New System.Drawing.Size(112, 24)
        Me.curManAddCredits.TabIndex = 3
        '
        'curManAddDebit
        '
        Me.curManAddDebit.Location = New System.Drawing.Point(169, 21)
        Me.curManAddDebit.MinValue = New Decimal(New Integer() {0, 0, 0, 131072})
        Me.curManAddDebit.Name = "curManAddDebit"
        Me.curManAddDebit.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.curManAddDebit.Size = New System.Drawing.Size(112, 24)
        Me.curManAddDebit.TabIndex = 1
        '
        'chkManAddCredit
        '
        Me.chkManAddCredit.Location = New System.Drawing.Point(10, 51)
        Me.chkManAddCredit.Name = "chkManAddCredit"
        Me.chkManAddCredit.Size = New System.Drawing.Size(135, 18)
        Me.chkManAddCredit.TabIndex = 2
        Me.chkManAddCredit.Text = "Credits (Pay Funds)"
        '
        'chkManAddDebit
        '
        Me.chkManAddDebit.Location = New System.Drawing.Point(10, 21)
        Me.chkManAddDebit.Name = "chkManAddDebit"
        Me.chkManAddDebit.Size = New System.Drawing.Size(135, 18)
        Me.chkManAddDebit.TabIndex = 0
        Me.chkManAddDebit.Text = "Debits (Collect Funds)"
        '
        'UltraTabPageControl13
        '
        Me.UltraTabPageControl13.Controls.Add(Me.UltraGroupBox3)
        Me.UltraTabPageControl13.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl13.Name = "UltraTabPageControl13"
        Me.UltraTabPageControl13.Size = New System.Drawing.Size(518, 277)
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.UltraLabel24)
        Me.UltraGroupBox3.Controls.Add(Me.UltraLabel23)
        Me.UltraGroupBox3.Controls.Add(Me.UltraLabel22)
        Me.UltraGroupBox3.Controls.Add(Me.chkOriginationAccounts)
        Me.UltraGroupBox3.Controls.Add(Me.chkManageProfiles)
        Me.UltraGroupBox3.Controls.Add(Me.chkProfileImport)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(3, 30)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(484, 230)
        Me.UltraGroupBox3.TabIndex = 0
        Me.UltraGroupBox3.Text = "Profiles - Customers, Employees, Vendors; Governmental Agencies and Corporate Tra" & _
            "nsfers"
        '
        'UltraLabel24
        '
        Me.UltraLabel24.Location = New System.Drawing.Point(419, 155)
        Me.UltraLabel24.Name = "UltraLabel24"
        Me.UltraLabel24.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel24.TabIndex = 5
        Me.UltraLabel24.Text = "38"
        Me.UltraLabel24.Visible = False
        '
        'UltraLabel23
        '
        Me.UltraLabel23.Location = New System.Drawing.Point(419, 106)
        Me.UltraLabel23.Name = "UltraLabel23"
        Me.UltraLabel23.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel23.TabIndex = 4
        Me.UltraLabel23.Text = "23"
        Me.UltraLabel23.Visible = False
        '
        'UltraLabel22
        '
        Me.UltraLabel22.Location = New System.Drawing.Point(419, 62)
        Me.UltraLabel22.Name = "UltraLabel22"
        Me.UltraLabel22.Size = New System.Drawing.Size(25, 23)
        Me.UltraLabel22.TabIndex = 3
        Me.UltraLabel22.Text = "22"
        Me.UltraLabel22.Visible = False
        '
        'chkOriginationAccounts
        '
        Me.chkOriginationAccounts.Location = New System.Drawing.Point(24, 167)
        Me.chkOriginationAccounts.Name = "chkOriginationAccounts"
        Me.chkOriginationAccounts.Size = New System.Drawing.Size(321, 25)
        Me.chkOriginationAccounts.TabIndex = 2
        Me.chkOriginationAccounts.Text = "Add/Edit/Delete - Create - Origination Accounts"
        '
        'chkManageProfiles
        '
        Me.chkManageProfiles.Location = New System.Drawing.Point(24, 118)
        Me.chkManageProfiles.Name = "chkManageProfiles"
        Me.chkManageProfiles.Size = New System.Drawing.Size(347, 25)
        Me.chkManageProfiles.TabIndex = 1
        Me.chkManageProfiles.Text = "Add/Edit/Delete - Create - Manage Profiles"
        '
        'chkProfileImport
        '
        Me.chkProfileImport.Location = New System.Drawing.Point(24, 58)
        Me.chkProfileImport.Name = "chkProfileImport"
        Me.chkProfileImport.Size = New System.Drawing.Size(321, 25)
        Me.chkProfileImport.TabIndex = 0
        Me.chkProfileImport.Text = "Import - Create Profiles by Importing"
        '
        'UltraTabPageControl14
        '
        Me.UltraTabPageControl14.Controls.Add(Me.chkControlPanel)
        Me.UltraTabPageControl14.Controls.Add(Me.chkArchiveRestore)
        Me.UltraTabPageControl14.Controls.Add(Me.chkSwitchPrograms)
        Me.UltraTabPageControl14.Controls.Add(Me.chkMaintenance)
        Me.UltraTabPageControl14.Controls.Add(Me.chkTransmitOptions)
        Me.UltraTabPageControl14.Controls.Add(Me.chkGeneralOptions)
        Me.UltraTabPageControl14.Controls.Add(Me.chkACHSetup)
        Me.UltraTabPageControl14.Controls.Add(Me.chkCreateAccount)
        Me.UltraTabPageControl14.Location = New System.Drawing.Point(2, 25)
        Me.UltraTabPageControl14.Name = "UltraTabPageControl14"
        Me.UltraTabPageControl14.Size = New System.Drawing.Size(518, 277)
        '
        'chkControlPanel
        '
        Me.chkControlPanel.Location = New System.Drawing.Point(15, 215)
        Me.chkControlPanel.Name = "chkControlPanel"
        Me.chkControlPanel.Size = New System.Drawing.Size(300, 17)
        Me.chkControlPanel.TabIndex = 7
        Me.chkControlPanel.Text = "Automation Access"
        '
        'chkArchiveRestore
        '
        Me.chkArchiveRestore.Location = New System.Drawing.Point(15, 183)
        Me.chkArchiveRestore.Name = "chkArchiveRestore"
        Me.chkArchiveRestore.Size = New System.Drawing.Size(300, 17)
        Me.chkArchiveRestore.TabIndex = 6
        Me.chkArchiveRestore.Text = "Archive/Restore (File>Archive/Restore)"
        '
        'chkSwitchPrograms
        '
        Me.chkSwitchPrograms.Location = New System.Drawing.Point(15, 154)
        Me.chkSwitchPrograms.Name = "chkSwitchPrograms"
        Me.chkSwitchPrograms.Size = New System.Drawing.Size(300, 17)
        Me.chkSwitchPrograms.TabIndex = 5
        Me.chkSwitchPrograms.Text = "Switch Programs (File>Programs)"
        '
        'chkMaintenance
        '
        Me.chkMaintenance.Location = New System.Drawing.Point(15, 125)
        Me.chkMaintenance.Name = "chkMaintenance"
        Me.chkMaintenance.Size = New System.Drawing.Size(300, 17)
        Me.chkMaintenance.TabIndex = 4
        Me.chkMaintenance.Text = "Maintenance (File>Maintenance)"
        '
        'chkTransmitOptions
        '
        Me.chkTransmitOptions.Location = New System.Drawing.Point(15, 96)
        Me.chkTransmitOptions.Name = "chkTransmitOptions"
        Me.chkTransmitOptions.Size = New System.Drawing.Size(300, 17)
        Me.chkTransmitOptions.TabIndex = 3
        Me.chkTransmitOptions.Text = "Transmission Options (File>Options>Transmit to Bank)"
        '
        'chkGeneralOptions
        '
        Me.chkGeneralOptions.Location = New System.Drawing.Point(15, 67)
        Me.chkGeneralOptions.Name = "chkGeneralOptions"
        Me.chkGeneralOptions.Size = New System.Drawing.Size(300, 17)
        Me.chkGeneralOptions.TabIndex = 2
        Me.chkGeneralOptions.Text = "General Options (File>Options>General)"
        '
        'chkACHSetup
        '
        Me.chkACHSetup.Location = New System.Drawing.Point(15, 38)
        Me.chkACHSetup.Name = "chkACHSetup"
        Me.chkACHSetup.Size = New System.Drawing.Size(300, 17)
        Me.chkACHSetup.TabIndex = 1
        Me.chkACHSetup.Text = "ACH Setup (File>ACH Setup)"
        '
        'chkCreateAccount
        '
        Me.chkCreateAccount.Location = New System.Drawing.Point(15, 9)
        Me.chkCreateAccount.Name = "chkCreateAccount"
        Me.chkCreateAccount.Size = New System.Drawing.Size(300, 17)
        Me.chkCreateAccount.TabIndex = 0
        Me.chkCreateAccount.Text = "Create an Account (File>New Account)"
        '
        'UltraTabPageControl16
        '
        Me.UltraTabPageControl16.Controls.Add(Me.chkAlterRounding)
        Me.UltraTabPageControl16.Controls.Add(Me.chkForceOutofBalance)
        Me.UltraTabPageControl16.Controls.Add(Me.chkManMatching)
        Me.UltraTabPageControl16.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl16.Name = "UltraTabPageControl16"
        Me.UltraTabPageControl16.Size = New System.Drawing.Size(518, 277)
        '
        'chkAlterRounding
        '
        Me.chkAlterRounding.Location = New System.Drawing.Point(22, 108)
        Me.chkAlterRounding.Name = "chkAlterRounding"
        Me.chkAlterRounding.Size = New System.Drawing.Size(300, 17)
        Me.chkAlterRounding.TabIndex = 2
        Me.chkAlterRounding.Text = "Alter Rounding Amount"
        '
        'chkForceOutofBalance
        '
        Me.chkForceOutofBalance.Location = New System.Drawing.Point(22, 67)
        Me.chkForceOutofBalance.Name = "chkForceOutofBalance"
        Me.chkForceOutofBalance.Size = New System.Drawing.Size(300, 17)
        Me.chkForceOutofBalance.TabIndex = 1
        Me.chkForceOutofBalance.Text = "Force Out of Balance Match"
        '
        'chkManMatching
        '
        Me.chkManMatching.Location = New System.Drawing.Point(22, 28)
        Me.chkManMatching.Name = "chkManMatching"
        Me.chkManMatching.Size = New System.Drawing.Size(300, 17)
        Me.chkManMatching.TabIndex = 0
        Me.chkManMatching.Text = "Manually Match Records"
        '
        'UltraTabPageControl17
        '
        Me.UltraTabPageControl17.Controls.Add(Me.chkUnmarkReconciled)
        Me.UltraTabPageControl17.Controls.Add(Me.chkRunReconWizard)
        Me.UltraTabPageControl17.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl17.Name = "UltraTabPageControl17"
        Me.UltraTabPageControl17.Size = New System.Drawing.Size(518, 277)
        '
        'chkUnmarkReconciled
        '
        Me.chkUnmarkReconciled.Location = New System.Drawing.Point(14, 73)
        Me.chkUnmarkReconciled.Name = "chkUnmarkReconciled"
        Me.chkUnmarkReconciled.Size = New System.Drawing.Size(300, 17)
        Me.chkUnmarkReconciled.TabIndex = 1
        Me.chkUnmarkReconciled.Text = "Unmark a Period as Reconciled"
        '
        'chkRunReconWizard
        '
        Me.chkRunReconWizard.Location = New System.Drawing.Point(14, 34)
        Me.chkRunReconWizard.Name = "chkRunReconWizard"
        Me.chkRunReconWizard.Size = New System.Drawing.Size(300, 17)
        Me.chkRunReconWizard.TabIndex = 0
        Me.chkRunReconWizard.Text = "Run Reconciliation Wizard"
        '
        'UltraTabPageControl15
        '
        Me.UltraTabPageControl15.Controls.Add(Me.UltraLabel8)
        Me.UltraTabPageControl15.Controls.Add(Me.cmdHelp)
        Me.UltraTabPageControl15.Controls.Add(Me.UltraGroupBox4)
        Me.UltraTabPageControl15.Controls.Add(Me.UltraLabel4)
        Me.UltraTabPageControl15.Controls.Add(Me.cmdEnableSecurity)
        Me.UltraTabPageControl15.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl15.Name = "UltraTabPageControl15"
        Me.UltraTabPageControl15.Size = New System.Drawing.Size(609, 512)
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel8.Location = New System.Drawing.Point(109, 34)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(439, 30)
        Me.UltraLabel8.TabIndex = 1
        Me.UltraLabel8.Text = "Security settings are for this account only!"
        '
        'cmdHelp
        '
        Me.cmdHelp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdHelp.Location = New System.Drawing.Point(46, 462)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(50, 23)
        Me.cmdHelp.TabIndex = 3
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraGroupBox4
        '
        Me.UltraGroupBox4.Controls.Add(Me.picSegregationIntegrated)
        Me.UltraGroupBox4.Controls.Add(Me.picSegregationPrompt)
        Me.UltraGroupBox4.Controls.Add(Me.picAuthenticationIntegrated)
        Me.UltraGroupBox4.Controls.Add(Me.picAuthenticationPrompt)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel7)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel6)
        Me.UltraGroupBox4.Controls.Add(Me.UltraLabel5)
        Me.UltraGroupBox4.Controls.Add(Me.rdUACWindowsAuth)
        Me.UltraGroupBox4.Controls.Add(Me.rdUACPrompt)
        Me.UltraGroupBox4.Controls.Add(Me.rdWindowsAuth)
        Me.UltraGroupBox4.Controls.Add(Me.rdAccountPrompt)
        Me.UltraGroupBox4.Controls.Add(Me.rdNoSecurity)
        Me.UltraGroupBox4.Location = New System.Drawing.Point(10, 55)
        Me.UltraGroupBox4.Name = "UltraGroupBox4"
        Me.UltraGroupBox4.Size = New System.Drawing.Size(589, 392)
        Me.UltraGroupBox4.TabIndex = 2
        Me.UltraGroupBox4.Text = "Security Options"
        '
        'picSegregationIntegrated
        '
        Me.picSegregationIntegrated.Image = My.Resources.Resources.cluster_48
        Me.picSegregationIntegrated.Location = New System.Drawing.Point(322, 294)
        Me.picSegregationIntegrated.Name = "picSegregationIntegrated"
        Me.picSegregationIntegrated.Size = New System.Drawing.Size(57, 50)
        Me.picSegregationIntegrated.TabIndex = 12
        Me.picSegregationIntegrated.TabStop = False
        '
        'picSegregationPrompt
        '
        Me.picSegregationPrompt.Image = My.Resources.Resources.login_lock_48
        Me.picSegregationPrompt.Location = New System.Drawing.Point(73, 294)
        Me.picSegregationPrompt.Name = "picSegregationPrompt"
        Me.picSegregationPrompt.Size = New System.Drawing.Size(57, 50)
        Me.picSegregationPrompt.TabIndex = 11
        Me.picSegregationPrompt.TabStop = False
        '
        'picAuthenticationIntegrated
        '
        Me.picAuthenticationIntegrated.Image = My.Resources.Resources.cluster_48
        Me.picAuthenticationIntegrated.Location = New System.Drawing.Point(322, 132)
        Me.picAuthenticationIntegrated.Name = "picAuthenticationIntegrated"
        Me.picAuthenticationIntegrated.Size = New System.Drawing.Size(57, 50)
        Me.picAuthenticationIntegrated.TabIndex = 10
        Me.picAuthenticationIntegrated.TabStop = False
        '
        'picAuthenticationPrompt
        '
        Me.picAuthenticationPrompt.Image = My.Resources.Resources.login_lock_48
        Me.picAuthenticationPrompt.Location = New System.Drawing.Point(73, 132)
        Me.picAuthenticationPrompt.Name = "picAuthenticationPrompt"
        Me.picAuthenticationPrompt.Size = New System.Drawing.Size(57, 50)
        Me.picAuthenticationPrompt.TabIndex = 9
        Me.picAuthenticationPrompt.TabStop = False
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel7.Location = New System.Drawing.Point(15, 36)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(389, 23)
        Me.UltraLabel7.TabIndex = 0
        Me.UltraLabel7.Text = "Disable Security"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel6.Location = New System.Drawing.Point(15, 106)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(534, 20)
        Me.UltraLabel6.TabIndex = 2
        Me.UltraLabel6.Text = "Security – Authentication.  Only allow registered users access to the software"
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel5.Location = New System.Drawing.Point(15, 248)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(567, 40)
        Me.UltraLabel5.TabIndex = 5
        Me.UltraLabel5.Text = "Security – Segregation of duties. Grant/limit access at the feature level.  Inclu" & _
            "des Authentication security (above). Requires SQL Server and a Processor level l" & _
            "icense."
        '
        'rdUACWindowsAuth
        '
        Me.rdUACWindowsAuth.AutoSize = True
        Me.rdUACWindowsAuth.Location = New System.Drawing.Point(262, 347)
        Me.rdUACWindowsAuth.Name = "rdUACWindowsAuth"
        Me.rdUACWindowsAuth.Size = New System.Drawing.Size(175, 17)
        Me.rdUACWindowsAuth.TabIndex = 7
        Me.rdUACWindowsAuth.TabStop = True
        Me.rdUACWindowsAuth.Text = "Integrate with Windows login ID"
        Me.rdUACWindowsAuth.UseVisualStyleBackColor = True
        '
        'rdUACPrompt
        '
        Me.rdUACPrompt.AutoSize = True
        Me.rdUACPrompt.Location = New System.Drawing.Point(36, 347)
        Me.rdUACPrompt.Name = "rdUACPrompt"
        Me.rdUACPrompt.Size = New System.Drawing.Size(124, 17)
        Me.rdUACPrompt.TabIndex = 6
        Me.rdUACPrompt.TabStop = True
        Me.rdUACPrompt.Text = "Prompt User to Login"
        Me.rdUACPrompt.UseVisualStyleBackColor = True
        '
        'rdWindowsAuth
        '
        Me.rdWindowsAuth.AutoSize = True
        Me.rdWindowsAuth.Location = New System.Drawing.Point(262, 188)
        Me.rdWindowsAuth.Name = "rdWindowsAuth"
        Me.rdWindowsAuth.Size = New System.Drawing.Size(175, 17)
        Me.rdWindowsAuth.TabIndex = 4
        Me.rdWindowsAuth.TabStop = True
        Me.rdWindowsAuth.Text = "Integrate with Windows login ID"
        Me.rdWindowsAuth.UseVisualStyleBackColor = True
        '
        'rdAccountPrompt
        '
        Me.rdAccountPrompt.AutoSize = True
        Me.rdAccountPrompt.Location = New System.Drawing.Point(36, 188)
        Me.rdAccountPrompt.Name = "rdAccountPrompt"
        Me.rdAccountPrompt.Size = New System.Drawing.Size(124, 17)
        Me.rdAccountPrompt.TabIndex = 3
        Me.rdAccountPrompt.TabStop = True
        Me.rdAccountPrompt.Text = "Prompt User to Login"
        Me.rdAccountPrompt.UseVisualStyleBackColor = True
        '
        'rdNoSecurity
        '
        Me.rdNoSecurity.AutoSize = True
        Me.rdNoSecurity.Location = New System.Drawing.Point(36, 55)
        Me.rdNoSecurity.Name = "rdNoSecurity"
        Me.rdNoSecurity.Size = New System.Drawing.Size(80, 17)
        Me.rdNoSecurity.TabIndex = 1
        Me.rdNoSecurity.TabStop = True
        Me.rdNoSecurity.Text = "No Security"
        Me.rdNoSecurity.UseVisualStyleBackColor = True
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(36, 12)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(480, 16)
        Me.UltraLabel4.TabIndex = 0
        Me.UltraLabel4.Text = "Security Setup.  Please select a security option, then press 'Update' and follow " & _
            "the prompts."
        '
        'cmdEnableSecurity
        '
        Me.cmdEnableSecurity.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdEnableSecurity.Location = New System.Drawing.Point(333, 462)
        Me.cmdEnableSecurity.Name = "cmdEnableSecurity"
        Me.cmdEnableSecurity.Size = New System.Drawing.Size(128, 23)
        Me.cmdEnableSecurity.TabIndex = 4
        Me.cmdEnableSecurity.Text = "Update"
        Me.cmdEnableSecurity.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraLabel9)
        Me.UltraTabPageControl1.Controls.Add(Me.UltraLabel2)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdPrintRoles)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdDeleteRole)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdRenameRole)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdAddRole)
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGrid1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(609, 512)
        '
        'UltraLabel9
        '
        Me.UltraLabel9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel9.Location = New System.Drawing.Point(51, 332)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(460, 60)
        Me.UltraLabel9.TabIndex = 6
        Me.UltraLabel9.Text = "Security settings are for this account only!"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(20, 20)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(531, 43)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "The default Admin Role cannot be modified or deleted.  Any Administrators for Led" & _
            "gerline Security should be added to the Admin Role"
        '
        'cmdPrintRoles
        '
        Me.cmdPrintRoles.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdPrintRoles.Location = New System.Drawing.Point(342, 204)
        Me.cmdPrintRoles.Name = "cmdPrintRoles"
        Me.cmdPrintRoles.Size = New System.Drawing.Size(96, 30)
        Me.cmdPrintRoles.TabIndex = 5
        Me.cmdPrintRoles.Text = "Print Listing"
        Me.cmdPrintRoles.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdDeleteRole
        '
        Me.cmdDeleteRole.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdDeleteRole.Location = New System.Drawing.Point(342, 159)
        Me.cmdDeleteRole.Name = "cmdDeleteRole"
        Me.cmdDeleteRole.Size = New System.Drawing.Size(96, 30)
        Me.cmdDeleteRole.TabIndex = 4
        Me.cmdDeleteRole.Text = "Delete Role"
        Me.cmdDeleteRole.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdRenameRole
        '
        Me.cmdRenameRole.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdRenameRole.Location = New System.Drawing.Point(342, 114)
        Me.cmdRenameRole.Name = "cmdRenameRole"
        Me.cmdRenameRole.Size = New System.Drawing.Size(96, 30)
        Me.cmdRenameRole.TabIndex = 3
        Me.cmdRenameRole.Text = "Rename Role"
        Me.cmdRenameRole.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdAddRole
        '
        Me.cmdAddRole.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdAddRole.Location = New System.Drawing.Point(342, 69)
        Me.cmdAddRole.Name = "cmdAddRole"
        Me.cmdAddRole.Size = New System.Drawing.Size(96, 30)
        Me.cmdAddRole.TabIndex = 2
        Me.cmdAddRole.Text = "Add Role"
        Me.cmdAddRole.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraGrid1
        '
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid1.DisplayLayout.Appearance = Appearance8
        Me.UltraGrid1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance34.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance34
        Me.UltraGrid1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance11.BackColor2 = System.Drawing.SystemColors.Control
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.PromptAppearance = Appearance11
        Me.UltraGrid1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid1.DisplayLayout.Override.ActiveCellAppearance = Appearance4
        Appearance31.BackColor = System.Drawing.SystemColors.Highlight
        Appearance31.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance = Appearance31
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance30.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.CardAreaAppearance = Appearance30
        Appearance33.BorderColor = System.Drawing.Color.Silver
        Appearance33.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid1.DisplayLayout.Override.CellAppearance = Appearance33
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid1.DisplayLayout.Override.CellPadding = 0
        Appearance14.BackColor = System.Drawing.SystemColors.Control
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.GroupByRowAppearance = Appearance14
        Appearance17.TextHAlignAsString = "Left"
        Me.UltraGrid1.DisplayLayout.Override.HeaderAppearance = Appearance17
        Me.UltraGrid1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.UltraGrid1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Appearance16.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid1.DisplayLayout.Override.RowAppearance = Appearance16
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance15.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance15
        Me.UltraGrid1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid1.Location = New System.Drawing.Point(33, 69)
        Me.UltraGrid1.Name = "UltraGrid1"
        Me.UltraGrid1.Size = New System.Drawing.Size(253, 166)
        Me.UltraGrid1.TabIndex = 1
        Me.UltraGrid1.Text = "UltraGrid1"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.UltraLabel10)
        Me.UltraTabPageControl2.Controls.Add(Me.chkStrongPasswords)
        Me.UltraTabPageControl2.Controls.Add(Me.UltraLabel3)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdEditUser)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdPrintUsers)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdDeleteUser)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdAddUser)
        Me.UltraTabPageControl2.Controls.Add(Me.UltraGrid2)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(609, 512)
        '
        'UltraLabel10
        '
        Me.UltraLabel10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel10.Location = New System.Drawing.Point(66, 332)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(444, 60)
        Me.UltraLabel10.TabIndex = 7
        Me.UltraLabel10.Text = "Security settings are for this account only!"
        '
        'chkStrongPasswords
        '
        Me.chkStrongPasswords.Location = New System.Drawing.Point(367, 254)
        Me.chkStrongPasswords.Name = "chkStrongPasswords"
        Me.chkStrongPasswords.Size = New System.Drawing.Size(180, 26)
        Me.chkStrongPasswords.TabIndex = 6
        Me.chkStrongPasswords.Text = "Require Strong Passwords"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(30, 8)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(393, 41)
        Me.UltraLabel3.TabIndex = 0
        Me.UltraLabel3.Text = "Click the Add User button to display the Add User Form.  To Edit a username or mo" & _
            "dify the password, select the User from the grid and click Edit User"
        '
        'cmdEditUser
        '
        Me.cmdEditUser.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdEditUser.Location = New System.Drawing.Point(367, 105)
        Me.cmdEditUser.Name = "cmdEditUser"
        Me.cmdEditUser.Size = New System.Drawing.Size(84, 30)
        Me.cmdEditUser.TabIndex = 3
        Me.cmdEditUser.Text = "Edit User"
        Me.cmdEditUser.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdPrintUsers
        '
        Me.cmdPrintUsers.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdPrintUsers.Location = New System.Drawing.Point(367, 199)
        Me.cmdPrintUsers.Name = "cmdPrintUsers"
        Me.cmdPrintUsers.Size = New System.Drawing.Size(84, 30)
        Me.cmdPrintUsers.TabIndex = 5
        Me.cmdPrintUsers.Text = "Print Listing"
        Me.cmdPrintUsers.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdDeleteUser
        '
        Me.cmdDeleteUser.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdDeleteUser.Location = New System.Drawing.Point(367, 153)
        Me.cmdDeleteUser.Name = "cmdDeleteUser"
        Me.cmdDeleteUser.Size = New System.Drawing.Size(84, 30)
        Me.cmdDeleteUser.TabIndex = 4
        Me.cmdDeleteUser.Text = "Delete User"
        Me.cmdDeleteUser.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdAddUser
        '
        Me.cmdAddUser.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.cmdAddUser.Location = New System.Drawing.Point(367, 58)
        Me.cmdAddUser.Name = "cmdAddUser"
        Me.cmdAddUser.Size = New System.Drawing.Size(84, 30)
        Me.cmdAddUser.TabIndex = 2
        Me.cmdAddUser.Text = "Add User"
        Me.cmdAddUser.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraGrid2
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid2.DisplayLayout.Appearance = Appearance5
        Me.UltraGrid2.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid2.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid2.DisplayLayout.GroupByBox.Appearance = Appearance22
        Appearance20.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid2.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance20
        Me.UltraGrid2.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid2.DisplayLayout.GroupByBox.PromptAppearance = Appearance6
        Me.UltraGrid2.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid2.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid2.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance9.BackColor = System.Drawing.SystemColors.Highlight
        Appearance9.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid2.DisplayLayout.Override.ActiveRowAppearance = Appearance9
        Me.UltraGrid2.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGrid2.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid2.DisplayLayout.Override.CardAreaAppearance = Appearance10
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Appearance12.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid2.DisplayLayout.Override.CellAppearance = Appearance12
        Me.UltraGrid2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid2.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid2.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance18.TextHAlignAsString = "Left"
        Me.UltraGrid2.DisplayLayout.Override.HeaderAppearance = Appearance18
        Me.UltraGrid2.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.UltraGrid2.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid2.DisplayLayout.Override.RowAppearance = Appearance19
        Me.UltraGrid2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance23.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid2.DisplayLayout.Override.TemplateAddRowAppearance = Appearance23
        Me.UltraGrid2.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid2.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid2.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid2.Location = New System.Drawing.Point(19, 58)
        Me.UltraGrid2.Name = "UltraGrid2"
        Me.UltraGrid2.Size = New System.Drawing.Size(324, 233)
        Me.UltraGrid2.TabIndex = 1
        Me.UltraGrid2.Text = "UltraGrid2"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.UltraLabel11)
        Me.UltraTabPageControl3.Controls.Add(Me.UltraButton4)
        Me.UltraTabPageControl3.Controls.Add(Me.ddroles)
        Me.UltraTabPageControl3.Controls.Add(Me.UltraLabel1)
        Me.UltraTabPageControl3.Controls.Add(Me.UltraTabControl2)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(2, 22)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(609, 512)
        '
        'UltraLabel11
        '
        Me.UltraLabel11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel11.Location = New System.Drawing.Point(70, 387)
        Me.UltraLabel11.Name = "UltraLabel11"
        Me.UltraLabel11.Size = New System.Drawing.Size(403, 31)
        Me.UltraLabel11.TabIndex = 4
        Me.UltraLabel11.Text = "Security settings are for this account only!"
        '
        'UltraButton4
        '
        Me.UltraButton4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UltraButton4.Location = New System.Drawing.Point(429, 11)
        Me.UltraButton4.Name = "UltraButton4"
        Me.UltraButton4.Size = New System.Drawing.Size(77, 28)
        Me.UltraButton4.TabIndex = 1
        Me.UltraButton4.Text = "Save"
        Me.UltraButton4.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ddroles
        '
        Me.ddroles.Location = New System.Drawing.Point(240, 14)
        Me.ddroles.Name = "ddroles"
        Me.ddroles.Size = New System.Drawing.Size(125, 24)
        Me.ddroles.TabIndex = 2
        Me.ddroles.Text = "Select a Role..."
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(16, 8)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(193, 37)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Select a Role From the Drop Down list to set the permissions"
        '
        'UltraTabControl2
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Control
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Me.UltraTabControl2.Appearance = Appearance2
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Me.UltraTabControl2.ClientAreaAppearance = Appearance1
        Me.UltraTabControl2.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl9)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl10)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl11)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl12)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl13)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl14)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl16)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl17)
        Me.UltraTabControl2.Location = New System.Drawing.Point(15, 67)
        Me.UltraTabControl2.Name = "UltraTabControl2"
        Me.UltraTabControl2.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.UltraTabControl2.Size = New System.Drawing.Size(522, 304)
        Me.UltraTabControl2.TabIndex = 3
        UltraTab5.Key = "Access"
        UltraTab5.TabPage = Me.UltraTabPageControl9
        UltraTab5.Text = "Access"
        UltraTab6.Key = "AddEdit"
        UltraTab6.TabPage = Me.UltraTabPageControl10
        UltraTab6.Text = "Add/Edit Transactions"
        UltraTab7.Key = "FileCreation"
        UltraTab7.TabPage = Me.UltraTabPageControl11
        UltraTab7.Text = "File Creation"
        UltraTab8.Key = "DollarLimits"
        UltraTab8.TabPage = Me.UltraTabPageControl12
        UltraTab8.Text = "Dollar Limits"
        UltraTab9.Key = "Profiles"
        UltraTab9.TabPage = Me.UltraTabPageControl13
        UltraTab9.Text = "Profiles"
        UltraTab10.Key = "Advanced"
        UltraTab10.TabPage = Me.UltraTabPageControl14
        UltraTab10.Text = "Advanced"
        UltraTab11.Key = "Matching"
        UltraTab11.TabPage = Me.UltraTabPageControl16
        UltraTab11.Text = "Matching"
        UltraTab11.Visible = False
        UltraTab12.Key = "Reconcile"
        UltraTab12.TabPage = Me.UltraTabPageControl17
        UltraTab12.Text = "Reconcile"
        Me.UltraTabControl2.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab5, UltraTab6, UltraTab7, UltraTab8, UltraTab9, UltraTab10, UltraTab11, UltraTab12})
        Me.UltraTabControl2.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Standard
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(518, 277)
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(512, 253)
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(512, 253)
        '
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(512, 253)
        '
        'UltraTabPageControl7
        '
        Me.UltraTabPageControl7.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        Me.UltraTabPageControl7.Size = New System.Drawing.Size(512, 253)
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Size = New System.Drawing.Size(512, 253)
        '
        'UltraTabControl1
        '
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Me.UltraTabControl1.ClientAreaAppearance = Appearance21
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl15)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(613, 536)
        Me.UltraTabControl1.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Simple
        Me.UltraTabControl1.TabIndex = 0
        UltraTab1.Key = "Overview"
        UltraTab1.TabPage = Me.UltraTabPageControl15
        UltraTab1.Text = "Overview"
        UltraTab2.Key = "Roles"
        UltraTab2.TabPage = Me.UltraTabPageControl1
        UltraTab2.Text = "Roles"
        UltraTab3.Key = "Users"
        UltraTab3.TabPage = Me.UltraTabPageControl2
        UltraTab3.Text = "Users"
        UltraTab4.Key = "Permissions"
        UltraTab4.TabPage = Me.UltraTabPageControl3
        UltraTab4.Text = "Set Permissions"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4})
        Me.UltraTabControl1.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Standard
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(609, 512)
        '
        'UltraPrintPreviewDialog1
        '
        Me.UltraPrintPreviewDialog1.Name = "UltraPrintPreviewDialog1"
        '
        'frmSecurity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 536)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSecurity"
        Me.Text = "Security Setup"
        Me.UltraTabPageControl9.ResumeLayout(False)
        CType(Me.chkAccountAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl10.ResumeLayout(False)
        CType(Me.chkCorpTransfer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnterABA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkManualAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkImportTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl11.ResumeLayout(False)
        CType(Me.chkFileCreation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl12.ResumeLayout(False)
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.UltraGroupBox2.PerformLayout()
        CType(Me.curImportCredit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.curImportDebit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkImportCredit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkImportDebit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        CType(Me.curManAddCredits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.curManAddDebit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkManAddCredit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkManAddDebit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl13.ResumeLayout(False)
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        CType(Me.chkOriginationAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkManageProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkProfileImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl14.ResumeLayout(False)
        CType(Me.chkControlPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkArchiveRestore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSwitchPrograms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMaintenance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTransmitOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGeneralOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkACHSetup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCreateAccount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl16.ResumeLayout(False)
        CType(Me.chkAlterRounding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkForceOutofBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkManMatching, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl17.ResumeLayout(False)
        CType(Me.chkUnmarkReconciled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRunReconWizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl15.ResumeLayout(False)
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox4.ResumeLayout(False)
        Me.UltraGroupBox4.PerformLayout()
        CType(Me.picSegregationIntegrated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSegregationPrompt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAuthenticationIntegrated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAuthenticationPrompt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.chkStrongPasswords, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl3.PerformLayout()
        CType(Me.ddroles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl2.ResumeLayout(False)
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
