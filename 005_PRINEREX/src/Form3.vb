Option Strict Off
Option Explicit On

''' <summary>A blank form that frmMainNET creates with its other child screens; it shows nothing of its own.</summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Form3"
        Me.ClientSize = New Size(284, 261)
    End Sub
End Class
