Imports System.Net
Imports System.Net.Sockets

'Jobs carried through to their result, each from the program's start on the Sample account: security's Change
'Password, the SFTP transmission, the account name, the service packs and the video screen.
Public Class JobResultTests

    'Change Password as the logged-on user: old, new and confirmed password, then Update and Close.
    Private Shared Sub ChangePassword(main As PRINEREX.frmMainNET, user As String, old As String, [new] As String)
        ' Selects the user whose password the dialog then changes; the final assertion reads each
        ' user's stored password, so the old password passed here must be that user's current one.
        main.LoginName(user)
        ' Registered before the tool click that opens the dialog, so the fields are filled in
        ' while it is shown; both confirmation boxes get the same new password so that they agree.
        Screen.WhenShown("frmChangePassword", Sub(f)
                                                  Screen.Member(f, "txtTSExistingPWD").Text = old
                                                  Screen.Member(f, "txtTSPWDConfirm1").Text = [new]
                                                  Screen.Member(f, "txtTSPWDConfirm2").Text = [new]
                                                  Screen.Click(Screen.Member(f, "cmdUpdateTSPWD"))
                                                  ' Closing after Update ends the dialog, so the tool
                                                  ' click below returns and the caller can go on.
                                                  Screen.Click(Screen.Member(f, "cmdClosePWD"))
                                              End Sub)
        Screen.ClickTool(main, "ChangeUserPWD")
    End Sub

    ''' <summary>
    ''' Opens the account three times with different security settings written to the database, then
    ''' checks both the stored passwords and the six messages in the order they were shown.
    ''' </summary>
    <Fact>
    Public Sub TwoUsersChangeTheirPasswordsOnceSecurityIsOnAndTheAccountOpenedAgain()
        Using account As New TestAccount(), screen As New Screen()
            ' A second user with UserNumber 2, so the ORDER BY in the final query lists the
            ' existing first user's password before this one's.
            account.Query("INSERT INTO ztblPPSampleData (UserNumber, fldUser, fldPassword, fldRole, fldGroup) VALUES (2, 'carol', 'carol1', 'Users', 3)")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            ' Security is not yet turned on, so this click only gives the first expected message,
            ' that security is not enabled.
            Screen.ClickTool(JobTests.OpenHome(host, "ACH Universal"), "ChangeUserPWD")
            ' Closed before the database is changed; a new HostForm is created afterwards so that
            ' the account is opened with the new settings.
            host.Close()
            'Role-based security as frmSecurity saves it, then the account opened again.
            account.Query("UPDATE tblPersistent2 SET fldRequireDesktopLogin = 1, fldDisableRecordDeletions = 1")
            host = New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            ' The SQL password part of the same dialog, given the password the program currently
            ' holds in Module1; it gives the second expected message, the one with a lowercase p,
            ' before the two user changes give the next two.
            Screen.WhenShown("frmChangePassword", Sub(f)
                                                      Screen.Member(f, "txtSQLPWD").Text = PRINEREX.Module1.strSQLPassword
                                                      Screen.Member(f, "txtSQLNewPWD").Text = "pw"
                                                      Screen.Member(f, "txtSQLConfirmPWD").Text = "pw"
                                                      Screen.Click(Screen.Member(f, "cmdUpdateSQLPWD"))
                                                  End Sub)
            Screen.ClickTool(main, "ChangeUserPWD")
            ' The first user's change comes before the second user's, and the second user's new
            ' password here becomes the old password of the change made in the third opening.
            ChangePassword(main, "Admin", "password", "admin2")
            ChangePassword(main, "carol", "carol1", "carol2")
            'The roles are in force: a clerk may not back up.
            main.VB6UACVariables("Clerks")
            ' If the click opens the backup form instead of refusing, the timer closes it after
            ' half a second so that PerformClick can return; the timer is disposed when the block
            ' ends.
            Using closer As New Timer With {.Interval = 500}
                ' ToList copies the open backup forms first, because closing one changes
                ' Application.OpenForms while it would still be enumerated.
                AddHandler closer.Tick, Sub() Application.OpenForms.OfType(Of PRINEREX.frmBackupRestore)().ToList().ForEach(Sub(f) f.Close())
                closer.Start()
                DirectCast(Screen.Member(main, "BackupRestoreToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            End Using
            host.Close()
            'Account security without roles (the account's own prompt), the account opened again.
            account.Query("UPDATE tblPersistent2 SET fldRequireDesktopLogin = 0")
            host = New BRCOM.HostForm("Sample", account.Folder)
            ' Opened again with desktop login off; passing the password set in the second opening
            ' shows that change was kept across closing and reopening the account.
            ChangePassword(JobTests.OpenHome(host, "ACH Universal"), "carol", "carol2", "carol3")
            ' Reads every password in UserNumber order and compares the whole array, so an extra
            ' row or a different order fails too.
            Assert.Equal({"admin2", "carol3"}, account.Query("SELECT fldPassword FROM ztblPPSampleData ORDER BY UserNumber").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
            ' Each message is cut at its first period and the period is put back, so only the
            ' first sentence is compared: a message such as "A. B" becomes "A.", and one with no
            ' period gets a period appended.
            Assert.Equal({"You do not have security enabled for this account.", "Your password has been updated.", "Your Password has been updated.", "Your Password has been updated.", "You do not have appropriate permissions to run a backup.", "Your Password has been updated."}, screen.Messages.Select(Function(m) m.Split("."c)(0) & ".").ToArray())
            host.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the transmission twice in one session, first against the test SFTP server with a wrong
    ''' password and then with the right one, and checks that the second run copies the file
    ''' unchanged.
    ''' </summary>
    <Fact>
    Public Sub AfterAWrongPasswordTheNextTransmissionSendsTheFile()
        Using bank As New BankSftpServer(), account As New TestAccount(), screen As New Screen()
            Dim issue = Path.Combine(account.Folder, "pospay_issue.txt")
            ' A one-line issue file in the account folder; its exact text is compared with the
            ' copy the server receives.
            File.WriteAllText(issue, "0123456789,001001,250.00,20240103" & vbCrLf)
            TransmitTests.PointAtBank(account, bank, "not-the-password", issue)
            Dim main = TransmitTests.OpenHost(account)
            main.PassSSHNETCloseForm(True)
            'A person closes the form once the error came; a form still open after 30 s is closed too (nothing ran).
            Dim deadline = Now.AddSeconds(30)
            ' The deadline is fixed once, before either run, and both runs share it; the timer
            ' ticks every 100 ms on the form's message loop while a transmission is running.
            Using closer As New Timer With {.Interval = 100}
                AddHandler closer.Tick, Sub()
                                            ' Each tick does nothing until a message has been
                                            ' shown or the deadline has passed; after that, every
                                            ' tick closes each open transmit form, copied with
                                            ' ToList before closing.
                                            If screen.Messages.Count = 0 AndAlso Now < deadline Then Return
                                            For Each f In Application.OpenForms.OfType(Of PRINEREX.frmSSHTransmit2)().ToList()
                                                f.Close()
                                            Next
                                        End Sub
                closer.Start()
                ' The return value is compared as text through CStr: the run with the wrong
                ' password is expected to return True and the run with the right one False.
                Assert.Equal("True", CStr(main.SSHTransmit(account.Folder)))
                TransmitTests.PointAtBank(account, bank, BankSftpServer.Password, issue)
                ' Cleared so that the final Assert.Empty sees only the second run's messages; with
                ' the list empty again the tick returns early, so a transmit form left open by the
                ' second run is closed only after the 30-second deadline.
                screen.Messages.Clear()
                Assert.Equal("False", CStr(main.SSHTransmit(account.Folder)))
            End Using
            ' The server's home folder must hold a file of the same name whose text equals the
            ' local issue file.
            Assert.Equal(File.ReadAllText(issue), File.ReadAllText(Path.Combine(bank.Home, "pospay_issue.txt")))
            Assert.Empty(screen.Messages)
            ' FindForm gives the form that contains main, so the whole host is closed.
            main.FindForm().Close()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the manual matching window from the Bank Rec home, presses its save-layout button and
    ''' checks the one file written into UserDefinedReports.
    ''' </summary>
    <Fact>
    Public Sub TheMatchingLayoutIsSavedUnderTheAccountsName()
        Using account As New TestAccount(), screen As New Screen()
            ' Created beforehand; Single then requires exactly one file in it after the save, so a
            ' second file fails the test.
            Directory.CreateDirectory(Path.Combine(account.Folder, "UserDefinedReports"))
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Screen.ClickTool(JobTests.OpenHome(host, "Bank Rec"), "MatchingWindowALL")
            ' The matching window is read through the main form's member of that name, not looked
            ' up among the host's controls.
            Dim matching = DirectCast(Screen.Member(Screen.Find(Of PRINEREX.frmMainNET)(host), "frmManualMatchingNET2"), Form)
            ' The saved file name is then compared without regard to case, so the account name
            ' passed in either casing matches.
            DirectCast(Screen.Member(matching, "btnBankSaveLayout"), ToolStripButton).PerformClick()
            'The name as the host passes it (the welcome tile's switch of account passes it in capitals).
            Assert.Equal("Sample_BankManMatch.xml", Path.GetFileName(Directory.GetFiles(Path.Combine(account.Folder, "UserDefinedReports")).Single()), ignoreCase:=True)
            Assert.Equal({"Layout saved."}, screen.Messages.ToArray())
            host.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Checks the automatic update against the local UpdateServer and then the manual update with a
    ''' zip for another version, asserting that nothing is installed and that the program does not
    ''' send MNUFILEEXIT.
    ''' </summary>
    <Fact>
    Public Sub TheServicePacksAskForTheProgramsVersionAndARefusedFileIsNotInstalled()
        ' The server replaces the default web proxy when it is created and restores it on Dispose,
        ' so the program's web requests made inside this block reach it.
        Using account As New TestAccount(), screen As New Screen(), server As New UpdateServer()
            Directory.CreateDirectory(Path.Combine(account.Folder, "Reports"))
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim commands As New List(Of String)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            ' Collects the command of each frmMainEvent2 the main form raises, for the later check
            ' that MNUFILEEXIT was never sent.
            AddHandler main.frmMainEvent2, Sub(n, command, text) commands.Add(command)
            'Automatic: the update server has a newer service pack, but no zip for this version.
            Screen.ClickTool(main, "UpdateServicePack")
            ' A proxy receives absolute URLs, so the recorded entries are full URLs: first the
            ' version text, answered with 999, and then the zip, answered with 404, in that order
            ' and nothing more.
            Assert.Equal({"http://vendor.example/spbuild201401.txt", "http://www.vendor.example/updates/updates_201401.zip"}, server.Requests.ToArray())
            'Manual: a file that is not the version's zip is refused, and Update Service Pack then installs nothing.
            Dim other = Path.Combine(account.Folder, "updates_209912.zip")
            ' The zip is named for a different version and holds an empty BRCOM.exe; if it were
            ' installed, that file would appear in the Reports folder that the assertion below
            ' checks.
            Dim pack = Directory.CreateDirectory(Path.Combine(account.Folder, "pack")).FullName
            File.WriteAllText(Path.Combine(pack, "BRCOM.exe"), "")
            IO.Compression.ZipFile.CreateFromDirectory(pack, other)
            Screen.WhenShown("frmServicePackUpdate", Sub(f)
                                                         Dim dialog = Screen.Member(f, "OpenFileDialog1")
                                                         DirectCast(dialog, FileDialog).InitialDirectory = account.Folder 'not the last folder Mono remembers, which may be gone
                                                         ' Non-public instance fields, needed to reach the
                                                         ' file dialog's own name box and open button.
                                                         Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                                         ' Registered before btnChooseFile opens the file
                                                         ' dialog: it types the other zip's full path into
                                                         ' the dialog's private name box and presses its
                                                         ' private open button, so the test needs a
                                                         ' FileDialog that has these two fields.
                                                         Screen.WhenShown("DialogForm", Sub(d)
                                                                                            DirectCast(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = other
                                                                                            DirectCast(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                                                                                        End Sub)
                                                         Screen.Click(Screen.Member(f, "btnChooseFile"))
                                                         ' Update is pressed after the file is refused, then
                                                         ' the form is closed so that the menu click below
                                                         ' can return.
                                                         Screen.Click(Screen.Member(f, "btnUpdate"))
                                                         f.Close()
                                                     End Sub)
            DirectCast(Screen.Member(main, "ManualUpdateToolStripMenuItem1"), ToolStripMenuItem).PerformClick()
            ' The refused file must not lead the program to send MNUFILEEXIT to the host.
            Assert.DoesNotContain("MNUFILEEXIT", commands)
            Assert.False(File.Exists(Path.Combine(account.Folder, "Reports", "BRCOM.exe")))
            ' Exactly three messages, in order: the automatic check's result, the refusal naming
            ' the expected zip, and the manual update's interruption message.
            Assert.Equal({"Your service pack is up to date.", "Please select the 201401.zip file.", "The download was interrupted.  Please try again"}, screen.Messages.ToArray())
            host.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the getting-started page from the ACH explorer bar, plays the video screen, and checks
    ''' that its Return button brings the page back and closes the video.
    ''' </summary>
    <Fact>
    Public Sub ReturnOnTheVideoScreenBringsBackTheGettingStartedScreen()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            ' With True, Controls.Find searches every nested control; the first match is taken.
            Dim bar = DirectCast(main.Controls.Find("UltraExplorerBar1", True)(0), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
            bar.PerformItemClick(bar.Groups("ACH").Items("ACHGettingStarted"))
            ' Each pump gives the form opened by the previous click time to appear before it is
            ' looked up.
            Screen.Pump(500)
            Screen.Click(Screen.Member(Screen.Find(Of PRINEREX.frmGettingStartedACH)(main), "cmdShowACHVideo"))
            Screen.Pump(500)
            Dim video = Screen.Find(Of PRINEREX.frmVideo)(main)
            Assert.True(video.Visible)
            Screen.Click(Screen.Member(video, "cmdReturn1"))
            Screen.Pump(500)
            Assert.True(Screen.Find(Of PRINEREX.frmGettingStartedACH)(main).Visible)
            ' After Return no video form is found under main any more, while the getting-started
            ' form is visible again.
            Assert.Null(Screen.Find(Of PRINEREX.frmVideo)(main))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub
End Class

'The vendor's update server, as the program's web requests reach it (through the default proxy, pointed here): it
'records each URL asked for, has service pack 999 and no files.
Public NotInheritable Class UpdateServer
    Implements IDisposable

    ''' <summary>
    ''' The listener thread adds to this list under a SyncLock on the list itself, and the tests
    ''' read it; entries are kept in arrival order.
    ''' </summary>
    Public ReadOnly Requests As New List(Of String)
    ''' <summary>
    ''' Port 0 lets the system pick a free port, which is read back from LocalEndpoint once the
    ''' listener has started.
    ''' </summary>
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
    ''' <summary>
    ''' Field initializers run before the constructor body, so this holds the proxy that was in
    ''' effect before the constructor replaces it; Dispose puts it back.
    ''' </summary>
    Private ReadOnly proxy As IWebProxy = WebRequest.DefaultWebProxy

    Public Sub New()
        listener.Start()
        ' The port is known only after Start, which is why the proxy is set after it.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & DirectCast(listener.LocalEndpoint, IPEndPoint).Port)
        Dim t As New Threading.Thread(Sub()
                                           Try
                                               ' Loops until Dispose stops the listener;
                                               ' AcceptTcpClient then throws a SocketException, and
                                               ' the empty Catch ends the thread.
                                               Do
                                                   ' One request per connection: the client, its stream
                                                   ' and the reader are disposed after each answer, and
                                                   ' the loop waits for the next connection.
                                                   Using client = listener.AcceptTcpClient(), stream = client.GetStream(), reader As New StreamReader(stream)
                                                       ' The request line is method, URL and version
                                                       ' separated by spaces, so element 1 is the URL.
                                                       Dim url = reader.ReadLine().Split(" "c)(1)
                                                       ' Skips the headers up to the blank line; in Visual
                                                       ' Basic Nothing = "" is True, so a connection closed
                                                       ' early also ends this loop.
                                                       Do Until reader.ReadLine() = ""
                                                       Loop
                                                       SyncLock Requests
                                                           Requests.Add(url)
                                                       End SyncLock
                                                       ' A URL ending in .txt gets a 200 with the
                                                       ' three-byte body 999 (Content-Length 3); every
                                                       ' other URL gets a 404 with an empty body.
                                                       Dim answer = If(url.EndsWith(".txt"), "HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 3" & vbCrLf & vbCrLf & "999", "HTTP/1.1 404 Not Found" & vbCrLf & "Content-Length: 0" & vbCrLf & vbCrLf)
                                                       Dim bytes = Text.Encoding.ASCII.GetBytes(answer)
                                                       stream.Write(bytes, 0, bytes.Length)
                                                   End Using
                                               Loop
                                           Catch ex As SocketException
                                           End Try
                                       End Sub) With {.IsBackground = True}
        ' A background thread, so it does not keep the test process alive.
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The proxy is restored first, then Stop ends the accept loop.
        WebRequest.DefaultWebProxy = proxy
        listener.Stop()
    End Sub
End Class
