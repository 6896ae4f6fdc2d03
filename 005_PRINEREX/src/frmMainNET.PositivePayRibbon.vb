' Builds the control's ribbon from scratch inside one BeginUpdate/EndUpdate pair, and only while
' bolFirstRibbon is False. Every button, popup, label and list is first registered by key in
' UltraToolbarsManager1.Tools. Tabs and groups are created next, and the tools are placed into
' them by those same keys, so a tool must already be registered before it can be placed. Shared
' form state decides what appears and what is enabled: the registration flags, platform, Citrix
' and database settings, the twenty SIK show flags and captions, and the recent account names. The
' homeTab, reportsTab and ACHApplicationMenu fields are assigned here for use elsewhere.
Imports Microsoft.InteropFormTools
Imports System.Drawing.Color
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.IO
Imports System.ComponentModel

Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.Common
Imports System.Data.SqlClient
Imports nsoftware.IPWorksSSH
Imports nsoftware.IPWorksZip
Imports nsoftware.IPWorks
Imports System.Text.RegularExpressions

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Documents
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Shared
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Clearing the tabs and tools first lets the same keys be registered again on a later run. The
    ''' image numbers are indexes into the two image lists assigned just before. The recent accounts
    ''' list takes stracctnames(0) up to intacctcounter - 1, using each name as both key and text;
    ''' with a counter of 3 it adds three items, and with 0 the list is empty. If fldPers2bool23 is
    ''' null, False or cannot be read, GlobalAutomation is left out of its group and the build
    ''' carries on. Any other error is shown in a message box that includes the failing line label
    ''' from Err.Erl.
    ''' </summary>
    Public Sub BuildBPPRibbonBar()

        ''''''''''''''''''
        'Ribbon Apps Bar 
        ''''''''''''''''''
39990:  Try
39995:      If bolFirstRibbon = False Then
40000:          UltraToolbarsManager1.BeginUpdate()

                'Clear out the old tabs
40005:          UltraToolbarsManager1.Ribbon.Tabs.Clear()

                ''Clear out all the old tools to avoid doubles
40010:          UltraToolbarsManager1.Tools.Clear()

                'Makes sure that title and ribbon bar are enabled, otherwise they would not show up
40015:          UltraToolbarsManager1.Ribbon.Visible = True

                'Makes sure that the imagelist so pictures show up
40020:          UltraToolbarsManager1.ImageListLarge = ilistAlphaLarge32
40025:          UltraToolbarsManager1.ImageListSmall = ilistAlphaSmall16

                'Available to be user or setup as an option.  Hides the Quick Access Toolbar
40030:          If bolSuppressQAT = True Then
40035:              UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = False  'This hides the top toolbar
40040:          Else
40045:              UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = True
40050:          End If

                'This code sets up location for Quick Access Toolbar
40055:          UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = QuickAccessToolbarLocation.BelowRibbon

                'This area will have a navigation button to go back to 2 main screens.
40060:          Dim ToolHome As New ButtonTool("HomeQAT")
40065:          ToolHome.SharedProps.Caption = "Home"
40070:          ToolHome.SharedProps.AppearancesSmall.Appearance.Image = 119
40075:          UltraToolbarsManager1.Tools.Add(ToolHome)
40080:          UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("HomeQAT")

40085:          Dim ToolHomePrevious As New ButtonTool("LeftQAT")
40090:          ToolHomePrevious.SharedProps.Caption = "Navigate Back"
40095:          ToolHomePrevious.SharedProps.AppearancesSmall.Appearance.Image = 110
40100:          UltraToolbarsManager1.Tools.Add(ToolHomePrevious)
40105:          UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("LeftQAT")

40110:          Dim ToolHomeNext As New ButtonTool("RightQAT")
40115:          ToolHomeNext.SharedProps.Caption = "Navigate Forward"
40120:          ToolHomeNext.SharedProps.AppearancesSmall.Appearance.Image = 111
40125:          UltraToolbarsManager1.Tools.Add(ToolHomeNext)
40130:          UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("RightQAT")


40135:          UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = QuickAccessToolbarLocation.AboveRibbon

40140:          Dim ToolNewAcct As New ButtonTool("New Account")
40145:          ToolNewAcct.SharedProps.Caption = "New Account"
40150:          UltraToolbarsManager1.Tools.Add(ToolNewAcct)

40155:          Dim ToolOpenAcct As New ButtonTool("OpenAccount")
40160:          ToolOpenAcct.SharedProps.Caption = "Open Account"
40165:          UltraToolbarsManager1.Tools.Add(ToolOpenAcct)

40170:          Dim ToolDeleteAcct As New ButtonTool("DeleteAccount")
40175:          ToolDeleteAcct.SharedProps.Caption = "Delete Account"
40180:          UltraToolbarsManager1.Tools.Add(ToolDeleteAcct)

                '''''''''''''''''''''''''''''''''''''''''''''
                'SECURITY ADMIN
                '''''''''''''''''''''''''''''''''''''''''''''
                'Clone Button
40185:          Dim ToolAppClone As New ButtonTool("AppClone")
40190:          ToolAppClone.SharedProps.Caption = "Upsize / Copy Account"
40195:          UltraToolbarsManager1.Tools.Add(ToolAppClone)

                'Backup Button
40200:          Dim ToolAppBackup As New ButtonTool("AppBackup")
40205:          ToolAppBackup.SharedProps.Caption = "Backup"
40210:          UltraToolbarsManager1.Tools.Add(ToolAppBackup)

                'Restore Button
40215:          Dim ToolAppRestore As New ButtonTool("AppRestore")
40220:          ToolAppRestore.SharedProps.Caption = "Restore"
40225:          UltraToolbarsManager1.Tools.Add(ToolAppRestore)

                'Fix Button
40230:          Dim ToolAppFix As New ButtonTool("AppFix")
40235:          ToolAppFix.SharedProps.Caption = "Fix"
40240:          UltraToolbarsManager1.Tools.Add(ToolAppFix)

                'Enter License codes
40245:          Dim ToolLicense As New ButtonTool("AppEnterLicense")
40250:          ToolLicense.SharedProps.Caption = "Enter / Remove License Codes"
40255:          UltraToolbarsManager1.Tools.Add(ToolLicense)

40260:          Dim ToolUserOptions As New ButtonTool("AppOptions")
40265:          ToolUserOptions.SharedProps.Caption = "Options"
40270:          ToolUserOptions.SharedProps.AppearancesSmall.Appearance.Image = 36
40275:          UltraToolbarsManager1.Tools.Add(ToolUserOptions)
40280:          UltraToolbarsManager1.Tools.Item("AppOptions").SharedProps.AppearancesLarge.Appearance.Image = 36


40285:          Dim ToolExitSoftware As New ButtonTool("ExitSoftware")
40290:          ToolExitSoftware.SharedProps.Caption = "Exit"
40295:          UltraToolbarsManager1.Tools.Add(ToolExitSoftware)

                'BPP specific.
40300:          Dim ToolBPPTransmit As New ButtonTool("TransmitToBank")
40305:          ToolBPPTransmit.SharedProps.Caption = "Transmission Options"
40310:          ToolBPPTransmit.SharedProps.AppearancesLarge.Appearance.Image = 113
40315:          UltraToolbarsManager1.Tools.Add(ToolBPPTransmit)
40320:          UltraToolbarsManager1.Tools.Item("TransmitToBank").SharedProps.AppearancesLarge.Appearance.Image = 113


40325:          Dim ToolBPPImportFile As New ButtonTool("OptionsGeneral")
40330:          ToolBPPImportFile.SharedProps.Caption = "Import, System"
40335:          ToolBPPImportFile.SharedProps.AppearancesSmall.Appearance.Image = 128
40340:          UltraToolbarsManager1.Tools.Add(ToolBPPImportFile)
40345:          UltraToolbarsManager1.Tools.Item("OptionsGeneral").SharedProps.AppearancesSmall.Appearance.Image = 128

40350:          Dim ToolBPPMaint As New ButtonTool("Maintenance")
40355:          ToolBPPMaint.SharedProps.Caption = "Maintenance"
40360:          ToolBPPMaint.SharedProps.AppearancesSmall.Appearance.Image = 127
40365:          UltraToolbarsManager1.Tools.Add(ToolBPPMaint)
40370:          UltraToolbarsManager1.Tools.Item("Maintenance").SharedProps.AppearancesSmall.Appearance.Image = 127

40375:          Dim ToolBPPArchivePartial As New ButtonTool("Archive")
40380:          ToolBPPArchivePartial.SharedProps.Caption = "Archive/Restore"
40385:          ToolBPPArchivePartial.SharedProps.AppearancesSmall.Appearance.Image = 129
40390:          UltraToolbarsManager1.Tools.Add(ToolBPPArchivePartial)
40395:          UltraToolbarsManager1.Tools.Item("Archive").SharedProps.AppearancesSmall.Appearance.Image = 129

40400:          Dim ToolBPPOrderOnline As New ButtonTool("BuyNowBPP")
40405:          ToolBPPOrderOnline.SharedProps.Caption = "Online Store"
40410:          ToolBPPOrderOnline.SharedProps.AppearancesLarge.Appearance.Image = 101
40415:          UltraToolbarsManager1.Tools.Add(ToolBPPOrderOnline)
40420:          UltraToolbarsManager1.Tools.Item("BuyNowBPP").SharedProps.AppearancesLarge.Appearance.Image = 101

40425:          Dim ToolWebsite As New ButtonTool("Website2")
40430:          ToolWebsite.SharedProps.Caption = "Website"
40435:          ToolWebsite.SharedProps.AppearancesLarge.Appearance.Image = 126
40440:          UltraToolbarsManager1.Tools.Add(ToolWebsite)
40445:          UltraToolbarsManager1.Tools.Item("Website2").SharedProps.AppearancesLarge.Appearance.Image = 126


40450:          Dim ToolBPPWelcome As New ButtonTool("BackToWelcome")
40455:          ToolBPPWelcome.SharedProps.Caption = "Back to Welcome"
40460:          ToolBPPWelcome.SharedProps.AppearancesLarge.Appearance.Image = 83
40465:          UltraToolbarsManager1.Tools.Add(ToolBPPWelcome)
40470:          UltraToolbarsManager1.Tools.Item("BackToWelcome").SharedProps.AppearancesLarge.Appearance.Image = 83


40475:          Dim ToolEncrypt As New ButtonTool("Encrypt")
40480:          ToolEncrypt.SharedProps.Caption = "Encrypt"
40485:          UltraToolbarsManager1.Tools.Add(ToolEncrypt)


                ''''''''''''''''''''''''''''
                'Start RB
                ''''''''''''''''''''''''''
40490:          Dim PopupPopupImportRB As New PopupMenuTool("ImportMainGL")
40495:          UltraToolbarsManager1.Tools.Add(PopupPopupImportRB)
40500:          PopupPopupImportRB.SharedProps.AppearancesLarge.Appearance.Image = 87
40505:          PopupPopupImportRB.SharedProps.Caption = "Import Transactions"
40510:          PopupPopupImportRB.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
40515:          PopupPopupImportRB.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
40520:          PopupPopupImportRB.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'RB NUMBER ONE
40525:          Dim ToolBPP01 As New ButtonTool("ImportDefaultGL")
40530:          UltraToolbarsManager1.Tools.Add(ToolBPP01)
40535:          ToolBPP01.SharedProps.Caption = "Import Excel, comma/csv and tab delimited files (default)"
40540:          ToolBPP01.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
40545:          ToolBPP01.SharedProps.AppearancesSmall.Appearance.Image = 90
40550:          PopupPopupImportRB.Tools.AddTool("ImportDefaultGL")


40555:          Dim ToolImportACH As New ButtonTool("ImportACHGL")
40560:          UltraToolbarsManager1.Tools.Add(ToolImportACH)
40565:          ToolImportACH.SharedProps.Caption = "Import ACH Files"
40570:          ToolImportACH.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
40575:          ToolImportACH.SharedProps.AppearancesSmall.Appearance.Image = 92
40580:          PopupPopupImportRB.Tools.AddTool("ImportACHGL")

40585:          Dim ToolBPP03 As New ButtonTool("ImportBAIGL")
40590:          UltraToolbarsManager1.Tools.Add(ToolBPP03)
40595:          ToolBPP03.SharedProps.Caption = "Import BAI Files"
40600:          ToolBPP03.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
40605:          ToolBPP03.SharedProps.AppearancesSmall.Appearance.Image = 93
40610:          PopupPopupImportRB.Tools.AddTool("ImportBAIGL")

                'Export Excel
40615:          Dim ToolRBExportExcel As New ButtonTool("ExportExcel")
40620:          ToolRBExportExcel.SharedProps.Caption = "Export to Excel"
40625:          ToolRBExportExcel.SharedProps.AppearancesSmall.Appearance.Image = 2
40630:          UltraToolbarsManager1.Tools.Add(ToolRBExportExcel)

40635:          Dim ToolBPP07 As New ButtonTool("Import CSV or Excel With Profiles")
40640:          ToolBPP07.SharedProps.Caption = "Excel/csv using profiles"
40645:          ToolBPP07.SharedProps.AppearancesLarge.Appearance.Image = 0
40650:          UltraToolbarsManager1.Tools.Add(ToolBPP07)
40655:          UltraToolbarsManager1.Tools.Item("Import CSV or Excel With Profiles").SharedProps.AppearancesLarge.Appearance.Image = 0

                'Excel import tool for GF
40660:          Dim ToolRBOpenExceGF As New ButtonTool("ImportGF")
40665:          ToolRBOpenExceGF.SharedProps.Caption = "Excel/csv using profiles"
40670:          ToolRBOpenExceGF.SharedProps.AppearancesLarge.Appearance.Image = 0
40675:          UltraToolbarsManager1.Tools.Add(ToolRBOpenExceGF)
40680:          UltraToolbarsManager1.Tools.Item("ImportGF").SharedProps.AppearancesLarge.Appearance.Image = 0

40685:          Dim RibbonQuestions As New ButtonTool("Edit or Delete RecordsBPP")
40690:          RibbonQuestions.SharedProps.Caption = "Untransmitted Records"
40695:          RibbonQuestions.SharedProps.AppearancesLarge.Appearance.Image = 90
40700:          UltraToolbarsManager1.Tools.Add(RibbonQuestions)
40705:          UltraToolbarsManager1.Tools.Item("Edit or Delete RecordsBPP").SharedProps.AppearancesLarge.Appearance.Image = 90

40710:          Dim ToolRBPP05 As New ButtonTool("DeleteEntireImport")
40715:          ToolRBPP05.SharedProps.Caption = "Delete Entire Import"
40720:          ToolRBPP05.SharedProps.AppearancesLarge.Appearance.Image = 1
40725:          UltraToolbarsManager1.Tools.Add(ToolRBPP05)
40730:          UltraToolbarsManager1.Tools.Item("DeleteEntireImport").SharedProps.AppearancesLarge.Appearance.Image = 1


40735:          Dim Import1 As New ButtonTool("ImportBAIFile")
40740:          Import1.SharedProps.Caption = "Import BAI File"
40745:          Import1.SharedProps.AppearancesSmall.Appearance.Image = 0
40750:          UltraToolbarsManager1.Tools.Add(Import1)
40755:          UltraToolbarsManager1.Tools.Item("ImportBAIFile").SharedProps.AppearancesSmall.Appearance.Image = 0

40760:          Dim ToolRBBPPWrite As New ButtonTool("AddManualRegular")
40765:          ToolRBBPPWrite.SharedProps.Caption = "Add a Record"
40770:          ToolRBBPPWrite.SharedProps.AppearancesLarge.Appearance.Image = 140
40775:          UltraToolbarsManager1.Tools.Add(ToolRBBPPWrite)
40780:          UltraToolbarsManager1.Tools.Item("AddManualRegular").SharedProps.AppearancesLarge.Appearance.Image = 140

40785:          Dim ToolACH1 As New ButtonTool("CreateACHFile")
40790:          ToolACH1.SharedProps.Caption = "Create Positive Pay File"
40795:          ToolACH1.SharedProps.AppearancesLarge.Appearance.Image = 102
40800:          UltraToolbarsManager1.Tools.Add(ToolACH1)
40805:          UltraToolbarsManager1.Tools.Item("CreateACHFile").SharedProps.AppearancesLarge.Appearance.Image = 102

40810:          Dim ToolACH1a As New ButtonTool("CreateACHFilePage")
40815:          ToolACH1a.SharedProps.Caption = "Go To Create File Page"
40820:          ToolACH1a.SharedProps.AppearancesLarge.Appearance.Image = 102
40825:          UltraToolbarsManager1.Tools.Add(ToolACH1a)
40830:          UltraToolbarsManager1.Tools.Item("CreateACHFilePage").SharedProps.AppearancesLarge.Appearance.Image = 102

                '''''''''''''''''''''''''''
                'Quick Start
                '''''''''''''''''''''''''''''
40835:          Dim ToolHelpBPPQuickStart As New ButtonTool("QuickStartBPP")
40840:          ToolHelpBPPQuickStart.SharedProps.Caption = "Quick Start"
40845:          ToolHelpBPPQuickStart.SharedProps.AppearancesLarge.Appearance.Image = 84
40850:          UltraToolbarsManager1.Tools.Add(ToolHelpBPPQuickStart)
40855:          UltraToolbarsManager1.Tools.Item("QuickStartBPP").SharedProps.AppearancesLarge.Appearance.Image = 84

                '''''''''''''''''''''''''
                'Reports Tab
                ''''''''''''''''''''
40860:          Dim ToolHomeBPP As New ButtonTool("Home")
40865:          ToolHomeBPP.SharedProps.Caption = "Home"
40870:          ToolHomeBPP.SharedProps.AppearancesLarge.Appearance.Image = 82
40875:          UltraToolbarsManager1.Tools.Add(ToolHomeBPP)
40880:          UltraToolbarsManager1.Tools.Item("Home").SharedProps.AppearancesLarge.Appearance.Image = 82

40885:          Dim ToolRBMainReports2 As New ButtonTool("HomeReports")
40890:          ToolRBMainReports2.SharedProps.Caption = "All Reports"
40895:          ToolRBMainReports2.SharedProps.AppearancesLarge.Appearance.Image = 99
40900:          UltraToolbarsManager1.Tools.Add(ToolRBMainReports2)
40905:          UltraToolbarsManager1.Tools.Item("HomeReports").SharedProps.AppearancesLarge.Appearance.Image = 99

40910:          Dim ToolRBMainReports As New ButtonTool("Reports")
40915:          ToolRBMainReports.SharedProps.Caption = "All Reports"
40920:          ToolRBMainReports.SharedProps.AppearancesLarge.Appearance.Image = 99
40925:          UltraToolbarsManager1.Tools.Add(ToolRBMainReports)
40930:          UltraToolbarsManager1.Tools.Item("Reports").SharedProps.AppearancesLarge.Appearance.Image = 99

                ''''''''''''''''''''
                'Automation options - there are 2 ribbon tabs for this...so it requires some extra work
                '''''''''''''''''''''''''''
40935:          Dim ToolSIK As New ButtonTool("SIK")
40940:          ToolSIK.SharedProps.Caption = "Software Integration Kit"
40945:          ToolSIK.SharedProps.AppearancesLarge.Appearance.Image = 97
40950:          UltraToolbarsManager1.Tools.Add(ToolSIK)
40955:          UltraToolbarsManager1.Tools.Item("SIK").SharedProps.AppearancesLarge.Appearance.Image = 97

40960:          Dim ToolGlobal As New ButtonTool("GlobalAutomation")
40965:          ToolGlobal.SharedProps.Caption = "Automate Across Accounts"
40970:          ToolGlobal.SharedProps.AppearancesLarge.Appearance.Image = 29
40975:          UltraToolbarsManager1.Tools.Add(ToolGlobal)
40980:          UltraToolbarsManager1.Tools.Item("GlobalAutomation").SharedProps.AppearancesLarge.Appearance.Image = 29


40985:          Dim ToolCP As New ButtonTool("CP")
40990:          ToolCP.SharedProps.Caption = "Basic"
40995:          ToolCP.SharedProps.AppearancesLarge.Appearance.Image = 103
41000:          UltraToolbarsManager1.Tools.Add(ToolCP)
41005:          UltraToolbarsManager1.Tools.Item("CP").SharedProps.AppearancesLarge.Appearance.Image = 103


                '''''''''''''''''''''''''''''
                'Passwords tab
                '''''''''''''''''''''''''''
41010:          Dim ToolAdminUser As New ButtonTool("SecurityAdmin")
41015:          ToolAdminUser.SharedProps.Caption = "Access Control"
41020:          ToolAdminUser.SharedProps.AppearancesLarge.Appearance.Image = 111
41025:          UltraToolbarsManager1.Tools.Add(ToolAdminUser)
41030:          UltraToolbarsManager1.Tools.Item("SecurityAdmin").SharedProps.AppearancesLarge.Appearance.Image = 111

41035:          Dim ToolEncryptFile As New ButtonTool("EncryptFile")
41040:          ToolEncryptFile.SharedProps.Caption = "Encrypt File"
41045:          ToolEncryptFile.SharedProps.AppearancesSmall.Appearance.Image = 113
41050:          UltraToolbarsManager1.Tools.Add(ToolEncryptFile)
41055:          UltraToolbarsManager1.Tools.Item("EncryptFile").SharedProps.AppearancesSmall.Appearance.Image = 113

41060:          Dim ToolChangePwd As New ButtonTool("ChangeUserPWD")
41065:          ToolChangePwd.SharedProps.Caption = "Change Password"
41070:          ToolChangePwd.SharedProps.AppearancesSmall.Appearance.Image = 114
41075:          UltraToolbarsManager1.Tools.Add(ToolChangePwd)
41080:          UltraToolbarsManager1.Tools.Item("ChangeUserPWD").SharedProps.AppearancesSmall.Appearance.Image = 114

41085:          Dim ToolAdvancedMigrateToSQL As New ButtonTool("MigrateToSQL")
41090:          ToolAdvancedMigrateToSQL.SharedProps.Caption = "Migrate to SQL Express, SQL Server"
41095:          ToolAdvancedMigrateToSQL.SharedProps.AppearancesLarge.Appearance.Image = 114
41100:          UltraToolbarsManager1.Tools.Add(ToolAdvancedMigrateToSQL)
41105:          UltraToolbarsManager1.Tools.Item("MigrateToSQL").SharedProps.AppearancesLarge.Appearance.Image = 114

41110:          Dim ToolAdvancedCitrix As New ButtonTool("MigrateToCitrix")
41115:          ToolAdvancedCitrix.SharedProps.Caption = "Migrate to Remote Desktop, Citrix"
41120:          ToolAdvancedCitrix.SharedProps.AppearancesLarge.Appearance.Image = 119
41125:          UltraToolbarsManager1.Tools.Add(ToolAdvancedCitrix)
41130:          UltraToolbarsManager1.Tools.Item("MigrateToCitrix").SharedProps.AppearancesLarge.Appearance.Image = 119


41135:          Dim ToolCitrix As New ButtonTool("CitrixMaint")
41140:          ToolCitrix.SharedProps.Caption = "Citrix Maint"
41145:          ToolCitrix.SharedProps.AppearancesLarge.Appearance.Image = 40
41150:          UltraToolbarsManager1.Tools.Add(ToolCitrix)
41155:          UltraToolbarsManager1.Tools.Item("CitrixMaint").SharedProps.AppearancesLarge.Appearance.Image = 40

41160:          Dim ToolClone As New ButtonTool("CopySettings")
41165:          ToolClone.SharedProps.Caption = "Copy / Clone"
41170:          ToolClone.SharedProps.AppearancesLarge.Appearance.Image = 37
41175:          UltraToolbarsManager1.Tools.Add(ToolClone)
41180:          UltraToolbarsManager1.Tools.Item("CopySettings").SharedProps.AppearancesLarge.Appearance.Image = 37

41185:          Dim ToolBackUp As New ButtonTool("Backup")
41190:          ToolBackUp.SharedProps.Caption = "Backup"
41195:          ToolBackUp.SharedProps.AppearancesLarge.Appearance.Image = 38
41200:          UltraToolbarsManager1.Tools.Add(ToolBackUp)
41205:          UltraToolbarsManager1.Tools.Item("Backup").SharedProps.AppearancesLarge.Appearance.Image = 38

41210:          Dim ToolRestore As New ButtonTool("Restore")
41215:          ToolRestore.SharedProps.Caption = "Restore"
41220:          ToolRestore.SharedProps.AppearancesLarge.Appearance.Image = 39
41225:          UltraToolbarsManager1.Tools.Add(ToolRestore)
41230:          UltraToolbarsManager1.Tools.Item("Restore").SharedProps.AppearancesLarge.Appearance.Image = 39

41235:          Dim ToolFix As New ButtonTool("Fix")
41240:          ToolFix.SharedProps.Caption = "Fix"
41245:          ToolFix.SharedProps.AppearancesLarge.Appearance.Image = 58
41250:          UltraToolbarsManager1.Tools.Add(ToolFix)
41255:          UltraToolbarsManager1.Tools.Item("Fix").SharedProps.AppearancesLarge.Appearance.Image = 58

                '''''''''''''''''''''''''''''''''''''''''''''''''
                'Setup Ribbon stuff
                '''''''''''''''''''''''''''''''''''''''''''''''''
41260:          Dim BPPImportPeriods As New ButtonTool("ImportPeriodList")
41265:          BPPImportPeriods.SharedProps.Caption = "Import Period List"
41270:          UltraToolbarsManager1.Tools.Add(BPPImportPeriods)

41275:          Dim BPPImportMapping As New ButtonTool("ImportMapping")
41280:          BPPImportMapping.SharedProps.Caption = "Import Mapping"
41285:          UltraToolbarsManager1.Tools.Add(BPPImportMapping)

                'Options-Multiple Originators toolbar button -BPP 01/2016
41290:          Dim ToolMultOrigAdd As New ButtonTool("MultOrigAdd")
41295:          ToolMultOrigAdd.SharedProps.Caption = "Add"
41300:          ToolMultOrigAdd.SharedProps.AppearancesLarge.Appearance.Image = 5
41305:          UltraToolbarsManager1.Tools.Add(ToolMultOrigAdd)
41310:          UltraToolbarsManager1.Tools.Item("MultOrigAdd").SharedProps.AppearancesLarge.Appearance.Image = 5

41315:          Dim ToolMultOrigView As New ButtonTool("MultOrigView")
41320:          ToolMultOrigView.SharedProps.Caption = "View/ Edit"
41325:          ToolMultOrigView.SharedProps.AppearancesLarge.Appearance.Image = 17
41330:          UltraToolbarsManager1.Tools.Add(ToolMultOrigView)
41335:          UltraToolbarsManager1.Tools.Item("MultOrigView").SharedProps.AppearancesLarge.Appearance.Image = 17

41340:          Dim ToolReportsPast3months As New ButtonTool("Past3Months")
41345:          ToolReportsPast3months.SharedProps.Caption = "Past 3 Months"
41350:          ToolReportsPast3months.SharedProps.AppearancesLarge.Appearance.Image = 91
41355:          UltraToolbarsManager1.Tools.Add(ToolReportsPast3months)
41360:          UltraToolbarsManager1.Tools.Item("Past3Months").SharedProps.AppearancesLarge.Appearance.Image = 91

                'Tools for reports Tab
41365:          Dim ToolReportsImportLogs As New ButtonTool("ImportLogs")
41370:          ToolReportsImportLogs.SharedProps.Caption = "Import Logs"
41375:          ToolReportsImportLogs.SharedProps.AppearancesLarge.Appearance.Image = 92
41380:          UltraToolbarsManager1.Tools.Add(ToolReportsImportLogs)
41385:          UltraToolbarsManager1.Tools.Item("ImportLogs").SharedProps.AppearancesLarge.Appearance.Image = 92

41390:          Dim ToolReportsTransmittalLogs As New ButtonTool("TransmittalLogs")
41395:          ToolReportsTransmittalLogs.SharedProps.Caption = "Transmittal Logs"
41400:          ToolReportsTransmittalLogs.SharedProps.AppearancesLarge.Appearance.Image = 93
41405:          UltraToolbarsManager1.Tools.Add(ToolReportsTransmittalLogs)
41410:          UltraToolbarsManager1.Tools.Item("TransmittalLogs").SharedProps.AppearancesLarge.Appearance.Image = 93

41415:          Dim ToolReportsLastFileCreated As New ButtonTool("LastFileCreated")
41420:          ToolReportsLastFileCreated.SharedProps.Caption = "Last File Created"
41425:          ToolReportsLastFileCreated.SharedProps.AppearancesLarge.Appearance.Image = 108
41430:          UltraToolbarsManager1.Tools.Add(ToolReportsLastFileCreated)
41435:          UltraToolbarsManager1.Tools.Item("LastFileCreated").SharedProps.AppearancesLarge.Appearance.Image = 108

41440:          Dim ToolReportsArchiveFolder As New ButtonTool("ViewArchiveFolder")
41445:          ToolReportsArchiveFolder.SharedProps.Caption = "View Archive Folder"
41450:          ToolReportsArchiveFolder.SharedProps.AppearancesLarge.Appearance.Image = 110
41455:          UltraToolbarsManager1.Tools.Add(ToolReportsArchiveFolder)
41460:          UltraToolbarsManager1.Tools.Item("ViewArchiveFolder").SharedProps.AppearancesLarge.Appearance.Image = 110

41465:          Dim ToolQuickBooksTransactions As New ButtonTool("QBTransactions")
41470:          ToolQuickBooksTransactions.SharedProps.Caption = "QuickBooks Integration"
41475:          ToolQuickBooksTransactions.SharedProps.AppearancesLarge.Appearance.Image = 115
41480:          UltraToolbarsManager1.Tools.Add(ToolQuickBooksTransactions)
41485:          UltraToolbarsManager1.Tools.Item("QBTransactions").SharedProps.AppearancesLarge.Appearance.Image = 115




                ''''''''''''''''''''''''''
                'Help Ribbon Bar
                ''''''''''''''''''''''''''''
41490:          Dim ToolHelpTopics As New ButtonTool("HelpTopics")
41495:          ToolHelpTopics.SharedProps.Caption = "Help Topics"
41500:          ToolHelpTopics.SharedProps.AppearancesLarge.Appearance.Image = 120
41505:          UltraToolbarsManager1.Tools.Add(ToolHelpTopics)
41510:          UltraToolbarsManager1.Tools.Item("HelpTopics").SharedProps.AppearancesLarge.Appearance.Image = 120

41515:          Dim ToolOnlineTraining As New ButtonTool("StartOnlineMeeting")
41520:          ToolOnlineTraining.SharedProps.Caption = "Start Online Meeting"
41525:          ToolOnlineTraining.SharedProps.AppearancesLarge.Appearance.Image = 124
41530:          UltraToolbarsManager1.Tools.Add(ToolOnlineTraining)
41535:          UltraToolbarsManager1.Tools.Item("StartOnlineMeeting").SharedProps.AppearancesLarge.Appearance.Image = 124

41540:          Dim ToolWebsiteSetup As New ButtonTool("Website")
41545:          ToolWebsiteSetup.SharedProps.Caption = "Installing, Reinstalling, Moving and Upgrading Checklists"
41550:          ToolWebsiteSetup.SharedProps.AppearancesLarge.Appearance.Image = 125
41555:          UltraToolbarsManager1.Tools.Add(ToolWebsiteSetup)
41560:          UltraToolbarsManager1.Tools.Item("Website").SharedProps.AppearancesLarge.Appearance.Image = 125

41565:          Dim ToolOnlineFAQ As New ButtonTool("VideosFAQs")
41570:          ToolOnlineFAQ.SharedProps.Caption = "Videos and FAQ's"
41575:          ToolOnlineFAQ.SharedProps.AppearancesLarge.Appearance.Image = 123
41580:          UltraToolbarsManager1.Tools.Add(ToolOnlineFAQ)
41585:          UltraToolbarsManager1.Tools.Item("VideosFAQs").SharedProps.AppearancesLarge.Appearance.Image = 123


41590:          Dim ToolOnlineQuestions As New ButtonTool("EmailQuestion")
41595:          ToolOnlineQuestions.SharedProps.Caption = "Ask a Question"
41600:          ToolOnlineQuestions.SharedProps.AppearancesLarge.Appearance.Image = 127
41605:          UltraToolbarsManager1.Tools.Add(ToolOnlineQuestions)
41610:          UltraToolbarsManager1.Tools.Item("EmailQuestion").SharedProps.AppearancesLarge.Appearance.Image = 127

41615:          Dim ToolUpdateService As New PopupMenuTool("UpdateServicePack")
41620:          UltraToolbarsManager1.Tools.Add(ToolUpdateService)
41625:          ToolUpdateService.SharedProps.AppearancesLarge.Appearance.Image = 128
41630:          ToolUpdateService.SharedProps.Caption = "Software"
41635:          ToolUpdateService.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
41640:          ToolUpdateService.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
41645:          ToolUpdateService.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

41650:          Dim ToolUpdateService1 As New ButtonTool("UpdateServicePack1")
41655:          UltraToolbarsManager1.Tools.Add(ToolUpdateService1)
41660:          ToolUpdateService1.SharedProps.Caption = "One-click Update"
41665:          ToolUpdateService1.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
41670:          ToolUpdateService1.SharedProps.AppearancesSmall.Appearance.Image = 142
41675:          ToolUpdateService.Tools.AddTool("UpdateServicePack1")

41680:          Dim ToolUpdateService2 As New ButtonTool("UpdateServicePackManual")
41685:          UltraToolbarsManager1.Tools.Add(ToolUpdateService2)
41690:          ToolUpdateService2.SharedProps.Caption = "Manual Update"
41695:          ToolUpdateService2.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
41700:          ToolUpdateService2.SharedProps.AppearancesSmall.Appearance.Image = 141
41705:          ToolUpdateService.Tools.AddTool("UpdateServicePackManual")

                'OLD STUFF
41710:          Dim ToolUpdateABA As New PopupMenuTool("ABAUpdateAuto")
41715:          UltraToolbarsManager1.Tools.Add(ToolUpdateABA)
41720:          ToolUpdateABA.SharedProps.AppearancesLarge.Appearance.Image = 122
41725:          ToolUpdateABA.SharedProps.Caption = "ABA Listing"
41730:          ToolUpdateABA.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
41735:          ToolUpdateABA.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
41740:          ToolUpdateABA.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

41745:          Dim ToolUpdateABA2 As New ButtonTool("ABAUpdate1")
41750:          UltraToolbarsManager1.Tools.Add(ToolUpdateABA2)
41755:          ToolUpdateABA2.SharedProps.Caption = "One-click Update"
41760:          ToolUpdateABA2.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
41765:          ToolUpdateABA2.SharedProps.AppearancesSmall.Appearance.Image = 142
41770:          ToolUpdateABA.Tools.AddTool("ABAUpdate1")

41775:          Dim ToolUpdateABA3 As New ButtonTool("ABAUpdateManual")
41780:          UltraToolbarsManager1.Tools.Add(ToolUpdateABA3)
41785:          ToolUpdateABA3.SharedProps.Caption = "Manual Update"
41790:          ToolUpdateABA3.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
41795:          ToolUpdateABA3.SharedProps.AppearancesSmall.Appearance.Image = 141
41800:          ToolUpdateABA.Tools.AddTool("ABAUpdateManual")


41805:          Dim ToolAbout As New ButtonTool("About")
41810:          ToolAbout.SharedProps.Caption = "About"
41815:          ToolAbout.SharedProps.AppearancesLarge.Appearance.Image = 129
41820:          UltraToolbarsManager1.Tools.Add(ToolAbout)
41825:          UltraToolbarsManager1.Tools.Item("About").SharedProps.AppearancesLarge.Appearance.Image = 129

41830:          Dim ToolEnterLicense As New ButtonTool("EnterLicenseCodes")
41835:          ToolEnterLicense.SharedProps.Caption = "Enter / Remove License Codes"
41840:          ToolEnterLicense.SharedProps.AppearancesSmall.Appearance.Image = 123
41845:          UltraToolbarsManager1.Tools.Add(ToolEnterLicense)
41850:          UltraToolbarsManager1.Tools.Item("EnterLicenseCodes").SharedProps.AppearancesSmall.Appearance.Image = 123

41855:          Dim ToolOrderInfo As New ButtonTool("OrderingInfo")
41860:          ToolOrderInfo.SharedProps.Caption = "Ordering Info"
41865:          ToolOrderInfo.SharedProps.AppearancesSmall.Appearance.Image = 124
41870:          UltraToolbarsManager1.Tools.Add(ToolOrderInfo)
41875:          UltraToolbarsManager1.Tools.Item("OrderingInfo").SharedProps.AppearancesSmall.Appearance.Image = 124

41880:          Dim ToolEULA As New ButtonTool("EULA")
41885:          ToolEULA.SharedProps.Caption = "License Agreement (EULA)"
41890:          ToolEULA.SharedProps.AppearancesSmall.Appearance.Image = 122
41895:          UltraToolbarsManager1.Tools.Add(ToolEULA)
41900:          UltraToolbarsManager1.Tools.Item("EULA").SharedProps.AppearancesSmall.Appearance.Image = 122


                '    Add this on 5/3/2010
41905:          Dim ToolRBACH2Excel As New ButtonTool("ACH2Excel")
41910:          ToolRBACH2Excel.SharedProps.Caption = "ACH-2-Excel"
41915:          ToolRBACH2Excel.SharedProps.AppearancesSmall.Appearance.Image = 98
41920:          UltraToolbarsManager1.Tools.Add(ToolRBACH2Excel)
41925:          UltraToolbarsManager1.Tools.Item("ACH2Excel").SharedProps.AppearancesSmall.Appearance.Image = 98

                'Import Multiple Originators button on cash flow screen
41930:          Dim ToolMultOrigImport As New ButtonTool("ImportMultOrig")
41935:          ToolMultOrigImport.SharedProps.Caption = "Import"
41940:          ToolMultOrigImport.SharedProps.AppearancesLarge.Appearance.Image = 87
41945:          UltraToolbarsManager1.Tools.Add(ToolMultOrigImport)
41950:          UltraToolbarsManager1.Tools.Item("ImportMultOrig").SharedProps.AppearancesLarge.Appearance.Image = 87

                'Retransmit button added for storing account descriptions 1/11/2018 BPP
41955:          Dim ToolRetransmit As New ButtonTool("Retransmit")
41960:          ToolRetransmit.SharedProps.Caption = "Retransmit"
41965:          ToolRetransmit.SharedProps.AppearancesLarge.Appearance.Image = 10
41970:          UltraToolbarsManager1.Tools.Add(ToolRetransmit)
41975:          UltraToolbarsManager1.Tools.Item("Retransmit").SharedProps.AppearancesLarge.Appearance.Image = 10
                '''Off Menu Buttons 1/21/2014
                ''''''''''''''''''''''''''''''
41980:          Dim ToolSIK01 As New ButtonTool("SIK01")
41985:          ToolSIK01.SharedProps.Caption = strCaptionSIK01
41990:          ToolSIK01.SharedProps.AppearancesSmall.Appearance.Image = 102
41995:          UltraToolbarsManager1.Tools.Add(ToolSIK01)
42000:          UltraToolbarsManager1.Tools.Item("SIK01").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42005:          Dim ToolSIK02 As New ButtonTool("SIK02")
42010:          ToolSIK02.SharedProps.Caption = strCaptionSIK02
42015:          ToolSIK02.SharedProps.AppearancesSmall.Appearance.Image = 102
42020:          UltraToolbarsManager1.Tools.Add(ToolSIK02)
42025:          UltraToolbarsManager1.Tools.Item("SIK02").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42030:          Dim ToolSIK03 As New ButtonTool("SIK03")
42035:          ToolSIK03.SharedProps.Caption = strCaptionSIK03
42040:          ToolSIK03.SharedProps.AppearancesSmall.Appearance.Image = 102
42045:          UltraToolbarsManager1.Tools.Add(ToolSIK03)
42050:          UltraToolbarsManager1.Tools.Item("SIK03").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42055:          Dim ToolSIK04 As New ButtonTool("SIK04")
42060:          ToolSIK04.SharedProps.Caption = strCaptionSIK04
42065:          ToolSIK04.SharedProps.AppearancesSmall.Appearance.Image = 102
42070:          UltraToolbarsManager1.Tools.Add(ToolSIK04)
42075:          UltraToolbarsManager1.Tools.Item("SIK04").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42080:          Dim ToolSIK05 As New ButtonTool("SIK05")
42085:          ToolSIK05.SharedProps.Caption = strCaptionSIK05
42090:          ToolSIK05.SharedProps.AppearancesSmall.Appearance.Image = 102
42095:          UltraToolbarsManager1.Tools.Add(ToolSIK05)
42100:          UltraToolbarsManager1.Tools.Item("SIK05").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42105:          Dim ToolSIK06 As New ButtonTool("SIK06")
42110:          ToolSIK06.SharedProps.Caption = strCaptionSIK06
42115:          ToolSIK06.SharedProps.AppearancesSmall.Appearance.Image = 102
42120:          UltraToolbarsManager1.Tools.Add(ToolSIK06)
42125:          UltraToolbarsManager1.Tools.Item("SIK06").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42130:          Dim ToolSIK07 As New ButtonTool("SIK07")
42135:          ToolSIK07.SharedProps.Caption = strCaptionSIK07
42140:          ToolSIK07.SharedProps.AppearancesSmall.Appearance.Image = 102
42145:          UltraToolbarsManager1.Tools.Add(ToolSIK07)
42150:          UltraToolbarsManager1.Tools.Item("SIK07").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42155:          Dim ToolSIK08 As New ButtonTool("SIK08")
42160:          ToolSIK08.SharedProps.Caption = strCaptionSIK08
42165:          ToolSIK08.SharedProps.AppearancesSmall.Appearance.Image = 102
42170:          UltraToolbarsManager1.Tools.Add(ToolSIK08)
42175:          UltraToolbarsManager1.Tools.Item("SIK08").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42180:          Dim ToolSIK09 As New ButtonTool("SIK09")
42185:          ToolSIK09.SharedProps.Caption = strCaptionSIK09
42190:          ToolSIK09.SharedProps.AppearancesSmall.Appearance.Image = 102
42195:          UltraToolbarsManager1.Tools.Add(ToolSIK09)
42200:          UltraToolbarsManager1.Tools.Item("SIK09").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42205:          Dim ToolSIK10 As New ButtonTool("SIK10")
42210:          ToolSIK10.SharedProps.Caption = strCaptionSIK10
42215:          ToolSIK10.SharedProps.AppearancesSmall.Appearance.Image = 102
42220:          UltraToolbarsManager1.Tools.Add(ToolSIK10)
42225:          UltraToolbarsManager1.Tools.Item("SIK10").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42230:          Dim ToolSIK11 As New ButtonTool("SIK11")
42235:          ToolSIK11.SharedProps.Caption = strCaptionSIK11
42240:          ToolSIK11.SharedProps.AppearancesSmall.Appearance.Image = 102
42245:          UltraToolbarsManager1.Tools.Add(ToolSIK11)
42250:          UltraToolbarsManager1.Tools.Item("SIK11").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42255:          Dim ToolSIK12 As New ButtonTool("SIK12")
42260:          ToolSIK12.SharedProps.Caption = strCaptionSIK12
42265:          ToolSIK12.SharedProps.AppearancesSmall.Appearance.Image = 102
42270:          UltraToolbarsManager1.Tools.Add(ToolSIK12)
42275:          UltraToolbarsManager1.Tools.Item("SIK12").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42280:          Dim ToolSIK13 As New ButtonTool("SIK13")
42285:          ToolSIK13.SharedProps.Caption = strCaptionSIK13
42290:          ToolSIK13.SharedProps.AppearancesSmall.Appearance.Image = 102
42295:          UltraToolbarsManager1.Tools.Add(ToolSIK13)
42300:          UltraToolbarsManager1.Tools.Item("SIK13").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42305:          Dim ToolSIK14 As New ButtonTool("SIK14")
42310:          ToolSIK14.SharedProps.Caption = strCaptionSIK14
42315:          ToolSIK14.SharedProps.AppearancesSmall.Appearance.Image = 102
42320:          UltraToolbarsManager1.Tools.Add(ToolSIK14)
42325:          UltraToolbarsManager1.Tools.Item("SIK14").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42330:          Dim ToolSIK15 As New ButtonTool("SIK15")
42335:          ToolSIK15.SharedProps.Caption = strCaptionSIK15
42340:          ToolSIK15.SharedProps.AppearancesSmall.Appearance.Image = 102
42345:          UltraToolbarsManager1.Tools.Add(ToolSIK15)
42350:          UltraToolbarsManager1.Tools.Item("SIK15").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42355:          Dim ToolSIK16 As New ButtonTool("SIK16")
42360:          ToolSIK16.SharedProps.Caption = strCaptionSIK16
42365:          ToolSIK16.SharedProps.AppearancesSmall.Appearance.Image = 102
42370:          UltraToolbarsManager1.Tools.Add(ToolSIK16)
42375:          UltraToolbarsManager1.Tools.Item("SIK16").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42380:          Dim ToolSIK17 As New ButtonTool("SIK17")
42385:          ToolSIK17.SharedProps.Caption = strCaptionSIK17
42390:          ToolSIK17.SharedProps.AppearancesSmall.Appearance.Image = 102
42395:          UltraToolbarsManager1.Tools.Add(ToolSIK17)
42400:          UltraToolbarsManager1.Tools.Item("SIK17").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42405:          Dim ToolSIK18 As New ButtonTool("SIK18")
42410:          ToolSIK18.SharedProps.Caption = strCaptionSIK18
42415:          ToolSIK18.SharedProps.AppearancesSmall.Appearance.Image = 102
42420:          UltraToolbarsManager1.Tools.Add(ToolSIK18)
42425:          UltraToolbarsManager1.Tools.Item("SIK18").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42430:          Dim ToolSIK19 As New ButtonTool("SIK19")
42435:          ToolSIK19.SharedProps.Caption = strCaptionSIK19
42440:          ToolSIK19.SharedProps.AppearancesSmall.Appearance.Image = 102
42445:          UltraToolbarsManager1.Tools.Add(ToolSIK19)
42450:          UltraToolbarsManager1.Tools.Item("SIK19").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''''''''''''''''''''
42455:          Dim ToolSIK20 As New ButtonTool("SIK20")
42460:          ToolSIK20.SharedProps.Caption = strCaptionSIK20
42465:          ToolSIK20.SharedProps.AppearancesSmall.Appearance.Image = 102
42470:          UltraToolbarsManager1.Tools.Add(ToolSIK20)
42475:          UltraToolbarsManager1.Tools.Item("SIK20").SharedProps.AppearancesSmall.Appearance.Image = 102
                '''''''''''''''''''''''''


                '''Billing Ribbon Tools Added  10/10/2022
42480:          Dim RibbonBillDeleteEntireImport1 As New ButtonTool("TransRecordsDelete")
42485:          RibbonBillDeleteEntireImport1.SharedProps.Caption = "Delete Records"
42490:          RibbonBillDeleteEntireImport1.SharedProps.AppearancesSmall.Appearance.Image = 87
42495:          UltraToolbarsManager1.Tools.Add(RibbonBillDeleteEntireImport1)
42500:          UltraToolbarsManager1.Tools.Item("TransRecordsDelete").SharedProps.AppearancesSmall.Appearance.Image = 87

42505:          Dim RibbonBillDeleteEntireImport As New ButtonTool("TransDeleteEntireImport")
42510:          RibbonBillDeleteEntireImport.SharedProps.Caption = "Delete Entire Import"
42515:          RibbonBillDeleteEntireImport.SharedProps.AppearancesSmall.Appearance.Image = 88
42520:          UltraToolbarsManager1.Tools.Add(RibbonBillDeleteEntireImport)
42525:          UltraToolbarsManager1.Tools.Item("TransDeleteEntireImport").SharedProps.AppearancesSmall.Appearance.Image = 88

42530:          Dim RibbonBillMarkToResend As New ButtonTool("TransmarkToResend")
42535:          RibbonBillMarkToResend.SharedProps.Caption = "Mark Records To Resend"
42540:          RibbonBillMarkToResend.SharedProps.AppearancesSmall.Appearance.Image = 96
42545:          UltraToolbarsManager1.Tools.Add(RibbonBillMarkToResend)
42550:          UltraToolbarsManager1.Tools.Item("TransmarkToResend").SharedProps.AppearancesSmall.Appearance.Image = 96

                '''''''''''''''''''''''''''''''''''''''''''
42555:          Dim ToolMainMenuLink As New ButtonTool("DisplayMainMenu")
42560:          ToolMainMenuLink.SharedProps.Caption = "Legacy Main Menu"
42565:          ToolMainMenuLink.SharedProps.AppearancesSmall.Appearance.Image = 133
42570:          UltraToolbarsManager1.Tools.Add(ToolMainMenuLink)
42575:          UltraToolbarsManager1.Tools.Item("DisplayMainMenu").SharedProps.AppearancesSmall.Appearance.Image = 133

42580:          Dim ShowRibbon As New ButtonTool("HideRibonBar")
42585:          ShowRibbon.SharedProps.Caption = "Hide Ribbon Bar"
42590:          ShowRibbon.SharedProps.AppearancesSmall.Appearance.Image = 136
42595:          UltraToolbarsManager1.Tools.Add(ShowRibbon)
42600:          UltraToolbarsManager1.Tools.Item("HideRibonBar").SharedProps.AppearancesSmall.Appearance.Image = 136

42605:          Dim ShowAdditional As New ButtonTool("LeftShortcutBar")
42610:          ShowAdditional.SharedProps.Caption = "Left Shortcut Bar"
42615:          ShowAdditional.SharedProps.AppearancesSmall.Appearance.Image = 135
42620:          UltraToolbarsManager1.Tools.Add(ShowAdditional)
42625:          UltraToolbarsManager1.Tools.Item("LeftShortcutBar").SharedProps.AppearancesSmall.Appearance.Image = 135

42630:          Dim HideShowAll As New ButtonTool("RibbonMinMax")
42635:          HideShowAll.SharedProps.Caption = "Ribbon Bar Min/Max"
42640:          HideShowAll.SharedProps.AppearancesSmall.Appearance.Image = 132
42645:          UltraToolbarsManager1.Tools.Add(HideShowAll)
42650:          UltraToolbarsManager1.Tools.Item("RibbonMinMax").SharedProps.AppearancesSmall.Appearance.Image = 132

                '''''''''''''''''''''''''''''''''''''''
                'Transmission files Tab
                '''''''''''''''''''''''''''''''''''''''
42655:          Dim ToolBAI_Utils As New ButtonTool("BAIUtilities")
42660:          ToolBAI_Utils.SharedProps.Caption = "BAI Utilities"
42665:          ToolBAI_Utils.SharedProps.AppearancesLarge.Appearance.Image = 139
42670:          UltraToolbarsManager1.Tools.Add(ToolBAI_Utils)
42675:          UltraToolbarsManager1.Tools.Item("BAIUtilities").SharedProps.AppearancesLarge.Appearance.Image = 139

42680:          Dim ToolUpdateBankExpressCode As New ButtonTool("EnterBankExpressCode")
42685:          ToolUpdateBankExpressCode.SharedProps.Caption = "Enter Bank Express Code"
42690:          ToolUpdateBankExpressCode.SharedProps.AppearancesLarge.Appearance.Image = 86
42695:          UltraToolbarsManager1.Tools.Add(ToolUpdateBankExpressCode)
42700:          UltraToolbarsManager1.Tools.Item("EnterBankExpressCode").SharedProps.AppearancesLarge.Appearance.Image = 86

42705:          Dim ToolUpdateBankExpressCodeall As New ButtonTool("UpdateBankExpressCodes")
42710:          ToolUpdateBankExpressCodeall.SharedProps.Caption = "Bank Express Codes"
42715:          ToolUpdateBankExpressCodeall.SharedProps.AppearancesLarge.Appearance.Image = 122
42720:          UltraToolbarsManager1.Tools.Add(ToolUpdateBankExpressCodeall)
42725:          UltraToolbarsManager1.Tools.Item("UpdateBankExpressCodes").SharedProps.AppearancesLarge.Appearance.Image = 122

42730:          Dim ToolAdvancedFileConsolidation As New ButtonTool("PPFileConsoliation")
42735:          ToolAdvancedFileConsolidation.SharedProps.Caption = "Transmission File Consolidation"
42740:          ToolAdvancedFileConsolidation.SharedProps.AppearancesLarge.Appearance.Image = 131
42745:          UltraToolbarsManager1.Tools.Add(ToolAdvancedFileConsolidation)
42750:          UltraToolbarsManager1.Tools.Item("PPFileConsoliation").SharedProps.AppearancesLarge.Appearance.Image = 131

                'Cash Flow addition 7/17/2018
42755:          Dim ToolPPMultOrigAcctsQB As New ButtonTool("PPMultOrigAcctsQB")
42760:          ToolPPMultOrigAcctsQB.SharedProps.Caption = "Multiple Accounts"
42765:          ToolPPMultOrigAcctsQB.SharedProps.AppearancesSmall.Appearance.Image = 143
42770:          UltraToolbarsManager1.Tools.Add(ToolPPMultOrigAcctsQB)
42775:          UltraToolbarsManager1.Tools.Item("PPMultOrigAcctsQB").SharedProps.AppearancesSmall.Appearance.Image = 143

42780:          Dim QATPopUp As New PopupMenuTool("jktestpopup")
42785:          UltraToolbarsManager1.Tools.Add(QATPopUp)
42790:          QATPopUp.SharedProps.Caption = "Pop Up Testing"
42795:          QATPopUp.SharedProps.AppearancesSmall.Appearance.Image = 10
42800:          UltraToolbarsManager1.Tools("jktestpopup").SharedProps.AppearancesLarge.Appearance.Image = 10
42805:          QATPopUp.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
42810:          QATPopUp.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
42815:          QATPopUp.Settings.PopupStyle = Infragistics.Win.UltraWinToolbars.PopupStyle.Menu

42820:          Dim ToolQATTEST As New ButtonTool("button111")
42825:          ToolQATTEST.SharedProps.AppearancesSmall.Appearance.Image = 7
42830:          UltraToolbarsManager1.Tools.Add(ToolQATTEST)
42835:          UltraToolbarsManager1.Tools("button111").SharedProps.AppearancesLarge.Appearance.Image = 7
42840:          ToolQATTEST.SharedProps.AppearancesSmall.Appearance.BackColor = Aquamarine
42845:          ToolQATTEST.SharedProps.Caption = "testing of item on drop down"
42850:          ToolQATTEST.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
42855:          QATPopUp.Tools.AddTool("button111")

42860:          Dim QATPopUp2 As New PopupMenuTool("test2")
42865:          UltraToolbarsManager1.Tools.Add(QATPopUp2)
42870:          QATPopUp2.SharedProps.AppearancesLarge.Appearance.Image = 11
42875:          QATPopUp2.SharedProps.Caption = "testing 2"
42880:          QATPopUp2.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
42885:          QATPopUp2.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
42890:          QATPopUp2.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large


42895:          Dim QATPopUp21 As New ButtonTool("test3")
42900:          UltraToolbarsManager1.Tools.Add(QATPopUp21)
42905:          QATPopUp21.SharedProps.Caption = "this is on a drop down"
42910:          QATPopUp21.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
42915:          QATPopUp21.SharedProps.AppearancesSmall.Appearance.Image = 2
42920:          QATPopUp2.Tools.AddTool("test3")

42925:          Dim appMenuPopup As New PopupMenuTool("JPKMenuPopup")
42930:          appMenuPopup.SharedProps.Caption = "Recent Accounts"
42935:          appMenuPopup.Settings.PopupStyle = Infragistics.Win.UltraWinToolbars.PopupStyle.Menu
42940:          UltraToolbarsManager1.Tools.Add(appMenuPopup)

42945:          Dim appLabelRecent As New LabelTool("JPKLabel")
42950:          appLabelRecent.SharedProps.Caption = "Recent Accounts"
42955:          UltraToolbarsManager1.Tools.Add(appLabelRecent)

42960:          Dim appListRecent As New ListTool("RecentAccounts")
42965:          Dim i As Integer
42970:          Do While i <> intacctcounter

42975:              Dim strlistacct As String
42980:              strlistacct = stracctnames(i)

42985:              appListRecent.ListToolItems.Add(strlistacct, strlistacct)

42990:              i += 1

42995:          Loop
43000:          UltraToolbarsManager1.Tools.Add(appListRecent)

43005:          appMenuPopup.Tools.AddTool("JPKLabel")
43010:          appMenuPopup.Tools.AddTool("RecentAccounts")

                '%%%%%Begin creating the Tabs in the new Ribbon bar design
                '--https://infragistics.com/products/windows-forms/samples/toolbars/ribbon-region

43015:          homeTab = New RibbonTab("HOME")
43020:          UltraToolbarsManager1.Ribbon.Tabs.Add(homeTab)

43025:          reportsTab = New RibbonTab("VIEW")
43030:          UltraToolbarsManager1.Ribbon.Tabs.Add(reportsTab)

43035:          Dim Setup As New RibbonTab("Setup")
43040:          Setup.Caption = "SETTINGS"
43045:          UltraToolbarsManager1.Ribbon.Tabs.Add(Setup)

43050:          Dim AutomationSamplesTab As New RibbonTab("AutomationSamplesTab")
43055:          AutomationSamplesTab.Caption = "AUTOMATION"
43060:          UltraToolbarsManager1.Ribbon.Tabs.Add(AutomationSamplesTab)

                'SIK - This section hides the automation ribbon bar when no samples are visible

43065:          If bolShowSIK01 = False And _
                                bolShowSIK02 = False And _
                                bolShowSIK03 = False And _
                                bolShowSIK04 = False And _
                                bolShowSIK05 = False And _
                                bolShowSIK06 = False And _
                                bolShowSIK07 = False And _
                                bolShowSIK08 = False And _
                                bolShowSIK09 = False And _
                                bolShowSIK10 = False And _
                                bolShowSIK11 = False And _
                                bolShowSIK12 = False And _
                                bolShowSIK13 = False And _
                                bolShowSIK14 = False And _
                                bolShowSIK15 = False And _
                                bolShowSIK16 = False And _
                                bolShowSIK17 = False And _
                                bolShowSIK18 = False And _
                                bolShowSIK19 = False And _
                                bolShowSIK20 = False Then

43070:              AutomationSamplesTab.Visible = False
43075:          Else
43080:              AutomationSamplesTab.Visible = True
43085:          End If


43090:          Dim helpTab As New RibbonTab("HELP")
43095:          UltraToolbarsManager1.Ribbon.Tabs.Add(helpTab)

                'Adding New Ribbon Groups
43100:          Dim NavGroup As New RibbonGroup("Navigation")
43105:          NavGroup.Caption = "Navigation"
43110:          homeTab.Groups.Add(NavGroup)

43115:          Dim HomeGroup As New RibbonGroup("Common Activities")
43120:          HomeGroup.Caption = "Common Activities"
43125:          homeTab.Groups.Add(HomeGroup)

43130:          Dim ReversalsGroup As New RibbonGroup("Reversals")
43135:          ReversalsGroup.Caption = "Ooooops"
43140:          homeTab.Groups.Add(ReversalsGroup)


43145:          Dim Utility As New RibbonGroup("TransUtilities")
43150:          Utility.Caption = "Utilities"
43155:          homeTab.Groups.Add(Utility)

                'This group is hidden further down if a registration key has been entered into the software
43160:          Dim groupBuyNow As New RibbonGroup("BuyNow")
43165:          groupBuyNow.Caption = "Buy Now"
43170:          homeTab.Groups.Add(groupBuyNow)

43175:          Dim AutomationGroup As New RibbonGroup("AutomationSET")
43180:          AutomationGroup.Caption = "Create / Edit"
43185:          AutomationSamplesTab.Groups.Add(AutomationGroup)

43190:          Dim AutomationGroup2 As New RibbonGroup("AutomationRUN")
43195:          AutomationGroup2.Caption = "Click to Run"
43200:          AutomationSamplesTab.Groups.Add(AutomationGroup2)

43205:          If AutomationSamplesTab.Visible = True Then
43210:              AutomationGroup.Visible = True
43215:              AutomationGroup2.Visible = True
43220:          Else
43225:              AutomationGroup.Visible = False
43230:              AutomationGroup2.Visible = False
43235:          End If

                'Group for the All Reports tab
43240:          Dim GroupReports As New RibbonGroup("All Reports")
43245:          GroupReports.Caption = "Reports"
43250:          reportsTab.Groups.Add(GroupReports)

43255:          Dim GroupReportsQuick As New RibbonGroup("Quick View")
43260:          GroupReportsQuick.Caption = "Quick View"
43265:          reportsTab.Groups.Add(GroupReportsQuick)


43270:          Dim GroupReportsNavigation As New RibbonGroup("ViewNavigation")
43275:          GroupReportsNavigation.Caption = "Navigation"
43280:          reportsTab.Groups.Add(GroupReportsNavigation)

43285:          Dim GroupPassword As New RibbonGroup("Security")
43290:          GroupPassword.Caption = "Security"
43295:          Setup.Groups.Add(GroupPassword)

43300:          Dim GroupSettings As New RibbonGroup("Settings")
43305:          GroupSettings.Caption = "Transmission File Settings"
43310:          Setup.Groups.Add(GroupSettings)

43315:          Dim GroupMultiUser As New RibbonGroup("Multiuser")
43320:          GroupMultiUser.Caption = "Multi-User"
43325:          Setup.Groups.Add(GroupMultiUser)

43330:          Dim GroupAdvanced As New RibbonGroup("AdvancedSettings")
43335:          GroupAdvanced.Caption = "Advanced"
43340:          Setup.Groups.Add(GroupAdvanced)

43345:          Dim GroupAutomation As New RibbonGroup("SettingsAutomation")
43350:          GroupAutomation.Caption = "Automation"
43355:          Setup.Groups.Add(GroupAutomation)

43360:          Dim GroupOnlineSupport As New RibbonGroup("Updates")
43365:          GroupOnlineSupport.Caption = "Updates"
43370:          helpTab.Groups.Add(GroupOnlineSupport)

43375:          Dim GroupOnlineHelp As New RibbonGroup("Support")
43380:          GroupOnlineHelp.Caption = "Support"
43385:          helpTab.Groups.Add(GroupOnlineHelp)

43390:          Dim GroupAbout As New RibbonGroup("License")
43395:          GroupAbout.Caption = "License"
43400:          helpTab.Groups.Add(GroupAbout)
                '%%%%%End creating the Tabs in the new Ribbon bar design


                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Adding Tools to groups - this is the code to support the ribbon bar buttons
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
43405:          NavGroup.Tools.AddTool("Home")
43410:          NavGroup.Tools("Home").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43415:          NavGroup.Tools.AddTool("BackToWelcome")
43420:          NavGroup.Tools("BackToWelcome").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43425:          NavGroup.Tools.AddTool("QuickStartBPP")
43430:          NavGroup.Tools("QuickStartBPP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

43435:          HomeGroup.Tools.AddTool("ImportMainGL")
43440:          HomeGroup.Tools("ImportMainGL").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43445:          HomeGroup.Tools.AddTool("AddManualRegular")
43450:          HomeGroup.Tools("AddManualRegular").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large '06/01/2021
43455:          HomeGroup.Tools.AddTool("Edit or Delete RecordsBPP")
43460:          HomeGroup.Tools("Edit or Delete RecordsBPP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43465:          HomeGroup.Tools.AddTool("CreateACHFilePage")
43470:          HomeGroup.Tools("CreateACHFilePage").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large '06/01/2021
43475:          HomeGroup.Tools.AddTool("HomeReports")
43480:          HomeGroup.Tools("HomeReports").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

43485:          ReversalsGroup.Tools.AddTool("TransRecordsDelete")
43490:          ReversalsGroup.Tools.AddTool("TransDeleteEntireImport")
43495:          ReversalsGroup.Tools.AddTool("TransmarkToResend")

43500:          Utility.Tools.AddTool("BAIUtilities")
43505:          Utility.Tools("BAIUtilities").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43510:          Utility.Tools.AddTool("PPFileConsoliation")
43515:          Utility.Tools("PPFileConsoliation").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43520:          Utility.Tools.AddTool("QBTransactions")
43525:          Utility.Tools("QBTransactions").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                'If registration key has been entered, Hide "Buy Now" button on ribbon bar

43530:          If bolisregistered = True Then
43535:              groupBuyNow.Visible = False
43540:          Else
43545:              groupBuyNow.Visible = True
43550:              groupBuyNow.Tools.AddTool("BuyNowBPP")
43555:              groupBuyNow.Tools("BuyNowBPP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43560:          End If

43565:          AutomationGroup.Tools.AddTool("SIK")
43570:          AutomationGroup.Tools("SIK").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

43575:          Try
43580:              If rsttblPersistent2.Fields("fldPers2bool23").Value Is DBNull.Value Then
43585:              Else
43590:                  If rsttblPersistent2.Fields("fldPers2bool23").Value = True Then
43595:                      AutomationGroup.Tools.AddTool("GlobalAutomation")
43600:                      AutomationGroup.Tools("GlobalAutomation").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
43605:                  Else

43610:                  End If
43615:              End If
43620:          Catch ex As Exception
43625:          End Try


43630:          AutomationGroup.Tools.AddTool("CP")
43635:          AutomationGroup.Tools("CP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

43640:          If bolShowSIK01 = True Then
43645:              AutomationGroup2.Tools.AddTool("SIK01")
43650:              AutomationGroup2.Tools("SIK01").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43655:          End If
43660:          If bolShowSIK02 = True Then
43665:              AutomationGroup2.Tools.AddTool("SIK02")
43670:              AutomationGroup2.Tools("SIK02").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43675:          End If
43680:          If bolShowSIK03 = True Then
43685:              AutomationGroup2.Tools.AddTool("SIK03")
43690:              AutomationGroup2.Tools("SIK03").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43695:          End If
43700:          If bolShowSIK04 = True Then
43705:              AutomationGroup2.Tools.AddTool("SIK04")
43710:              AutomationGroup2.Tools("SIK04").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43715:          End If
43720:          If bolShowSIK05 = True Then
43725:              AutomationGroup2.Tools.AddTool("SIK05")
43730:              AutomationGroup2.Tools("SIK05").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43735:          End If
43740:          If bolShowSIK06 = True Then
43745:              AutomationGroup2.Tools.AddTool("SIK06")
43750:              AutomationGroup2.Tools("SIK06").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43755:          End If
43760:          If bolShowSIK07 = True Then
43765:              AutomationGroup2.Tools.AddTool("SIK07")
43770:              AutomationGroup2.Tools("SIK07").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43775:          End If
43780:          If bolShowSIK08 = True Then
43785:              AutomationGroup2.Tools.AddTool("SIK08")
43790:              AutomationGroup2.Tools("SIK08").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43795:          End If
43800:          If bolShowSIK09 = True Then
43805:              AutomationGroup2.Tools.AddTool("SIK09")
43810:              AutomationGroup2.Tools("SIK09").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43815:          End If
43820:          If bolShowSIK10 = True Then
43825:              AutomationGroup2.Tools.AddTool("SIK10")
43830:              AutomationGroup2.Tools("SIK10").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43835:          End If
43840:          If bolShowSIK11 = True Then
43845:              AutomationGroup2.Tools.AddTool("SIK11")
43850:              AutomationGroup2.Tools("SIK11").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43855:          End If
43860:          If bolShowSIK12 = True Then
43865:              AutomationGroup2.Tools.AddTool("SIK12")
43870:              AutomationGroup2.Tools("SIK12").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43875:          End If
43880:          If bolShowSIK13 = True Then
43885:              AutomationGroup2.Tools.AddTool("SIK13")
43890:              AutomationGroup2.Tools("SIK13").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43895:          End If
43900:          If bolShowSIK14 = True Then
43905:              AutomationGroup2.Tools.AddTool("SIK14")
43910:              AutomationGroup2.Tools("SIK14").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43915:          End If
43920:          If bolShowSIK15 = True Then
43925:              AutomationGroup2.Tools.AddTool("SIK15")
43930:              AutomationGroup2.Tools("SIK15").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43935:          End If
43940:          If bolShowSIK16 = True Then
43945:              AutomationGroup2.Tools.AddTool("SIK16")
43950:              AutomationGroup2.Tools("SIK16").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43955:          End If
43960:          If bolShowSIK17 = True Then
43965:              AutomationGroup2.Tools.AddTool("SIK17")
43970:              AutomationGroup2.Tools("SIK17").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43975:          End If
43980:          If bolShowSIK18 = True Then
43985:              AutomationGroup2.Tools.AddTool("SIK18")
43990:              AutomationGroup2.Tools("SIK18").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
43995:          End If
44000:          If bolShowSIK19 = True Then
44005:              AutomationGroup2.Tools.AddTool("SIK19")
44010:              AutomationGroup2.Tools("SIK19").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44015:          End If
44020:          If bolShowSIK20 = True Then
44025:              AutomationGroup2.Tools.AddTool("SIK20")
44030:              AutomationGroup2.Tools("SIK20").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44035:          End If

44040:          GroupReports.Tools.AddTool("Reports")
44045:          GroupReports.Tools("Reports").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44050:          GroupReports.Tools.AddTool("Edit or Delete RecordsBPP")
44055:          GroupReports.Tools("Edit or Delete RecordsBPP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44060:          GroupReports.Tools.AddTool("Past3Months")
44065:          GroupReports.Tools("Past3Months").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44070:          GroupReports.Tools.AddTool("ImportLogs")
44075:          GroupReports.Tools("ImportLogs").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44080:          GroupReports.Tools.AddTool("TransmittalLogs")
44085:          GroupReports.Tools("TransmittalLogs").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

44090:          GroupReportsQuick.Tools.AddTool("LastFileCreated")
44095:          GroupReportsQuick.Tools("LastFileCreated").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44100:          GroupReportsQuick.Tools.AddTool("ViewArchiveFolder")
44105:          GroupReportsQuick.Tools("ViewArchiveFolder").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

44110:          GroupReportsNavigation.Tools.AddTool("DisplayMainMenu")
44115:          GroupReportsNavigation.Tools("DisplayMainMenu").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44120:          GroupReportsNavigation.Tools.AddTool("HideRibonBar")
44125:          GroupReportsNavigation.Tools("HideRibonBar").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44130:          GroupReportsNavigation.Tools.AddTool("RibbonMinMax")
44135:          GroupReportsNavigation.Tools("RibbonMinMax").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

44140:          GroupSettings.Tools.AddTool("EnterBankExpressCode")
44145:          GroupSettings.Tools("EnterBankExpressCode").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44150:          GroupSettings.Tools.AddTool("TransmitToBank")
44155:          GroupSettings.Tools("TransmitToBank").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

44160:          GroupPassword.Tools.AddTool("SecurityAdmin")
44165:          GroupPassword.Tools("SecurityAdmin").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44170:          GroupPassword.Tools.AddTool("EncryptFile")
44175:          GroupPassword.Tools("EncryptFile").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44180:          GroupPassword.Tools.AddTool("ChangeUserPWD")
44185:          GroupPassword.Tools("ChangeUserPWD").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

44190:          GroupMultiUser.Tools.AddTool("MigrateToSQL")
44195:          GroupMultiUser.Tools("MigrateToSQL").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44200:          GroupMultiUser.Tools.AddTool("MigrateToCitrix")
44205:          GroupMultiUser.Tools("MigrateToCitrix").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44210:          GroupMultiUser.Tools.AddTool("CitrixMaint")
44215:          GroupMultiUser.Tools("CitrixMaint").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

44220:          GroupAdvanced.Tools.AddTool("OptionsGeneral")
44225:          GroupAdvanced.Tools("OptionsGeneral").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44230:          GroupAdvanced.Tools.AddTool("Maintenance")
44235:          GroupAdvanced.Tools("Maintenance").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44240:          GroupAdvanced.Tools.AddTool("PPMultOrigAcctsQB")
44245:          GroupAdvanced.Tools("PPMultOrigAcctsQB").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44250:          GroupAdvanced.Tools.AddTool("Archive")
44255:          GroupAdvanced.Tools("Archive").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

44260:          GroupAutomation.Tools.AddTool("SIK")
44265:          GroupAutomation.Tools("SIK").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44270:          GroupAutomation.Tools.AddTool("CP")
44275:          GroupAutomation.Tools("CP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

44280:          GroupOnlineSupport.Tools.AddTool("UpdateServicePack")
44285:          GroupOnlineSupport.Tools("UpdateServicePack").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44290:          GroupOnlineSupport.Tools.AddTool("UpdateBankExpressCodes")
44295:          GroupOnlineSupport.Tools("UpdateBankExpressCodes").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

44300:          GroupOnlineHelp.Tools.AddTool("HelpTopics")
44305:          GroupOnlineHelp.Tools("HelpTopics").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44310:          GroupOnlineHelp.Tools.AddTool("Website")
44315:          GroupOnlineHelp.Tools("Website").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44320:          GroupOnlineHelp.Tools.AddTool("VideosFAQs")
44325:          GroupOnlineHelp.Tools("VideosFAQs").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44330:          GroupOnlineHelp.Tools.AddTool("EmailQuestion")
44335:          GroupOnlineHelp.Tools("EmailQuestion").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44340:          GroupOnlineHelp.Tools.AddTool("StartOnlineMeeting")
44345:          GroupOnlineHelp.Tools("StartOnlineMeeting").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

44350:          GroupAbout.Tools.AddTool("About")
44355:          GroupAbout.Tools("About").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44360:          GroupAbout.Tools.AddTool("Website2")
44365:          GroupAbout.Tools("Website2").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44370:          GroupAbout.Tools.AddTool("BuyNowBPP")
44375:          GroupAbout.Tools("BuyNowBPP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
44380:          GroupAbout.Tools.AddTool("EnterLicenseCodes")
44385:          GroupAbout.Tools("EnterLicenseCodes").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44390:          GroupAbout.Tools.AddTool("OrderingInfo")
44395:          GroupAbout.Tools("OrderingInfo").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
44400:          GroupAbout.Tools.AddTool("EULA")
44405:          GroupAbout.Tools("EULA").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                'Apps Menu
44410:          ACHApplicationMenu = UltraToolbarsManager1.Ribbon.ApplicationMenu2010
44415:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("New Account")
44420:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("OpenAccount")
44425:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("DeleteAccount")
44430:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("JPKMenuPopup")
44435:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppClone")
44440:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppBackup")
44445:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppRestore")
44450:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppFix")
44455:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppEnterLicense")
44460:          ACHApplicationMenu.NavigationMenu.Tools.AddTool("ExitSoftware")


                'This disables the Migrate area on the ribbon bar if registered for 1 computer
44465:          If bolisregistered = True Then

44470:              Select Case strregplatform
                        ' Only a registered copy whose strregplatform is 1 or 5 gets
                        ' MigrateToCitrix, CitrixMaint and MigrateToSQL disabled. Any other
                        ' registered value, or an unregistered copy, enables all three. The Citrix
                        ' and database checks that follow can still override this result. For
                        ' example, with platform 5 and bolisCitrix True, MigrateToSQL and
                        ' MigrateToCitrix stay disabled, but CitrixMaint is switched back on.
                        Case 1, 5
44475:                      ToolAdvancedCitrix.SharedProps.Enabled = False
44480:                      ToolCitrix.SharedProps.Enabled = False
44485:                      ToolAdvancedMigrateToSQL.SharedProps.Enabled = False
44490:                  Case Else
44495:                      ToolAdvancedCitrix.SharedProps.Enabled = True
44500:                      ToolCitrix.SharedProps.Enabled = True
44505:                      ToolAdvancedMigrateToSQL.SharedProps.Enabled = True
44510:              End Select

                Else
44515:              ToolAdvancedCitrix.SharedProps.Enabled = True
44520:              ToolCitrix.SharedProps.Enabled = True
44525:              ToolAdvancedMigrateToSQL.SharedProps.Enabled = True
44530:          End If

44535:          If bolisCitrix = True Then
44540:              ToolAdvancedCitrix.SharedProps.Enabled = False
44545:              ToolCitrix.SharedProps.Enabled = True
44550:          End If
                'Next need to adjust things according to database selection
44555:          Select Case intDatabase
                    ' Database 1 keeps the enabled states set above. Database 2 disables
                    ' MigrateToSQL and the ribbon Fix tool, and hides AppFix in the application
                    ' menu. Any other value changes nothing. Because this check comes last, it
                    ' wins over the registration step: an unregistered copy with intDatabase 2 has
                    ' MigrateToSQL enabled first and then disabled here.
                    Case 1
                        'nothing at this time
44560:              Case 2
44565:                  ToolAdvancedMigrateToSQL.SharedProps.Enabled = False
44570:                  ToolFix.SharedProps.Enabled = False
44575:                  ToolAppFix.SharedProps.Visible = False
44580:          End Select
44585:          If bolShowViewTabonRestart = True Then
44590:              UltraToolbarsManager1.Ribbon.SelectedTab = reportsTab
44595:          Else
44600:              UltraToolbarsManager1.Ribbon.SelectedTab = homeTab
44605:          End If

44610:          UltraToolbarsManager1.CreationFilter = New CustomCreationFilter(ArrowRemoving.Remove) ' My IUIElementCreationFilter object will remove the arrows.

44615:          UltraToolbarsManager1.EndUpdate()
44620:      End If

44625:  Catch ex As Exception
44630:      MsgBox(strGlobalErrorString & vbCrLf & _
                   "Procedure: PRINEREX.frmMainNET.BuildBPPRibbonBar " & vbCrLf & _
                   Err.Description & vbCrLf & "Error Number: " & Err.Number & _
                   vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
44635:  End Try

    End Sub

End Class
