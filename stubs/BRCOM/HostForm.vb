'Stand-in for BRCOM.exe, the host program (a VB6 program that is not in the tree) that created PRINEREX's
'main screen in its window, called its public methods and answered its commands. It does the host's part and
'no more: the host's own work is not rebuilt, each command it receives is shown in its status line and log.
Public Class HostForm
    Inherits Form

    Private ReadOnly status As New StatusStrip()
    Private ReadOnly statusText As New ToolStripStatusLabel()

    Public Sub New()
        Text = "BRCOM"
        ClientSize = New Size(1024, 700)
        status.Items.Add(statusText)
        Controls.Add(status)
        Report("BRCOM started")
    End Sub

    'Shows a line in the status line and appends it to BRCOM.log beside the program.
    Public Sub Report(line As String)
        statusText.Text = line
        File.AppendAllText(Path.Combine(Application.StartupPath, "BRCOM.log"), Now.ToString("s") & " " & line & Environment.NewLine)
    End Sub
End Class
