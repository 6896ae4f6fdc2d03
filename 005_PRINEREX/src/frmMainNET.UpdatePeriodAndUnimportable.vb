' Part of the main user control: it handles period selection, the unimportable-item menu commands,
' report and automation menu commands, and the getting-started panes. VB6UpdatePeriod looks up a
' period number in tblPeriods and works out the current period and three earlier ones as begin/end
' date pairs from consecutive Month values, storing them in shared date fields. Most menu handlers
' do not do the work themselves: they raise frmMainEvent2 with a command string for the host, set
' a report name before calling SHOWRPTS, or open a dialog. Each non-empty method wraps its body in
' a Try block that shows a message box built from the global error strings and the numeric label
' that last ran.
Imports PRINEREX.Module1
Imports nsoftware.IPWorksZip
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports Microsoft.Data.ConnectionUI
Imports System.Data.Odbc
Imports DevComponents.AdvTree
Imports System.ComponentModel
Imports System.ComponentModel.Design
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Needs cnnhomeADODB to be open. On success it sets lngperiod, dtMonth, dateto, datefrom and
    ''' the beginning/ending pairs for the current period and for Minus1 to Minus3. It then updates
    ''' the period menu caption and writes dtPeriodEnding last.
    ''' </summary>
    Public Sub VB6UpdatePeriod(ByVal lngvb6period As Integer)
20295:
        Try
20300:
            ' Starting from the current ending date means an unmatched period number leaves
            ' dtPeriodEnding as it was.
            Dim PeriodDate As Date = dtPeriodEnding
20305:
20310:
            Dim RSperiod As New ADODB.Recordset
20315:
            If RSperiod.State <> ADODB.ObjectStateEnum.adStateClosed Then
20320:
                RSperiod.Close()
20325:
            End If
20330:
            ' A keyset cursor is needed because the code steps backwards with MovePrevious and
            ' tests BOF, which a forward-only cursor does not allow. Ordering by Month is what
            ' makes the previous row the previous period.
            RSperiod.Open("SELECT * FROM tblPeriods ORDER BY tblPeriods.Month", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
20335:
            ' The recordset was just opened, so Find searches from the first row. lngperiod is
            ' set only once a row matches, so it keeps its old value when none does.
            RSperiod.Find("period=" & lngvb6period)
20340:
            ' With no matching row, PeriodDate keeps the current dtPeriodEnding, and that is the
            ' value written to dtPeriodEnding below.
            If RSperiod.EOF Then
                MsgBox("Reselect an ending period. DaldaLix #4001")
20345:
            Else
20350:
                ' Month holds the period's end date, so PeriodDate, dtMonth and dateto all get the
                ' same value.
                PeriodDate = RSperiod("Month").Value
                lngperiod = lngvb6period
20355:
                dtMonth = RSperiod("Month").Value
20360:
                ' The caption shows the selected period's end date as MM/dd/yyyy, e.g. "Change
                ' Current Period - 04/30/2024".
                frmrpts.DtpToolStripMenuItem.Text = "Change Current Period - " & dtMonth.ToString("MM/dd/yyyy")
20365:
                dateto = RSperiod("Month").Value
20370:
                ' From here the cursor walks back one row per block, and each earlier row's Month
                ' marks the end of the period before it.
                RSperiod.MovePrevious()
20375:
                ' The selected row is the earliest period, so there is no earlier end date and the
                ' period collapses to a single day, beginning on its own ending date.
                If RSperiod.BOF Then
20380:
                    dtPeriodBeginning = PeriodDate
20385:
                    datefrom = dtPeriodBeginning
20390:
                Else
20395:
                    dtPeriodBeginning = RSperiod("Month").Value
20400:
                    ' A period begins the day after the previous period ends, e.g. a previous
                    ' Month of 03/31 gives a beginning of 04/01 for a period ending 04/30.
                    dtPeriodBeginning = DateAdd(DateInterval.Day, 1, dtPeriodBeginning)
20405:
                    datefrom = dtPeriodBeginning
20410:
                End If
20415:
                ' Once the cursor is at BOF it stays there, so this block and the later ones copy
                ' the nearest computed pair instead of reading rows.
                If RSperiod.BOF Then
20420:
                    dtPeriodMinus1Ending = dtPeriodBeginning
20425:
                    dtPeriodMinus1Beginning = dtPeriodBeginning
20430:
                Else
20435:
                    ' The row the cursor sits on ends the Minus1 period; the next step back finds
                    ' where that period starts.
                    dtPeriodMinus1Ending = RSperiod("Month").Value
20440:
                    RSperiod.MovePrevious()
20445:
                    If RSperiod.BOF Then
20450:
                        ' With no row before it, the ending just read is overwritten, so Minus1
                        ' repeats the current period's beginning date for both ends rather than
                        ' being a partial range.
                        dtPeriodMinus1Ending = dtPeriodBeginning
20455:
                        dtPeriodMinus1Beginning = dtPeriodBeginning
20460:
                    Else
20465:
                        dtPeriodMinus1Beginning = RSperiod("Month").Value
20470:
                        dtPeriodMinus1Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus1Beginning)
20475:
                    End If
20480:
                End If
20485:
                ' Same pattern one period further back; a missing row makes Minus2 a copy of
                ' Minus1.
                If RSperiod.BOF Then
20490:
                    dtPeriodMinus2Ending = dtPeriodMinus1Ending
20495:
                    dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
20500:
                Else
20505:
                    dtPeriodMinus2Ending = RSperiod("Month").Value
20510:
                    RSperiod.MovePrevious()
20515:
                    If RSperiod.BOF Then
20520:
                        dtPeriodMinus2Ending = dtPeriodMinus1Ending
20525:
                        dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
20530:
                    Else
20535:
                        dtPeriodMinus2Beginning = RSperiod("Month").Value
20540:
                        dtPeriodMinus2Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus2Beginning)
20545:
                    End If
20550:
                End If
20555:
                ' Example with Months 01/31, 02/28, 03/31 and 04/30 and 04/30 selected: Minus1 is
                ' 03/01–03/31 and Minus2 is 02/01–02/28. For Minus3, stepping back from 01/31 hits
                ' BOF, so Minus3 copies Minus2 as 02/01–02/28.
                If RSperiod.BOF Then
20560:
                    dtPeriodMinus3Ending = dtPeriodMinus2Ending
20565:
                    dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
20570:
                Else
20575:
                    dtPeriodMinus3Ending = RSperiod("Month").Value
20580:
                    RSperiod.MovePrevious()
20585:
                    If RSperiod.BOF Then
20590:
                        dtPeriodMinus3Ending = dtPeriodMinus2Ending
20595:
                        dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
20600:
                    Else
20605:
                        dtPeriodMinus3Beginning = RSperiod("Month").Value
20610:
                        dtPeriodMinus3Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus3Beginning)
20615:
                    End If
20620:
                End If
20625:
            End If
20630:
            RSperiod.Close()
20635:
            ' Assigned only after the recordset is closed, so an exception anywhere above leaves
            ' dtPeriodEnding unchanged even if other period fields were already set.
            dtPeriodEnding = PeriodDate

20640:
        Catch ex As Exception
20645:
            ' Err.Erl reports the last numeric label executed, which is why every statement here
            ' is preceded by a label.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20650:
        End Try
    End Sub

    Private Sub UnimportableNotificationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnimportableNotificationToolStripMenuItem.Click
20655:
        Try
20660:
            ' Opened modally, so the handler returns only after the dialog closes.
            frmUnimportableOptions2.ShowDialog()
20665:
        Catch ex As Exception
20670:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20675:
        End Try
    End Sub

    Private Sub ExportUnimportableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportUnimportableToolStripMenuItem.Click
20680:
        Try
20685:
            ' The export work, including what the two arguments control, lives in
            ' AutoExportUnimportable.
            AutoExportUnimportable(100, 100)
20690:
        Catch ex As Exception
20695:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20700:
        End Try
    End Sub

    Public Sub SHOWUNIMPORTABLEFORM()
20705:
        Try
20710:
            ' Opens the same modal dialog as the unimportable notification menu item, so other
            ' code can show it without going through the menu.
            frmUnimportableOptions2.ShowDialog()
20715:
        Catch ex As Exception
20720:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20725:
        End Try
    End Sub

    ''' <summary>
    ''' Runs when frmUnimportableOptions2 raises frmUnimportableEventtoMain, and forwards a
    ''' test-email request to whoever handles frmMainEvent2.
    ''' </summary>
    Public Sub TestUnimportableEmail(ByVal strUnimportableAction As String) Handles frmUnimportableOptions2.frmUnimportableEventtoMain
20730:
        Try
20735:
            RaiseEvent frmMainEvent2(0, "EMAILUNIMPORTABLETESTING", "")
20740:
        Catch ex As Exception
20745:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20750:
        End Try
    End Sub

    Private Sub AddAnInternationalTransactionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAnInternationalTransactionToolStripMenuItem.Click
20755:
        Try
20760:
            ' The host is asked to start the international ACH entry before the home view is
            ' shown.
            RaiseEvent frmMainEvent2(0, "MNUACHADDINTERNATIONAL", "")
20765:
            ShowHOME()
20770:
        Catch ex As Exception
20775:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20780:
        End Try
    End Sub

    Private Sub ImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportToolStripMenuItem.Click

    End Sub

    Private Sub ToolStripSeparator13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSeparator13.Click

    End Sub

    Private Sub BalanceByAccountGenerateAndDisplayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BalanceByAccountGenerateAndDisplayToolStripMenuItem.Click
20785:
        Try
20790:
            ' SHOWRPTS reads strrptnamefrmmainNET, so the report name has to be set before the
            ' call.
            strrptnamefrmmainNET = "FENVIVIKNET"
20795:
            SHOWRPTS()
20800:
        Catch ex As Exception
20805:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20810:
        End Try
    End Sub

    Private Sub BalanceByAccountGenerateAndDisplayToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BalanceByAccountGenerateAndDisplayToolStripMenuItem1.Click
20815:
        Try
20820:
            ' The wait cursor covers the host's handling of the event, which runs synchronously
            ' inside RaiseEvent before the report is shown.
            Cursor.Current = Cursors.WaitCursor
20825:
            RaiseEvent frmMainEvent2(0, "FENVIVIKBALANCEBYACCOUNT", "")
20830:
            Cursor.Current = Cursors.Default
20835:
            ' The report is shown only after the event handler returns, so it displays whatever
            ' the balance-by-account step produced.
            strrptnamefrmmainNET = "FENVIVIKNET"
20840:
            SHOWRPTS()
20845:
        Catch ex As Exception
20850:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.BalanceByAccountDisplayToolStripMenuItem1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20855:
        End Try
    End Sub

    Private Sub CustomImportMenusSoftwareIntegrationKitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomImportMenusSoftwareIntegrationKitToolStripMenuItem.Click
20860:
        Try
20865:
            ' Forwarded as a command string; the automation form itself is opened by the host that
            ' handles frmMainEvent2.
            RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONCIM", "")
20870:
        Catch ex As Exception
20875:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20880:
        End Try
    End Sub

    Private Sub GlobalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalToolStripMenuItem.Click
20885:
        Try
20890:
            ' Same as the custom-import handler but with the global automation command string.
            RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONGLOBAL", "")
20895:
        Catch ex As Exception
20900:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
20905:
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the contents of SplitContainer1.Panel2 with the getting-started form for "ACH",
    ''' "BR" or "BPP", fills its explorer bar and labels it with straccountname. Any other code
    ''' leaves the panel untouched.
    ''' </summary>
    Private Sub ShowGettingStarted(ByVal strWhatProduct As String)
20910:
        Try
20915:
            Select Case strWhatProduct
                Case "ACH"
20920:
                    ' A Form must have TopLevel set to False before it can be added to another
                    ' control's Controls collection; WinForms throws otherwise.
                    frmhomenet2.TopLevel = False
20925:
                    frmGettingStartedACH2.TopLevel = False
20930:
                    ' Clearing first keeps only one hosted form in the panel at a time.
                    SplitContainer1.Panel2.Controls.Clear()
20935:
                    SplitContainer1.Panel2.Controls.Add(frmGettingStartedACH2)
20940:
                    frmGettingStartedACH2.Show()
20945:
                    frmGettingStartedACH2.Dock = DockStyle.Fill
20950:
                    ' The explorer bar is filled after the form is shown and docked, so it is
                    ' populated at the form's final size.
                    frmGettingStartedACH2.FillACHGettingStartedExplorerBar()
20955:
                    frmGettingStartedACH2.lblAccountName.Text = "Account: " & straccountname
20960:
                Case "BR"
20965:
                    frmhomenet2.TopLevel = False
20970:
                    frmGettingStartedBR2.TopLevel = False
20975:
                    SplitContainer1.Panel2.Controls.Clear()
20980:
                    SplitContainer1.Panel2.Controls.Add(frmGettingStartedBR2)
20985:
                    frmGettingStartedBR2.Show()
20990:
                    frmGettingStartedBR2.Dock = DockStyle.Fill
20995:
                    frmGettingStartedBR2.FillBRGettingStartedExplorerBar()
21000:
                    frmGettingStartedBR2.lblAccountName.Text = "Account: " & straccountname
21005:
                Case "BPP"
21010:
                    frmhomenet2.TopLevel = False
21015:
                    frmGettingStartedBPP2.TopLevel = False
21020:
                    SplitContainer1.Panel2.Controls.Clear()
21025:
                    SplitContainer1.Panel2.Controls.Add(frmGettingStartedBPP2)
21030:
                    frmGettingStartedBPP2.Show()
21035:
                    frmGettingStartedBPP2.Dock = DockStyle.Fill
21040:
                    frmGettingStartedBPP2.FillBPPGettingStartedExplorerBar()
21045:
                    frmGettingStartedBPP2.lblAccountName.Text = "Account: " & straccountname
21050:
                ' Unrecognised product codes return without clearing the panel or changing any
                ' form's TopLevel.
                Case Else
21055:
                    Exit Sub
            End Select
        Catch ex As Exception
21065:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
21070:
        End Try
    End Sub
End Class
