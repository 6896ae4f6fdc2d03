' Prompts the user, as the security form closes, to save unsaved changes tracked by two form-level
' flags. Each set flag gets its own OK/Cancel message; OK runs the matching save button's click
' handler with the closing event's sender and arguments. Both answers clear the flag. The close
' itself is not cancelled here, so Cancel drops the pending change.
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    Private Sub frmSecurity_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
480:    Try
            '**************************************************
            'If form is being updated and closed, display message
485:        If bolSecurityOptionChanged = True Then
490:            dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", System.Windows.Forms.MessageBoxButtons.OKCancel)
495:            If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
500:                UltraButton4_Click(sender, e)
505:                bolSecurityOptionChanged = False
510:            Else
515:                bolSecurityOptionChanged = False
520:            End If
525:        End If
530:        If bolUpdateSecurityonAccount = True Then
535:            dlgPermissionChangeCheck = MessageBox.Show("You have updated the Security Setting for this account without saving the change.  Would you like to save the changes now?  Press OK to Save, or Cancel to disregard changes.", "Save Security Changes?", System.Windows.Forms.MessageBoxButtons.OKCancel)
540:            If dlgPermissionChangeCheck = Windows.Forms.DialogResult.OK Then
545:                cmdEnableSecurity_Click(sender, e)
550:                bolUpdateSecurityonAccount = False
555:            Else
560:                bolUpdateSecurityonAccount = False
565:            End If
570:        End If
            '***************************************
575:    Catch ex As Exception
580:        MsgBox(strGlobalErrorString & vbCrLf & _
               "Procedure: " & "PRINEREX.frmSecurity.frmSecurity_FormClosing " & vbCrLf & _
                   Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
585:    End Try
    End Sub

End Class
