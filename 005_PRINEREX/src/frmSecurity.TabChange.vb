' Handles tab switches on the security form and the security grid's layout event. Leaving unsaved
' work is guarded by two shared flags: bolSecurityOptionChanged for permission edits, saved
' through UltraButton4_Click, and bolUpdateSecurityonAccount for the account's security setting,
' saved through cmdEnableSecurity_Click. After any prompt, the chosen tab's data is reloaded.
' Errors are caught in each handler and shown in one message box that includes Err.Erl, the
' numeric label of the statement that failed.
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

#Region "Event Handlers"
    ''' <summary>
    ''' Event typed by the frmSecurityeventhandler delegate that outside code can subscribe to on
    ''' this form.
    ''' </summary>
    Public Event frmSecurity As frmSecurityeventhandler
#End Region

#Region "UltraTab control area"
    ''' <summary>
    ''' Picks its work by matching the selected tab's caption text exactly, so a caption that
    ''' matches no case does nothing. Each prompt clears its flag whether the user presses OK or
    ''' Cancel, so the same pending change is asked about only once. The save handlers are called
    ''' directly with this event's sender and args. On the Users tab, PopulateUsers runs first. Then
    ''' chkStrongPasswords is set from fldPers2bool9 in the first row of dsturnonsecurity, and a
    ''' DBNull there shows as unchecked.
    ''' </summary>
    Private Sub UltraTabControl1_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged
        'Determine which Tab the user is entering
        Dim dsrolecheck As DataRow

5:      Try
10:         Select Case UltraTabControl1.SelectedTab.Text
                ' Roles asks about both pending permission edits and the pending account setting,
                ' in that order, before PopulateRoles reloads the tab. Set Permissions asks only
                ' about the account setting, and Overview only about permission edits.
                Case "Roles"
15:                 If bolSecurityOptionChanged = True Then
20:                     dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", MessageBoxButtons.OKCancel)
25:                     If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
30:                         UltraButton4_Click(sender, e)
35:                         bolSecurityOptionChanged = False
40:                     Else
45:                         bolSecurityOptionChanged = False
50:                     End If
55:                 End If
60:                 If bolUpdateSecurityonAccount = True Then
65:                     dlgPermissionChangeCheck = MessageBox.Show("You have updated the Security Setting for this account without saving the change.  Would you like to save the changes now?  Press OK to Save, or Cancel to disregard changes.", "Save Security Changes?", MessageBoxButtons.OKCancel)
70:                     If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
75:                         cmdEnableSecurity_Click(sender, e)
80:                         bolUpdateSecurityonAccount = False
85:                     Else
90:                         bolUpdateSecurityonAccount = False
95:                     End If
100:                End If
105:                PopulateRoles()
110:            Case "Set Permissions"
115:                If bolUpdateSecurityonAccount = True Then
120:                    dlgPermissionChangeCheck = MessageBox.Show("You have updated the Security Setting for this account without saving the change.  Would you like to save the changes now?  Press OK to Save, or Cancel to disregard changes.", "Save Security Changes?", MessageBoxButtons.OKCancel)
125:                    If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
130:                        cmdEnableSecurity_Click(sender, e)
135:                        bolUpdateSecurityonAccount = False
140:                    Else
145:                        bolUpdateSecurityonAccount = False
150:                    End If
155:                End If
160:                Select Case intDatabase
                        ' intDatabase chooses the source. A value of 1 queries through cnnhomebrd
                        ' with the BRD command and adapter, and 2 queries through cnnhome. Any
                        ' other value leaves dsSecurityRoles as it was, so the loop below reads
                        ' whatever DataSet it last held. The loop fills ddroles with each distinct
                        ' fldGroupName, because Contains skips repeats. For example, rows Admin,
                        ' Admin, Clerk give two items: Admin and Clerk.
                        Case 1
165:                        cmdSecurityBRD.Connection = cnnhomebrd
170:                        cmdSecurityBRD.CommandText = "Select fldGroupName from tbldisablefeature"
175:                        daSecurityBRD.SelectCommand = cmdSecurityBRD
180:                        dsSecurityRoles = New DataSet
185:                        daSecurityBRD.Fill(dsSecurityRoles)
190:                    Case 2
195:                        cmdSecurity.Connection = cnnhome
200:                        cmdSecurity.CommandText = "Select fldGroupName from tbldisablefeature"
205:                        daSecurity.SelectCommand = cmdSecurity
210:                        dsSecurityRoles = New DataSet
215:                        daSecurity.Fill(dsSecurityRoles)
220:                End Select
225:
230:                ddroles.Items.Clear()
235:                For Each dsrolecheck In dsSecurityRoles.Tables(0).Rows
240:                    If ddroles.Items.Contains(dsrolecheck.Item("fldGroupName")) = True Then
245:                    Else
250:                        ddroles.Items.Add(dsrolecheck.Item("fldGroupName"))
255:                    End If
260:                Next
265:            Case "Users"
270:                If bolSecurityOptionChanged = True Then
275:                    dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", MessageBoxButtons.OKCancel)
280:                    If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
285:                        UltraButton4_Click(sender, e)
290:                        bolSecurityOptionChanged = False
295:                    Else
300:                        bolSecurityOptionChanged = False
305:                    End If
310:                End If
315:                If bolUpdateSecurityonAccount = True Then
320:                    dlgPermissionChangeCheck = MessageBox.Show("You have updated the Security Setting for this account without saving the change.  Would you like to save the changes now?  Press OK to Save, or Cancel to disregard changes.", "Save Security Changes?", MessageBoxButtons.OKCancel)
325:                    If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
330:                        cmdEnableSecurity_Click(sender, e)
335:                        bolUpdateSecurityonAccount = False
340:                    Else
345:                        bolUpdateSecurityonAccount = False
350:                    End If
355:                End If
360:                PopulateUsers()
365:                If dsturnonsecurity.Tables(0).Rows(0).Item("fldPers2bool9") Is DBNull.Value Then
370:                    chkStrongPasswords.Checked = False
375:                Else
380:                    chkStrongPasswords.Checked = dsturnonsecurity.Tables(0).Rows(0).Item("fldPers2bool9")
385:                End If
390:            Case "Overview"
395:                If bolSecurityOptionChanged = True Then
400:                    dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", MessageBoxButtons.OKCancel)
405:                    If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
410:                        UltraButton4_Click(sender, e)
415:                        bolSecurityOptionChanged = False
420:                    Else
425:                        bolSecurityOptionChanged = False
430:                    End If
435:                End If
440:        End Select

        Catch ex As Exception
445:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraTabControl1_SelectedTabChanged " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
450:    End Try

    End Sub
    ''' <summary>
    ''' Copies the shared intgridsecuritylayout into a local before choosing a layout. The value is
    ''' read when the grid raises InitializeLayout, so it has to be set before then to have any
    ''' effect.
    ''' </summary>
    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout

455:    Try

460:        Dim index As Integer = intgridsecuritylayout

            ' Only a value of 1 has a branch here. Any other value falls through with the grid's
            ' layout left unchanged.
            Select Case index
                ' This branch holds no statements, so a value of 1 also leaves the layout as the
                ' grid built it.
                Case 1
465:        End Select
        Catch ex As Exception

470:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSecurity.UltraGrid1_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

475:    End Try
    End Sub


#End Region

End Class
