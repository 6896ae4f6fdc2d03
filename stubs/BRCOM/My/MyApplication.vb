Namespace My
    Partial Friend Class MyApplication
        'Started as "<folder>\BRCOM.exe" (as SimpleRestart and FinishUpdateNET start it), Mono looks for the
        'program's libraries beside a path it cannot read: they are loaded from the folder the program is in.
        Protected Overrides Function OnInitialize(commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            Dim folder = IO.Path.GetDirectoryName(GetType(MyApplication).Assembly.Location.Replace("\", "/"))
            AddHandler AppDomain.CurrentDomain.AssemblyResolve,
                Function(sender, e)
                    Dim file = IO.Path.Combine(folder, New Reflection.AssemblyName(e.Name).Name & ".dll")
                    Return If(IO.File.Exists(file), Reflection.Assembly.LoadFrom(file), Nothing)
                End Function
            Return MyBase.OnInitialize(commandLineArgs)
        End Function

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.BRCOM.HostForm()
        End Sub
    End Class
End Namespace
