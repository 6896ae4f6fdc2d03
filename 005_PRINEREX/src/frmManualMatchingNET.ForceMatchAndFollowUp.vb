' Handles several buttons on the manual matching form: an out-of-balance (force) match across the
' selected bank and G/L grid rows, editing the Follow Up text of one bank or G/L row, and applying
' or clearing a site filter. The force match totals the selected rows and sorts the match into
' bank-only, G/L-only or bank-to-G/L. It checks the totals against tolerances in rsttblPersistent2
' and rsttblPersistent, shows frmForceMatch2 modally, then calls cmdMatchBanktoGL_Click through
' form-level flags that it sets before the call and clears after it. The follow-up editors write
' userdesc in tblmasterboth by sourceseq and copy the new text into the grid cell, and each
' handler reports any exception in a message box instead of rethrowing it.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.InteropServices
Imports Infragistics.Win.UltraWinEditors
Imports System.threading
Imports System.Math
Imports System.Data.SqlClient
Partial Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delegate signature taking a source sequence number, a string for where the action came from
    ''' and a report name, all passed by value.
    ''' </summary>
    Public Delegate Sub frmManualMatchingeventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    ''' <summary>
    ''' bolContinueForceMatch is set False just before the modal frmForceMatch2 and read after it
    ''' returns, so only code that runs during the dialog can make it True. On that path a bank-only
    ''' match sets only bolPassingBankOnlyGF, a G/L-only match sets only bolPassingGLOnlyGF, and a
    ''' bank-to-G/L match leaves both False. The ordinary match handler is then called with the same
    ''' sender and event arguments.
    ''' </summary>
    Private Sub cmdForceMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdForceMatch.Click
        Const THIS_PROC As String = "cmdForceMatch_Click"
        ' Ctr walks the bank grid's selected rows and i the G/L grid's; each loop stops when its
        ' index equals the selection count.
        Dim Ctr As Integer
        Dim i As Integer
        ' BANK when only bank rows are selected, GL when only G/L rows are, BANKGL when both are;
        ' with neither selected the handler exits before this is used.
        Dim strMatchType As String

        Dim ugrow As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim ugRowGL As Infragistics.Win.UltraWinGrid.UltraGridRow

        ' Only the BANKGL case asks for confirmation, and Cancel ends the handler before any
        ' tolerance check or dialog.
        Dim usercontinued As DialogResult

        ' The totals and counters are module-level, so they are zeroed at the start of every
        ' click. In the G/L loop strOffestdescription takes the Description of the last selected
        ' G/L row visited, or a prompt text when that cell is DBNull.
        Try


5765:       If intDatabase = 1 Then
5770:           MessageBox.Show("The Force Out of Balance Match feature is only available on SQL platforms.", "Not available in Desktop")
5775:           Exit Sub
            End If

5800:       Ctr = 0
5805:       i = 0
5810:       dblTotalBankOOB = 0
5815:       dblTotalGLOOB = 0
5820:       intBankOOBCounter = 0
5825:       intGLOOBCOunter = 0
5830:       dblRoundingAmount = 0

5835:       If ugBankGrid.Selected.Rows.Count > 0 Then
5840:           Do While Ctr <> ugBankGrid.Selected.Rows.Count


5845:               ugrow = ugBankGrid.Selected.Rows(Ctr)
5850:               dblTotalBankOOB = dblTotalBankOOB + ugrow.Cells("Amount").Value
5855:               intBankOOBCounter = intBankOOBCounter + 1
5860:               Ctr = Ctr + 1

                Loop
            Else

            End If

5880:       If ugGLGrid.Selected.Rows.Count > 0 Then
5885:           Do While i <> ugGLGrid.Selected.Rows.Count


5890:               ugRowGL = ugGLGrid.Selected.Rows(i)
5895:               dblTotalGLOOB = dblTotalGLOOB + ugRowGL.Cells("Amount").Value
5900:               intGLOOBCOunter = intGLOOBCOunter + 1
5905:               i = i + 1
5910:               If ugRowGL.Cells("Description").Value Is DBNull.Value Then
5915:                   strOffestdescription = "Please enter a description"
                    Else
5925:                   strOffestdescription = ugRowGL.Cells("Description").Value
                    End If

                Loop
            Else

            End If

5950:       If intGLOOBCOunter = 0 And intBankOOBCounter = 0 Then
5955:           MessageBox.Show("At least one Bank or GL record must be selected", "No Records Selected")
5960:           Exit Sub
            ElseIf intGLOOBCOunter = 0 And intBankOOBCounter > 0 Then
5975:           strMatchType = "BANK"
            ElseIf intGLOOBCOunter > 0 And intBankOOBCounter = 0 Then
5985:           strMatchType = "GL"
            Else
5995:           strMatchType = "BANKGL"

6005:           usercontinued = MessageBox.Show("You are about to create an out of balance match for " & intBankOOBCounter & " bank record(s) totalling " & FormatCurrency(dblTotalBankOOB) & " and " & intGLOOBCOunter & " G/L record(s) totalling " & FormatCurrency(dblTotalGLOOB) & "." & vbCrLf & vbCrLf & "If this was not the intended result please click Cancel and review the records selected on both the Bank and GL grids.  You can use the UnSelect Rows button on the toolbar to remove all selected rows." & vbCrLf & vbCrLf & "If this is correct, click OK to continue.", "Confirm Bank to G/L Out of Balance Match", MessageBoxButtons.OKCancel)

6010:           If usercontinued = DialogResult.OK Then

                Else
6020:               Exit Sub
                End If

            End If

6040:       dblRoundingAmount = dblTotalBankOOB - dblTotalGLOOB

6045:       Select Case strMatchType
                ' Bank-only uses fldPers2Curr3: a DBNull or zero value blocks the match, and the
                ' absolute bank total must not exceed the absolute tolerance. Example: rows of
                ' 12.00 and -10.50 total 1.50, which is accepted with a tolerance of 2.00 or -2.00
                ' and refused with 1.00.
                Case "BANK"
6050:               If rsttblPersistent2.Fields("fldPers2Curr3").Value Is DBNull.Value OrElse rsttblPersistent2.Fields("fldPers2Curr3").Value = 0 Then
6055:                   MessageBox.Show("There are no tolerances entered for Bank to Bank Out of Balance Matching.  The match cannot be performed")
6060:                   Exit Sub
                    End If

6070:               If Abs(dblTotalBankOOB) > Abs(rsttblPersistent2.Fields("fldPers2Curr3").Value) Then
6075:                   MessageBox.Show("The Bank to Bank out of balance amount exceeds the tolerance limits set for Bank to Bank Matching.  The match cannot be performed", "Amount exceeds limit")
6080:                   Exit Sub
                    End If

6090:               bolIsBankOnlyMatch = True
                ' G/L-only tests fldPers2Curr4 the same way against the absolute G/L total; the
                ' bank total is zero here, so dblRoundingAmount is minus the G/L total, but this
                ' branch does not test it.
                Case "GL"
6100:               If rsttblPersistent2.Fields("fldPers2Curr4").Value Is DBNull.Value OrElse rsttblPersistent2.Fields("fldPers2Curr4").Value = 0 Then
6105:                   MessageBox.Show("There are no tolerances entered for G/L to G/L Out of Balance Matching.  The match cannot be performed")
6110:                   Exit Sub
                    End If

6120:               If Abs(dblTotalGLOOB) > Abs(rsttblPersistent2.Fields("fldPers2Curr4").Value) Then
6125:                   MessageBox.Show("The G/L to G/L out of balance amount exceeds the tolerance limits set for G/L to G/L Matching.  The match cannot be performed", "Amount exceeds limit")

6130:                   Exit Sub
                    End If

6140:               bolIsGLOnlyMatch = True
                ' The absolute difference is compared with ManualRounding as stored, without
                ' taking its absolute value, and a difference that rounds to zero at two decimals
                ' is refused. Example: bank rows of 250.00 and 50.25 against one G/L row of 300.00
                ' give a difference of 0.25, which passes only if ManualRounding is at least 0.25;
                ' a difference of 0.004 rounds to 0.00 and is refused.
                Case "BANKGL"
6150:               If Abs(dblRoundingAmount) <= rsttblPersistent.Fields("ManualRounding").Value Then

                    Else
6160:                   MessageBox.Show("The value of the Out of Balance difference is greater than the allowable amount." & vbCrLf & vbCrLf &
                                        "Tip:" & vbCrLf & "To update this amount, select from the main menu File > Options > General > 'Match' tab > 'Rounding - Manual' setting.  If you update the setting, remember to exit and re-enter into this account to initialize the setting.", "Amount Exceeds System Limit")

6165:                   Exit Sub
                    End If

6175:               If Round(dblRoundingAmount, 2) = 0 Then
6180:                   MessageBox.Show("The Out of Balance Matching is only for differences between Bank and GL Totals.  Please use the Match Bank to GL Button instead", "No Out of Balance Total")

6185:                   Exit Sub
                    End If
            End Select

6200:       bolContinueForceMatch = False

6205:       bolImportingOffsetRecord = False

6210:       frmForceMatch2.ShowDialog()

6215:       If bolContinueForceMatch Then
6220:           If bolIsBankOnlyMatch Then
6225:               bolPassingBankOnlyGF = True
6230:               bolPassingGLOnlyGF = False
                ElseIf bolIsGLOnlyMatch Then
6245:               bolPassingBankOnlyGF = False
6250:               bolPassingGLOnlyGF = True
                Else
6260:               bolPassingBankOnlyGF = False
6265:               bolPassingGLOnlyGF = False
                End If

6280:           cmdMatchBanktoGL_Click(sender, e)
                ' A refused match leaves the flags set; the next plain match must not write an offset.
                bolContinueForceMatch = False
                bolImportingOffsetRecord = False
6285:           bolPassingBankOnlyGF = False
6290:           bolPassingGLOnlyGF = False
            Else
                ' The cancel path exits before the reset at the end of the handler, so the
                ' bank-only and G/L-only markers are cleared here; without this a later force
                ' match could still see a stale marker and set the wrong passing flag.
                bolIsBankOnlyMatch = False
                bolIsGLOnlyMatch = False
6300:           Exit Sub
            End If

6310:       bolIsBankOnlyMatch = False
6315:       bolIsGLOnlyMatch = False

        Catch ex As Exception
6325:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET." & THIS_PROC & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)


        End Try

    End Sub

    ''' <summary>
    ''' Edits the Follow Up text of exactly one selected bank row; no selected row, or more than
    ''' one, stops with a message. A DBNull userdesc is shown as empty text in the InputBox default.
    ''' </summary>
    Private Sub btnEditFollowUpBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditFollowUpBank.Click
        Const THIS_PROC As String = "btnEditFollowUpBank_Click"
        Try

            ' InputBox returns an empty string both when the text is cleared and when Cancel is
            ' pressed. An empty answer is therefore written only after the Yes/No prompt confirms
            ' clearing, and when the row had no text either, nothing happens.
            Dim strExistingAnswer As String
            Dim strNewAnswer As String
            ' The row's sourceseq selects the tblmasterboth row; it is sent as text through CStr,
            ' and SQL Server converts it when comparing with the column.
            Dim sourcevar As Long
            ' Yes, the default button, keeps the existing entry; No falls through and writes an
            ' empty string, not NULL, to userdesc.
            Dim usercontinued As DialogResult

6355:       If ugBankGrid.Selected.Rows.Count > 1 Then
6360:           MessageBox.Show("Please only select one record to edit.", "Multiple Records selected")
6365:           Exit Sub
            ElseIf ugBankGrid.Selected.Rows.Count = 0 Then
6375:           MessageBox.Show("Please select a record to edit.", "No Records Selected")
6380:           Exit Sub
            End If

6390:       sourcevar = ugBankGrid.Selected.Rows(0).Cells("sourceseq").Value

6395:       If ugBankGrid.Selected.Rows(0).Cells("userdesc").Value Is System.DBNull.Value Then
6400:           strExistingAnswer = ""
            Else
6410:           strExistingAnswer = ugBankGrid.Selected.Rows(0).Cells("userdesc").Value
            End If

6420:       strNewAnswer = InputBox("Enter the new value for the Follow Up Field", "Edit Follow Up field", strExistingAnswer)

6425:       If Len(strNewAnswer) > 255 Then
6430:           MessageBox.Show("Please limit the Follow Up field to 255 characters or less", "Field too large")
6435:           Exit Sub
            End If

6445:       If Len(strNewAnswer) = 0 Then
6450:           If Len(strExistingAnswer) = 0 Then
6455:               Exit Sub
                Else
6465:               usercontinued = New DialogResult
6470:               usercontinued = MessageBox.Show("Yes - to keep the original entry:" & vbCrLf & strExistingAnswer & vbCrLf & vbCrLf & "No - to clear the entry", "Keep or clear the entry", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

6475:               If usercontinued = DialogResult.Yes Then
6480:                   Exit Sub
                    Else

                    End If
                End If

            End If

6500:       Select Case intDatabase

                ' Only intDatabase 2 writes; any other value leaves both the table and the grid
                ' unchanged. The parameters are cleared before they are added and again after the
                ' command runs, because the command object is a form-level field that outlives
                ' this call and would otherwise keep old @userdesc or @sourceseq entries.
                Case 2
6505:               cmdBankManMatching.Connection = cnnhome
6510:               cmdBankManMatching.CommandType = CommandType.Text
6515:               cmdBankManMatching.CommandText = "Update tblmasterboth set userdesc = @userdesc where sourceseq = @sourceseq "
                    cmdBankManMatching.Parameters.Clear()
                    cmdBankManMatching.Parameters.AddWithValue("@userdesc", strNewAnswer)
                    cmdBankManMatching.Parameters.AddWithValue("@sourceseq", CStr(sourcevar))
6520:               cmdBankManMatching.ExecuteNonQuery()
                    ' The grid cell changes only after ExecuteNonQuery returns; if the update
                    ' throws, the catch reports it and the grid keeps the old text. The statement
                    ' updates every row whose sourceseq matches.
                    cmdBankManMatching.Parameters.Clear()

6525:               ugBankGrid.Selected.Rows(0).Cells("userdesc").Value = strNewAnswer
            End Select

        Catch ex As Exception
6535:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET." & THIS_PROC & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)


        End Try

    End Sub

    ''' <summary>
    ''' Follows the bank editor step for step, but reads ugGLGrid and writes through
    ''' cmdGLManMatching; both editors update userdesc in the same tblmasterboth table, keyed only
    ''' by sourceseq.
    ''' </summary>
    Private Sub btnEditFollowUpGL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditFollowUpGL.Click
        Const THIS_PROC As String = "btnEditFollowUpGL_Click"
        Try

            Dim strExistingAnswer As String
            Dim strNewAnswer As String
            Dim sourcevar As Long
            Dim usercontinued As DialogResult

6565:       If ugGLGrid.Selected.Rows.Count > 1 Then
6570:           MessageBox.Show("Please only select one record to edit.", "Multiple Records selected")
6575:           Exit Sub
            ElseIf ugGLGrid.Selected.Rows.Count = 0 Then
6585:           MessageBox.Show("Please select a record to edit.", "No Records Selected")
6590:           Exit Sub
            End If

6600:       sourcevar = ugGLGrid.Selected.Rows(0).Cells("sourceseq").Value

6605:       If ugGLGrid.Selected.Rows(0).Cells("userdesc").Value Is System.DBNull.Value Then
6610:           strExistingAnswer = ""
            Else
6620:           strExistingAnswer = ugGLGrid.Selected.Rows(0).Cells("userdesc").Value
            End If

6630:       strNewAnswer = InputBox("Enter the new value for the Follow Up Field", "Edit Follow Up field", strExistingAnswer)

6635:       If Len(strNewAnswer) > 255 Then
6640:           MessageBox.Show("Please limit the Follow Up field to 255 characters or less", "Field too large")
6645:           Exit Sub
            End If

6655:       If Len(strNewAnswer) = 0 Then
6660:           If Len(strExistingAnswer) = 0 Then
6665:               Exit Sub
                Else
6675:               usercontinued = New DialogResult
6680:               usercontinued = MessageBox.Show("Yes - To keep the original entry:" & vbCrLf & strExistingAnswer & vbCrLf & vbCrLf & "No - To clear the entry", "Keep or clear the entry", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

6685:               If usercontinued = DialogResult.Yes Then
6690:                   Exit Sub
                    Else

                    End If

                End If


            End If

6710:       Select Case intDatabase

                ' Same platform check and parameter handling as the bank editor; the 255-character
                ' limit and the keep-or-clear choice are settled before this write.
                Case 2
6715:               cmdGLManMatching.Connection = cnnhome
6720:               cmdGLManMatching.CommandType = CommandType.Text
6725:               cmdGLManMatching.CommandText = "Update tblmasterboth set userdesc = @userdesc where sourceseq = @sourceseq "
                    cmdGLManMatching.Parameters.Clear()
                    cmdGLManMatching.Parameters.AddWithValue("@userdesc", strNewAnswer)
                    cmdGLManMatching.Parameters.AddWithValue("@sourceseq", CStr(sourcevar))
6730:               cmdGLManMatching.ExecuteNonQuery()
                    cmdGLManMatching.Parameters.Clear()

6735:               ugGLGrid.Selected.Rows(0).Cells("userdesc").Value = strNewAnswer
            End Select

        Catch ex As Exception
6745:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET." & THIS_PROC & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)


        End Try

    End Sub

    ''' <summary>
    ''' Refills the bank grid and then the G/L grid with bolSiteClicked raised only while the two
    ''' fills run and lowered afterwards. An intDatabase of 1 is refused before anything changes.
    ''' </summary>
    Private Sub cmdFilterSites_Click(sender As System.Object, e As System.EventArgs) Handles cmdFilterSites.Click
        Const THIS_PROC As String = "cmdFilterSites_Click"
        Try


6760:       If intDatabase = 1 Then
6765:           MessageBox.Show("This feature requires SQL Express or Server")
6770:           Exit Sub
            Else

            End If


6780:       bolSiteClicked = True
6785:       FillBankGrid()
6790:       FillGLGrid()
6795:       bolSiteClicked = False

        Catch ex As Exception
6805:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET." & THIS_PROC & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)


        End Try

    End Sub

    ''' <summary>
    ''' Blanks cmbSite and then refills both grids; unlike cmdFilterSites_Click it does not raise
    ''' bolSiteClicked, and intDatabase 1 is refused the same way.
    ''' </summary>
    Private Sub cmdFilterSitesClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdFilterSitesClear.Click
        Const THIS_PROC As String = "cmdFilterSitesClear_Click"
        Try


6820:       If intDatabase = 1 Then
6825:           MessageBox.Show("This feature requires SQL Express or Server")
6830:           Exit Sub
            Else

            End If


6840:       cmbSite.Text = ""


6845:       FillBankGrid()
6850:       FillGLGrid()

        Catch ex As Exception
6860:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET." & THIS_PROC & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)


        End Try

    End Sub
End Class
