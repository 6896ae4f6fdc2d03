Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO
Imports System.Text.RegularExpressions
Imports ADODB
Imports Infragistics.Win

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' The method stops early in three cases, and every later step is then skipped. The first is
    ''' when no account is loaded: it disables the menus, hides frmhomeACH2's left column and
    ''' narrows its splitter to 1 pixel. The second is when fldPers2bool23 or fldPers2bool24 does
    ''' not exist (error 3265). The third is any other error in those field checks, after its
    ''' message box.
    ''' </summary>
    Public Sub ACHEASYSteps()
1560:   Try
1565:       tmStartupTimer05 = Date.Now.TimeOfDay.ToString
1570:       strTimerString = "Start of ACHEASYSTEPS (frmMainNET) - counter = " & intTimerCounter & " time: " & tmStartupTimer05
1575:       arrTimer(intTimerCounter) = strTimerString
1580:       If bolTimerMode Then
1585:           MsgBox(strTimerString)
1590:       End If
1595:       If intTimerCounter > 30 Then
1600:       Else
1605:           intTimerCounter = intTimerCounter + 1
1610:       End If
1615:       strTimerString = ""


            '  UltraExplorerBar is the Left-hand section with collapsible folders.  It will be loaded during init, and not changed during the session.
1620:       Me.UltraExplorerBar1.Groups.Clear()
1625:       MenuStrip1.Visible = True
            '   add groups

            ' Add an ACH group
1630:       Dim grp As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
1635:       grp.Key = "ACH"
1640:       grp.Text = "ACH Universal"
1645:       grp.Text = straccountname
            ' The group key stays "ACH", but the header shows straccountname, which replaces the
            ' "ACH Universal" text set just before. This group is added first after Groups.Clear,
            ' so it is Groups(0) when the hot-tracking colours are applied near the end.
            Dim ImportTransactions As String
            Dim Home As String
            Dim TransmitToBank As String

1650:       ImportTransactions = "Import Transactions"
1655:       Home = "Home"
1660:       TransmitToBank = "Transmit to Bank"

1665:       Dim grpitem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1670:       Dim grpitem2 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem

1675:       grpitem2.Key = "ACHHOME"
1680:       grpitem2.Text = "Home"
1685:       grpitem2.Settings.AppearancesLarge.Appearance.Image = My.Resources.home_32
1690:       grp.Items.Add(grpitem2)


1695:       grpitem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1700:       grpitem.Key = "ADDRECORD"
1705:       grpitem.Text = "Add A Record"
1710:       grpitem.Settings.AppearancesSmall.Appearance.Image = My.Resources.pencil_32
1715:       grp.Items.Add(grpitem)

1720:       grpitem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1725:       grpitem.Key = "ACHIMPORT"
1730:       grpitem.Text = ImportTransactions
1735:       grpitem.Settings.AppearancesSmall.Appearance.Image = My.Resources.folder_down_32
1740:       grp.Items.Add(grpitem)

1745:       grpitem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1750:       grpitem.Key = "UNTRANS"
1755:       grpitem.Text = "Untransmitted Records"
1760:       grpitem.Settings.AppearancesSmall.Appearance.Image = My.Resources.ACH_untransmitted
1765:       grpitem.Settings.AppearancesSmall.Appearance.Image = My.Resources.paypal_help_32
1770:       grp.Items.Add(grpitem)

1775:       grpitem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1780:       grpitem.Key = "ACHTRANS"
1785:       grpitem.Text = "Create ACH File"
1790:       grpitem.Settings.AppearancesSmall.Appearance.Image = My.Resources.atom_32

1795:       grp.Items.Add(grpitem)
1800:       grpitem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1805:       grpitem.Key = "ACHReports"
1810:       grpitem.Text = "Reports"
1815:       grpitem.Settings.AppearancesSmall.Appearance.Image = My.Resources.report_info_32
1820:       grp.Items.Add(grpitem)

1825:       grpitem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1830:       grpitem.Key = "ACHGettingStarted"
1835:       grpitem.Text = "Quick Start"
1840:       grpitem.Settings.AppearancesLarge.Appearance.Image = My.Resources.QuickStart_48
1845:       grp.Items.Add(grpitem)

1850:       Me.UltraExplorerBar1.Groups.Add(grp)

            '  Now, add a blank group to maintain spacing

1855:       Dim grp3 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
1860:       grp3.Key = "Back to Welcome"
1865:       grp3.Text = "Back to Welcome"
1870:       Me.UltraExplorerBar1.Groups.Add(grp3)

            '  Add Accounts Group
1875:       If bolSuppressAccountsTab = False Then
1880:           grp2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
1885:           grp2.Items.Clear()
1890:           grp2.Key = "ACCTS"
1895:           grp2.Text = "Accounts"
1900:           grp2.Settings.Style = CType(2, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
1905:           Me.UltraExplorerBar1.Groups.Add(grp2)
                ' The loop reads stracctnames(0) through stracctnames(intacctcounter - 1); a count
                ' of 3 adds three items. A count of 0 leaves the Accounts group empty. The loop
                ' ends only when q equals the count exactly, so the count must lie between 0 and
                ' the array's length.
                Dim q As Integer
                ' A new item object is made on every pass, so each account gets its own entry in
                ' grp2. The names come from stracctnames and intacctcounter, the same fields
                ' RefreshListofAccounts fills; names containing "_Archive" or "_archive" are left
                ' out of the list. Groups.Clear at the top removes the previous Accounts group, so
                ' calling this method again rebuilds the list from the current array and does not
                ' add a second group.
                Dim grpitema As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                ' Each item's key and text are both the account name, so two accounts with the
                ' same name give two items with the same key.
                Dim str As String
1915:           q = 0
1920:           Do While Not q = intacctcounter
1925:               'Add an account group
1930:               str = stracctnames(q)
1935:               grpitema = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1940:               grpitema.Key = str
1945:               grpitema.Text = str
1950:               grp2.Items.Add(grpitema)
1955:               q = q + 1
1960:           Loop
1965:       End If

1970:       Me.UltraExplorerBar1.Style = CType(3, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle)
1975:       Me.UltraExplorerBar1.Appearance.BackColor = System.Drawing.Color.White
            ' TopLevel must be False before the form goes into Panel2, because Windows Forms will
            ' not add a top-level form as a child control. FillExplorerBar runs after Show, and
            ' Dock is set last so the form fills the panel.
            Dim wkspc As Rectangle


1980:       Me.SplitContainer1.Panel2.Controls.Clear()
1985:       frmhomeACH2.TopLevel = False
1990:       Me.SplitContainer1.Panel2.Controls.Add(frmhomeACH2)

1995:       frmhomeACH2.Show()
2000:       frmhomeACH2.FillExplorerBar()
2005:       frmhomeACH2.Dock = DockStyle.Fill
2010:       wkspc = Screen.PrimaryScreen.Bounds
            ' Only a primary screen exactly 600 pixels high sets the splitter to 160; every other
            ' height keeps the distance already set. The monitor the window actually sits on is
            ' not checked.
            If wkspc.Height = 600 Then
2015:           Me.SplitContainer1.SplitterDistance = 160
2020:       Else

2025:       End If


2030:       If bolisaccountloaded = False Then
2035:           mnuFileACHSetup.Enabled = False
2040:           OptionsToolStripMenuItem.Enabled = False
2045:           MaintenanceToolStripMenuItem.Enabled = False
2050:           PeriodsToolStripMenuItem.Enabled = False
2055:           SecurityToolStripMenuItem.Enabled = False
2060:           ReturnsToolStripMenuItem.Enabled = False
2065:           QuickBooksToolStripMenuItem.Enabled = False
2070:           mnuEmail.Enabled = False
2075:           CreditCardSetupToolStripMenuItem.Enabled = False
2080:           BAIFileConversionToolStripMenuItem.Enabled = False
2085:           ACHFileConversionToolStripMenuItem.Enabled = False
2090:           ACHMergeToolStripMenuItem1.Enabled = False
2095:           EDIFileConversionToolStripMenuItem.Enabled = False
2100:           ArchiveRestoreToolStripMenuItem.Enabled = False
2105:           UpdatesToolStripMenuItem.Enabled = False
2110:           MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
2115:           EnterLicenseCodesToolStripMenuItem.Enabled = False
2120:           EditToolStripMenuItem.Enabled = False
2125:           ImportToolStripMenuItem.Enabled = False
2130:           MatchingToolStripMenuItem.Visible = False
2135:           Me.MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
2140:           Me.MenuStrip1.Items("SitesToolStripMenuItem").Visible = False
2145:           TransmitToolStripMenuItem.Enabled = False
2150:           ReportsToolStripMenuItem.Enabled = False
2155:           ControlPanelToolStripMenuItem.Enabled = False
2160:           ACHMergeToolStripMenuItem.Enabled = False

                'Hide left column
2165:           Me.frmhomeACH2.ACHEXPLORERBAR.Visible = False
2170:           Me.frmhomeACH2.SplitContainer1.BackColor = Color.White
2175:           Me.frmhomeACH2.SplitContainer1.SplitterWidth = 1
2180:           Exit Sub
2185:       End If
2190:       Me.frmhomeACH2.ACHEXPLORERBAR.Visible = True
2195:       Me.frmhomeACH2.SplitContainer1.BackColor = Color.FromArgb(191, 219, 255)
2200:       Me.frmhomeACH2.SplitContainer1.SplitterWidth = 4


2205:       mnuFileACHSetup.Enabled = True
2210:       OptionsToolStripMenuItem.Enabled = True
2215:       MaintenanceToolStripMenuItem.Enabled = True
2220:       PeriodsToolStripMenuItem.Enabled = True
2225:       If bolShowSecurityMenuSelection = True Then
2230:           SecurityToolStripMenuItem.Visible = True

2235:           SecurityToolStripMenuItem.Enabled = True
2240:       Else
2245:           SecurityToolStripMenuItem.Visible = False

2250:       End If

2255:       BAIFileConversionToolStripMenuItem.Enabled = True
2260:       ACHFileConversionToolStripMenuItem.Enabled = True
2265:       ACHMergeToolStripMenuItem1.Enabled = True
2270:       EDIFileConversionToolStripMenuItem.Enabled = True
2275:       ArchiveRestoreToolStripMenuItem.Enabled = True
2280:       UpdatesToolStripMenuItem.Enabled = True
2285:       MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
2290:       EnterLicenseCodesToolStripMenuItem.Enabled = True
2295:       EditToolStripMenuItem.Enabled = True
2300:       ImportToolStripMenuItem.Enabled = True
2305:       MatchingToolStripMenuItem.Visible = False
2310:       Me.MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
2315:       Me.MenuStrip1.Items("SitesToolStripMenuItem").Visible = False

2320:       TransmitToolStripMenuItem.Enabled = True
2325:       ReportsToolStripMenuItem.Enabled = True
2330:       ControlPanelToolStripMenuItem.Enabled = True
2335:       frmrpts.ReversalsToolStripMenuItem.Visible = True
2340:       ACHMergeToolStripMenuItem.Enabled = True
2345:       HelpToolStripMenuItem.Enabled = True
2350:       ReturnsToolStripMenuItem.Enabled = True
2355:       QuickBooksToolStripMenuItem.Enabled = True
2360:       mnuEmail.Enabled = True
2365:       EncryptionToolStripMenuItem.Visible = True


2375:       Me.MenuStrip1.Items("MatchingToolStripMenuItem").Visible = False
2380:       Me.MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
2385:       Me.MenuStrip1.Items("SitesToolStripMenuItem").Visible = False

2390:       CreditCardSetupToolStripMenuItem.Visible = False
2395:       mnuImportBank.Visible = False
2400:       mnuImportGLData.Visible = False

2405:       UnmatchRecordsToolStripMenuItem.Visible = False
2410:       frmrpts.UnmatchRecordToolStripMenuItem.Visible = False
2415:       frmrpts.UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False

2420:       ABANumbersToolStripMenuItem.Visible = True
2425:       mnuFileACHSetup.Visible = True
2430:       TransactionsToolStripMenuItem.Visible = True
2435:       mnuImportOriginationAccounts.Visible = True

2440:       QuickBooksToolStripMenuItem.Visible = True
2445:       If bolisregistered = True Then     'Only do the next stuff if registered
2450:           Select Case strregplatform
                    ' On platforms 1 and 5 the SQL migration item is disabled; on any other
                    ' registered platform it is enabled. Unregistered installs always enable it,
                    ' and an intDatabase of 2 disables it again further down, whatever the
                    ' platform.
                    Case 1, 5
2455:                   MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
2460:               Case Else
2465:                   MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
2470:           End Select
2475:           If intACHlicense > 1 Then
2480:               mnuEmail.Visible = True
2485:               ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = True
2490:               ControlPanelToolStripMenuItem.Visible = True
2495:               EditUntransmittedRecordsToolStripMenuItem.Visible = True
2500:               TransfersToolStripMenuItem.Visible = True
2505:               EDIFileConversionToolStripMenuItem.Visible = True
2510:               ACHFileConversionToolStripMenuItem.Visible = True
2515:               ACHMergeToolStripMenuItem1.Visible = True

2520:               AddAnInternationalTransactionToolStripMenuItem.Visible = True

2525:               ControlPanelToolStripMenuItem.Visible = True
2530:               BasicControlPanelToolStripMenuItem.Visible = True

2535:               AdvancedSoftwareIntegrationKitToolStripMenuItem.Visible = True
2540:               Try

2545:                   If rsttblPersistent2.Fields("fldPers2bool23").Value Is DBNull.Value Then
2550:                       GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
2555:                   Else
2560:                       If rsttblPersistent2.Fields("fldPers2bool23").Value = False Then
2565:                           GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
2570:                       Else
2575:                           GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = True
2580:                       End If
2585:                   End If

2590:               Catch ex As Exception
2595:                   If Err.Number = 3265 Then 'field does not exist yet
2600:                       Exit Sub
2605:                   End If
2610:                   MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2615:                   Exit Sub
2620:               End Try


2630:               ReturnsToolStripMenuItem.Visible = True
2635:               QuickBooksToolStripMenuItem.Visible = True
2640:               ImportACHReturnFileToolStripMenuItem.Visible = True

2645:               ACHFilesforMergingACHFilesToolStripMenuItem.Visible = True

2650:           Else
2655:               mnuEmail.Visible = False
2660:               ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = False
2665:               ControlPanelToolStripMenuItem.Visible = False
2670:               EditUntransmittedRecordsToolStripMenuItem.Visible = True
2675:               TransfersToolStripMenuItem.Visible = False
2680:               EDIFileConversionToolStripMenuItem.Visible = False
2685:               ACHFileConversionToolStripMenuItem.Visible = False
2690:               ACHMergeToolStripMenuItem1.Visible = False
2695:               ToolStripSeparator8.Visible = False
2700:               ToolStripSeparator9.Visible = False
2705:               ToolStripSeparator15.Visible = False
2710:               AddAnInternationalTransactionToolStripMenuItem.Visible = False
2715:               AddAnInternationalTransactionToolStripMenuItem.Visible = False
2720:               ReturnsToolStripMenuItem.Visible = False
2725:               ACHFilesforMergingACHFilesToolStripMenuItem.Visible = False
2730:               ImportACHReturnFileToolStripMenuItem.Visible = False
2735:               ACHMergeToolStripMenuItem.Visible = False

2740:           End If
2745:           If intACHlicense > 2 Then
2750:               OriginationAccountsMultipleToolStripMenuItem.Visible = True
2755:               ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
2760:               CustomImportMenuSetupToolStripMenuItem.Visible = True
2765:               ToolStripSeparator10.Visible = True
2770:               ToolStripSeparator8.Visible = True
2775:               ToolStripSeparator9.Visible = True
2780:               ToolStripSeparator7.Visible = True
2785:               EDIFileConversionToolStripMenuItem.Visible = True
2790:               mnuImportOriginationAccounts.Visible = True
2795:           Else
2800:               OriginationAccountsMultipleToolStripMenuItem.Visible = False
2805:               ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
2810:               CustomImportMenuSetupToolStripMenuItem.Visible = False
2815:               ToolStripSeparator9.Visible = False
2820:               ToolStripSeparator15.Visible = False
2825:               mnuImportOriginationAccounts.Visible = False
2830:           End If
2835:           If intACHlicense > 3 Then
2840:               TransactionsCTXEDIToolStripMenuItem.Visible = True
2845:               EDIFileConversionToolStripMenuItem.Visible = True
2850:           Else
2855:               TransactionsCTXEDIToolStripMenuItem.Visible = False
2860:           End If
2865:       Else  'not registered
2870:           Me.MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
2875:           ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = True
2880:           ControlPanelToolStripMenuItem.Visible = True
2885:           OriginationAccountsMultipleToolStripMenuItem.Visible = True
2890:           TransfersToolStripMenuItem.Visible = True
2895:           ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
2900:           mnuEmail.Visible = True
2905:           TransactionsCTXEDIToolStripMenuItem.Visible = True
2910:           EDIFileConversionToolStripMenuItem.Visible = True
2915:           EditUntransmittedRecordsToolStripMenuItem.Visible = True
2920:           ToolStripSeparator7.Visible = True
2925:           ToolStripSeparator8.Visible = True
2930:           ToolStripSeparator9.Visible = True
2935:           ToolStripSeparator12.Visible = True
2940:           AddAnInternationalTransactionToolStripMenuItem.Visible = True
2945:           BasicControlPanelToolStripMenuItem.Visible = True

2950:           AdvancedSoftwareIntegrationKitToolStripMenuItem.Visible = True
2955:           Try
2960:               If rsttblPersistent2.Fields("fldPers2bool23").Value Is DBNull.Value Then
2965:                   GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
2970:               Else
2975:                   If rsttblPersistent2.Fields("fldPers2bool23").Value = False Then
2980:                       GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
2985:                   Else
2990:                       GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = True
2995:                   End If
3000:               End If
3005:           Catch ex As Exception
3010:               If Err.Number = 3265 Then 'field does not exist yet
3015:                   Exit Sub
3020:               End If
3025:               MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
3030:               Exit Sub
3035:           End Try

3045:           ReturnsToolStripMenuItem.Visible = True
3050:           QuickBooksToolStripMenuItem.Visible = True
3055:           ImportACHReturnFileToolStripMenuItem.Visible = True

3060:           ACHFilesforMergingACHFilesToolStripMenuItem.Visible = True

3065:       End If
3070:       EmailToolStripMenuItem.Visible = False

3075:       If bolshowclassicreporting = True Then
3080:           ClassicReportingToolStripMenuItem.Visible = True
3085:       Else
3090:           ClassicReportingToolStripMenuItem.Visible = False
3095:       End If
3100:       CategorizeRecordsToolStripMenuItem.Visible = False
3105:       ProfilesCustomerEmployeesToolStripMenuItem.Visible = True

3110:       TransmitToBankToolStripMenuItem.Enabled = True
3115:       TransmitToBankToolStripMenuItem1.Enabled = True
3120:       TransmitToolStripMenuItem.Visible = True
3125:       CustomersEmpToolStripMenuItem.Visible = True
3130:       UltraExplorerBar1.ShowDefaultContextMenu = False
3135:       UltraExplorerBar1.NavigationPaneExpansionMode = CType(0, Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpansionMode)
3140:       UltraExplorerBar1.CreationFilter = Nothing
3145:       UltraExplorerBar1.Focus()


3150:       UltraExplorerBar1.Groups(0).ItemSettings.HotTracking = Infragistics.Win.DefaultableBoolean.True
3155:       UltraExplorerBar1.Groups(0).ItemSettings.HotTrackStyle = CType(3, Infragistics.Win.UltraWinExplorerBar.ItemHotTrackStyle)
3160:       UltraExplorerBar1.Groups(0).ItemSettings.AppearancesSmall.HotTrackAppearance.BackColor = Color.FromArgb(191, 219, 255)
3165:       UltraExplorerBar1.Groups(0).ItemSettings.AppearancesSmall.HotTrackAppearance.BackColor2 = Color.FromArgb(191, 219, 255)
3170:       UltraExplorerBar1.ItemSettings.AppearancesSmall.ActiveAppearance.BackColor = Color.FromArgb(191, 219, 255)
3175:       UltraExplorerBar1.GroupSettings.AppearancesLarge.ActiveHeaderAppearance.BackColor = Color.FromArgb(191, 219, 255)
3180:       UltraExplorerBar1.GroupSettings.AppearancesLarge.NavigationPaneHeaderAppearance.BackColor = Color.FromArgb(191, 219, 255)

3185:       frmhomeACH2.cmdACHImport.Left = intleftachimport
3190:       frmhomeACH2.cmdACHSetup.Left = intleftachsetup
3195:       frmhomeACH2.cmdACHCREATEFILE.Left = intleftachcreate
3200:       frmhomeACH2.cmdACHADD.Left = intleftachadd
3205:       frmhomeACH2.UltraLabel2.Text = straccountnamelabel
3210:       frmhomeACH2.UltraLabel2.Left = intleftachimport

3215:       wkspc = Screen.PrimaryScreen.Bounds
            ' The button positions come from the intleft values, and the account label shares the
            ' import button's left edge. Only a primary screen exactly 768 pixels high moves
            ' cmdACHSetup to top 470.
            If wkspc.Height = 768 Then
3220:           frmhomeACH2.cmdACHSetup.Top = 470
3225:       Else

            End If

3230:       BackupRestoreToolStripMenuItem.Enabled = True
3235:       DeleteAccountToolStripMenuItem.Enabled = True
3240:       CopySettingsDataFromAnotherAccountToolStripMenuItem.Enabled = True
3245:       Select Case intDatabase
                ' Values 1 and 2 both show the backup and restore items. Value 2 also disables SQL
                ' migration, renames the restore item and hides the fix-database item. Any other
                ' intDatabase value leaves these items as they were.
                Case 1
3250:               BackupRestoreToolStripMenuItem.Visible = True
3255:               RestoreToolStripMenuItem.Visible = True
3260:           Case 2
3265:               BackupRestoreToolStripMenuItem.Visible = True
3270:               RestoreToolStripMenuItem.Visible = True
3275:               MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
3280:               RestoreToolStripMenuItem.Text = "Restore Database"
3285:               FixDatabasetryFirstToolStripMenuItem.Visible = False
3290:       End Select
3295:       ConsolidateToolStripMenuItem.Visible = False

3300:       UnimportableNotificationToolStripMenuItem.Visible = False

3305:       If bolShowBAI2Excel = False Then
3310:           BAIFileConversionToolStripMenuItem.Visible = False
3315:       Else
3320:           BAIFileConversionToolStripMenuItem.Visible = True
3325:       End If

3330:       TransfersToolStripMenuItem.Visible = False
3335:       ToolStripSeparator8.Visible = False
3340:       frmrpts.btnUndo.Visible = False
3345:       If bolShowRibbonBar = True Then

3350:           BuildACHRibbonBar()
3355:       Else
3360:           UltraToolbarsManager1.Ribbon.Visible = False
3365:       End If

3370:       If bolShowRegularMenu = True Then
3375:           MenuStrip1.Visible = True
3380:           SplitContainer2.Panel1Collapsed = False
3385:       Else
3390:           MenuStrip1.Visible = False
3395:           SplitContainer2.Panel1Collapsed = True
3400:       End If

3405:       If bolShowLeftsideShortcut = True Then
3410:           If UltraExplorerBar1.Visible Then
3415:           Else
3420:               UltraExplorerBar1.Visible = True
3425:               SplitContainer1.Panel1Collapsed = False
3435:               Me.frmhomeACH2.SplitContainer1.SplitterDistance = intSecondSplitter
3440:           End If
3445:       Else
3450:           If UltraExplorerBar1.Visible = False Then
3455:               frmhomeACH2.SplitContainer1.SplitterDistance = 200 + intSecondSplitter
3460:           Else
3465:               intSecondSplitter = Me.frmhomeACH2.SplitContainer1.SplitterDistance
3470:               intMainSplitter = SplitContainer1.SplitterDistance

3475:               UltraExplorerBar1.Visible = False
3480:               SplitContainer1.Panel1Collapsed = True
                    '  The following line prevents jump in the bar when adding.
3485:               Me.frmhomeACH2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter

3490:           End If
3495:       End If

3500:       Try

3505:           If rsttblPersistent2.Fields("fldPers2bool24").Value Is DBNull.Value Then
3510:               EDIFileConversionToolStripMenuItem.Visible = False
3515:           Else
3520:               If rsttblPersistent2.Fields("fldPers2bool24").Value = True Then
3525:                   If intACHlicense >= 3 Or bolregistered = False Then
3530:                       EDIFileConversionToolStripMenuItem.Visible = True
3535:                   End If
3540:               Else
3545:                   EDIFileConversionToolStripMenuItem.Visible = False
3550:               End If
3555:           End If

3560:       Catch ex As Exception
3565:           If Err.Number = 3265 Then 'field does not exist yet
3570:               Exit Sub
3575:           End If
3580:           MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
3585:           Exit Sub
3590:       End Try
3600:       mnuABANumbersToolStripMenuItem.Visible = True
3605:       PeriodsToolStripMenuItem.Visible = False
3610:       mnuCreateRecurringTransactionsToolStripMenuItem.Visible = True

3615:       mnuCreatePrenotesToolStripMenuItem.Visible = True
3620:       mnuCreateReversalsToolStripMenuItem.Visible = True
3625:       sepEditCreate.Visible = True
3630:       mnuEditQuickPay.Visible = True

3635:       If bolisregistered = True Then     'Only do the next stuff if registered
3640:           Select Case strregplatform
                    ' The platform rule matches the SQL migration item: 1 and 5 disable the
                    ' terminal migration item, while other platforms and unregistered installs
                    ' enable it. bolisCitrix then disables
                    ' MigrateToRemoteDesktopServicesCitrixToolStripMenuItem, which is a different
                    ' member.
                    Case 1, 5
3645:                   MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = False
3650:               Case Else
3655:                   MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
3660:           End Select
            Else
3665:           MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
3670:       End If
3675:       If bolisCitrix = True Then
3680:           MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Enabled = False
3685:       End If

3690:       frmrpts.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Visible = True
3695:       frmrpts.mnuChangeDates.Visible = True


3700:   Catch ex As Exception
3705:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHEASYSteps " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
3710:   End Try
    End Sub

End Class
