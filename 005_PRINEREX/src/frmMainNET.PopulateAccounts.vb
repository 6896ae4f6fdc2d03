Imports System.IO

Partial Public Class frmMainNET
    Inherits UserControl

    ''' <summary>
    ''' Fills stracctnames with the visible account names from an Access account file and applies
    ''' the stored display settings. The array is resized and cleared first. It gets 50 slots when
    ''' the accounts tab is suppressed or the copy is unregistered, and intlicenseaccts plus 5
    ''' otherwise, so a license of 10 gives 15 slots. An empty path, or a path with no file behind
    ''' it, skips all database work and jumps to the middle timer step. In that case intacctcounter
    ''' and strDefaultAccount keep their earlier values. Each of the three timer steps stores a line
    ''' in arrTimer at intTimerCounter, which stops rising once it passes 30.
    ''' </summary>
    Public Sub PopulateAccounts(ByVal straccountbrd2 As String)
        ' Null in fldSysPersBoolean04 counts as false. True orders accounts by Name, false by
        ' FieldOrderBy. The value is also copied to the global flag.
        Dim bolSortAccountAlphabetically As Boolean
9985:   Try
9990:       tmStartupTimer02 = CDate(DateTime.Now.TimeOfDay().ToString)
9995:       strTimerString = "Start of PopulateAccounts (frmMainNET) - counter = " & CStr(intTimerCounter) & " time: " & CStr(tmStartupTimer02)
10000:      arrTimer(intTimerCounter) = strTimerString
10005:      If bolTimerMode Then
10010:          MsgBox(strTimerString)
10015:      End If
10020:      If intTimerCounter > 30 Then
10025:      Else
10030:          intTimerCounter = intTimerCounter + 1
10035:      End If
10040:      strTimerString = ""


10045:      If bolSuppressAccountsTab = True Or bolisregistered = False Then
10050:          intAccountsTabVisibleCount = 50
10055:          Array.Resize(stracctnames, intAccountsTabVisibleCount)
10060:      Else
10065:          intAccountsTabVisibleCount = intlicenseaccts + 5
10070:          Array.Resize(stracctnames, intAccountsTabVisibleCount)
10075:      End If
10080:      Array.Clear(stracctnames, 0, intAccountsTabVisibleCount)
            'reset the access to a minimum and open again to prevent the locking up of Access
10085:      If straccountbrd2 = "" Or Len(straccountbrd2) < 1 Then
10090:      Else
10100:          If File.Exists(straccountbrd2) = True Then
                    'we have an existing file.
10105:          Else
10110:              GoTo 10720
10115:          End If


10120:          ' ADO Code

10125:          If cnnpopulateaccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then
10130:              cnnpopulateaccounts.Close()
10135:          Else
10140:          End If
10145:          cnnpopulateaccounts.Open("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountbrd2 & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;")
10150:          straccountbrd2Global = straccountbrd2
10155:          If rstpopulateaccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then
10160:              rstpopulateaccounts.Close()
10165:          Else
10170:          End If
10175:          If rstpopulateaccounts2.State <> ADODB.ObjectStateEnum.adStateClosed Then
10180:              rstpopulateaccounts2.Close()
10185:          Else
10190:          End If
10195:          rstpopulateaccounts2.Open("Select * from tblsystempersistent", cnnpopulateaccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic)
10200:          If rstpopulateaccounts2.BOF = True And rstpopulateaccounts2.EOF = True Then
10205:              MessageBox.Show("Error when accessing Account information")
                    ' The settings table had no rows, so the recordset and connection are released
                    ' before leaving. This exit skips the account loop, the middle and end timer
                    ' steps, the guided-screen dispatch and the menu layout. So stracctnames stays
                    ' cleared while intacctcounter keeps its earlier value, and the explorer-bar
                    ' builders use that value as the number of names to read. The flags read
                    ' further down, such as the ribbon, menu and shortcut ones, also keep whatever
                    ' an earlier call set.
                    rstpopulateaccounts2.Close()
                    ' The recordset is closed ahead of its connection, the same order the outer
                    ' Catch uses. An Exit Sub inside the Try does not run the Catch, so on this
                    ' early path nothing else closes them, and without these closes the account
                    ' file would stay open through this form's connection.
                    cnnpopulateaccounts.Close()
10210:              Exit Sub
10215:          Else

10220:          End If

10225:
10230:          bolSortAccountAlphabetically = False
10235:          If rstpopulateaccounts2.Fields("fldSysPersBoolean04").Value Is DBNull.Value Then
10240:              bolSortAccountAlphabetically = False
10245:              bolSortAccountAlphabeticallyGlobal = False
10250:          Else
10255:              bolSortAccountAlphabetically = rstpopulateaccounts2.Fields("fldSysPersBoolean04").Value
10260:              bolSortAccountAlphabeticallyGlobal = rstpopulateaccounts2.Fields("fldSysPersBoolean04").Value
10265:          End If
10270:          Try
10275:              If rstpopulateaccounts2.Fields("fldSysPersLong01").Value Is DBNull.Value Then
10280:                  bolShowRibbonBar = False
10285:              Else
10290:                  If rstpopulateaccounts2.Fields("fldSysPersLong01").Value = 2 Then
10295:                      bolShowRibbonBar = False
10300:                  Else
10305:                      bolShowRibbonBar = True
10310:                  End If
10315:              End If
10320:              If rstpopulateaccounts2.Fields("fldSysPersLong02").Value Is DBNull.Value Then
10325:                  bolShowRegularMenu = False
10330:              Else
10335:                  If rstpopulateaccounts2.Fields("fldSysPersLong02").Value = 2 Then
10340:                      bolShowRegularMenu = False
10345:                  Else
10350:                      bolShowRegularMenu = True
10355:                  End If
10360:              End If
10365:              If rstpopulateaccounts2.Fields("fldSysPersLong03").Value Is DBNull.Value Then
10370:                  bolShowLeftsideShortcut = False
10375:              Else
10380:                  If rstpopulateaccounts2.Fields("fldSysPersLong03").Value = 2 Then
10385:                      bolShowLeftsideShortcut = False
10390:                  Else
10395:                      bolShowLeftsideShortcut = True
10400:                  End If
10405:              End If
10410:              If rstpopulateaccounts2.Fields("fldSysPersLong04").Value Is DBNull.Value Then
10415:                  bolSuppressQAT = False
10420:              Else
10425:                  If rstpopulateaccounts2.Fields("fldSysPersLong04").Value = 1 Then
10430:                      bolSuppressQAT = True
10435:                  Else
10440:                      bolSuppressQAT = False
10445:                  End If
10450:              End If

10455:          Catch ex As Exception
10460:              Err.Clear()
10465:          End Try
10470:          If bolShowRibbonBar = False And bolShowRegularMenu = False Then
10475:              bolShowRegularMenu = True
10480:              bolShowLeftsideShortcut = True
10485:          End If

                'we need to determine BRB or accounts first - if BRB then we need to go to the last account worked on - after this we need to activate menus
10490:          intglobalbrbafsetting = rstpopulateaccounts2.Fields("fldsystembrbafsetting").Value
10495:          bolglobaltransmittingwithachorpospay = rstpopulateaccounts2.Fields("fldTransmittingwithACHorPosPay").Value
10500:          rstpopulateaccounts2.Close()
10505:          If bolSortAccountAlphabetically = True Then
10510:              Try
10515:                  rstpopulateaccounts.Open("Select * from accountmaster ORDER BY [Name]", cnnpopulateaccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic)
10520:              Catch ex As Exception
10525:                  MsgBox("This computer does not support alphabetic sorting of account names.  To fix - from the main menu select File > Maintenance > List of Accounts > Edit Sort Order")
                        ' Fallback after the Name ordering fails, so the account list still loads
                        ' in FieldOrderBy order. bolSortAccountAlphabeticallyGlobal was already
                        ' set to True from the settings row and is not reset here. If this query
                        ' fails too, the exception leaves the inner Catch and reaches the outer
                        ' one, which closes what is open and shows the error. In the loop below,
                        ' CustomCode 321 keeps only the names sample and fenvivikmaster, compared
                        ' in lower case, and never looks at DefaultAccount. Any other code keeps
                        ' names without _Archive or _archive, and the last kept row with
                        ' DefaultAccount True sets strDefaultAccount.
                        rstpopulateaccounts.Open("Select * from accountmaster ORDER BY FieldOrderBy", cnnpopulateaccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic)
10530:              End Try
10535:          Else
10540:              rstpopulateaccounts.Open("Select * from accountmaster ORDER BY FieldOrderBy", cnnpopulateaccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic)
10545:          End If
10550:          If rstpopulateaccounts.BOF = True And rstpopulateaccounts.EOF = True Then
10555:              MessageBox.Show("Error accessing account listing.  If you recently changed your account sort order, please revert back.  Otherwise, contact support.")
10560:          Else

10565:          End If
10570:          If Not (rstpopulateaccounts.BOF = True And rstpopulateaccounts.EOF = True) Then rstpopulateaccounts.MoveFirst()
10575:          intacctcounter = 0
10580:          Do While Not rstpopulateaccounts.EOF
10585:              If intSystemCustomCode = 321 Then
10590:                  If LCase(rstpopulateaccounts.Fields("Name").Value) = "sample" Or LCase(rstpopulateaccounts.Fields("Name").Value) = "fenvivikmaster" Then
10595:                      stracctnames(intacctcounter) = rstpopulateaccounts.Fields("Name").Value
10600:                      intacctcounter = intacctcounter + 1
10605:                      rstpopulateaccounts.MoveNext()
10610:                  Else
10615:                      rstpopulateaccounts.MoveNext()
10620:                  End If
10625:              Else
10630:                  If InStr(rstpopulateaccounts.Fields("Name").Value, "_Archive") = 0 Then
                        'we don't want to put the archives in - note that Samples won't ever be put in here as they are always named something with _Archive
10635:                      If InStr(rstpopulateaccounts.Fields("Name").Value, "_archive") = 0 Then
10640:                          stracctnames(intacctcounter) = rstpopulateaccounts.Fields("Name").Value
                            'we will have a default account, if one exists
10645:                          If rstpopulateaccounts.Fields("DefaultAccount").Value = True Then
10650:                              strDefaultAccount = rstpopulateaccounts.Fields("Name").Value

10655:                          End If
10660:                          intacctcounter = intacctcounter + 1
10665:                          rstpopulateaccounts.MoveNext()
10670:                      Else
10675:                          rstpopulateaccounts.MoveNext()
10680:                      End If
10685:                  Else
10690:                      rstpopulateaccounts.MoveNext()
10695:                  End If
10700:              End If
10705:          Loop
10710:          rstpopulateaccounts.Close()
10715:          cnnpopulateaccounts.Close()
            End If
10720:      tmStartupTimer16 = CDate(DateTime.Now.TimeOfDay().ToString)
10725:      strTimerString = "Middle of PopulateAccounts (frmMainNET) - counter = " & CStr(intTimerCounter) & " time: " & CStr(tmStartupTimer16)
10730:      arrTimer(intTimerCounter) = strTimerString
10735:      If bolTimerMode Then
10740:          MsgBox(strTimerString)
10745:      End If
10750:      If intTimerCounter > 30 Then
10755:      Else
10760:          intTimerCounter = intTimerCounter + 1
10765:      End If
10770:      strTimerString = ""
10775:      If bolisregistered = False Then
10780:          If bolisnewaccount = True Then
10785:              updatemenus()
                    'if it's a new account, call the updatemenus sub
10790:          Else
10795:              bolSuppressRibbobBarWelcome = False
                    'for unregistered accounts only (bolisregistered=true) so that the welcome screen will be shown
10800:              Call back2welcome()
10805:              bolSuppressRibbobBarWelcome = False
10810:          End If
10815:      Else
10820:          If bolisnewaccount = False Then
10825:              Select Case intglobalbrbafsetting
                        ' The value comes from fldsystembrbafsetting and is acted on only for a
                        ' registered user with no new account. Any value outside 1 to 3 opens no
                        ' guided screen. Under 2, the transmitting flag chooses ACH over BPP.
                        Case 1 'bank reconciliation assistant=1, BPP or ACH 2 or BRBPP 3
                            'goto last account opened and go into BRBEASYSTEPS
10830:                      BREASYSTEPS()
10835:                  Case 2
10840:                      If bolglobaltransmittingwithachorpospay = True Then
                                'ACHEASYMode
10845:                          ACHEASYSteps()
10850:                      Else
                                'goto last account opened and go into BPPEASYSTEPS

10855:                          BPPEASYSTEPS()
10860:                      End If
10865:                  Case 3
                            'goto last account opened and go into BPPEASYSTEPS
10870:                      BRBPPEASYSTEPS()
10875:              End Select
10880:          End If

                'we only want one menu showing now!
10885:          If bolShowRegularMenu = True Then
10890:              MenuStrip1.Visible = True
10895:              SplitContainer2.Panel1Collapsed = False

10900:          Else
10905:              MenuStrip1.Visible = False
10910:              SplitContainer2.Panel1Collapsed = True
10915:          End If

                'Select non-brba account tab - only if BRBA (or non-BREASY)
10920:          If bolSuppressAccountsTab = True Then
10925:          Else
10930:              UltraExplorerBar1.SelectedGroup = grp2
10935:          End If
10940:      End If
10945:      tmStartupTimer17 = CDate(DateTime.Now.TimeOfDay().ToString)
10950:      strTimerString = "End of PopulateAccounts (frmMainNET) - counter = " & CStr(intTimerCounter) & " time: " & CStr(tmStartupTimer17)
10955:      arrTimer(intTimerCounter) = strTimerString
10960:      If bolTimerMode Then
10965:          MsgBox(strTimerString)
10970:      End If
10975:      If intTimerCounter > 30 Then
10980:      Else
10985:          intTimerCounter = intTimerCounter + 1
10990:      End If
10995:      strTimerString = ""

11000:  Catch ex As Exception
11005:      MsgBox(strGlobalErrorString & vbNewLine & _
                          "Procedure: PRINEREX.frmMainNET.PopulateAccounts " & vbNewLine & _
                          Err.Description & vbNewLine & _
                          "Error Number: " & CStr(Err.Number) & vbNewLine & _
                          "Line #: " & CStr(Err.Erl) & vbNewLine & _
                          strGlobalErrorStringEnd)
            ' Reached for any failure not handled inside, including ones raised by the guided
            ' screens, updatemenus or back2welcome after every ADO object was already closed. ADO
            ' raises an error when Close is called on an object that is not open, so each close is
            ' guarded by its state, and an error from a close would escape this handler. This
            ' recordset is still open only when the failure came from the account loop, for
            ' example more kept names than stracctnames has slots.
            If rstpopulateaccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then rstpopulateaccounts.Close()
            ' The settings recordset is closed at its normal point, right after the brbaf setting
            ' and the transmitting flag are read. So it is open here only when the failure
            ' happened between opening it and that close. The ribbon, menu, shortcut and QAT reads
            ' sit in their own Try and never come here, but a failed read of the sort flag or of
            ' the two later fields does.
            If rstpopulateaccounts2.State <> ADODB.ObjectStateEnum.adStateClosed Then rstpopulateaccounts2.Close()
            ' The connection is closed last, after both recordsets that use it. It is still open
            ' here only when the open succeeded and the failure came before one of the normal
            ' closes, either at the end of the account loop or in the early exit for an empty
            ' settings table. The next call checks its state again before opening, so a connection
            ' left open by a failed close is also closed there.
            If cnnpopulateaccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then cnnpopulateaccounts.Close()
11010:  End Try
    End Sub

    ''' <summary>
    ''' Forwards the report window's arguments unchanged as frmMainEvent2. An exception from a
    ''' handler is shown in a message box instead of reaching the report window.
    ''' </summary>
    Public Sub CEV2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String) Handles frmrpts.CEVEvent
11020:  Try
11025:      RaiseEvent frmMainEvent2(lngsourceseqNET, stractionfromNET, strNETreportname)
11030:  Catch ex As Exception
11035:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: PRINEREX.frmMainNET.CEV2 " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & CStr(Err.Number) & vbNewLine & _
               "Line #: " & CStr(Err.Erl) & vbNewLine & _
               strGlobalErrorStringEnd)
11040:  End Try
    End Sub


End Class
