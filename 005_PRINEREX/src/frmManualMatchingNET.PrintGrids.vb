' Print previews of the bank and GL grids share one grid print document and one preview dialog;
' each handler points the document at its grid, attaches it to the dialog and shows it modally.
' Since the document is shared, its Grid is reassigned before every preview. Exceptions appear in
' a message box between the global error strings.
Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    Private Sub btnToolStripBankPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolStripBankPrint.Click
2555:   Try
2560:       UltraGridPrintDocument1.Grid = Me.ugBankGrid

2565:       UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1

2570:       UltraPrintPreviewDialog1.ShowDialog(Me)

2575:
        Catch ex As Exception
2580:       MsgBox(strGlobalErrorString & vbCrLf & _
                "Procedure: " & "PRINEREX.frmManualMatchingNET.btnToolStripBankPrint_Click " & vbCrLf & _
                Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2585:
        End Try
    End Sub

    Private Sub btnToolStripGLPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolStripGLPrint.Click
2590:   Try
2595:       UltraGridPrintDocument1.Grid = Me.ugGLGrid

2600:       UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1

2605:       UltraPrintPreviewDialog1.ShowDialog(Me)

2610:
        Catch ex As Exception
2615:       MsgBox(strGlobalErrorString & vbCrLf & _
                "Procedure: " & "PRINEREX.frmManualMatchingNET.btnToolStripGLPrint_Click " & vbCrLf & _
                Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2620:
        End Try
    End Sub
End Class
