' Handles the security form's permission checkboxes and the Edit and Delete buttons for the users
' listed in UltraGrid2. Each checkbox handler only raises the shared bolSecurityOptionChanged
' flag, which other code of the form reads. Edit and Delete both read the selected row's
' usernumber into lngUserSourceSeq. They then take the OLE DB path when intDatabase is 1 or the
' SqlClient path when it is 2, loading that user's ztblppsampledata rows into dsSecurityUsers and
' writing changes back through a command builder. Edit keeps bolUserfromNETSecurity and
' bolNetUserEdit True while the frmUser2 dialog is open, and clears them after the save or on any
' error.
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft
Imports Microsoft.SqlServer.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient
Imports System.Windows.Forms.SystemInformation
Imports Infragistics.Win.UltraWinEditors.UltraNumericEditor
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Data.OleDb
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any tick or untick sets the change flag; it is never reset here, so toggling a box twice
    ''' still leaves it True. Errors are shown with the shared prefix and suffix strings plus the
    ''' procedure name and Err details.
    ''' </summary>
    Private Sub chkGeneralOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGeneralOptions.CheckedChanged

7175:   Try
7180:       bolSecurityOptionChanged = True
7185:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7190:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkGeneralOptions_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7195:   End Try

    End Sub

    Private Sub chkTransmitOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTransmitOptions.CheckedChanged

7200:   Try
7205:       bolSecurityOptionChanged = True
7210:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7215:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkTransmitOptions_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7220:   End Try

    End Sub

    Private Sub chkMaintenance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaintenance.CheckedChanged

7225:   Try
7230:       bolSecurityOptionChanged = True
7235:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7240:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkMaintenance_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7245:   End Try

    End Sub

    Private Sub chkSwitchPrograms_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSwitchPrograms.CheckedChanged

7250:   Try
7255:       bolSecurityOptionChanged = True
7260:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7265:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkSwitchPrograms_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7270:   End Try

    End Sub

    Private Sub chkArchiveRestore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArchiveRestore.CheckedChanged

7275:   Try
7280:       bolSecurityOptionChanged = True
7285:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7290:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkArchiveRestore_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7295:   End Try

    End Sub

    ''' <summary>
    ''' Needs exactly one selected grid row, so that Item(0) below is the user being edited.
    ''' </summary>
    Private Sub UltraButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditUser.Click

7300:   Try

7305:       If UltraGrid2.Selected.Rows.Count = 0 Then
7310:           MessageBox.Show("Please select a User to edit", "No User Selected")
7315:           Exit Sub
7320:       End If

            ' Together with the zero check, only a selection of exactly one row reaches the
            ' loading code.
            If UltraGrid2.Selected.Rows.Count > 1 Then
7325:           MessageBox.Show("Please only select one User to edit", "Multiple Users selected")
7330:           Exit Sub
7335:       End If

7340:       bolUserfromNETSecurity = True
7345:       bolNetUserEdit = True

7350:       lngUserSourceSeq = UltraGrid2.Selected.Rows.Item(0).Cells.Item("usernumber").Value

7355:       Select Case intDatabase
                ' When intDatabase is neither 1 nor 2, nothing is loaded or saved, but frmUser2
                ' still opens. The query is built by concatenation: usernumber 12 gives "select *
                ' from ztblppsampledata where usernumber = 12". Building a command builder on the
                ' adapter lets Update derive insert, update and delete commands from this select.
                Case Is = 1
7360:               cmdSecurityBRD.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
7365:               dsSecurityUsers = New DataSet
7370:               daSecurityBRD.Fill(dsSecurityUsers)
7375:               cmdbuildersecuritybrd = New OleDb.OleDbCommandBuilder(daSecurityBRD)
7380:           Case Is = 2
7385:               cmdSecurity.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
7390:               dsSecurityUsers = New DataSet
7395:               daSecurity.Fill(dsSecurityUsers)
7400:               cmdbuildersecurity = New SqlClient.SqlCommandBuilder(daSecurity)
7405:       End Select

7410:       frmUser2.ShowDialog()

7415:       Select Case intDatabase
                ' Runs only after the modal dialog closes. Any added, changed or deleted rows in
                ' dsSecurityUsers are written back; if nothing changed, Update sends no commands.
                Case Is = 1
7420:               daSecurityBRD.Update(dsSecurityUsers)
7425:           Case Is = 2
7430:               daSecurity.Update(dsSecurityUsers)
7435:       End Select

7440:       bolNetUserEdit = False
7445:       bolUserfromNETSecurity = False

7450:       UltraGrid2.Refresh()

7460:   Catch exception As System.Exception
            ' The flags are reset here as well as after a normal save, so a failure cannot leave
            ' them True for the next edit.
            Dim exceptionHolder As System.Exception = exception
            bolNetUserEdit = False
            bolUserfromNETSecurity = False
7465:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraButton9_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7470:   End Try
    End Sub

    ''' <summary>
    ''' Guards for no selection, a multiple selection and the default Administrator come before any
    ''' change to the grid. The usernumber is read while the row is still selected, because
    ''' DeleteSelectedRows removes that row.
    ''' </summary>
    Private Sub UltraButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteUser.Click
7475:   Try

7480:       If UltraGrid2.Selected.Rows.Count = 0 Then
7485:           MessageBox.Show("Please select a User to delete", "No User Selected")
7490:           Exit Sub
7495:       End If

            If UltraGrid2.Selected.Rows.Count > 1 Then
7500:           MessageBox.Show("Please only select one User to delete", "Multiple Users selected")
7505:           Exit Sub
7510:       End If

            ' Only a user whose flduser value equals "Admin" is protected; every other selected
            ' user can be deleted.
            If UltraGrid2.Selected.Rows.Item(0).Cells.Item("flduser").Value = "Admin" Then
7515:           MessageBox.Show("The Default Administrator User cannot be deleted", "Cannot delete default Administrator")
7520:           Exit Sub
7525:       End If

7530:       lngUserSourceSeq = UltraGrid2.Selected.Rows.Item(0).Cells.Item("usernumber").Value


7535:       UltraGrid2.DeleteSelectedRows()
7540:       UltraGrid2.UpdateData()

7545:       Select Case intDatabase
                ' UpdateData has already committed the grid's pending row deletion to its data
                ' source. The selected user's rows are loaded into dsSecurityUsers, marked as
                ' deleted and written using commands built from that select.
                Case Is = 1
                    cmdSecurityBRD.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
                    dsSecurityUsers = New DataSet
                    daSecurityBRD.Fill(dsSecurityUsers)
                    cmdbuildersecuritybrd = New OleDb.OleDbCommandBuilder(daSecurityBRD)
                    ' Marking each loaded row as deleted makes Update send one delete per row; if
                    ' the select returned no rows, Update has nothing to write.
                    For Each drUser As DataRow In dsSecurityUsers.Tables(0).Rows
                        drUser.Delete()
                    Next
7550:               daSecurityBRD.Update(dsSecurityUsers)
7555:           Case Is = 2
                    ' Same sequence as the OLE DB branch, using the SqlClient adapter and command
                    ' builder.
                    cmdSecurity.CommandText = "select * from ztblppsampledata where usernumber = " & lngUserSourceSeq & ""
                    dsSecurityUsers = New DataSet
                    daSecurity.Fill(dsSecurityUsers)
                    cmdbuildersecurity = New SqlClient.SqlCommandBuilder(daSecurity)
                    For Each drUser As DataRow In dsSecurityUsers.Tables(0).Rows
                        drUser.Delete()
                    Next
7560:               daSecurity.Update(dsSecurityUsers)
7565:       End Select

7575:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7580:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraButton6_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7585:   End Try
    End Sub

    ''' <summary>
    ''' Same as the other option checkboxes: a change only sets bolSecurityOptionChanged.
    ''' </summary>
    Private Sub chkOriginationAccounts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOriginationAccounts.CheckedChanged

7590:   Try
7595:       bolSecurityOptionChanged = True
7600:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7605:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkOriginationAccounts_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7610:   End Try

    End Sub

    ''' <summary>
    ''' Sets the shared change flag on every change of the control panel box, exactly as the other
    ''' option handlers do.
    ''' </summary>
    Private Sub chkControlPanel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkControlPanel.CheckedChanged

7615:   Try
7620:       bolSecurityOptionChanged = True
7625:   Catch exception As System.Exception
            Dim exceptionHolder As System.Exception = exception
7630:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.chkControlPanel_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
7635:   End Try

    End Sub
End Class
