' Lets a user queue grid rows to be sent again, refresh the transaction list, and copy a
' QuickBooks Online transaction list report into the local records table. The override handler
' clears flags on the selected grid rows and commits the grid edits into dsQPRecords. It then
' saves through the data adapter that intDatabase selects and refreshes the totals. The checkbox
' handler sets its flags before repopulating, so the repopulation runs with them already set. The
' report handler reads the company ID and encrypted OAuth tokens from tblPersistent3, runs the
' CData report procedure, and adds each report row to the local records dataset.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports nsoftware
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows flagged NotOnFile_Invalid are left unchanged. Every other selected row has DoNotImport
    ''' and PriorInvalid cleared so the next send picks it up. Nothing changes if no row is selected
    ''' or the user cancels the confirmation.
    ''' </summary>
    Private Sub btnSendoverride_Click(sender As System.Object, e As System.EventArgs) Handles btnSendoverride.Click

3382:
        ' Errors outside the save step are reported with the procedure name, error number and
        ' Err.Erl, which gives the last numbered label reached, such as 3418.
        Try
3384:
3386:       Dim blnNotOnFile As Boolean = False

3388:       If ugQBOEMain.Selected.Rows.Count < 1 Then
3390:           MessageBox.Show("Please select row(s)")
3392:           Exit Sub
3394:       End If

3396:
3398:       Dim OvrideConfirmation As DialogResult = MessageBox.Show("This enables you to send a record which was already sent (or marked to be excluded)." & vbCrLf & vbCrLf & "The record(s) selected will be included when you click 'Send transactions'." & vbCrLf & vbCrLf & "You have selected " & ugQBOEMain.Selected.Rows.Count & " record(s).", "Confirm", MessageBoxButtons.OKCancel)
3400:       If OvrideConfirmation = Windows.Forms.DialogResult.Cancel Then
3402:           Exit Sub
3404:       End If

3406:       Cursor.Current = Cursors.WaitCursor

3408:
3410:       For Each ugrMain In ugQBOEMain.Selected.Rows

3412:           If ugrMain.Cells("NotOnFile_Invalid").Value = True Then
3414:               blnNotOnFile = True
3416:
                Else
3418:               ugrMain.Cells("DoNotImport").Value = False
3420:               ugrMain.Cells("PriorInvalid").Value = False
3422:           End If

3424:       Next

3426:       ugQBOEMain.UpdateData()
3428:
            ' ugQBOEMain.UpdateData has already pushed the cell edits into dsQPRecords, which the
            ' adapter writes here. If the save throws, bolApologizeForRefreshing is set and the
            ' view is reloaded through cmdViewTransactions_Click. The handler then exits before
            ' clearing the selection or updating totals.
            Try
3430:           Select Case intDatabase
                    ' An intDatabase of 1 saves through daRecordsbrd and 2 saves through
                    ' daRecords. Any other value writes nothing, yet the handler still goes on to
                    ' the closing message.
                    Case 1
3432:                   daRecordsbrd.Update(dsQPRecords)
3434:
                    Case 2
3436:                   daRecords.Update(dsQPRecords)
3438:           End Select
            Catch ex As Exception
3440:           bolApologizeForRefreshing = True
3442:           cmdViewTransactions_Click(Nothing, EventArgs.Empty)
3444:           Exit Sub
            End Try

3448:       ugQBOEMain.Selected.Rows.Clear()

3450:       bolDisplayField_DoNotImport = True

3452:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False

3454:       UpdateTotals_Desktop()

3456:       Cursor.Current = Cursors.Default
3458:
3460:       If intBR1_BPP2_ACH3 = 3 And blnNotOnFile = True Then
3462:           MessageBox.Show("Records which are missing banking information cannot be sent." & vbCrLf & vbCrLf & "The other records, if any, will be sent.")
3464:
            Else
3466:           MessageBox.Show("Done")
3468:       End If
3470:
        Catch ex As Exception
3472:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnSendoverride_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
3474:
        End Try
    End Sub

    ''' <summary>
    ''' The flags are set and the DoNotImport column is shown before cmdPopulateTransactions runs,
    ''' so the repopulation sees them.
    ''' </summary>
    Private Sub chkHideProcessedTransactions_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chkHideProcessedTransactions.MouseUp

3476:
        Try
3478:       bolSkipMarkingProcess = True

3480:       bolDisplayField_DoNotImport = True

3482:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False
3484:       cmdPopulateTransactions()
3486:
        Catch ex As Exception
3488:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.chkHideProcessedTransactions_MouseUp" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
3490:
        End Try
    End Sub

    Private Sub cmdCdataSampleMon_Click(sender As System.Object, e As System.EventArgs) Handles cmdCdataSampleMon.Click
        ' Closing first lets the same recordset be reopened so it reads the current setup values.
        If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsttblPersistent3.Close()
        End If

        rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        ' The DBNull test comes before the Len test. A value such as "abc" is only three
        ' characters long, so it also stops the fetch and sets bolStopTransactionProcess.
        If rsttblPersistent3.Fields("fldPers3Text42").Value Is DBNull.Value Then
            bolStopTransactionProcess = True
            MessageBox.Show("Please complete setup first.")

            Exit Sub
        ElseIf Len(rsttblPersistent3.Fields("fldPers3Text42").Value) < 4 Then
            bolStopTransactionProcess = True

            MessageBox.Show("Please complete setup first.")

            Exit Sub
        End If

        Dim QBOEConnStringBuilder As QuickBooksOnlineConnectionStringBuilder = New QuickBooksOnlineConnectionStringBuilder

        ' With Offline set to False the provider works against the live service. Location and
        ' CacheLocation point at a fixed public folder.
        QBOEConnStringBuilder.Offline = False
        QBOEConnStringBuilder.Location = "C:\Users\Public\Ledgerwise Apps\"
        QBOEConnStringBuilder.CacheLocation = "C:\Users\Public\Ledgerwise Apps\"

        Dim qboeDecrypt As CryptKeeper = New CryptKeeper
        ' Appending an empty string turns a null field into an empty string before CryptKeeper
        ' decrypts it.
        strEncryption3Text44 = rsttblPersistent3.Fields("fldPers3Text44").Value & ""
        strEncryption3Text45 = rsttblPersistent3.Fields("fldPers3Text45").Value & ""
        QBOEConnStringBuilder.OAuthAccessToken = qboeDecrypt.Decrypt(strEncryption3Text44)
        QBOEConnStringBuilder.OAuthAccessTokenSecret = qboeDecrypt.Decrypt(strEncryption3Text45)
        QBOEConnStringBuilder.OAuthClientId = OAuthClientId
        QBOEConnStringBuilder.OAuthClientSecret = OAuthClientSecret
        QBOEConnStringBuilder.OAuthVersion = "1.0"
        ' The company ID comes from the field checked at the top, so it is known to be at least
        ' four characters.
        QBOEConnStringBuilder.CompanyId = rsttblPersistent3.Fields("fldPers3Text42").Value

        strBankAccountID = rsttblPersistent3.Fields("fldPers3Text47").Value


        Dim dtStart As Date
        Dim dtEnd As Date


        dtStart = dtQBOEStart.Value
        dtEnd = dtQBOEEnd.Value

        Dim strAccount As String

        ' The report is filtered by this fixed account name, not by a value read from setup.
        strAccount = "Checking - Main"

        Using QBOEConn As New QuickBooksOnlineConnection(QBOEConnStringBuilder.ToString)
            ' The stored procedure builds TransactionListReport on this connection. The SELECT
            ' below then reads that report, so the two must run in this order on the same
            ' connection.
            Dim cmd As New QuickBooksOnlineCommand("CreateTransactionListReport", QBOEConn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New QuickBooksOnlineParameter("@ReportName", "TransactionListReport"))
            cmd.Parameters.Add(New QuickBooksOnlineParameter("@StartDate", dtStart))
            cmd.Parameters.Add(New QuickBooksOnlineParameter("@EndDate", dtEnd))
            cmd.Parameters.Add(New QuickBooksOnlineParameter("@Account", strAccount))
            cmd.ExecuteNonQuery()

            Dim cmdSelect As New QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", QBOEConn)
            Dim rdr As QuickBooksOnlineDataReader = cmdSelect.ExecuteReader()
            'Populate a DataTable using the reader using the following line of code:
            Dim dt As New DataTable()
            ' Load reads every reader row into the DataTable so the loop can work from memory.
            dt.Load(rdr)

            Dim row As DataRow
            Dim newrow As DataRow

            ' Only EntityRef_Name is copied, into text10, and the other columns of the new row
            ' keep their defaults. Each row is added and saved on its own. For example, if a
            ' 10-row report fails while saving row 4, rows 1 to 3 are already saved.
            For Each row In dt.Rows

                ' An intDatabase of 1 targets dsrecordsbrd, and any other value targets
                ' Module1.dsRecords. The override handler differs here: it saves nothing for
                ' values other than 1 or 2.
                If intDatabase = 1 Then
                    newrow = dsrecordsbrd.Tables(0).NewRow
                Else
                    newrow = Module1.dsRecords.Tables(0).NewRow
                End If

                newrow("text10") = row("EntityRef_Name")

                If intDatabase = 1 Then
                    dsrecordsbrd.Tables(0).Rows.Add(newrow)
                    daRecordsbrd.Update(dsrecordsbrd)

                Else
                    Module1.dsRecords.Tables(0).Rows.Add(newrow)
                    daRecords.Update(dsrecords)

                End If
            Next

            ' Done is shown even when the report returned no rows.
            MessageBox.Show("Done")

        End Using


    End Sub
End Class 'frmQuickBooksOnline
