' Routes string-keyed action requests from child forms and from a VB6 caller to the main control's
' own screens, or passes them on through the frmMainEvent2 event. frmTransmit2 handles one event
' shared by many child forms and switches on the action string. Some actions run local UI
' routines, such as ribbon tab selection, the application menu drop-down, and the transmit, home,
' reports and getting-started screens. Other actions are raised again through frmMainEvent2 for a
' listener to handle, and any action without a matching case is forwarded unchanged.
' frmTransmit2calltomain and actionfromvb6 switch the same way over smaller action sets. Each
' handler catches any exception and shows a message box built from the global error prefix and
' suffix, Err.Description, Err.Number and Erl(), instead of letting the error reach the caller.
Imports ADODB
Imports System.Math
Imports System.IO
Imports DevComponents.DotNetBar




Partial Public Class frmMainNET
  Inherits System.Windows.Forms.UserControl


  ''' <summary>
  ''' The three parameters are passed to frmMainEvent2 unchanged in the forwarding cases and in Case
  ''' Else. Some cases replace them with fixed values instead. For example, "ABALISTING" raises
  ''' frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample"), then stores "ABALISTING" as the report name
  ''' and calls SHOWRPTS. "REFRESHALL" keeps the sequence number and report name but sends
  ''' "RefreshAll" as the action. Several import and settings cases raise the event first and call
  ''' ShowHOME afterwards, so the listener runs before the home screen is shown.
  ''' </summary>
  Public Sub frmTransmit2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String) Handles frmtransmitNET2.frmTransmitNET2, frmwelcome2.frmTransmitNET2, _
      frmhomeACH2.frmTransmitNET2, frmhomebr2.frmTransmitNET2, frmhomebpp2.frmTransmitNET2, frmabaupdate2.frmTransmitNET2, _
      frmmatchingoptions2.frmMatchingOptions, frmManualMatchingNET2.frmManualMatchingNET, frmReconciliationNET2.frmReconciliationNET, frmVideo2.frmVideoEvent, _
      frmSites2.frmTransmitNET2, frmSSH2a.frmSSH2, frmServicePackUpdate2.frmTransmitNET2, frmSecurity2.frmSecurity, _
      frmChangePassword2.frmChangePassword, frmEmailMarkUnmarkNet2.frmEmailMarkUnmarkNet, frmcategorizerecordsvb5.frmcategorizerecordsvb, _
      frmCategoryTypes5.frmCategoryTypes, frmOptionsNet30.frmTransmitNET2

    '=========================================================================
    '================ ACTIONS FROM BREASYSTEPS LINK BUTTON ===================
    '=========================================================================
    Dim tmptransmit As Object
    ' tmptransmit is a placeholder sender and this is a fresh EventArgs. Together they let the
    ' code call click handlers directly, such as cmdChangeFileLocation_Click,
    ' BAIFileConversionToolStripMenuItem_Click and ACHMergeToolStripMenuItem1_Click, without a
    ' real control raising them.
    Dim tmpeventargs As EventArgs
    ' One new item is created per account name when "UseAnExistingAccount" rebuilds the explorer
    ' bar. All existing groups are cleared first. A single new "Accounts" group keyed "ACCTS" is
    ' then added, and each item uses the account name as both its key and its text.
    Dim grp2item As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
    ' Index into stracctnames, counted from 0 until it equals intacctcounter. With intacctcounter
    ' = 3, names 0, 1 and 2 are added and the loop stops when i reaches 3. With intacctcounter =
    ' 0, the group is added with no items.
    Dim i As Integer

11045: Try
11050:  tmptransmit = New System.Object
11055:  tmpeventargs = New System.EventArgs
11060:  Select Case stractionfromNET

            ' Each action string is matched against the cases in order, and the first match runs.
            ' "SHOW_TRANSMIT", "ACHTRANS" and "BPPTRANSMIT" all lead to ShowTransmit.
            ' "LASTFILECREATED" reads PosPayDefIssueFileName only when rsttblPersistent is open
            ' and the field is not DBNull; otherwise the name stays blank. Process.Start then
            ' opens the file through its shell association if it exists, and a "File does not
            ' exist" message is shown otherwise. The three SWITCHACCOUNTS cases forward the
            ' request and then show the matching getting-started page only when the report name is
            ' "SAMPLE" and bolShowGettingStarted is True.
            Case "SendEmails"
11065:        SendEmails()

                '#############################################################
                '########## CATEGORY 0: SITE MAINTENANCE ITEMS ###############
                '#############################################################

11070:      Case "MNUFILEMAINTENANCE" ' SITE MAINTENANCE 
11075:        RaiseEvent frmMainEvent2(0, "MNUFILEMAINTENANCE", "")

11080:      Case "ImportSitesMerchantAccounts" ' SITES MERCHANT ACCOUNTS
11085:        RaiseEvent frmMainEvent2(0, "ImportMerchantNumbers", "")

                '#############################################################
                '########## CATEGORY 1: MAIN MENU ITEMS ======================
                '#############################################################

                ' Main Menu ==> Start 
11090:      Case "UseExistingFromWelcome"
                ' Click the 'START' tab
11095:        UltraToolbarsManager1.Ribbon.SelectedTab = homeTab

                '############################################################
                '########## Yellow ALERTS TO GUI MENU items
                '############################################################

11100:      Case "UseAnExistingAccountFileTab"
11105:        ACHApplicationMenu = UltraToolbarsManager1.Ribbon.ApplicationMenu2010
11110:        ACHApplicationMenu.DropDown()

11115:      Case "UseAnExistingAccount" ' Activate the Account Explorer Bar

11120:        Select Case intglobalbrbafsetting
                  ' For "UseAnExistingAccount", setting 1 runs BREASYSTEPS. Setting 2 runs
                  ' ACHEASYSteps when bolglobaltransmittingwithachorpospay is True and
                  ' BPPEASYSTEPS otherwise. Any other value runs neither. In every case the
                  ' explorer bar is then rebuilt, the five strForward and five strBack strings are
                  ' blanked, and the application menu is dropped down.
                  Case 1
11125:              BREASYSTEPS()
11130:          Case 2
11135:            if bolglobaltransmittingwithachorpospay = True Then
11140:                Call ACHEASYSteps()
11145:            else
11150:                Call BPPEASYSTEPS()
11155:            End If
11160:        End Select
                '########################################
                '############## RELOAD THE ACCOUNT GROUP IN THE BRBAF EXPLORER BAR !
11165:        UltraExplorerBar1.Groups.Clear()
11170:        grp2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
11175:        grp2.Items.Clear()
11180:        grp2.Key = "ACCTS"
11185:        grp2.Text = "Accounts"
11190:        grp2.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.LargeImages
11195:        UltraExplorerBar1.Groups.Add(grp2)
11200:        Dim strAcctName As String
11205:        i = 0
11210:        Do While i <> intacctcounter
11215:          '-- next account
11220:          strAcctName = stracctnames(i)
11225:          grp2item = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
11230:          grp2item.Key = strAcctName
11235:          grp2item.Text = strAcctName
11240:          grp2.Items.Add(grp2item)
11245:          i = i + 1
11250:        Loop
11255:        strForward00 = ""
11260:        strForward01 = ""
11265:        strForward02 = ""
11270:        strForward03 = ""
11275:        strForward04 = ""
11280:        strBack00 = ""
11285:        strBack01 = ""
11290:        strBack02 = ""
11295:        strBack03 = ""
11300:        strBack04 = ""


11305:        ACHApplicationMenu = UltraToolbarsManager1.Ribbon.ApplicationMenu2010
11310:        ACHApplicationMenu.DropDown()
11315:      Case "SHOW_TRANSMIT"
11320:        ShowTransmit()
11325:      Case "GF_POPULATE_ACCOUNTS"
11330:        PopulateAccounts(straccountsbrd)
11335:      Case "CHANGELOCATION"
11340:        frmtransmitNET2.cmdChangeFileLocation_Click(tmptransmit, tmpeventargs)
11345:      Case "LASTFILECREATED"
11350:        Dim ACHFileName As String
11355:        ACHFileName = ""
11360:        If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
11365:          If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is System.DBNull.Value Then
11370:          Else
11375:            ACHFileName = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
11380:          End If
11385:        End If
11390:        If System.IO.File.Exists(ACHFileName) = True Then
11395:          System.Diagnostics.Process.Start(ACHFileName)
11400:        Else
11405:          System.Windows.Forms.MessageBox.Show("The system was unable to locate the file.  Please create a file before attempting to view.", "File does not exist")
11410:        End If
11415:      Case "GF_QB"
11420:        RaiseEvent frmMainEvent2(0, "QBTEST", "")

11425:      Case "ACHTRANS"
11430:        ShowTransmit()
11435:      Case "BPPTRANSMIT"
11440:        ShowTransmit()
11445:      Case "ACHIMPORT"
11450:        RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
11455:        ShowHOME()
11460:      Case "UNTRANSACHRECSA"
11465:        RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
11470:      Case "BRIMPORTGL"
11475:        RaiseEvent frmMainEvent2(lngsourceseqnet, stractionfromnet, strnetreportname)
11480:        Showhome()
11485:      Case "BRIMPORTBANK"
11490:        Raiseevent frmmainevent2(lngsourceseqnet, stractionfromnet, strnetreportname)
11495:        Showhome()
11500:      Case "BPPIMPORTGL"
11505:        Raiseevent frmmainevent2(lngsourceseqnet, stractionfromnet, strnetreportname)
11510:        Showhome()
11515:      Case "MNUEDITACHADDRECORD"
11520:        Raiseevent frmmainevent2(lngsourceseqnet, stractionfromnet, strnetreportname)
                '### CUSTOM ITEM ###
11525:      Case "MODIFYSETTINGS"
11530:        Raiseevent frmmainevent2(lngsourceseqnet, stractionfromnet, strnetreportname)
11535:        Showhome()
11540:      Case "COMPRESSSAMPLE"
11545:        Raiseevent frmmainevent2(0, "COMPRESSSAMPLE", "")
11550:      Case "ABALISTING" ' SWITCH ACCOUNTS ==> ACH ABA Lists 
11555:        Raiseevent frmmainevent2(0, "SWITCHACCOUNTSACH", "Sample")
11560:        strrptnamefrmmainNET = "ABALISTING"
11565:        SHOWRPTS()
11570:      Case "BAI2EXCEL"
11575:        RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "Sample")
11580:        BAIFileConversionToolStripMenuItem_Click(tmptransmit, tmpeventargs)
11585:      Case "ACH2EXCEL"
11590:        RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
11595:        RaiseEvent frmMainEvent2(0, "MNUFILEACHFILECONVERSION", "")
11600:      Case "ACHMERGE"
11605:        RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
11610:        ACHMergeToolStripMenuItem1_Click(tmptransmit, tmpeventargs)
11615:      Case "SWITCHACCOUNTSACH" '--> SWITCHACCOUNTSACH
11620:        RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
11625:        If strNETreportname = "SAMPLE" Then
11630:          If bolShowGettingStarted = True Then ' this part has to do with demo mode and getting started video
11635:            ShowGettingStarted("ACH")
11640:          End If
11645:        End If ' end of demo/getting started flag
11650:      Case "SWITCHACCOUNTSBPP" '--> SWITCHACCOUNTSBPP
11655:        RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
11660:        If strNETreportname = "SAMPLE" Then
11665:          If bolShowGettingStarted = True Then
11670:            ShowGettingStarted("BPP")
11675:          End If
11680:        End If
11685:      Case "SWITCHACCOUNTSBR" '--> SWITCHACCOUNTSBR
11690:        RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
11695:        If strNETreportname = "SAMPLE" Then
11700:          If bolShowGettingStarted = True Then
11705:            ShowGettingStarted("BR")
11710:          End If
11715:        End If
11720:      Case "BRSHOWNETMATCH" '--> BRSHOWNETMATCH
11725:        ShowBankRecManualMatching()
11730:      Case "VIDEOFOCUS" '--> VIDEOFOCUS
11735:        Me.Focus()

            '################################################################################
            '################# QUICK START BUTTONS IN THE VIDEO WINDOW
            '################################################################################
11740:      Case "RETURN_2_QUICK_START"
11745:        Select Case strVideoRequestedFrom
                  ' "RETURN_2_QUICK_START" goes back to whichever page strVideoRequestedFrom
                  ' records. The three GettingStarted values reopen the ACH, BPP or BR
                  ' getting-started page. "HomePage" and any unrecognised value both fall back to
                  ' ShowHOME. "RETURN_2_QUICK_START_ACH" skips this lookup and always opens the
                  ' ACH page.
                  Case "GettingStarted_ACH"
11750:              ShowGettingStarted("ACH")
11755:          Case "GettingStarted_BPP"
11760:              ShowGettingStarted("BPP")
11765:          Case "GettingStarted_BR"
11770:              ShowGettingStarted("BR")
11775:          Case "HomePage"
11780:              ShowHOME()
11785:          Case Else
11790:              ShowHOME()
11795:        End Select
11800:      Case "RETURN_2_QUICK_START_ACH"
11805:        ShowGettingStarted("ACH")
              '################### End Getting Started

              '###################### SHOW SETTINGS FORMS ####################################
11810:      Case "BRMATCHOPTIONS"
11815:        ShowBankRecOptions()
              '########################################################################
11820:      Case "SHOWACHVIDEO"
11825:        Call GettingStartedEventHandler(stractionfromNET)
11830:      Case "SHOWBPPVIDEO"
11835:        Call GettingStartedEventHandler(stractionfromNET)

11840:      Case "SHOWBRVIDEO"   '-- Show the Bank Rec Overview Video
11845:        Call GettingStartedEventHandler(stractionfromNET)
              '##################################################################################################

              '############################# REFRESH ALL ########################################################
11850:      Case "REFRESHALL"
11855:        RaiseEvent frmMainEvent2(lngsourceseqNET, "RefreshAll", strNETreportname)

              '############################# REFRESH TABS / GROUPS
11860:      Case "REFRESHP"
11865:        RaiseEvent frmMainEvent2(lngsourceseqnet, "REFRESHP", strnetreportname)
11870:      Case "REFRESHP2"
11875:        Raiseevent frmmainevent2(lngsourceseqnet, "REFRESHP2", strnetreportname)
11880:      Case "REFRESHP3"
11885:        Raiseevent frmmainevent2(lngsourceseqnet, "REFRESHP3", strnetreportname)
11890:      Case "REFRESHACH"
11895:        Raiseevent frmmainevent2(lngsourceseqnet, "REFRESHACH", strnetreportname)
11900:      Case "REFRESHSYSTEMP"
11905:        RaiseEvent frmMainEvent2(lngsourceseqNET, "REFRESHSYSTEMP", strNETreportname)

              '########################### RAISE CASE ACTION ########################################
11910:      Case Else
11915:        RaiseEvent frmMainEvent2(lngsourceseqnet, stractionfromnet, strnetreportname)
11920:    End Select

        Catch ex As Exception
11925:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.frmTransmit2 " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)

11930:  End Try
    End Sub

    ''' <summary>
    ''' Handles only frmtransmitNET2.frmTransmitNETcallMAin. Unlike frmTransmit2, this Select has no
    ''' Case Else, so an action other than the four listed here does nothing and nothing is
    ''' forwarded through frmMainEvent2.
    ''' </summary>
    Public Sub frmTransmit2calltomain(ByVal strtransmitaction As String) Handles frmtransmitNET2.frmTransmitNETcallMAin
11935: Try
11940:    Select Case strtransmitaction

            ' Each report case stores the report name in the shared strrptnamefrmmainNET before
            ' calling SHOWRPTS. "DELETEIMPORT" uses a fixed name. "ACHUNTRANS" and "BPPUNTRANS"
            ' copy the action string itself, so the report name equals the action. "HOME" shows
            ' the home screen and leaves the report name untouched.
            Case "DELETEIMPORT"
11945:        strrptnamefrmmainNET = "DELETEIMPORT"
11950:        SHOWRPTS()

11955:      Case "ACHUNTRANS"
11960:        strrptnamefrmmainNET = strtransmitaction
11965:        SHOWRPTS()

11970:      Case "BPPUNTRANS"
11975:        strrptnamefrmmainNET = strtransmitaction
11980:        Call SHOWRPTS()
11985:      Case "HOME" ' SHOW HOME
11990:        Call ShowHOME()
11995:    End Select
        Catch ex As Exception
12000:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.frmTransmit2calltomain " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
12005: End Try
    End Sub

    ''' <summary>
    ''' Before dispatching, one timing entry is written to arrTimer at slot intTimerCounter, and it
    ''' is shown in a message box when bolTimerMode is True. The counter advances only while it is
    ''' 30 or less. At 30 the entry goes to slot 30 and the counter becomes 31; from then on every
    ''' call overwrites slot 31. As in frmTransmit2calltomain, the Select has no Case Else, so
    ''' unknown actions are ignored. "countries" and "currencies" each create a new dialog and show
    ''' it modally. "getconnections" calls frmrpts.GetConnections with fixed literal arguments plus
    ''' intcommandtimeout. "reports" calls ShowRPTS with whatever report name is already stored,
    ''' while the two statement-summary cases set the name first.
    ''' </summary>
    Public Sub actionfromvb6(ByVal straction As String)
      '============================================
      '============================================
      '============================================
12010: Try

12015:  tmStartupTimer13 = Date.Now.TimeOfDay.ToString
12020:  strTimerString = "Start of frmMainNet.ActionfromVB6 - counter = " & intTimerCounter & " time: " & tmStartupTimer13
12025:  arrTimer(intTimerCounter) = strTimerString
12030:  If bolTimerMode = True Then
12035:    MsgBox(strTimerString)
12040:  End If
12045:  If intTimerCounter > 30 Then
12050:  Else
12055:    intTimerCounter = intTimerCounter + 1
12060:  End If
12065:  strTimerString = ""

12070:  Select Case straction
            '#############################################################
            '########## CATEGORY 15: Outlook //===========================
            '#############################################################
          Case "OutlookTransmissionFile"  'OUTLOOK
12075:      ByOutlookTransmitFile()
12080:    Case "OutlookNotify"  'OUTLOOK
12085:      ByOutlookNotifyofTransmission()
              '#############################################################
              '########## CATEGORY 14.1: display current info (prenotes, updated file, etc=//=============
              '#############################################################
12090:    Case "SendEmails"
12095:      SendEmails()

12100:    Case "countries"  'OtherNETOPTION
12105:      Dim NETcountrycodes As New FrmIATCountryCodes
12110:      NETcountrycodes.ShowDialog()

12115:    Case "currencies"
12120:      Dim frmIATCurrencyCodesNET As New frmIATCurrencyCodes
12125:      frmIATCurrencyCodesNET.ShowDialog()

12130:    Case "getconnections"
12135:      frmrpts.GetConnections("Sample", "C:\aaavb\1000\", "C:\aaavb\1000\accounts.brd", 2, True, intcommandtimeout)
12140:    Case "reports"
12145:      ShowRPTS()
            '#####################################################################################################################
            '################ MAIN MENU
12150:    Case "Bank Statement Summary" ' MAIN MENU
12155:      strrptnamefrmmainNET = "Bank Statement Summary"
12160:      SHOWRPTS()

12165:    Case "GL Statement Summary" ' MAIN MENU
12170:      strrptnamefrmmainNET = "GL Statement Summary"
12175:      SHOWRPTS()


12180:    Case "ShowFolderDialogFromVB6"
12185:      ShowFolderDialogFromVB6("")

12190:    Case "SSH_SETUP"
12195:      frmSSH2a.ShowDialog()

              '=================================================================================================================
12200:  End Select
        Catch ex As Exception
12205:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.actionfromvb6 " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
12210:    End Try
    End Sub




  End Class
