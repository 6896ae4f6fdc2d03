' Handles every click on the ribbon and quick access toolbar of the main user control, using the
' clicked tool's Key string to decide what happens. A first Select keeps a history of tool keys:
' the current key plus four back slots and four forward slots. It lets the two quick access arrows
' swap the clicked key for a remembered one. It also shows a toast hint when the same delete,
' reversal, unmatch or resend tool is clicked twice in a row. A second Select then acts on the
' resulting key in one of four ways: it opens a modal form, raises frmMainEvent2 with a command
' string, calls an existing menu click handler with the same sender and args, or sets
' strrptnamefrmmainNET and calls SHOWRPTS. View toggles write their choice to
' rsttblSystemPersistent when that recordset is open, and any exception ends in one message box
' naming this procedure.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.IO

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Both Select blocks read strTool. After a Back or Forward arrow click, the second block
    ''' therefore runs the recalled key rather than the arrow key. A key that no case names is still
    ''' pushed onto the history but otherwise does nothing.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick1(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        ' Starts as the clicked Key, but the Back and Forward cases overwrite it with a key taken
        ' from the history.
        Dim strTool As String

        Try
            ' Dispatch uses the Key, not the caption. Several keys map to the same action, so
            ' copies of one tool on different tabs or menus behave alike.
            strTool = e.Tool.Key

            ' strBack00 holds the current key and strBack01 to strBack04 the older ones, while
            ' strForward01 to strForward04 hold keys that were stepped back over. Example: after
            ' clicks A, B, C the back slots read C, B, A. A Back click then moves C into
            ' strForward01, makes B current and the tool to run, and leaves A in strBack01.
            Select Case strTool
                Case "LeftQAT"

                    ' There is nothing to go back to when the previous slot is empty, so the click
                    ' is ignored and the history stays unchanged.
                    If Len(strBack01.ToString) < 1 Then Exit Sub
                    ' The forward slots shift down by one so the current key lands in
                    ' strForward01; the entry in strForward04 is dropped.
                    strForward04 = strForward03
                    strForward03 = strForward02
                    strForward02 = strForward01
                    strForward01 = strBack00
                    ' strTool becomes the previous key, so the second Select re-runs that tool's
                    ' action. The repeat-click hints below are skipped because they live only in
                    ' Case Else.
                    strTool = strBack01
                    strBack00 = strBack01
                    strBack01 = strBack02
                    strBack02 = strBack03
                    strBack03 = strBack04
                    ' The last back slot empties because every back entry moved up one place.
                    strBack04 = ""
                Case "RightQAT"
                    ' Forward works only after at least one Back step has filled strForward01;
                    ' otherwise the click is ignored.
                    If Len(strForward01.ToString) < 1 Then Exit Sub
                    ' Mirror of the Back case. The back slots shift toward older positions and
                    ' lose strBack04, and the first forward key becomes both the current key and
                    ' the tool to run.
                    strBack04 = strBack03
                    strBack03 = strBack02
                    strBack02 = strBack01
                    strBack01 = strBack00
                    strTool = strForward01
                    strBack00 = strForward01
                    strForward01 = strForward02
                    strForward02 = strForward03
                    strForward03 = strForward04
                    strForward04 = ""
                ' Any other tool click is pushed onto the history as the new current key, and
                ' strBack04 falls off the end. The forward slots are left as they are.
                Case Else
                    strBack04 = strBack03
                    strBack03 = strBack02
                    strBack02 = strBack01
                    strBack01 = strBack00
                    strBack00 = strTool
                    ' VB And binds tighter than Or, so this reads as both of the last two keys
                    ' being TransRecordsDelete, or both being TransRecordsDeleteQB. A second click
                    ' in a row on the same tool brings up a toast with a 6000 millisecond timeout
                    ' that points to the real delete button. The tool's own action below still
                    ' runs on every click.
                    If strBack00 = "TransRecordsDelete" And strBack01 = "TransRecordsDelete" _
                        Or strBack00 = "TransRecordsDeleteQB" And strBack01 = "TransRecordsDeleteQB" Then
                        DevComponents.DotNetBar.ToastNotification.Show(Me, "Select records, then click the red X on the toolbar.", My.Resources.Delete, 6000, CType(1, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.TopCenter)
                    End If
                    ' Same repeat-click test for reversals, with a plain toast that has no image.
                    If strBack00 = "SelectReversal" And strBack01 = "SelectReversal" _
                        Or strBack00 = "SelectReversalQB" And strBack01 = "SelectReversalQB" Then
                        DevComponents.DotNetBar.ToastNotification.Show(Me, "Select records, then click the word 'Reversals' on the reports menu bar below.", Nothing, 6000, CType(1, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.TopCenter)
                    End If
                    ' DeleteEntireImport has no QB variant here, so only one pair is tested.
                    If strBack00 = "DeleteEntireImport" And strBack01 = "DeleteEntireImport" Then
                        DevComponents.DotNetBar.ToastNotification.Show(Me, "Select the import, then click the red X on the toolbar.", My.Resources.Delete, 6000, CType(1, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.TopCenter)
                    End If
                    ' The Trans variants of the delete-import tool get the same hint as
                    ' DeleteEntireImport, using the Delete resource image.
                    If strBack00 = "TransDeleteEntireImport" And strBack01 = "TransDeleteEntireImport" _
                        Or strBack00 = "TransDeleteEntireImportQB" And strBack01 = "TransDeleteEntireImportQB" Then
                        DevComponents.DotNetBar.ToastNotification.Show(Me, "Select the import, then click the red X on the toolbar.", My.Resources.Delete, 6000, CType(1, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.TopCenter)
                    End If
                    ' The unmatch and resend hints use the same repeat-click test without QB
                    ' variants. The resend toast uses the Undo resource image; the unmatch toast
                    ' has no image.
                    If strBack00 = "UnmatchRecords" And strBack01 = "UnmatchRecords" Then
                        DevComponents.DotNetBar.ToastNotification.Show(Me, "Select records, then click the unmatch icon on the toolbar below.", Nothing, 6000, CType(1, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.TopCenter)
                    End If
                    If strBack00 = "TransmarkToResend" And strBack01 = "TransmarkToResend" Then
                        DevComponents.DotNetBar.ToastNotification.Show(Me, "Select records, then click the resend icon on the toolbar below.", My.Resources.Undo, 6000, CType(1, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.TopCenter)
                    End If

            End Select
            ' Acts on strTool. Most cases raise frmMainEvent2 with 0, a command string and an
            ' argument that is empty unless an account name is passed. Others forward sender and e
            ' to an existing menu click handler, so ribbon tools and classic menu items share one
            ' code path. RaiseEvent runs its handlers before the next line executes.
            Select Case strTool

                ' MigrateSQLSMO and MigrateToSQLNEW both open frmSQLConfigurationNET2 modally.
                Case "MigrateSQLSMO"
                    frmSQLConfigurationNET2.ShowDialog()
                Case "SSH"
                    frmSSH2a.ShowDialog()
                Case "SFTP"
                    RaiseEvent frmMainEvent2(0, "MNU_SFTP", "")
                    Call ShowHOME()
                ' Each import command here is followed by ShowHOME, so once the event's handlers
                ' return, the main panel shows the home view.
                Case "ImportBAIBRBank"
                    RaiseEvent frmMainEvent2(0, "ImportBAIBRBank", "")
                    Call ShowHOME()
                Case "ImportBAIBRGL"
                    RaiseEvent frmMainEvent2(0, "ImportBAIBRGL", "")
                    Call ShowHOME()
                Case "ImportBAIGL"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTBAIFILEFROMBPP", "")
                    Call ShowHOME()
                Case "ImportACHBRBank"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILBRBANK", "")
                    Call ShowHOME()
                Case "ImportACHGL"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILGL", "")
                    Call ShowHOME()
                ' Main and Default variants of an import share one command string, so either
                ' ribbon copy starts the same import.
                Case "ImportMainGL", "ImportDefaultGL"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTGLDATA", "")
                    Call ShowHOME()
                Case "ImportMain", "ImportDefault"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONS", "")
                    Call ShowHOME()
                Case "ImportACH"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")
                    Call ShowHOME()
                Case "ImportBAI"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTBAIFILE", "")
                    Call ShowHOME()
                Case "Sites"
                    frmSites2.ShowDialog()
                Case "Rules"
                    frmcategorizerecordsvb5.ShowDialog()
                Case "DeleteLastImportDropDown", "DeleteLastImport"
                    MsgBox("Delete Last Import")
                Case "ImportMerchantNumbers"
                    RaiseEvent frmMainEvent2(0, "ImportMerchantNumbers", "")
                Case "CategoryTypes"
                    frmCategoryTypes5.ShowDialog()
                Case "SiteLookupTable"
                    RaiseEvent frmMainEvent2(0, "MNUSITESSITESETUP", "")
                Case "GlobalAutomation"
                    RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONGLOBAL", "")
                ' Resend starts from the general report. The report name is set to empty, the two
                ' combo boxes are preset to all records over the last three months, and the Run
                ' handler is called directly with this click's sender and args so the grid fills
                ' without a further click.
                Case "TransmarkToResend"
                    strrptnamefrmmainNET = ""
                    SHOWRPTS()
                    frmrpts.Combo1.Text = "All Records"
                    frmrpts.Combo2.Text = "Last 3 Months"
                    frmrpts.cmdRun_Click(sender, e)
                Case "HomeReports"
                    ' The ribbon switches to reportsTab before the report form opens with an empty
                    ' report name.
                    UltraToolbarsManager1.Ribbon.SelectedTab = reportsTab
                    strrptnamefrmmainNET = ""
                    SHOWRPTS()
                Case "BuyNow"
                    ' The three buy buttons open store pages in the default browser and differ
                    ' only in their category query value.
                    System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=1")
                Case "BuyNowBR"
                    System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=3")
                Case "BuyNowBPP"
                    System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=2")
                Case "Site_Maint"
                    RaiseEvent frmMainEvent2(0, "MNUSITESSITESETUP", "")

                Case "MatchingWindowATM"
                    RaiseEvent frmMainEvent2(0, "MNUMATCHINGSYSTEMMATCHING", "")
                Case "MatchingWindowOnly"
                    ' A form can be placed inside another control only when TopLevel is False, so
                    ' both forms are switched before the add. Panel2 is cleared first so the
                    ' matching window replaces whatever was docked there.
                    frmhomenet2.TopLevel = False
                    frmManualMatchingNET2.TopLevel = False
                    SplitContainer1.Panel2.Controls.Clear()
                    SplitContainer1.Panel2.Controls.Add(frmManualMatchingNET2)
                    frmManualMatchingNET2.Show()
                    ' Dock is set after Show. The layouts, grids and totals are then reset so the
                    ' window opens with current data rather than what it held when last shown.
                    frmManualMatchingNET2.Dock = DockStyle.Fill
                    frmManualMatchingNET2.ClearLayouts()
                    frmManualMatchingNET2.RefreshGrids()
                    frmManualMatchingNET2.ResetTotals()

                ' UnmatchRecords and UnmatchedRecords differ by one letter but open different
                ' reports: UNMATCHRECS and BRUNMATCHED.
                Case "UnmatchRecords"
                    strrptnamefrmmainNET = "UNMATCHRECS"
                    SHOWRPTS()
                Case "OptionsTest"
                    frmOptionNET33.ShowDialog()
                Case "TileTest"
                Case "splitAddRecordsIAT"
                    RaiseEvent frmMainEvent2(0, "MNUACHADDINTERNATIONAL", "")
                Case "MatchingRules"
                    ShowBankRecOptions()
                Case "Import CSV or Excel No ProfilesGL", "ImportMainGL", "ImportDefaultGL"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTGLDATA", "")
                Case "RecReport"
                    RaiseEvent frmMainEvent2(0, "MNURECONCILIATIONREPORT", "")
                Case "UnmatchedRecords"
                    strrptnamefrmmainNET = "BRUNMATCHED"
                    SHOWRPTS()
                Case "MatchingWindow", "MatchingWindowALL"
                    ShowBankRecManualMatching()
                Case "ImportBank", "ImportMainBRBank", "ImportDefaultBRBank"
                    RaiseEvent frmMainEvent2(0, "BRIMPORTBANK", "")
                Case "UpdateBankExpressCodes"
                    RaiseEvent frmMainEvent2(0, "MNUFILEUPDATESBANKCODES", "")
                ' Set the report name first, because SHOWRPTS takes no arguments and is called
                ' with whatever strrptnamefrmmainNET holds.
                Case "PPMultOrigAcctsQB"
                    strrptnamefrmmainNET = "MULTORIGACCTS"
                    SHOWRPTS()
                Case "EnterBankExpressCode"
                    RaiseEvent frmMainEvent2(0, "BPPSETUP", "")
                Case "PPFileConsoliation"
                    RaiseEvent frmMainEvent2(0, "TRANSMITCONSOLIDATE", "")
                Case "BAIUtilities"
                    RaiseEvent frmMainEvent2(0, "MNUFILEBAIFILECONVERSION", "")
                Case "AppClone"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTSETTINGSPLUS", "")
                ' AppBackup and AppRestore call the same handlers as the Backup and Restore keys
                ' further down.
                Case "AppBackup"
                    BackupRestoreToolStripMenuItem_Click(sender, e)
                Case "AppRestore"
                    RestoreDatabaseToolStripMenuItem_Click(sender, e)
                Case "AppFix"
                    RaiseEvent frmMainEvent2(0, "COMPRESSFIXBRD", "")
                Case "AppOptions"
                    frmOptionsNet30.ShowDialog()
                Case "DeleteSampleAccount"
                    ' MsgBox returns 1 for OK under vbOKCancel, so the delete event is raised only
                    ' when OK is clicked; Cancel leaves the Sample database as it is.
                    msgReturn = MsgBox("This will permanently delete the Sample database." & vbNewLine & vbNewLine _
                     & "Click OK to continue, Cancel to stop the process", vbOKCancel, "Delete Sample database")
                    If msgReturn = 1 Then
                        RaiseEvent frmMainEvent2(0, "DELETESAMPLEACCOUNT", "")
                    End If
                Case "Reset2Desktop"
                    RaiseEvent frmMainEvent2(0, "RESETSQLTODESKTOP", "")
                Case "EnterLicenseCodesWelcome"
                    Dim msgResults As DialogResult
                    ' Entering licenses needs an open account, so the user must first agree to a
                    ' switch into the Sample account. Cancel leaves the sub before any switch.
                    msgResults = MessageBox.Show("The system needs to enter into an account in order for you to enter your licenses.  Can we enter into the Sample account?" _
                                   & vbNewLine _
                                   & vbNewLine _
                                   & "Click OK to continue, or Cancel to Cancel.", _
                                   "Entering into the Sample Account to enter license codes", MessageBoxButtons.OKCancel)
                    If msgResults = Windows.Forms.DialogResult.OK Then
                    Else
                        Exit Sub
                    End If
                    ' The account switch is raised before the license command so the license
                    ' screen opens inside the Sample account.
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "SAMPLE")
                    RaiseEvent frmMainEvent2(0, "MNUFILEENTERLICENSECODES", "")
                Case "Website2"
                    System.Diagnostics.Process.Start("http://www.vendor.example")
                Case "Website"
                    System.Diagnostics.Process.Start("http://www.vendor.example/support2-Install-Center.html")
                Case "VideosFAQs"
                    System.Diagnostics.Process.Start("http://www.vendor.example/support2-Research.html")
                Case "EmailQuestion"
                    System.Diagnostics.Process.Start("http://www.vendor.example/contact-support.aspx")
                ' The SWITCHACCOUNTS events carry the account name as their third argument; these
                ' three buttons always pass the Sample account.
                Case "ACH"      'launch ACH sample account
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "SAMPLE")
                Case "BPP"      'launch BPP sample account
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "SAMPLE")
                Case "BankRec"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBR", "SAMPLE")
                ' Switches into the Sample account and then opens the same ABALISTING report as
                ' ABANumbersByNumber.
                Case "ABAListing"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
                    strrptnamefrmmainNET = "ABALISTING"
                    SHOWRPTS()
                Case "ACH2ExcelMain"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
                    ' UGAlertgeneric holds the alert's position, caption and text, and UGAlert
                    ' holds the shared display settings. Everything is set before Show, so the
                    ' notice closes itself after 5000 milliseconds with a zero-sized image. Only
                    ' after the alert is shown does the ACH-2-Excel handler run.
                    UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.MiddleRight
                    UGAlertgeneric.Caption = "ACH-2-Excel"
                    UGAlertgeneric.Text = "To access this screen, click File > ACH-2-Excel"
                    UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.True
                    UGAlert.AutoCloseDelay = 5000
                    UGAlert.ImageSize = New Size(0, 0)

                    UGAlert.Show(UGAlertgeneric)
                    ACHFileConversionToolStripMenuItem_Click(sender, e)
                ' Same alert pattern as ACH2ExcelMain, with the merge caption and the merge
                ' handler.
                Case "ACHMergeMain"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
                    UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.MiddleRight
                    UGAlertgeneric.Caption = "ACH-Merge"
                    UGAlertgeneric.Text = "To access this screen, click File > ACH-Merge"
                    UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.True
                    UGAlert.AutoCloseDelay = 5000
                    UGAlert.ImageSize = New Size(0, 0)
                    UGAlert.Show(UGAlertgeneric)
                    ACHMergeToolStripMenuItem1_Click(sender, e)
                ' BAIMain switches into the Sample account on the BPP side rather than ACH, and
                ' shows no alert.
                Case "BAIMain"
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "Sample")
                    BAIFileConversionToolStripMenuItem_Click(sender, e)
                Case "RecentAccounts"
                    Dim strText As String
                    ' For the recent accounts list tool, e.ListToolItem is the entry that was
                    ' clicked, and its text is passed as the account to switch to.
                    strText = e.ListToolItem.Text
                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", strText)
                Case "RibbonMinMax"
                    ' Flips the ribbon between minimized and full size; this choice is not written
                    ' to any recordset.
                    If UltraToolbarsManager1.Ribbon.IsMinimized = True Then
                        UltraToolbarsManager1.Ribbon.IsMinimized = False
                    Else
                        UltraToolbarsManager1.Ribbon.IsMinimized = True
                    End If
                Case "QuickAccessNavigation"
                    'Allow navigation to be used.
                    If bolSuppressQAT = True Then
                        ' fldSysPersLong04 stores 2 when quick access navigation is allowed and 1
                        ' when it is suppressed. When the recordset is closed, only the in-memory
                        ' flag changes and nothing is written.
                        bolSuppressQAT = False
                        If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rsttblSystemPersistent.Fields("fldSysPersLong04").Value = 2
                            rsttblSystemPersistent.Update()
                        End If
                        'disable navigation
                    Else
                        bolSuppressQAT = True
                        If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rsttblSystemPersistent.Fields("fldSysPersLong04").Value = 1
                            rsttblSystemPersistent.Update()
                        End If
                    End If
                    ' bolShowViewTabonRestart is raised only around this updatemenus call and
                    ' lowered right after, so any other caller of updatemenus sees it as False.
                    bolShowViewTabonRestart = True
                    Call updatemenus()
                    bolShowViewTabonRestart = False
                Case "DisplayMainMenu"
                    ' Same toggle pattern as quick access navigation, persisted in
                    ' fldSysPersLong02: 2 means the regular menu is hidden and 1 means it is
                    ' shown.
                    If bolShowRegularMenu = True Then
                        bolShowRegularMenu = False
                        If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 2
                            rsttblSystemPersistent.Update()
                        End If
                    Else
                        bolShowRegularMenu = True
                        If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 1
                            rsttblSystemPersistent.Update()
                        End If
                    End If
                    bolShowViewTabonRestart = True
                    Call updatemenus()
                    bolShowViewTabonRestart = False
                Case "HideRibonBar"
                    ' Hiding the ribbon also forces the regular menu on and the left shortcut bar
                    ' off. The three fields receive 2, 1 and 1 in a single Update, and the message
                    ' asks for a restart so the remaining changes take effect.
                    bolShowRibbonBar = False
                    bolShowRegularMenu = True
                    bolShowLeftsideShortcut = False
                    If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                        rsttblSystemPersistent.Fields("fldSysPersLong01").Value = 2
                        rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 1
                        rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 1
                        rsttblSystemPersistent.Update()
                    End If
                    bolShowViewTabonRestart = True
                    Call updatemenus()
                    bolShowViewTabonRestart = False
                    MsgBox("The Ribbon Bar has been suppressed." & vbNewLine & vbNewLine & "Exit and restart to initialize all changes.", vbOKOnly, "Exit and restart")
                Case "LeftShortcutBar"
                    ' The current visibility of UltraExplorerBar1 decides the direction. When
                    ' hiding, the splitter distances are saved first, for the home form of the
                    ' active mode: 1 picks frmhomebr2, and 2 picks frmhomeACH2 or frmhomebpp2
                    ' according to bolTransmittingwithACHorPosPay. Any other value leaves every
                    ' splitter untouched.
                    If UltraExplorerBar1.Visible = True Then
                        bolShowLeftsideShortcut = False
                        Select Case intSystemBRBAFSetting
                            Case 1
                                intSecondSplitter = frmhomebr2.SplitContainer1.SplitterDistance
                                intMainSplitter = SplitContainer1.SplitterDistance
                            Case 2
                                If bolTransmittingwithACHorPosPay = True Then
                                    intSecondSplitter = frmhomeACH2.SplitContainer1.SplitterDistance
                                    intMainSplitter = SplitContainer1.SplitterDistance
                                Else
                                    intSecondSplitter = frmhomebpp2.SplitContainer1.SplitterDistance
                                    intMainSplitter = SplitContainer1.SplitterDistance
                                End If
                        End Select
                        UltraExplorerBar1.Visible = False
                        ' Collapsing Panel1 hands its width to the home form, so the inner
                        ' splitter is moved by the old outer distance to keep its divider near the
                        ' same screen position. Example: an outer distance of 200 and an inner
                        ' distance of 300 put the inner splitter at 500.
                        SplitContainer1.Panel1Collapsed = True
                        bolShowViewTabonRestart = True
                        ' The EASYSTEPS routine for the mode runs while bolShowViewTabonRestart is
                        ' True, and before the new inner distance is assigned.
                        Select Case intSystemBRBAFSetting 'resize the split container so you have more area to look at.
                            Case 1
                                BREASYSTEPS()
                                frmhomebr2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
                            Case 2
                                If bolTransmittingwithACHorPosPay = True Then
                                    ACHEASYSteps()
                                    frmhomeACH2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
                                Else
                                    BPPEASYSTEPS()
                                    frmhomebpp2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
                                End If
                        End Select
                        bolShowViewTabonRestart = False
                        ' fldSysPersLong03 stores 2 when the shortcut bar is hidden and 1 when it
                        ' is shown, matching the value HideRibonBar writes.
                        If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 2
                            rsttblSystemPersistent.Update()
                        End If
                    Else
                        ' Showing the bar restores the inner distance saved when it was last
                        ' hidden. The outer distance is not reassigned here.
                        bolShowLeftsideShortcut = True
                        UltraExplorerBar1.Visible = True
                        SplitContainer1.Panel1Collapsed = False
                        Select Case intSystemBRBAFSetting
                            Case 1
                                frmhomebr2.SplitContainer1.SplitterDistance = intSecondSplitter
                            Case 2
                                If bolTransmittingwithACHorPosPay = True Then
                                    frmhomeACH2.SplitContainer1.SplitterDistance = intSecondSplitter
                                Else
                                    frmhomebpp2.SplitContainer1.SplitterDistance = intSecondSplitter
                                End If
                        End Select
                        If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 1
                            rsttblSystemPersistent.Update()
                        End If
                    End If
                Case "QBOptions"
                    Cursor.Current = Cursors.WaitCursor
                    RaiseEvent frmMainEvent2(0, "QBOptions", "")
                Case "QBMultAccounts"
                    Cursor.Current = Cursors.WaitCursor
                    RaiseEvent frmMainEvent2(0, "QBMultAccounts", "")
                Case "TaskHeader"
                    RaiseEvent frmMainEvent2(0, "RIBBONTASKHEADER", "")
                Case "TaskOffset"
                    RaiseEvent frmMainEvent2(0, "RIBBONTASKOFFSET", "")
                Case "TaskLocation"
                    ' The transmit form's button handler is called directly with this click's
                    ' arguments so the output file location can be changed from the ribbon.
                    frmtransmitNET2.cmdChangeFileLocation_Click(sender, e)
                Case "SelectReversal", "SelectReversalQB"
                    mnuCreateReversalsToolStripMenuItem_Click(sender, e)
                Case "TransRecordsDelete", "TransRecordsDeleteQB"
                    'Based on going back to 2.8.10, now there is no screen redirect, so add in code to pre-jump.
                    If intDatabase = 1 Then
                        strrptnamefrmmainNET = ""
                        SHOWRPTS()
                        frmrpts.Combo1.Text = "All Records"
                        frmrpts.Combo2.Text = "Last 3 Months"
                        frmrpts.cmdRun_Click(sender, e)
                    Else
                        DeleteRecordsToolStripMenuItem_Click(sender, e)
                    End If

                ' Four keys, one for each place the tool appears, share the delete-import handler.
                Case "TransDeleteEntireImport", "TransDeleteEntireImportQB", "TransDeleteEntireImportMain", "TransDeleteEntireImportDropDown"
                    DeleteAnEntireImportToolStripMenuItem_Click(sender, e)
                Case "QBPreNote"
                    Cursor.Current = Cursors.WaitCursor
                    RaiseEvent frmMainEvent2(0, "QBTabPreNote", "")
                Case "QBSplitCreate"
                    Cursor.Current = Cursors.WaitCursor
                    RaiseEvent frmMainEvent2(0, "QBTabCreateSplit", "")
                Case "QBSplitManage"
                    EditListingToolStripMenuItem_Click(sender, e)
                Case "EmailSetup", "EmailSetupQB"
                    EmailSetupToolStripMenuItem_Click(sender, e)
                Case "EmailSetupOutlook"
                    EmailSetupToolStripMenuItem_Click(sender, e)
                Case "EmailSend", "EmailSendBig"
                    SendToolStripMenuItem1_Click(sender, e)
                Case "EmailSendQB", "EmailSendBigQB"
                    ' The QB send button uses the send handler when
                    ' bolDisplayMenuSMTP_OutlookGlobal is True, and the mark and unmark dialog
                    ' otherwise.
                    If bolDisplayMenuSMTP_OutlookGlobal = True Then
                        SendToolStripMenuItem1_Click(sender, e)
                    Else
                        frmEmailMarkUnmarkNet2.ShowDialog()
                    End If
                Case "EmailOutlook"
                    SendEmails()
                Case "EmailMarkLegacy", "EmailMarkLegacyOutlook"
                    MarkUnmarkToolStripMenuItem1_Click(sender, e)
                Case "EmailMark", "EmailMarkQB"
                    frmEmailMarkUnmarkNet2.ShowDialog()
                Case "EmailSendOutlook"
                    frmEmailMarkUnmarkNet2.ShowDialog()
                Case "EmailSendBigOutlook"
                    ' With ACH recipient e-mail active, the mark and unmark dialog opens;
                    ' otherwise e-mail setup opens instead.
                    If bolEmail_ACH_Recipients_Active = True Then
                        frmEmailMarkUnmarkNet2.ShowDialog()
                    Else
                        EmailSetupToolStripMenuItem_Click(sender, e)
                    End If
                Case "ImportMultOrig"
                    mnuImportOriginationAccounts_Click(sender, e)
                Case "Retransmit"
                    ReTransmitAFileToolStripMenuItem_Click(sender, e)
                ' SIK01 to SIK20 map one to one onto CIMSelection1 to CIMSelection20, with the
                ' leading zero dropped.
                Case "SIK01"
                    RaiseEvent frmMainEvent2(0, "CIMSelection1", "")
                Case "SIK02"
                    RaiseEvent frmMainEvent2(0, "CIMSelection2", "")
                Case "SIK03"
                    RaiseEvent frmMainEvent2(0, "CIMSelection3", "")
                Case "SIK04"
                    RaiseEvent frmMainEvent2(0, "CIMSelection4", "")
                Case "SIK05"
                    RaiseEvent frmMainEvent2(0, "CIMSelection5", "")
                Case "SIK06"
                    RaiseEvent frmMainEvent2(0, "CIMSelection6", "")
                Case "SIK07"
                    RaiseEvent frmMainEvent2(0, "CIMSelection7", "")
                Case "SIK08"
                    RaiseEvent frmMainEvent2(0, "CIMSelection8", "")
                Case "SIK09"
                    RaiseEvent frmMainEvent2(0, "CIMSelection9", "")
                Case "SIK10"
                    RaiseEvent frmMainEvent2(0, "CIMSelection10", "")
                Case "SIK11"
                    RaiseEvent frmMainEvent2(0, "CIMSelection11", "")
                Case "SIK12"
                    RaiseEvent frmMainEvent2(0, "CIMSelection12", "")
                Case "SIK13"
                    RaiseEvent frmMainEvent2(0, "CIMSelection13", "")
                Case "SIK14"
                    RaiseEvent frmMainEvent2(0, "CIMSelection14", "")
                Case "SIK15"
                    RaiseEvent frmMainEvent2(0, "CIMSelection15", "")
                Case "SIK16"
                    RaiseEvent frmMainEvent2(0, "CIMSelection16", "")
                Case "SIK17"
                    RaiseEvent frmMainEvent2(0, "CIMSelection17", "")
                Case "SIK18"
                    RaiseEvent frmMainEvent2(0, "CIMSelection18", "")
                Case "SIK19"
                    RaiseEvent frmMainEvent2(0, "CIMSelection19", "")
                Case "SIK20"
                    RaiseEvent frmMainEvent2(0, "CIMSelection20", "")
                Case "HelpTopics"
                    HelpTopicsToolStripMenuItem_Click(sender, e)
                Case "StartOnlineMeeting"
                    PrimaryChannelToolStripMenuItem_Click(sender, e)
                Case "UpdateServicePack", "UpdateServicePack1"
                    AutoUpdateToolStripMenuItem_Click(sender, e)
                Case "UpdateServicePackManual"
                    ManualUpdateToolStripMenuItem1_Click(sender, e)
                Case "UpdateServicePackSchedule"
                    MsgBox("Not yet available in this build - please check back.  In the interim, use Micosoft Windows Task Scheduler to run ABAUpdate.exe")
                Case "ABAUpdateAuto", "ABAUpdate1"
                    DownloadAndUpdateToolStripMenuItem_Click(sender, e)
                Case "ABAUpdateManual"
                    ' The manual path clears bolABAAutomated before showing frmabaupdate2; the
                    ' automatic keys go through DownloadAndUpdateToolStripMenuItem_Click instead.
                    bolABAAutomated = False
                    frmabaupdate2.ShowDialog()
                Case "ABAUpdateSchedule"
                    MsgBox("Not yet available in this build - please check back.")
                Case "OrderingInfo"
                    OrderingInformationToolStripMenuItem_Click(sender, e)
                Case "EULA"
                    LicenseAgreementEULAToolStripMenuItem_Click(sender, e)
                Case "About"
                    AboutToolStripMenuItem_Click(sender, e)
                ' From here on, the report cases differ only in the name placed in
                ' strrptnamefrmmainNET before SHOWRPTS is called.
                Case "Past3Months"
                    strrptnamefrmmainNET = "Past3Months"
                    SHOWRPTS()
                Case "ImportLogs"
                    strrptnamefrmmainNET = "Import Logs"
                    SHOWRPTS()
                Case "TransmittalLogs"
                    strrptnamefrmmainNET = "Transmittal Log"
                    SHOWRPTS()
                Case "ABANumbersByBank"
                    strrptnamefrmmainNET = "ABANUMS"
                    SHOWRPTS()
                Case "ABANumbersByNumber"
                    strrptnamefrmmainNET = "ABALISTING"
                    SHOWRPTS()
                Case "LastFileCreated"
                    ' Starts empty, so a closed recordset or a DBNull file name leaves an empty
                    ' path. File.Exists returns False for that, which leads to the not-found
                    ' message.
                    Dim strLastFileCreated As String = ""
                    If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                        If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is System.DBNull.Value Then
                        Else
                            strLastFileCreated = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
                        End If
                    End If
                    If File.Exists(strLastFileCreated) Then
                        ' Process.Start on a file path opens the file with the program Windows
                        ' associates with its extension.
                        System.Diagnostics.Process.Start(strLastFileCreated)
                    Else
                        MessageBox.Show("The system was unable to locate the file.  Please create a file before attempting to view.", "File does not exist")
                    End If

                Case "ViewArchiveFolder"
                    ' The remote directory gets a backslash before archive, but strdefaultdir is
                    ' joined directly, so it must already end in a separator: Data\ gives
                    ' Data\archive.
                    If bolUseRemoteArchiveDirectories Then
                        OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
                    Else
                        OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
                    End If
                    ' Clearing FileName and using an all-files filter lets the dialog list every
                    ' archived file, whatever its type.
                    OpenFileDialog1.FileName = ""
                    OpenFileDialog1.Filter = "All Files (*.*)|*.*"
                    OpenFileDialog1.ShowDialog()
                Case "QBTransactionsACH"
                    Cursor.Current = Cursors.WaitCursor
                    ' bolDoubleClickOd248 records whether fldPers2bool48 was already True before
                    ' the QB test. DBNull counts as False, so the initial True is always replaced
                    ' by the check that follows.
                    Dim bolDoubleClickOd248 As Boolean
                    bolDoubleClickOd248 = True
                    If rsttblPersistent2.Fields("fldPers2bool48").Value Is System.DBNull.Value Then
                        bolDoubleClickOd248 = False
                    Else
                        If rsttblPersistent2.Fields("fldPers2bool48").Value = True Then
                            bolDoubleClickOd248 = True
                        Else
                            bolDoubleClickOd248 = False
                        End If
                    End If
                    ' When the flag was already set, raising QBTEST is all that happens.
                    RaiseEvent frmMainEvent2(0, "QBTEST", "")
                    If bolDoubleClickOd248 = True Then Exit Sub
                    Cursor.Current = Cursors.WaitCursor
                    ' Otherwise the UI thread waits three seconds under a wait cursor. The field
                    ' is then read again, because handlers of QBTEST may have set it meanwhile.
                    System.Threading.Thread.Sleep(3000)
                    Cursor.Current = Cursors.Default
                    ' If the field is now True, the ACH ribbon is rebuilt with
                    ' bolShowQBTabonRestart raised only for that call.
                    If rsttblPersistent2.Fields("fldPers2bool48").Value IsNot System.DBNull.Value AndAlso rsttblPersistent2.Fields("fldPers2bool48").Value = True Then
                        bolShowQBTabonRestart = True
                        BuildACHRibbonBar()
                        bolShowQBTabonRestart = False
                        Exit Sub
                    Else
                        ' Without a non-empty fldPers2Text31, nothing more happens. With one,
                        ' fldPers2bool48 is set and saved, REFRESHP2 is raised, and the ribbon is
                        ' rebuilt the same way.
                        If rsttblPersistent2.Fields("fldPers2Text31").Value Is System.DBNull.Value Then Exit Sub
                        If Len(rsttblPersistent2.Fields("fldPers2Text31").Value) < 1 Then Exit Sub
                        rsttblPersistent2.Fields("fldPers2bool48").Value = True
                        rsttblPersistent2.Update()
                        RaiseEvent frmMainEvent2(0, "REFRESHP2", "")
                        bolShowQBTabonRestart = True
                        BuildACHRibbonBar()
                        bolShowQBTabonRestart = False
                    End If
                Case "QBTransactions"
                    Cursor.Current = Cursors.WaitCursor
                    RaiseEvent frmMainEvent2(0, "QBTEST", "")
                Case "ProfileAddCEV", "ProfileAddALL"
                    RaiseEvent frmMainEvent2(0, "MNUEDITACHADDCEV", "")
                Case "ProfileAddC"
                    RaiseEvent frmMainEvent2(0, "MNUEDITACHADDC", "")
                Case "ProfileAddE"
                    RaiseEvent frmMainEvent2(0, "MNUEDITACHADDE", "")
                Case "ProfileAddV"
                    RaiseEvent frmMainEvent2(0, "MNUEDITACHADDV", "")
                Case "ProfileAddT"
                    RaiseEvent frmMainEvent2(0, "MNUEDITTXPADDNEW", "")
                Case "ProfileImportCEV", "ProfileImportALL"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV", "")
                Case "ProfileImportC"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_C", "")
                Case "ProfileImportE"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_E", "")
                Case "ProfileImportV"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_V", "")
                Case "ProfileImportT"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_T", "")
                Case "ProfileImportI"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_I", "")
                Case "ProfileViewALL", "splitViewCEV", "splitViewALL"
                    strrptnamefrmmainNET = "ALLPROFILES"
                    SHOWRPTS()
                Case "ProfileViewC", "splitViewC" 'combined autom and manual
                    strrptnamefrmmainNET = "ALLPROFILES_C"
                    SHOWRPTS()
                Case "ProfileViewE", "splitViewE" 'combined autom and manual
                    strrptnamefrmmainNET = "ALLPROFILES_E"
                    SHOWRPTS()
                Case "ProfileViewV", "splitViewV" 'combined autom and manual
                    strrptnamefrmmainNET = "ALLPROFILES_V"
                    SHOWRPTS()
                Case "ProfileAddTXP"
                    RaiseEvent frmMainEvent2(0, "MNUEDITTXPADDNEW", "")
                Case "ProfileImportTXP"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_T", "")
                Case "ProfileViewTXP", "splitViewGovt"
                    strrptnamefrmmainNET = "TXPGOVT"
                    SHOWRPTS()
                Case "MultOrigAdd"
                    RaiseEvent frmMainEvent2(0, "MNUEDITMULTORIGACCTADDNEW", "")
                Case "MultOrigView"
                    strrptnamefrmmainNET = "MULTORIGACCTS"
                    SHOWRPTS()
                Case "EncryptDatabase"
                    RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")
                Case "EncryptFile"
                    RaiseEvent frmMainEvent2(0, "MNUTRANSMISSIONENCRYPTION", "")
                Case "Fix"
                    RaiseEvent frmMainEvent2(0, "COMPRESSFIXBRD", "")
                Case "CitrixMaint"
                    RaiseEvent frmMainEvent2(0, "MNUFILEMANAGECITRIX", "")
                Case "ImportPeriodList"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTPERIODLIST", "")
                Case "ImportMapping"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTCOLUMNMAPPINGTEMPLATE", "")
                Case "AddManualIAT"
                    RaiseEvent frmMainEvent2(0, "MNUACHADDINTERNATIONAL", "")
                Case "AddManualCTX"
                    RaiseEvent frmMainEvent2(0, "UNTRANSCTXRECSA", "")
                Case "ImportACHFile"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")
                Case "ImportACHReturnFile"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILERETURN", "")
                Case "ImportCTXFile"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONSCTX", "")
                Case "ReviewACHReturns", "ReviewACHReturnsBig"
                    strrptnamefrmmainNET = "VIEWRETURNS"
                    SHOWRPTS()
                Case "QuickPay"
                    ' The grid is loaded before ShowDialog so the modal form opens with current
                    ' data; Recurring follows the same order.
                    frmQuickPay2.LoadQPGrid()
                    frmQuickPay2.ShowDialog()
                Case "Recurring"
                    frmRecurring2.LoadRecurringGrid()
                    frmRecurring2.ShowDialog()
                Case "PreNotes"
                    ' The pre-note flag is set and the recurring flag cleared before the pre-note
                    ' report opens, so only one of the two is True.
                    bolRecurringMenuClicked = False
                    bolPreNoteMenuClicked = True
                    strrptnamefrmmainNET = "RECURPRENOTES"
                    SHOWRPTS()
                Case "SIK"
                    RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONCIM", "")

                Case "CP"
                    RaiseEvent frmMainEvent2(0, "MNUCONTROLPANEL", "")

                Case "Global"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")

                Case "QuickStart"
                    ShowGettingStarted("ACH")
                Case "QuickStartBPP"
                    ShowGettingStarted("BPP")

                Case "QuickStartBR"
                    ShowGettingStarted("BR")

                Case "New Account"
                    RaiseEvent frmMainEvent2(0, "MNUFILENEWACCOUNT", "")
                    ' After the new account event, the account list is refreshed and the ribbon
                    ' for the current mode is rebuilt: BuildBankRecRibbonBar for 1, and ACH or BPP
                    ' for 2 according to bolTransmittingwithACHorPosPay. The wait cursor covers
                    ' only these steps.
                    Cursor.Current = Cursors.WaitCursor
                    RefreshListofAccounts()
                    Select Case intSystemBRBAFSetting
                        Case 1
                            BuildBankRecRibbonBar()
                        Case 2
                            If bolTransmittingwithACHorPosPay = True Then
                                BuildACHRibbonBar()
                            Else
                                BuildBPPRibbonBar()
                            End If
                    End Select
                    Cursor.Current = Cursors.Default
                Case "OpenAccount"
                    RaiseEvent frmMainEvent2(0, "MNUFILEOPENSELECTACCOUNT", "")
                Case "DeleteAccount"
                    RaiseEvent frmMainEvent2(0, "MNUFILEDELETEACCOUNT", "")
                Case "ACHSetup"
                    RaiseEvent frmMainEvent2(0, "MNUFILEACHSETUP", "")
                Case "OptionsGeneral"
                    ' The warning toast is shown before the options command is raised. Maintenance
                    ' does the same with a 6000 millisecond timeout instead of 7000.
                    DevComponents.DotNetBar.ToastNotification.Show(Me, "Advanced settings - Do not tinker.  Only change as required and advised by support.", Nothing, 7000, CType(7, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.BottomCenter)
                    RaiseEvent frmMainEvent2(0, "MNUFILEOPTSGENERAL", "")
                Case "TransmitToBank"
                    RaiseEvent frmMainEvent2(0, "MNUFILEOPTSTRANSMIT", "")
                Case "Maintenance"
                    DevComponents.DotNetBar.ToastNotification.Show(Me, "Advanced settings - Do not tinker.  Only change as required and advised by support.", Nothing, 6000, CType(7, DevComponents.DotNetBar.eToastGlowColor), DevComponents.DotNetBar.eToastPosition.BottomCenter)
                    RaiseEvent frmMainEvent2(0, "MNUFILEMAINTENANCE", "")
                Case "SecurityAdmin"
                    ' A fresh login form is shown modally and disposed straight away, and the
                    ' outcome is then read from bolPassedLogin and bolfailedloginattempts. Only a
                    ' passed login opens frmSecurity2. A True failed-attempts flag raises the exit
                    ' command, checked separately from the login result.
                    Dim frmSecurityLoginX As New frmSecurityLogin
                    frmSecurityLoginX.ShowDialog()
                    frmSecurityLoginX.Dispose()
                    If bolPassedLogin = True Then
                        frmSecurity2.ShowDialog()
                    Else
                    End If
                    If bolfailedloginattempts = True Then
                        RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
                    End If
                Case "ChangeUserPWD"
                    ChangeUserPasswordToolStripMenuItem_Click(sender, e)
                Case "ExpressCodes"
                    RaiseEvent frmMainEvent2(0, "MNUFILEUPDATESBANKCODES", "")
                Case "ServicePackAuto"
                    AutoUpdateToolStripMenuItem_Click(sender, e)
                Case "ServicePackManual"
                    frmServicePackUpdate2.ShowDialog()
                Case "Programs"
                    RaiseEvent frmMainEvent2(0, "MNUFILEPROGRAMS", "")
                Case "BackToWelcome"
                    back2welcome()
                Case "ACH2Excel"
                    RaiseEvent frmMainEvent2(0, "MNUFILEACHFILECONVERSION", "")
                Case "ACHMerge"
                    RaiseEvent frmMainEvent2(0, "MNUFILEACHMERGE", "")
                Case "Archive"
                    RaiseEvent frmMainEvent2(0, "MNUFILEARCHIVERESTORE", "")
                Case "Backup"
                    BackupRestoreToolStripMenuItem_Click(sender, e)
                Case "Restore"
                    RestoreDatabaseToolStripMenuItem_Click(sender, e)
                Case "Encrypt"
                    RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")
                Case "EnterLicenseCodes", "AppEnterLicense"
                    RaiseEvent frmMainEvent2(0, "MNUFILEENTERLICENSECODES", "")
                Case "MigrateToSQLNEW"
                    frmSQLConfigurationNET2.ShowDialog()
                Case "MigrateToSQL"
                    RaiseEvent frmMainEvent2(0, "MNUFILEMIGRATETOSQL", "")
                Case "MigrateToCitrix"
                    RaiseEvent frmMainEvent2(0, "MNUFILEMIGRATECITRIX", "")
                Case "CopySettings"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTSETTINGSPLUS", "")
                Case "Home", "HomeQAT"
                    ShowHOME()
                Case "AddManualRegular", "splitAddRecords"
                    RaiseEvent frmMainEvent2(0, "MNUEDITACHADDRECORD", "")
                Case "splitAddRecordsRegular"
                    RaiseEvent frmMainEvent2(0, "MNUEDITACHADDRECORD", "")
                Case "Import CSV or Excel No Profiles"
                    RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONS", "")
                Case "Edit or Delete Records"
                    ' A True fldCTX_EDI_Import selects the untransmitted CTX report; any other
                    ' value selects the regular untransmitted ACH report.
                    If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
                        strrptnamefrmmainNET = "Untransmitted CTX Records"
                    Else
                        strrptnamefrmmainNET = "ACHUNTRANS"
                    End If
                    SHOWRPTS()
                Case "Edit or Delete RecordsBPP"
                    strrptnamefrmmainNET = "BPPUNTRANS"
                    SHOWRPTS()
                Case "ExitSoftware"
                    RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
                Case "ExportExcel"
                    ' Export uses PerformClick on the reports form's button, so it acts on
                    ' whatever report frmrpts currently holds.
                    frmrpts.btnExportToExcel.PerformClick()
                Case "CreateACHFile"
                    ' These two cases set the control's own Cursor rather than Cursor.Current, and
                    ' restore the default once the event or ShowTransmit returns. CreateACHFile
                    ' then switches to the home view.
                    Cursor = Cursors.WaitCursor
                    RaiseEvent frmMainEvent2(0, "CREATEACHFILE", "")
                    Cursor = Cursors.Default
                    Call ShowHOME()
                Case "CreateACHFilePage"
                    Cursor = Cursors.WaitCursor
                    Call ShowTransmit()
                    Cursor = Cursors.Default
                Case "Reports"
                    strrptnamefrmmainNET = "Select a Report"
                    SHOWRPTS()
            End Select

        Catch ex As Exception
            ' Exceptions from any case land here, including those thrown by frmMainEvent2
            ' handlers, since RaiseEvent calls them directly. The message places the Err details
            ' and the procedure name between the shared start and end strings, and the sub then
            ' returns normally.
            MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: PRINEREX.frmMainNET.UltraToolbarsManager1_ToolClick1 " & vbNewLine _
             & Err.Description & vbNewLine _
             & "Error Number: " & Err.Number & vbNewLine _
             & "Line #: " & Err.Erl & vbNewLine _
             & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
