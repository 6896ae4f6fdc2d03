Imports PRINEREX.Module1
Imports ADODB
Imports System.Data.SqlClient
Imports System.Data.OleDb
''' <summary>
''' Form that adds or edits one user account. The shared flag bolUserfromNETSecurity chooses between
''' two paths. In the first, roles come from tbldisablefeature and the account is written into row
''' 0, or a new row, of dsSecurityUsers. In the second, roles are read through an ADODB recordset
''' and the account goes into dsrecordsbrd or ds2, then an adapter saves it. In both paths
''' intDatabase 1 selects the OleDb objects and 2 selects the SqlClient objects. Load must run
''' before Save, because Save reuses the command objects whose Connection is set only in Load.
''' </summary>
Public Class frmAddEditUsers
    ''' <summary>
    ''' SqlClient command used when intDatabase is 2. Load points it at cnnhome to list roles. Save
    ''' then changes its CommandText and parameters to look up a group number, so one object serves
    ''' both queries.
    ''' </summary>
    Dim cmdGetListofRoles As New SqlCommand
    Dim daGetListofRoles As New SqlDataAdapter
    ''' <summary>
    ''' Receives the role list from either adapter, whichever database is active. Load reads only
    ''' Tables(0), so exactly one Fill must have run before the loop over its rows.
    ''' </summary>
    Dim dsGetListofRoles As New DataSet
    ''' <summary>
    ''' OleDb counterpart of cmdGetListofRoles, used when intDatabase is 1. It is built through
    ''' JetObject and reused by Save in the same way.
    ''' </summary>
    Dim cmdGetListofRolesBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daGetListofRolesBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    ''' <summary>
    ''' Group number that Save looks up from the selected role name and writes into fldGroup. When
    ''' no group matches, ExecuteScalar returns Nothing, which converts to 0 here.
    ''' </summary>
    Dim lngGroupNumber As Long
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged

    End Sub
    ''' <summary>
    ''' Loads the role list into ComboBox1 and fills the fields. With bolUserfromNETSecurity set,
    ''' each group name is added once, and when bolUsingUACSecurity is off only "Users" and "Admin"
    ''' get through. Example: rows Admin, Users, Admin, Clerks give Admin and Users. Otherwise the
    ''' list is read from an ADODB recordset and the enterprise globals fill the fields in edit
    ''' mode. The labels then change with Windows authentication and the strong-password flags. Any
    ''' error ends in one message box.
    ''' </summary>
    Private Sub frmAddEditUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim R As DataRow
        ' Only the path without bolUserfromNETSecurity uses this recordset.
        Dim rst As Recordset
        Dim strrole As String
        ' Declared here because Catch ex assigns the caught exception to this existing variable.
        Dim ex As Exception

5:      Try

            ' Comments: Function Loads additional attributes for the form

10:         Me.Text = "Add / Edit Users"
15:         If bolUserfromNETSecurity Then
20:             Select Case intDatabase
                    ' Fill opens the closed connection itself, but Save later calls ExecuteScalar
                    ' on this same command, which needs cnnhomebrd to be open already. If
                    ' intDatabase is neither 1 nor 2, nothing fills the DataSet and Tables(0)
                    ' raises into the Catch.
                    Case 1
25:                     cmdGetListofRolesBRD.Connection = cnnhomebrd
30:                     cmdGetListofRolesBRD.CommandText = "Select fldGroupName from tbldisablefeature"
35:                     daGetListofRolesBRD.SelectCommand = cmdGetListofRolesBRD
40:                     daGetListofRolesBRD.Fill(dsGetListofRoles)
45:
                    ' Same query on the SqlClient side against cnnhome. Save inherits this
                    ' Connection assignment for its group number lookup.
                    Case 2
50:                     cmdGetListofRoles.Connection = cnnhome
55:                     cmdGetListofRoles.CommandText = "Select fldGroupName from tbldisablefeature"
60:                     daGetListofRoles.SelectCommand = cmdGetListofRoles
65:                     daGetListofRoles.Fill(dsGetListofRoles)
70:
                End Select
75:
80:             For Each R In dsGetListofRoles.Tables(0).Rows
85:                 If ComboBox1.Items.Contains(R("fldgroupname")) Then
90:
                    Else
95:                     If bolUsingUACSecurity Then
100:                        ComboBox1.Items.Add(R("fldgroupname"))
105:
                        Else
110:                        If R("fldgroupname") = "Users" Or R("fldgroupname") = "Admin" Then
115:                            ComboBox1.Items.Add(R("fldgroupname"))
120:
                            End If
125:
                        End If
130:
                    End If
135:
                Next
140:            If bolNetUserEdit Then
145:                txtUser.Text = dsSecurityUsers.Tables(0).Rows(0).Item("fldUser")
150:                ComboBox1.SelectedItem = dsSecurityUsers.Tables(0).Rows(0).Item("fldRole")
155:                txtPassword.Text = dsSecurityUsers.Tables(0).Rows(0).Item("fldpassword")
160:                txtConfirmPassword.Text = dsSecurityUsers.Tables(0).Rows(0).Item("fldpassword")
165:                If dsSecurityUsers.Tables(0).Rows(0).Item("fldUser") = "Admin" Or dsSecurityUsers.Tables(0).Rows(0).Item("fldUser") = "admin" Then
170:                    txtUser.Enabled = False
175:                    ComboBox1.Enabled = False
180:
                    Else
185:                    txtUser.Enabled = True
190:                    ComboBox1.Enabled = True
195:
                    End If
200:
                Else
205:                txtUser.Text = ""
210:                ComboBox1.Text = "Select a Role"
215:                txtPassword.Text = ""
220:                txtConfirmPassword.Text = ""
225:
                End If
230:
            Else

235:            rst = New Recordset
240:
245:            txtUser.Enabled = True
250:            chkAdministrator.Enabled = True
255:            If rst.State <> ADODB.ObjectStateEnum.adStateClosed Then
260:                rst.Close()
265:
                End If
270:            strSQL = "SELECT tblDisableFeature.fldGroupName FROM tblDisableFeature"
275:            rst.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                'Combobox1 is where the user will select the group the user will be assigned to
280:            ComboBox1.Items.Clear()

                'Combobox1 is where the user will select the group the user will be assigned to
285:            ComboBox1.Items.Add("Select...")
290:            If rst.BOF = True And rst.EOF = True Then
                    'There are no records in the recordset
295:
                Else
300:                rst.MoveFirst()
                    ' Walks every group name. It skips those of zero length, so the list is
                    ' "Select..." at index 0 and then each nonblank name in recordset order.
                    ' Duplicates are not filtered on this path, unlike the other one.
                    Do While Not rst.EOF
305:                    If Len(rst.Fields("fldGroupName").Value) > 0 Then
310:                        strrole = rst.Fields("fldGroupName").Value
315:                        ComboBox1.Items.Add(strrole)
320:
                        End If
325:                    rst.MoveNext()
330:
                    Loop
335:
                End If
                ' Closed right after reading, since the list now lives only in the combo.
                ' "Select..." then becomes the text that Save rejects as no role chosen, unless
                ' edit mode replaces it with strenterpriserole.
                rst.Close()
340:            ComboBox1.Text = "Select..."
345:            If bolAdd_or_Edit = True Then
350:
                Else
355:                txtUser.Text = strenterpriseuser
360:                txtPassword.Text = strenterprisepwd
365:                If bolenterpriseadmin Then
370:                    chkAdministrator.Checked = True
375:
                    Else
380:                    chkAdministrator.Checked = False
385:
                    End If
390:                ComboBox1.Text = strenterpriserole
395:                If LCase(txtUser.Text) = "administrator" Then
400:                    txtUser.Enabled = False
405:                    chkAdministrator.Enabled = False
410:
                    End If
415:
                End If
420:
            End If

425:        If bolUsingWindowsAuth Then
430:            Label2.Text = "The user does not need a password to enter this account (they will be authenticated by Windows)" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "However, if you want the user to be an administrator, enter a password below and select the Admin role."
435:            If bolNetUserEdit Then
440:
                Else
445:                ComboBox1.SelectedItem = "Users"
450:                ComboBox1.Refresh()
455:
                End If
460:
            End If
465:        If bolisRHF Or bolRequireStrongPWD Then
470:            UltraLabel2.Text = "Login Name (Periods and underscores are permitted)"
475:            Label3.Text = "Passwords must start with an uppercase letter, be at least 8 characters long, and either contain a number or a special character.  Special characters permitted are: " & Chr(13) & Chr(10) & "~!@#$%^&*(_)+`-=<>?,./:;{[}]|\"
480:
            Else
485:            Label3.Text = ""
490:
            End If
495:        If Not bolUsingWindowsAuth Then
500:            Label2.Text = "Enter a password for:" & Chr(13) & Chr(10) & "--Entering this account" & Chr(13) & Chr(10) & "--Accessing this Administrative window if you are a member of the Admin role"
505:
            End If
510:

        Catch ex
515:        MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: PrineRex.frmAddEditUsers.frmAddEditUsers_Load" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
520:
        End Try

    End Sub

    ''' <summary>
    ''' Checks the entries and stores the account, closing the form only when it succeeds. Each
    ''' failed check shows a message and uses Exit Sub, so the form stays open with the user's
    ''' entries. On the dsSecurityUsers path the checks run in this order: a name is present, a role
    ''' is selected, an Admin has a password, the confirmation matches, the strong-password rules
    ''' apply if flagged, and the user name has no space, no double quote, and only allowed
    ''' characters. The password is checked against the same allowed set only when strong rules are
    ''' off. Only in-memory rows change on this path; no Update is called here for dsSecurityUsers.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim ex As Exception

525:    Try
530:
            Dim R As DataRow
            Dim rst As Recordset
            Dim strUserName As String
            ' Set True only when the digit scan finds a digit. A Boolean starts False, so a scan
            ' that finds none leaves it False and the password is rejected.
            Dim bolVariable As Boolean
            ' One-based position counters for Mid. The first walks the user name and the second
            ' walks the password.
            Dim lngValue1 As Integer
            Dim lngValue2 As Integer
            Dim intUserNameLength As Integer
            Dim x As Integer
            Dim strPWDverify As String
            Dim strCharacter As String
            ' Reused for two purposes. It first holds the uppercase letters for the
            ' first-character test, then the full set of characters allowed in a user name.
            Dim strUppercase As String

535:
540:        If bolUserfromNETSecurity Then
                'Save info to AspNetUsers table
                'create User
                'check to make sure the user name isn't blank
545:            If Len(txtUser.Text) < 1 Then
550:                MessageBox.Show("Please enter a User Name")
555:                Exit Sub
                End If
                ' In add mode Load sets the text to "Select a Role", which is not an item, so
                ' SelectedItem stays Nothing until a real role is picked. Under Windows
                ' authentication Load preselects "Users" instead.
                If ComboBox1.SelectedItem Is Nothing Then
                    MessageBox.Show("Please select a role")
                    Exit Sub
                End If
565:            If ComboBox1.SelectedItem = "Admin" Then
570:                If Len(txtPassword.Text) < 1 Then
575:                    If bolUsingWindowsAuth = True Then
580:                        MessageBox.Show("Admin users cannot have blank passwords.  Please enter a password.  This password will only be used to access the Security Administration window.", "Blank Password for Admin User")
585:
                        Else
595:                        MessageBox.Show("Admin users cannot have blank passwords.  Please enter a password.", "Blank Password for Admin User")
600:
                        End If

                        ' Only the Admin role requires a password here. Other roles may save an
                        ' empty password unless the strong rules below are on, since those require
                        ' at least 8 characters.
                        Exit Sub
                    Else

615:

                    End If
                End If
620:            strPWDverify = txtPassword.Text
625:            If txtConfirmPassword.Text <> strPWDverify Then
630:                MessageBox.Show("The password confirmation does not match the password entered.  Please re-enter the passwords and note the passwords are case sensitive", "Password does not match")
635:                Exit Sub
                End If
645:            strCharacter = ""
650:            strUppercase = "QWERTYUIOPASDFGHJKLZXCVBNM"
655:            x = 1
660:
665:            If bolisRHF Or bolRequireStrongPWD Then
670:                If Len(strPWDverify) < 8 Then
675:                    MessageBox.Show("The password must be at least 8 characters long", "Password not long enough")
680:                    Exit Sub
                    Else
690:                    strCharacter = Mid(strPWDverify, 1, 1)
695:                    If InStr(strUppercase, strCharacter) = 0 Then
700:                        MessageBox.Show("The first character of the password must be uppercase", "First character uppercase required")
705:                        Exit Sub
                        Else

715:
                        End If
                        ' Scans from position 1 and stops at the first character IsNumeric
                        ' accepts. Example: "Abcdefg1" reaches '1' at position 8 and passes.
                        ' "Abcdefgh" runs to the end with bolVariable False and is rejected.
                        Do While x <= Len(strPWDverify)
720:                        strCharacter = Mid(strPWDverify, x, 1)
725:                        If IsNumeric(strCharacter) Then
730:                            bolVariable = True
735:                            Exit Do
                            Else
745:                            bolVariable = False

750:
                            End If
755:                        x += 1
760:
                        Loop
765:                    If bolVariable Then
770:
                        Else
775:                        MessageBox.Show("The password must contain at least one number", "No numbers in password")
780:                        Exit Sub
                        End If
790:                    If InStr(strPWDverify, "'") > 0 Or InStr(strPWDverify, Chr(34)) > 0 Then
795:                        MessageBox.Show("The password cannot contain ' or " & Chr(34))
800:                        Exit Sub
                        End If
810:

                    End If
                End If
815:            If InStr(txtUser.Text, " ") > 0 Then
820:                MessageBox.Show("UserNames cannot have spaces", "Invalid UserName entered")
825:                Exit Sub
                Else

835:
                End If
                ' After the space and double-quote checks, each character of the name must be a
                ' letter, '.', '_', '-' or something IsNumeric accepts. Example: "j.smith" passes,
                ' while "jo@x" stops at '@' in position 3.
                If InStr(txtUser.Text, Chr(34)) > 0 Then
840:                MessageBox.Show("The Username must be only alphanumeric characters", "Non-Alphanumeric characters in UserName")
845:                Exit Sub
                End If
855:            strUppercase = "qwertyuiopasdfghjklzxcvbnmQWERTYUIOPASDFGHJKLZXCVBNM._-"
860:            lngValue1 = 1
865:            lngValue2 = 1
                'Check the username for only alphanumeric Characters
870:

875:
880:            intUserNameLength = Len(txtUser.Text)
885:            Do While lngValue1 <= intUserNameLength
890:                strCharacter = Mid(txtUser.Text, lngValue1, 1)
895:                If InStr(strUppercase, strCharacter) = 0 And Not IsNumeric(strCharacter) Then
900:                    MessageBox.Show("Invalid Character in UserName.  Please only use alphanumeric characters.", "Non-alphanumeric character found")
905:                    Exit Sub
                    End If
915:
920:                lngValue1 += 1
925:
                Loop
930:            If bolisRHF Or bolRequireStrongPWD Then
935:
                Else

                    'Check the password for only alphanumeric Characters
940:                Do While lngValue2 <= Len(txtPassword.Text)
945:                    If InStr(strUppercase, Mid(txtPassword.Text, lngValue2, 1)) = 0 And Not IsNumeric(Mid(txtPassword.Text, lngValue2, 1)) Then
950:                        MessageBox.Show("Invalid Character in Password.  Please only use alphanumeric characters.", "Non-alphanumeric character found")
955:                        Exit Sub
                        End If
965:
970:                    lngValue2 += 1
975:
                    Loop
980:
                End If
985:            If txtUser.Text.Contains("~!@#$%^&*()_+`,./;'[]\-=<>?:{}|") Then
990:                MessageBox.Show("The Username must be only alphanumeric characters", "Non-Alphanumeric characters in UserName")
995:                Exit Sub
                End If

1005:           If bolNetUserEdit Then
1010:               dsSecurityUsers.Tables(0).Rows(0).Item("flduser") = txtUser.Text
1015:               dsSecurityUsers.Tables(0).Rows(0).Item("fldpassword") = txtPassword.Text
1020:               dsSecurityUsers.Tables(0).Rows(0).Item("fldRole") = ComboBox1.SelectedItem
1025:               Select Case intDatabase
                        ' OleDb binds parameters by position, so the '?' placeholder takes the
                        ' single added value. The name "@fldGroupname" is only a label on this
                        ' path.
                        Case 1
1030:                       cmdGetListofRolesBRD.CommandText = "Select fldGroupNumber from tbldisablefeature where fldGroupname = ?"
                            ' The command is form-level and kept between clicks, so old parameters
                            ' are cleared before adding. Otherwise a second save would carry two
                            ' values.
                            cmdGetListofRolesBRD.Parameters.Clear()
                            ' Convert.ToString turns the selected item into the text to match. The
                            ' earlier Nothing check means a role is always present here.
                            cmdGetListofRolesBRD.Parameters.AddWithValue("@fldGroupname", Convert.ToString(ComboBox1.SelectedItem))
1035:                       lngGroupNumber = cmdGetListofRolesBRD.ExecuteScalar
1040:
                        ' SqlClient binds by name, so the name in CommandText must match the
                        ' parameter added below.
                        Case 2
1045:                       cmdGetListofRoles.CommandText = "Select fldGroupNumber from tbldisablefeature where fldGroupname = @fldGroupname"
                            cmdGetListofRoles.Parameters.Clear()
                            cmdGetListofRoles.Parameters.AddWithValue("@fldGroupname", Convert.ToString(ComboBox1.SelectedItem))
1050:                       lngGroupNumber = cmdGetListofRoles.ExecuteScalar
1055:
                    End Select
1060:               dsSecurityUsers.Tables(0).Rows(0).Item("fldGroup") = lngGroupNumber
1065:
                Else

1070:
1075:
1080:               For Each R In dsSecurityUsers.Tables(0).Rows
1085:                   If txtUser.Text = R("fldUser") Then
1090:                       MessageBox.Show("User Name already exists", "Duplicate user name entered")
1095:                       Exit Sub
                        Else

1105:
                        End If
1110:
                    Next
1115:               Select Case intDatabase
                        ' Same group lookup as the edit branch. The duplicate scan before it
                        ' compares against every row in the table, including rows added earlier in
                        ' the session and not yet saved.
                        Case 1
1120:                       cmdGetListofRolesBRD.CommandText = "Select fldGroupNumber from tbldisablefeature where fldGroupname = ?"
                            ' Cleared for the same reason as in the edit branch, since the command
                            ' is shared across saves.
                            cmdGetListofRolesBRD.Parameters.Clear()
                            cmdGetListofRolesBRD.Parameters.AddWithValue("@fldGroupname", Convert.ToString(ComboBox1.SelectedItem))
1125:                       lngGroupNumber = cmdGetListofRolesBRD.ExecuteScalar
1130:
                        Case 2
1135:                       cmdGetListofRoles.CommandText = "Select fldGroupNumber from tbldisablefeature where fldGroupname = @fldGroupname"
                            cmdGetListofRoles.Parameters.Clear()
                            cmdGetListofRoles.Parameters.AddWithValue("@fldGroupname", Convert.ToString(ComboBox1.SelectedItem))
1140:                       lngGroupNumber = cmdGetListofRoles.ExecuteScalar
1145:
                    End Select
1150:               R = dsSecurityUsers.Tables(0).NewRow
1155:               R("fldUser") = txtUser.Text
1160:               R("fldpassword") = txtPassword.Text
1165:               R("fldRole") = ComboBox1.SelectedItem
1170:               R("fldGroup") = lngGroupNumber

1175:               dsSecurityUsers.Tables(0).Rows.Add(R)
1180:
                End If
1185:
            Else
                'Not using UserfromNETSecurity
1190:           If Len(txtUser.Text) < 1 Then
1195:               MsgBox("Please enter a User name")
1200:               Exit Sub
                End If

1210:           If Len(txtPassword.Text) < 1 Then
1215:               MsgBox("Please enter a Password")
1220:               Exit Sub
                End If

1230:           If ComboBox1.Text = "Select..." Then
1235:               MsgBox("Please select a role")
1240:               Exit Sub

                End If

1250:           If bolAdd_or_Edit = True Then
                    'ADD
                    'Add the new user to the recordset
1255:               rst = New Recordset
1260:               If rst.State <> ADODB.ObjectStateEnum.adStateClosed Then
1265:                   rst.Close()
1270:
                    End If
1275:               strUserName = txtUser.Text
1280:               strSQL = "SELECT ztblPPSampleData.fldUser FROM ztblPPSampleData"
1285:               rst.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

1290:               If rst.BOF = True And rst.EOF = True Then
                        'There are no records in the recordset - you must add one
1295:
                    Else
1300:                   rst.Find("fldUser='" & Replace(strUserName, "'", "''") & "'")

1305:                   If rst.EOF Then
                            'we didn't find a matching record - therefore the user is new
                            'We add.
1310:                       rst.MoveFirst()
1315:

                        Else
1320:                       MsgBox("A user already exists with this name")
                            ' The recordset is closed before leaving, so a rejected duplicate does
                            ' not leave it open. Find doubles single quotes so the name stays one
                            ' literal, for example O'Neil becomes fldUser='O''Neil'. Find leaves
                            ' the cursor at EOF when there is no match, which is the "new user"
                            ' case.
                            rst.Close()
1325:                       Exit Sub
                        End If
1335:
                    End If
1340:               rst.Close()

1345:               Select Case intDatabase
                        ' Adds the new row to the "table" DataTable of dsrecordsbrd. The
                        ' administrator flag is stored as the checkbox Boolean and the role as the
                        ' combo text. The row is not saved until the Update below.
                        Case 1
1350:                       aRow = dsrecordsbrd.Tables("table").NewRow
1355:                       aRow("fldUser") = Me.txtUser.Text
1360:                       aRow("fldPassword") = Me.txtPassword.Text
1365:                       aRow("fldAdministrator") = Me.chkAdministrator.Checked
1370:                       aRow("fldRole") = Me.ComboBox1.Text
1375:                       dsrecordsbrd.Tables("table").Rows.Add(aRow)
1380:

                        ' Same new row on the SqlClient side in ds2. Its fields must stay in step
                        ' with the Case 1 branch.
                        Case 2
1385:                       aRow = ds2.Tables("table").NewRow
1390:                       aRow("fldUser") = Me.txtUser.Text
1395:                       aRow("fldPassword") = Me.txtPassword.Text
1400:                       aRow("fldAdministrator") = Me.chkAdministrator.Checked
1405:                       aRow("fldRole") = Me.ComboBox1.Text
1410:                       ds2.Tables("table").Rows.Add(aRow)
1415:
                    End Select
1420:
                Else

                    'Editing
1425:
                    'Edit the user's record in the DataSet
1430:               Select Case intDatabase
                        ' Edit mode finds the row whose usernumber equals intenterprisesourceseq
                        ' and overwrites all four fields. Every matching row is changed. If none
                        ' match, nothing changes, but Update still runs.
                        Case 1
1435:                       For Each R In dsrecordsbrd.Tables("table").Rows
1440:                           If R("usernumber") = intenterprisesourceseq Then
1445:                               R("fldUser") = Me.txtUser.Text
1450:                               R("fldPassword") = Me.txtPassword.Text
1455:                               R("fldAdministrator") = Me.chkAdministrator.Checked
1460:                               R("fldRole") = Me.ComboBox1.Text
1465:
                                Else
1470:
                                End If
1475:
                            Next
1480:
                        ' Same edit applied to ds2.
                        Case 2
1485:                       For Each R In ds2.Tables("table").Rows
1490:                           If R("usernumber") = intenterprisesourceseq Then
1495:                               R("fldUser") = Me.txtUser.Text
1500:                               R("fldPassword") = Me.txtPassword.Text
1505:                               R("fldAdministrator") = Me.chkAdministrator.Checked
1510:                               R("fldRole") = Me.ComboBox1.Text
1515:
                                Else
1520:
                                End If
1525:
                            Next
1530:
                    End Select
1535:
                End If

1540:           Select Case intDatabase
                    ' Update sends the pending added or changed rows through daRecordsbrd. It runs
                    ' for both add and edit, and only after every check has passed.
                    Case 1
1545:                   daRecordsbrd.Update(dsrecordsbrd, "table")
1550:
                    ' ds2 is saved through da2. The form then closes.
                    Case 2
1555:                   da2.Update(ds2, "table")
1560:
                End Select
1565:
            End If

1570:       Me.Close()
1575:
        Catch ex
1580:       MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: PrineRex.frmAddEditUsers.cmdSave_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1585:
        End Try

    End Sub

    ''' <summary>
    ''' Closes without saving. Nothing in dsSecurityUsers or the other DataSets changes outside
    ''' cmdSave_Click, so cancelling leaves every row as it was.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim ex As Exception

1590:   Try
1595:       Me.Close()
1600:
        Catch ex
1605:       MsgBox(strGlobalErrorString & Chr(13) & Chr(10) & "Procedure: PrineRex.frmAddEditUsers.cmdCancel_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1610:
        End Try

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub


End Class
