Imports PRINEREX.Module1
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports System.Search
Imports system
Imports Microsoft.Win32

Imports Infragistics.Excel
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar
Imports Microsoft.Vbe.Interop


Imports IPWorksZip
Imports System.IO
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.ComponentModel
Imports System.Data.SqlClient


Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing.Printing
Imports System.Deployment.Application
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the bank reconciliation ribbon from scratch: the quick-access toolbar, every tool in
    ''' UltraToolbarsManager1.Tools, the HOME, VIEW, SETTINGS, AUTOMATION and HELP tabs with their
    ''' groups, and the application menu. Tools are registered first and placed by key afterwards.
    ''' It reads bolSuppressQAT, bolOffice2013, the bolShowSIK flags, the recent account names,
    ''' rsttblPersistent2, bolisregistered, strregplatform, bolisCitrix, intDatabase and
    ''' bolShowViewTabonRestart, and does nothing while bolFirstRibbon is True.
    ''' </summary>
    Public Sub BuildBankRecRibbonBar()
        ' These locals hold tools while their captions and images are set. Once a tool is added to
        ' UltraToolbarsManager1.Tools it can be found again by key. Several variables are assigned
        ' a second tool further down (itembtnImportDefaultBR, itembtnImportBAIBR, itembtnBackup,
        ' itembtnRestore). After that, the variable refers to the later tool and the earlier one
        ' is reachable only by its key string.
        Dim itembtnImportACH As ButtonTool
        Dim itembtnReports As ButtonTool
        Dim itembtnBackToWelcome As ButtonTool
        Dim itembtnACHSetup As ButtonTool
        Dim itembtnFix As ButtonTool
        Dim itembtnCitrixMaint As ButtonTool
        Dim itembtnMigrateToSQL As ButtonTool
        Dim itembtnBackup As ButtonTool
        Dim itembtnRestore As ButtonTool
        Dim itembtnimportLogs As ButtonTool
        Dim itembtnMigrateToSQLNEW As ButtonTool
        Dim itembtnABANumbersByBank As ButtonTool
        Dim itembtnABANumbersByOther As ButtonTool
        Dim itembtnPeriodList As ButtonTool
        Dim itembtnClone As ButtonTool
        Dim itembtnAppFix As ButtonTool
        Dim itembtnImportDefaultBR As ButtonTool
        Dim itembtnImportACHBR As ButtonTool
        Dim itembtnImportBAIBR As ButtonTool
        Dim itembtnMatchingRules As ButtonTool
        Dim itembtnRules As ButtonTool
        Dim itembtnImportMerchants As ButtonTool
        Dim itembtnImportGF As ButtonTool
        Dim itembtnRecReport As ButtonTool
        Dim itmbtnImportBAI As ButtonTool
        Dim itembtnDefaultSetup As ButtonTool
        Dim itembtnQBTransactions As ButtonTool
        Dim itmbtnQBCPreNotes As ButtonTool
        Dim itembtnStartOnlineMeeting As ButtonTool
        Dim itembtnVideosFAQs As ButtonTool
        Dim itembtnEmailQuestion As ButtonTool
        Dim itembtnImportMultBRUTILITIES As ButtonTool
        Dim itembtnSIK01 As ButtonTool
        Dim itembtnSIK02 As ButtonTool
        Dim itembtnSIK03 As ButtonTool
        Dim itembtnSIK04 As ButtonTool
        Dim itembtnSIK05 As ButtonTool
        Dim itembtnSIK06 As ButtonTool
        Dim itembtnSIK07 As ButtonTool
        Dim itembtnSIK08 As ButtonTool
        Dim itembtnSIK09 As ButtonTool
        Dim itembtnSIK10 As ButtonTool
        Dim itembtnSIK11 As ButtonTool
        Dim itembtnSIK12 As ButtonTool
        Dim itembtnSIK13 As ButtonTool
        Dim itembtnSIK14 As ButtonTool
        Dim itembtnSIK15 As ButtonTool
        Dim itembtnSIK16 As ButtonTool
        Dim itembtnSIK17 As ButtonTool
        Dim itembtnSIK18 As ButtonTool
        Dim itembtnSIK19 As ButtonTool
        Dim itembtnSIK20 As ButtonTool
        Dim itembtnUpdateBAICodes As ButtonTool

        ' No value is assigned here. As a local Integer it starts at 0 on every call, which the
        ' recent-accounts loop relies on.
        Dim mycatcounter As Integer
        ' NewTab holds the AUTOMATION tab and SetupTab the SETTINGS tab. Unlike homeTab and
        ' reportsTab they are locals, so after this method they can be reached only through
        ' Ribbon.Tabs by their keys AutomationSamplesTab and Setup.
        Dim NewTab As RibbonTab
        Dim SetupTab As RibbonTab

        ' toolitem receives one account name on each pass of the recent-accounts loop. The same
        ' value is then passed as both the key and the text of the list item.
        Dim toolitem As String


        ' menugroup listing
        Dim GroupSetupSecurity As RibbonGroup
        ' GroupSetupSecurity, GroupSetupMulti and GroupSetupAdvan become the groups of the
        ' SETTINGS tab and are added in that order. Security therefore appears left of Multi-User,
        ' which appears left of Advanced Settings.
        Dim GroupSetupMulti As RibbonGroup
        Dim GroupSetupAdvan As RibbonGroup

        ' Everything from the clear-out to EndUpdate runs inside this Try. An exception at any
        ' step skips every step after it and goes straight to the message box in the Catch. The
        ' placements, enable rules and tab selection that come later are then not applied for that
        ' build.
        Try

            ' The whole build runs only while bolFirstRibbon is False. When it is True, the
            ' existing ribbon is left untouched and nothing is cleared.
            If bolFirstRibbon = False Then

                ' Suspends updating for the many changes that follow. It is paired with EndUpdate
                ' at the end of this block.
                UltraToolbarsManager1.BeginUpdate()
                ' Every key below is added again on each build, and a key can appear in the Tools
                ' collection only once, so both collections are emptied first.
                UltraToolbarsManager1.Ribbon.Tabs.Clear()
                UltraToolbarsManager1.Tools.Clear()
                ' Ribbon.Visible is set to True on every build. A ribbon that was hidden before
                ' the rebuild is visible again once this method has run.
                UltraToolbarsManager1.Ribbon.Visible = True

                ' Every numeric Image value below is an index into one of these lists:
                ' AppearancesLarge into ilistAlphaLarge32, AppearancesSmall into
                ' ilistAlphaSmall16. Reordering or swapping a list changes every icon at once, and
                ' the same number picks a different picture from each list.
                UltraToolbarsManager1.ImageListLarge = Me.ilistAlphaLarge32 ' IMPORTANT PLEASE SEE
                UltraToolbarsManager1.ImageListSmall = Me.ilistAlphaSmall16

                ' The quick-access buttons below are still created and added when the toolbar is
                ' hidden.
                If bolSuppressQAT Then
                    UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = False
                Else
                    UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = True
                End If


                ' Only the later assignment to Location, made after the three buttons are added,
                ' takes effect. The toolbar ends up above the ribbon.
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = QuickAccessToolbarLocation.BelowRibbon

                ' The same pattern is used throughout: a tool is first added to
                ' UltraToolbarsManager1.Tools, then placed on a toolbar, menu or group with
                ' AddTool using the same key string. AddTool finds the tool only by key, so
                ' registration must come first and the strings must match exactly.
                Dim itemHomeQAT As New ButtonTool("HomeQAT")
                ' HomeQAT has the same caption, Home, as the Home tool in the HOME tab's
                ' Navigation group, but the keys differ. A click on the quick-access button and a
                ' click on the ribbon button therefore arrive as two different tools.
                itemHomeQAT.SharedProps.Caption = "Home"
                ' Only a small image is set, and the quick-access toolbar is the only place this
                ' method puts the tool.
                itemHomeQAT.SharedProps.AppearancesSmall.Appearance.Image = 119
                UltraToolbarsManager1.Tools.Add(itemHomeQAT)
                ' AddTool places the already registered tool on the quick-access toolbar by key.
                ' The three AddTool calls give the left-to-right order Home, Navigate Back,
                ' Navigate Forward.
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("HomeQAT")

                Dim itemLeftQAT As New ButtonTool("LeftQAT")
                itemLeftQAT.SharedProps.Caption = "Navigate Back"
                ' Index 110 comes from the small list. The forward button next to it uses 111 from
                ' the small list, while SecurityAdmin uses 111 from the large list, so those two
                ' 111s are different pictures.
                itemLeftQAT.SharedProps.AppearancesSmall.Appearance.Image = 110
                UltraToolbarsManager1.Tools.Add(itemLeftQAT)
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("LeftQAT")

                Dim itemRightQAT As New ButtonTool("RightQAT")
                itemRightQAT.SharedProps.Caption = "Navigate Forward"
                itemRightQAT.SharedProps.AppearancesSmall.Appearance.Image = 111
                UltraToolbarsManager1.Tools.Add(itemRightQAT)
                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddTool("RightQAT")

                UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Location = QuickAccessToolbarLocation.AboveRibbon

                ' This key contains a space, and the application menu refers to it by the same
                ' spaced string.
                Dim itembtnNewButton As New ButtonTool("New Account")
                ' New Account, OpenAccount and DeleteAccount get captions but no image. Their only
                ' placements are the first three entries of the application menu, in that order.
                itembtnNewButton.SharedProps.Caption = "New Account"
                UltraToolbarsManager1.Tools.Add(itembtnNewButton)

                Dim itembtnOpen1 As New ButtonTool("OpenAccount")
                ' The key OpenAccount has no space, unlike New Account above. Each key must be
                ' written exactly as registered wherever it is used.
                itembtnOpen1.SharedProps.Caption = "Open Account"
                UltraToolbarsManager1.Tools.Add(itembtnOpen1)

                Dim itembtnDeleteAccount As New ButtonTool("DeleteAccount")
                itembtnDeleteAccount.SharedProps.Caption = "Delete Account"
                UltraToolbarsManager1.Tools.Add(itembtnDeleteAccount)

                ' The App* tools are kept apart from Backup, Restore and Fix further down, so the
                ' application-menu entries can be enabled or hidden independently of the ribbon
                ' ones.
                itembtnClone = New ButtonTool("AppClone")
                ' AppClone is the fifth entry of the application menu, right after the Recent
                ' Accounts popup. The words Upsize / Copy Account appear only in its caption, not
                ' in its key.
                itembtnClone.SharedProps.Caption = "Upsize / Copy Account"
                UltraToolbarsManager1.Tools.Add(itembtnClone)

                ' itembtnBackup and itembtnRestore are assigned again further down to the ribbon
                ' tools. After that these variables no longer point to AppBackup and AppRestore,
                ' which can then be reached by key only.
                itembtnBackup = New ButtonTool("AppBackup")
                itembtnBackup.SharedProps.Caption = "Backup"
                UltraToolbarsManager1.Tools.Add(itembtnBackup)

                itembtnRestore = New ButtonTool("AppRestore")
                itembtnRestore.SharedProps.Caption = "Restore"
                UltraToolbarsManager1.Tools.Add(itembtnRestore)

                ' AppFix is kept in its own variable, separate from itembtnFix. The database rule
                ' at the end of the method hides this application-menu copy through that variable.
                itembtnAppFix = New ButtonTool("AppFix")
                itembtnAppFix.SharedProps.Caption = "Fix"
                UltraToolbarsManager1.Tools.Add(itembtnAppFix)

                ' AppEnterLicense goes in the application menu. The HELP tab has its own tool,
                ' EnterLicenseCodes, with the same caption.
                Dim itembtnEnterLicense As New ButtonTool("AppEnterLicense")
                itembtnEnterLicense.SharedProps.Caption = "Enter / Remove License Codes"
                UltraToolbarsManager1.Tools.Add(itembtnEnterLicense)

                Dim itembtnOptionsApp As New ButtonTool("AppOptions")
                itembtnOptionsApp.SharedProps.Caption = "Options"
                itembtnOptionsApp.SharedProps.AppearancesSmall.Appearance.Image = 36
                UltraToolbarsManager1.Tools.Add(itembtnOptionsApp)
                ' Tools("AppOptions") returns the tool just added. This writes the large image of
                ' that same tool, whose small image was set above. SharedProps are common to every
                ' placement.
                UltraToolbarsManager1.Tools("AppOptions").SharedProps.AppearancesLarge.Appearance.Image = 36

                ' ExitSoftware is the last tool added to the application menu, so it sits at the
                ' bottom of the navigation list.
                Dim itembtnExitRibbon As New ButtonTool("ExitSoftware")
                itembtnExitRibbon.SharedProps.Caption = "Exit"
                UltraToolbarsManager1.Tools.Add(itembtnExitRibbon)

                Dim itembtnSendToBank As New ButtonTool("TransmitToBank")
                itembtnSendToBank.SharedProps.Caption = "Transmission Options"
                itembtnSendToBank.SharedProps.AppearancesLarge.Appearance.Image = 113
                UltraToolbarsManager1.Tools.Add(itembtnSendToBank)
                UltraToolbarsManager1.Tools("TransmitToBank").SharedProps.AppearancesLarge.Appearance.Image = 113


                ' OptionsGeneral gets only a small image, which matches the Normal size it is
                ' given as the first entry of Advanced Settings on the SETTINGS tab.
                Dim itembtnOptionsGeneral As New ButtonTool("OptionsGeneral")
                itembtnOptionsGeneral.SharedProps.Caption = "Import, Matching, System"
                itembtnOptionsGeneral.SharedProps.AppearancesSmall.Appearance.Image = 128
                UltraToolbarsManager1.Tools.Add(itembtnOptionsGeneral)
                UltraToolbarsManager1.Tools("OptionsGeneral").SharedProps.AppearancesSmall.Appearance.Image = 128

                ' Maintenance follows OptionsGeneral in Advanced Settings. Like it, it has Normal
                ' size and only a small image.
                Dim itembtnMaint As New ButtonTool("Maintenance")
                itembtnMaint.SharedProps.Caption = "Maintenance"
                itembtnMaint.SharedProps.AppearancesSmall.Appearance.Image = 127
                UltraToolbarsManager1.Tools.Add(itembtnMaint)
                UltraToolbarsManager1.Tools("Maintenance").SharedProps.AppearancesSmall.Appearance.Image = 127

                ' The key is Archive while the caption reads Archive/Restore. It is the last tool
                ' placed in Advanced Settings, after PPMultOrigAcctsQB.
                Dim itembtnArchiveYear As New ButtonTool("Archive")
                itembtnArchiveYear.SharedProps.Caption = "Archive/Restore"
                itembtnArchiveYear.SharedProps.AppearancesSmall.Appearance.Image = 129
                UltraToolbarsManager1.Tools.Add(itembtnArchiveYear)
                UltraToolbarsManager1.Tools("Archive").SharedProps.AppearancesSmall.Appearance.Image = 129

                ' BuyNowBR, captioned Online Store, is the third Large tool of the HELP tab's
                ' License group, after About and Website2.
                Dim itembtnBuyNowBR As New ButtonTool("BuyNowBR")
                itembtnBuyNowBR.SharedProps.Caption = "Online Store"
                itembtnBuyNowBR.SharedProps.AppearancesLarge.Appearance.Image = 101
                UltraToolbarsManager1.Tools.Add(itembtnBuyNowBR)
                UltraToolbarsManager1.Tools("BuyNowBR").SharedProps.AppearancesLarge.Appearance.Image = 101

                ' Website2 is the tool whose caption is Website, and it goes in the License group.
                ' The tool keyed Website carries the checklists caption and goes in Support, so
                ' the keys and captions of these two do not line up.
                Dim itembtnwebsite2 As New ButtonTool("Website2")
                itembtnwebsite2.SharedProps.Caption = "Website"
                itembtnwebsite2.SharedProps.AppearancesLarge.Appearance.Image = 126
                UltraToolbarsManager1.Tools.Add(itembtnwebsite2)
                UltraToolbarsManager1.Tools("Website2").SharedProps.AppearancesLarge.Appearance.Image = 126


                ' BackToWelcome is the second Large button of the HOME Navigation group, between
                ' Home and QuickStartBR.
                itembtnBackToWelcome = New ButtonTool("BackToWelcome")
                itembtnBackToWelcome.SharedProps.Caption = "Back to Welcome"
                itembtnBackToWelcome.SharedProps.AppearancesLarge.Appearance.Image = 83
                UltraToolbarsManager1.Tools.Add(itembtnBackToWelcome)
                UltraToolbarsManager1.Tools("BackToWelcome").SharedProps.AppearancesLarge.Appearance.Image = 83


                Dim itembtnEncrypt As New ButtonTool("Encrypt")
                itembtnEncrypt.SharedProps.Caption = "Encrypt"
                UltraToolbarsManager1.Tools.Add(itembtnEncrypt)

                ' A popup menu with a segmented arrow draws the drop-down arrow as its own segment
                ' beside the button face. Its entries are the three import choices added below.
                Dim itemImportMainBRBank As New PopupMenuTool("ImportMainBRBank")
                UltraToolbarsManager1.Tools.Add(itemImportMainBRBank)
                ' Large index 133 here comes from the large list. DisplayMainMenu uses 133 from
                ' the small list, so the two are different pictures.
                itemImportMainBRBank.SharedProps.AppearancesLarge.Appearance.Image = 133
                itemImportMainBRBank.SharedProps.Caption = "Import Bank"
                itemImportMainBRBank.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itemImportMainBRBank.DropDownArrowStyle = DropDownArrowStyle.Segmented
                ' The menu tool's own InstanceProps asks for Large. Its placement in Common
                ' Activities sets Large again on that group's instance, so both settings agree.
                itemImportMainBRBank.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' ImportDefaultBRBank is the first entry of the bank import menu. The ACH and BAI
                ' entries follow in the order of their AddTool calls.
                itembtnImportDefaultBR = New ButtonTool("ImportDefaultBRBank")
                UltraToolbarsManager1.Tools.Add(itembtnImportDefaultBR)
                ' The G/L default entry below repeats this caption word for word, so on screen the
                ' two menus list identical text.
                itembtnImportDefaultBR.SharedProps.Caption = "Import Excel, comma/csv and tab delimited files (default)"
                itembtnImportDefaultBR.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnImportDefaultBR.SharedProps.AppearancesSmall.Appearance.Image = 90


                ' The bank menu's items are keyed ...BRBank and the G/L menu's ...GL, with
                ' matching captions and icons. Only the key tells which menu a click came from.
                itemImportMainBRBank.Tools.AddTool("ImportDefaultBRBank")


                itembtnImportACHBR = New ButtonTool("ImportACHBRBank")
                UltraToolbarsManager1.Tools.Add(itembtnImportACHBR)
                itembtnImportACHBR.SharedProps.Caption = "Import ACH Files"
                itembtnImportACHBR.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                ' Small index 92 is used by both ACH entries, bank and G/L, so they show the same
                ' picture.
                itembtnImportACHBR.SharedProps.AppearancesSmall.Appearance.Image = 92
                itemImportMainBRBank.Tools.AddTool("ImportACHBRBank")


                itembtnImportBAIBR = New ButtonTool("ImportBAIBRBank")
                UltraToolbarsManager1.Tools.Add(itembtnImportBAIBR)
                itembtnImportBAIBR.SharedProps.Caption = "Import BAI Files"
                itembtnImportBAIBR.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                ' Small index 93 is also used by ImportBAIBRGL and ImportMerchantNumbers, all from
                ' the small list. All three show the same picture.
                itembtnImportBAIBR.SharedProps.AppearancesSmall.Appearance.Image = 93
                itemImportMainBRBank.Tools.AddTool("ImportBAIBRBank")

                ' The G/L menu mirrors the bank menu but has its own large image, 134. It is
                ' placed in Common Activities right after ImportMainBRBank.
                Dim itemImportMainGL As New PopupMenuTool("ImportMainGL")
                UltraToolbarsManager1.Tools.Add(itemImportMainGL)
                itemImportMainGL.SharedProps.AppearancesLarge.Appearance.Image = 134
                itemImportMainGL.SharedProps.Caption = "Import G/L"
                itemImportMainGL.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itemImportMainGL.DropDownArrowStyle = DropDownArrowStyle.Segmented
                ' Large is asked for here as with the bank menu, and the Common Activities
                ' placement sets Large again on its own instance.
                itemImportMainGL.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large



                ' itembtnImportDefaultBR is reused here for the G/L tool. The bank tool keeps its
                ' key ImportDefaultBRBank, but from here on the variable points to
                ' ImportDefaultGL.
                itembtnImportDefaultBR = New ButtonTool("ImportDefaultGL")
                UltraToolbarsManager1.Tools.Add(itembtnImportDefaultBR)
                itembtnImportDefaultBR.SharedProps.Caption = "Import Excel, comma/csv and tab delimited files (default)"
                itembtnImportDefaultBR.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnImportDefaultBR.SharedProps.AppearancesSmall.Appearance.Image = 90

                itemImportMainGL.Tools.AddTool("ImportDefaultGL")


                ' The G/L ACH tool uses itembtnImportACH, while the bank ACH tool used
                ' itembtnImportACHBR. Unlike the default and BAI entries, this entry does not
                ' reuse a variable.
                itembtnImportACH = New ButtonTool("ImportACHGL")
                UltraToolbarsManager1.Tools.Add(itembtnImportACH)
                itembtnImportACH.SharedProps.Caption = "Import ACH Files"
                itembtnImportACH.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnImportACH.SharedProps.AppearancesSmall.Appearance.Image = 92
                itemImportMainGL.Tools.AddTool("ImportACHGL")


                ' The same reuse applies: from here on itembtnImportBAIBR refers to ImportBAIBRGL,
                ' not ImportBAIBRBank.
                itembtnImportBAIBR = New ButtonTool("ImportBAIBRGL")
                UltraToolbarsManager1.Tools.Add(itembtnImportBAIBR)
                itembtnImportBAIBR.SharedProps.Caption = "Import BAI Files"
                itembtnImportBAIBR.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnImportBAIBR.SharedProps.AppearancesSmall.Appearance.Image = 93
                itemImportMainGL.Tools.AddTool("ImportBAIBRGL")

                ' MatchingWindow is the fourth Large tool of Common Activities. Its drop-down
                ' lists three entries in the order they are added below.
                Dim itemMatchingWindowMenu As New PopupMenuTool("MatchingWindow")
                UltraToolbarsManager1.Tools.Add(itemMatchingWindowMenu)
                itemMatchingWindowMenu.SharedProps.AppearancesLarge.Appearance.Image = 137
                itemMatchingWindowMenu.SharedProps.Caption = "Matching Window"
                itemMatchingWindowMenu.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itemMatchingWindowMenu.DropDownArrowStyle = DropDownArrowStyle.Segmented
                itemMatchingWindowMenu.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large


                ' Three entries share the MatchingWindow menu. Their keys, not their captions,
                ' distinguish run-then-show, show-only and run-only.
                Dim itemMatchingWindowMenuALL As New ButtonTool("MatchingWindowALL")
                UltraToolbarsManager1.Tools.Add(itemMatchingWindowMenuALL)
                itemMatchingWindowMenuALL.SharedProps.Caption = "Run System Matching, then display Matching Window"
                itemMatchingWindowMenuALL.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                ' The three matching entries use small indexes 148, 150 and 149 in menu order, so
                ' their icon numbers do not rise down the menu.
                itemMatchingWindowMenuALL.SharedProps.AppearancesSmall.Appearance.Image = 148
                itemMatchingWindowMenu.Tools.AddTool("MatchingWindowALL")

                Dim itemMatchingWindowMenuonly As New ButtonTool("MatchingWindowOnly")
                UltraToolbarsManager1.Tools.Add(itemMatchingWindowMenuonly)
                itemMatchingWindowMenuonly.SharedProps.Caption = "Display Matching Window"
                itemMatchingWindowMenuonly.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itemMatchingWindowMenuonly.SharedProps.AppearancesSmall.Appearance.Image = 150
                itemMatchingWindowMenu.Tools.AddTool("MatchingWindowOnly")

                Dim itemMatchingATM As New ButtonTool("MatchingWindowATM")
                UltraToolbarsManager1.Tools.Add(itemMatchingATM)
                itemMatchingATM.SharedProps.Caption = "Run System Matching"
                itemMatchingATM.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itemMatchingATM.SharedProps.AppearancesSmall.Appearance.Image = 149
                itemMatchingWindowMenu.Tools.AddTool("MatchingWindowATM")



                ' HomeReports and Reports have the same caption and icon but are separate tools:
                ' HomeReports goes on the HOME tab and Reports on the VIEW tab.
                itembtnReports = New ButtonTool("HomeReports")
                itembtnReports.SharedProps.Caption = "All Reports"
                itembtnReports.SharedProps.AppearancesLarge.Appearance.Image = 99
                UltraToolbarsManager1.Tools.Add(itembtnReports)
                UltraToolbarsManager1.Tools("HomeReports").SharedProps.AppearancesLarge.Appearance.Image = 99

                ' MatchingRules is the first Large tool of the HOME tab's Matching Setup group,
                ' whose key is Settings.
                itembtnMatchingRules = New ButtonTool("MatchingRules")
                itembtnMatchingRules.SharedProps.Caption = "Matching Rules"
                itembtnMatchingRules.SharedProps.AppearancesLarge.Appearance.Image = 86
                UltraToolbarsManager1.Tools.Add(itembtnMatchingRules)
                UltraToolbarsManager1.Tools("MatchingRules").SharedProps.AppearancesLarge.Appearance.Image = 86

                ' CategoryTypes, captioned Transaction Types, is the last tool placed in Matching
                ' Setup, at Normal size, after ImportMerchantNumbers.
                Dim itemCategoryTypes As New ButtonTool("CategoryTypes")
                itemCategoryTypes.SharedProps.Caption = "Transaction Types"
                itemCategoryTypes.SharedProps.AppearancesSmall.Appearance.Image = 147
                UltraToolbarsManager1.Tools.Add(itemCategoryTypes)
                UltraToolbarsManager1.Tools("CategoryTypes").SharedProps.AppearancesSmall.Appearance.Image = 147

                ' The key Rules carries the caption Site and Type Rules. It follows MatchingRules
                ' in Matching Setup at Large size.
                itembtnRules = New ButtonTool("Rules")
                itembtnRules.SharedProps.Caption = "Site and Type Rules"
                itembtnRules.SharedProps.AppearancesLarge.Appearance.Image = 141
                UltraToolbarsManager1.Tools.Add(itembtnRules)
                UltraToolbarsManager1.Tools("Rules").SharedProps.AppearancesLarge.Appearance.Image = 141
                ' The key Sites carries the caption Site Index. It is the first of three
                ' Normal-size tools in Matching Setup.
                Dim itembtnMerchants As New ButtonTool("Sites")
                itembtnMerchants.SharedProps.Caption = "Site Index"
                itembtnMerchants.SharedProps.AppearancesSmall.Appearance.Image = 145
                UltraToolbarsManager1.Tools.Add(itembtnMerchants)
                UltraToolbarsManager1.Tools("Sites").SharedProps.AppearancesSmall.Appearance.Image = 145

                ' The key mentions merchant numbers while the caption says Import Site Index. The
                ' tool sits right after Sites in Matching Setup, and its small index 93 is the one
                ' the BAI import entries use.
                itembtnImportMerchants = New ButtonTool("ImportMerchantNumbers")
                itembtnImportMerchants.SharedProps.Caption = "Import Site Index"
                itembtnImportMerchants.SharedProps.AppearancesSmall.Appearance.Image = 93
                UltraToolbarsManager1.Tools.Add(itembtnImportMerchants)
                UltraToolbarsManager1.Tools("ImportMerchantNumbers").SharedProps.AppearancesSmall.Appearance.Image = 93

                Dim itembtnexcelexportBR As New ButtonTool("ExportExcel")
                itembtnexcelexportBR.SharedProps.Caption = "Export to Excel"
                itembtnexcelexportBR.SharedProps.AppearancesSmall.Appearance.Image = 2
                UltraToolbarsManager1.Tools.Add(itembtnexcelexportBR)

                ' This key contains spaces, so any lookup by key must use the whole phrase.
                Dim itembtnImportCodat As New ButtonTool("Import CSV or Excel With Profiles")
                itembtnImportCodat.SharedProps.Caption = "Excel/csv using profiles"
                itembtnImportCodat.SharedProps.AppearancesLarge.Appearance.Image = 0
                UltraToolbarsManager1.Tools.Add(itembtnImportCodat)
                UltraToolbarsManager1.Tools("Import CSV or Excel With Profiles").SharedProps.AppearancesLarge.Appearance.Image = 0

                ' Same caption and icon as the profile import tool above, but a different key.
                itembtnImportGF = New ButtonTool("ImportGF")
                itembtnImportGF.SharedProps.Caption = "Excel/csv using profiles"
                itembtnImportGF.SharedProps.AppearancesLarge.Appearance.Image = 0
                UltraToolbarsManager1.Tools.Add(itembtnImportGF)
                UltraToolbarsManager1.Tools("ImportGF").SharedProps.AppearancesLarge.Appearance.Image = 0

                ' UnmatchedRecords, placed on the HOME and VIEW tabs, is a different tool from
                ' UnmatchRecords, placed in the Ooooops group. The keys differ by one letter.
                Dim itembtnUnmatchRecordsHOME As New ButtonTool("UnmatchedRecords")
                itembtnUnmatchRecordsHOME.SharedProps.Caption = "Unmatched Records"
                ' Index 90 is read here from the large list. The default import entries use 90
                ' from the small list, so the pictures differ even though the number is the same.
                itembtnUnmatchRecordsHOME.SharedProps.AppearancesLarge.Appearance.Image = 90
                UltraToolbarsManager1.Tools.Add(itembtnUnmatchRecordsHOME)
                UltraToolbarsManager1.Tools("UnmatchedRecords").SharedProps.AppearancesLarge.Appearance.Image = 90

                ' RecReport is the fifth and last Large tool of the VIEW tab's Reports group.
                itembtnRecReport = New ButtonTool("RecReport")
                itembtnRecReport.SharedProps.Caption = "Reconciliation Report"
                itembtnRecReport.SharedProps.AppearancesLarge.Appearance.Image = 138
                UltraToolbarsManager1.Tools.Add(itembtnRecReport)
                UltraToolbarsManager1.Tools("RecReport").SharedProps.AppearancesLarge.Appearance.Image = 138

                Dim itembtndeleteimport As New ButtonTool("DeleteEntireImport")
                itembtndeleteimport.SharedProps.Caption = "Delete Entire Import"
                itembtndeleteimport.SharedProps.AppearancesLarge.Appearance.Image = 1
                UltraToolbarsManager1.Tools.Add(itembtndeleteimport)
                UltraToolbarsManager1.Tools("DeleteEntireImport").SharedProps.AppearancesLarge.Appearance.Image = 1

                Dim itembtnImportACHFile As New ButtonTool("ImportACHFile")
                itembtnImportACHFile.SharedProps.Caption = "ACH File"
                itembtnImportACHFile.SharedProps.AppearancesSmall.Appearance.Image = 0
                UltraToolbarsManager1.Tools.Add(itembtnImportACHFile)
                UltraToolbarsManager1.Tools("ImportACHFile").SharedProps.AppearancesSmall.Appearance.Image = 0

                itmbtnImportBAI = New ButtonTool("ImportBAIFile")
                itmbtnImportBAI.SharedProps.Caption = "Import BAI File"
                itmbtnImportBAI.SharedProps.AppearancesSmall.Appearance.Image = 0
                UltraToolbarsManager1.Tools.Add(itmbtnImportBAI)
                UltraToolbarsManager1.Tools("ImportBAIFile").SharedProps.AppearancesSmall.Appearance.Image = 0

                ' AddManualRegular, captioned Add a Record, sits in Common Activities between the
                ' two import menus and MatchingWindow.
                Dim itmbtnAddManual As New ButtonTool("AddManualRegular")
                itmbtnAddManual.SharedProps.Caption = "Add a Record"
                itmbtnAddManual.SharedProps.AppearancesLarge.Appearance.Image = 140
                UltraToolbarsManager1.Tools.Add(itmbtnAddManual)
                UltraToolbarsManager1.Tools("AddManualRegular").SharedProps.AppearancesLarge.Appearance.Image = 140

                ' QuickStartBR is the last of the three Large buttons of the HOME Navigation
                ' group.
                Dim itembtnquickstartBR As New ButtonTool("QuickStartBR")
                itembtnquickstartBR.SharedProps.Caption = "Quick Start"
                itembtnquickstartBR.SharedProps.AppearancesLarge.Appearance.Image = 84
                UltraToolbarsManager1.Tools.Add(itembtnquickstartBR)
                UltraToolbarsManager1.Tools("QuickStartBR").SharedProps.AppearancesLarge.Appearance.Image = 84

                ' Home uses large index 82 and is placed at Large size. HomeQAT uses 119 from the
                ' small list, while MigrateToCitrix uses 119 from the large list, so those two
                ' 119s are different pictures.
                Dim itembtnHome As New ButtonTool("Home")
                itembtnHome.SharedProps.Caption = "Home"
                itembtnHome.SharedProps.AppearancesLarge.Appearance.Image = 82
                UltraToolbarsManager1.Tools.Add(itembtnHome)
                UltraToolbarsManager1.Tools("Home").SharedProps.AppearancesLarge.Appearance.Image = 82

                Dim itembtnReportsView As New ButtonTool("Reports")
                itembtnReportsView.SharedProps.Caption = "All Reports"
                itembtnReportsView.SharedProps.AppearancesLarge.Appearance.Image = 99
                UltraToolbarsManager1.Tools.Add(itembtnReportsView)
                UltraToolbarsManager1.Tools("Reports").SharedProps.AppearancesLarge.Appearance.Image = 99

                itembtnACHSetup = New ButtonTool("ACHSetup")
                itembtnACHSetup.SharedProps.Caption = "ACH File Setup"
                itembtnACHSetup.SharedProps.AppearancesLarge.Appearance.Image = 10
                UltraToolbarsManager1.Tools.Add(itembtnACHSetup)
                UltraToolbarsManager1.Tools("ACHSetup").SharedProps.AppearancesLarge.Appearance.Image = 10

                ' The tool keyed SIK, captioned Software Integration Kit, is separate from SIK01
                ' to SIK20. It is placed first in the AUTOMATION tab's Automation group whatever
                ' the bolShowSIK flags hold.
                Dim itembtnSIK As New ButtonTool("SIK")
                itembtnSIK.SharedProps.Caption = "Software Integration Kit"
                itembtnSIK.SharedProps.AppearancesLarge.Appearance.Image = 97
                UltraToolbarsManager1.Tools.Add(itembtnSIK)
                UltraToolbarsManager1.Tools("SIK").SharedProps.AppearancesLarge.Appearance.Image = 97

                ' GlobalAutomation is registered on every build. It is placed in the Automation
                ' group only when fldPers2bool23 holds True.
                Dim itembtnGlobalAutomation As New ButtonTool("GlobalAutomation")
                itembtnGlobalAutomation.SharedProps.Caption = "Automate Across Accounts"
                itembtnGlobalAutomation.SharedProps.AppearancesLarge.Appearance.Image = 29
                UltraToolbarsManager1.Tools.Add(itembtnGlobalAutomation)
                UltraToolbarsManager1.Tools("GlobalAutomation").SharedProps.AppearancesLarge.Appearance.Image = 29

                ' The key is CP while the caption is Basic. The Automation group places it under
                ' the key CP, and that key must stay as it is.
                itembtnDefaultSetup = New ButtonTool("CP")
                itembtnDefaultSetup.SharedProps.Caption = "Basic"
                itembtnDefaultSetup.SharedProps.AppearancesLarge.Appearance.Image = 103
                UltraToolbarsManager1.Tools.Add(itembtnDefaultSetup)
                UltraToolbarsManager1.Tools("CP").SharedProps.AppearancesLarge.Appearance.Image = 103

                ' SecurityAdmin, captioned Access Control, is the only Large tool in the SETTINGS
                ' Security group and comes first in it.
                Dim itmbtnSecurityAdmin As New ButtonTool("SecurityAdmin")
                itmbtnSecurityAdmin.SharedProps.Caption = "Access Control"
                itmbtnSecurityAdmin.SharedProps.AppearancesLarge.Appearance.Image = 111
                UltraToolbarsManager1.Tools.Add(itmbtnSecurityAdmin)
                UltraToolbarsManager1.Tools("SecurityAdmin").SharedProps.AppearancesLarge.Appearance.Image = 111

                ' EncryptFile, captioned Encrypt File, is the key placed in the Security group.
                ' The Encrypt tool registered earlier, captioned Encrypt, is a different key.
                Dim itmbtnEncrypted As New ButtonTool("EncryptFile")
                itmbtnEncrypted.SharedProps.Caption = "Encrypt File"
                itmbtnEncrypted.SharedProps.AppearancesSmall.Appearance.Image = 113
                UltraToolbarsManager1.Tools.Add(itmbtnEncrypted)
                UltraToolbarsManager1.Tools("EncryptFile").SharedProps.AppearancesSmall.Appearance.Image = 113

                ' ChangeUserPWD follows EncryptFile in the Security group at Normal size.
                Dim itembtnChangeUserPWD As New ButtonTool("ChangeUserPWD")
                itembtnChangeUserPWD.SharedProps.Caption = "Change Password"
                itembtnChangeUserPWD.SharedProps.AppearancesSmall.Appearance.Image = 114
                UltraToolbarsManager1.Tools.Add(itembtnChangeUserPWD)
                UltraToolbarsManager1.Tools("ChangeUserPWD").SharedProps.AppearancesSmall.Appearance.Image = 114
                'multi user

                itembtnMigrateToSQL = New ButtonTool("MigrateToSQL")
                itembtnMigrateToSQL.SharedProps.Caption = "Migrate to SQL Express, SQL Server"
                ' Large index 114 here and small index 114 on ChangeUserPWD come from different
                ' lists, so they show different pictures.
                itembtnMigrateToSQL.SharedProps.AppearancesLarge.Appearance.Image = 114
                UltraToolbarsManager1.Tools.Add(itembtnMigrateToSQL)
                UltraToolbarsManager1.Tools("MigrateToSQL").SharedProps.AppearancesLarge.Appearance.Image = 114

                ' itembtnMigrateToCitrix is declared inside the same If block as the enable rules
                ' below, which change it directly through this variable.
                Dim itembtnMigrateToCitrix As New ButtonTool("MigrateToCitrix")
                itembtnMigrateToCitrix.SharedProps.Caption = "Migrate to Remote Desktop, Citrix"
                itembtnMigrateToCitrix.SharedProps.AppearancesLarge.Appearance.Image = 119
                UltraToolbarsManager1.Tools.Add(itembtnMigrateToCitrix)
                UltraToolbarsManager1.Tools("MigrateToCitrix").SharedProps.AppearancesLarge.Appearance.Image = 119

                ' CitrixMaint is the third Large tool of Multi-User. On Citrix it ends up enabled
                ' whatever the platform pass set.
                itembtnCitrixMaint = New ButtonTool("CitrixMaint")
                itembtnCitrixMaint.SharedProps.Caption = "Citrix Maint"
                itembtnCitrixMaint.SharedProps.AppearancesLarge.Appearance.Image = 40
                UltraToolbarsManager1.Tools.Add(itembtnCitrixMaint)
                UltraToolbarsManager1.Tools("CitrixMaint").SharedProps.AppearancesLarge.Appearance.Image = 40

                Dim itmbtn As New ButtonTool("CopySettings")
                itmbtn.SharedProps.Caption = "Copy / Clone"
                itmbtn.SharedProps.AppearancesLarge.Appearance.Image = 37
                UltraToolbarsManager1.Tools.Add(itmbtn)
                UltraToolbarsManager1.Tools("CopySettings").SharedProps.AppearancesLarge.Appearance.Image = 37

                ' The keys Backup and Restore make these tools distinct from AppBackup and
                ' AppRestore in the application menu, although the variables are shared.
                itembtnBackup = New ButtonTool("Backup")
                itembtnBackup.SharedProps.Caption = "Backup"
                itembtnBackup.SharedProps.AppearancesLarge.Appearance.Image = 38
                UltraToolbarsManager1.Tools.Add(itembtnBackup)
                UltraToolbarsManager1.Tools("Backup").SharedProps.AppearancesLarge.Appearance.Image = 38

                itembtnRestore = New ButtonTool("Restore")
                itembtnRestore.SharedProps.Caption = "Restore"
                itembtnRestore.SharedProps.AppearancesLarge.Appearance.Image = 39
                UltraToolbarsManager1.Tools.Add(itembtnRestore)
                UltraToolbarsManager1.Tools("Restore").SharedProps.AppearancesLarge.Appearance.Image = 39


                ' This is the ribbon tool that database type 2 disables at the end of the method.
                itembtnFix = New ButtonTool("Fix")
                itembtnFix.SharedProps.Caption = "Fix"
                itembtnFix.SharedProps.AppearancesLarge.Appearance.Image = 58
                UltraToolbarsManager1.Tools.Add(itembtnFix)
                UltraToolbarsManager1.Tools("Fix").SharedProps.AppearancesLarge.Appearance.Image = 58


                itembtnPeriodList = New ButtonTool("ImportPeriodList")
                itembtnPeriodList.SharedProps.Caption = "Import Period List"
                UltraToolbarsManager1.Tools.Add(itembtnPeriodList)


                Dim itembtnimportmapping As New ButtonTool("ImportMapping")
                itembtnimportmapping.SharedProps.Caption = "Import Mapping"
                UltraToolbarsManager1.Tools.Add(itembtnimportmapping)

                Dim itmbtnCEV As New PopupMenuTool("ProfileAddCEV")
                UltraToolbarsManager1.Tools.Add(itmbtnCEV)
                itmbtnCEV.SharedProps.AppearancesLarge.Appearance.Image = 5
                itmbtnCEV.SharedProps.Caption = "Add"
                itmbtnCEV.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itmbtnCEV.DropDownArrowStyle = DropDownArrowStyle.Segmented
                itmbtnCEV.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large


                Dim itmbtnImportCEV As New PopupMenuTool("ProfileImportCEV")
                UltraToolbarsManager1.Tools.Add(itmbtnImportCEV)
                itmbtnImportCEV.SharedProps.AppearancesLarge.Appearance.Image = 0
                itmbtnImportCEV.SharedProps.Caption = "Import"
                itmbtnImportCEV.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itmbtnImportCEV.DropDownArrowStyle = DropDownArrowStyle.Segmented
                itmbtnImportCEV.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                Dim itembtnindMultOrAdd As New ButtonTool("MultOrigAdd")
                itembtnindMultOrAdd.SharedProps.Caption = "Add"
                itembtnindMultOrAdd.SharedProps.AppearancesLarge.Appearance.Image = 5
                UltraToolbarsManager1.Tools.Add(itembtnindMultOrAdd)
                UltraToolbarsManager1.Tools("MultOrigAdd").SharedProps.AppearancesLarge.Appearance.Image = 5


                Dim itembtnindMultOrView As New ButtonTool("MultOrigView")
                itembtnindMultOrView.SharedProps.Caption = "View/ Edit"
                itembtnindMultOrView.SharedProps.AppearancesLarge.Appearance.Image = 17
                UltraToolbarsManager1.Tools.Add(itembtnindMultOrView)
                UltraToolbarsManager1.Tools("MultOrigView").SharedProps.AppearancesLarge.Appearance.Image = 17

                ' Past3Months is the third Large tool of the Reports group, after Reports and
                ' UnmatchedRecords.
                Dim itembtnAgingPast3Months As New ButtonTool("Past3Months")
                itembtnAgingPast3Months.SharedProps.Caption = "Past 3 Months"
                itembtnAgingPast3Months.SharedProps.AppearancesLarge.Appearance.Image = 91
                UltraToolbarsManager1.Tools.Add(itembtnAgingPast3Months)
                UltraToolbarsManager1.Tools("Past3Months").SharedProps.AppearancesLarge.Appearance.Image = 91


                ' ImportLogs follows Past3Months in the Reports group. Its large index 92 comes
                ' from the large list, unlike the small 92 used by the ACH entries.
                itembtnimportLogs = New ButtonTool("ImportLogs")
                itembtnimportLogs.SharedProps.Caption = "Import Logs"
                itembtnimportLogs.SharedProps.AppearancesLarge.Appearance.Image = 92
                UltraToolbarsManager1.Tools.Add(itembtnimportLogs)
                UltraToolbarsManager1.Tools("ImportLogs").SharedProps.AppearancesLarge.Appearance.Image = 92

                Dim itembtntransmittallogs As New ButtonTool("TransmittalLogs")
                itembtntransmittallogs.SharedProps.Caption = "Transmittal Logs"
                itembtntransmittallogs.SharedProps.AppearancesLarge.Appearance.Image = 23
                UltraToolbarsManager1.Tools.Add(itembtntransmittallogs)
                UltraToolbarsManager1.Tools("TransmittalLogs").SharedProps.AppearancesLarge.Appearance.Image = 23

                itembtnABANumbersByBank = New ButtonTool("ABANumbersByBank")
                itembtnABANumbersByBank.SharedProps.Caption = "ABA Numbers By Bank"
                itembtnABANumbersByBank.SharedProps.AppearancesLarge.Appearance.Image = 130
                UltraToolbarsManager1.Tools.Add(itembtnABANumbersByBank)
                UltraToolbarsManager1.Tools("ABANumbersByBank").SharedProps.AppearancesLarge.Appearance.Image = 130

                itembtnABANumbersByOther = New ButtonTool("ABANumbersByNumber")
                itembtnABANumbersByOther.SharedProps.Caption = "ABA Numbers By Number"
                itembtnABANumbersByOther.SharedProps.AppearancesLarge.Appearance.Image = 27
                UltraToolbarsManager1.Tools.Add(itembtnABANumbersByOther)
                UltraToolbarsManager1.Tools("ABANumbersByNumber").SharedProps.AppearancesLarge.Appearance.Image = 27

                ' QBTransactions, captioned QuickBooks Import G/L, is the second Large tool of the
                ' AUTOMATION tab's Utilities group, after BAIUtilities.
                itembtnQBTransactions = New ButtonTool("QBTransactions")
                itembtnQBTransactions.SharedProps.Caption = "QuickBooks Import G/L"
                itembtnQBTransactions.SharedProps.AppearancesLarge.Appearance.Image = 115
                UltraToolbarsManager1.Tools.Add(itembtnQBTransactions)
                UltraToolbarsManager1.Tools("QBTransactions").SharedProps.AppearancesLarge.Appearance.Image = 115

                itmbtnQBCPreNotes = New ButtonTool("QBPreNote")
                itmbtnQBCPreNotes.SharedProps.Caption = "Create Pre-Notes"
                itmbtnQBCPreNotes.SharedProps.AppearancesSmall.Appearance.Image = 29
                UltraToolbarsManager1.Tools.Add(itmbtnQBCPreNotes)
                UltraToolbarsManager1.Tools("QBPreNote").SharedProps.AppearancesSmall.Appearance.Image = 29

                Dim itmbtnQBSplitCreate As New ButtonTool("QBSplitCreate")
                itmbtnQBSplitCreate.SharedProps.Caption = "Create Payroll Split Deposits"
                itmbtnQBSplitCreate.SharedProps.AppearancesLarge.Appearance.Image = 10
                UltraToolbarsManager1.Tools.Add(itmbtnQBSplitCreate)
                UltraToolbarsManager1.Tools("QBSplitCreate").SharedProps.AppearancesLarge.Appearance.Image = 10

                Dim itmbtnQBSplitManage As New ButtonTool("QBSplitManage")
                itmbtnQBSplitManage.SharedProps.Caption = "Manage Split Deposits"
                itmbtnQBSplitManage.SharedProps.AppearancesSmall.Appearance.Image = 10
                UltraToolbarsManager1.Tools.Add(itmbtnQBSplitManage)
                UltraToolbarsManager1.Tools("QBSplitManage").SharedProps.AppearancesSmall.Appearance.Image = 10

                ' HelpTopics is the first of five Large tools in the HELP tab's Support group.
                Dim itembtnHelpContents As New ButtonTool("HelpTopics")
                itembtnHelpContents.SharedProps.Caption = "Help Topics"
                itembtnHelpContents.SharedProps.AppearancesLarge.Appearance.Image = 120
                UltraToolbarsManager1.Tools.Add(itembtnHelpContents)
                UltraToolbarsManager1.Tools("HelpTopics").SharedProps.AppearancesLarge.Appearance.Image = 120

                ' StartOnlineMeeting is registered before Website but added to Support last, so it
                ' appears after EmailQuestion. Ribbon order follows the AddTool calls, not
                ' registration.
                itembtnStartOnlineMeeting = New ButtonTool("StartOnlineMeeting")
                itembtnStartOnlineMeeting.SharedProps.Caption = "Start Online Meeting"
                itembtnStartOnlineMeeting.SharedProps.AppearancesLarge.Appearance.Image = 124
                UltraToolbarsManager1.Tools.Add(itembtnStartOnlineMeeting)
                UltraToolbarsManager1.Tools("StartOnlineMeeting").SharedProps.AppearancesLarge.Appearance.Image = 124

                ' The key Website holds the checklists caption and is the second tool in Support.
                ' Website2 is the tool captioned Website.
                Dim itembtnWebsite As New ButtonTool("Website")
                itembtnWebsite.SharedProps.Caption = "Installing, Reinstalling, Moving and Upgrading Checklists"
                itembtnWebsite.SharedProps.AppearancesLarge.Appearance.Image = 125
                UltraToolbarsManager1.Tools.Add(itembtnWebsite)
                UltraToolbarsManager1.Tools("Website").SharedProps.AppearancesLarge.Appearance.Image = 125

                ' VideosFAQs is the third tool in Support, between Website and EmailQuestion.
                itembtnVideosFAQs = New ButtonTool("VideosFAQs")
                itembtnVideosFAQs.SharedProps.Caption = "Videos and FAQ's"
                itembtnVideosFAQs.SharedProps.AppearancesLarge.Appearance.Image = 123
                UltraToolbarsManager1.Tools.Add(itembtnVideosFAQs)
                UltraToolbarsManager1.Tools("VideosFAQs").SharedProps.AppearancesLarge.Appearance.Image = 123


                ' EmailQuestion, captioned Ask a Question, is the fourth tool in Support.
                itembtnEmailQuestion = New ButtonTool("EmailQuestion")
                itembtnEmailQuestion.SharedProps.Caption = "Ask a Question"
                itembtnEmailQuestion.SharedProps.AppearancesLarge.Appearance.Image = 127
                UltraToolbarsManager1.Tools.Add(itembtnEmailQuestion)
                UltraToolbarsManager1.Tools("EmailQuestion").SharedProps.AppearancesLarge.Appearance.Image = 127

                ' The popup UpdateServicePack, captioned Software, is the only tool in the HELP
                ' tab's Updates group. Its two entries follow.
                Dim itmbtnUpdates As New PopupMenuTool("UpdateServicePack")
                UltraToolbarsManager1.Tools.Add(itmbtnUpdates)
                itmbtnUpdates.SharedProps.AppearancesLarge.Appearance.Image = 128
                itmbtnUpdates.SharedProps.Caption = "Software"
                itmbtnUpdates.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itmbtnUpdates.DropDownArrowStyle = DropDownArrowStyle.Segmented
                itmbtnUpdates.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' UpdateServicePack1 and ABAUpdate1 share the caption One-click Update and small
                ' index 142. Both manual entries share 141. Only the key tells which menu a click
                ' came from.
                Dim itembtnUpdateServicePack1 As New ButtonTool("UpdateServicePack1")
                UltraToolbarsManager1.Tools.Add(itembtnUpdateServicePack1)
                itembtnUpdateServicePack1.SharedProps.Caption = "One-click Update"
                itembtnUpdateServicePack1.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnUpdateServicePack1.SharedProps.AppearancesSmall.Appearance.Image = 142
                itmbtnUpdates.Tools.AddTool("UpdateServicePack1")

                Dim itembtnUpdateServicePack2 As New ButtonTool("UpdateServicePackManual")
                UltraToolbarsManager1.Tools.Add(itembtnUpdateServicePack2)
                itembtnUpdateServicePack2.SharedProps.Caption = "Manual Update"
                itembtnUpdateServicePack2.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnUpdateServicePack2.SharedProps.AppearancesSmall.Appearance.Image = 141
                itmbtnUpdates.Tools.AddTool("UpdateServicePackManual")

                Dim itmbtnAbaLive As New PopupMenuTool("ABAUpdateAuto")
                UltraToolbarsManager1.Tools.Add(itmbtnAbaLive)
                itmbtnAbaLive.SharedProps.AppearancesLarge.Appearance.Image = 122
                itmbtnAbaLive.SharedProps.Caption = "ABA Listing"
                itmbtnAbaLive.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itmbtnAbaLive.DropDownArrowStyle = DropDownArrowStyle.Segmented
                itmbtnAbaLive.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                Dim itembtnOneClickUpdate As New ButtonTool("ABAUpdate1")
                UltraToolbarsManager1.Tools.Add(itembtnOneClickUpdate)
                itembtnOneClickUpdate.SharedProps.Caption = "One-click Update"
                itembtnOneClickUpdate.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnOneClickUpdate.SharedProps.AppearancesSmall.Appearance.Image = 142
                itmbtnAbaLive.Tools.AddTool("ABAUpdate1")

                Dim itembtnOneClickLive As New ButtonTool("ABAUpdateManual")
                UltraToolbarsManager1.Tools.Add(itembtnOneClickLive)
                itembtnOneClickLive.SharedProps.Caption = "Manual Update"
                itembtnOneClickLive.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnOneClickLive.SharedProps.AppearancesSmall.Appearance.Image = 141
                itmbtnAbaLive.Tools.AddTool("ABAUpdateManual")

                ' About is the first Large tool of the License group. Website2 and BuyNowBR follow
                ' it.
                Dim itembtnAbout As New ButtonTool("About")
                itembtnAbout.SharedProps.Caption = "About"
                itembtnAbout.SharedProps.AppearancesLarge.Appearance.Image = 129
                UltraToolbarsManager1.Tools.Add(itembtnAbout)
                UltraToolbarsManager1.Tools("About").SharedProps.AppearancesLarge.Appearance.Image = 129


                Dim itembtnEnternewLicenseBR As New ButtonTool("EnterLicenseCodes")
                itembtnEnternewLicenseBR.SharedProps.Caption = "Enter / Remove License Codes"
                ' EnterLicenseCodes is the HELP-tab copy, placed at Normal size in License.
                ' AppEnterLicense, with the same caption, is the application-menu copy.
                itembtnEnternewLicenseBR.SharedProps.AppearancesSmall.Appearance.Image = 123
                UltraToolbarsManager1.Tools.Add(itembtnEnternewLicenseBR)
                UltraToolbarsManager1.Tools("EnterLicenseCodes").SharedProps.AppearancesSmall.Appearance.Image = 123

                ' OrderingInfo sits between EnterLicenseCodes and EULA in the License group. All
                ' three have Normal size and only small images.
                Dim itembtnBuyLicense As New ButtonTool("OrderingInfo")
                itembtnBuyLicense.SharedProps.Caption = "Ordering Info"
                itembtnBuyLicense.SharedProps.AppearancesSmall.Appearance.Image = 124
                UltraToolbarsManager1.Tools.Add(itembtnBuyLicense)
                UltraToolbarsManager1.Tools("OrderingInfo").SharedProps.AppearancesSmall.Appearance.Image = 124

                Dim itembtnEULA As New ButtonTool("EULA")
                itembtnEULA.SharedProps.Caption = "License Agreement (EULA)"
                itembtnEULA.SharedProps.AppearancesSmall.Appearance.Image = 122
                UltraToolbarsManager1.Tools.Add(itembtnEULA)
                UltraToolbarsManager1.Tools("EULA").SharedProps.AppearancesSmall.Appearance.Image = 122

                Dim itembtnACH2ExcelBR As New ButtonTool("ACH2Excel")
                itembtnACH2ExcelBR.SharedProps.Caption = "ACH-2-Excel"
                UltraToolbarsManager1.Tools.Add(itembtnACH2ExcelBR)
                ' bolOffice2013 selects between two icon indexes for ACH-2-Excel and for
                ' ACH-Merge. The captions stay the same either way.
                If bolOffice2013 Then
                    itembtnACH2ExcelBR.SharedProps.AppearancesSmall.Appearance.Image = 98
                    UltraToolbarsManager1.Tools("ACH2Excel").SharedProps.AppearancesSmall.Appearance.Image = 98
                Else
                    itembtnACH2ExcelBR.SharedProps.AppearancesSmall.Appearance.Image = 33
                    UltraToolbarsManager1.Tools("ACH2Excel").SharedProps.AppearancesSmall.Appearance.Image = 33
                End If

                Dim itembtnACHMergerBR As New ButtonTool("ACHMerge")
                itembtnACHMergerBR.SharedProps.Caption = "ACH-Merge"
                UltraToolbarsManager1.Tools.Add(itembtnACHMergerBR)
                If bolOffice2013 Then
                    itembtnACHMergerBR.SharedProps.AppearancesSmall.Appearance.Image = 97
                    UltraToolbarsManager1.Tools("ACHMerge").SharedProps.AppearancesSmall.Appearance.Image = 97
                Else
                    itembtnACHMergerBR.SharedProps.AppearancesSmall.Appearance.Image = 34
                    UltraToolbarsManager1.Tools("ACHMerge").SharedProps.AppearancesSmall.Appearance.Image = 34
                End If

                itembtnImportMultBRUTILITIES = New ButtonTool("ImportMultOrig")
                itembtnImportMultBRUTILITIES.SharedProps.Caption = "Import"
                itembtnImportMultBRUTILITIES.SharedProps.AppearancesLarge.Appearance.Image = 0
                UltraToolbarsManager1.Tools.Add(itembtnImportMultBRUTILITIES)
                UltraToolbarsManager1.Tools("ImportMultOrig").SharedProps.AppearancesLarge.Appearance.Image = 0

                Dim itembtnRetransmit As New ButtonTool("Retransmit")
                itembtnRetransmit.SharedProps.Caption = "Retransmit"
                itembtnRetransmit.SharedProps.AppearancesLarge.Appearance.Image = 10
                UltraToolbarsManager1.Tools.Add(itembtnRetransmit)
                UltraToolbarsManager1.Tools("Retransmit").SharedProps.AppearancesLarge.Appearance.Image = 10

                itembtnSIK01 = New ButtonTool("SIK01")
                ' The SIK captions are read from strCaptionSIK01 to strCaptionSIK20 once, at build
                ' time. A changed caption shows only after the ribbon is built again.
                itembtnSIK01.SharedProps.Caption = strCaptionSIK01
                itembtnSIK01.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK01)
                UltraToolbarsManager1.Tools("SIK01").SharedProps.AppearancesSmall.Appearance.Image = 102

                ' SIK01 to SIK20 all use small index 102, so they look alike on the ribbon. Only
                ' the caption from each strCaptionSIK variable tells them apart.
                itembtnSIK02 = New ButtonTool("SIK02")
                itembtnSIK02.SharedProps.Caption = strCaptionSIK02
                itembtnSIK02.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK02)
                UltraToolbarsManager1.Tools("SIK02").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK03 = New ButtonTool("SIK03")
                itembtnSIK03.SharedProps.Caption = strCaptionSIK03
                itembtnSIK03.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK03)
                UltraToolbarsManager1.Tools("SIK03").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK04 = New ButtonTool("SIK04")
                itembtnSIK04.SharedProps.Caption = strCaptionSIK04
                itembtnSIK04.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK04)
                UltraToolbarsManager1.Tools("SIK04").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK05 = New ButtonTool("SIK05")
                itembtnSIK05.SharedProps.Caption = strCaptionSIK05
                itembtnSIK05.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK05)
                UltraToolbarsManager1.Tools("SIK05").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK06 = New ButtonTool("SIK06")
                itembtnSIK06.SharedProps.Caption = strCaptionSIK06
                itembtnSIK06.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK06)
                UltraToolbarsManager1.Tools("SIK06").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK07 = New ButtonTool("SIK07")
                itembtnSIK07.SharedProps.Caption = strCaptionSIK07
                itembtnSIK07.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK07)
                UltraToolbarsManager1.Tools("SIK07").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK08 = New ButtonTool("SIK08")
                itembtnSIK08.SharedProps.Caption = strCaptionSIK08
                itembtnSIK08.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK08)
                UltraToolbarsManager1.Tools("SIK08").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK09 = New ButtonTool("SIK09")
                itembtnSIK09.SharedProps.Caption = strCaptionSIK09
                itembtnSIK09.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK09)
                UltraToolbarsManager1.Tools("SIK09").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK10 = New ButtonTool("SIK10")
                itembtnSIK10.SharedProps.Caption = strCaptionSIK10
                itembtnSIK10.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK10)
                UltraToolbarsManager1.Tools("SIK10").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK11 = New ButtonTool("SIK11")
                itembtnSIK11.SharedProps.Caption = strCaptionSIK11
                itembtnSIK11.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK11)
                UltraToolbarsManager1.Tools("SIK11").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK12 = New ButtonTool("SIK12")
                itembtnSIK12.SharedProps.Caption = strCaptionSIK12
                itembtnSIK12.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK12)
                UltraToolbarsManager1.Tools("SIK12").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK13 = New ButtonTool("SIK13")
                itembtnSIK13.SharedProps.Caption = strCaptionSIK13
                itembtnSIK13.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK13)
                UltraToolbarsManager1.Tools("SIK13").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK14 = New ButtonTool("SIK14")
                itembtnSIK14.SharedProps.Caption = strCaptionSIK14
                itembtnSIK14.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK14)
                UltraToolbarsManager1.Tools("SIK14").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK15 = New ButtonTool("SIK15")
                itembtnSIK15.SharedProps.Caption = strCaptionSIK15
                itembtnSIK15.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK15)
                UltraToolbarsManager1.Tools("SIK15").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK16 = New ButtonTool("SIK16")
                itembtnSIK16.SharedProps.Caption = strCaptionSIK16
                itembtnSIK16.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK16)
                UltraToolbarsManager1.Tools("SIK16").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK17 = New ButtonTool("SIK17")
                itembtnSIK17.SharedProps.Caption = strCaptionSIK17
                itembtnSIK17.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK17)
                UltraToolbarsManager1.Tools("SIK17").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK18 = New ButtonTool("SIK18")
                itembtnSIK18.SharedProps.Caption = strCaptionSIK18
                itembtnSIK18.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK18)
                UltraToolbarsManager1.Tools("SIK18").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK19 = New ButtonTool("SIK19")
                itembtnSIK19.SharedProps.Caption = strCaptionSIK19
                itembtnSIK19.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK19)
                UltraToolbarsManager1.Tools("SIK19").SharedProps.AppearancesSmall.Appearance.Image = 102

                itembtnSIK20 = New ButtonTool("SIK20")
                itembtnSIK20.SharedProps.Caption = strCaptionSIK20
                itembtnSIK20.SharedProps.AppearancesSmall.Appearance.Image = 102
                UltraToolbarsManager1.Tools.Add(itembtnSIK20)
                UltraToolbarsManager1.Tools("SIK20").SharedProps.AppearancesSmall.Appearance.Image = 102

                ' TransRecordsDelete is the first tool of the Ooooops group. That placement sets
                ' no size, so the tool keeps the default for that group.
                Dim itembtndeleterecordsT As New ButtonTool("TransRecordsDelete")
                itembtndeleterecordsT.SharedProps.Caption = "Edit/Delete Records"
                itembtndeleterecordsT.SharedProps.AppearancesSmall.Appearance.Image = 87
                UltraToolbarsManager1.Tools.Add(itembtndeleterecordsT)
                UltraToolbarsManager1.Tools("TransRecordsDelete").SharedProps.AppearancesSmall.Appearance.Image = 87

                ' TransDeleteEntireImport and DeleteEntireImport, registered earlier, share the
                ' caption Delete Entire Import but have different keys. A handler tells them apart
                ' only by key.
                Dim itembtndeleteimportT As New ButtonTool("TransDeleteEntireImport")
                itembtndeleteimportT.SharedProps.Caption = "Delete Entire Import"
                itembtndeleteimportT.SharedProps.AppearancesSmall.Appearance.Image = 88
                UltraToolbarsManager1.Tools.Add(itembtndeleteimportT)
                UltraToolbarsManager1.Tools("TransDeleteEntireImport").SharedProps.AppearancesSmall.Appearance.Image = 88

                ' UnmatchRecords is the third and last tool of the Ooooops group.
                Dim itembtnUnmatchRecords As New ButtonTool("UnmatchRecords")
                itembtnUnmatchRecords.SharedProps.Caption = "Unmatch Records"
                itembtnUnmatchRecords.SharedProps.AppearancesSmall.Appearance.Image = 96
                UltraToolbarsManager1.Tools.Add(itembtnUnmatchRecords)
                UltraToolbarsManager1.Tools("UnmatchRecords").SharedProps.AppearancesSmall.Appearance.Image = 96

                ' DisplayMainMenu, captioned Legacy Main Menu, is the first of four Normal tools
                ' in the VIEW tab's navigation group.
                Dim itembtndisplaymainmenu As New ButtonTool("DisplayMainMenu")
                itembtndisplaymainmenu.SharedProps.Caption = "Legacy Main Menu"
                itembtndisplaymainmenu.SharedProps.AppearancesSmall.Appearance.Image = 133
                UltraToolbarsManager1.Tools.Add(itembtndisplaymainmenu)
                UltraToolbarsManager1.Tools("DisplayMainMenu").SharedProps.AppearancesSmall.Appearance.Image = 133

                ' The key is spelled HideRibonBar, and the VIEW navigation placement uses that
                ' exact spelling. Changing one without the other breaks the lookup.
                Dim itembtnhideribbon As New ButtonTool("HideRibonBar")
                itembtnhideribbon.SharedProps.Caption = "Hide Ribbon Bar"
                itembtnhideribbon.SharedProps.AppearancesSmall.Appearance.Image = 136
                UltraToolbarsManager1.Tools.Add(itembtnhideribbon)
                UltraToolbarsManager1.Tools("HideRibonBar").SharedProps.AppearancesSmall.Appearance.Image = 136

                Dim itembtnshortcutbar As New ButtonTool("LeftShortcutBar")
                itembtnshortcutbar.SharedProps.Caption = "Left Shortcut Bar"
                itembtnshortcutbar.SharedProps.AppearancesSmall.Appearance.Image = 135
                UltraToolbarsManager1.Tools.Add(itembtnshortcutbar)
                UltraToolbarsManager1.Tools("LeftShortcutBar").SharedProps.AppearancesSmall.Appearance.Image = 135

                ' RibbonMinMax is the third tool in VIEW navigation, before MigrateToSQLNEW.
                Dim itembtnribboncontract As New ButtonTool("RibbonMinMax")
                itembtnribboncontract.SharedProps.Caption = "Ribbon Bar Min/Max"
                itembtnribboncontract.SharedProps.AppearancesSmall.Appearance.Image = 132
                UltraToolbarsManager1.Tools.Add(itembtnribboncontract)
                UltraToolbarsManager1.Tools("RibbonMinMax").SharedProps.AppearancesSmall.Appearance.Image = 132

                itembtnMigrateToSQLNEW = New ButtonTool("MigrateToSQLNEW")
                itembtnMigrateToSQLNEW.SharedProps.Caption = "Beta Migration to SQL"
                itembtnMigrateToSQLNEW.SharedProps.AppearancesSmall.Appearance.Image = 146
                UltraToolbarsManager1.Tools.Add(itembtnMigrateToSQLNEW)
                UltraToolbarsManager1.Tools("MigrateToSQLNEW").SharedProps.AppearancesSmall.Appearance.Image = 146

                Dim itembtnSFTP As New ButtonTool("SFTP")
                itembtnSFTP.SharedProps.Caption = "SFTP"
                itembtnSFTP.SharedProps.AppearancesSmall.Appearance.Image = 56
                UltraToolbarsManager1.Tools.Add(itembtnSFTP)
                UltraToolbarsManager1.Tools("SFTP").SharedProps.AppearancesSmall.Appearance.Image = 56

                ' BAIUtilities is the first Large tool of the AUTOMATION tab's Utilities group.
                Dim itembtnbaiview As New ButtonTool("BAIUtilities")
                itembtnbaiview.SharedProps.Caption = "BAI Utilities"
                itembtnbaiview.SharedProps.AppearancesLarge.Appearance.Image = 139
                UltraToolbarsManager1.Tools.Add(itembtnbaiview)
                UltraToolbarsManager1.Tools("BAIUtilities").SharedProps.AppearancesLarge.Appearance.Image = 139


                Dim itembtnNewLicenseBR As New ButtonTool("EnterBankExpressCode")
                itembtnNewLicenseBR.SharedProps.Caption = "Enter Bank Express Code"
                itembtnNewLicenseBR.SharedProps.AppearancesLarge.Appearance.Image = 10
                UltraToolbarsManager1.Tools.Add(itembtnNewLicenseBR)
                UltraToolbarsManager1.Tools("EnterBankExpressCode").SharedProps.AppearancesLarge.Appearance.Image = 10

                itembtnUpdateBAICodes = New ButtonTool("UpdateBankExpressCodes")
                itembtnUpdateBAICodes.SharedProps.Caption = "Bank Express Codes"
                itembtnUpdateBAICodes.SharedProps.AppearancesLarge.Appearance.Image = 122
                UltraToolbarsManager1.Tools.Add(itembtnUpdateBAICodes)
                UltraToolbarsManager1.Tools("UpdateBankExpressCodes").SharedProps.AppearancesLarge.Appearance.Image = 122

                ' The key PPMultOrigAcctsQB carries the caption Multiple Accounts. It is the third
                ' Normal tool of Advanced Settings, before Archive.
                Dim itembtnindmultiorigaccounts As New ButtonTool("PPMultOrigAcctsQB")
                itembtnindmultiorigaccounts.SharedProps.Caption = "Multiple Accounts"
                itembtnindmultiorigaccounts.SharedProps.AppearancesSmall.Appearance.Image = 143
                UltraToolbarsManager1.Tools.Add(itembtnindmultiorigaccounts)
                UltraToolbarsManager1.Tools("PPMultOrigAcctsQB").SharedProps.AppearancesSmall.Appearance.Image = 143


                Dim itembtnTestPopup As New PopupMenuTool("jktestpopup")
                UltraToolbarsManager1.Tools.Add(itembtnTestPopup)
                itembtnTestPopup.SharedProps.Caption = "Pop Up Testing"
                itembtnTestPopup.SharedProps.AppearancesSmall.Appearance.Image = 10
                UltraToolbarsManager1.Tools("jktestpopup").SharedProps.AppearancesLarge.Appearance.Image = 10
                itembtnTestPopup.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnTestPopup.DropDownArrowStyle = DropDownArrowStyle.Segmented
                itembtnTestPopup.Settings.PopupStyle = PopupStyle.Menu

                Dim buttontest111 As New ButtonTool("button111")
                buttontest111.SharedProps.AppearancesSmall.Appearance.Image = 7
                UltraToolbarsManager1.Tools.Add(buttontest111)
                UltraToolbarsManager1.Tools("button111").SharedProps.AppearancesLarge.Appearance.Image = 7
                buttontest111.SharedProps.AppearancesSmall.Appearance.BackColor = Color.Aquamarine
                buttontest111.SharedProps.Caption = "testing of item on drop down"
                buttontest111.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText


                itembtnTestPopup.Tools.AddTool("button111")

                Dim itembtnTestPopup2 As New PopupMenuTool("test2")
                UltraToolbarsManager1.Tools.Add(itembtnTestPopup2)
                itembtnTestPopup2.SharedProps.AppearancesLarge.Appearance.Image = 11
                itembtnTestPopup2.SharedProps.Caption = "testing 2"
                itembtnTestPopup2.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                itembtnTestPopup2.DropDownArrowStyle = DropDownArrowStyle.Segmented
                itembtnTestPopup2.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large



                Dim button3 As New ButtonTool("test3")
                UltraToolbarsManager1.Tools.Add(button3)
                button3.SharedProps.Caption = "this is on a drop down"
                button3.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText
                button3.SharedProps.AppearancesSmall.Appearance.Image = 2

                itembtnTestPopup2.Tools.AddTool("test3")

                ' The application menu adds this popup by the key JPKMenuPopup. It holds the label
                ' header followed by the RecentAccounts list.
                Dim itembtnRecentAccountsPopup As New PopupMenuTool("JPKMenuPopup")
                ' The popup and its label both read Recent Accounts. The label heads the list
                ' inside the popup, and the popup's caption is what the application menu shows.
                itembtnRecentAccountsPopup.SharedProps.Caption = "Recent Accounts"
                itembtnRecentAccountsPopup.Settings.PopupStyle = PopupStyle.Menu
                UltraToolbarsManager1.Tools.Add(itembtnRecentAccountsPopup)

                ' The label is registered under the key JPKLabel and is placed first in the popup,
                ' above the list of names.
                Dim jkrecentaccounts As New LabelTool("JPKLabel")
                jkrecentaccounts.SharedProps.Caption = "Recent Accounts"
                UltraToolbarsManager1.Tools.Add(jkrecentaccounts)

                ' mycatcounter starts at 0, so items 0 to intacctcounter - 1 of stracctnames are
                ' added in order. Example: intacctcounter = 3 adds stracctnames(0), (1) and (2),
                ' while 0 adds nothing and leaves only the label in the popup. The loop stops only
                ' when the counter equals intacctcounter, so intacctcounter must be 0 or more and
                ' no larger than the number of names. Otherwise indexing goes outside the array
                ' and the whole build ends in the Catch.
                Dim jkRecents As New ListTool("RecentAccounts")
                Do While mycatcounter <> intacctcounter
                    ' Each pass reads stracctnames at the current counter, so the names appear in
                    ' array order with element 0 at the top.
                    toolitem = stracctnames(mycatcounter)
                    ' Each account name serves as both the item key and its displayed text.
                    jkRecents.ListToolItems.Add(toolitem, toolitem)
                    mycatcounter = mycatcounter + 1
                Loop
                ' The list is registered only after it is filled. Both the label and the list must
                ' be in Tools before the two AddTool calls below can place them in the popup by
                ' key.
                UltraToolbarsManager1.Tools.Add(jkRecents)
                itembtnRecentAccountsPopup.Tools.AddTool("JPKLabel")
                itembtnRecentAccountsPopup.Tools.AddTool("RecentAccounts")


                ' homeTab and reportsTab are fields, not locals, and are used again below to pick
                ' the starting tab. The VIEW tab is the one held in reportsTab.
                homeTab = New RibbonTab("HOME")
                ' Tabs appear in the order they are added: HOME, VIEW, SETTINGS, AUTOMATION, HELP.
                ' Adding a tab earlier or later moves it along the ribbon.
                UltraToolbarsManager1.Ribbon.Tabs.Add(homeTab)
                reportsTab = New RibbonTab("VIEW")
                UltraToolbarsManager1.Ribbon.Tabs.Add(reportsTab)
                ' The key is "Setup" while the caption is SETTINGS. Lookups by key must use
                ' "Setup".
                SetupTab = New RibbonTab("Setup")
                SetupTab.Caption = "SETTINGS"
                UltraToolbarsManager1.Ribbon.Tabs.Add(SetupTab)
                ' The key is AutomationSamplesTab and the caption is AUTOMATION.
                NewTab = New RibbonTab("AutomationSamplesTab")
                NewTab.Caption = "AUTOMATION"
                UltraToolbarsManager1.Ribbon.Tabs.Add(NewTab)
                ' Visible is set True on every build, so AUTOMATION stays visible even when its
                ' run group is hidden because no SIK flag is set.
                NewTab.Visible = True
                Dim helptab1 As New RibbonTab("HELP")
                UltraToolbarsManager1.Ribbon.Tabs.Add(helptab1)
                'Home Tab
                Dim gp_NAvigation As New RibbonGroup("Navigation")
                gp_NAvigation.Caption = "Navigation"
                homeTab.Groups.Add(gp_NAvigation)
                ' The key Common Activities contains a space, matching its caption.
                Dim gpCommactivities As New RibbonGroup("Common Activities")
                gpCommactivities.Caption = "Common Activities"

                homeTab.Groups.Add(gpCommactivities)
                ' HOME gets four groups in this order: Navigation, Common Activities, Ooooops and
                ' Matching Setup.
                Dim gpReversals As New RibbonGroup("Reversals")
                ' The key is "Reversals" while the caption is "Ooooops".
                gpReversals.Caption = "Ooooops"

                homeTab.Groups.Add(gpReversals)

                ' The key is Settings while the caption is Matching Setup. This group is on HOME,
                ' not on the SETTINGS tab, whose own key is Setup.
                Dim gpHomeSettings As New RibbonGroup("Settings")
                gpHomeSettings.Caption = "Matching Setup"
                homeTab.Groups.Add(gpHomeSettings)
                'auto Tab
                Dim gpset_Automation As New RibbonGroup("AutomationSET")
                gpset_Automation.Caption = "Automation"
                NewTab.Groups.Add(gpset_Automation)
                ' AUTOMATION holds three groups in this order: Automation, Utilities (key
                ' TransUtilities) and the untitled run group.
                Dim gpAutoRUN As New RibbonGroup("TransUtilities")
                gpAutoRUN.Caption = "Utilities"
                NewTab.Groups.Add(gpAutoRUN)


                Dim gp_Run_Automation As New RibbonGroup("AutomationRUN")
                ' The caption is a single space, so the group shows no title.
                gp_Run_Automation.Caption = " "
                NewTab.Groups.Add(gp_Run_Automation)
                gpset_Automation.Visible = True
                ' This test and the twenty If blocks below must cover the same flags. The group is
                ' hidden only when none of bolShowSIK01 to bolShowSIK20 is set. A new SIK button
                ' needs its flag in both places, or the group can show empty or hide a button that
                ' should appear.
                If bolShowSIK01 = False And bolShowSIK02 = False And bolShowSIK03 = False And bolShowSIK04 = False And _
                    bolShowSIK05 = False And bolShowSIK06 = False And bolShowSIK07 = False And bolShowSIK08 = False And _
                    bolShowSIK09 = False And bolShowSIK10 = False And bolShowSIK11 = False And bolShowSIK12 = False And _
                    bolShowSIK13 = False And bolShowSIK14 = False And bolShowSIK15 = False And bolShowSIK16 = False And _
                    bolShowSIK17 = False And bolShowSIK18 = False And bolShowSIK19 = False And bolShowSIK20 = False Then
                    ' Example: with only bolShowSIK07 True, this branch is skipped, the group is
                    ' shown, and the twenty blocks further down place just SIK07 in it.
                    gp_Run_Automation.Visible = False
                Else
                    gp_Run_Automation.Visible = True
                End If

                ' The Reports group's key is All Reports, the same text as the captions of the
                ' Reports and HomeReports tools. Group keys and tool keys are looked up in
                ' different collections here.
                Dim gp_Reports As New RibbonGroup("All Reports")
                gp_Reports.Caption = "Reports"
                reportsTab.Groups.Add(gp_Reports)

                ' ViewNavigation is the second group on VIEW, after Reports.
                Dim gp_NAvigation2 As New RibbonGroup("ViewNavigation")
                gp_NAvigation2.Caption = "Navigation"
                reportsTab.Groups.Add(gp_NAvigation2)

                ' menu groupings

                GroupSetupSecurity = New RibbonGroup("Security")
                GroupSetupSecurity.Caption = "Security"
                SetupTab.Groups.Add(GroupSetupSecurity)

                GroupSetupMulti = New RibbonGroup("Multiuser")
                GroupSetupMulti.Caption = "Multi-User"
                SetupTab.Groups.Add(GroupSetupMulti)

                GroupSetupAdvan = New RibbonGroup("AcctAdvanced")
                GroupSetupAdvan.Caption = "Advanced Settings"
                SetupTab.Groups.Add(GroupSetupAdvan)


                'Reports tab - Updates tab - help tab
                ' menu groupings
                Dim GroupUpdates2 As New RibbonGroup("Updates")
                ' HELP gets Updates, Support and License in that order.
                GroupUpdates2.Caption = "Updates"
                helptab1.Groups.Add(GroupUpdates2)

                Dim GroupHelp2 As New RibbonGroup("Support")
                GroupHelp2.Caption = "Support"
                helptab1.Groups.Add(GroupHelp2)

                Dim GroupAbout2 As New RibbonGroup("License")
                GroupAbout2.Caption = "License"
                helptab1.Groups.Add(GroupAbout2)


                ' PreferredSizeOnRibbon is set on the group's own instance of the tool. A tool
                ' placed in two groups, such as UnmatchedRecords on HOME and VIEW, keeps a
                ' separate size in each.
                gp_NAvigation.Tools.AddTool("Home")
                gp_NAvigation.Tools("Home").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                gp_NAvigation.Tools.AddTool("BackToWelcome")
                gp_NAvigation.Tools("BackToWelcome").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                gp_NAvigation.Tools.AddTool("QuickStartBR")
                gp_NAvigation.Tools("QuickStartBR").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' Common Activities holds six Large tools in this order: ImportMainBRBank,
                ' ImportMainGL, AddManualRegular, MatchingWindow, UnmatchedRecords and
                ' HomeReports.
                gpCommactivities.Tools.AddTool("ImportMainBRBank")
                gpCommactivities.Tools("ImportMainBRBank").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                gpCommactivities.Tools.AddTool("ImportMainGL")
                gpCommactivities.Tools("ImportMainGL").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                gpCommactivities.Tools.AddTool("AddManualRegular")
                gpCommactivities.Tools("AddManualRegular").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                gpCommactivities.Tools.AddTool("MatchingWindow")
                gpCommactivities.Tools("MatchingWindow").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                gpCommactivities.Tools.AddTool("UnmatchedRecords")
                gpCommactivities.Tools("UnmatchedRecords").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                gpCommactivities.Tools.AddTool("HomeReports")
                gpCommactivities.Tools("HomeReports").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' These three are placed without any size setting, unlike every tool in the other
                ' HOME groups.
                gpReversals.Tools.AddTool("TransRecordsDelete")
                gpReversals.Tools.AddTool("TransDeleteEntireImport")
                gpReversals.Tools.AddTool("UnmatchRecords")

                gpHomeSettings.Tools.AddTool("MatchingRules")
                gpHomeSettings.Tools("MatchingRules").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                gpHomeSettings.Tools.AddTool("Rules")
                gpHomeSettings.Tools("Rules").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                gpHomeSettings.Tools.AddTool("Sites")
                ' Sites, ImportMerchantNumbers and CategoryTypes are set to Normal, while
                ' MatchingRules and Rules above them are Large.
                gpHomeSettings.Tools("Sites").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                gpHomeSettings.Tools.AddTool("ImportMerchantNumbers")
                gpHomeSettings.Tools("ImportMerchantNumbers").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                gpHomeSettings.Tools.AddTool("CategoryTypes")
                gpHomeSettings.Tools("CategoryTypes").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal


                ' The order in Automation is SIK, then GlobalAutomation when its field is True,
                ' then CP.
                gpset_Automation.Tools.AddTool("SIK")
                gpset_Automation.Tools("SIK").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                ' fldPers2bool23 decides whether GlobalAutomation is placed between SIK and CP. A
                ' null field leaves it out, and so does False. Any error while reading the field
                ' is swallowed here, so the rest of the ribbon still builds and the button is
                ' simply missing.
                Try
                    ' Is compares the field with DBNull.Value before any Boolean test, so a null
                    ' never reaches the comparison with True below.
                    If rsttblPersistent2.Fields("fldPers2bool23").Value Is DBNull.Value = True Then
                        'do nothing there is no file to read yet
                    Else
                        ' A non-null value is compared with True. Example: True places
                        ' GlobalAutomation at Large size, and False leaves the group with SIK and
                        ' CP only.
                        If rsttblPersistent2.Fields("fldPers2bool23").Value = True Then
                            gpset_Automation.Tools.AddTool("GlobalAutomation")
                            gpset_Automation.Tools("GlobalAutomation").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                        Else

                        End If

                    End If
                Catch ex As Exception
                End Try



                ' CP (caption Basic) follows SIK and, when shown, GlobalAutomation. The order of
                ' the AddTool calls is the order on the ribbon.
                gpset_Automation.Tools.AddTool("CP")
                gpset_Automation.Tools("CP").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' Utilities holds BAIUtilities and QBTransactions, both Large, in that order.
                gpAutoRUN.Tools.AddTool("BAIUtilities")
                gpAutoRUN.Tools("BAIUtilities").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                gpAutoRUN.Tools.AddTool("QBTransactions")
                gpAutoRUN.Tools("QBTransactions").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' Every SIK tool was registered above whatever its flag. Only the flagged ones are
                ' placed in the run group, in numeric order and at Normal size.
                If bolShowSIK01 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK01")
                    gp_Run_Automation.Tools("SIK01").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK02 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK02")
                    gp_Run_Automation.Tools("SIK02").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK03 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK03")
                    gp_Run_Automation.Tools("SIK03").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK04 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK04")
                    gp_Run_Automation.Tools("SIK04").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK05 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK05")
                    gp_Run_Automation.Tools("SIK05").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK06 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK06")
                    gp_Run_Automation.Tools("SIK06").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK07 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK07")
                    gp_Run_Automation.Tools("SIK07").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK08 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK08")
                    gp_Run_Automation.Tools("SIK08").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK09 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK09")
                    gp_Run_Automation.Tools("SIK09").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK10 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK10")
                    gp_Run_Automation.Tools("SIK10").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK11 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK11")
                    gp_Run_Automation.Tools("SIK11").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK12 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK12")
                    gp_Run_Automation.Tools("SIK12").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK13 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK13")
                    gp_Run_Automation.Tools("SIK13").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK14 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK14")
                    gp_Run_Automation.Tools("SIK14").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK15 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK15")
                    gp_Run_Automation.Tools("SIK15").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK16 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK16")
                    gp_Run_Automation.Tools("SIK16").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK17 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK17")
                    gp_Run_Automation.Tools("SIK17").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK18 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK18")
                    gp_Run_Automation.Tools("SIK18").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                If bolShowSIK19 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK19")
                    gp_Run_Automation.Tools("SIK19").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If
                ' Example: with bolShowSIK03 and bolShowSIK17 True and all others False, SIK03 and
                ' then SIK17 are placed, and the group is visible because the earlier test found a
                ' flag set.
                If bolShowSIK20 = True Then
                    gp_Run_Automation.Tools.AddTool("SIK20")
                    gp_Run_Automation.Tools("SIK20").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                End If

                ' Reports holds five Large tools in this order: Reports, UnmatchedRecords,
                ' Past3Months, ImportLogs and RecReport.
                gp_Reports.Tools.AddTool("Reports")
                gp_Reports.Tools("Reports").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                ' This is the second placement of UnmatchedRecords; the first is in Common
                ' Activities on HOME. Both placements share the tool's caption and image.
                gp_Reports.Tools.AddTool("UnmatchedRecords")
                gp_Reports.Tools("UnmatchedRecords").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                gp_Reports.Tools.AddTool("Past3Months")
                gp_Reports.Tools("Past3Months").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                gp_Reports.Tools.AddTool("ImportLogs")
                gp_Reports.Tools("ImportLogs").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                gp_Reports.Tools.AddTool("RecReport")
                gp_Reports.Tools("RecReport").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' VIEW navigation holds four Normal tools: DisplayMainMenu, HideRibonBar,
                ' RibbonMinMax and MigrateToSQLNEW.
                gp_NAvigation2.Tools.AddTool("DisplayMainMenu")
                gp_NAvigation2.Tools("DisplayMainMenu").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                gp_NAvigation2.Tools.AddTool("HideRibonBar")
                gp_NAvigation2.Tools("HideRibonBar").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                gp_NAvigation2.Tools.AddTool("RibbonMinMax")
                gp_NAvigation2.Tools("RibbonMinMax").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                ' MigrateToSQLNEW sits in the VIEW navigation group. The enable rules at the end
                ' of the method leave it alone.
                gp_NAvigation2.Tools.AddTool("MigrateToSQLNEW")
                gp_NAvigation2.Tools("MigrateToSQLNEW").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                ' Security holds SecurityAdmin at Large, then EncryptFile and ChangeUserPWD at
                ' Normal.
                GroupSetupSecurity.Tools.AddTool("SecurityAdmin")
                GroupSetupSecurity.Tools("SecurityAdmin").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupSetupSecurity.Tools.AddTool("EncryptFile")
                GroupSetupSecurity.Tools("EncryptFile").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                GroupSetupSecurity.Tools.AddTool("ChangeUserPWD")
                GroupSetupSecurity.Tools("ChangeUserPWD").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                ' These three are the tools whose Enabled state is set by the registration, Citrix
                ' and database rules at the end of the method.
                GroupSetupMulti.Tools.AddTool("MigrateToSQL")
                GroupSetupMulti.Tools("MigrateToSQL").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupSetupMulti.Tools.AddTool("MigrateToCitrix")
                GroupSetupMulti.Tools("MigrateToCitrix").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupSetupMulti.Tools.AddTool("CitrixMaint")
                GroupSetupMulti.Tools("CitrixMaint").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' Advanced Settings holds four Normal tools in this order: OptionsGeneral,
                ' Maintenance, PPMultOrigAcctsQB and Archive.
                GroupSetupAdvan.Tools.AddTool("OptionsGeneral")
                GroupSetupAdvan.Tools("OptionsGeneral").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                GroupSetupAdvan.Tools.AddTool("Maintenance")
                GroupSetupAdvan.Tools("Maintenance").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal

                GroupSetupAdvan.Tools.AddTool("PPMultOrigAcctsQB")
                GroupSetupAdvan.Tools("PPMultOrigAcctsQB").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                GroupSetupAdvan.Tools.AddTool("Archive")
                GroupSetupAdvan.Tools("Archive").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal


                ' UpdateServicePack is the popup. Its entries UpdateServicePack1 and
                ' UpdateServicePackManual appear in its drop-down, not directly in the group.
                GroupUpdates2.Tools.AddTool("UpdateServicePack")
                GroupUpdates2.Tools("UpdateServicePack").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                ' Support holds five Large tools: HelpTopics, Website, VideosFAQs, EmailQuestion
                ' and StartOnlineMeeting.
                GroupHelp2.Tools.AddTool("HelpTopics")
                GroupHelp2.Tools("HelpTopics").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupHelp2.Tools.AddTool("Website")
                GroupHelp2.Tools("Website").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupHelp2.Tools.AddTool("VideosFAQs")
                GroupHelp2.Tools("VideosFAQs").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupHelp2.Tools.AddTool("EmailQuestion")
                GroupHelp2.Tools("EmailQuestion").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupHelp2.Tools.AddTool("StartOnlineMeeting")
                GroupHelp2.Tools("StartOnlineMeeting").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large

                ' License holds About, Website2 and BuyNowBR at Large, then EnterLicenseCodes,
                ' OrderingInfo and EULA at Normal.
                GroupAbout2.Tools.AddTool("About")
                GroupAbout2.Tools("About").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupAbout2.Tools.AddTool("Website2")
                GroupAbout2.Tools("Website2").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupAbout2.Tools.AddTool("BuyNowBR")
                GroupAbout2.Tools("BuyNowBR").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large
                GroupAbout2.Tools.AddTool("EnterLicenseCodes")
                GroupAbout2.Tools("EnterLicenseCodes").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                GroupAbout2.Tools.AddTool("OrderingInfo")
                GroupAbout2.Tools("OrderingInfo").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                GroupAbout2.Tools.AddTool("EULA")
                GroupAbout2.Tools("EULA").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Normal
                ' ACHApplicationMenu is a field that receives the ribbon's ApplicationMenu2010.
                ' The navigation-menu AddTool calls below go through it.
                ACHApplicationMenu = UltraToolbarsManager1.Ribbon.ApplicationMenu2010 ' has to be set before adding to ribbon application


                ' Items appear in the application menu in the order they are added. Every key must
                ' already be registered; JPKMenuPopup is the Recent Accounts popup.
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("New Account")
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("OpenAccount")
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("DeleteAccount")
                ' JPKMenuPopup is fourth, so Recent Accounts appears after DeleteAccount and
                ' before AppClone.
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("JPKMenuPopup")
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppClone")
                ' AppBackup and AppRestore are the keys used here, not Backup and Restore, so
                ' these entries stay separate tools from the ribbon ones.
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppBackup")
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppRestore")
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppFix")
                ' AppEnterLicense is the second-to-last entry, just above ExitSoftware.
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("AppEnterLicense")
                ACHApplicationMenu.NavigationMenu.Tools.AddTool("ExitSoftware")

                ' The Enabled state of MigrateToCitrix, CitrixMaint and MigrateToSQL is set in
                ' three passes, and each later pass overwrites the earlier one. The licence
                ' platform comes first, then bolisCitrix, then the database type, so reordering
                ' the passes changes the outcome. Example: registered, platform 1, bolisCitrix
                ' True and intDatabase 2 gives MigrateToCitrix off, CitrixMaint on (the Citrix
                ' pass turns it back on) and MigrateToSQL off.
                If bolisregistered = True Then
                    ' Only the values 1 and 5 disable the three buttons. Every other value,
                    ' including one not listed anywhere, enables them.
                    Select Case strregplatform
                        Case 1, 5
                            'migrate to citrix is only if on local machine
                            itembtnMigrateToCitrix.SharedProps.Enabled = False
                            ' Enabled is set through SharedProps, so it applies to every placement
                            ' of the tool, not only the one in the Multi-User group.
                            itembtnCitrixMaint.SharedProps.Enabled = False
                            itembtnMigrateToSQL.SharedProps.Enabled = False
                        Case Else

                            ' Example: registered, strregplatform of 3, bolisCitrix False and
                            ' intDatabase 1 leave all three tools enabled, because no later pass
                            ' changes them.
                            itembtnMigrateToCitrix.SharedProps.Enabled = True
                            itembtnCitrixMaint.SharedProps.Enabled = True
                            itembtnMigrateToSQL.SharedProps.Enabled = True
                    End Select

                Else
                    ' not registered
                    itembtnMigrateToCitrix.SharedProps.Enabled = True
                    itembtnCitrixMaint.SharedProps.Enabled = True
                    itembtnMigrateToSQL.SharedProps.Enabled = True
                End If

                ' This runs after the registration pass and wins over it. On Citrix,
                ' MigrateToCitrix is always off and CitrixMaint always on, even where platform 1
                ' or 5 had disabled it. MigrateToSQL keeps whatever the pass above set.
                If bolisCitrix = True Then
                    itembtnMigrateToCitrix.SharedProps.Enabled = False
                    itembtnCitrixMaint.SharedProps.Enabled = True
                End If

                ' This is the last pass. Value 2 disables MigrateToSQL and the ribbon Fix tool
                ' whatever the passes above decided. Value 1 and any value other than 2 leave the
                ' earlier state as it is.
                Select Case intDatabase
                    Case 1
                        'do nothing Access for everything
                    Case 2
                        ' Example: not registered, not on Citrix and intDatabase 2 end with
                        ' MigrateToCitrix and CitrixMaint enabled and MigrateToSQL disabled.
                        itembtnMigrateToSQL.SharedProps.Enabled = False
                        itembtnFix.SharedProps.Enabled = False
                        ' The application-menu copy (key AppFix) is hidden, while the ribbon copy
                        ' (key Fix) stays visible but greyed. They are separate tools, so each
                        ' needs its own line.
                        itembtnAppFix.SharedProps.Visible = False
                End Select

                ' bolShowViewTabonRestart opens the ribbon on the VIEW tab (reportsTab); otherwise
                ' it opens on HOME.
                If bolShowViewTabonRestart Then
                    ' visible tab start
                    UltraToolbarsManager1.Ribbon.SelectedTab = reportsTab
                Else
                    UltraToolbarsManager1.Ribbon.SelectedTab = homeTab
                End If

                ' The creation filter is installed after every tool and tab exists and before
                ' EndUpdate, so it is in place when the ribbon's elements are next created.
                UltraToolbarsManager1.CreationFilter = New CustomCreationFilter(ArrowRemoving.Remove)

                ' Resumes updating after BeginUpdate, so everything above is applied in one pass.
                UltraToolbarsManager1.EndUpdate()

            End If


        Catch ex As Exception


            ' Any failure in the build ends up here. A message with the error text and number is
            ' shown and the method returns. Tools and tabs added before the failure stay in place.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BuildBankRecRibbonBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try

    End Sub

End Class
