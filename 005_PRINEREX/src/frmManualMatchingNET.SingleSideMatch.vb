' Matches selected rows within one grid at a time, bank or GL, and refreshes the grids of the
' manual matching form. Each match handler checks that the selection nets to zero and, when UAC
' security is on, checks a role row in tblDisableFeature. It then takes the highest Period among
' the selected rows and draws one audit number from tblAuditCounter. It stamps the rows as
' matched, writes them back either through a data adapter (BRD) or through per-row UPDATEs in one
' SQL transaction (RA), hides them and zeroes the running totals. Form-level fields such as
' dblLastAudit, dbMaxPeriodBank/GL, ugRowBank/GL and intManMatchCounter carry values from step to
' step.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Matches the bank-grid selection against itself: the selected amounts must sum to zero, so no
    ''' GL rows are involved. Every selected row receives the same audit number and the same
    ''' PeriodMatch, which is the highest Period in the selection; for example, periods 3, 7 and 5
    ''' give PeriodMatch 7 on all three rows.
    ''' </summary>
    Private Sub cmdMatchBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMatchBank.Click
        ' Holds the sourceseq key of each selected row, index for index with
        ' ugBankGrid.Selected.Rows, so the RA path can update tblmasterboth without reading the
        ' grid again.
        Dim intSourceSeqArray() As Integer
        ' Declared outside the inner Try so that its Catch can roll back the same transaction the
        ' update loop ran in.
        Dim cnnTransaction As SqlClient.SqlTransaction
        ' Any exception not caught by the inner update handlers ends here in one message box
        ' naming this procedure, and no later step runs. This includes a failed audit-counter step
        ' or a role with no permission row.
        Try
4010:       If PVCurrencyBank.Value <> 0 Then
4015:           MessageBox.Show("Bank Amounts must net to zero before matching")
4020:           Exit Sub
            End If
4030:       If bolUsingUACSecurity Then
4035:           cmdCheckPermissions.Connection = cnnhome
4040:           cmdCheckPermissions.CommandType = CommandType.Text
4045:           cmdCheckPermissions.CommandText = "SELECT * From tblDisableFeature WHERE tblDisableFeature.fldGroupName=@GroupName"
                ' cmdCheckPermissions is reused on every click, so its parameters are cleared
                ' first; otherwise a second @GroupName would be added.
                cmdCheckPermissions.Parameters.Clear()
                ' Concatenating with an empty string turns a Nothing role name into a String, so
                ' the parameter always carries a value.
                cmdCheckPermissions.Parameters.AddWithValue("@GroupName", strVB6RoleName & "")
4050:           daCheckPermissions.SelectCommand = cmdCheckPermissions
                ' Fill appends to whatever the table already holds, so clearing it first makes
                ' Rows(0) the row just read for this role. If the role has no row, Rows(0) throws
                ' and the outer Catch reports it.
                dsCheckPermissions.Clear()
4055:           daCheckPermissions.Fill(dsCheckPermissions)
4060:           If dsCheckPermissions.Tables(0).Rows(0).Item("DisableFeature11") = True Then
4065:               GoTo PassPermissions
                Else
4070:               MessageBox.Show("You do not have sufficient permissions to complete this task.  Please contact your administrator.")
4075:               Exit Sub
                End If
            End If
' Reached either when UAC security is off or when the flag check passes. The running maximum below
' starts at 0, so if no selected Period exceeds 0, PeriodMatch is written as 0.
PassPermissions:
4090:       dbLatestPeriodBank = 0
4095:       dbMaxPeriodBank = 0
4100:       For intManMatchCounter = 0 To ugBankGrid.Selected.Rows.Count - 1
4105:           ugRowBank = ugBankGrid.Selected.Rows(intManMatchCounter)
4110:           If ugRowBank.Cells.Item("Period").Value > dbLatestPeriodBank Then
4115:               dbLatestPeriodBank = ugRowBank.Cells.Item("Period").Value
                End If
            Next
4130:       dbMaxPeriodBank = dbLatestPeriodBank
4135:       Select Case intDatabase
                ' Both branches leave dblLastAudit holding the counter value from before the
                ' increment: with Audit at 57, this match uses 57 and the table is left at 58.
                Case eDatabases.BRD
                    ' Reads the counter and then writes it back plus one, as two separate commands
                    ' on cnnhomebrd.
                    With cmdtblAuditCounterBRD
4140:                   .Connection = cnnhomebrd
4145:                   .CommandType = CommandType.Text
4150:                   .CommandText = "SELECT Audit from tblAuditCounter"
                        ' Clears parameters left from the previous click so the UPDATE below has
                        ' exactly one parameter for its placeholder.
                        .Parameters.Clear()
4155:                   dblLastAudit = .ExecuteScalar
4160:                   .CommandText = "Update tblAuditCounter set Audit = ?"
                        ' The placeholder is positional, so the parameter's name does not matter;
                        ' the new counter value is sent as text.
                        .Parameters.AddWithValue("?", CStr(dblLastAudit + 1))
4165:                   .ExecuteNonQuery()
                    End With

                ' ExecuteScalar returns the first value of the first result set, which here is the
                ' SELECT inside the batch, since the UPDATE returns no rows.
                Case eDatabases.RA
                    With cmdtblAuditCounter
4175:                   .Connection = cnnhome
4180:                   .CommandType = CommandType.Text
4185:                   .CommandText = "BEGIN TRANSACTION; UPDATE tblAuditCounter SET Audit = Audit + 1; SELECT Audit - 1 FROM tblAuditCounter; COMMIT TRANSACTION"
                        ' Same reset as on the BRD path; the batch, which advances the counter and
                        ' reads the value before it in one transaction, takes no parameter.
                        .Parameters.Clear()
4190:                   dblLastAudit = .ExecuteScalar
                    End With
            End Select


            'get sourceseq into array
4210:       ReDim intSourceSeqArray(ugBankGrid.Selected.Rows.Count - 1)

4215:       For intManMatchCounter = 0 To ugBankGrid.Selected.Rows.Count - 1
4220:           ugRowBank = ugBankGrid.Selected.Rows(intManMatchCounter)
4225:           ugRowBank.Cells("Audit").Value = dblLastAudit
4230:           ugRowBank.Cells("MatchStatus").Value = "M"
4235:           ugRowBank.Cells("fldStatus").Value = "Matched"
4240:           ugRowBank.Cells("PeriodMatch").Value = dbMaxPeriodBank
4245:           intSourceSeqArray(intManMatchCounter) = CInt(ugRowBank.Cells("sourceseq").Value)
4250:           ugBankGrid.UpdateData()
            Next

4260:       Select Case intDatabase
                ' The BRD write relies on UpdateData having pushed the edited cell values into
                ' dsBankManMatching; the adapter then writes the changed rows of that dataset.
                Case eDatabases.BRD
                    ' A failed update shows a message and refills both grids, then execution
                    ' carries on to the hiding and reset steps below.
                    Try
4270:                   daBankManMatchingBRD.Update(dsBankManMatching)
                    Catch exUpdateSed As Exception
4280:                   MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
4285:                   Me.Cursor = Cursors.WaitCursor
4290:                   FillBankGrid()
4295:                   FillGLGrid()
4300:                   Me.Cursor = Cursors.Default
                    End Try

                ' RA writes each selected row with its own UPDATE keyed on sourceseq, all inside
                ' one transaction on cnnhome, so either every row is marked or none is.
                Case eDatabases.RA
4320:               Dim cmdCommand As New SqlClient.SqlCommand
4325:               cmdCommand.Connection = cnnhome
                    Dim intSQLCtr As Integer
4330:               cnnTransaction = cnnhome.BeginTransaction()

                    ' If any UPDATE throws, the Catch rolls back the rows already written in this
                    ' loop and refills both grids from the database.
                    Try
4340:                   cmdCommand.Transaction = cnnTransaction
4345:                   cmdCommand.CommandType = CommandType.Text
4350:                   For intSQLCtr = 0 To intSourceSeqArray.Length - 1
4355:                       cmdCommand.CommandText = "Update tblmasterboth set " & _
                                "Audit = @Audit, " & _
                                "MatchStatus = 'M', " & _
                                "fldStatus = 'Matched', " & _
                                "PeriodMatch = @PeriodMatch " & _
                                "WHERE sourceseq = @SourceSeq"
                            ' The same command object serves every row, so its parameters are
                            ' reset on each pass before the three values are added again.
                            cmdCommand.Parameters.Clear()
                            ' Values are passed as strings and converted by SQL Server to the
                            ' column types; MatchStatus and fldStatus are fixed literals in the
                            ' statement text.
                            cmdCommand.Parameters.AddWithValue("@Audit", CStr(dblLastAudit))
                            cmdCommand.Parameters.AddWithValue("@PeriodMatch", CStr(dbMaxPeriodBank))
                            cmdCommand.Parameters.AddWithValue("@SourceSeq", CStr(intSourceSeqArray(intSQLCtr)))
4360:                       cmdCommand.ExecuteNonQuery()
                        Next
4370:                   cnnTransaction.Commit()
                    Catch exUpdateSed As Exception
4380:                   cnnTransaction.Rollback()
4385:                   MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
4390:                   Me.Cursor = Cursors.WaitCursor
4395:                   FillBankGrid()
4400:                   FillGLGrid()
4405:                   Me.Cursor = Cursors.Default
                    End Try
            End Select

            'clearing the selected rows
4420:       For intManMatchCounter = ugBankGrid.Selected.Rows.Count - 1 To 0 Step -1
4425:           ugRowBank = ugBankGrid.Selected.Rows(intManMatchCounter)
4430:           ugRowBank.Hidden = True
            Next

4440:       PVCurrencyBank.Value = CDec(0)
4445:       PVCurrencyGL.Value = CDec(0)
4450:       PVCurrencyDiff.Value = CDec(0)
4455:       txtSelectedCountBank.Text = CStr(0)
4460:       txtSelectedCountGL.Text = CStr(0)
4465:       ugBankGrid.Selected.Rows.Clear()
4470:       cmdMatchBank.Enabled = False
        Catch eError As Exception
4480:       MsgBox(strGlobalErrorString & ControlChars.CrLf & "Procedure: " & _
                "PRINEREX.frmManualMatchingNET.cmdMatchBank_Click " & ControlChars.CrLf & _
                Err.Description & ControlChars.CrLf & _
                "Error Number: " & Err.Number & ControlChars.CrLf & _
                "Line #: " & Err.Erl & ControlChars.CrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors cmdMatchBank_Click for the GL grid: the selected GL amounts must net to zero, and
    ''' the rows are stamped, saved through daGLManMatchingBRD or through per-row UPDATEs on
    ''' tblmasterboth, then hidden. It clears only the GL selection, yet it zeroes the bank and GL
    ''' totals and counts alike.
    ''' </summary>
    Private Sub cmdMatchGL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMatchGL.Click

        ' Filled with the sourceseq of each selected GL row; Option Strict Off lets the cell value
        ' be assigned here without the explicit CInt the bank handler uses.
        Dim intSourceSeqArray() As Integer
        Dim cnnTransaction As SqlClient.SqlTransaction
        ' As in the bank handler, an empty permission result or a failed counter step ends in this
        ' handler's error message box.
        Try
4495:       If PVCurrencyGL.Value <> 0 Then
4500:           MessageBox.Show("GL Amounts must net to zero before matching.")
4505:           Exit Sub
            End If
4515:       If bolUsingUACSecurity Then
4520:           cmdCheckPermissions.Connection = cnnhome
4525:           cmdCheckPermissions.CommandType = CommandType.Text
4530:           cmdCheckPermissions.CommandText = "SELECT * From tblDisableFeature WHERE tblDisableFeature.fldGroupName=@GroupName"
                cmdCheckPermissions.Parameters.Clear()
                cmdCheckPermissions.Parameters.AddWithValue("@GroupName", strVB6RoleName & "")
4535:           daCheckPermissions.SelectCommand = cmdCheckPermissions
                dsCheckPermissions.Clear()
4540:           daCheckPermissions.Fill(dsCheckPermissions)
4545:           If dsCheckPermissions.Tables(0).Rows(0).Item("DisableFeature11") = True Then
4550:               GoTo PassPermissions
                Else
4555:               MessageBox.Show("You do not have sufficient permissions to complete this task.  Please contact your administrator.")
4560:               Exit Sub
                End If
            End If
' Walks the GL selection for its highest Period; for example, periods 2 and 9 give 9. With no
' selected rows the value stays 0.
PassPermissions:
4575:       dbLatestPeriodGL = 0
4580:       dbMaxPeriodGL = 0
4585:       For intManMatchCounter = 0 To ugGLGrid.Selected.Rows.Count - 1
4590:           ugRowGL = ugGLGrid.Selected.Rows(intManMatchCounter)
4595:           If ugRowGL.Cells.Item("Period").Value > dbLatestPeriodGL Then
4600:               dbLatestPeriodGL = ugRowGL.Cells.Item("Period").Value
                End If
            Next
4615:       dbMaxPeriodGL = dbLatestPeriodGL

4620:       Select Case intDatabase
                ' Takes the next counter value in the same way as the bank handler, so bank and GL
                ' matches draw their audit numbers from one shared sequence.
                Case eDatabases.BRD
                    With cmdtblAuditCounterBRD
4625:                   .Connection = cnnhomebrd
4630:                   .CommandType = CommandType.Text
4635:                   .CommandText = "SELECT Audit from tblAuditCounter"
                        .Parameters.Clear()
4640:                   dblLastAudit = .ExecuteScalar
4645:                   .CommandText = "Update tblAuditCounter set Audit = ?"
                        .Parameters.AddWithValue("?", CStr(dblLastAudit + 1))
4650:                   .ExecuteNonQuery()
                    End With

                ' Both RA match paths write to tblmasterboth keyed on sourceseq; only the grid,
                ' the period maximum and the adapter used on BRD differ.
                Case eDatabases.RA
                    With cmdtblAuditCounter
4660:                   .Connection = cnnhome
4665:                   .CommandType = CommandType.Text
4670:                   .CommandText = "BEGIN TRANSACTION; UPDATE tblAuditCounter SET Audit = Audit + 1; SELECT Audit - 1 FROM tblAuditCounter; COMMIT TRANSACTION"
                        .Parameters.Clear()
4675:                   dblLastAudit = .ExecuteScalar
                    End With

            End Select
            'get sourceseq into array
4695:       ReDim intSourceSeqArray(ugGLGrid.Selected.Rows.Count - 1)

4700:       For intManMatchCounter = 0 To ugGLGrid.Selected.Rows.Count - 1
4705:           ugRowGL = ugGLGrid.Selected.Rows(intManMatchCounter)
4710:           ugRowGL.Cells("Audit").Value = dblLastAudit
4715:           ugRowGL.Cells("MatchStatus").Value = "M"
4720:           ugRowGL.Cells("fldStatus").Value = "Matched"
4725:           ugRowGL.Cells("PeriodMatch").Value = dbMaxPeriodGL
4730:           intSourceSeqArray(intManMatchCounter) = ugRowGL.Cells("sourceseq").Value
4735:           ugGLGrid.UpdateData()
            Next

4745:       Select Case intDatabase
                ' GL rows are saved through their own adapter and dataset, dsGLManMatching, rather
                ' than the bank ones.
                Case eDatabases.BRD
                    ' On failure, both grids are refilled, not only the GL grid.
                    Try
4755:                   daGLManMatchingBRD.Update(dsGLManMatching)
                    Catch exUpdateSed As Exception
4765:                   MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
4770:                   Me.Cursor = Cursors.WaitCursor
4775:                   FillBankGrid()
4780:                   FillGLGrid()
4785:                   Me.Cursor = Cursors.Default
                    End Try

                ' With an empty selection, the ReDim above yields a zero-length array, so no
                ' UPDATE runs, but the transaction still begins and commits.
                Case eDatabases.RA
4800:               Dim cmdCommand As New SqlClient.SqlCommand
                    Dim intSQLCtr As Integer
4810:               cmdCommand.Connection = cnnhome
4815:               cnnTransaction = cnnhome.BeginTransaction()

                    ' cmdCommand is created anew on each click, so assigning the transaction below
                    ' ties it only to this click's transaction.
                    Try
4825:                   cmdCommand.Transaction = cnnTransaction
4830:                   cmdCommand.CommandType = CommandType.Text
4835:                   For intSQLCtr = 0 To intSourceSeqArray.Length - 1
4840:                       cmdCommand.CommandText = "Update tblmasterboth set " & _
                                "Audit = @Audit, " & _
                                "MatchStatus = 'M', " & _
                                "fldStatus = 'Matched', " & _
                                "PeriodMatch = @PeriodMatch " & _
                                "WHERE sourceseq = @SourceSeq"
                            cmdCommand.Parameters.Clear()
                            cmdCommand.Parameters.AddWithValue("@Audit", CStr(dblLastAudit))
                            ' PeriodMatch here comes from dbMaxPeriodGL, the GL selection's
                            ' maximum, not the bank one.
                            cmdCommand.Parameters.AddWithValue("@PeriodMatch", CStr(dbMaxPeriodGL))
                            cmdCommand.Parameters.AddWithValue("@SourceSeq", CStr(intSourceSeqArray(intSQLCtr)))
4845:                       cmdCommand.ExecuteNonQuery()
                        Next
4855:                   cnnTransaction.Commit()
                    Catch exUpdateSed As Exception
4865:                   cnnTransaction.Rollback()
4870:                   MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
4875:                   Me.Cursor = Cursors.WaitCursor
4880:                   FillBankGrid()
4885:                   FillGLGrid()
4890:                   Me.Cursor = Cursors.Default
                    End Try
            End Select


            'clearing the selected rows from the grid
4905:       For intManMatchCounter = ugGLGrid.Selected.Rows.Count - 1 To 0 Step -1
4910:           ugRowGL = ugGLGrid.Selected.Rows(intManMatchCounter)

4915:           ugRowGL.Hidden = True
            Next
4925:       PVCurrencyBank.Value = CDec(0)
4930:       PVCurrencyGL.Value = CDec(0)
4935:       PVCurrencyDiff.Value = CDec(0)
4940:       txtSelectedCountBank.Text = CStr(0)
4945:       txtSelectedCountGL.Text = CStr(0)
4950:       cmdMatchGL.Enabled = False
4955:       ugGLGrid.Selected.Rows.Clear()
        Catch eError As Exception
4965:       MsgBox(strGlobalErrorString & ControlChars.CrLf & "Procedure: " & _
                "PRINEREX.frmManualMatchingNET.cmdMatchGL_Click " & ControlChars.CrLf & _
                Err.Description & ControlChars.CrLf & _
                "Error Number: " & Err.Number & ControlChars.CrLf & _
                "Line #: " & Err.Erl & ControlChars.CrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


    ''' <summary>
    ''' Reloads three display flags from tblPersistent, refills both grids, shows the form filling
    ''' its container and rebuilds the site list. The flags are read before the fills and before the
    ''' site branch, which depends on bolSitesOn_Off. When tblCreditCardLookup has no rows the loop
    ''' adds nothing, yet the combo box and filter buttons are still shown with the prompt text.
    ''' </summary>
    Public Sub RefreshGrids()
        ' If tblPersistent is empty, the recordset opens at EOF, so reading its fields raises an
        ' error that lands in the Catch before any grid is filled.
        Try
4980:       Dim rsADO As New ADODB.Recordset
4985:       If rsADO.State <> ADODB.ObjectStateEnum.adStateClosed Then
4990:           rsADO.Close()
            End If
5000:       rsADO.Open("SELECT ForensicGL, fldOnSite, fldSiteAN_orNUM FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
5005:       If rsADO.State <> ADODB.ObjectStateEnum.adStateClosed Then
5010:           bolTypesOn_Off = rsADO.Fields("ForensicGL").Value
5015:           bolSitesOn_Off = rsADO.Fields("fldOnSite").Value
5020:           bolSiteAN_orNUM = rsADO.Fields("fldSiteAN_orNUM").Value
            End If
5030:       If rsADO.State <> ADODB.ObjectStateEnum.adStateClosed Then
5035:           rsADO.Close()
            End If
5045:       FillBankGrid()
5050:       FillGLGrid()

5055:       Me.Show()
5060:       Me.Focus()
5065:       Me.Dock = DockStyle.Fill

5070:       cmbSite.Items.Clear()
5075:       If bolSitesOn_Off = True Then
5080:           rsADO = New ADODB.Recordset
5085:           If rsADO.State <> ADODB.ObjectStateEnum.adStateClosed Then
5090:               rsADO.Close()
                End If
5100:           rsADO.Open("SELECT DISTINCT fldSite FROM tblCreditCardLookup ORDER BY fldSite", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
5105:           If rsADO.BOF And rsADO.EOF Then
                Else
5115:               rsADO.MoveFirst()
                End If
5125:           Do While rsADO.EOF = False
5130:               cmbSite.Items.Add(rsADO.Fields("fldSite").Value)
5135:               rsADO.MoveNext()
                Loop
5145:           rsADO.Close()
5150:           cmbSite.Text = "Select a site ..."
5155:           cmbSite.Visible = True
5160:           cmdFilterSites.Visible = True
5165:           cmdFilterSitesClear.Visible = True
            Else
5175:           cmbSite.Visible = False
5180:           cmdFilterSites.Visible = False
5185:           cmdFilterSitesClear.Visible = False
            End If
        Catch eError As Exception
5200:       MsgBox(strGlobalErrorString & ControlChars.CrLf & "Procedure: " & _
                "PRINEREX.frmManualMatchingNET.RefreshGrids " & ControlChars.CrLf & _
                Err.Description & ControlChars.CrLf & _
                "Error Number: " & Err.Number & ControlChars.CrLf & _
                "Line #: " & Err.Erl & ControlChars.CrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Refills only the bank grid, clears its running total and count, then recomputes the
    ''' difference as bank minus GL; for example, with GL at 125.50 the difference becomes -125.50.
    ''' EnableButtons then runs against the new totals.
    ''' </summary>
    Private Sub btnRefreshBankGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshBankGrid.Click
        Try
5215:       FillBankGrid()
5220:       PVCurrencyBank.Value = CDec(0)
5225:       txtSelectedCountBank.Text = CStr(0)
5230:       PVCurrencyDiff.Value = PVCurrencyBank.Value - PVCurrencyGL.Value
5235:       EnableButtons()
        Catch eError As Exception
5245:       MsgBox(strGlobalErrorString & ControlChars.CrLf & "Procedure: " & _
                "PRINEREX.frmManualMatchingNET.btnRefreshBankGrid_Click " & ControlChars.CrLf & _
                Err.Description & ControlChars.CrLf & _
                "Error Number: " & Err.Number & ControlChars.CrLf & _
                "Line #: " & Err.Erl & ControlChars.CrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the bank refresh for the GL side: with bank at 80.00 and GL reset to 0, the
    ''' difference becomes 80.00.
    ''' </summary>
    Private Sub btnRefreshGLGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshGLGrid.Click
        Try
5260:       FillGLGrid()
5265:       PVCurrencyGL.Value = CDec(0)
5270:       txtSelectedCountGL.Text = CStr(0)
5275:       PVCurrencyDiff.Value = PVCurrencyBank.Value - PVCurrencyGL.Value
5280:       EnableButtons()
        Catch eError As Exception
5290:       MsgBox(strGlobalErrorString & ControlChars.CrLf & "Procedure: " & _
                "PRINEREX.frmManualMatchingNET.btnRefreshGLGrid_Click " & ControlChars.CrLf & _
                Err.Description & ControlChars.CrLf & _
                "Error Number: " & Err.Number & ControlChars.CrLf & _
                "Line #: " & Err.Erl & ControlChars.CrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
