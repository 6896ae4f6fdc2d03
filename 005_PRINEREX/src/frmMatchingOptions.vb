''' <summary>
''' Lets the user turn bank-to-ledger matching rules on or off and set date, site and
''' transaction-type options. Load reads them from the current rows of tblPersistent and
''' tblPersistent2, and Save writes them back. Each rule button toggles its paired check box and a
''' matching global flag at once, but the database fields change only when Save and Close runs.
''' Hovering over a rule button shows an image and a description, and leaving it clears both. The
''' recordsets and the connection are shared globals, so Load must open them before Save writes
''' through the same rows and raises the form's event twice so a listener can refresh.
''' </summary>
Public Class frmMatchingOptions
    ''' <summary>
    ''' Signature for the form's one event: a sequence number, an action string and a report name.
    ''' Save and Close passes 0, an action code and an empty name.
    ''' </summary>
    Public Delegate Sub frmMatchingOptionseventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    ''' <summary>
    ''' Raised only from cmdSaveandClose_Click, once with "REFRESHP" and once with "REFRESHP2",
    ''' after both tables have been updated. A subscriber must be attached before the save for it to
    ''' hear either call.
    ''' </summary>
    Public Event frmMatchingOptions As frmMatchingOptionseventhandler

    ''' <summary>
    ''' Filled in only by cmdChecktoCheck_MouseEnter as a point 200 pixels right of and 200 pixels
    ''' below the button's top-right corner. For example, a button with Right = 300 and Top = 40
    ''' gives (500, 240).
    ''' </summary>
    Dim pointbutton1 As New Point

    ''' <summary>
    ''' Flips the check box and bolchecktocheck together, so the global flag matches the box for the
    ''' rest of the session even before saving. The table field fldRunATMPass1ChecktoCheck is
    ''' written only by Save and Close. The check box reflects the state, and this button is what
    ''' changes it.
    ''' </summary>
    Private Sub cmdChecktoCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChecktoCheck.Click
5:      Try
10:         If chkChecktoCheck.Checked = True Then
15:             chkChecktoCheck.Checked = False
20:             bolchecktocheck = False
25:         Else
30:             chkChecktoCheck.Checked = True
35:             bolchecktocheck = True
40:         End If
45:     Catch ex As Exception
50:         MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdChecktoCheck_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
55:     End Try
    End Sub

    ''' <summary>
    ''' Shows the image and the rule text for the check-to-check rule while the pointer is over the
    ''' button. The matching MouseLeave handler clears both, so the panel is blank whenever no rule
    ''' button is hovered.
    ''' </summary>
    Private Sub cmdChecktoCheck_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChecktoCheck.MouseEnter
60:     Try
65:         pointbutton1.X = Me.cmdChecktoCheck.Right
70:         pointbutton1.Y = Me.cmdChecktoCheck.Top
75:         pointbutton1.X += 200
80:         pointbutton1.Y += 200

85:         UltraPictureBox1.Image = My.Resources.accounting_book_down_128
90:         UltraPictureBox1.Show()
95:         lblMatchRuleDesc.Text = "System matches checks clearing (Bank) to issued (G/L) checks based on check number and amount.  Both amounts need to be negative."
100:    Catch ex As Exception
105:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdChecktoCheck_MouseEnter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
110:    End Try
    End Sub

    ''' <summary>
    ''' Resets the shared picture box and description label. The same two lines appear in every rule
    ''' button's MouseLeave handler, so each hover starts from an empty panel.
    ''' </summary>
    Private Sub cmdChecktoCheck_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChecktoCheck.MouseLeave
115:    Try
120:        UltraPictureBox1.Image = Nothing
125:        lblMatchRuleDesc.Text = ""
130:    Catch ex As Exception
135:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdChecktoCheck_MouseLeave " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
140:    End Try
    End Sub

    ''' <summary>
    ''' Reopens both shared recordsets with a keyset cursor and optimistic locking so Save can
    ''' assign fields and call Update on the same rows without requerying. Each recordset is closed
    ''' first if it is open, because Open fails on an already open recordset. If either one is still
    ''' closed after Open, the handler exits and the remaining controls keep their designer values.
    ''' chkfuture1 is always cleared, while chkfuture2 comes from fldRunATMPass3CCOnly. A negative
    ''' earliest-days value is shown as 0, so -5 becomes 0. When intDatabase is 1, the cmdFuture2
    ''' caption gets a desktop suffix.
    ''' </summary>
    Private Sub frmMatchingOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
145:    Try
150:        UltraLabel1.Text = "Click the desired Matching option button to turn on or off the associated Matching Rule." & vbNewLine & vbNewLine & "To learn more about each Matching Rule, move the mouse over the button to display the rule information."

155:        If rsttblPersistent.State <> ADODB.ObjectStateEnum.adStateClosed Then
160:            rsttblPersistent.Close()
165:        End If
170:        rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
175:        If rsttblPersistent.State <> ADODB.ObjectStateEnum.adStateClosed Then
180:            chkChecktoCheck.Checked = rsttblPersistent.Fields("fldRunATMPass1ChecktoCheck").Value
185:            chkVoidtoIssue.Checked = rsttblPersistent.Fields("fldRunATMPass2VoidtoIssue").Value
190:            chkAlphaMatch.Checked = rsttblPersistent.Fields("fldText1MatchingRoutine").Value
195:            Select Case rsttblPersistent.Fields("fldManyToManyMatching").Value
                    ' Maps the stored integer to combo text: 0 → "Off", 1 → "On Matching Field", 2
                    ' → "On Check Number". Any other value leaves the combo's selection as it was.
                    ' Save maps the same three strings back, so the item texts must stay identical
                    ' in both places.
                    Case 0
200:                    Me.comboManytoMany.SelectedItem = "Off"
205:                Case 1
210:                    Me.comboManytoMany.SelectedItem = "On Matching Field"
215:                Case 2
220:                    Me.comboManytoMany.SelectedItem = "On Check Number"
225:            End Select
230:            chkNonCheck.Checked = rsttblPersistent.Fields("fldRunATMPass3ANonChecks").Value
235:            chkfuture1.Checked = False
240:            chkfuture2.Checked = rsttblPersistent.Fields("fldRunATMPass3CCOnly").Value
245:        Else
250:            Exit Sub
255:        End If

260:        If rsttblPersistent2.State <> ADODB.ObjectStateEnum.adStateClosed Then
265:            rsttblPersistent2.Close()
270:        End If
275:        rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
280:        If rsttblPersistent2.State <> ADODB.ObjectStateEnum.adStateClosed Then
285:            ChkManytoMany.Checked = rsttblPersistent2.Fields("fldPers2bool31").Value
290:            chkCreditCard.Checked = rsttblPersistent2.Fields("fldPers2bool32").Value
295:        Else
300:            Exit Sub
305:        End If

310:        chkTransactionType.Checked = rsttblPersistent.Fields("ForensicGL").Value
315:        chkSiteNumber.Checked = rsttblPersistent.Fields("fldOnSite").Value
320:        If rsttblPersistent.Fields("fldSiteAN_orNUM").Value = True Then
325:            optAlpha.Checked = True
330:        Else
335:            optNumeric.Checked = True
340:        End If

345:        numMaxDays2.Value = rsttblPersistent.Fields("MatchingDaysLatestNonChecks").Value
350:        If rsttblPersistent.Fields("MatchingDaysEarliestNonChecks").Value < 0 Then
355:            numMinDays2.Value = 0
360:        Else
365:            numMinDays2.Value = rsttblPersistent.Fields("MatchingDaysEarliestNonChecks").Value
370:        End If

375:        chkDate.Checked = rsttblPersistent2.Fields("fldPers2bool54").Value
380:        chkMaxDays.Checked = rsttblPersistent2.Fields("fldPers2bool52").Value
385:        chkMinDays.Checked = rsttblPersistent2.Fields("fldPers2bool53").Value

390:        If intDatabase = 1 Then
395:            Me.cmdFuture2.Text = "User Defined - Amount, Site, Transaction Type and Date (Simulated in desktop)"
400:        Else
405:            Me.cmdFuture2.Text = "User Defined - Amount, Site, Transaction Type and Date"
410:        End If

415:    Catch ex As Exception
420:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.frmMatchingOptions_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
425:    End Try
    End Sub

    ''' <summary>
    ''' Describes the void-to-issue rule: voids are positive and issues are negative, both on the
    ''' G/L side. Its MouseLeave handler restores the empty panel.
    ''' </summary>
    Private Sub cmdVoidtoIssue_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVoidtoIssue.MouseEnter
430:    Try
435:        UltraPictureBox1.Image = My.Resources.bank_down_128
440:        UltraPictureBox1.Show()
445:        lblMatchRuleDesc.Text = "System matches voided checks to issued checks (both on G/L) based on check number and amount.  Void amounts should be positive, issued amounts need to be negative."
450:    Catch ex As Exception
455:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdVoidtoIssue_MouseEnter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
460:    End Try
    End Sub

    ''' <summary>
    ''' Clears the hover panel for the void-to-issue button.
    ''' </summary>
    Private Sub cmdVoidtoIssue_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVoidtoIssue.MouseLeave
465:    Try
470:        UltraPictureBox1.Image = Nothing
475:        lblMatchRuleDesc.Text = ""
480:    Catch ex As Exception
485:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdVoidtoIssue_MouseLeave " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
490:    End Try
    End Sub

    ''' <summary>
    ''' Toggles chkVoidtoIssue and bolvoidtoissue together. The stored field
    ''' fldRunATMPass2VoidtoIssue changes only when Save and Close runs.
    ''' </summary>
    Private Sub cmdVoidtoIssue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVoidtoIssue.Click
495:    Try
500:        If chkVoidtoIssue.Checked = True Then
505:            chkVoidtoIssue.Checked = False
510:            bolvoidtoissue = False
515:        Else
520:            chkVoidtoIssue.Checked = True
525:            bolvoidtoissue = True
530:        End If
535:    Catch ex As Exception
540:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdVoidtoIssue_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
545:    End Try
    End Sub

    ''' <summary>
    ''' Toggles the alphanumeric rule's box and bolalphamatch. On save, the box is stored as the
    ''' integer 1 or 0 rather than as a Boolean. On load, that integer is assigned straight to
    ''' Checked, so any nonzero value shows as checked.
    ''' </summary>
    Private Sub cmdAlphaMatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAlphaMatch.Click
550:    Try
555:        If chkAlphaMatch.Checked = True Then
560:            chkAlphaMatch.Checked = False
565:            bolalphamatch = False
570:        Else
575:            chkAlphaMatch.Checked = True
580:            bolalphamatch = True
585:        End If
590:    Catch ex As Exception
595:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdAlphaMatch_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
600:    End Try
    End Sub

    ''' <summary>
    ''' Toggles ChkManytoMany and bolmanytomany. Unlike most rule boxes, this one is saved to
    ''' tblPersistent2 (fldPers2bool31), not to tblPersistent. It is separate from comboManytoMany,
    ''' which holds the three-way many-to-many mode.
    ''' </summary>
    Private Sub cmdManytoMany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManytoMany.Click
605:    Try
610:        If ChkManytoMany.Checked = True Then
615:            ChkManytoMany.Checked = False
620:            bolmanytomany = False
625:        Else
630:            ChkManytoMany.Checked = True
635:            bolmanytomany = True
640:        End If
645:    Catch ex As Exception
650:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdManytoMany_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
655:    End Try
    End Sub

    ''' <summary>
    ''' Toggles chkNonCheck and bolnoncheck. The box is saved to fldRunATMPass3ANonChecks.
    ''' </summary>
    Private Sub cmdNonCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNonCheck.Click
660:    Try
665:        If chkNonCheck.Checked = True Then
670:            chkNonCheck.Checked = False
675:            bolnoncheck = False
680:        Else
685:            chkNonCheck.Checked = True
690:            bolnoncheck = True
695:        End If
700:    Catch ex As Exception
705:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdNonCheck_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
710:    End Try
    End Sub

    ''' <summary>
    ''' Toggles chkCreditCard and bolcreditcards. The box is saved to tblPersistent2 field
    ''' fldPers2bool32.
    ''' </summary>
    Private Sub cmdCreditCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreditCard.Click
715:    Try
720:        If chkCreditCard.Checked = True Then
725:            chkCreditCard.Checked = False
730:            bolcreditcards = False
735:        Else
740:            chkCreditCard.Checked = True
745:            bolcreditcards = True
750:        End If
755:    Catch ex As Exception
760:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdCreditCard_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
765:    End Try
    End Sub

    ''' <summary>
    ''' Toggles chkfuture1 and bolfuture1. Save writes no field from chkfuture1, and Load always
    ''' clears the box, so a change here lasts only in the global flag.
    ''' </summary>
    Private Sub cmdFuture1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFuture1.Click
770:    Try
775:        If chkfuture1.Checked = True Then
780:            chkfuture1.Checked = False
785:            bolfuture1 = False
790:        Else
795:            chkfuture1.Checked = True
800:            bolfuture1 = True
805:        End If
810:    Catch ex As Exception
815:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdFuture1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
820:    End Try
    End Sub

    ''' <summary>
    ''' Toggles chkfuture2 and bolfuture2. The box is saved to fldRunATMPass3CCOnly. Save refuses a
    ''' checked box when intDatabase is 1.
    ''' </summary>
    Private Sub cmdFuture2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFuture2.Click
825:    Try
830:        If chkfuture2.Checked = True Then
835:            chkfuture2.Checked = False
840:            bolfuture2 = False
845:        Else
850:            chkfuture2.Checked = True
855:            bolfuture2 = True
860:        End If
865:    Catch ex As Exception
870:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdFuture2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
875:    End Try
    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the first rule button whenever the popup container opens.
    ''' </summary>
    Private Sub UltraPopupControlContainer1_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraPopupControlContainer1.Opened
880:    Try
885:        Me.cmdChecktoCheck.Focus()
890:    Catch ex As Exception
895:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.UltraPopupControlContainer1_Opened " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
900:    End Try
    End Sub
    ''' <summary>
    ''' Describes the rule that matches on the Matching Field/Text1 value plus amount, shown while
    ''' hovering over the alphanumeric button.
    ''' </summary>
    Private Sub cmdAlphaMatch_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAlphaMatch.MouseEnter
905:    Try
910:        UltraPictureBox1.Image = My.Resources.atom_128
915:        UltraPictureBox1.Show()
920:        lblMatchRuleDesc.Text = "System matches Bank to G/L records based on the 'Matching Field/Text1' field (alphanumeric) and of course, amount.  Typically used when the unique identifying number is alphanumeric.  Note: If a numeric value is available - use the check number field instead."
925:    Catch ex As Exception
930:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdAlphaMatch_MouseEnter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
935:    End Try
    End Sub

    ''' <summary>
    ''' Clears the hover panel for the alphanumeric button.
    ''' </summary>
    Private Sub cmdAlphaMatch_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAlphaMatch.MouseLeave
940:    Try
945:        UltraPictureBox1.Image = Nothing
950:        lblMatchRuleDesc.Text = ""
955:    Catch ex As Exception
960:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdAlphaMatch_MouseLeave " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
965:    End Try
    End Sub

    ''' <summary>
    ''' Validates first and writes only if both checks pass; either failed check exits before any
    ''' field is assigned. With the date attribute and both limits on, the maximum must exceed the
    ''' minimum: max 5 with min 5 is rejected, max 6 with min 5 passes. The amount-site-type-date
    ''' rule is also refused when intDatabase is 1. tblPersistent is updated before tblPersistent2,
    ''' so an error between the two Update calls leaves the first table's changes written. Site and
    ''' type global flags are set here, not in the toggles. The event is then raised twice and the
    ''' form closes, whether or not anything changed.
    ''' </summary>
    Private Sub cmdSaveandClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveandClose.Click
970:    Try
975:        If Me.chkDate.Checked Then
980:            If Me.chkMaxDays.Checked And Me.chkMinDays.Checked Then
985:                If Me.numMaxDays2.Value <= Me.numMinDays2.Value Then
990:                    MessageBox.Show("Your maximum number of days is less than, or equal to, your minimum number of days (you will be eliminating all matches).  Please either adjust the number of days, or turn off this attribute.", "Check settings for Max and Min number of days")
995:                    Exit Sub
1000:               Else

1005:               End If
1010:           End If
1015:       End If

1020:       If intDatabase = 1 And chkfuture2.Checked = True Then
1025:           MessageBox.Show("We're sorry, but the 'Amount, Site, Transaction Type and Date' rule requires SQL - either Express or Server." & vbNewLine & vbNewLine & "You can get a free copy of SQL Express by clicking on the 'Settings' tab, then 'Migrate to SQL' button", "Matching rule requires SQL")
1030:           Exit Sub
1035:       End If

1040:       rsttblPersistent.Fields("fldRunATMPass1ChecktoCheck").Value = chkChecktoCheck.Checked
1045:       rsttblPersistent.Fields("fldRunATMPass2VoidtoIssue").Value = chkVoidtoIssue.Checked
1050:       If chkAlphaMatch.Checked = True Then
1055:           rsttblPersistent.Fields("fldText1MatchingRoutine").Value = 1
1060:       Else
1065:           rsttblPersistent.Fields("fldText1MatchingRoutine").Value = 0
1070:       End If

1075:       Select Case comboManytoMany.SelectedItem
                ' SelectedItem is compared with these exact strings. If nothing is selected or the
                ' text differs, no case matches and fldManyToManyMatching keeps its previous
                ' value.
                Case "Off"
1080:               rsttblPersistent.Fields("fldManyToManyMatching").Value = 0
1085:           Case "On Matching Field"
1090:               rsttblPersistent.Fields("fldManyToManyMatching").Value = 1
1095:           Case "On Check Number"
1100:               rsttblPersistent.Fields("fldManyToManyMatching").Value = 2
1105:       End Select
1110:       rsttblPersistent.Fields("fldRunATMPass3CCOnly").Value = chkfuture2.Checked
1115:       rsttblPersistent.Fields("fldRunATMPass3ANonChecks").Value = chkNonCheck.Checked

            'Transaction Type and Site Number
1120:       rsttblPersistent.Fields("ForensicGL").Value = chkTransactionType.Checked
1125:       rsttblPersistent.Fields("fldOnSite").Value = chkSiteNumber.Checked

1130:       bolTypesOn_Off = chkTransactionType.Checked
1135:       bolSitesOn_Off = chkSiteNumber.Checked

1140:       If Me.optNumeric.Checked Then
1145:           rsttblPersistent.Fields("fldSiteAN_orNUM").Value = False
1150:           bolSiteAN_orNUM = False
1155:       Else
1160:           rsttblPersistent.Fields("fldSiteAN_orNUM").Value = True
1165:           bolSiteAN_orNUM = True
1170:       End If

            'Date Settings
1175:       rsttblPersistent.Fields("MatchingDaysLatestNonChecks").Value = Me.numMaxDays2.Value
1180:       rsttblPersistent.Fields("MatchingDaysEarliestNonChecks").Value = Me.numMinDays2.Value

1185:       rsttblPersistent.Update()

1190:       rsttblPersistent2.Fields("fldPers2bool54").Value = Me.chkDate.Checked
1195:       rsttblPersistent2.Fields("fldPers2bool52").Value = Me.chkMaxDays.Checked
1200:       rsttblPersistent2.Fields("fldPers2bool53").Value = Me.chkMinDays.Checked

1205:       rsttblPersistent2.Fields("fldPers2bool31").Value = Me.ChkManytoMany.Checked
1210:       rsttblPersistent2.Fields("fldPers2bool32").Value = Me.chkCreditCard.Checked

1215:       rsttblPersistent2.Update()

1220:       MessageBox.Show("Your updates, if any - have been saved and will be applied the next time you enter into this account.", "Matching Options Updated")

1225:       RaiseEvent frmMatchingOptions(0, "REFRESHP", "")
1230:       RaiseEvent frmMatchingOptions(0, "REFRESHP2", "")
1235:       Me.Close()

1240:   Catch ex As Exception
1245:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdSaveandClose_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1250:   End Try
    End Sub

    ''' <summary>
    ''' Describes the Text1/Text2 matching rule while hovering over the many-to-many button.
    ''' </summary>
    Private Sub cmdManytoMany_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManytoMany.MouseEnter
1255:   Try
1260:       UltraPictureBox1.Image = My.Resources.merge_cells_128
1265:       UltraPictureBox1.Show()
1270:       lblMatchRuleDesc.Text = "Default - Off.  System matches Bank to G/L records based on the Text1 and Text2 fields (alphanumeric) and of course, amount."
1275:   Catch ex As Exception
1280:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdManytoMany_MouseEnter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1285:   End Try
    End Sub

    ''' <summary>
    ''' Clears the hover panel for the many-to-many button.
    ''' </summary>
    Private Sub cmdManytoMany_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManytoMany.MouseLeave
1290:   Try
1295:       UltraPictureBox1.Image = Nothing
1300:       lblMatchRuleDesc.Text = ""
1305:   Catch ex As Exception
1310:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdManytoMany_MouseLeave " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1315:   End Try
    End Sub

    ''' <summary>
    ''' Describes the non-check rule, which matches on amount and, if used, site.
    ''' </summary>
    Private Sub cmdNonCheck_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNonCheck.MouseEnter
1320:   Try
1325:       UltraPictureBox1.Image = My.Resources.paypal_128
1330:       UltraPictureBox1.Show()
1335:       lblMatchRuleDesc.Text = "System matches all Bank non-check transactions to G/L non-check transactions based on amount and site (if used).  Both amounts need to be the same."
1340:   Catch ex As Exception
1345:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdNonCheck_MouseEnter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1350:   End Try
    End Sub

    ''' <summary>
    ''' Clears the hover panel for the non-check button.
    ''' </summary>
    Private Sub cmdNonCheck_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNonCheck.MouseLeave
1355:   Try
1360:       UltraPictureBox1.Image = Nothing
1365:       lblMatchRuleDesc.Text = ""
1370:   Catch ex As Exception
1375:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdNonCheck_MouseLeave " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1380:   End Try
    End Sub

    ''' <summary>
    ''' Shows the Text1/Text2/Text3 rule text, with the same image that the cmdFuture2 hover uses.
    ''' </summary>
    Private Sub cmdCreditCard_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreditCard.MouseEnter
1385:   Try
1390:       UltraPictureBox1.Image = My.Resources.tools_conf_128
1395:       UltraPictureBox1.Show()
1400:       lblMatchRuleDesc.Text = "Default - Off.  System matches Bank to G/L records based on the Text1, Text2 and Text3 fields (alphanumeric) and of course, amount."
1405:   Catch ex As Exception
1410:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdCreditCard_MouseEnter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1415:   End Try
    End Sub

    ''' <summary>
    ''' Clears the hover panel for the credit-card button.
    ''' </summary>
    Private Sub cmdCreditCard_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreditCard.MouseLeave
1420:   Try
1425:       UltraPictureBox1.Image = Nothing
1430:       lblMatchRuleDesc.Text = ""
1435:   Catch ex As Exception
1440:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdCreditCard_MouseLeave " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1445:   End Try
    End Sub

    ''' <summary>
    ''' Closes without writing to either table or raising the event. Global flags already changed by
    ''' the rule buttons stay as they were set during this visit.
    ''' </summary>
    Private Sub cmdCloseNoSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCloseNoSave.Click
1450:   Try
1455:       Me.Close()
1460:   Catch ex As Exception
1465:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdCloseNoSave_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1470:   End Try
    End Sub

    Private Sub UltraLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraLabel1.Click

    End Sub

    ''' <summary>
    ''' Describes the amount, type, date and site rule. The text notes that transaction types must
    ''' be assigned during import for this rule to apply.
    ''' </summary>
    Private Sub cmdFuture2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFuture2.MouseEnter
1475:   Try
1480:       UltraPictureBox1.Image = My.Resources.tools_conf_128
1485:       UltraPictureBox1.Show()
1490:       lblMatchRuleDesc.Text = "Default - Off.  System matches based on Amount, Type, Date and Site (can be numeric or alphanumeric).  Must use Type classification during the import process."
1495:   Catch ex As Exception
1500:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.cmdFuture2_MouseEnter " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1505:   End Try
    End Sub

    ''' <summary>
    ''' This is the only shown handler that clears the picture and text set by
    ''' cmdFuture2_MouseEnter. It runs when the pointer leaves the button.
    ''' </summary>
    Private Sub chkfuture2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFuture2.MouseLeave
1510:   Try
1515:       UltraPictureBox1.Image = Nothing
1520:       lblMatchRuleDesc.Text = ""
1525:   Catch ex As Exception
1530:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.chkfuture2_MouseLeave " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1535:   End Try
    End Sub

    Private Sub chkfuture2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkfuture2.CheckedChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Keeps chkAmount2 always checked. Unchecking it shows a notice and sets Checked back to True.
    ''' That assignment raises CheckedChanged again, which takes the empty True branch, so the
    ''' handler does not loop.
    ''' </summary>
    Private Sub chkAmount2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAmount2.CheckedChanged
1540:   Try
1545:       If chkAmount2.Checked = True Then

1550:       Else
1555:           MessageBox.Show("The Amount field is required.", "Amount field required")
1560:           chkAmount2.Checked = True
1565:       End If

1570:   Catch ex As Exception
1575:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.chkAmount2_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1580:   End Try
    End Sub

    ''' <summary>
    ''' MouseClick is raised after the click has already changed Checked, so the test sees the new
    ''' state and the message matches it. The message only informs: the ForensicGL field and
    ''' bolTypesOn_Off change on save. A keyboard toggle raises no MouseClick, so no message appears
    ''' then.
    ''' </summary>
    Private Sub chkTransactionType_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkTransactionType.MouseClick
1585:   Try
1590:       If Me.chkTransactionType.Checked Then
1595:           MessageBox.Show("This turns the 'Transaction Type' feature On - and is the same as the check box on the top of the Transaction Type form." & vbNewLine & vbNewLine & "Tip: The Transaction Type form can be found in the 'Settings' tab of the main ribbon bar.", "Turning Transaction Type On")
1600:       Else
1605:           MessageBox.Show("This turns the 'Transaction Type' feature Off - and is the same as the check box on the top of the Transaction Type form.", "Turning Transaction Type Off")
1610:       End If

1615:   Catch ex As Exception
1620:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.chkTransactionType_MouseClick " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1625:   End Try
    End Sub

    ''' <summary>
    ''' Works the same way for the site box: Checked already holds the new state, and the message is
    ''' informational. fldOnSite and bolSitesOn_Off are written only by Save and Close.
    ''' </summary>
    Private Sub chkSiteNumber_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkSiteNumber.MouseClick
1630:   Try
1635:       If Me.chkSiteNumber.Checked Then
1640:           MessageBox.Show("This turns the 'Site Type' feature On - and is the same as the check box on the top of the Site form." & vbNewLine & vbNewLine & "Tip: The Sites form can be found in the 'Settings' tab of the main ribbon bar.", "Turning 'Sites' On")
1645:       Else
1650:           MessageBox.Show("This turns the 'Site Type' feature Off - and is the same as the check box on the top of the Site form.", "Turning 'Sites' Off")
1655:       End If

1660:   Catch ex As Exception
1665:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.chkSiteNumber_MouseClick " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1670:   End Try
    End Sub

End Class
