Imports System.Diagnostics
Imports System.Threading

'Runs SimpleRestart and FinishUpdateNET as a person starts them: from a folder of their own, under the display.
Public Class Programs

    ''' <summary>
    ''' Base folder of the test run, where the built programs and every library they load are found.
    ''' </summary>
    Private Shared ReadOnly BuiltDir As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Gives each test a folder of its own under the temp path, unique by a GUID, with copies of
    ''' the named programs and of every .dll in the build folder, so no two runs share files.
    ''' </summary>
    Private Shared Function NewAppFolder(ParamArray programs As String()) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "restart-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each p In programs
            File.Copy(Path.Combine(BuiltDir, p), Path.Combine(dir, p))
        Next
        'The libraries that the host loads.
        For Each dll In Directory.GetFiles(BuiltDir, "*.dll")
            File.Copy(dll, Path.Combine(dir, Path.GetFileName(dll)))
        Next
        Return dir
    End Function

    ''' <summary>
    ''' Programs run under mono from their own folder. MONO_IOMAP=all lets Mono resolve
    ''' Windows-style paths, with backslashes and any letter case, that the programs build.
    ''' </summary>
    Private Shared Function Start(dir As String, program As String) As Process
        Dim info As New ProcessStartInfo("mono", Path.Combine(dir, program)) With {.WorkingDirectory = dir, .UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    'Waits for a visible window with the given title and presses Return in it.
    Private Shared Function AnswerWindow(title As String, seconds As Integer) As Boolean
        ' Polls until the deadline. xdotool prints one window id per line, and the first match
        ' gets focus and a Return key press. A False result means no visible window with that
        ' title appeared within the given seconds.
        Dim until = Now.AddSeconds(seconds)
        Do While Now < until
            Dim x As New ProcessStartInfo("xdotool", "search --onlyvisible --name """ & title & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Dim p = Process.Start(x)
            Dim ids = p.StandardOutput.ReadToEnd().Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            p.WaitForExit()
            If ids.Length > 0 Then
                Process.Start(New ProcessStartInfo("xdotool", "windowfocus --sync " & ids(0) & " key Return") With {.UseShellExecute = False}).WaitForExit()
                Return True
            End If
            Thread.Sleep(500)
        Loop
        Return False
    End Function

    Private Shared Function WaitForFile(file As String, seconds As Integer) As Boolean
        Dim until = Now.AddSeconds(seconds)
        ' Checks once more after the loop, so a file that appears at the deadline still counts.
        Do Until IO.File.Exists(file) OrElse Now > until
            Thread.Sleep(250)
        Loop
        Return IO.File.Exists(file)
    End Function

    Private Shared Sub StopAll(dir As String)
        ' pkill -f matches whole command lines, so it ends every process started as "mono
        ' <dir>/...", which includes a host left running by the test. It runs in Finally so such
        ' windows never outlive a failing test.
        Process.Start(New ProcessStartInfo("pkill", "-f " & dir) With {.UseShellExecute = False}).WaitForExit()
    End Sub

    <Fact>
    Public Sub SimpleRestartStartsTheHostBesideItAndCloses()
        Dim dir = NewAppFolder("SimpleRestart.exe", "BRCOM.exe")
        Try
            Dim restart = Start(dir, "SimpleRestart.exe")
            ' BRCOM.log appearing in the folder is the sign the host ran: HostForm.Report writes
            ' it beside the program as soon as the form is built.
            Assert.True(restart.WaitForExit(30000), "SimpleRestart did not close itself")
            Assert.True(WaitForFile(Path.Combine(dir, "BRCOM.log"), 30), "BRCOM.exe was not started")
        Finally
            StopAll(dir)
        End Try
    End Sub

    <Fact>
    Public Sub SimpleRestartWithoutTheHostShowsItsError()
        Dim dir = NewAppFolder("SimpleRestart.exe")
        Try
            Dim restart = Start(dir, "SimpleRestart.exe")
            ' Without BRCOM.exe beside it, SimpleRestart must show a window with its own name and
            ' still be running when Return has been pressed in it.
            Assert.True(AnswerWindow("SimpleRestart", 30), "no error message was shown")
            Assert.False(restart.HasExited)
        Finally
            StopAll(dir)
        End Try
    End Sub

    <Fact>
    Public Sub FinishUpdateCopiesTheVersionedFilesKeepsTheOriginalsAndRestarts()
        Dim dir = NewAppFolder("FinishUpdateNET.exe", "BRCOM.exe")
        Dim reports = Path.Combine(dir, "Reports")
        Directory.CreateDirectory(reports)
        ' The Reports folder holds the versioned copies ("new") and the folder holds the current
        ' files ("old"), so each side's content shows where a file came from.
        File.Copy(Path.Combine(BuiltDir, "BRCOM.exe"), Path.Combine(reports, "BRCOM_201401.exe"))
        For Each ext In {".dll", ".xml", ".pdb", ".tlb"}
            File.WriteAllText(Path.Combine(dir, "PRINEREX" & ext), "old")
            File.WriteAllText(Path.Combine(reports, "PRINEREX_201401" & ext), "new")
        Next
        'The new library is the real one, which the restarted host loads.
        File.Copy(Path.Combine(BuiltDir, "PRINEREX.dll"), Path.Combine(reports, "PRINEREX_201401.dll"), True)
        ' The email program is updated the same way as the library's files.
        File.WriteAllText(Path.Combine(dir, "daldalix_email.exe"), "old")
        File.WriteAllText(Path.Combine(reports, "daldalix_email_201401.exe"), "new")
        Try
            Dim update = Start(dir, "FinishUpdateNET.exe")
            ' The update counts as complete only when a window titled "Update Complete" appears
            ' and is answered. The program must then close itself.
            Assert.True(AnswerWindow("Update Complete", 60), "the update did not complete")
            Assert.True(update.WaitForExit(60000), "FinishUpdateNET did not close itself")
            ' For PRINEREX.xml, for example, the folder's copy must equal
            ' Reports\PRINEREX_201401.xml byte for byte, and PRINEREX_orig.xml must still hold
            ' "old".
            For Each f In {"PRINEREX.dll", "PRINEREX.xml", "PRINEREX.pdb", "PRINEREX.tlb", "daldalix_email.exe"}
                Assert.Equal(File.ReadAllBytes(Path.Combine(reports, Path.GetFileNameWithoutExtension(f) & "_201401" & Path.GetExtension(f))), File.ReadAllBytes(Path.Combine(dir, f)))
                Assert.Equal("old", File.ReadAllText(Path.Combine(dir, Path.GetFileNameWithoutExtension(f) & "_orig" & Path.GetExtension(f))))
            Next
            ' The host's original is only checked for existence, since its content is the built
            ' host itself.
            Assert.True(File.Exists(Path.Combine(dir, "BRCOM_orig.exe")))
            Assert.True(WaitForFile(Path.Combine(dir, "BRCOM.log"), 30), "BRCOM.exe was not started")
        Finally
            StopAll(dir)
        End Try
    End Sub

    <Fact>
    Public Sub FinishUpdateOfTheLibraryAloneRestartsTheHost()
        'A folder without the library's .xml, .pdb and .tlb or the email program, and an update of the library alone.
        Dim dir = NewAppFolder("FinishUpdateNET.exe", "BRCOM.exe")
        Dim reports = Path.Combine(dir, "Reports")
        Directory.CreateDirectory(reports)
        ' Only the library has a versioned copy here. The update must still keep PRINEREX_orig.dll
        ' and start the host, even though the other files are absent.
        File.Copy(Path.Combine(BuiltDir, "PRINEREX.dll"), Path.Combine(reports, "PRINEREX_201401.dll"))
        Try
            Dim update = Start(dir, "FinishUpdateNET.exe")
            Assert.True(AnswerWindow("Update Complete", 60), "the update did not complete")
            Assert.True(update.WaitForExit(60000), "FinishUpdateNET did not close itself")
            Assert.True(File.Exists(Path.Combine(dir, "PRINEREX_orig.dll")))
            Assert.True(WaitForFile(Path.Combine(dir, "BRCOM.log"), 30), "BRCOM.exe was not started")
        Finally
            StopAll(dir)
        End Try
    End Sub
End Class
