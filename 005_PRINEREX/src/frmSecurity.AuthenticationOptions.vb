' Handles the authentication options on the security form: two radio buttons, pictures that select
' radio buttons, and the strong-password check box. The rdUACPrompt and rdUACWindowsAuth handlers
' do nothing beyond setting bolUpdateSecurityonAccount. The strong-password box writes straight to
' tblpersistent2 through one of two commands chosen by intDatabase. It then copies the value into
' dsturnonsecurity and bolRequireStrongPWD, and raises the form's event. Each handler shows any
' exception in a message box built from the shared error strings and the numbered labels that
' Err.Erl reports.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature of the form's event: a sequence number, an action string and a report name.
    ''' chkStrongPasswords_CheckedChanged raises it with 0, "REFRESHP2" and an empty name.
    ''' </summary>
    Public Delegate Sub frmSecurityeventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    ''' <summary>
    ''' CheckedChanged fires both when the button gains the check and when it loses it, so either
    ''' direction sets the flag. Nothing in this file clears the flag.
    ''' </summary>
    Private Sub rdUACPrompt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdUACPrompt.CheckedChanged

8620:   Try

8625:       bolUpdateSecurityonAccount = True
8630:
        Catch ex As Exception
8635:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.rdUACPrompt_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & _
            "Error Number: " & Err.Number & vbNewLine & _
            "Line #: " & Err.Erl & vbNewLine & _
            strGlobalErrorStringEnd)
8640:
        End Try


    End Sub

    ''' <summary>
    ''' Works like rdUACPrompt_CheckedChanged: any change of this button marks the account security
    ''' for update.
    ''' </summary>
    Private Sub rdUACWindowsAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdUACWindowsAuth.CheckedChanged

8645:   Try

8650:       bolUpdateSecurityonAccount = True
8655:

        Catch ex As Exception
8660:       MsgBox(strGlobalErrorString & vbNewLine & _
            "Procedure: PRINEREX.frmSecurity.rdUACWindowsAuth_CheckedChanged " & vbNewLine & _
            Err.Description & vbNewLine & _
            "Error Number: " & Err.Number & vbNewLine & _
            "Line #: " & Err.Erl & vbNewLine & _
            strGlobalErrorStringEnd)
8665:
        End Try

    End Sub

    ''' <summary>
    ''' Saves the setting as soon as the box changes, so nothing waits for a later save. If
    ''' ExecuteNonQuery throws, the dataset, bolRequireStrongPWD and the event are all skipped,
    ''' while the box keeps its new state.
    ''' </summary>
    Private Sub chkStrongPasswords_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStrongPasswords.CheckedChanged
8670:   Try

8675:       Select Case intDatabase
                ' This branch puts True/False literals in the SQL. The UPDATE has no WHERE clause,
                ' so every row of tblpersistent2 gets the value. Row 0 of the first table in
                ' dsturnonsecurity is then set to match, so the cached copy agrees without a
                ' reload.
                Case 1
8680:               If chkStrongPasswords.Checked = True Then

8685:                   cmdturnonsecurityBRD.CommandText = "Update tblpersistent2 set fldPers2bool9 = True"
8690:                   cmdturnonsecurityBRD.ExecuteNonQuery()
8695:                   dsturnonsecurity.Tables(0).Rows(0).Item("fldPers2bool9") = True
8700:                   bolRequireStrongPWD = True
8705:
                    Else
8710:                   cmdturnonsecurityBRD.CommandText = "Update tblpersistent2 set fldPers2bool9 = False"
8715:                   cmdturnonsecurityBRD.ExecuteNonQuery()
8720:                   dsturnonsecurity.Tables(0).Rows(0).Item("fldPers2bool9") = False
8725:                   bolRequireStrongPWD = False
8730:
                    End If
8735:
                ' This branch writes 1/0 instead of True/False and uses cmdturnonsecurity. For any
                ' intDatabase value other than 1 or 2, both branches are skipped, but the
                ' REFRESHP2 event is still raised.
                Case 2
8740:               If chkStrongPasswords.Checked = True Then

8745:                   cmdturnonsecurity.CommandText = "Update tblpersistent2 set fldPers2bool9 = 1"
8750:                   cmdturnonsecurity.ExecuteNonQuery()
8755:                   dsturnonsecurity.Tables(0).Rows(0).Item("fldPers2bool9") = True
8760:                   bolRequireStrongPWD = True
8765:
                    Else
8770:                   cmdturnonsecurity.CommandText = "Update tblpersistent2 set fldPers2bool9 = 0"
8775:                   cmdturnonsecurity.ExecuteNonQuery()
8780:                   dsturnonsecurity.Tables(0).Rows(0).Item("fldPers2bool9") = False
8785:                   bolRequireStrongPWD = False
8790:
                    End If
8795:

            End Select

8800:       RaiseEvent frmSecurity(0, "REFRESHP2", "")
8805:
        Catch ex As Exception
8810:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.chkStrongPasswords_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & _
"Error Number: " & Err.Number & vbNewLine & _
"Line #: " & Err.Erl & vbNewLine & _
strGlobalErrorStringEnd)
8815:
        End Try
    End Sub

    Private Sub UltraGroupBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraGroupBox4.Click

    End Sub


    ''' <summary>
    ''' Lets the picture act as a click target for rdAccountPrompt. Setting Checked on a button that
    ''' is already checked raises no CheckedChanged.
    ''' </summary>
    Private Sub picAuthenticationPrompt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAuthenticationPrompt.Click
8820:   Try

8825:       rdAccountPrompt.Checked = True
8830:
        Catch ex As Exception

8835:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picAuthenticationPrompt_Click " & vbNewLine & Err.Description & vbNewLine & _
            "Error Number: " & Err.Number & vbNewLine & _
            "Line #: " & Err.Erl & vbNewLine & _
            strGlobalErrorStringEnd)
8840:
        End Try
    End Sub

    ''' <summary>
    ''' Lets the picture act as a click target for rdWindowsAuth. Setting Checked on a button that
    ''' is already checked raises no CheckedChanged.
    ''' </summary>
    Private Sub picAuthenticationIntegrated_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAuthenticationIntegrated.Click
8845:   Try
8850:       rdWindowsAuth.Checked = True
8855:

        Catch ex As Exception

8860:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picAuthenticationIntegrated_Click " & vbNewLine & Err.Description & vbNewLine & _
            "Error Number: " & Err.Number & vbNewLine & _
            "Line #: " & Err.Erl & vbNewLine & _
            strGlobalErrorStringEnd)
8865:
        End Try
    End Sub

    ''' <summary>
    ''' Checking rdUACPrompt raises its CheckedChanged, which sets bolUpdateSecurityonAccount. If
    ''' the button is already checked, no event fires and the flag is left as it was.
    ''' </summary>
    Private Sub picSegregationPrompt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSegregationPrompt.Click
8870:   Try
8875:       rdUACPrompt.Checked = True
8880:
        Catch ex As Exception

8885:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picSegregationPrompt_Click " & vbNewLine & Err.Description & vbNewLine & _
            "Error Number: " & Err.Number & vbNewLine & _
            "Line #: " & Err.Erl & vbNewLine & _
            strGlobalErrorStringEnd)
8890:
        End Try
    End Sub

    ''' <summary>
    ''' Raises rdUACWindowsAuth_CheckedChanged the same way, but only when the button was not
    ''' already checked.
    ''' </summary>
    Private Sub picSegregationIntegrated_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSegregationIntegrated.Click
8895:   Try
8900:       rdUACWindowsAuth.Checked = True
8905:

        Catch ex As Exception

8910:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.picSegregationIntegrated_Click " & vbNewLine & Err.Description & vbNewLine & _
            "Error Number: " & Err.Number & vbNewLine & _
            "Line #: " & Err.Erl & vbNewLine & _
            strGlobalErrorStringEnd)
8915:
        End Try
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
8920:   Try
8925:
        Catch ex As Exception
8930:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.cmdHelp_Click " & vbNewLine & Err.Description & vbNewLine & _
                        "Error Number: " & Err.Number & vbNewLine & _
                        "Line #: " & Err.Erl & vbNewLine & _
                        strGlobalErrorStringEnd)
8935:
        End Try

    End Sub

End Class
