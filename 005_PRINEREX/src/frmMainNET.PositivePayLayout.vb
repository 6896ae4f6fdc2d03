' Switches the main control into Positive Pay mode. It rebuilds the left explorer bar, hosts the
' Positive Pay home form in the right panel, and sets the enabled state and visibility of the main
' menu, the report form menus and the home form buttons. One routine does this in a fixed order: a
' timing entry, the explorer bar groups, the home form, an early exit when no account is loaded,
' then enabling menus and applying registration, database type, custom code and stored flag
' overrides. The persistent recordsets, the account name list and the shared splitter fields must
' be set before it runs. Later assignments override earlier ones, so an item's final state comes
' from the last line that touches it.
Imports nsoftware
Imports System.IO
Imports System.ComponentModel
Imports adodb
Imports System.Math
Imports system.Array
Imports System.Text.RegularExpressions
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Must run with the account list, account name and persistent recordsets already filled. When
    ''' bolisaccountloaded is False it disables most menus, hides the home form's explorer bar and
    ''' exits, so none of the registration, custom code or layout steps apply. The left shortcut
    ''' step keeps intMainSplitter and intSecondSplitter between calls. Hiding the bar saves both
    ''' distances and widens the home form splitter by their sum, so 180 and 250 give 430. Showing
    ''' it again restores the saved 250, and an already hidden bar gets 200 plus the saved value.
    ''' </summary>
    Public Sub BPPEASYSTEPS() 'Makes ONLY BPP Functionality known in the main menu, done whenever "Performing Positive Pay Functions" is selected from the Big Main Menu
        ' The timing entry goes into arrTimer at intTimerCounter, which climbs by one per call
        ' until it reaches 31 and then stays there. A counter of 30 becomes 31, and every later
        ' call rewrites slot 31, so arrTimer needs at least 32 slots. With bolTimerMode on, the
        ' message box pauses the routine before any menu work. Any exception not caught by the
        ' inner blocks lands in the closing handler, which shows the message and ends the routine,
        ' leaving the steps already done in place.
        Try
            '0 TimeStamp
5675:       tmStartupTimer08 = Date.Now.TimeOfDay.ToString 'should be the first line in each sub!
5680:       strTimerString = "Start of UpdateMenus (frmMainNET) - counter = " & intTimerCounter & " time: " & tmStartupTimer08
5685:       arrTimer(intTimerCounter) = strTimerString
5690:       If bolTimerMode Then
5695:           MsgBox(strTimerString)
            End If

5705:       If intTimerCounter > 30 Then
5710:           intTimerCounter = intTimerCounter
            Else
5715:           intTimerCounter = intTimerCounter + 1
            End If
5725:       strTimerString = ""

            'code before menus/buttons are set as visible

            'Makes regular menu known
5730:       MenuStrip1.Visible = True

5735:       UltraExplorerBar1.Groups.Clear() 'Needed to empty buttons
5740:       Dim XP As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
5745:       Dim BPP As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
5750:       XP.Key = "Bank Positive Pay"
5755:       XP.Text = straccountname
5760:       BPP.Key = "BPPHome"
5765:       BPP.Text = "Home"
5770:       BPP.Settings.AppearancesSmall.Appearance.Image = My.Resources.home_32
5775:       XP.Items.Add(BPP)

5780:       BPP = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
5785:       BPP.Key = "BPPADDRECORD"
5790:       BPP.Text = "Add a Record"
5795:       BPP.Settings.AppearancesSmall.Appearance.Image = My.Resources.pencil_32
5800:       XP.Items.Add(BPP)


5805:       BPP = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
5810:       BPP.Key = "BPPImportGL"
5815:       BPP.Text = "Import GL"
5820:       BPP.Settings.AppearancesSmall.Appearance.Image = My.Resources.folder_down_32
5825:       XP.Items.Add(BPP)


5830:       BPP = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
5835:       BPP.Key = "BPPTransmitToBank"
5840:       BPP.Text = "Create File"

5845:       BPP.Settings.AppearancesSmall.Appearance.Image = My.Resources.atom_32
5850:       XP.Items.Add(BPP)

5855:       BPP = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
5860:       BPP.Key = "BPPReports"
5865:       BPP.Text = "Reports"
5870:       BPP.Settings.AppearancesSmall.Appearance.Image = My.Resources.report_info_32
5875:       XP.Items.Add(BPP)


5880:       BPP = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
5885:       BPP.Key = "BPPGettingStarted"
5890:       BPP.Text = "Quick Start"
5895:       BPP.Settings.AppearancesSmall.Appearance.Image = My.Resources.QuickStart32
5900:       XP.Items.Add(BPP)


5905:       UltraExplorerBar1.Groups.Add(XP)


            'This group MUST go last because it has different sized images
5910:       XP = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
5915:       XP.Key = "Back to Welcome"
5920:       XP.Text = "Back to Welcome"
5925:       UltraExplorerBar1.Groups.Add(XP)

5930:       If bolSuppressAccountsTab = False Then
5935:           grp2.Items.Clear()
5940:           grp2.Key = "ACCTS"
5945:           grp2.Text = "Accounts"
5950:           grp2.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.SmallImages
5955:           UltraExplorerBar1.Groups.Add(grp2)
5960:           Dim str As String, XBPP As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                ' Adds one item per account, keyed and labelled by its name, for indexes 0 to
                ' intacctcounter minus 1, so a count of 0 leaves the Accounts group empty.
                ' stracctnames must hold at least intacctcounter entries, or the index error goes
                ' to the outer handler and the rest of the routine is skipped. grp2 is reused
                ' across calls, so clearing its items above is what stops names being added twice.
                Dim i As Integer
5965:           i = 0
5970:           Do Until i = intacctcounter
5980:               str = stracctnames(i)
5985:               XBPP = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
5990:               XBPP.Key = str
5995:               XBPP.Text = str
6000:               grp2.Items.Add(XBPP)
6005:               i = i + 1
                Loop
            End If

            'something to make the explorer bar active
6020:       Me.UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane

6025:       Me.UltraExplorerBar1.Appearance.BackColor = Color.White

            'This is to fix a bug in the EAsy Setup
            'Carries over into the BPP winforms 
6030:       SplitContainer1.Panel2.Controls.Clear()
6035:       frmhomebpp2.TopLevel = False
6040:       SplitContainer1.Panel2.Controls.Add(frmhomebpp2)
6045:       frmhomebpp2.Show()
6050:       frmhomebpp2.BPPFILLEXPLORERBAR()
6055:       frmhomebpp2.Dock = Windows.Forms.DockStyle.Fill
6060:       If bolisaccountloaded = False Then
6065:           mnuFileACHSetup.Enabled = False
6070:           OptionsToolStripMenuItem.Enabled = False
6075:           MaintenanceToolStripMenuItem.Enabled = False
6080:           PeriodsToolStripMenuItem.Enabled = False
6085:           SecurityToolStripMenuItem.Enabled = False
6090:           CreditCardSetupToolStripMenuItem.Enabled = False
6095:           BAIFileConversionToolStripMenuItem.Enabled = False
6100:           ACHFileConversionToolStripMenuItem.Enabled = False
6105:           ACHMergeToolStripMenuItem1.Enabled = False
6110:           EDIFileConversionToolStripMenuItem.Enabled = False
6115:           ArchiveRestoreToolStripMenuItem.Enabled = False
6120:           UpdatesToolStripMenuItem.Enabled = False
6125:           MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
6130:           EnterLicenseCodesToolStripMenuItem.Enabled = False
6135:           EditToolStripMenuItem.Enabled = False
6140:           ImportToolStripMenuItem.Enabled = False
6145:           MatchingToolStripMenuItem.Visible = False
6150:           MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
6155:           MenuStrip1.Items("SitesToolStripMenuItem").Visible = False
6160:           TransmitToolStripMenuItem.Enabled = False
6165:           ReportsToolStripMenuItem.Enabled = False
6170:           ControlPanelToolStripMenuItem.Enabled = False
6175:           ACHMergeToolStripMenuItem.Visible = False
6180:           QuickBooksToolStripMenuItem.Enabled = False
6185:           mnuEmail.Enabled = False
6190:           ReturnsToolStripMenuItem.Enabled = False
6195:           frmhomebpp2.BPPExplorerBAr.Visible = False
6200:           frmhomebpp2.SplitContainer1.BackColor = Color.White
6205:           frmhomebpp2.SplitContainer1.Panel2.BackColor = Color.White
6210:           frmhomebpp2.SplitContainer1.SplitterWidth = 1
6215:           Exit Sub
            End If
6225:       frmhomebpp2.BPPExplorerBAr.Visible = True
6230:       frmhomebpp2.SplitContainer1.Panel2.BackColor = Color.FromArgb(191, 219, 255)
6235:       frmhomebpp2.SplitContainer1.SplitterWidth = 4
6240:       mnuFileACHSetup.Enabled = True
6245:       OptionsToolStripMenuItem.Enabled = True
6250:       MaintenanceToolStripMenuItem.Enabled = True
6255:       PeriodsToolStripMenuItem.Enabled = True
6260:       If bolShowSecurityMenuSelection = True Then
6265:           SecurityToolStripMenuItem.Visible = True
6270:           SecurityToolStripMenuItem.Enabled = True
            Else
6280:           SecurityToolStripMenuItem.Visible = False
            End If
6290:       HelpToolStripMenuItem.Enabled = True
6295:       BAIFileConversionToolStripMenuItem.Enabled = True
6300:       ACHFileConversionToolStripMenuItem.Enabled = True
6305:       ACHMergeToolStripMenuItem1.Enabled = True
6310:       EDIFileConversionToolStripMenuItem.Enabled = True
6315:       ArchiveRestoreToolStripMenuItem.Enabled = True
6320:       UpdatesToolStripMenuItem.Enabled = True
6325:       MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
6330:       EnterLicenseCodesToolStripMenuItem.Enabled = True
6335:       EditToolStripMenuItem.Enabled = True
6340:       ImportToolStripMenuItem.Enabled = True
6345:       MatchingToolStripMenuItem.Visible = True
6350:       MenuStrip1.Items("SitesToolStripMenuItem").Visible = False
6355:       TransmitToolStripMenuItem.Enabled = True
6360:       ReportsToolStripMenuItem.Enabled = True
6365:       ControlPanelToolStripMenuItem.Enabled = True
6370:       QuickBooksToolStripMenuItem.Enabled = True
            ' These enables are provisional, because later steps hide or disable several of the
            ' same items. mnuEmail is enabled here but hidden further down unless the custom code
            ' is 245. The migration item is set again by both the platform and database checks.
            ' The Security item is the exception: it is shown and enabled only when
            ' bolShowSecurityMenuSelection is True, and otherwise hidden.
            mnuEmail.Enabled = True
6375:       EncryptionToolStripMenuItem.Visible = False

6385:       If bolisregistered Then
6390:           Select Case strregplatform
                    ' Registered installs on platforms 1 or 5 lose migration to SQL, while any
                    ' other platform value and any unregistered install keep it enabled. A
                    ' database type of 2 further down disables it again, whatever was chosen here.
                    Case 1, 5
6395:                   MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
                    ' Every other registered platform value lands here, for example 2, leaving the
                    ' item enabled until the database check runs.
                    Case Else
6405:                   MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
                End Select
            Else
6415:           MigrateToSQLSQLExpressToolStripMenuItem.Enabled = True
            End If
6425:       MenuStrip1.Items("MatchingToolStripMenuItem").Visible = False
6430:       MenuStrip1.Items("SitesToolStripMenuItem").Visible = False
6435:       MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = False
6440:       MenuStrip1.Items("TransmitToolStripMenuItem").Visible = True
6445:       ConsolidateToolStripMenuItem.Visible = True
6450:       EmailToolStripMenuItem.Visible = False
6455:       mnuEmail.Visible = False

            ' As with the CustomCode 273 block below, a failure here is swallowed and the routine
            ' carries on. Email items stay hidden unless the code is exactly 245.
            Try
                'Works for testing as well as for customers
6465:           If rsttblPersistent.Fields("CustomCode").Value = 245 Then
6470:               EmailToolStripMenuItem.Visible = True
6475:               mnuEmail.Visible = True
                End If
            Catch ex As Exception
                'nothing - no custom code assigned
            End Try

            'Import QuickBooks
6500:       QuickBooksToolStripMenuItem.Visible = True
6505:       mnuImportBank.Visible = False
6510:       mnuImportGLData.Visible = True
6515:       TransactionsToolStripMenuItem.Visible = False

6520:       frmrpts.UnmatchRecordToolStripMenuItem.Visible = False
6525:       frmrpts.UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False
6530:       mnuFileACHSetup.Visible = False
6535:       EncryptDatabaseToolStripMenuItem.Visible = False
6540:       ProfilesCustomerEmployeesToolStripMenuItem.Visible = False
6545:       CategorizeRecordsToolStripMenuItem.Visible = False
6550:       AddAnInternationalTransactionToolStripMenuItem.Visible = False
6555:       ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = False
6560:       EditUntransmittedRecordsToolStripMenuItem.Visible = False
6565:       OriginationAccountsMultipleToolStripMenuItem.Visible = True
6570:       TransfersToolStripMenuItem.Visible = False
6575:       TransmitToBankToolStripMenuItem.Enabled = True
6580:       TransmitToBankToolStripMenuItem1.Enabled = True
6585:       TransmitToolStripMenuItem.Visible = True
6590:       TransactionsCTXEDIToolStripMenuItem.Visible = False
6595:       CustomersEmpToolStripMenuItem.Visible = False
6600:       ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
6605:       CreditCardSetupToolStripMenuItem.Visible = False
6610:       ToolStripSeparator7.Visible = False
6615:       ToolStripSeparator8.Visible = False
6620:       ToolStripSeparator9.Visible = False
6625:       ToolStripSeparator12.Visible = False
6630:       ClassicReportingToolStripMenuItem.Visible = False
6635:       frmhomebpp2.cmdBPPAddRecord.Left = intleftbppadd
6640:       frmhomebpp2.cmdBPPImport.Left = intleftbppimport
6645:       frmhomebpp2.cmdBPPTransmit.Left = intleftbpptransmit
6650:       frmhomebpp2.UltraLabel2.Text = straccountnamelabel
6655:       frmhomebpp2.UltraLabel2.Left = intleftbppadd

6660:       If Screen.PrimaryScreen.Bounds.Height = 768 Then
6665:           frmhomebpp2.cmdBPPSetup.Top = 470
            End If


6675:       ABANumbersToolStripMenuItem.Visible = False

6680:       Select Case Screen.PrimaryScreen.Bounds.Height
                ' Only a primary screen exactly 600 pixels high narrows the main splitter to 160,
                ' and every other height, 768 included, keeps the current distance. The 768 check
                ' above is separate and only moves the home form's setup button to a top of 470.
                Case 600
                    'something there
6685:               SplitContainer1.SplitterDistance = 160
            End Select
            ' Custom code 273 hides Add Records and its separator, and any other readable value
            ' shows both. If reading or comparing the field throws, the exception is swallowed and
            ' both items keep whatever visibility they had from earlier calls. The later 245
            ' checks guard against a null value with IsDBNull and AndAlso, so their comparison
            ' never runs on a null.
            Try
6705:           If rsttblPersistent.Fields("CustomCode").Value = 273 Then
6710:               AddRecordsToolStripMenuItem.Visible = False
6715:               ToolStripSeparator10.Visible = False
                Else
6725:               AddRecordsToolStripMenuItem.Visible = True
6730:               ToolStripSeparator10.Visible = True
                End If
            Catch ex As Exception
                'nothing - no custom code assigned
            End Try
6750:       ToolStripSeparator16.Visible = False
6755:       BackupRestoreToolStripMenuItem.Enabled = True
6760:       DeleteAccountToolStripMenuItem.Enabled = True
6765:       CopySettingsDataFromAnotherAccountToolStripMenuItem.Enabled = True

6770:       Select Case intDatabase
                ' Database type 1 only makes the backup and restore items visible. Type 2 also
                ' disables migration to SQL, overriding the platform result above, renames the
                ' restore item and hides the fix item. Any other value changes none of these, so
                ' they keep their earlier state.
                Case 1 'Access
6775:               BackupRestoreToolStripMenuItem.Visible = True
6780:               RestoreToolStripMenuItem.Visible = True
                ' For type 2 the migration item ends disabled even for an unregistered install,
                ' because this check runs after the registration check.
                Case 2  'SQL or MSDE
6790:               BackupRestoreToolStripMenuItem.Visible = True
6795:               RestoreToolStripMenuItem.Visible = True
6800:               MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
6805:               RestoreToolStripMenuItem.Text = "Restore Database"
6810:               FixDatabasetryFirstToolStripMenuItem.Visible = False
            End Select


6820:       UnimportableNotificationToolStripMenuItem.Visible = False
6825:       BAIFileConversionToolStripMenuItem.Visible = True


6830:       If Not IsDBNull(rsttblPersistent.Fields("CustomCode").Value) AndAlso rsttblPersistent.Fields("CustomCode").Value = 245 Then
6835:           BAIFileConversionToolStripMenuItem.Visible = True
            End If

6845:       frmrpts.btnUndo.Visible = True
6850:       frmrpts.btnUndo.ToolTipText = "Unmark records as transmitted"
6855:       frmrpts.ReversalsToolStripMenuItem.Visible = False

6860:       If Not IsDBNull(rsttblPersistent.Fields("CustomCode").Value) AndAlso rsttblPersistent.Fields("CustomCode").Value = 245 Then
6865:           TransmitToBankToolStripMenuItem1.Text = "Contoso - Transmit to Users"
            Else
6875:           TransmitToBankToolStripMenuItem1.Text = "Create a File"
            End If
6885:       ReturnsToolStripMenuItem.Visible = False
6890:       QuickBooksToolStripMenuItem.Visible = True
6895:       ImportACHReturnFileToolStripMenuItem.Visible = False
6900:       ACHFilesforMergingACHFilesToolStripMenuItem.Visible = False
            ' Error 3265 is passed over without a message and the routine carries on. Any other
            ' failure reading fldPers2bool23 skips the ribbon, the menu and splitter settings, the
            ' EDI check and every later step. A null flag hides the global batch item, and so
            ' does False.
            Try

6910:           If rsttblPersistent2.Fields("fldPers2bool23").Value Is DBNull.Value Then
6915:               GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
                Else
6925:               If rsttblPersistent2.Fields("fldPers2bool23").Value = False Then
6930:                   GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = False
                    Else
6940:                   GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Visible = True
                    End If
                End If

            Catch ex As Exception
6960:           If Err.Number = 3265 Then
                Else
6975:               MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BPPEASYSTEPS " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
                    ' This exit ends the whole routine, not just this block. The silent 3265
                    ' case carries on to the steps after this Try.
                    Exit Sub
                End If
            End Try
6995:       mnuABANumbersToolStripMenuItem.Visible = False



7000:       If bolShowRibbonBar Then
7005:           BuildBPPRibbonBar()

            Else
7015:           UltraToolbarsManager1.Ribbon.Visible = False
            End If
7025:       If bolShowRegularMenu = True Then
7030:           MenuStrip1.Visible = True
7035:           SplitContainer2.Panel1Collapsed = False
            Else
7045:           MenuStrip1.Visible = False 'Hide regular menu
7050:           SplitContainer2.Panel1Collapsed = True
            End If

7060:       If bolShowLeftsideShortcut Then
7065:           If UltraExplorerBar1.Visible = True Then
                    'nothing to do
                Else
7075:               UltraExplorerBar1.Visible = True
7080:               SplitContainer1.Panel1Collapsed = False
7090:               frmhomebpp2.SplitContainer1.SplitterDistance = intSecondSplitter
                End If
            Else
7105:           If UltraExplorerBar1.Visible = False Then
7110:               frmhomebpp2.SplitContainer1.SplitterDistance = 200 + (intSecondSplitter)
                Else
7120:               intSecondSplitter = frmhomebpp2.SplitContainer1.SplitterDistance
7125:               intMainSplitter = SplitContainer1.SplitterDistance
7130:               UltraExplorerBar1.Visible = False
7135:               SplitContainer1.Panel1Collapsed = True
7140:               frmhomebpp2.SplitContainer1.SplitterDistance = intMainSplitter + intSecondSplitter
                End If
            End If

            ' Runs after the ribbon, regular menu and splitter layout, so a failure here leaves
            ' that layout applied. A null or False fldPers2bool24 hides EDI conversion. True shows
            ' it only when intACHlicense is at least 3 or bolregistered is False, which is a
            ' separate flag from the bolisregistered used by the platform checks. For example, a
            ' license of 3 shows it, while a registered install with license 2 leaves the item's
            ' visibility as it was before this call.
            Try
7160:           If rsttblPersistent2.Fields("fldPers2bool24").Value Is DBNull.Value Then
7165:               EDIFileConversionToolStripMenuItem.Visible = False
                Else
7175:               If rsttblPersistent2.Fields("fldPers2bool24").Value = True Then
7180:                   If intACHlicense >= 3 Or bolregistered = False Then
7185:                       EDIFileConversionToolStripMenuItem.Visible = True
                        End If
                    Else
7200:                   EDIFileConversionToolStripMenuItem.Visible = False
                    End If
                End If
            Catch ex As Exception
7220:           If Err.Number = 3265 Then
                Else
7235:               MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BPPEASYSTEPS " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
                    ' Any failure here other than 3265 skips the rest of the routine. That means
                    ' Periods and the recurring, prenote and reversal items keep their previous
                    ' visibility, and the migration items keep their previous enabled state.
                    Exit Sub
                End If
            End Try
7255:       mnuImportOriginationAccounts.Visible = False
7260:       ACHMergeToolStripMenuItem.Visible = False
7265:       PeriodsToolStripMenuItem.Visible = False
7270:       mnuCreateRecurringTransactionsToolStripMenuItem.Visible = False
7275:       mnuCreatePrenotesToolStripMenuItem.Visible = False
7280:       mnuCreateReversalsToolStripMenuItem.Visible = False
7285:       sepEditCreate.Visible = False
7290:       mnuEditQuickPay.Visible = False 'Needs to be unavailable


7295:       If bolisregistered Then
7300:           Select Case strregplatform
                    ' Applies the same platform rule as the SQL migration check, this time to the
                    ' terminal services migration item: platforms 1 and 5 disable it, and other
                    ' platforms and unregistered installs enable it. The bolisCitrix step below
                    ' acts on the separately named
                    ' MigrateToRemoteDesktopServicesCitrixToolStripMenuItem, not on this one, and
                    ' only ever disables it.
                    Case 1, 5
7305:                   MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = False
                    ' Any other registered platform value, for example 2, leaves the terminal
                    ' services migration item enabled.
                    Case Else
7315:                   MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
                End Select
            Else
7325:           MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
            End If

7335:       If bolisCitrix Then
7340:           MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Enabled = False
            End If

7350:       frmrpts.ChangeAndSaveCurrentPeriodToolStripMenuItem1.Visible = True
7355:       frmrpts.mnuChangeDates.Visible = False

        Catch ex As Exception
7365:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BPPEASYSTEPS " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub



End Class
