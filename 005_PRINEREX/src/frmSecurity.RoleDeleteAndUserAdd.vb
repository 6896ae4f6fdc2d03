' Handles the security form's role deletion, user adding, and the enabling of account-access tabs
' and dollar-limit amount fields. Role deletion and user adding both branch on intDatabase. A
' value of 1 goes through the OleDb objects with cnnhomebrd and daSecurityBRD, 2 goes through
' SqlClient with cnnhome and daSecurity, and any other value does no database work. The checkbox
' handlers set the shared bolSecurityOptionChanged flag and toggle the controls each one governs,
' while the tab handler reapplies the same checkbox-to-field rule when the dollar-limits tab is
' shown. Every handler catches all exceptions and shows one message: strGlobalErrorString, the
' procedure name, the error text and number, Err.Erl, then strGlobalErrorStringEnd.
Imports Infragistics.Win
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Data.OleDb
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Deletes a role only if exactly one row is selected, it is not Admin, and no row in
    ''' ztblppsampledata has that group as its fldgroup. The grid row is removed and dsSecurityRoles
    ''' is then passed to the active adapter's Update. For example, selecting group 7 when two rows
    ''' carry fldgroup 7 shows a message and changes nothing.
    ''' </summary>
    Private Sub UltraButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteRole.Click
3905:   Try
            ' Both providers' objects are built up front, but only the branch chosen by
            ' intDatabase uses its pair. Either branch fills the same dsPassCodes, so the member
            ' check below reads Tables(0) the same way.
            Dim FillCmd As SqlCommand
            ' The OleDb command and adapter come from the JetObject factory rather than New,
            ' unlike their SqlClient counterparts.
            Dim FillCmdbrd As OleDbCommand
            Dim daFill As SqlDataAdapter
            Dim daFillBRD As OleDbDataAdapter
            Dim dsPassCodes As DataSet


            ' The group number from the selected row becomes the filter value for the member
            ' lookup in both branches.
            Dim lngGroupID As Long
            Dim lngSourceSeq As Long
3910:
3915:
3920:       dsPassCodes = New DataSet
3925:       daFill = New SqlDataAdapter
3930:       FillCmd = New SqlCommand
3935:       daFillBRD = JetObject(Of OleDbDataAdapter)()
3940:       FillCmdbrd = JetObject(Of OleDbCommand)()
3945:       If UltraGrid1.Selected.Rows.Count = 0 Then
3950:           Dim strZeroError As String = "Please select a role to delete"
                ' Each Exit Sub after a message returns before any query or delete, so an empty
                ' selection changes nothing.
                MessageBox.Show(strZeroError, "No Role Selected")
3955:           Exit Sub
            Else
                ' A multiple selection is refused rather than acting on just one row, because
                ' Selected.Rows(0) below reads only the first row while DeleteSelectedRows would
                ' remove them all.
                If UltraGrid1.Selected.Rows.Count > 1 Then
3965:               Dim strMultipleError As String = "Please select one role to delete"
                    MessageBox.Show(strMultipleError, "Multiple Roles Selected")
3970:               Exit Sub
                End If
            End If
3980:       If UltraGrid1.Selected.Rows(0).Cells("fldGroupName").Value = "Admin" Then
3985:           Dim strAdminError As String = "The Admin role cannot be deleted"
                ' The fldGroupName cell is compared with the text "Admin", so the Admin role is
                ' protected by its name, not its number.
                MessageBox.Show(strAdminError, "Admin cannot be deleted")
3990:           Exit Sub
            End If
4000:       lngGroupID = UltraGrid1.Selected.Rows(0).Cells("fldGroupNumber").Value
4005:       lngSourceSeq = UltraGrid1.Selected.Rows(0).Cells("sourceseq").Value
4010:       Select Case intDatabase
                ' Database 1 uses the OleDb path; the fetched rows only serve to count members of
                ' the role.
                Case 1

4015:               FillCmdbrd.Connection = cnnhomebrd
4020:               FillCmdbrd.CommandText = "Select * from ztblppsampledata where fldgroup = ?"
                    ' OleDb binds parameters by position to each ? placeholder, so the name given
                    ' here does not tie it to the query text.
                    FillCmdbrd.Parameters.Add("@fldgroup", OleDbType.Integer).Value = lngGroupID
4025:               daFillBRD.SelectCommand = FillCmdbrd
4030:               daFillBRD.Fill(dsPassCodes)
4035:               If dsPassCodes.Tables(0).Rows.Count <> 0 Then
4040:                   Dim strUserError As String = "You have selected a role to delete that has an existing user as a member.  Please either assign the user to another role or delete the user prior to deleting the role"
                        ' Any returned row stops the delete. Otherwise DeleteSelectedRows removes
                        ' the selected grid row before dsSecurityRoles is handed to the adapter's
                        ' Update.
                        MessageBox.Show(strUserError, "User found in selected role")
4045:                   Exit Sub
                    Else
4055:                   UltraGrid1.DeleteSelectedRows()
4060:                   daSecurityBRD.Update(dsSecurityRoles)
4065:
                    End If
4070:
                ' Database 2 repeats the same member check against SQL Server, where the named
                ' @fldgroup placeholder binds by name.
                Case 2

4075:               FillCmd.Connection = cnnhome
4080:               FillCmd.CommandText = "Select * from ztblppsampledata where fldgroup = @fldgroup"
                    FillCmd.Parameters.Add("@fldgroup", SqlDbType.BigInt).Value = lngGroupID
4085:               daFill.SelectCommand = FillCmd
4090:               daFill.Fill(dsPassCodes)
4095:               If dsPassCodes.Tables(0).Rows.Count <> 0 Then
4100:                   Dim strUserError As String = "You have selected a role to delete that has an existing user as a member.  Please either assign the user to another role or delete the user prior to deleting the role"
                        MessageBox.Show(strUserError, "User found in selected role")
4105:                   Exit Sub
                    Else
4115:                   UltraGrid1.DeleteSelectedRows()
4120:                   daSecurity.Update(dsSecurityRoles)
4125:
                    End If
4130:
            End Select
4135:
4140:
        Catch ex As Exception
4145:       MsgBox(strGlobalErrorString & vbCrLf & _
            "Procedure: PRINEREX.frmSecurity.UltraButton3_Click " & vbCrLf & _
            Err.Description & vbCrLf & _
            "Error Number: " & Err.Number & vbCrLf & _
            "Line #: " & Err.Erl & vbCrLf & _
            strGlobalErrorStringEnd _
            )
4150:
        End Try
    End Sub

    ''' <summary>
    ''' Sets bolUserfromNETSecurity while frmUser2 is shown modally. ShowDialog blocks until that
    ''' dialog closes, so the Update of dsSecurityUsers runs only after any edits made there.
    ''' PopulateUsers then reloads the list before the flag is cleared.
    ''' </summary>
    Private Sub UltraButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddUser.Click
4155:   Try
4160:       bolUserfromNETSecurity = True
4165:       frmUser2.ShowDialog()
4170:       Select Case intDatabase
                ' Database 1 writes the user changes through daSecurityBRD.
                Case 1

4175:               daSecurityBRD.Update(dsSecurityUsers)
4180:
                ' Database 2 writes the same dataset through daSecurity.
                Case 2

4185:               daSecurity.Update(dsSecurityUsers)
4190:
            End Select
4195:       PopulateUsers()
4200:       bolUserfromNETSecurity = False
4205:
        Catch ex As Exception
            ' Clearing the flag here stops it staying True after an error, because the normal
            ' reset at the end of the Try is skipped when an exception is thrown.
            bolUserfromNETSecurity = False
4210:       MsgBox(strGlobalErrorString & vbCrLf & _
    "Procedure: PRINEREX.frmSecurity.UltraButton5_Click " & vbCrLf & _
    Err.Description & vbCrLf & _
    "Error Number: " & Err.Number & vbCrLf & _
    "Line #: " & Err.Erl & vbCrLf & _
    strGlobalErrorStringEnd _
    )
4215:
        End Try
    End Sub

    ''' <summary>
    ''' Checking account access enables the five option tabs by key, and unchecking disables them.
    ''' Either way bolSecurityOptionChanged is set, even if the box ends where it started.
    ''' </summary>
    Private Sub chkAccountAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAccountAccess.CheckedChanged
4220:   Try
4225:       bolSecurityOptionChanged = True
4230:       If chkAccountAccess.Checked = True Then
4235:           UltraTabControl2.Tabs("AddEdit").Enabled = True
4240:           UltraTabControl2.Tabs("DollarLimits").Enabled = True
4245:           UltraTabControl2.Tabs("FileCreation").Enabled = True
4250:           UltraTabControl2.Tabs("Profiles").Enabled = True
4255:           UltraTabControl2.Tabs("Advanced").Enabled = True
4260:
            Else
4265:           UltraTabControl2.Tabs("AddEdit").Enabled = False
4270:           UltraTabControl2.Tabs("DollarLimits").Enabled = False
4275:           UltraTabControl2.Tabs("FileCreation").Enabled = False
4280:           UltraTabControl2.Tabs("Profiles").Enabled = False
4285:           UltraTabControl2.Tabs("Advanced").Enabled = False
4290:
            End If
4295:
        Catch ex As Exception
4300:       MsgBox(strGlobalErrorString & vbCrLf & _
    "Procedure: PRINEREX.frmSecurity.chkAccountAccess_CheckedChanged " & vbCrLf & _
    Err.Description & vbCrLf & _
    "Error Number: " & Err.Number & vbCrLf & _
    "Line #: " & Err.Erl & vbCrLf & _
    strGlobalErrorStringEnd _
    )
4305:
        End Try
    End Sub

    ''' <summary>
    ''' Showing a tab reapplies the amount-field rule. Unlike the checkbox handlers, it does not set
    ''' bolSecurityOptionChanged, because it changes only enablement.
    ''' </summary>
    Private Sub UltraTabControl2_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl2.SelectedTabChanged
4310:   Try
4315:       Dim strSelectedTabName As String = UltraTabControl2.SelectedTab.Key

            ' Tab keys other than DollarLimits match no case and leave every control unchanged.
            Select Case strSelectedTabName
                ' Each of the four amount fields is enabled exactly when its checkbox is checked.
                ' For example, checked manual credit and unchecked import debit leave
                ' curManAddCredits enabled and curImportDebit disabled.
                Case "DollarLimits"
4320:               If chkManAddCredit.Checked = True Then
4325:                   curManAddCredits.Enabled = True
4330:
                    Else
4335:                   curManAddCredits.Enabled = False
4340:
                    End If
4345:               If chkManAddDebit.Checked = True Then
4350:                   curManAddDebit.Enabled = True
4355:
                    Else
4360:                   curManAddDebit.Enabled = False
4365:
                    End If
4370:               If chkImportCredit.Checked = True Then
4375:                   curImportCredit.Enabled = True
4380:
                    Else
4385:                   curImportCredit.Enabled = False
4390:
                    End If
4395:               If chkImportDebit.Checked = True Then
4400:                   curImportDebit.Enabled = True
4405:
                    Else
4410:                   curImportDebit.Enabled = False
4415:
                    End If
4420:
            End Select
        Catch ex As Exception
4425:       MsgBox(strGlobalErrorString & vbCrLf & _
    "Procedure: PRINEREX.frmSecurity.UltraTabControl2_SelectedTabChanged " & vbCrLf & _
    Err.Description & vbCrLf & _
    "Error Number: " & Err.Number & vbCrLf & _
    "Line #: " & Err.Erl & vbCrLf & _
    strGlobalErrorStringEnd _
    )
4430:
        End Try
    End Sub

    ''' <summary>
    ''' The manual-debit checkbox marks the options as changed and enables curManAddDebit only while
    ''' it is checked.
    ''' </summary>
    Private Sub chkManAddDebit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManAddDebit.CheckedChanged
4435:   Try
4440:       bolSecurityOptionChanged = True
4445:       If chkManAddDebit.Checked = True Then
4450:           curManAddDebit.Enabled = True
4455:
            Else
4460:           curManAddDebit.Enabled = False
4465:
            End If
4470:
        Catch ex As Exception
4475:       MsgBox(strGlobalErrorString & vbCrLf & _
    "Procedure: PRINEREX.frmSecurity.chkManAddDebit_CheckedChanged " & vbCrLf & _
    Err.Description & vbCrLf & _
    "Error Number: " & Err.Number & vbCrLf & _
    "Line #: " & Err.Erl & vbCrLf & _
    strGlobalErrorStringEnd _
    )
4480:
        End Try
    End Sub

    ''' <summary>
    ''' The manual-credit checkbox drives curManAddCredits, the same field the tab handler pairs
    ''' with it.
    ''' </summary>
    Private Sub chkManAddCredit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManAddCredit.CheckedChanged
4485:   Try
4490:       bolSecurityOptionChanged = True
4495:       If chkManAddCredit.Checked = True Then
4500:           curManAddCredits.Enabled = True
4505:
            Else
4510:           curManAddCredits.Enabled = False
4515:
            End If
4520:
        Catch ex As Exception
4525:       MsgBox(strGlobalErrorString & vbCrLf & _
    "Procedure: PRINEREX.frmSecurity.chkManAddCredit_CheckedChanged " & vbCrLf & _
    Err.Description & vbCrLf & _
    "Error Number: " & Err.Number & vbCrLf & _
    "Line #: " & Err.Erl & vbCrLf & _
    strGlobalErrorStringEnd _
    )
4530:
        End Try
    End Sub

    ''' <summary>
    ''' The import-debit checkbox marks the options as changed and enables curImportDebit only while
    ''' it is checked.
    ''' </summary>
    Private Sub chkImportDebit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportDebit.CheckedChanged
4535:   Try
4540:       bolSecurityOptionChanged = True
4545:       If chkImportDebit.Checked = True Then
4550:           curImportDebit.Enabled = True
4555:
            Else
4560:           curImportDebit.Enabled = False
4565:
            End If
4570:
        Catch ex As Exception
4575:       MsgBox(strGlobalErrorString & vbCrLf & _
    "Procedure: PRINEREX.frmSecurity.chkImportDebit_CheckedChanged " & vbCrLf & _
    Err.Description & vbCrLf & _
    "Error Number: " & Err.Number & vbCrLf & _
    "Line #: " & Err.Erl & vbCrLf & _
    strGlobalErrorStringEnd _
    )
4580:
        End Try
    End Sub

    ''' <summary>
    ''' The import-credit checkbox follows the same pattern for curImportCredit, so its state
    ''' matches what the tab handler sets.
    ''' </summary>
    Private Sub chkImportCredit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportCredit.CheckedChanged
4585:   Try
4590:       bolSecurityOptionChanged = True
4595:       If chkImportCredit.Checked = True Then
4600:           curImportCredit.Enabled = True
4605:
            Else
4610:           curImportCredit.Enabled = False
4615:
            End If
4620:
        Catch ex As Exception
4625:       MsgBox(strGlobalErrorString & vbCrLf & _
    "Procedure: PRINEREX.frmSecurity.chkImportCredit_CheckedChanged " & vbCrLf & _
    Err.Description & vbCrLf & _
    "Error Number: " & Err.Number & vbCrLf & _
    "Line #: " & Err.Erl & vbCrLf & _
    strGlobalErrorStringEnd _
    )
4630:
        End Try
    End Sub
End Class
