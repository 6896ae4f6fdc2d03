Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

#Region " Events "
#End Region

    Private Sub cmdEnableSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnableSecurity.Click

        Try

            Select Case intDatabase
                Case 1
                    cmdturnonsecurityBRD.Connection = cnnhomebrd
                    cmdturnonsecurityBRD.Parameters.Clear()
                    ' The flags (desktop login, no deletions, domain ID) per mode: none F/F/F,
                    ' account prompt F/T/F, Windows F/T/T, UAC prompt T/T/F, UAC with Windows
                    ' T/T/T. Only No security clears bolUsingAccountSecurity; the other modes
                    ' leave it as it was.
                    If rdNoSecurity.Checked = True Then
                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldDisableRecordDeletions = False, fldAllowDomainIDandPassword = False "
                        bolUsingWindowsAuth = False
                        bolUsingAccountSecurity = False
                        bolUsingUACSecurity = False
                    ElseIf rdAccountPrompt.Checked = True Then
                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = False "
                        bolUsingWindowsAuth = False
                        bolUsingUACSecurity = False
                    ElseIf rdWindowsAuth.Checked = True Then
                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = False, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = True "
                        bolUsingWindowsAuth = True
                        bolUsingUACSecurity = False
                    ElseIf rdUACPrompt.Checked = True Then
                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = True, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = False"
                        bolUsingWindowsAuth = False
                        bolUsingUACSecurity = True
                    ElseIf rdUACWindowsAuth.Checked = True Then
                        cmdturnonsecurityBRD.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = True, fldDisableRecordDeletions = True, fldAllowDomainIDandPassword = True"
                        bolUsingWindowsAuth = True
                        bolUsingUACSecurity = True
                    End If
                    ' The UPDATE has no WHERE clause, so every row of tblpersistent2 receives the
                    ' same three flags.
                    cmdturnonsecurityBRD.ExecuteNonQuery()
                    MessageBox.Show("Update successful", "Security Option Updated")

                    ' Clears the pending-change flag that the radio-button handlers set, which
                    ' marks the chosen mode as saved.
                    bolUpdateSecurityonAccount = False
                    'need to create users group now
                    Dim drrowchk As DataRow
                    Dim strgroupname As String
                    Dim intmaxnumber As Long
                    Dim bolexist1 As Boolean
                    'Need to check to see if user group already exists
                    cmdturnonsecurityBRD.CommandText = "Select fldgroupname, fldgroupnumber from tblDisableFeature"
                    daCheckForUsersRoleBRD.SelectCommand = cmdturnonsecurityBRD
                    daCheckForUsersRoleBRD.Fill(dsCheckForUsersRole)
                    bolexist1 = False
                    ' A linear scan that stops at the first row named Users. If none matches,
                    ' bolexist1 stays False and the group is created below.
                    For Each drrowchk In dsCheckForUsersRole.Tables(0).Rows

                        strgroupname = drrowchk.Item("fldgroupname").ToString
                        If strgroupname = "Users" Then
                            bolexist1 = True
                            Exit For
                        End If
                    Next
                    If bolexist1 Then

                    Else
                        Dim cmdGetGroupNumberBRD As OleDb.OleDbCommand

                        cmdGetGroupNumberBRD = New OleDb.OleDbCommand
                        cmdGetGroupNumberBRD.Connection = cnnhomebrd
                        cmdGetGroupNumberBRD.CommandText = "Select Max(fldgroupnumber) from tbldisablefeature"
                        Dim objMaxNumber As Object = cmdGetGroupNumberBRD.ExecuteScalar
                        ' With an empty table, Max returns DBNull and intmaxnumber stays 0, so
                        ' Users becomes group 1. With an existing maximum of 4, it becomes 5.
                        If Not IsDBNull(objMaxNumber) Then intmaxnumber = objMaxNumber

                        cmdturnonsecurityBRD.CommandText = "Insert into tbldisablefeature (fldgroupname, fldgroupnumber) VALUES " & _
                            "('Users', " & intmaxnumber + 1 & ")"
                        cmdturnonsecurityBRD.ExecuteNonQuery()
                    End If
                    If rdUACWindowsAuth.Checked = True Or rdWindowsAuth.Checked = True Then
                        'This is windows authentication - with this then periodically a check is done to see if the user is still setup.  If they're not then it logs them out.  The user may not exist in the primary program yet though.  So, we create it when security is turned on
                        cmdturnonsecurityBRD.CommandText = "Select * from ztblppSampleData where fldUser = ?"
                        cmdturnonsecurityBRD.Parameters.Clear()
                        cmdturnonsecurityBRD.Parameters.AddWithValue("@fldUser", Environment.UserName)
                        ' ExecuteScalar returns Nothing when no row matches the current Windows
                        ' user name. That is the case that triggers the insert.
                        If cmdturnonsecurityBRD.ExecuteScalar Is Nothing Then
                            'Not set up, add it
                            MessageBox.Show("Your (" & Environment.UserName.ToString & ") administrative password is:" & vbCrLf & "password" & vbCrLf & vbCrLf & "It is only needed to enter this security administration area, and can be changed on the Users tab.", "Current Windows User not found")
                            ' The parameters are not cleared before this insert, so its ? is
                            ' filled by the user-name value added for the lookup above. Clearing
                            ' them first would leave the placeholder unbound.
                            cmdturnonsecurityBRD.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup) VALUES (?, 'password', 'Admin', '1')"
                            cmdturnonsecurityBRD.ExecuteNonQuery()

                        End If
                        ' Empties the parameter list so the prompt-mode block starts clean.
                        cmdturnonsecurityBRD.Parameters.Clear()
                    End If

                    ' In the two prompt modes, the current user is seeded only when the table
                    ' holds at most one user and this user is not among them. Zero users, or one
                    ' other user, leads to an insert; two or more users leads to nothing.
                    If rdAccountPrompt.Checked = True Or rdUACPrompt.Checked = True Then
                        cmdturnonsecurityBRD.CommandText = "Select count(fldUser) from ztblppsampledata"
                        ' The count query is run before the user-name parameter is added because
                        ' it takes no parameters.
                        intusercheck = cmdturnonsecurityBRD.ExecuteScalar
                        cmdturnonsecurityBRD.CommandText = "Select * from ztblppSampleData where fldUser = ?"
                        cmdturnonsecurityBRD.Parameters.AddWithValue("@fldUser", Environment.UserName.ToString)
                        ' VB's And evaluates both sides, so the user lookup runs even when the
                        ' count already exceeds 1.
                        If intusercheck <= 1 And cmdturnonsecurityBRD.ExecuteScalar Is Nothing Then
                            'Add user ID as windows profile name with password of password, and an admin role.
                            cmdturnonsecurityBRD.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup) VALUES (?, 'password', 'Admin', '1')"
                            cmdturnonsecurityBRD.Parameters.Clear()
                            cmdturnonsecurityBRD.Parameters.AddWithValue("@fldUser", Environment.UserName.ToString)
                            cmdturnonsecurityBRD.ExecuteNonQuery()
                            cmdturnonsecurityBRD.Parameters.Clear()
                            MessageBox.Show("A user ID of ‘" & Environment.UserName.ToString & "’ was created with the default password of ‘password'" & vbCrLf & vbCrLf & "These credentials can be used when accessing this account, as well as when accessing this administrative area." & vbCrLf & vbCrLf & "After you click ‘OK’, you will be at the User tab, where you can modify your password and/or ID.", "Default user added.")

                            'switch to the user tab
                            UltraTabControl1.Tabs("Users").Visible = True
                            ' Opens the Users tab so the default password can be changed at once.
                            ' The tab block at the end keeps Users visible for both prompt modes.
                            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Users")
                        Else
                            cmdturnonsecurityBRD.Parameters.Clear()
                            'do nothing there are already multiple users, or this user exists.
                        End If
                    End If


                ' Same steps as the OleDb branch, but the flags are written as 1/0 and the user
                ' lookups use the named @fldUser parameter.
                Case 2
                    cmdturnonsecurity.Connection = cnnhome
                    cmdturnonsecurity.Parameters.Clear()
                    If rdNoSecurity.Checked = True Then
                        cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 0, fldDisableRecordDeletions = 0, fldAllowDomainIDandPassword = 0 "
                        ' As in the Jet branch, the session stops using security at once.
                        bolUsingWindowsAuth = False
                        bolUsingAccountSecurity = False
                        bolUsingUACSecurity = False

                    ElseIf rdAccountPrompt.Checked = True Then
                        cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 0, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 0 "
                        bolUsingWindowsAuth = False
                        bolUsingUACSecurity = False
                    ElseIf rdWindowsAuth.Checked = True Then
                        cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 0, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 1 "
                        bolUsingWindowsAuth = True
                        bolUsingUACSecurity = False
                    ElseIf rdUACPrompt.Checked = True Then
                        cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 1, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 0"
                        bolUsingWindowsAuth = False
                        bolUsingUACSecurity = True
                    ElseIf rdUACWindowsAuth.Checked = True Then
                        cmdturnonsecurity.CommandText = "update tblpersistent2 set fldRequireDesktopLogin = 1, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 1"
                        bolUsingWindowsAuth = True
                        bolUsingUACSecurity = True
                    End If
                    cmdturnonsecurity.ExecuteNonQuery()
                    MessageBox.Show("Update successful", "Security Option Updated")
                    bolUpdateSecurityonAccount = False
                    ' Here the Users group check and the current-user seeding run for all four
                    ' security modes and are skipped only for No security.
                    If rdUACWindowsAuth.Checked = True Or rdWindowsAuth.Checked = True Or rdAccountPrompt.Checked = True Or rdUACPrompt.Checked = True Then
                        'need to create users group now
                        Dim drrowchk As DataRow
                        Dim strGroupName As String
                        Dim bolexist1 As Boolean
                        'Need to check to see if user group already exists
                        cmdturnonsecurity.CommandText = "SELECT fldgroupname, fldgroupnumber FROM tblDisableFeature"

                        ' Fills the same dataset as the OleDb branch, then scans it the same way
                        ' for a group named Users.
                        daCheckForUsersRole.SelectCommand = cmdturnonsecurity
                        daCheckForUsersRole.Fill(dsCheckForUsersRole)
                        bolexist1 = False
                        For Each drrowchk In dsCheckForUsersRole.Tables(0).Rows

                            strGroupName = drrowchk.Item("fldGroupName")
                            If strGroupName = "Users" Then
                                bolexist1 = True
                                Exit For
                            End If

                        Next
                        If bolexist1 Then

                        Else
                            Dim intmaxnumber As Long
                            cmdGetGroupNumber.CommandText = "Select Max(fldgroupnumber) from tbldisablefeature"
                            cmdGetGroupNumber.Connection = cnnhome
                            Dim objMaxNumber As Object = cmdGetGroupNumber.ExecuteScalar
                            ' As in the OleDb branch, an empty table leaves intmaxnumber at 0, so
                            ' Users gets group number 1.
                            If Not IsDBNull(objMaxNumber) Then intmaxnumber = objMaxNumber

                            cmdturnonsecurity.CommandText = "Insert into tbldisablefeature (fldgroupname, fldgroupnumber) VALUES " & _
                                "('Users'," & intmaxnumber + 1 & ")"
                            cmdturnonsecurity.ExecuteNonQuery()
                        End If
                        ' The lookup and the insert below share the @fldUser value added here. The
                        ' insert relies on that value not being cleared in between.
                        cmdturnonsecurity.CommandText = "Select * from ztblppSampleData where fldUser = @fldUser"
                        cmdturnonsecurity.Parameters.Clear()
                        cmdturnonsecurity.Parameters.AddWithValue("@fldUser", Environment.UserName)
                        If cmdturnonsecurity.ExecuteScalar Is Nothing Then
                            'Not set up, add it
                            MessageBox.Show("Your (" & Environment.UserName.ToString & ") administrative password is:" & vbCrLf & "password" & vbCrLf & vbCrLf & "It is only needed to enter this security administration area, and can be changed on the Users tab.", "Current Windows User not found")
                            cmdturnonsecurity.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup) VALUES (@fldUser, 'password', 'Admin', '1')"
                            cmdturnonsecurity.ExecuteNonQuery()

                        End If
                        ' Empties the parameter list before the prompt-mode block adds its own
                        ' user-name parameter.
                        cmdturnonsecurity.Parameters.Clear()
                    End If
                    If rdAccountPrompt.Checked = True Or rdUACPrompt.Checked = True Then
                        cmdturnonsecurity.CommandText = "Select count(fldUser) from ztblppsampledata"
                        ' Counts all user rows; together with the lookup below, this gives the
                        ' same at-most-one-user rule as the OleDb branch.
                        intusercheck = cmdturnonsecurity.ExecuteScalar
                        cmdturnonsecurity.CommandText = "Select * from ztblppSampleData where fldUser = @fldUser"
                        cmdturnonsecurity.Parameters.AddWithValue("@fldUser", Environment.UserName.ToString)
                        ' Both conditions are evaluated. The insert happens only with at most one
                        ' user row and no row for the current Windows user.
                        If intusercheck <= 1 And cmdturnonsecurity.ExecuteScalar Is Nothing Then
                            cmdturnonsecurity.CommandText = "Insert into ztblppSampleData (fldUser, fldPassword, fldRole, fldGroup) VALUES (@fldUser, 'password', 'Admin', '1')"
                            cmdturnonsecurity.Parameters.Clear()
                            cmdturnonsecurity.Parameters.AddWithValue("@fldUser", Environment.UserName.ToString)
                            cmdturnonsecurity.ExecuteNonQuery()
                            cmdturnonsecurity.Parameters.Clear()
                            MessageBox.Show("A user ID of ‘" & Environment.UserName.ToString & "’ was created with the default password of ‘password'" & vbCrLf & "These credentials can be used when accessing this account, as well as when accessing this administrative area." & vbCrLf & vbCrLf & "After you click ‘OK’, you will be at the User tab, where you can modify your password and/or ID.", "Default User Added")
                            'switch to the user tab
                            UltraTabControl1.Tabs("Users").Visible = True
                            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Users")
                        Else
                            ' Drops the unused lookup parameter so later commands on this object
                            ' start with none.
                            cmdturnonsecurity.Parameters.Clear()
                            'Do nothing, there is already a user in here
                        End If
                    End If

            End Select


            'If we don't require login then we need to hide all 3 tabs in the security area.
            'Users and Roles pretty clear on why.  But Permissions relies on these two, so no use of it.


            If rdNoSecurity.Checked = True Then
                ' Tab visibility follows the selected mode whichever database branch ran above, so
                ' the form ends in the same state for both.
                UltraTabControl1.Tabs("Users").Visible = False
                UltraTabControl1.Tabs("Roles").Visible = False
                UltraTabControl1.Tabs("Permissions").Visible = False
            ElseIf rdAccountPrompt.Checked = True Then
                ' Account prompt and Windows authentication show only Users. Roles and Permissions
                ' appear only with the two UAC modes.
                UltraTabControl1.Tabs("Users").Visible = True
                UltraTabControl1.Tabs("Roles").Visible = False
                UltraTabControl1.Tabs("Permissions").Visible = False
            ElseIf rdWindowsAuth.Checked = True Then
                UltraTabControl1.Tabs("Users").Visible = True
                UltraTabControl1.Tabs("Roles").Visible = False
                UltraTabControl1.Tabs("Permissions").Visible = False
            ElseIf rdUACPrompt.Checked = True Then
                UltraTabControl1.Tabs("Users").Visible = True
                UltraTabControl1.Tabs("Roles").Visible = True
                UltraTabControl1.Tabs("Permissions").Visible = True
            ElseIf rdUACWindowsAuth.Checked = True Then
                UltraTabControl1.Tabs("Users").Visible = True
                UltraTabControl1.Tabs("Roles").Visible = True
                UltraTabControl1.Tabs("Permissions").Visible = True
            End If

            ' Reached only when nothing above threw, so the event is raised only after the flags
            ' have been written.
            RaiseEvent frmSecurity(0, "REFRESHP2", "")
        Catch ex As Exception
            ' Err.Description and Err.Number describe the exception just caught, so the message
            ' reports the failing database or tab call.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.cmdEnableSecurity_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub chkManMatching_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManMatching.CheckedChanged
        Try
            ' Every checkbox handler below only marks an option as changed; nothing is saved from
            ' these handlers.
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.chkManMatching_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub chkForceOutofBalance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForceOutofBalance.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.chkForceOutofBalance_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub chkRunReconWizard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRunReconWizard.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.chkRunReconWizard_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub chkUnmarkReconciled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnmarkReconciled.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.chkUnmarkReconciled_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' This handler is wired to chkAlterRounding and, like the others, only sets
    ''' bolSecurityOptionChanged.
    ''' </summary>
    Private Sub UltraCheckEditor2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlterRounding.CheckedChanged
        Try
            bolSecurityOptionChanged = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.UltraCheckEditor2_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


    Private Sub rdNoSecurity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNoSecurity.CheckedChanged
        Try
            ' Each radio handler marks a mode change as pending, and cmdEnableSecurity_Click
            ' clears it after saving. CheckedChanged fires on both the button being checked and
            ' the one being unchecked, so one click sets the flag twice to the same value.
            bolUpdateSecurityonAccount = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.rdNoSecurity_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub rdAccountPrompt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAccountPrompt.CheckedChanged

        Try
            bolUpdateSecurityonAccount = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.rdAccountPrompt_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


    Private Sub rdWindowsAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdWindowsAuth.CheckedChanged

        Try
            bolUpdateSecurityonAccount = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX" & "." & "frmSecurity.rdWindowsAuth_CheckedChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

End Class
