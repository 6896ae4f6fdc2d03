Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports ADODB


Public Class frmChangePassword

    ''' <summary>
    ''' One SqlClient command is shared by the SQL Server user lookup, the user update and the
    ''' sp_password call. Its CommandType is switched for each use, so the user-password handler
    ''' sets it back to Text before querying.
    ''' </summary>
    Dim cmdTSPWDUpdate As New SqlClient.SqlCommand
    Dim daTSPWDUpdate As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Both adapters fill this DataSet with the looked-up user row. Fill appends rows, so the
    ''' DataSet is cleared at the start of each update click.
    ''' </summary>
    Dim dsTSPWDUpdate As New DataSet

    ''' <summary>
    ''' OleDb objects used when intDatabase is 1. OleDb binds "?" placeholders by position, so the
    ''' order of the AddWithValue calls decides binding, not the parameter names.
    ''' </summary>
    Dim cmdTSPWDUpdateBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daTSPWDUpdateBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()

    'variable for userid 
    Dim strTSUserNameUpdate As String
    Dim strTSExistingPWD As String
    Dim strTSNewPWD As String
    Dim strTSNewPWDConfirmation As String
    Dim intTSUserNumber As Integer
    Dim bolTSPWDOKtoUpdate As Boolean
    ''' <summary>
    ''' Letters allowed by the new-password loop. Digits are not listed because they pass through
    ''' the IsNumeric test instead.
    ''' </summary>
    Dim strpwdacceptablecharacters As String = "qwertyuiopasdfghjklzxcvbnmQWERTYUIOPASDFGHJKLZXCVBNM"

    ''' <summary>
    ''' 1-based index that Mid uses to walk the new password. It is reset to 1 on every click.
    ''' </summary>
    Dim intlenpwdcounter As Integer

    Dim strSQLExistingPWD As String
    Dim strSQLNEWPWD As String
    Dim strSQLConfirmPWD As String
    Dim strSQLEncryptedPWD As String

    Dim ckSQLPWD As New CryptKeeper()

    ''' <summary>
    ''' Both update handlers share this counter, and each failed check adds one to it. Load sets it
    ''' to 1 when an account is loaded. The user handler stops once it is above 3, while the SQL
    ''' handler stops once it reaches 3.
    ''' </summary>
    Dim intpwdattemptcounter As Integer

    Dim bolSQLPWDUpdated As Boolean

    Dim cnnGetSQLPWD As OleDbConnection
    Dim cnnSetSQLPWD As SqlConnection

    ''' <summary>
    ''' Signature of the event raised after a SQL password change. The subscriber gets a number, an
    ''' action keyword and a report name, which are sent here as 0, "REFRESHSYSTEMP" and an empty
    ''' string.
    ''' </summary>
    Public Delegate Sub frmChangePasswordeventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    'Set Event Handler on Change Password Form-as a Dialog, so use for refresh of values of System Persistent
    Public Shadows Event frmChangePassword As frmChangePasswordeventhandler

    Private Sub cmdClosePWD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClosePWD.Click
        Try
            Me.Close()
        Catch ex As Exception
            ' Any error raised while closing is shown in the shared error-message format and not
            ' passed on.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmChangePassword.cmdClosePWD_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in this order: attempt limit, no blank password for Admin, allowed characters,
    ''' user lookup, existing-password match, confirmation match. The new password is written only
    ''' after all of them pass. Most failures count an attempt, and past 3 they set
    ''' bolTSChangePWDFailed and close the form.
    ''' </summary>
    Private Sub cmdUpdateTSPWD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateTSPWD.Click
        'Purpose:  To update the password of an application user

        Try
            ' This check runs first, so a dialog that is already over the limit does no database
            ' work. For example, a counter of 4 stops here.
            If intpwdattemptcounter > 3 Then
                MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
                Exit Sub
            End If
            strTSUserNameUpdate = txtTSUserID.Text
            strTSExistingPWD = txtTSExistingPWD.Text
            strTSNewPWD = txtTSPWDConfirm1.Text
            strTSNewPWDConfirmation = txtTSPWDConfirm2.Text
            intlenpwdcounter = 1
            'each click looks its user up afresh, as plain SQL (the SQL Server password change leaves the command a procedure)
            dsTSPWDUpdate.Clear()
            cmdTSPWDUpdate.CommandType = CommandType.Text

            'checking to see that password length is at least 1 character.  Admin users cannot have a blank password
            If Len(txtTSPWDConfirm1.Text) < 1 Then
                ' intDatabase picks the back end. Value 1 uses OleDb on cnnhomebrd with a "?"
                ' placeholder. Value 2 uses SqlClient on cnnhome with the named @fldUser
                ' parameter.
                Select Case intDatabase
                    Case 1
                        cmdTSPWDUpdateBRD.Connection = cnnhomebrd
                        cmdTSPWDUpdateBRD.CommandText = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = ?"
                        cmdTSPWDUpdateBRD.Parameters.Clear()
                        cmdTSPWDUpdateBRD.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
                        daTSPWDUpdateBRD.SelectCommand = cmdTSPWDUpdateBRD
                        daTSPWDUpdateBRD.Fill(dsTSPWDUpdate)
                    Case 2
                        cmdTSPWDUpdate.Connection = cnnhome
                        cmdTSPWDUpdate.CommandText = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = @fldUser"
                        cmdTSPWDUpdate.Parameters.Clear()
                        cmdTSPWDUpdate.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
                        daTSPWDUpdate.SelectCommand = cmdTSPWDUpdate
                        daTSPWDUpdate.Fill(dsTSPWDUpdate)
                End Select

                ' The role must equal exactly "Admin" or "admin". Any other spelling of the role
                ' lets a blank password continue.
                If dsTSPWDUpdate.Tables(0).Rows(0).Item("fldRole") = "Admin" Or dsTSPWDUpdate.Tables(0).Rows(0).Item("fldRole") = "admin" Then
                    MessageBox.Show("Blank passwords are not permitted for Admin users.", "No Blank Passwords")
                    intpwdattemptcounter = intpwdattemptcounter + 1
                    bolTSPWDOKtoUpdate = False
                    Exit Sub
                End If
            End If

            ' Each character must be a listed letter or numeric. With "ab1!", the loop accepts a,
            ' b and 1, then stops at "!" and shows the message. This rejection does not count an
            ' attempt. An empty password skips the loop entirely.
            While intlenpwdcounter <= Len(strTSNewPWD)
                If InStr(strpwdacceptablecharacters, Mid(strTSNewPWD, intlenpwdcounter, 1)) = 0 And IsNumeric(Mid(strTSNewPWD, intlenpwdcounter, 1)) = False Then
                    MessageBox.Show("Only letters and numbers are allowed in the password.  Please re-enter the password", "Invalid character in password")
                    Exit Sub
                End If
                intlenpwdcounter += 1
            End While

            'get data row on selected user into a dataset
            Select Case intDatabase
                ' This Fill appends to the same DataSet. If the blank-password lookup already ran,
                ' row 0 is still that same user's row.
                Case 1
                    cmdTSPWDUpdateBRD.Connection = cnnhomebrd
                    cmdTSPWDUpdateBRD.CommandText = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = ?"
                    cmdTSPWDUpdateBRD.Parameters.Clear()
                    cmdTSPWDUpdateBRD.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
                    daTSPWDUpdateBRD.SelectCommand = cmdTSPWDUpdateBRD
                    daTSPWDUpdateBRD.Fill(dsTSPWDUpdate)
                Case 2
                    cmdTSPWDUpdate.Connection = cnnhome
                    cmdTSPWDUpdate.CommandText = "Select UserNumber, fldUser, fldpassword, fldRole, fldGroup from ztblppSampleData Where fldUser = @fldUser"
                    cmdTSPWDUpdate.Parameters.Clear()
                    cmdTSPWDUpdate.Parameters.AddWithValue("@fldUser", strTSUserNameUpdate)
                    daTSPWDUpdate.SelectCommand = cmdTSPWDUpdate
                    daTSPWDUpdate.Fill(dsTSPWDUpdate)
            End Select

            ' No rows means the name matched no user. This counts an attempt, and past 3 it marks
            ' the change as failed and closes the dialog.
            If dsTSPWDUpdate.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("We were unable to find the UserName entered", "No matching User found")
                bolTSPWDOKtoUpdate = False
                intpwdattemptcounter = intpwdattemptcounter + 1
                If intpwdattemptcounter > 3 Then
                    MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
                    bolTSChangePWDFailed = True
                    Me.Close()
                    Exit Sub
                End If
                Exit Sub
            End If

            'if single record returned, make sure user info matches and set global variable to ok to update
            If dsTSPWDUpdate.Tables(0).Rows(0).Item("fldpassword") = strTSExistingPWD Then
                ' This runs only after the stored password equals the one typed. The two
                ' new-password boxes must then match. The user number is kept so the update
                ' targets the row by key rather than by name.
                If strTSNewPWD = strTSNewPWDConfirmation Then
                    bolTSPWDOKtoUpdate = True
                    bolTSChangePWDFailed = False
                    intTSUserNumber = dsTSPWDUpdate.Tables(0).Rows(0).Item("usernumber")
                Else
                    MessageBox.Show("The New passwords do not match.  Please re-enter", "Confirm Password Failed")
                    bolTSPWDOKtoUpdate = False
                    intpwdattemptcounter = intpwdattemptcounter + 1
                    If intpwdattemptcounter > 3 Then
                        MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
                        bolTSChangePWDFailed = True
                        Me.Close()
                        Exit Sub
                    End If
                    Exit Sub
                End If
            Else
                ' The typed existing password differs from the stored value for row 0. This
                ' follows the same attempt-counting and close rule as the other failures.
                MessageBox.Show("Login Failed.  The password entered does not match the password for this user", "Re-Enter Password")
                bolTSPWDOKtoUpdate = False
                intpwdattemptcounter = intpwdattemptcounter + 1
                If intpwdattemptcounter > 3 Then
                    MessageBox.Show("You have exceeded the number of attempts to change your password.  The program will now restart", "Max Attempts Reached")
                    bolTSChangePWDFailed = True
                    Me.Close()
                    Exit Sub
                End If
                Exit Sub
            End If

            'if password update is ok, update password for selected user
            If bolTSPWDOKtoUpdate = True Then
                ' Every failure path exits earlier, so reaching here means the checks passed. The
                ' update reuses the command and connection set by the lookup in this same click,
                ' so the lookup must run first. In the OleDb branch, password then user number
                ' follow the order of the "?" marks.
                Select Case intDatabase
                    Case 1
                        cmdTSPWDUpdateBRD.CommandText = "update ztblppsampledata set fldpassword = ? where usernumber = ?"
                        cmdTSPWDUpdateBRD.Parameters.Clear()
                        cmdTSPWDUpdateBRD.Parameters.AddWithValue("@fldpassword", strTSNewPWD)
                        cmdTSPWDUpdateBRD.Parameters.AddWithValue("@usernumber", intTSUserNumber)
                        cmdTSPWDUpdateBRD.ExecuteNonQuery()
                        ' After success the form stays open and the user is asked to restart.
                        MessageBox.Show("Your Password has been updated.  Please exit and restart the program", "Password Changed")
                        bolTSChangePWDFailed = False
                    Case 2
                        cmdTSPWDUpdate.CommandText = "update ztblppsampledata set fldpassword = @fldpassword where usernumber = @usernumber"
                        cmdTSPWDUpdate.Parameters.Clear()
                        cmdTSPWDUpdate.Parameters.AddWithValue("@fldpassword", strTSNewPWD)
                        cmdTSPWDUpdate.Parameters.AddWithValue("@usernumber", intTSUserNumber)
                        cmdTSPWDUpdate.ExecuteNonQuery()
                        MessageBox.Show("Your Password has been updated.  Please exit and restart the program", "Password Changed")
                        bolTSChangePWDFailed = False
                End Select
            Else
                'do nothing
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmChangePassword.cmdUpdateTSPWD_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' When no account is loaded, the user-password group is disabled and only the SQL ID is shown.
    ''' Setup then stops before the attempt counter is set to 1.
    ''' </summary>
    Private Sub frmChangePassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If bolisaccountloaded = False Then
                groupTSpassword.Enabled = False
                txtSQLID.Text = strSQLUserID
                txtSQLID.Enabled = False
                Exit Sub
            End If

            ' The login name comes from the current security session and is locked, so only that
            ' user's password can be changed.
            txtTSUserID.Text = strTSSecurityLoginName
            txtTSUserID.Enabled = False
            intpwdattemptcounter = 1
            ' The user-password group is enabled only when account or UAC security is on and
            ' Windows authentication is off.
            If bolUsingAccountSecurity = False And bolUsingUACSecurity = False Then
                groupTSpassword.Enabled = False
            Else
                If bolUsingWindowsAuth = False Then

                    groupTSpassword.Enabled = True
                Else
                    groupTSpassword.Enabled = False
                End If
            End If
            ' Case 1 has no SQL connection. For case 2, integrated security (bolsspi) leaves
            ' nothing to change.
            Select Case intDatabase
                Case 1 'no sql connected
                    groupSQLPassword.Enabled = False
                Case 2
                    If bolsspi = True Then
                        groupSQLPassword.Enabled = False
                    Else
                        groupSQLPassword.Enabled = True
                        ' These two lines leave the SQL group disabled, with the SQL ID shown
                        ' read-only.
                        groupSQLPassword.Enabled = False
                        txtSQLID.Text = strSQLUserID
                        txtSQLID.Enabled = False
                    End If
            End Select
            ' Every path that reaches this line hides the SQL group, whatever its Enabled state.
            groupSQLPassword.Visible = False
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmChangePassword.frmChangePassword_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Changes the SQL login password. It compares the typed current password with strSQLPassword
    ''' and checks the confirmation. It then runs sp_password on cnnhome and stores the encrypted
    ''' new password in rsttblSystemPersistent. Finally it raises the refresh event and closes the
    ''' form.
    ''' </summary>
    Private Sub cmdUpdateSQLPWD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateSQLPWD.Click
        Try
            ' The check is ">= 3", and Load starts the counter at 1. So the counter goes 1, 2, 3
            ' after two failures, and the next click is refused. If Load exited early, the counter
            ' starts at 0 and three failures are allowed.
            If intpwdattemptcounter >= 3 Then
                MessageBox.Show("You have exceeded the number of allowable attempts to change your SQL Password.", "Maximum attempts reached")
                Exit Sub
            End If

            'verify existing SQL Password is valid
            strSQLExistingPWD = txtSQLPWD.Text
            If strSQLExistingPWD = strSQLPassword Then
                'password is good
            Else
                MessageBox.Show("The existing password is not correct.  Please try again", "Existing Password does not match")
                intpwdattemptcounter = intpwdattemptcounter + 1
                Exit Sub
            End If

            strSQLNEWPWD = txtSQLNewPWD.Text
            strSQLConfirmPWD = txtSQLConfirmPWD.Text

            'verify new password and confirm password match
            If strSQLNEWPWD = strSQLConfirmPWD Then
                'passwords match
            Else
                MessageBox.Show("The Password entries do not match.  Please re-enter your new password and confirm", "Confirm Password Failed")
                intpwdattemptcounter = intpwdattemptcounter + 1
                Exit Sub
            End If

            'Use sp_password system procedure to update password in SQL Catalog
            cmdTSPWDUpdate.Connection = cnnhome
            ' The command switches to StoredProcedure here. sp_password with only @old and @new
            ' changes the password of the login that owns cnnhome.
            cmdTSPWDUpdate.CommandType = CommandType.StoredProcedure
            cmdTSPWDUpdate.CommandText = "sp_password"
            cmdTSPWDUpdate.Parameters.Clear()
            cmdTSPWDUpdate.Parameters.AddWithValue("@old", txtSQLPWD.Text)
            cmdTSPWDUpdate.Parameters.AddWithValue("@new", txtSQLNewPWD.Text)
            ' This inner Try shows the server's own message on rejection and counts it as an
            ' attempt. The stored encrypted copy is left unchanged.
            Try
                cmdTSPWDUpdate.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message.ToString)
                intpwdattemptcounter = intpwdattemptcounter + 1
                Exit Sub
            End Try

            'encrypt password for storage into system table
            strSQLEncryptedPWD = ckSQLPWD.Encrypt(strSQLNEWPWD)

            'update password in system table
            rsttblSystemPersistent.Fields("fldServerEncryptedPassword").Value = strSQLEncryptedPWD
            ' The encrypted copy is written only after the server has accepted the change, so the
            ' stored value stays in step with the login. Update commits the field change on the
            ' recordset.
            rsttblSystemPersistent.Update()
            'success message
            MessageBox.Show("Your password has been updated.  Please exit and restart the program for the change to take effect.", "Password Changed")
            ' The event is raised before Close so the subscriber can reload the persistent system
            ' values while the form still exists.
            RaiseEvent frmChangePassword(0, "REFRESHSYSTEMP", "")
            'close the form
            Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmChangePassword.cmdUpdateSQLPWD_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
