'The host's part, as the host stand-in does it, from the program's start on the Sample account: the QuickBooks Online
'screen's commands and import, the account's name as accounts.brd holds it, and the options dialog's commands.
Public Class HostTests
    Implements IClassFixture(Of QuickBooksOnlineService)

    ''' <summary>
    ''' Like ExportTests, the class shares one QuickBooksOnlineService across its tests.
    ''' </summary>
    Public Sub New(service As QuickBooksOnlineService)
    End Sub

    ''' <summary>
    ''' The log sits beside the test binaries, where other runs also write.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = Path.Combine(Application.StartupPath, "BRCOM.log")

    'The lines written to BRCOM.log since the mark (a length of the log), without their time. The log is beside the
    'test host, which other test runs share: a test looks for its own lines among them.
    Private Shared Function LogSince(mark As Long) As String()
        ' FileShare.ReadWrite allows reading while the host keeps the log open for writing.
        ' Seeking to the mark skips earlier content.
        Using s As New FileStream(LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
            s.Position = mark
            ' Empty lines are dropped, and each line loses everything up to its first space. A
            ' line without a space gives IndexOf -1, so Substring(0) keeps it whole.
            Return r.ReadToEnd().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Substring(l.IndexOf(" "c) + 1)).ToArray()
        End Using
    End Function

    Private Shared Function LogMark() As Long
        ' Gives 0 when no log exists yet, so LogSince then reads the whole file.
        Return If(File.Exists(LogFile), New FileInfo(LogFile).Length, 0)
    End Function

    <Fact>
    Public Sub TheQuickBooksOnlineScreensProfileCommandsAndProcessReachTheHost()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            DirectCast(Screen.Member(main, "QuickBooksIntegrationToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Screen.Pump(1000)
            Dim qbo = Application.OpenForms.OfType(Of PRINEREX.frmQuickBooksOnline)().Last() 'the one this test opened
            Dim mark = LogMark()
            Screen.Click(Screen.Member(qbo, "btnProfilesAdd"))
            Screen.Click(Screen.Member(qbo, "btnProfilesRefresh2"))
            Dim profiles = DirectCast(Screen.Member(qbo, "ugProfiles4"), Infragistics.Win.UltraWinGrid.UltraGrid)
            profiles.Selected.Rows.Add(profiles.Rows(0))
            Screen.Click(Screen.Member(qbo, "btnProfilesEdit"))
            CType(Screen.Member(qbo, "dtQBOEStart"), Object).Value = New Date(2026, 12, 1)
            CType(Screen.Member(qbo, "dtQBOEEnd"), Object).Value = New Date(2026, 12, 31)
            Screen.Click(Screen.Member(qbo, "cmdViewTransactions"))
            Screen.Click(Screen.Member(qbo, "cmdProcess"))
            Screen.Pump(500)
            ' The CEV line carries the sourceseq of the first profile row, which was selected
            ' before Edit.
            Dim expected = {"Command received: CEVA (0, )", "Command received: CEV (" & CStr(profiles.Rows(0).Cells("sourceseq").Value) & ", )",
                            "QuickBooks Online import: the rows of tblHoldingGLIntegration (mode 3)"}
            ' Intersect yields the log's lines that are in expected, once each, in log order. The
            ' assertion therefore needs every expected line, in this order, while extra lines are
            ' ignored.
            Assert.Equal(expected, LogSince(mark).Intersect(expected))
            ' Processing hides the screen.
            Assert.False(qbo.Visible)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AfterTheAchTileTheAbaUpdateRefusesTheSampleAccount()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            ' Button1 runs the update on the Sample account. The dialog is then closed so that the
            ' menu click returns.
            Screen.WhenShown("frmABAUpdate", Sub(f)
                                              Screen.Click(Screen.Member(f, "Button1"))
                                              Screen.Pump(300)
                                              f.Close()
                                          End Sub)
            DirectCast(Screen.Member(main, "ManualUpdateToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Assert.Equal({"Please run the ABA Update routine from a user created account (not Sample)"}, screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EachOptionsButtonSendsTheCommandOfItsMenuItem()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            ' Maps each button to the command its menu item sends. The buttons are clicked in key
            ' order, and the expected lines follow the values in the same order.
            Dim commands = New Dictionary(Of String, String) From {
                {"cmdSEC", "MNUFILEACHSETUP"}, {"cmdTransmission", "MNUFILEOPTSTRANSMIT"}, {"cmdAccountsMaintain", "MNUFILEMAINTENANCE"},
                {"cmdDeleteData", "MNUFILEDELETEACCOUNT"}, {"cmdMigratetoSQL", "MNUFILEMIGRATETOSQL"},
                {"cmdMigrateToCitrix", "MNUFILEMIGRATECITRIX"}, {"UltraButton2", "MNUFILEMANAGECITRIX"}}
            'Name/Location is the program's own: it offers the stored file's name and folder to change.
            account.Query("UPDATE tblPersistent SET PosPayDefIssueFileName = '" & Path.Combine(account.Folder, "ACH.txt") & "'")
            ' Holds the form shown by Name/Location. The nested WhenShown is registered before
            ' cmdNameLocation is clicked, so it can catch that form.
            Dim saveAs As Form = Nothing
            Dim mark = LogMark()
            Screen.WhenShown("frmOptionsNET3", Sub(f)
                                                For Each button In commands.Keys
                                                    Screen.Click(Screen.Member(f, button))
                                                Next
                                                Screen.WhenShown("DialogForm", Sub(d)
                                                                                   saveAs = d
                                                                                   d.Close()
                                                                               End Sub)
                                                Screen.Click(Screen.Member(f, "cmdNameLocation"))
                                                f.Close()
                                            End Sub)
            Screen.ClickTool(main, "AppOptions")
            ' Every option command is expected with sequence 0 and an empty second argument.
            Dim expected = commands.Values.Select(Function(c) "Command received: " & c & " (0, )").ToArray()
            Assert.Equal(expected, LogSince(mark).Intersect(expected))
            Assert.NotNull(saveAs)
            ' None of these commands may show a message.
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub
End Class
