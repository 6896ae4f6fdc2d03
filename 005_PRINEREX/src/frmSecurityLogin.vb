Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ADODB
Public Class frmSecurityLogin
    Dim strusername As String
    Dim strpassword As String
    ''' <summary>
    ''' The SqlClient command and adapter serve intDatabase 2, and the OLE DB pair below serves
    ''' intDatabase 1. Both fill the same DataSet, so the checks after the Select Case do not depend
    ''' on which database was read.
    ''' </summary>
    Dim cmdCheckLogin As New SqlCommand
    Dim daCheckLogin As New SqlDataAdapter
    Dim cmdCheckLoginBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daCheckLoginBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    ''' <summary>
    ''' dsCheckLogin is a field, so its table persists between clicks and each click fills it again.
    ''' Matching stops at the first full match, so rows read again do not change the outcome.
    ''' </summary>
    Dim dsCheckLogin As New DataSet
    ''' <summary>
    ''' Both flags are reset in Load and in every failure branch of OK_Click. So when both are true
    ''' together, they and strRoleName were set during the current click.
    ''' </summary>
    Dim bolusermatches As Boolean = False
    Dim bolpwdmatches As Boolean = False
    Dim strRoleName As String
    ''' <summary>
    ''' Counts only credential mismatches, because a valid non-admin login returns without raising
    ''' it. Load resets it to zero.
    ''' </summary>
    Dim intloginattempts As Integer

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim intsteptofail As Integer = 5
        Try
            intsteptofail = 10
            intsteptofail = 15
            ' Only values 1 and 2 load data. With any other value on a first click no table
            ' exists, so Tables(0) below raises an error that the Catch reports.
            Select Case intDatabase
                Case 1
                    intsteptofail = 20
                    cmdCheckLoginBRD.Connection = cnnhomebrd
                    intsteptofail = 25
                    ' The whole table is read each time, and matching by user name happens in the
                    ' loop below rather than in SQL.
                    cmdCheckLoginBRD.CommandText = "Select * from ztblppsampledata"
                    intsteptofail = 30
                    daCheckLoginBRD.SelectCommand = cmdCheckLoginBRD
                    intsteptofail = 35
                    daCheckLoginBRD.Fill(dsCheckLogin)
                    intsteptofail = 40
                Case 2
                    intsteptofail = 45
                    cmdCheckLogin.Connection = cnnhome
                    intsteptofail = 50
                    cmdCheckLogin.CommandText = "Select * from ztblppsampledata"
                    intsteptofail = 55
                    daCheckLogin.SelectCommand = cmdCheckLogin
                    intsteptofail = 60
                    daCheckLogin.Fill(dsCheckLogin)
                    intsteptofail = 65
            End Select
            intsteptofail = 70
            strusername = UsernameTextBox.Text
            intsteptofail = 75
            strpassword = PasswordTextBox.Text
            intsteptofail = 80
            ' Checked before any user rows. A match with strdatepwd grants access whatever the
            ' user name or role, then closes the form at once.
            If strpassword = strdatepwd Then
                intsteptofail = 85
                MessageBox.Show("You have used the Administrative PWD to reset the security settings.")
                intsteptofail = 90
                bolPassedLogin = True
                intsteptofail = 95
                Me.Close()
                intsteptofail = 100
                Exit Sub
            End If
            intsteptofail = 110
            ' An empty table skips the loop and leaves both flags false, so the click counts as a
            ' mismatch.
            If dsCheckLogin.Tables(0).Rows.Count <> 0 Then
                intsteptofail = 115
                For Each myrowCheckLogin As DataRow In dsCheckLogin.Tables(0).Rows
                    intsteptofail = 120
                    ' The first test is exact and the second ignores case, so a typed "admin"
                    ' matches a stored "ADMIN". The password comparison below has no such LCase
                    ' step.
                    If strusername = myrowCheckLogin.Item("fldUser") Or LCase(strusername) = LCase(myrowCheckLogin.Item("fldUser")) Then
                        intsteptofail = 125
                        ' Set on the name alone, so a name match with a wrong password keeps
                        ' looping and can still succeed on a later row with the same name.
                        bolusermatches = True
                        intsteptofail = 130
                        If strpassword = myrowCheckLogin.Item("fldpassword") Then
                            intsteptofail = 135
                            ' A null role becomes "non-admin", which then fails the "Admin" test
                            ' below like any other role.
                            If myrowCheckLogin.Item("fldrole") Is DBNull.Value Then
                                intsteptofail = 140
                                bolpwdmatches = True
                                strRoleName = "non-admin"
                                intsteptofail = 145
                                Exit For
                            Else
                                intsteptofail = 155
                                bolpwdmatches = True
                                intsteptofail = 160
                                strRoleName = myrowCheckLogin.Item("fldrole")
                                intsteptofail = 165
                                Exit For
                            End If
                        Else
                            intsteptofail = 175

                        End If
                    End If
                    intsteptofail = 180
                Next
                intsteptofail = 185
            End If
            intsteptofail = 190
            If bolusermatches = True And bolpwdmatches = True Then
                intsteptofail = 195
                ' Only the role text "Admin" grants access. The "non-admin" placeholder and any
                ' other stored role fall to the refusal branch.
                If strRoleName = "Admin" Then
                    intsteptofail = 200
                    bolPassedLogin = True
                    intsteptofail = 205
                Else
                    ' A valid non-admin account is refused without counting toward the attempt
                    ' limit. The flags are cleared so the next click starts fresh.
                    intsteptofail = 210
                    MessageBox.Show("Only members of the Admin Role can access the Security Setup Window", "Non-Admin Login")
                    intsteptofail = 215
                    bolPassedLogin = False
                    intsteptofail = 220
                    bolusermatches = False
                    intsteptofail = 225
                    bolpwdmatches = False
                    intsteptofail = 230
                    Exit Sub
                End If
                intsteptofail = 240
            Else
                intsteptofail = 245
                MessageBox.Show("The credentials entered did not match.  Please try again")
                intsteptofail = 250
                bolPassedLogin = False
                intsteptofail = 255
                bolusermatches = False
                intsteptofail = 260
                bolpwdmatches = False
                intsteptofail = 265
                ' Counts go 1, 2, 3 on successive mismatches, and only the third passes the "> 2"
                ' test. Earlier failures return with the form still open for another try.
                intloginattempts = intloginattempts + 1
                intsteptofail = 270
                If intloginattempts > 2 Then
                    intsteptofail = 275
                    MessageBox.Show("You have exceeded the number of allowed attempts to " _
                                   & "login to the Security Administration Form.  The " _
                                   & "program will now exit.", "Login Attempts Exceeded")
                    intsteptofail = 280
                    ' Only the shared flag and the close happen here; this form does not end the
                    ' program itself.
                    bolfailedloginattempts = True
                    intsteptofail = 285
                    Me.Close()
                    intsteptofail = 290
                Else
                End If
                intsteptofail = 295
                Exit Sub
            End If
            intsteptofail = 305
            ' Reached only after an Admin match has set bolPassedLogin. FormClosing runs next and
            ' clears it again if the password box is empty.
            Me.Close()
            intsteptofail = 310
        Catch ex As Exception
            intsteptofail = 315
            ' The message joins the shared prefix and suffix strings with this procedure's name
            ' and the Err object's description, number and Erl value.
            MsgBox(strGlobalErrorString & vbNewLine _
                    & "Procedure: PRINEREX.frmSecurityLogin.OK_Click " & vbNewLine _
                    & Err.Description & vbNewLine _
                    & "Error Number: " & Err.Number & vbNewLine _
                    & "Line #: " & Err.Erl _
                    & vbNewLine & strGlobalErrorStringEnd)
            intsteptofail = 320
        End Try
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Dim intsteptofail As Integer = 325
        Try
            intsteptofail = 330
            ' Cleared before Close. FormClosing can only clear the flag, never set it, so
            ' cancelling always leaves it false.
            bolPassedLogin = False
            intsteptofail = 335
            Me.Close()
            intsteptofail = 340
        Catch ex As Exception
            intsteptofail = 345
            MsgBox(strGlobalErrorString & vbNewLine _
                                & "Procedure: PRINEREX.frmSecurityLogin.Cancel_Click " & vbNewLine _
                                & Err.Description & vbNewLine _
                                & "Error Number: " & Err.Number & vbNewLine _
                                & "Line #: " & Err.Erl _
                                & vbNewLine & strGlobalErrorStringEnd)
            intsteptofail = 350
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, including those from OK_Click, Cancel_Click and the window's own close
    ''' button. It only ever sets bolPassedLogin to false, never to true.
    ''' </summary>
    Private Sub frmSecurityLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim intsteptofail As Integer = 355
        Try
            intsteptofail = 360
            If Len(UsernameTextBox.Text) < 1 Then
                'This will allow the form to close without having to worry about a non-admin account affecting the DB
                intsteptofail = 365
            Else
                intsteptofail = 370
                ' A filled user name with an empty password box forces a failed login, even if an
                ' earlier step had set the flag.
                If Len(PasswordTextBox.Text) < 1 Then
                    intsteptofail = 375
                    bolPassedLogin = False
                    intsteptofail = 380
                Else
                End If
                intsteptofail = 385
            End If
            intsteptofail = 390
        Catch ex As Exception
            intsteptofail = 395
            MsgBox(strGlobalErrorString & vbNewLine _
                                & "Procedure: PRINEREX.frmSecurityLogin.frmSecurityLogin_FormClosing " & vbNewLine _
                                & Err.Description & vbNewLine _
                                & "Error Number: " & Err.Number & vbNewLine _
                                & "Line #: " & Err.Erl _
                                & vbNewLine & strGlobalErrorStringEnd)
            intsteptofail = 400
        End Try
    End Sub

    Private Sub frmSecurityLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intsteptofail As Integer = 405
        Try
            intsteptofail = 410
            ' Each load starts with no pass, no matches and zero attempts, so counts from an
            ' earlier showing do not carry over.
            bolPassedLogin = False
            intsteptofail = 415
            bolusermatches = False
            intsteptofail = 420
            bolpwdmatches = False
            intsteptofail = 425
            intloginattempts = 0
            intsteptofail = 430
            ' Label1 is visible only when bolisregistered is false.
            If bolisregistered = True Then
                intsteptofail = 435
                Me.Label1.Visible = False
                intsteptofail = 440
            Else
                intsteptofail = 445
                Me.Label1.Visible = True
                intsteptofail = 450
            End If
            intsteptofail = 455
        Catch ex As Exception
            intsteptofail = 460
            MsgBox(strGlobalErrorString & vbNewLine _
                                & "Procedure: PRINEREX.frmSecurityLogin.frmSecurityLogin_Load " & vbNewLine _
                                & Err.Description & vbNewLine _
                                & "Error Number: " & Err.Number & vbNewLine _
                                & "Line #: " & Err.Erl _
                                & vbNewLine & strGlobalErrorStringEnd)
            intsteptofail = 465
        End Try
    End Sub

End Class
