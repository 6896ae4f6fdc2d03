' Adds a new security role or renames an existing one. On load, edit mode (bolAdd_or_Edit False)
' fills the text box from strenterpriserole and remembers it as the original name. Save takes one
' of two paths chosen by bolRolefromNETSecurity. One path checks the name and appends a row to
' dsSecurityRoles with the next group number from tbldisablefeature. The other checks for
' duplicates through ADODB, adds or renames the row in the adapter-backed dataset, then writes it
' to the database. In both paths intDatabase picks the OleDb objects (1) or the SqlClient objects
' (2).
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class frmAddEditRoles
    ''' <summary>
    ''' Holds the text box value at save time and is written into users' fldRole when a rename
    ''' cascades.
    ''' </summary>
    Dim strNewRoleName As String
    ''' <summary>
    ''' Set only on load in edit mode, so the rename path compares users against the name the role
    ''' had before editing.
    ''' </summary>
    Dim strOrigRoleName As String
    ''' <summary>
    ''' Holds each user's current role while the rename loop walks ztblPPSampleData.
    ''' </summary>
    Dim strDataRoleName As String

    Dim cmdGetMaxGroupNumber As New SqlCommand
    ''' <summary>
    ''' The OleDb counterpart of the SqlCommand above, used when intDatabase is 1.
    ''' </summary>
    Dim cmdGetMaxGroupNumberBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    ''' <summary>
    ''' Holds the highest existing group number, then that number plus one for the new role.
    ''' </summary>
    Dim lnggetMaxGroupNumber As Long

    ''' <summary>
    ''' The title is always set to "Add Roles". Only edit mode prefills the name and records the
    ''' original.
    ''' </summary>
    Private Sub frmAddEditRoles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
5:
        Try
10:         Me.Text = "Add Roles"

15:         If bolAdd_or_Edit Then
20:
            Else
25:             txtRole.Text = strenterpriserole

30:             strOrigRoleName = strenterpriserole

35:
            End If

40:
        Catch ex As Exception
45:         MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmAddEditRoles.frmAddEditRoles_Load" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
50:
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first failed check (empty name, bad character, unusable group number,
    ''' duplicate, or a cancelled cascade), leaving the data unchanged. The form closes only when
    ''' every step succeeds.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' Opened over tblDisableFeature only to search it for an existing role with the entered
        ' name.
        Dim rsUsers As ADODB.Recordset
        ' Opened over ztblPPSampleData in the rename path, so users holding the old role name can
        ' be found and updated in place.
        Dim rsquery As ADODB.Recordset
55:
        Try
60:         rsUsers = New ADODB.Recordset
65:         rsquery = New ADODB.Recordset
70:         Dim alpha As String = "qwertyuiopasdfghjklzxcvbnm"
75:         Dim i As Integer = 1
80:         Dim num As Integer
            ' One lower-cased character of the name. It passes if it appears in alpha or is
            ' numeric, so "Sales2" passes but "Sales-2" stops at "-" and spaces are rejected.
            Dim strRoleCharacter As String
85:
            ' Serves first as the loop variable for the duplicate scan, then as the new row that
            ' gets added.
            Dim newrowGroup As DataRow
90:         If bolRolefromNETSecurity Then
95:             If Len(txtRole.Text) < 1 Then
100:                System.Windows.Forms.MessageBox.Show("Please Enter a Role Name", "Enter Role Name")
105:                Exit Sub
                End If

115:            num = Len(txtRole.Text)

120:            Do Until i > num
125:                strRoleCharacter = Mid(LCase(txtRole.Text), i, 1)

130:                If InStr(alpha, strRoleCharacter) = 0 And Not IsNumeric(strRoleCharacter) Then
135:                    System.Windows.Forms.MessageBox.Show("Invalid Character in Role Name.  Please only use alphanumeric characters.", "Non-alphanumeric character found")
140:                    Exit Sub
                    End If

150:
155:                i = i + 1
160:
                Loop

                'Get max Groupnumber
165:            Select Case intDatabase
                    ' Reads the maximum through the OleDb connection. For any intDatabase value
                    ' other than 1 or 2 no query runs, so the field keeps its value from before.
                    Case 1
170:                    cmdGetMaxGroupNumberBRD.Connection = cnnhomebrd
175:                    cmdGetMaxGroupNumberBRD.CommandText = "Select Max(fldgroupnumber) as maxgroupnumber from tbldisablefeature"
180:                    lnggetMaxGroupNumber = cmdGetMaxGroupNumberBRD.ExecuteScalar()
185:
                    ' The same query through the SqlClient connection. If the table's maximum is
                    ' 7, the new role is given group number 8 below.
                    Case 2
190:                    cmdGetMaxGroupNumber.Connection = cnnhome
195:                    cmdGetMaxGroupNumber.CommandText = "Select Max(fldgroupnumber) as maxgroupnumber from tbldisablefeature"
200:                    lnggetMaxGroupNumber = cmdGetMaxGroupNumber.ExecuteScalar()
205:
                End Select

210:            If lnggetMaxGroupNumber = 0 Then
215:                System.Windows.Forms.MessageBox.Show("Error")
220:                Exit Sub
                End If


230:            lnggetMaxGroupNumber = lnggetMaxGroupNumber + 1

235:
                'Check for duplicates.
240:
                'Loop thru the rows to see if any have a name that equals the intended new name
245:
250:            For Each newrowGroup In dsSecurityRoles.Tables(0).Rows
255:                If txtRole.Text = newrowGroup.Item("fldgroupname") Then
                        'If we get here then there's a duplicate, so show an error msg and exit the sub.
260:                    System.Windows.Forms.MessageBox.Show("The Role name entered already exists.  Please enter a unique role name", "Duplicate Role Name")
265:                    Exit Sub
                    End If
275:
280:
                Next
                'Then you know it's not a duplicate. Continue on.
285:            newrowGroup = dsSecurityRoles.Tables(0).NewRow
290:            newrowGroup.Item("fldgroupname") = txtRole.Text
295:            newrowGroup.Item("fldgroupnumber") = lnggetMaxGroupNumber
300:            dsSecurityRoles.Tables(0).Rows.Add(newrowGroup)
305:
310:
            Else

315:            If Len(txtRole.Text) < 1 Then
320:                MsgBox("Please enter a Role name")
325:                Exit Sub
                End If

335:            If rsUsers.State <> ADODB.ObjectStateEnum.adStateClosed Then
340:                rsUsers.Close()
345:
                End If


350:            strNewRoleName = txtRole.Text

355:            strSQL = "SELECT tblDisableFeature.sourceseq, tblDisableFeature.fldGroupName, tblDisableFeature.fldGroupNumber FROM tblDisableFeature"
360:            rsUsers.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

365:            If rsUsers.BOF And rsUsers.EOF Then
370:
                Else

375:                rsUsers.Find("fldGroupName='" & Replace(strNewRoleName, "'", "''") & "'")

380:                If rsUsers.EOF Then

385:                    rsUsers.MoveFirst()
390:
                    Else
395:                    MsgBox("A role already exists with this name")
400:                    Exit Sub
                    End If

410:

                End If
415:            If bolAdd_or_Edit Then
420:
                    ' In add mode the new row gets group number 0 and is only staged in the
                    ' dataset. The adapter Update below writes it.
                    Select Case intDatabase

                        ' The OleDb-backed dataset dsrecordsbrd, which daRecordsbrd later saves.
                        Case 1
425:                        aRow = dsrecordsbrd.Tables("table").NewRow
430:                        aRow("fldGroupName") = txtRole.Text
435:                        aRow("fldGroupNumber") = 0
440:                        dsrecordsbrd.Tables("table").Rows.Add(aRow)
445:
                        ' The SqlClient-backed dataset ds2, which da2 later saves.
                        Case 2
450:                        aRow = ds2.Tables("table").NewRow
455:                        aRow("fldGroupName") = txtRole.Text
460:                        aRow("fldGroupNumber") = 0
465:                        ds2.Tables("table").Rows.Add(aRow)
470:
                    End Select
475:
                Else

                    'Changing role name
480:                strSQL = "SELECT ztblPPSampleData.fldRole FROM ztblPPSampleData"

                    'Check if any users have this role.
485:                rsquery.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

490:                If rsquery.BOF And rsquery.EOF Then
495:
                    Else
500:                    rsquery.Find("fldRole='" & Replace(strOrigRoleName, "'", "''") & "'")

                        'If no other users are using the old value or if a user is using it and you select to change the name to the new role name the system will let you do so. 
505:                    If rsquery.EOF Then
510:
                        Else
515:                        msgReturn = MsgBox("There are users with the original role of '" & strOrigRoleName & "'." & vbCrLf & vbCrLf & "Click OK to continue and update the user's role, click Cancel to cancel all changes.", MsgBoxStyle.OkCancel, "Users with old role name")
520:                        If msgReturn = vbOK Then

                                'Update the users with that old role
525:                            rsquery.MoveFirst()
                                'Loop thru the users data checking their role.  If anyone has the old role name, update that to be the new role name.
530:                            Do While rsquery.EOF = False
535:                                strDataRoleName = rsquery.Fields("fldRole").Value

540:                                If strDataRoleName = strOrigRoleName Then
545:                                    rsquery.Fields("fldRole").Value = strNewRoleName
550:                                    rsquery.Update()
555:
                                    End If
560:                                rsquery.MoveNext()
565:
                                Loop
570:
                            Else
575:                            rsquery.Close()
580:                            Exit Sub
                            End If
590:
                        End If
595:
                    End If
600:                rsquery.Close()

605:                Dim row As DataRow

610:                Select Case intDatabase

                        ' The row to rename is matched by sourceseq against intenterprisesourceseq
                        ' rather than by name. Only the selected role's row changes even if other
                        ' rows share its old name.
                        Case 1
615:                        For Each row In dsrecordsbrd.Tables("table").Rows
620:                            If row("sourceseq") = intenterprisesourceseq Then
625:                                row("fldGroupName") = txtRole.Text
630:
                                Else
635:
                                End If
640:
                            Next row
645:

                        ' Same sourceseq match on ds2 for the SqlClient database.
                        Case 2
650:                        For Each row In ds2.Tables("table").Rows
655:                            If row("sourceseq") = intenterprisesourceseq Then
660:                                row("fldGroupName") = txtRole.Text
665:
                                Else
670:
                                End If
675:
                            Next row
680:
                    End Select
685:
                End If


690:            Select Case intDatabase

                    ' Pushes the added or renamed row to the database through the adapter. This
                    ' runs only on the ADODB path; the other path stops after adding to
                    ' dsSecurityRoles.
                    Case 1
695:                    daRecordsbrd.Update(dsrecordsbrd, "table")
700:
                    ' SqlClient counterpart, saving ds2 through da2.
                    Case 2
705:                    da2.Update(ds2, "table")
710:
                End Select
715:
            End If
720:        Me.Close()
725:
        Catch ex As Exception
730:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmAddEditRoles.cmdSave_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
735:
        Finally
            ' A State of 0 means closed. The check closes the recordset whenever it is still open,
            ' including after an early Exit Sub or an error. rsquery is closed explicitly on its
            ' own paths.
            If rsUsers IsNot Nothing AndAlso rsUsers.State <> 0 Then
                rsUsers.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes without saving. All dataset and table changes happen only in cmdSave_Click.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
740:
        Try
745:        Me.Close()
750:

        Catch ex As Exception
755:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmAddEditRoles.cmdCancel_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
760:
        End Try
    End Sub

End Class
