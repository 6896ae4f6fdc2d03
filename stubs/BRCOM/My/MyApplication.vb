Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.BRCOM.HostForm()
        End Sub
    End Class
End Namespace
