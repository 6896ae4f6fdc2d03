''' <summary>
''' Form class whose code handles the shared tab page's Paint event without drawing anything.
''' </summary>
Public Class frmOptionsNET2

    ''' <summary>
    ''' The empty body adds no drawing, so each repaint shows the default look.
    ''' </summary>
    Private Sub UltraTabSharedControlsPage1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles UltraTabSharedControlsPage1.Paint

    End Sub
End Class
