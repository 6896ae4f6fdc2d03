''' <summary>
''' Shows a wait cursor while the form is open and puts back the default cursor when it closes. Any
''' exception in either handler is reported in a message box built from the global error strings,
''' the procedure name and the error's description, number and line.
''' </summary>
Public Class frmProgressBar
    ''' <summary>
    ''' Undoes the wait cursor that the Load handler set.
    ''' </summary>
    Private Sub frmProgressBar_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
10:     Try
12:         Cursor.Current = Cursors.Default

14:
        Catch ex As Exception
16:         MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmProgressBar.closed " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
18:
        End Try
    End Sub

    ''' <summary>
    ''' The wait cursor stays until the Closed handler resets it.
    ''' </summary>
    Private Sub frmProgressBar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
20:     Try

22:         Cursor.Current = Cursors.WaitCursor

24:
        Catch ex As Exception
26:         MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmProgressBar.Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
28:
        End Try
    End Sub
End Class
