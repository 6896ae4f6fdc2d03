''' <summary>
''' A dialog that asks for a description of an offsetting record and records the user's decision in
''' shared variables before it closes. On load it pre-fills the description from
''' strOffestdescription and shows the amount in dblRoundingAmount. Save requires a non-empty
''' description once single quotes, double quotes and semicolons are removed. It then stores that
''' cleaned text, sets bolContinueForceMatch and sets bolImportingOffsetRecord from the rdCreateGL
''' choice. Cancel clears all three values.
''' </summary>
Public Class frmForceMatch

    Private Sub cmdOOBSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdOOBSave.Click
5:
        Try
10:
            ' The check runs on the text with the removed characters already taken out, so input
            ' made only of those characters, such as "';", is treated as empty.
            If Len(Replace(Replace(Replace(txtOffsetDescription.Text, "'", ""), Chr(34), ""), ";", "")) < 1 Then
15:
                MessageBox.Show("You must enter in a description for the Offset Record.", "Offset Description Required")
20:
                Exit Sub
            End If

30:
            ' The stored text has the same three characters removed as the check above, so a
            ' description that passes the check is never stored empty.
            strOffestdescription = txtOffsetDescription.Text

35:
            strOffestdescription = Replace(strOffestdescription, "'", "")
40:
            strOffestdescription = Replace(strOffestdescription, Chr(34), "")
45:
            strOffestdescription = Replace(strOffestdescription, ";", "")

50:
            bolContinueForceMatch = True

55:
            ' Only the unchecked state of rdCreateGL marks the offset as imported, so the flag is
            ' always left set one way or the other on save.
            If rdCreateGL.Checked = True Then
60:
                bolImportingOffsetRecord = False
65:
            Else
70:
                bolImportingOffsetRecord = True
75:
            End If

80:
            Me.Close()
85:
        Catch ex As Exception
90:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmForceMatch.cmdOOBSave_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
95:

        End Try
    End Sub

    Private Sub cmdOOBCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdOOBCancel.Click
100:
        Try
105:
            ' Cancel resets every shared value, so a dismissed dialog leaves no flag or
            ' description from an earlier save.
            bolContinueForceMatch = False
110:
            bolImportingOffsetRecord = False
115:
            strOffestdescription = ""
120:
            Me.Close()
125:
        Catch ex As Exception
130:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmForceMatch.cmdOOBCancel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
135:

        End Try
    End Sub

    Private Sub frmForceMatch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
140:
        Try
145:
            ' After a Cancel the box opens empty, because Cancel cleared this value.
            txtOffsetDescription.Text = strOffestdescription

150:
            ' The amount is formatted to two decimals, so 12.5 is shown as "$12.50".
            Label3.Text = "You can match the selected records." & vbNewLine & _
                            vbNewLine & "However, to remain in balance, the system will automatically create a new, offsetting record for the difference of $" & dblRoundingAmount.ToString("0.00") & ""
155:
        Catch ex As Exception
160:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmForceMatch.frmForceMatch_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
165:

        End Try
    End Sub

    Private Sub PictureBox9_Click(sender As Object, e As System.EventArgs) Handles PictureBox9.Click

    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub rdCreateGL_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdCreateGL.CheckedChanged

    End Sub
End Class
