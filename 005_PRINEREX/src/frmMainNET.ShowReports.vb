Imports System.IO
Imports System.Drawing.Drawing2D

Imports nsoftware.IPWorksZip

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Shows the report form inside the right-hand panel, then picks a report and date range from
    ''' strrptnamefrmmainNET and runs it.
    ''' </summary>
    Public Sub SHOWRPTS()
7930:   Try
7935:       SplitContainer1.Panel2.Controls.Clear()
7940:       frmrpts.mnuReversalsToolStripMenuItem.Visible = False
            ' The report form is set up in this order: the right panel is cleared, then the
            ' Reversals item is hidden, then this call runs. When the setting is 1 or 3 and
            ' fldrunatmreportwindow is True, RUNATM is raised. Only then is the form shown,
            ' parented to Panel2 and docked, with setsplit called after docking. The Select below
            ' reads strrptnamefrmmainNET as it stands and never resets it. A caller that doesn't
            ' set the name reruns whatever name was stored last. A name with no matching case,
            ' such as REPORTS, reaches Case Else, which only puts prompt text in both combos and
            ' runs nothing.
            frmrpts.ShowFlaggedMenus()
7945:       If intSystemBRBAFSetting = 1 Or intSystemBRBAFSetting = 3 Then
7950:           If rsttblPersistent.Fields("fldrunatmreportwindow").Value = True Then

7955:               RaiseEvent frmMainEvent2(0, "RUNATM", "")


7960:           End If
7965:       End If


7970:       frmrpts.Show()

7975:       frmrpts.Parent = SplitContainer1.Panel2
7980:       frmrpts.Dock = DockStyle.Fill
7985:       frmrpts.setsplit()
7990:       If rsttblPersistent2.Fields("fldPers2bool25").Value = True Then
7995:           frmrpts.ToolStripMenuItem7.Visible = True
8000:       Else
8005:           frmrpts.ToolStripMenuItem7.Visible = False
8010:       End If
8015:       Dim A As Object = New Object()
8020:       Dim b As EventArgs = New EventArgs()

8025:       Select Case strrptnamefrmmainNET

                ' Cases in this first group set the combo Text and mostly also the date range. The
                ' later group sets SelectedItem instead.
                Case "Past3Months"
8030:               frmrpts.Combo1.Text = "All Records"
8035:               frmrpts.Combo2.Text = "Last 3 Months"
8040:               frmrpts.cmdRun_Click(A, b)

8045:           Case "ACHUNTRANS"
8050:               frmrpts.Combo1.Text = "Untransmitted ACH Records"
8055:               frmrpts.Combo2.Text = "All Periods"
8060:               frmrpts.cmdRun_Click(A, b)

8065:           Case "ACHDEBITS"
8070:               frmrpts.Combo1.Text = "Untransmitted ACH Debits"
8075:               frmrpts.Combo2.Text = "All Periods"
8080:               frmrpts.cmdRun_Click(A, b)

8085:           Case "ACHCREDITS"
8090:               frmrpts.Combo1.Text = "Untransmitted ACH Credits"
8095:               frmrpts.Combo2.Text = "All Periods"
8100:               frmrpts.cmdRun_Click(A, b)

8105:           Case "CEV"
8110:               frmrpts.Combo1.Text = "Customers, Employees, and Vendors"
8115:               frmrpts.Combo2.Text = "All Periods"
8120:               frmrpts.cmdRun_Click(A, b)

8125:           Case "ALLPROFILES"
8130:               frmrpts.Combo1.Text = "All Profiles"
8135:               frmrpts.Combo2.Text = "All Periods"
8140:               frmrpts.cmdRun_Click(A, b)

8145:           Case "ALLPROFILES_C"
8150:               frmrpts.Combo1.Text = "Customers"
8155:               frmrpts.Combo2.Text = "All Periods"
8160:               frmrpts.cmdRun_Click(A, b)

8165:           Case "ALLPROFILES_E"
8170:               frmrpts.Combo1.Text = "Employees"
8175:               frmrpts.Combo2.Text = "All Periods"
8180:               frmrpts.cmdRun_Click(A, b)

8185:           Case "ALLPROFILES_V"
8190:               frmrpts.Combo1.Text = "Vendors"
8195:               frmrpts.Combo2.Text = "All Periods"
8200:               frmrpts.cmdRun_Click(A, b)

8205:           Case "TXPGOVT"
8210:               frmrpts.Combo1.Text = "TXP - Government Agencies"
8215:               frmrpts.Combo2.Text = "All Periods"
8220:               frmrpts.cmdRun_Click(A, b)

8225:           Case "RETRANSMIT"
8230:               frmrpts.Combo1.Text = "Re-Transmit a File"
8235:               frmrpts.Combo2.Text = "All Periods"
8240:               frmrpts.cmdRun_Click(A, b)

8245:           Case "MULTORIGACCTS"
8250:               frmrpts.Combo1.Text = "Multiple Origination Accounts"
8255:               frmrpts.Combo2.Text = "All Periods"
8260:               frmrpts.cmdRun_Click(A, b)

8265:           Case "UNMATCHRECS"
8270:               frmrpts.Combo1.Text = "All Records"
8275:               frmrpts.Combo2.Text = "Last Month"
8280:               frmrpts.cmdRun_Click(A, b)

8285:           Case "BRUNMATCHED"
8290:               frmrpts.Combo1.Text = "Unmatched Items thru current"
8295:               frmrpts.Combo2.Text = "All Periods"
8300:               frmrpts.cmdRun_Click(A, b)

8305:           Case "BPPUNTRANS"
8310:               frmrpts.Combo1.Text = "Untransmitted Records"
8315:               frmrpts.Combo2.Text = "All Periods"
8320:               frmrpts.cmdRun_Click(A, b)

8325:           Case "BRPPUNMATCHED"
8330:               frmrpts.Combo1.Text = "Unmatched Records"
8335:               frmrpts.Combo2.Text = "All Periods"
8340:               frmrpts.cmdRun_Click(A, b)


8345:           Case "PERIODS"
8350:               frmrpts.Combo1.Text = "Periods"
8355:               frmrpts.cmdRun_Click(A, b)

8360:           Case "DELETEIMPORT"
8365:               frmrpts.Combo1.Text = "Import Logs"
8370:               frmrpts.Combo2.Text = "All Periods"
8375:               frmrpts.cmdRun_Click(A, b)

                'SEMI CUSTOM
8380:           Case "FENVIVIKNET"
8385:               frmrpts.Combo1.Text = "Fenvivik - Balance by account"
8390:               frmrpts.Combo2.Text = "All Periods"
8395:               frmrpts.cmdRun_Click(A, b)

8400:           Case "FENVIVIKCOV"
8405:               frmrpts.Combo1.Text = "Fenvivik COV Monthly"
8410:               frmrpts.Combo2.Text = "Current Period Ending"
8415:               frmrpts.cmdRun_Click(A, b)

8420:           Case "DELETERECORDS"
8425:               Select Case intSystemBRBAFSetting
                        ' DELETERECORDS picks its report from intSystemBRBAFSetting. Setting 1
                        ' runs All Records for Last Month. Setting 2 lets
                        ' bolTransmittingwithACHorPosPay choose: True runs Untransmitted ACH
                        ' Records for All Periods, and False runs All Records for All Periods. Any
                        ' other value, for example 3, matches neither case, so nothing is set and
                        ' cmdRun_Click is not called. The form is still shown and keeps whatever
                        ' combo text it already had.
                        Case 1
8430:                       frmrpts.Combo1.Text = "All Records"
8435:                       frmrpts.Combo2.Text = "Last Month"
8440:                       frmrpts.cmdRun_Click(A, b)
8445:                   Case 2
8450:                       If bolTransmittingwithACHorPosPay = True Then
8455:                           frmrpts.Combo1.Text = "Untransmitted ACH Records"
8460:                           frmrpts.Combo2.Text = "All Periods"
8465:                           frmrpts.cmdRun_Click(A, b)
8470:                       Else
8475:                           frmrpts.Combo1.Text = "All Records"
8480:                           frmrpts.Combo2.Text = "All Periods"
8485:                           frmrpts.cmdRun_Click(A, b)
8490:                       End If
8495:               End Select

8500:           Case "CIMSETUP"
8505:               frmrpts.Combo1.Text = "Custom Menus"
8510:               frmrpts.Combo2.Text = "All Periods"
8515:               frmrpts.cmdRun_Click(A, b)

8520:           Case "EDITTRANSFERS"
8525:               frmrpts.Combo1.Text = "Corp Accts (Transfers Only)"
8530:               frmrpts.Combo2.Text = "All Periods"
8535:               frmrpts.cmdRun_Click(A, b)


8540:           Case "Periods"
8545:               frmrpts.Combo1.SelectedItem = "Periods"
8550:               frmrpts.cmdRun_Click(A, b)

8555:           Case "CEV"
8560:               frmrpts.Combo1.SelectedItem = "Customers, Employees, and Vendors"
8565:               frmrpts.cmdRun_Click(A, b)

8570:           Case "Profiles – Information Missing"
8575:               frmrpts.Combo1.SelectedItem = "Profiles – Information Missing"
8580:               frmrpts.cmdRun_Click(A, b)

8585:           Case "Site Reconciliation Details"
8590:               frmrpts.Combo1.SelectedItem = "Site Reconciliation Details"
8595:               frmrpts.cmdRun_Click(A, b)

8600:           Case "Store Cash Rec. Details"
8605:               frmrpts.Combo1.SelectedItem = "Store Cash Rec. Details"
8610:               frmrpts.cmdRun_Click(A, b)

8615:           Case "AP Operating Details"
8620:               frmrpts.Combo1.SelectedItem = "AP Operating Details"
8625:               frmrpts.cmdRun_Click(A, b)

8630:           Case "DeleteRecords"
8635:               frmrpts.Combo1.SelectedItem = "All Records"
8640:               frmrpts.Combo2.SelectedItem = "All Periods"
8645:               frmrpts.cmdRun_Click(A, b)

8650:           Case "DeleteImport"
8655:               frmrpts.Combo1.SelectedItem = "Import Logs"
8660:               frmrpts.cmdRun_Click(A, b)

8665:           Case "GovtAgency"
8670:               frmrpts.Combo1.SelectedItem = "TXP - Government Agencies"
8675:               frmrpts.cmdRun_Click(A, b)

8680:           Case "CorpTransferAccts"
8685:               frmrpts.Combo1.SelectedItem = "Corp Accts (Transfers Only)"
8690:               frmrpts.cmdRun_Click(A, b)

8695:           Case "TXPFORMS"
8700:               frmrpts.Combo1.SelectedItem = "Tax Forms (TXP)"
8705:               frmrpts.cmdRun_Click(A, b)

8710:           Case "OriginationAccounts"
8715:               frmrpts.Combo1.SelectedItem = "Multiple Origination Accounts"
8720:               frmrpts.cmdRun_Click(A, b)

8725:           Case "Untransmitted ACH Records"
8730:               frmrpts.Combo1.SelectedItem = "Untransmitted ACH Records"
8735:               frmrpts.Combo2.SelectedItem = "All Periods"
8740:               frmrpts.cmdRun_Click(A, b)

8745:           Case "Untransmitted CTX Records"
8750:               frmrpts.Combo1.SelectedItem = "Untransmitted CTX Records"
8755:               frmrpts.Combo2.SelectedItem = "All Periods"
8760:               frmrpts.cmdRun_Click(A, b)

8765:           Case "Transmittal Log"
8770:               frmrpts.Combo1.SelectedItem = "Transmittal Log"
8775:               frmrpts.cmdRun_Click(A, b)

8780:           Case "Untransmitted Records"
8785:               frmrpts.Combo1.SelectedItem = "Untransmitted Records"
8790:               frmrpts.Combo2.SelectedItem = "All Periods"
8795:               frmrpts.cmdRun_Click(A, b)

8800:           Case "Import Logs"
8805:               frmrpts.Combo1.SelectedItem = "Import Logs"
8810:               frmrpts.cmdRun_Click(A, b)

8815:           Case "Re-Transmit"
8820:               frmrpts.Combo1.SelectedItem = "Re-Transmit a File"
8825:               frmrpts.Combo2.SelectedItem = "All Periods"
8830:               frmrpts.cmdRun_Click(A, b)
8835:               frmrpts.command1.Visible = True

8840:           Case "CustomMenus"
8845:               frmrpts.Combo1.SelectedItem = "Custom Menus"
8850:               frmrpts.cmdRun_Click(A, b)

8855:           Case "rerun"
8860:               frmrpts.cmdRun_Click(A, b)

8865:           Case "All Records"
8870:               frmrpts.Combo1.SelectedItem = "All Records"
8875:               frmrpts.Combo2.SelectedItem = "Current Period Ending"
8880:               frmrpts.cmdRun_Click(A, b)

8885:           Case "Unmatched Items thru current"
8890:               frmrpts.Combo1.SelectedItem = "Unmatched Items thru current"
8895:               frmrpts.Combo2.SelectedItem = "All Periods"
8900:               frmrpts.cmdRun_Click(A, b)

8905:           Case "Reserve"
8910:               frmrpts.Combo1.SelectedItem = "Reserve"
8915:               frmrpts.Combo2.SelectedItem = "Current Period Ending"
8920:               frmrpts.cmdRun_Click(A, b)

8925:           Case "Matched - Out of Balance"
8930:               frmrpts.Combo1.SelectedItem = "Matched - Out of Balance"
8935:               frmrpts.Combo2.SelectedItem = "All Periods"
8940:               frmrpts.cmdRun_Click(A, b)

8945:           Case "Suspect Records"
8950:               frmrpts.Combo1.SelectedItem = "Suspect Records"
8955:               frmrpts.Combo2.SelectedItem = "Current Period Ending"
8960:               frmrpts.cmdRun_Click(A, b)

8965:           Case "Bank Statement Summary"
8970:               frmrpts.Combo1.SelectedItem = "Bank Statement Summary"
8975:               frmrpts.cmdRun_Click(A, b)

8980:           Case "GL Statement Summary"
8985:               frmrpts.Combo1.SelectedItem = "GL Statement Summary"
8990:               frmrpts.cmdRun_Click(A, b)

8995:           Case "Bank Statement Detail"
9000:               frmrpts.Combo1.SelectedItem = "Bank Statement Detail"
9005:               frmrpts.cmdRun_Click(A, b)

9010:           Case "GL Statement Detail"
9015:               frmrpts.Combo1.SelectedItem = "GL Statement Detail"
9020:               frmrpts.cmdRun_Click(A, b)


9025:           Case "Security - Users"
9030:               frmrpts.Combo1.Text = "Security - Users"
9035:               frmrpts.cmdRun_Click(A, b)

9040:           Case "Security - Roles"
9045:               frmrpts.Combo1.Text = "Security - Roles"
9050:               frmrpts.cmdRun_Click(A, b)

9055:           Case "ABALISTING"
9060:               frmrpts.Combo1.Text = "ABA Numbers (by ABA Number)"
9065:               frmrpts.cmdRun_Click(A, b)

9070:           Case "VIEWRETURNS"
9075:               frmrpts.Combo1.Text = "ACH Return Files - All Records"
9080:               frmrpts.Combo2.Text = "Last Month"
9085:               frmrpts.cmdRun_Click(A, b)

9090:           Case "ABANUMS"
9095:               frmrpts.Combo1.Text = "ABA Numbers (by Bank Name)"
9100:               frmrpts.cmdRun_Click(A, b)

9105:           Case "RECURPRENOTES"
9110:               frmrpts.Combo1.Text = "Recurring & Pre-note Transactions"
9115:               frmrpts.cmdRun_Click(A, b)

9120:           Case "REVERSALS"
9125:               frmrpts.Combo1.Text = "Reversals"
9130:               frmrpts.cmdRun_Click(A, b)

9135:           Case "QUICKPAY"
9140:               frmrpts.Combo1.Text = "Quick Pay"
9145:               frmrpts.cmdRun_Click(A, b)

9150:           Case "FRESNORPT"
9155:               frmrpts.Combo1.Text = "Gartera Detail"
9160:               frmrpts.cmdRun_Click(A, b)

9165:           Case Else
9170:               frmrpts.Combo1.Text = "Select a Report"
9175:               frmrpts.Combo2.Text = "<Select date below>"
9180:       End Select


9185:   Catch ex As Exception
9190:       MsgBox(strGlobalErrorString + vbNewLine + "Procedure: " & "PRINEREX.frmMainNET.SHOWRPTS " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
9195:   End Try
    End Sub

End Class
