Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar

''' <summary>
''' The main screen's bank reconciliation layout (BREASYSTEPS), the layout refresh after a view option changes
''' (updatemenus) and the ACH and Welcome ribbons. Every ribbon tool key is one that UltraToolbarsManager1_ToolClick1
''' handles.
''' </summary>
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Bank reconciliation layout: the side bar with the Bank Rec items and the accounts, the Bank Rec menus and
    ''' the home panel frmHomeBR in the right-hand panel, as ACHEASYSteps and BPPEASYSTEPS do for their products.
    ''' </summary>
    Public Sub BREASYSTEPS()
        Try
            MenuStrip1.Visible = True
            ' Groups.Clear() runs first so that calling this again, for example from updatemenus,
            ' rebuilds the bar rather than adding duplicate groups.
            UltraExplorerBar1.Groups.Clear()
            Dim grp As New UltraExplorerBarGroup
            grp.Key = "Bank Reconciliation"
            ' The group's Key stays fixed at "Bank Reconciliation", while its caption follows
            ' straccountname, so the header shows the open account's name.
            grp.Text = straccountname
            ' Each entry is {item key, caption}, and the array's order is the order of the items
            ' in the side bar.
            For Each it As String() In New String()() {
                    New String() {"BRHome", "Home"}, New String() {"BRImportBank", "Import Bank"},
                    New String() {"BRImportGL", "Import GL"}, New String() {"BRMatchRecords", "Matching"},
                    New String() {"BRUNMATCHED", "Unmatched Records"}, New String() {"BRReports", "Reports"},
                    New String() {"BRGettingStarted", "Quick Start"}}
                Dim itm As New UltraExplorerBarItem
                itm.Key = it(0)
                itm.Text = it(1)
                grp.Items.Add(itm)
            Next
            UltraExplorerBar1.Groups.Add(grp)

            ' grp is reused for a second group that gets no items.
            grp = New UltraExplorerBarGroup
            grp.Key = "Back to Welcome"
            grp.Text = "Back to Welcome"
            UltraExplorerBar1.Groups.Add(grp)

            ' grp2 is a shared field, so its old items are cleared before refilling. It must also
            ' be added back, because Groups.Clear() above already removed it from the bar.
            If bolSuppressAccountsTab = False Then
                grp2.Items.Clear()
                grp2.Key = "ACCTS"
                grp2.Text = "Accounts"
                grp2.Settings.Style = GroupStyle.SmallImages
                UltraExplorerBar1.Groups.Add(grp2)
                ' Reads stracctnames(0) to stracctnames(intacctcounter - 1), so with
                ' intacctcounter = 3 it adds indexes 0, 1 and 2. With 0 the loop body never runs.
                For i As Integer = 0 To intacctcounter - 1
                    Dim acct As New UltraExplorerBarItem
                    acct.Key = stracctnames(i)
                    acct.Text = stracctnames(i)
                    grp2.Items.Add(acct)
                Next
            End If
            UltraExplorerBar1.Style = UltraExplorerBarStyle.OutlookNavigationPane
            UltraExplorerBar1.Appearance.BackColor = Color.White

            SplitContainer1.Panel2.Controls.Clear()
            ' A form must have TopLevel = False before WinForms will accept it as a child control
            ' of Panel2. Adding a top-level form raises an ArgumentException.
            frmhomebr2.TopLevel = False
            SplitContainer1.Panel2.Controls.Add(frmhomebr2)
            frmhomebr2.Show()
            frmhomebr2.BRFILLEXPLORERBAR()
            frmhomebr2.Dock = DockStyle.Fill

            ' The same MenuStrip serves every product layout, so each item this layout does not
            ' want is explicitly hidden here rather than left as the previous layout set it.
            MenuStrip1.Items("MatchingToolStripMenuItem").Visible = True
            MenuStrip1.Items("SitesToolStripMenuItem").Visible = True
            MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = True
            mnuImportBank.Visible = True
            mnuImportGLData.Visible = True
            TransactionsToolStripMenuItem.Visible = False
            mnuFileACHSetup.Visible = False
            ProfilesCustomerEmployeesToolStripMenuItem.Visible = False
            AddAnInternationalTransactionToolStripMenuItem.Visible = False
            ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = False
            EditUntransmittedRecordsToolStripMenuItem.Visible = False
            OriginationAccountsMultipleToolStripMenuItem.Visible = False
            TransfersToolStripMenuItem.Visible = False
            TransactionsCTXEDIToolStripMenuItem.Visible = False
            ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
            mnuEditQuickPay.Visible = False
            If intDatabase = 2 Then MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False

            ' The ribbon is rebuilt only when it is shown. Otherwise the previous ribbon's tabs
            ' remain and are just hidden.
            If bolShowRibbonBar Then
                BuildBankRecRibbonBar()
                UltraToolbarsManager1.Ribbon.Visible = True
            Else
                UltraToolbarsManager1.Ribbon.Visible = False
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BREASYSTEPS " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the layout options (ribbon, regular menu, left shortcut bar) by rebuilding the screen of the
    ''' current product: without an account the Welcome screen, otherwise the product's EASYSTEPS layout.
    ''' </summary>
    Public Sub updatemenus()
        Try
            ' With neither a loaded nor a new account there is no product screen to rebuild, so
            ' the Welcome screen is shown instead.
            If bolisaccountloaded = False AndAlso bolisnewaccount = False Then
                back2welcome()
            Else
                ' Setting 1 is bank rec, and 2 chooses ACH or positive pay from
                ' bolTransmittingwithACHorPosPay. Any other value leaves the current layout as is,
                ' but the visibility lines below still run.
                Select Case intSystemBRBAFSetting
                    Case 1
                        BREASYSTEPS()
                    Case 2
                        If bolTransmittingwithACHorPosPay Then ACHEASYSteps() Else BPPEASYSTEPS()
                    Case 3
                        BRBPPEASYSTEPS()
                End Select
            End If
            ' These lines run after the layout call, so they override what that call set. For
            ' example, BREASYSTEPS makes MenuStrip1 visible, but with bolShowRegularMenu False it
            ' is hidden again and its panel collapsed.
            MenuStrip1.Visible = bolShowRegularMenu
            SplitContainer2.Panel1Collapsed = Not bolShowRegularMenu
            UltraToolbarsManager1.Ribbon.Visible = bolShowRibbonBar
            UltraExplorerBar1.Visible = bolShowLeftsideShortcut
            SplitContainer1.Panel1Collapsed = Not bolShowLeftsideShortcut
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.updatemenus " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    'Adds a button tool (key, caption) to the manager unless it is there, and to the group.
    Private Sub AddRibbonTool(ByVal group As RibbonGroup, ByVal key As String, ByVal caption As String, ByVal large As Boolean)
        ' The linear search by key keeps a single shared tool per key in the manager, while every
        ' call still puts its own instance into the group.
        Dim found As Boolean = False
        For Each t As ToolBase In UltraToolbarsManager1.Tools
            If t.Key = key Then found = True : Exit For
        Next
        If Not found Then
            Dim tool As New ButtonTool(key)
            tool.SharedProps.Caption = caption
            UltraToolbarsManager1.Tools.Add(tool)
        End If
        ' The group instance refers to the shared tool by key, so the caption comes from
        ' SharedProps. The ribbon size is set per instance.
        group.Tools.AddTool(key)
        group.Tools(key).InstanceProps.PreferredSizeOnRibbon = If(large, RibbonToolSize.Large, RibbonToolSize.Normal)
    End Sub

    'Adds a group to a tab with its tools: each entry is {key, caption}; the first ones up to largeCount are large.
    Private Function AddRibbonGroup(ByVal tab As RibbonTab, ByVal caption As String, ByVal largeCount As Integer, ByVal tools As String()()) As RibbonGroup
        ' The caption doubles as the group's key.
        Dim group As New RibbonGroup(caption)
        group.Caption = caption
        tab.Groups.Add(group)
        ' Tools at indexes below largeCount are large. With largeCount 2 and six tools, indexes 0
        ' and 1 are large and 2 to 5 normal. With 0 every tool is normal, and with a count at or
        ' above the length every tool is large.
        For i As Integer = 0 To tools.Length - 1
            AddRibbonTool(group, tools(i)(0), tools(i)(1), i < largeCount)
        Next
        Return group
    End Function

    Private Sub StartRibbon()
        ' BeginUpdate here is matched by EndUpdate in EndRibbon, so every builder calls
        ' StartRibbon first and EndRibbon last.
        UltraToolbarsManager1.BeginUpdate()
        UltraToolbarsManager1.Ribbon.Tabs.Clear()
        ' Tools is cleared together with the tabs, which removes the previous ribbon's tools. The
        ' three quick access tools are therefore created again on each build.
        UltraToolbarsManager1.Tools.Clear()
        UltraToolbarsManager1.Ribbon.Visible = True
        UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = Not bolSuppressQAT
        UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = QuickAccessToolbarLocation.AboveRibbon
        For Each qat As String() In New String()() {New String() {"HomeQAT", "Home"}, New String() {"LeftQAT", "Navigate Back"}, New String() {"RightQAT", "Navigate Forward"}}
            Dim tool As New ButtonTool(qat(0))
            tool.SharedProps.Caption = qat(1)
            UltraToolbarsManager1.Tools.Add(tool)
            UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool(qat(0))
        Next
    End Sub

    ''' <summary>
    ''' selectTab must be a tab already added to the ribbon by the builder.
    ''' </summary>
    Private Sub EndRibbon(ByVal selectTab As RibbonTab)
        UltraToolbarsManager1.Ribbon.SelectedTab = selectTab
        UltraToolbarsManager1.CreationFilter = New CustomCreationFilter(ArrowRemoving.Remove)
        UltraToolbarsManager1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds the {key, caption} pair that AddRibbonGroup reads as entry(0) and entry(1).
    ''' </summary>
    Private Shared Function T(ByVal key As String, ByVal caption As String) As String()
        Return New String() {key, caption}
    End Function

    ''' <summary>The ribbon of an ACH account: HOME, VIEW, SETUP, QUICKBOOKS and HELP tabs.</summary>
    Public Sub BuildACHRibbonBar()
        Try
            StartRibbon()
            ' homeTab and reportsTab are assigned to fields rather than locals, so code elsewhere
            ' can reach them. For example, UseExistingFromWelcome selects homeTab. The other tabs
            ' are local.
            homeTab = New RibbonTab("HOME")
            UltraToolbarsManager1.Ribbon.Tabs.Add(homeTab)
            reportsTab = New RibbonTab("VIEW")
            UltraToolbarsManager1.Ribbon.Tabs.Add(reportsTab)
            Dim setupTab As New RibbonTab("SETUP")
            UltraToolbarsManager1.Ribbon.Tabs.Add(setupTab)
            Dim qbTab As New RibbonTab("QUICKBOOKS")
            UltraToolbarsManager1.Ribbon.Tabs.Add(qbTab)
            Dim helpTab As New RibbonTab("HELP")
            UltraToolbarsManager1.Ribbon.Tabs.Add(helpTab)

            ' Tabs appear in the order they were added: HOME, VIEW, SETUP, QUICKBOOKS, HELP.
            AddRibbonGroup(homeTab, "Navigation", 3, {T("Home", "Home"), T("BackToWelcome", "Back to Welcome"), T("QuickStart", "Quick Start")})
            AddRibbonGroup(homeTab, "Common Activities", 4, {T("ImportMain", "Import"), T("AddManualRegular", "Add a Record"), T("Edit or Delete Records", "Edit or Delete Records"), T("CreateACHFile", "Create ACH File"), T("AddManualIAT", "Add IAT Record"), T("AddManualCTX", "Add CTX Record")})
            AddRibbonGroup(homeTab, "Payments", 3, {T("QuickPay", "Quick Pay"), T("Recurring", "Recurring"), T("PreNotes", "Pre-notes")})
            AddRibbonGroup(homeTab, "Ooooops", 0, {T("SelectReversal", "Reversals"), T("TransRecordsDelete", "Delete Records"), T("TransDeleteEntireImport", "Delete an Import")})
            AddRibbonGroup(homeTab, "Profiles", 2, {T("ProfileAddALL", "Add Profile"), T("ProfileViewALL", "View Profiles"), T("ProfileViewC", "Customers"), T("ProfileViewE", "Employees"), T("ProfileViewV", "Vendors"), T("ProfileImportALL", "Import Profiles")})
            AddRibbonGroup(homeTab, "Imports", 0, {T("ImportACHFile", "Import ACH File"), T("ImportACHReturnFile", "Import Return File"), T("ImportCTXFile", "Import CTX File"), T("ImportMultOrig", "Import Origination Accounts")})
            ' The Buy Now group exists only while bolisregistered is False.
            If bolisregistered = False Then AddRibbonGroup(homeTab, "Buy Now", 1, {T("BuyNow", "Buy Now")})

            AddRibbonGroup(reportsTab, "Reports", 2, {T("Reports", "Reports"), T("ExportExcel", "Export to Excel"), T("Past3Months", "Past 3 Months"), T("ImportLogs", "Import Logs"), T("TransmittalLogs", "Transmittal Logs")})
            AddRibbonGroup(reportsTab, "Files", 0, {T("LastFileCreated", "Last File Created"), T("ViewArchiveFolder", "Archive Folder"), T("Retransmit", "Re-Transmit a File"), T("ReviewACHReturns", "Review Returns")})
            AddRibbonGroup(reportsTab, "Lists", 0, {T("ProfileViewTXP", "Tax Agencies"), T("MultOrigView", "Origination Accounts"), T("ABANumbersByBank", "ABA Numbers by Bank"), T("ABANumbersByNumber", "ABA Numbers by Number")})
            AddRibbonGroup(reportsTab, "Layout", 0, {T("DisplayMainMenu", "Main Menu"), T("LeftShortcutBar", "Shortcut Bar"), T("HideRibonBar", "Hide Ribbon Bar")})

            AddRibbonGroup(setupTab, "Settings", 2, {T("ACHSetup", "ACH Setup"), T("AppOptions", "Options"), T("TransmitToBank", "Transmission"), T("SFTP", "SFTP"), T("MultOrigAdd", "Add Origination Account"), T("ProfileAddTXP", "Add Tax Agency")})
            AddRibbonGroup(setupTab, "Security", 1, {T("SecurityAdmin", "Security Administration"), T("ChangeUserPWD", "Change Password")})
            AddRibbonGroup(setupTab, "Email", 0, {T("EmailSetup", "Email Setup"), T("EmailMark", "Mark / Unmark"), T("EmailSend", "Send Emails")})
            AddRibbonGroup(setupTab, "Maintenance", 0, {T("AppBackup", "Backup"), T("AppRestore", "Restore"), T("AppFix", "Fix"), T("AppClone", "Upsize / Copy Account"), T("EncryptFile", "Encrypt a File")})

            AddRibbonGroup(qbTab, "QuickBooks", 1, {T("QBTransactionsACH", "QuickBooks Transactions"), T("QBPreNote", "Pre-notes"), T("QBSplitCreate", "Split Deposits"), T("QBOptions", "Options"), T("QBMultAccounts", "Multiple Accounts")})

            AddRibbonGroup(helpTab, "Help", 1, {T("HelpTopics", "Help Topics"), T("StartOnlineMeeting", "Online Meeting"), T("VideosFAQs", "Videos / FAQs")})
            AddRibbonGroup(helpTab, "About", 0, {T("About", "About"), T("EULA", "EULA"), T("AppEnterLicense", "Enter / Remove License Codes"), T("OrderingInfo", "Ordering Information"), T("UpdateServicePack", "Service Pack")})
            AddRibbonGroup(helpTab, "Exit", 1, {T("ExitSoftware", "Exit")})

            ' The QuickBooks flag is tested last, so it wins. With both flags True the ribbon
            ' opens on QUICKBOOKS, and with neither it opens on HOME.
            Dim rtab As RibbonTab = homeTab
            If bolShowViewTabonRestart Then rtab = reportsTab
            If bolShowQBTabonRestart Then rtab = qbTab
            EndRibbon(rtab)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BuildACHRibbonBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>The ribbon of the Welcome screen: the sample accounts, accounts, utilities and help.</summary>
    Public Sub BuildWelcomeRibbonBar()
        Try
            StartRibbon()
            ' homeTab is reassigned to this ribbon's HOME tab, so a later select of homeTab
            ' targets the Welcome ribbon.
            homeTab = New RibbonTab("HOME")
            UltraToolbarsManager1.Ribbon.Tabs.Add(homeTab)
            Dim helpTab As New RibbonTab("HELP")
            UltraToolbarsManager1.Ribbon.Tabs.Add(helpTab)
            AddRibbonGroup(homeTab, "Sample Accounts", 3, {T("ACH", "ACH"), T("BPP", "Positive Pay"), T("BankRec", "Bank Reconciliation")})
            AddRibbonGroup(homeTab, "Accounts", 2, {T("New Account", "New Account"), T("OpenAccount", "Open Account"), T("DeleteSampleAccount", "Delete Sample Account")})
            AddRibbonGroup(homeTab, "Utilities", 0, {T("ACH2ExcelMain", "ACH-2-Excel"), T("ACHMergeMain", "ACH-Merge"), T("BAIMain", "BAI-2-Excel"), T("ABAListing", "ABA Listing")})
            ' When unregistered, the Buy Now group also carries the license code entry.
            If bolisregistered = False Then AddRibbonGroup(homeTab, "Buy Now", 1, {T("BuyNow", "Buy Now"), T("EnterLicenseCodesWelcome", "Enter License Codes")})
            AddRibbonGroup(helpTab, "Help", 1, {T("HelpTopics", "Help Topics"), T("Website", "Website"), T("VideosFAQs", "Videos / FAQs"), T("EmailQuestion", "Ask a Question")})
            AddRibbonGroup(helpTab, "Exit", 1, {T("ExitSoftware", "Exit")})
            EndRibbon(homeTab)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BuildWelcomeRibbonBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
