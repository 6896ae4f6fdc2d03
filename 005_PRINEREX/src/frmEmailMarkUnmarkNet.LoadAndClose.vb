' Handles the form's opening and closing around a grid of email mark settings. Loading clears the
' shared flag bolCellChanged, fills the grid and shows cmdCreate only when
' bolDisplayMenuSMTP_OutlookGlobal is False. Closing reads that flag and, on OK, writes
' dsEmailMarkUnmark through one of two data adapters chosen by intDatabase. The numbered labels
' feed Err.Erl in the error messages.
Imports Infragistics.Win.UltraWinGrid
Partial Public Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The close is cancelled only by an error. Choosing Cancel leaves without saving, and an error
    ''' during the save is reported and keeps the form open. The prompt appears only while
    ''' bolCellChanged is True.
    ''' </summary>
    Private Sub frmEmailMarkUnmarkNet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim intResponse As DialogResult
5:      Try
10:         If bolCellChanged = True Then
15:
20:             intResponse = MessageBox.Show("You have modified values but have not saved the changes.  Click OK to Save, or Cancel to Exit", "Confirm Save", MessageBoxButtons.OKCancel)
25:             If intResponse = DialogResult.OK Then
30:                 UltraGrid1.UpdateData()
35:                 Select Case intDatabase
                        ' UpdateData first commits any grid cell still being edited into the
                        ' dataset, so the adapter's Update also writes that last change.
                        Case 1
40:                         daEmailMarkUnmarkBRD.Update(dsEmailMarkUnmark)
45:
                        Case 2
50:                         daEmailMarkUnmark.Update(dsEmailMarkUnmark)
55:
                        ' Any other value saves nothing, and the form still closes.
                        Case Else
                            ' ** Should always be 1 or 2.
                    End Select


                Else
60:

                End If

65:
            End If
70:

        Catch ex As Exception
75:         MsgBox(strGlobalErrorString & vbCrLf & _
     "Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.frmEmailMarkUnmarkNet_FormClosing " & vbCrLf & _
     Err.Description & vbCrLf & _
     "Error Number: " & Err.Number & vbCrLf & _
     "Line #: " & Err.Erl & _
     vbCrLf & strGlobalErrorStringEnd, MsgBoxStyle.OkOnly)
            ' Keeps the form open after a failed save so the edits are not lost; the flag is
            ' unchanged, so the next close prompts again.
            e.Cancel = True
80:
        End Try
    End Sub


    ''' <summary>
    ''' The flag is cleared before the grid loads, so the close prompt starts from an unmodified
    ''' state.
    ''' </summary>
    Private Sub frmEmailMarkUnmarkNet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
85:     Try
90:         bolCellChanged = False
95:
            ' If loading fails, the error is shown and the form still opens.
            EmailMarkUnmarkLoadGrid()

100:        If bolDisplayMenuSMTP_OutlookGlobal = True Then
105:            cmdCreate.Visible = False
110:
            Else
115:            cmdCreate.Visible = True
120:
            End If

125:

        Catch ex As Exception
130:        MsgBox(strGlobalErrorString & vbCrLf & _
"Procedure: " & "PRINEREX.frmEmailMarkUnmarkNet.frmEmailMarkUnmarkNet_Load " & vbCrLf & _
Err.Description & vbCrLf & _
"Error Number: " & Err.Number & vbCrLf & _
"Line #: " & Err.Erl & _
vbCrLf & strGlobalErrorStringEnd, MsgBoxStyle.OkOnly)
135:
        End Try
    End Sub

End Class
