''' <summary>
''' Collects quick-find search criteria for date, amount, check or account number, description and
''' Text1. It hands them to the rest of the program through shared global variables rather than
''' return values. Load resets the option selectors and the global single/range flags, then adapts
''' labels and visible inputs to intSystemBRBAFSetting and bolTransmittingwithACHorPosPay. Clicking
''' or entering a From or To input switches its option to Single or Range on its own until the user
''' picks that option by hand, and boloptionprogramaticchange keeps those switches from counting as
''' a user choice. Run writes each group's globals and sets bolranquickfind True before closing,
''' while Cancel closes with it False.
''' </summary>
Public Class frmQuickFind
#Region " Variable Declaration"
    ''' <summary>
    ''' Set once the user picks a check option by hand. While True, clicks and focus on the check or
    ''' account inputs no longer switch OptionCheck between Single and Range.
    ''' </summary>
    Dim boloptioncheckchanged As Boolean = False
    Dim boloptioncheckchangedprog As Boolean = False
    ''' <summary>
    ''' Raised around code that sets an option selector itself, so the ValueChanged handlers skip
    ''' marking that option as user-chosen. It must be lowered again afterwards, or later manual
    ''' choices would be ignored as well.
    ''' </summary>
    Dim boloptionprogramaticchange As Boolean = False
#End Region
    ''' <summary>
    ''' The check inputs' positions are read before any layout change, because in ACH mode the
    ''' account boxes are moved into those spots. Each selector is then set to its first entry under
    ''' the programmatic guard, so the starting selection is not taken as the user's choice and
    ''' field clicks can still switch it.
    ''' </summary>
    Private Sub frmQuickFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
5:
        ' Any failure shows the global error text together with Err.Erl, the last numeric label
        ' reached, so the failing step can be found. The form still opens afterwards.
        Try

#Region "Initialize Variables"
10:         intqfacctfromleft = qfcheckfrom.Location.X
15:         intqfacctfromtop = qfcheckfrom.Location.Y
20:         intqfaccttoleft = qfcheckto.Location.X
25:         intqfaccttotop = qfcheckto.Location.Y
#End Region
30:         Label1.Text = "Use this form to quickly locate records." & vbCrLf & vbCrLf & _
            "Search based on any combination of fields below." & vbCrLf & vbCrLf & _
            "Single  - If equal to a single value (Date = 1/1/2008)." & vbCrLf & _
            "Range - Enter the 'From' and 'To' values (Date: 1/1/2008 - 1/31/2008)."

35:         boloptionprogramaticchange = True
40:         OptionRecordType.CheckedIndex = 0
45:         OptionAmount.CheckedIndex = 0
50:         OptionCheck.CheckedIndex = 0
55:         OptionDate.CheckedIndex = 0
60:         OptionDescription.CheckedIndex = 0
65:         OptionText1.CheckedIndex = 0
70:         boloptionprogramaticchange = False
75:         lblQFAmountFrom.Text = "Single/From:"
80:         lblQFAmountTo.Text = "To:"
85:         lblqfcheckfrom.Text = "Single/From:"
90:         lblqfcheckto.Text = "To:"
95:         lblQFDateFrom.Text = "Single/From:"
100:        lblQFDateto.Text = "To:"
#Region "Set Global Variable"
105:        bolcheckrangeqf = False
110:        bolchecksingleqf = False
115:        bolamountsingleqf = False
120:        bolamountrangeqf = False
125:        boldaterangeqf = False
130:        bolDateSingleqf = False
135:        Select Case intSystemBRBAFSetting
                ' Setting 1 keeps the check-number inputs in use and hides both account text
                ' boxes.
                Case 1
140:                grpcheck.Text = "Check"
145:                grpdescription.Text = "Description"
150:                grptext1.Text = "Text 1"
155:                txtqfaccountto.Visible = False
160:                txtqfacctfrom.Visible = False
165:
                ' With ACH or positive pay, setting 2 relabels the three groups, hides the record
                ' type and check-number inputs, and moves the account boxes into grpcheck. Without
                ' that flag it only hides the account boxes. A setting value matching neither case
                ' leaves the form's original layout untouched.
                Case 2
170:                If bolTransmittingwithACHorPosPay Then
175:                    grpcheck.Text = "Acct# (last 4)"
180:                    grpdescription.Text = "ACH Name"
185:                    grptext1.Text = "ACH ID"
190:                    grpRecordType.Visible = False
195:                    OptionRecordType.Visible = False
200:                    qfcheckfrom.Visible = False
205:                    qfcheckto.Visible = False
210:                    grpcheck.Controls.Add(txtqfaccountto)
215:                    grpcheck.Controls.Add(txtqfacctfrom)
220:                    txtqfacctfrom.Visible = True
225:
                        ' Placed at the captured check-from coordinates so the account box takes
                        ' the hidden check box's spot. Location is measured relative to grpcheck,
                        ' its new parent.
                        Dim point1 As New Drawing.Point(intqfacctfromleft, intqfacctfromtop)
230:                    txtqfacctfrom.Location = point1
235:
                        ' Same placement for the To account box, using the check-to coordinates.
                        Dim point2 As New Drawing.Point(intqfaccttoleft, intqfaccttotop)
240:                    txtqfaccountto.Location = point2
245:                    txtqfaccountto.Visible = True
250:
                    Else
255:                    txtqfaccountto.Visible = False
260:                    txtqfacctfrom.Visible = False
265:
                    End If
270:
            End Select
275:
#End Region
        Catch ex As Exception
280:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.frmQuickFind_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
285:
        End Try
    End Sub

    ''' <summary>
    ''' Criteria are written group by group: date, amount, check, description, then Text1. If the
    ''' user cancels a reversal prompt, the sub exits with the form still open and bolranquickfind
    ''' left False. Groups already processed keep their new values.
    ''' </summary>
    Private Sub cmdRunQF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRunQF.Click
290:
        ' The record type comes from OptionRecordType, except under setting 2 without ACH, where
        ' it is forced to "G" whatever the selector shows.
        Try
            'initialize it to false; it is set to true only once every group has been written.
295:        bolranquickfind = False
300:        strrecordtypeqf = OptionRecordType.Value
305:        If intSystemBRBAFSetting = 2 And Not bolTransmittingwithACHorPosPay Then
310:            strrecordtypeqf = "G"
315:
            End If
320:        Select Case OptionDate.Value
                ' Off clears the date flags and stores a wide 1/1/1900 to 12/31/2099 span, so no
                ' dates from an earlier run stay in the globals.
                Case "Off"
325:                bolDateqf = False
330:                bolDateSingleqf = False
335:                boldaterangeqf = False
340:                dtQuickFindFrom = FormatDateTime(CDate(#1/1/1900#), DateFormat.ShortDate)
345:                dtQuickFindTo = FormatDateTime(CDate(#12/31/2099#), DateFormat.ShortDate)
350:                intdateqf = 0
355:
                ' Single stores the From picker in both ends and ignores the To picker. For
                ' example, 3/5/2008 gives a span of 3/5/2008 to 3/5/2008.
                Case "Single"
360:                bolDateqf = True
365:                bolDateSingleqf = True
370:                boldaterangeqf = False
375:                dtQuickFindFrom = FormatDateTime(CDate(QuickFindDateFrom.Value), DateFormat.ShortDate)
380:                dtQuickFindTo = FormatDateTime(CDate(QuickFindDateFrom.Value), DateFormat.ShortDate)
385:                intdateqf = 1
390:
                ' Range stores both pickers as short dates. With From 3/15/2008 and To 3/1/2008
                ' the prompt appears, and OK stores From 3/1/2008 and To 3/15/2008. Both ends are
                ' re-read from the pickers rather than swapped in place, with the same result.
                Case "Range"
395:                bolDateqf = True
400:                bolDateSingleqf = False
405:                boldaterangeqf = True
410:                dtQuickFindFrom = FormatDateTime(CDate(QuickFindDateFrom.Value), DateFormat.ShortDate)
415:                dtQuickFindTo = FormatDateTime(CDate(QuickFindDateTo.Value), DateFormat.ShortDate)
420:                If dtQuickFindTo < dtQuickFindFrom Then
425:
                        Dim boxResults As DialogResult = New DialogResult()
430:                    boxResults = MessageBox.Show("Your 'To' Date is earlier than your 'From' date.  Would you like the system to reverse the fields?  Press OK to accept, Cancel to Cancel.", "Dates Reversed?", MessageBoxButtons.OKCancel)
435:                    If boxResults = Windows.Forms.DialogResult.OK Then
440:                        dtQuickFindTo = FormatDateTime(CDate(QuickFindDateFrom.Value), DateFormat.ShortDate)
445:                        dtQuickFindFrom = FormatDateTime(CDate(QuickFindDateTo.Value), DateFormat.ShortDate)
450:
                        Else
455:                        Exit Sub
                        End If
460:
                    End If
465:                intdateqf = 1
470:
            End Select
475:        Select Case OptionAmount.Value
                ' Off clears only the flags and counter; dcamountfromqf and dcamounttoqf keep
                ' whatever an earlier run stored.
                Case "Off"
480:                bolamountqf = False
485:                bolamountsingleqf = False
490:                bolamountrangeqf = False
495:                intamountqf = 0
500:
                ' Single copies QFAmountFrom into both ends, so 250.00 gives From 250.00 and To
                ' 250.00.
                Case "Single"
505:                bolamountqf = True
510:                bolamountsingleqf = True
515:                bolamountrangeqf = False
520:                dcamountfromqf = QFAmountFrom.Value
525:                dcamounttoqf = QFAmountFrom.Value
530:                intamountqf = 1
535:

                ' Range reads both inputs. From 500 with To 100 prompts, and OK stores From 100
                ' and To 500.
                Case "Range"
540:                bolamountqf = True
545:                bolamountsingleqf = False
550:                bolamountrangeqf = True
555:                dcamountfromqf = QFAmountFrom.Value
560:                dcamounttoqf = QFAmountTo.Value
565:                If dcamounttoqf < dcamountfromqf Then
570:
                        Dim boxResults As DialogResult = New DialogResult()
575:                    boxResults = MessageBox.Show("Your 'To' Amount is less than your 'From' Amount.  It appears the amounts are reversed.  Would you like the system to automatically swtich the amount fields?.  Press OK to Continue, Cancel to Cancel", "Amounts Reversed?", MessageBoxButtons.OKCancel)
580:                    If boxResults = Windows.Forms.DialogResult.OK Then
585:                        dcamountfromqf = QFAmountTo.Value
590:                        dcamounttoqf = QFAmountFrom.Value
595:
                        Else
600:                        Exit Sub
                        End If
610:
                    End If
615:                intamountqf = 1
620:
            End Select
625:        Select Case OptionCheck.Value
                ' Off clears only the check flags and counter; the check and account values stay
                ' as last set.
                Case "Off"
630:                bolcheckqf = False
635:                bolchecksingleqf = False
640:                bolcheckrangeqf = False
645:                intcheckqf = 0
650:
                ' Single uses the From check input for both ends. In ACH mode the parsed check
                ' number is then replaced by 0 and the From account text fills both account ends,
                ' so the account becomes the criterion. Otherwise both account strings are
                ' emptied.
                Case "Single"
655:                bolcheckqf = True
660:                bolchecksingleqf = True
665:                bolcheckrangeqf = False
670:                lngcheckfromqf = CDbl(qfcheckfrom.Value)
675:                If IsNumeric(lngcheckfromqf) Then
680:                    lngchecktoqf = CDbl(qfcheckfrom.Value)
685:                    intcheckqf = 1
690:
                    Else
695:                    lngcheckfromqf = CDbl("")
700:                    System.Windows.Forms.MessageBox.Show("Please only enter numeric values for check numbers.", "Non-Numeric value entered")
705:                    Exit Sub
                    End If
715:                If bolTransmittingwithACHorPosPay Then
720:                    straccountfromqf = txtqfacctfrom.Text
725:                    straccounttoqf = txtqfacctfrom.Text
730:                    lngcheckfromqf = 0
735:                    lngchecktoqf = 0
740:
                    Else
745:                    straccountfromqf = ""
750:                    straccounttoqf = ""
755:
                    End If
760:
                ' Range parses both check inputs and offers to swap them when To is smaller. For
                ' example, From 1050 with To 1001 becomes From 1001 and To 1050 on OK.
                Case "Range"
765:                bolcheckqf = True
770:                bolchecksingleqf = False
775:                bolcheckrangeqf = True
780:                lngcheckfromqf = CDbl(qfcheckfrom.Value)
785:                lngchecktoqf = CDbl(qfcheckto.Value)
790:                intcheckqf = 1
795:                If lngchecktoqf < lngcheckfromqf Then
800:
                        Dim boxResults As DialogResult = New DialogResult()
805:                    boxResults = MessageBox.Show("Your 'To' Check Number is less than your 'From' Check Number.  It appears the fields are reversed.  Would you like the system to automatically swtich the values?.  Press OK to Continue, Cancel to Exit", "Check Numbers Reversed?", MessageBoxButtons.OKCancel)
810:                    If boxResults = Windows.Forms.DialogResult.OK Then
815:                        lngcheckfromqf = CDbl(qfcheckto.Value)
820:                        lngchecktoqf = CDbl(qfcheckfrom.Value)
825:
                        Else
830:                        Exit Sub
                        End If
840:
                    End If
845:                If bolTransmittingwithACHorPosPay Then
850:                    straccountfromqf = txtqfacctfrom.Text
855:                    straccounttoqf = txtqfaccountto.Text
860:                    If straccountfromqf > straccounttoqf Then
865:
                            ' Reached in ACH mode when the From account text sorts after the To
                            ' text. OK swaps the two account strings, and Cancel leaves the sub
                            ' with the form open. After this block both check numbers are zeroed,
                            ' so only the accounts narrow the search.
                            Dim boxResults As DialogResult = New DialogResult()
870:                        boxResults = MessageBox.Show("Your 'To' Account Number is less than your 'From' Account Number.  It appears the fields are reversed.  Would you like the system to automatically swtich the values?.  Press OK to Continue, Cancel to Exit", "Account Numbers Reversed?", MessageBoxButtons.OKCancel)
875:                        If boxResults = Windows.Forms.DialogResult.OK Then
880:                            straccountfromqf = txtqfaccountto.Value
885:                            straccounttoqf = txtqfacctfrom.Value
890:
                            Else
895:                            Exit Sub
                            End If
905:
                        End If
910:                    lngcheckfromqf = 0
915:                    lngchecktoqf = 0
920:
                    Else
925:                    straccountfromqf = ""
930:                    straccounttoqf = ""
935:
                    End If
940:
            End Select
945:        Select Case OptionDescription.Value
                ' Off clears the flag and counter but leaves strdescriptionqf as it was.
                Case "Off"
950:                boldescriptionqf = False
955:                intdescriptionqf = 0
960:
                ' Starts stores the typed text with % appended, which is SQL LIKE prefix syntax.
                ' For example, Rent becomes Rent%.
                Case "Starts"
965:                If txtDescription.Text Is DBNull.Value Then
970:                    boldescriptionqf = False
975:                    intdescriptionqf = 0
980:
                    Else
985:                    boldescriptionqf = True
990:                    intdescriptionqf = 1
995:                    strdescriptionqf = txtDescription.Text & "%"
1000:
                    End If
1005:
                ' Is stores the text unchanged, for an exact match.
                Case "Is"
1010:               If txtDescription.Text Is DBNull.Value Then
1015:                   boldescriptionqf = False
1020:                   intdescriptionqf = 0
1025:
                    Else
1030:                   boldescriptionqf = True
1035:                   intdescriptionqf = 1
1040:                   strdescriptionqf = txtDescription.Text
1045:
                    End If
1050:
            End Select
1055:       Select Case OptionText1.Value
                ' Same rules as the description group, applied to txttext1 and the text1 globals.
                Case "Off"
1060:               boltext1qf = False
1065:               inttext1qf = 0
1070:
                ' For example, 12 is stored as 12%.
                Case "Starts"
1075:               If txttext1.Text Is DBNull.Value Then
1080:                   boltext1qf = False
1085:                   inttext1qf = 0
1090:
                    Else
1095:                   boltext1qf = True
1100:                   strtext1qf = txttext1.Text & "%"
1105:                   inttext1qf = 1
1110:
                    End If
1115:
                Case "Is"
1120:               If txttext1.Text Is DBNull.Value Then
1125:                   boltext1qf = False
1130:                   inttext1qf = 0
1135:
                    Else
1140:                   boltext1qf = True
1145:                   strtext1qf = txttext1.Text
1150:                   inttext1qf = 1
1155:
                    End If
1160:
            End Select

1162:       bolranquickfind = True
1165:       Me.Close()
1170:

        Catch ex As Exception
1175:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.cmdRunQF_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1180:
        End Try
    End Sub

#Region "Code to Deal with Setting Options"
    ''' <summary>
    ''' Marks the date option as chosen by the user unless this form's own code made the change.
    ''' Each of the three values sets the same flag, so any user change stops later picker clicks
    ''' from switching the option.
    ''' </summary>
    Private Sub OptionDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionDate.ValueChanged
1185:
        Try
1190:       If boloptionprogramaticchange = True Then
1195:
            Else
1200:           Select Case OptionDate.Value
                    Case "Off"
1205:                   boloptiondatechanged = True
1210:
                    Case "Single"
1215:                   boloptiondatechanged = True
1220:
                    Case "Range"
1225:                   boloptiondatechanged = True
1230:
                End Select
1235:
            End If
1240:
        Catch ex As Exception
1245:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.OptionDate_ValueChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1250:
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the amount option, feeding boloptionamountchanged.
    ''' </summary>
    Private Sub OptionAmount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionAmount.ValueChanged
1255:
        Try
1260:       If boloptionprogramaticchange = True Then
1265:
            Else
1270:           Select Case OptionAmount.Value
                    Case "Off"
1275:                   boloptionamountchanged = True
1280:
                    Case "Single"
1285:                   boloptionamountchanged = True
1290:
                    Case "Range"
1295:                   boloptionamountchanged = True
1300:
                End Select
1305:
            End If
1310:
        Catch ex As Exception
1315:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.OptionAmount_ValueChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1320:
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for the check option. Its flag also governs the account boxes' Enter handlers.
    ''' </summary>
    Private Sub OptionCheck_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionCheck.ValueChanged
1325:
        Try
1330:       If boloptionprogramaticchange = True Then
1335:
            Else
1340:           Select Case OptionCheck.Value
                    Case "Off"
1345:                   boloptioncheckchanged = True
1350:
                    Case "Single"
1355:                   boloptioncheckchanged = True
1360:
                    Case "Range"
1365:                   boloptioncheckchanged = True
1370:
                End Select
1375:
            End If
1380:
        Catch ex As Exception
1385:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.OptionCheck_ValueChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1390:
        End Try
    End Sub
    ''' <summary>
    ''' Matches the three description values but sets nothing in any of them. No description or
    ''' Text1 input switches its selector, so these handlers have nothing to record.
    ''' </summary>
    Private Sub OptionDescription_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionDescription.ValueChanged
1395:
        Try
1400:       Select Case OptionDescription.Value
                Case "Off"
1405:
                Case "Starts"
1410:
                Case "Is"
1415:
            End Select
        Catch ex As Exception
1420:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.OptionDescription_ValueChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1425:
        End Try
    End Sub
    ''' <summary>
    ''' Same empty dispatch for the Text1 selector.
    ''' </summary>
    Private Sub OptionText1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionText1.ValueChanged
1430:
        Try
1435:       Select Case OptionText1.Value
                Case "Off"
1440:
                Case "Starts"
1445:
                Case "Is"
1450:
            End Select
        Catch ex As Exception
1455:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.OptionText1_ValueChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1460:
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Clears bolranquickfind before closing, so the caller sees no search was requested whatever a
    ''' previous opening left there.
    ''' </summary>
    Private Sub cmdCancelQF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelQF.Click
1465:
        Try
1470:       bolranquickfind = False
1475:       Me.Close()
1480:
        Catch ex As Exception
1485:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.cmdCancelQF_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1490:
        End Try
    End Sub

    ''' <summary>
    ''' Selects the whole entry so it can be overtyped. Unless the user picked a check option by
    ''' hand, or a To click already chose Range, it switches the option to Single under the
    ''' programmatic guard. The bolchecksingleqf set here is provisional, because Run recomputes all
    ''' three check flags from OptionCheck.Value.
    ''' </summary>
    Private Sub qfcheckfrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qfcheckfrom.Click
1495:
        Try
1500:       qfcheckfrom.SelectAll()
1505:       If boloptioncheckchanged = True Then
1510:
            Else
1515:           If bolcheckrangeqf = True Then
1520:
                Else
1525:               boloptionprogramaticchange = True
1530:               OptionCheck.Value = "Single"
1535:               bolchecksingleqf = True
1540:               boloptionprogramaticchange = False
1545:
                End If
1550:
            End If
1555:
        Catch ex As Exception
1560:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.qfcheckfrom_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1565:
        End Try

    End Sub

    ''' <summary>
    ''' Unless the user picked a check option by hand, a click on the To check input always switches
    ''' to Range. The raised bolcheckrangeqf then stops later From clicks from reverting to Single.
    ''' </summary>
    Private Sub qfcheckto_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qfcheckto.Click
1570:
        Try
1575:       qfcheckto.SelectAll()
1580:       If boloptioncheckchanged = True Then
1585:
            Else
1590:           boloptionprogramaticchange = True
1595:           OptionCheck.Value = "Range"
1600:           bolcheckrangeqf = True
1605:           boloptionprogramaticchange = False
1610:
            End If
1615:
        Catch ex As Exception
1620:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.qfcheckto_Click1 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1625:
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of boloptioncheckchanged for the amount option, set by
    ''' OptionAmount_ValueChanged.
    ''' </summary>
    Private boloptionamountchanged As Boolean = False
    ''' <summary>
    ''' Same Single rule as the check From input, applied to the amount option.
    ''' </summary>
    Private Sub QFAmountFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QFAmountFrom.Click
1630:
        Try
1635:       QFAmountFrom.SelectAll()
1640:       If boloptionamountchanged = True Then
1645:
            Else
1650:           If bolamountrangeqf = True Then
1655:
                Else
1660:               boloptionprogramaticchange = True
1665:               OptionAmount.Value = "Single"
1670:               bolamountsingleqf = True
1675:               boloptionprogramaticchange = False
1680:
                End If
1685:
            End If
1690:
        Catch ex As Exception
1695:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.QFAmountFrom_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1700:
        End Try
    End Sub

    ''' <summary>
    ''' Same Range rule as the check To input, applied to amounts.
    ''' </summary>
    Private Sub QFAmountTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QFAmountTo.Click
1705:
        Try
1710:       QFAmountTo.SelectAll()
1715:       If boloptionamountchanged = True Then
1720:
            Else
1725:           boloptionprogramaticchange = True
1730:           OptionAmount.Value = "Range"
1735:           bolamountrangeqf = True
1740:           boloptionprogramaticchange = False
1745:
            End If
1750:
        Catch ex As Exception
1755:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.QFAmountTo_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1760:
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart flag for the date option, set by OptionDate_ValueChanged.
    ''' </summary>
    Private boloptiondatechanged As Boolean = False
    ''' <summary>
    ''' Original positions of the check From and To inputs, captured in Load and reused to place the
    ''' account boxes in ACH mode.
    ''' </summary>
    Private intqfacctfromleft As Integer
    Private intqfacctfromtop As Integer
    Private intqfaccttoleft As Integer
    Private intqfaccttotop As Integer
    ''' <summary>
    ''' Same Single rule for the From date picker. Unlike the numeric inputs, it does not select its
    ''' contents.
    ''' </summary>
    Private Sub QuickFindDateFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickFindDateFrom.Click
1765:
        Try
1770:       If boloptiondatechanged = True Then
1775:
            Else
1780:           If boldaterangeqf = True Then
1785:
                Else
1790:               boloptionprogramaticchange = True
1795:               OptionDate.Value = "Single"
1800:               bolDateSingleqf = True
1805:               boloptionprogramaticchange = False
1810:
                End If
1815:
            End If
1820:
        Catch ex As Exception
1825:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.QuickFindDateFrom_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1830:
        End Try
    End Sub

    ''' <summary>
    ''' Same Range rule for the To date picker.
    ''' </summary>
    Private Sub QuickFindDateTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickFindDateTo.Click
1835:
        Try
1840:       If boloptiondatechanged = True Then
1845:
            Else
1850:           boloptionprogramaticchange = True
1855:           OptionDate.Value = "Range"
1860:           boldaterangeqf = True
1865:           boloptionprogramaticchange = False
1870:
            End If
1875:
        Catch ex As Exception
1880:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.QuickFindDateTo_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1885:
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the description box does not touch OptionDescription, which stays as the user set
    ''' it.
    ''' </summary>
    Private Sub txtDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.Click

    End Sub
    Private Sub txttext1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txttext1.Click

    End Sub

    ''' <summary>
    ''' Runs on focus rather than click, so tabbing into the From account box also applies the
    ''' Single rule. It selects the text in both the account box and the check From input it stands
    ''' in for.
    ''' </summary>
    Private Sub txtqfacctfrom_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtqfacctfrom.Enter
1890:
        Try
1895:       qfcheckfrom.SelectAll()
1900:       txtqfacctfrom.SelectAll()
1905:       If boloptioncheckchanged = True Then
1910:
            Else
1915:           If bolcheckrangeqf = True Then
1920:
                Else
1925:               boloptionprogramaticchange = True
1930:               OptionCheck.Value = "Single"
1935:               bolchecksingleqf = True
1940:               boloptionprogramaticchange = False
1945:
                End If
1950:
            End If
1955:
        Catch ex As Exception
1960:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.qfcheckfrom_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1965:
        End Try

    End Sub
    ''' <summary>
    ''' Focus counterpart of the To check click: entering the To account box switches the option to
    ''' Range under the same rule.
    ''' </summary>
    Private Sub txtqfaccountto_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtqfaccountto.Enter
1970:
        Try
1975:       qfcheckto.SelectAll()
1980:       txtqfaccountto.SelectAll()
1985:       If boloptioncheckchanged = True Then
1990:
            Else
1995:           boloptionprogramaticchange = True
2000:           OptionCheck.Value = "Range"
2005:           bolcheckrangeqf = True
2010:           boloptionprogramaticchange = False
2015:
            End If
2020:
        Catch ex As Exception
2025:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmQuickFind.qfcheckto_Click1 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2030:
        End Try
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
