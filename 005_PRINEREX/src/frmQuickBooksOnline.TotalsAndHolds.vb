' Totals the loaded transaction records into debit and credit counts and sums, lets the user hold
' selected grid rows temporarily or permanently, exports the grid to an Excel file, and selects or
' clears every grid row. Both hold handlers follow the same path. They flag the selected rows'
' DoNotImport cell, commit the grid into dsQPRecords with UpdateData, write it back through the
' adapter chosen by intDatabase, and then call UpdateTotals_Desktop so the held rows drop out of
' the totals. The permanent hold also inserts a copy of each selected row into tblMasterboth
' through an ADODB recordset on cnnhomeADODB. The counters, sums and mode flag intBR1_BPP2_ACH3
' are form fields shared across these methods.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.ComponentModel
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    '#### used for Hold

    '01/18/2013
    Private Sub UpdateTotals_Desktop()
        On Error GoTo ProcError

        ' Reset every counter and sum before the loop, because they are form fields and would
        ' otherwise add onto the previous call's results.
        dbShowAddProfiles = 0
        intCountDebit = 0
        intCountCredit = 0
        intCountTotal = 0
        decSumDebit = 0.0
        decSumCredit = 0.0
        decSumTotal = 0.0
        bolDisplaylblMissingProfiles = False

        ' In mode 3, rows flagged DoNotImport or NotOnFile_Invalid are left out of the totals, and
        ' invalid rows are also counted in dbShowAddProfiles. Other modes exclude only DoNotImport
        ' rows.
        If intBR1_BPP2_ACH3 = 3 Then
            For Each row As DataRow In dsQPRecords.Tables("Table").Rows
                If row("DoNotImport") = True Or row("NotOnFile_Invalid") = True Then
                    If row("NotOnFile_Invalid") = True Then
                        dbShowAddProfiles = dbShowAddProfiles + 1
                        bolDisplaylblMissingProfiles = True
                    End If
                Else
                    ' Zero amounts count as debits. For example, amounts -25, 40 and 0 give a
                    ' credit sum of 25 with count 1, a debit sum of 40 with count 2, a total of 15
                    ' and a total count of 3.
                    If row("AmountUse") < 0 Then
                        ' Both sums hold magnitudes, so a credit of -25 adds 25. The total is then
                        ' computed as debits minus credits.
                        decSumCredit = Math.Abs(decSumCredit) + Math.Abs(row("AmountUse"))
                        intCountCredit = intCountCredit + 1
                    Else
                        decSumDebit = Math.Abs(decSumDebit) + Math.Abs(row("AmountUse"))
                        intCountDebit = intCountDebit + 1
                    End If
                End If
            Next
        Else
            For Each row As DataRow In dsQPRecords.Tables("Table").Rows
                If row("DoNotImport") = False Then
                    If row("AmountUse") < 0 Then
                        decSumCredit = Math.Abs(decSumCredit) + Math.Abs(row("AmountUse"))
                        intCountCredit = intCountCredit + 1
                    Else
                        decSumDebit = Math.Abs(decSumDebit) + Math.Abs(row("AmountUse"))
                        intCountDebit = intCountDebit + 1
                    End If
                End If
            Next
        End If

        '#### CALCULATE TOTAL COUNTS AND AMOUNTS OF DEBITS AND ADDITIONS

        decSumTotal = decSumDebit - decSumCredit
        intCountTotal = intCountDebit + intCountCredit
        GroupBoxTotals.Visible = True
        ' FormatCurrency uses two decimals, parentheses for negatives and digit grouping, so a
        ' total with debits of 10 and credits of 30 shows as a parenthesized 20.00.
        txtAmountDebit.Text = FormatCurrency(decSumDebit, 2, TriState.UseDefault, TriState.True, TriState.True)
        txtAmountCredit.Text = FormatCurrency(decSumCredit, 2, TriState.UseDefault, TriState.True, TriState.True)
        txtAmountTotal.Text = FormatCurrency(decSumTotal, 2, TriState.UseDefault, TriState.True, TriState.True)
        txtCountDebit.Text = intCountDebit
        txtCountCredit.Text = intCountCredit
        txtCountTotal.Text = intCountTotal

        ' The warning label appears only in mode 3 when the account name is "sample", compared
        ' case-insensitively through LCase.
        If intBR1_BPP2_ACH3 = 3 Then
            If LCase(straccountname) = "sample" Then
                lblDoNOTusethisaccount.Visible = True
            Else
                lblDoNOTusethisaccount.Visible = False
            End If
        Else
            lblDoNOTusethisaccount.Visible = False
        End If

        ' Hide the header label first. It is shown again only in mode 3, for a non-sample account,
        ' when bolDisplaylblMissingHeaderInfo is already set.
        lblMissingHeaderInfo.Visible = False

        If intBR1_BPP2_ACH3 = 3 Then
            If LCase(straccountname) = "sample" Then
                lblMissingHeaderInfo.Visible = False
            Else
                If bolDisplaylblMissingHeaderInfo = True Then
                    lblMissingHeaderInfo.Visible = True
                End If
            End If
        End If

        Exit Sub
ProcError:
        ' Reports the error with the procedure name and returns. Fields and text boxes set before
        ' the failure keep their new values.
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.UpdateTotals_Desktop" & vbCrLf & _
Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Exit Sub
    End Sub

    '01/18/2013
    Private Sub UpdateTotals_SQL()
        On Error GoTo ProcError

        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.UpdateTotals_SQL" & vbCrLf & _
Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Exit Sub
    End Sub

    Private Sub btnHoldTemp_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnHoldTemp.Click
        On Error GoTo ProcError

        '#### Make sure 1 or more rows are selected

        If ugQBOEMain.Selected.Rows.Count < 1 Then
            ' Holding needs at least one selected row. With none, nothing is changed.
            MessageBox.Show("Please select row(s)")
            Exit Sub
        End If

        '#### Display message and give user a chance to Cancel before proceeding with hold

        Dim response As System.Windows.Forms.DialogResult
        ' The message includes the selected row count. Cancel leaves the rows and the database
        ' untouched.
        response = MessageBox.Show("This enables you to temporarily exclude records from being transmitted." & vbCrLf & vbCrLf & "The next time you run this report - the records will be available." & vbCrLf & vbCrLf & "You have selected " & ugQBOEMain.Selected.Rows.Count & " record(s).", "Confirm", MessageBoxButtons.OKCancel)
        If response = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        '#### Mark each row as DoNotImport = True - for now, you actually have to update UltraGrid (ugQBOEMain) or your changes won't get pushed back to the dataadapter

        For Each i As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQBOEMain.Selected.Rows
            ' Selected.Rows holds only the rows the user selected, so rows outside the selection
            ' keep their DoNotImport value.
            i.Cells("DoNotImport").Value = True
        Next

        '#### Update UltraGrid
        ugQBOEMain.UpdateData()

        ' While the adapter writes back, a failure jumps to UpdateError instead of ProcError. The
        ' view is then reloaded rather than an error being shown.
        On Error GoTo UpdateError
        ' intDatabase chooses which adapter writes dsQPRecords. Any value other than 1 or 2 writes
        ' nothing, so the hold stays only in memory.
        Select Case intDatabase
            Case 1
                daRecordsbrd.Update(dsQPRecords)
            Case 2
                daRecords.Update(dsQPRecords)
        End Select
        ' Restore the normal handler so later steps report errors through ProcError.
        On Error GoTo ProcError

        '#### Unmark all rows in the grid - for aesthetic purposes

        ugQBOEMain.Selected.Rows.Clear()

        ' Show the DoNotImport column so the user can see which rows are now held.
        bolDisplayField_DoNotImport = True
        ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False

        ' Recompute the totals now that the held rows are flagged DoNotImport and are skipped.
        UpdateTotals_Desktop()

        Cursor.Current = Cursors.Default
        MessageBox.Show("Done")

        Exit Sub
UpdateError:
        ' Set bolApologizeForRefreshing, then call cmdViewTransactions_Click with no sender to
        ' rebuild the view after a failed write-back.
        bolApologizeForRefreshing = True
        cmdViewTransactions_Click(Nothing, EventArgs.Empty)
        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.btnHoldTemp_Click" & vbCrLf & _
ErrorToString() & vbCrLf & strGlobalErrorStringEnd)
        Exit Sub
    End Sub

    Private Sub btnHoldPerm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHoldPerm.Click
        On Error GoTo ProcError

        ' This recordset is used only to append hold rows to tblMasterboth. It is opened keyset
        ' and optimistic so AddNew and Update work.
        Dim rsHoldPerm As New ADODB.Recordset

        '#### Make sure 1 or more rows are selected
        If ugQBOEMain.Selected.Rows.Count < 1 Then
            MessageBox.Show("Please select row(s)")
            Exit Sub
        End If

        '#### Display message and give user a chance to Cancel before proceeding with hold

        Dim response As System.Windows.Forms.DialogResult
        response = MessageBox.Show("This enables you to permanently exclude records from being transmitted." & vbCrLf & vbCrLf & "The record(s) selected will not be available for transmission in the future." & vbCrLf & vbCrLf & "You have selected " & ugQBOEMain.Selected.Rows.Count & " record(s).", "Confirm", MessageBoxButtons.OKCancel)
        If response = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        '#### Make sure recordset (rsHoldPerm) is closed
        If rsHoldPerm.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsHoldPerm.Close()
        End If

        '#### Open the recordset with the SELECT statement and add a new row to the recordset for the row selected
        rsHoldPerm.Open("SELECT * FROM tblMasterboth WHERE sourceseq = 1", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' Each selected row is both flagged DoNotImport in the grid and copied as a new row into
        ' tblMasterboth.
        For Each r As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQBOEMain.Selected.Rows
            r.Cells("DoNotImport").Value = True

            With rsHoldPerm
                .AddNew()                                           'Add a new row to the recordset
                .Fields("Date").Value = r.Cells("DateUse").Value
                ' An empty check number leaves the field unset. A non-numeric value such as "ACH"
                ' fails TryParse and is also left unset, while "1042" is stored as 1042.
                If Len(r.Cells("CheckNumber").Value) < 1 Then
                Else
                    Dim lngCheckNumber As Double
                    '#### only populate CheckNumber field in tblMasterboth (if field contains ACH - tblMasterboth.CheckNumber should be 0 - Wire or ACH)
                    If Double.TryParse(r.Cells("CheckNumber").Value, lngCheckNumber) Then
                        .Fields("CheckNumber").Value = lngCheckNumber
                    Else
                    End If
                End If
                .Fields("Amount").Value = r.Cells("AmountUse").Value
                .Fields("Description").Value = "Do not transmit: " & r.Cells("Description").Value 'Fields("Description") = .Fields("Description") in the row selected in the grid
                .Fields("Text5").Value = r.Cells("Text5").Value
                .Fields("Text7").Value = r.Cells("Text7").Value
                .Fields("Text8").Value = r.Cells("Text8").Value
                .Fields("Text9").Value = r.Cells("Text9").Value
                ' The fixed values 99, "G", "G/L" and "Unmatched" are written to every held row
                ' along with the current lngperiod and dtMonth.
                .Fields("BankorGL").Value = "G"
                .Fields("ImportNo").Value = 99
                .Fields("Period").Value = lngperiod
                .Fields("ImportMaster").Value = 99
                .Fields("dtperiod").Value = dtMonth
                .Fields("fldOrigin").Value = "G/L"
                .Fields("fldStatus").Value = "Unmatched"
                ' Mode 1 adds nothing more, mode 2 sets PosPayLog and mode 3 sets ACH_Status to 2.
                Select Case intBR1_BPP2_ACH3
                    Case 1
                    Case 2
                        .Fields("PosPayLog").Value = True
                    Case 3
                        .Fields("ACH_Status").Value = 2
                End Select ' intBR1_BPP2_ACH3

                ' Each row is committed as soon as it is added, so rows saved before a later
                ' failure stay in tblMasterboth.
                .Update()
            End With
        Next
        rsHoldPerm.Close()

        '#### Update UltraGrid
        ugQBOEMain.UpdateData()

        ' Unlike the temporary hold, a failure in this write-back goes to ProcError. The
        ' tblMasterboth rows already inserted are not removed.
        Select Case intDatabase
            Case 1
                daRecordsbrd.Update(dsQPRecords)
            Case 2
                daRecords.Update(dsQPRecords)
        End Select

        '#### Unmark all rows in the grid - for aesthetic purposes

        ugQBOEMain.Selected.Rows.Clear()

        bolDisplayField_DoNotImport = True
        ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False

        UpdateTotals_Desktop()

        Cursor.Current = Cursors.Default
        MessageBox.Show("Done")

        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.btnHoldPerm_Click" & vbCrLf & _
ErrorToString() & vbCrLf & strGlobalErrorStringEnd)
        ' On error, cancel any pending AddNew (an EditMode other than 0) before closing, so the
        ' half-filled row is not saved.
        If rsHoldPerm.State <> 0 Then
            If rsHoldPerm.EditMode <> 0 Then rsHoldPerm.CancelUpdate()
            rsHoldPerm.Close()
        End If
        Exit Sub
    End Sub

    Private Sub cmdExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportExcel.Click
        On Error GoTo ProcError

        Dim strFilename As String
        Dim strTimeStamp As String

        ' The timestamp has the form yyyyMMdd_HHmmss and keeps each export's file name distinct.
        ' It is built from two separate reads of Date.Now.
        strTimeStamp = Format(Date.Now, "yyyyMMdd") & "_" & Format(Date.Now, "HHmmss")
        strFilename = strTimeStamp

        '20130913

        If boluseRemoteReportsDirectories = True Then
            ' The base directory is chosen by boluseRemoteReportsDirectories and joined directly
            ' to "Reports\", so it must end with a path separator.
            UltraGridExcelExporter1.Export(ugQBOEMain, strRemoteReportsDirectory & "Reports\" & "QuickBooks_Online_Listing_" & strFilename & ".xlsx")

            MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "Reports\" & "QuickBooks_Online_Listing_" & strFilename & ".xlsx")

            ' Process.Start opens the new workbook in whatever application is associated with
            ' .xlsx files.
            System.Diagnostics.Process.Start(strRemoteReportsDirectory & "Reports\" & "QuickBooks_Online_Listing_" & strFilename & ".xlsx")
        Else
            UltraGridExcelExporter1.Export(ugQBOEMain, strdefaultdir & "Reports\" & "QuickBooks_Online_Listing_" & strFilename & ".xlsx")

            MessageBox.Show("File exported to: " & strdefaultdir & "Reports\" & "QuickBooks_Online_Listing_" & strFilename & ".xlsx")

            System.Diagnostics.Process.Start(strdefaultdir & "Reports\" & "QuickBooks_Online_Listing_" & strFilename & ".xlsx")
        End If

        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdExportExcel_Click" & vbCrLf & _
Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Exit Sub
    End Sub

    Private Sub btnUnmarkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnmarkAll.Click
        On Error GoTo ProcError

        '#### Unmark all rows in the grid

        Me.ugQBOEMain.Selected.Rows.Clear()

        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.btnUnmarkAll_Click" & vbCrLf & _
Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Exit Sub
    End Sub

    Private Sub btnMarkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarkAll.Click
        On Error GoTo ProcError

        ' Selecting every row lets the hold buttons apply to the whole listing at once.
        Me.ugQBOEMain.Selected.Rows.AddRange(Me.ugQBOEMain.Rows.All)

        Exit Sub
ProcError:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.btnMarkAll_Click" & vbCrLf & _
Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd)
        Exit Sub
    End Sub


End Class
