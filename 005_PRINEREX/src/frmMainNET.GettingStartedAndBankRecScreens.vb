' Part of the main user control: it swaps child forms into the right panel of SplitContainer1 and
' builds one reconciliation report. Getting-started screens raise string codes, and
' GettingStartedEventHandler turns each code into a screen change, a video, or a forwarded
' frmMainEvent2 event. The Show methods share one pattern: they switch off the child form's
' TopLevel, empty Panel2, then add, show and dock the form, so each call leaves one screen in the
' panel. The Fenvivik COV handler runs a fixed series of SQL statements over cnnhomeADODB to fill
' tblmasterboth2, then sets the report name and calls SHOWRPTS. Most methods catch their own
' errors and show a message box with the procedure name, error number and Erl line.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win
Imports Microsoft.VisualBasic
Imports PRINEREX.Module1
Imports System
Imports System.Linq
Imports ADODB
Imports IPWorksSSH.Sftp
Imports IPWorksSSH.Ssh
Imports nsoftware.IPWorks
Imports nsoftware.IPWorksSSH
Imports System.IO
Imports Microsoft.VB6.Utils
Imports System.Data.OleDb
Imports Microsoft.Msdn.Samples
Imports System.Data.Sql
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management.Smo
Imports System.Windows.Forms

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

#End Region

#Region "Home Page Methods"
    ''' <summary>
    ''' Sends each string code from the sites and getting-started screens to an action.
    ''' "ShowGettingStarted" and "ShowGettingStarted_ACH" both open the ACH page. Each video code
    ''' first sets strVideoRequestedFrom, then hosts the video form, and only then loads
    ''' strURLVideo, so the URL goes into a form that is already in the panel. Any code not listed
    ''' is raised again through frmMainEvent2 with 0 and an empty third argument, so the outer host
    ''' can handle it.
    ''' </summary>
    Public Sub GettingStartedEventHandler(ByVal strGettingStartedItem As String) Handles frmSites2.frmGettingStartedACHEvent, _
                         frmGettingStartedACH2.frmGettingStartedACHEvent, frmGettingStartedBPP2.frmGettingStartedBPPEvent, frmGettingStartedBR2.frmGettingStartedBREvent
21075:  Try
21080:      Select Case strGettingStartedItem
                ' This code is forwarded under a different name, "ImportMerchantNumbers", so the
                ' host sees its own command name and not the screen's item name.
                Case "ImportSitesMerchantAccounts"
21085:              RaiseEvent frmMainEvent2(0, "ImportMerchantNumbers", "")
21090:          Case "SHOW_TRANSMIT"
21095:              ShowTransmit()
21100:          Case "ShowHome"
21105:              ShowHOME()
21110:          Case "ShowGettingStarted"
21115:              ShowGettingStarted("ACH")
21120:          Case "ShowGettingStarted_ACH"
21125:              ShowGettingStarted("ACH")
21130:          Case "ShowGettingStarted_BPP"
21135:              ShowGettingStarted("BPP")
21140:          Case "ShowGettingStarted_BR"
21145:              ShowGettingStarted("BR")
21150:          Case "SHOWACHVIDEO"
21155:              strVideoRequestedFrom = "GettingStarted_ACH"
21160:              ShowfrmVideo()
21165:              frmVideo2.LoadURL(strURLVideo)
21170:          Case "SHOWBPPVIDEO"
21175:              strVideoRequestedFrom = "GettingStarted_BPP"
21180:              ShowfrmVideo()
21185:              frmVideo2.LoadURL(strURLVideo)
21190:          Case "SHOWBRVIDEO"
21195:              strVideoRequestedFrom = "GettingStarted_BR"
21200:              ShowfrmVideo()
21205:              frmVideo2.LoadURL(strURLVideo)
21210:          Case "SHOWHOMEVIDEO"
21215:              strVideoRequestedFrom = "HomePage"
21220:              ShowfrmVideo()
21225:              frmVideo2.LoadURL(strURLVideo)
21230:          Case Else
21235:              RaiseEvent frmMainEvent2(0, strGettingStartedItem, "")
21240:      End Select
21245:  Catch ex As Exception
21250:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GettingStartedEventHandler " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
21255:  End Try
    End Sub
#End Region

#Region "Bank Rec Methods"

    ''' <summary>
    ''' A Form must have TopLevel set to False before it can be added to another control's Controls
    ''' collection; WinForms throws otherwise. Clearing Panel2 first removes whatever screen was
    ''' there, and Dock Fill then sizes the reconciliation form to the panel.
    ''' </summary>
    Public Sub ShowBankRecReconciliation()
21260:  Try
21265:      frmhomenet2.TopLevel = False
21270:      frmReconciliationNET2.TopLevel = False
21275:      SplitContainer1.Panel2.Controls.Clear()
21280:      SplitContainer1.Panel2.Controls.Add(frmReconciliationNET2)
21285:      frmReconciliationNET2.Show()
21290:      frmReconciliationNET2.Dock = DockStyle.Fill
21295:  Catch ex As Exception
21300:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowBankRecReconciliation " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
21305:  End Try
    End Sub

    ''' <summary>
    ''' Raises MNUMATCHING2009_NET to the host before it swaps the screen, then hosts the
    ''' manual-matching form the same way as the other Show methods. The inner Try handles errors in
    ''' these steps, so in the usual case the message names this procedure once.
    ''' </summary>
    Public Sub ShowBankRecManualMatching()
21310:  Try
21315:      Try
21320:          RaiseEvent frmMainEvent2(0, "MNUMATCHING2009_NET", "")
21325:          frmhomenet2.TopLevel = False
21330:          frmManualMatchingNET2.TopLevel = False
21335:          SplitContainer1.Panel2.Controls.Clear()
21340:          SplitContainer1.Panel2.Controls.Add(frmManualMatchingNET2)
                ' The form is added, shown and docked before its layouts are cleared, its grids
                ' refreshed and its totals reset. As a result, each opening starts from a fresh
                ' grid state and not from the last session's layout.
                frmManualMatchingNET2.Show()
                frmManualMatchingNET2.Dock = DockStyle.Fill
21345:          frmManualMatchingNET2.ClearLayouts()
21350:          frmManualMatchingNET2.RefreshGrids()
21355:          frmManualMatchingNET2.ResetTotals()
21360:      Catch ex As Exception
21365:          MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowBankRecManualMatching " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
21370:      End Try
21375:  Catch ex As Exception
21380:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowBankRecManualMatching " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
21385:  End Try
    End Sub

    ''' <summary>
    ''' Opens the matching options modally, so the caller waits until the dialog closes. With no Try
    ''' here, any exception goes to the caller.
    ''' </summary>
    Public Sub ShowBankRecOptions()
21390:  frmmatchingoptions2.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same hosting steps as the bank-rec screens, applied to the video form. It does not load a
    ''' URL; GettingStartedEventHandler calls LoadURL after this returns.
    ''' </summary>
    Public Sub ShowfrmVideo()
21395:  Try
21400:      frmVideo2.TopLevel = False
21405:      frmVideo2.TopLevel = False
21410:      SplitContainer1.Panel2.Controls.Clear()
21415:      SplitContainer1.Panel2.Controls.Add(frmVideo2)
21420:      frmVideo2.Show()
21425:      frmVideo2.Dock = DockStyle.Fill
21430:  Catch ex As Exception
21435:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowfrmVideo " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
21440:  End Try
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoToMeeting.Click
    End Sub

    Private Sub COVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub FenvivikToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FenvivikToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Builds the FENVIVIKCOV outstanding-checks report in tblmasterboth2 and then opens it. The
    ''' statements run in a fixed order: the amounts are negated before Amount3 is worked out and
    ''' before voids are found, because the void test reads Amount &lt; 0 after the negation. Each
    ''' statement commits on its own, so an exception part way through leaves the tables half built
    ''' and the report is not shown.
    ''' </summary>
    Private Sub FenvivikCOVToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FenvivikCOVToolStripMenuItem.Click
        ' One new Command is made for each statement, and its connection is released after
        ' Execute. The bank-clearing update joins on check number and on an equal Amount, which
        ' works because both columns still hold the raw GL and bank values at that point. Example:
        ' a GL row at -500 matched by a bank row at -500 gets Amount2 -500. After negation it
        ' holds 500 and 500, so Amount3 is 0. A GL row at 200 becomes -200 and counts as a void.
        ' Its Amount3 is set to 0, and its check number goes into tblSummaryMatchingBank, which
        ' zeroes Amount3 on every row sharing that number. That temporary table is emptied before
        ' and after this use.
        Dim cmdTemp As ADODB.Command
21445:  Try
21450:      Cursor.Current = Cursors.WaitCursor
21455:      cmdTemp = New ADODB.Command()
21460:      strSQL = "DELETE FROM tblmasterboth2"
21465:      cmdTemp = New ADODB.Command()
21470:      With cmdTemp
21475:          .Name = "DeletetblMasterboth2Fenvivik2"
21480:          .ActiveConnection = cnnhomeADODB
21485:          .CommandText = strSQL
21490:          .Execute()
21495:      End With
21500:      cmdTemp.ActiveConnection = Nothing
21505:      strSQL = "INSERT INTO tblmasterboth2 ( CheckNumber, [Date], Description, Amount, Text2, BankorGL, Period )" & _
            " SELECT tblmasterboth.CheckNumber, tblmasterboth.Date, tblmasterboth.Description, tblmasterboth.Amount, tblmasterboth.Text2, tblmasterboth.BankorGL, tblmasterboth.Period" & _
            " FROM tblmasterboth WHERE (((tblmasterboth.BankorGL)='G') AND ((tblmasterboth.CheckNumber)<>0) AND ((tblmasterboth.Period)=" & lngperiod & "));"
21510:      cmdTemp = New ADODB.Command()
21515:      With cmdTemp
21520:          .Name = "CopyFenvivikGL2"
21525:          .ActiveConnection = cnnhomeADODB
21530:          .CommandText = strSQL
21535:          .Execute()
21540:      End With
21545:      cmdTemp.ActiveConnection = Nothing
21550:      strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.text1 = convert(nvarchar(20), [tblmasterboth].[Date],1), tblmasterboth2.Amount2 = [tblmasterboth].[Amount]" & _
            " FROM tblmasterboth2 INNER JOIN tblmasterboth ON (tblmasterboth.CheckNumber = tblmasterboth2.CheckNumber) AND (tblmasterboth.Amount = tblmasterboth2.Amount)" & _
            " WHERE (((tblmasterboth.BankorGL)='B'));"
21555:      cmdTemp = New ADODB.Command()
21560:      With cmdTemp
21565:          .Name = "UpdateWithCheckClearingInfo"
21570:          .ActiveConnection = cnnhomeADODB
21575:          .CommandText = strSQL
21580:          .Execute()
21585:      End With
21590:      cmdTemp.ActiveConnection = Nothing
21595:      strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount = -[tblmasterboth2].[Amount], tblmasterboth2.Amount2 = -[tblmasterboth2].[Amount2];"
21600:      cmdTemp = New ADODB.Command()
21605:      With cmdTemp
21610:          .Name = "UpdateAmountsFenvivik"
21615:          .ActiveConnection = cnnhomeADODB
21620:          .CommandText = strSQL
21625:          .Execute()
21630:      End With
21635:      cmdTemp.ActiveConnection = Nothing
21640:      strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount3 = [tblmasterboth2].[amount]-[tblmasterboth2].[amount2];"
21645:      cmdTemp = New ADODB.Command()
21650:      With cmdTemp
21655:          .Name = "OutstandingColumn"
21660:          .ActiveConnection = cnnhomeADODB
21665:          .CommandText = strSQL
21670:          .Execute()
21675:      End With
21680:      cmdTemp.ActiveConnection = Nothing
21685:      strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount3 = 0, tblmasterboth2.Text3 = [tblmasterboth2].[Date] WHERE (([tblmasterboth2].[Amount]<0));"
21690:      cmdTemp = New ADODB.Command()
21695:      With cmdTemp
21700:          .Name = "UpdateVoids"
21705:          .ActiveConnection = cnnhomeADODB
21710:          .CommandText = strSQL
21715:          .Execute()
21720:      End With
21725:      cmdTemp.ActiveConnection = Nothing
21730:      strSQL = "DELETE FROM tblSummaryMatchingBank"
21735:      cmdTemp = New ADODB.Command()
21740:      With cmdTemp
21745:          .Name = "DeleteTempChecks"
21750:          .ActiveConnection = cnnhomeADODB
21755:          .CommandText = strSQL
21760:          .Execute()
21765:      End With
21770:      cmdTemp.ActiveConnection = Nothing
21775:      strSQL = "INSERT INTO tblSummaryMatchingBank ( CheckNumber )" & _
                    " Select tblmasterboth2.CheckNumber FROM tblmasterboth2" & _
                    " WHERE (([tblmasterboth2].[amount]<0) AND ([tblmasterboth2].[checknumber]<>0))"
21780:      cmdTemp = New ADODB.Command()
21785:      With cmdTemp
21790:          .Name = "CopyVoidCheckNumbersToTemp"
21795:          .ActiveConnection = cnnhomeADODB
21800:          .CommandText = strSQL
21805:          .Execute()
21810:      End With
21815:      cmdTemp.ActiveConnection = Nothing
21820:      strSQL = "UPDATE tblmasterboth2 SET tblmasterboth2.Amount3 = 0 FROM tblmasterboth2 INNER JOIN tblSummaryMatchingBank ON tblSummaryMatchingBank.CheckNumber = tblmasterboth2.CheckNumber"
21825:      cmdTemp = New ADODB.Command()
21830:      With cmdTemp
21835:          .Name = "MakeIssuedVoids0InOutstanding"
21840:          .ActiveConnection = cnnhomeADODB
21845:          .CommandText = strSQL
21850:          .Execute()
21855:      End With
21860:      cmdTemp.ActiveConnection = Nothing
21865:      strSQL = "DELETE FROM tblSummaryMatchingBank"
21870:      cmdTemp = New ADODB.Command()
21875:      With cmdTemp
21880:          .Name = "DeleteTempChecks"
21885:          .ActiveConnection = cnnhomeADODB
21890:          .CommandText = strSQL
21895:          .Execute()
21900:      End With
21905:      cmdTemp.ActiveConnection = Nothing
21910:      Cursor.Current = Cursors.Default
21915:      strrptnamefrmmainNET = "FENVIVIKCOV"
21920:      SHOWRPTS()

21925:  Catch ex As Exception
21930:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.FenvivikCOVToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
21935:  End Try
    End Sub
#End Region

    ''' <summary>
    ''' Overwrites timerNET.txt in the Reports folder under globalstrdefaultdirVB, because the
    ''' append argument is False. It writes arrTimer(0) through arrTimer(intTimerCounter - 1), one
    ''' per line. For example, a counter of 3 writes three lines, and a counter of 0 leaves an empty
    ''' file. The path is built by plain concatenation, so globalstrdefaultdirVB must end with a
    ''' path separator.
    ''' </summary>
    Public Sub WriteTimer()
21940:  Try
21945:
21950:      Dim fs As StreamWriter = New StreamWriter(globalstrdefaultdirVB & "Reports\timerNET.txt", False)
21955:      Dim i As Integer = 0
21960:      While (Not (i = intTimerCounter))
21965:          fs.Write(arrTimer(i))
21970:          fs.WriteLine()
21975:          i = i + 1
21980:      End While
21985:      fs.Close()
21990:  Catch ex As Exception
21995:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.WriteTimer " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
22000:  End Try
    End Sub

    ''' <summary>
    ''' Stores the role name passed in by the caller in strVB6RoleName, where other code in the
    ''' class can read it.
    ''' </summary>
    Public Sub VB6UACVariables(ByVal strRoleName As String)
22005:  Try
22010:      strVB6RoleName = strRoleName

22015:  Catch ex As Exception
22020:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.VB6UACVariables " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
22025:  End Try
    End Sub

    ''' <summary>
    ''' Shows the text held in strVersionCodedEXE in a plain message box.
    ''' </summary>
    Public Sub ShowNETReportingVersion()
22030:  Try
22035:      MessageBox.Show(strVersionCodedEXE)
22040:  Catch ex As Exception
22045:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowNETReportingVersion " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
22050:  End Try
    End Sub

    ''' <summary>
    ''' Makes the Infragistics status bar visible; it has no effect if the bar is already shown.
    ''' </summary>
    Public Sub ShowIGStatusBar()
22055:  Try
22060:      Me.UltraStatusBar1.Show()
22065:  Catch ex As Exception
22070:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ShowIGStatusBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
22075:  End Try
    End Sub

End Class
