Imports System.Data.SqlClient

'The host's SFTP transmission (frmMainNET.SSHTransmit, which shows frmSSHTransmit2) sends the issue file to the
'bank's server: Debian's sshd started on 127.0.0.1 by 006's try script, with the settings in tblPersistent3.
Public Class TransmitTests

    <Fact>
    Public Sub TheHostsTransmitSendsTheIssueFileToTheBank()
        ' Each Using block disposes in reverse order, so the screen watcher closes first, then the
        ' account's SQL server, and last the sshd, which is stopped through the script with the
        ' folder it reported.
        Using bank As New BankSftpServer(), account As New TestAccount(), screen As New Screen()
            Dim issue = Path.Combine(account.Folder, "pospay_issue.txt")
            File.WriteAllText(issue, "0123456789,001001,250.00,20240103" & vbCrLf)
            PointAtBank(account, bank, BankSftpServer.Password, issue)
            Dim main = OpenHost(account)
            ' Both tests make this call before SSHTransmit, and with the same argument.
            main.PassSSHNETCloseForm(True)
            ' A clean upload comes back as "False"; the wrong-password test below expects "True"
            ' from the same call.
            Assert.Equal("False", CStr(main.SSHTransmit(account.Folder)))
            Assert.Equal(File.ReadAllText(issue), File.ReadAllText(Path.Combine(bank.Home, "pospay_issue.txt")))
            Assert.Empty(screen.Messages)
            main.FindForm().Close()
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsReportedAndNothingIsSent()
        Using bank As New BankSftpServer(), account As New TestAccount(), screen As New Screen()
            Dim issue = Path.Combine(account.Folder, "pospay_issue.txt")
            File.WriteAllText(issue, "x")
            PointAtBank(account, bank, "not-the-password", issue)
            Dim main = OpenHost(account)
            main.PassSSHNETCloseForm(True)
            'The form stays open after the error (as a person would close it): close it once the message came.
            Using closer As New Timer With {.Interval = 100}
                AddHandler closer.Tick, Sub()
                                            If screen.Messages.Count = 0 Then Return
                                            For Each f In Application.OpenForms.OfType(Of PRINEREX.frmSSHTransmit2)().ToList()
                                                f.Close()
                                            Next
                                        End Sub
                closer.Start()
                Assert.Equal("True", CStr(main.SSHTransmit(account.Folder)))
            End Using
            Dim message = Assert.Single(screen.Messages)
            Assert.Contains("Procedure: PRINEREX.SSHTransmit2.TransmitNow", message)
            Assert.Contains("Password authentication failed", message)
            Assert.Contains("Line #: 350", message) 'the logon
            ' The failed logon must leave the bank's home folder without the file.
            Assert.False(File.Exists(Path.Combine(bank.Home, "pospay_issue.txt")))
            main.FindForm().Close()
        End Using
    End Sub

    ''' <summary>
    ''' The host is shown and pumped for 1.5 seconds so its start-up finishes before frmMainNET is
    ''' looked up inside it.
    ''' </summary>
    Friend Shared Function OpenHost(account As TestAccount) As PRINEREX.frmMainNET
        Dim host As New BRCOM.HostForm("Sample", account.Folder)
        host.Show()
        Screen.Pump(1500)
        Return Screen.Find(Of PRINEREX.frmMainNET)(host)
    End Function

    'The SFTP setup as frmSSH2 saves it (password logon, the bank's host key, the login folder) and the issue file.
    Friend Shared Sub PointAtBank(account As TestAccount, bank As BankSftpServer, password As String, issueFile As String)
        ' The connection string is the same one TestAccount.Query uses: the Sample catalog on the
        ' account's server at its port, with the sa login.
        Using c As New SqlConnection("Data Source=127.0.0.1," & account.Port & ";Initial Catalog=Sample;User ID=sa;Password=pw;Pooling=false")
            c.Open()
            ' There is no WHERE clause, so every row of tblPersistent3 gets the bank's address,
            ' user, password, host key file and port.
            Using cmd As New SqlCommand("UPDATE tblPersistent3 SET fldPers3Text01 = @host, fldPers3Text02 = @user, fldPers3Text04 = @password, fldPers3Text05 = @key, fldPers3Text06 = '.', fldPers3Long01 = 0, fldPers3Long02 = @port", c)
                cmd.Parameters.AddWithValue("@host", "127.0.0.1")
                cmd.Parameters.AddWithValue("@user", BankSftpServer.User)
                cmd.Parameters.AddWithValue("@password", password)
                cmd.Parameters.AddWithValue("@key", bank.HostPublicKeyFile)
                cmd.Parameters.AddWithValue("@port", bank.Port)
                cmd.ExecuteNonQuery()
            End Using
            ' Every tblPersistent row is pointed at the issue file given by the caller.
            Using cmd As New SqlCommand("UPDATE tblPersistent SET PosPayDefIssueFileName = @file", c)
                cmd.Parameters.AddWithValue("@file", issueFile)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class

'The bank's SFTP server: 006's try script (run as root) starts sshd on 127.0.0.1 at a free port with its own config.
Public NotInheritable Class BankSftpServer
    Implements IDisposable

    Public Const User As String = "prxsftptest"
    Public Const Password As String = "Bank-Test-55"
    Public ReadOnly Port As Integer
    Public ReadOnly Folder As String

    ''' <summary>
    ''' The path is built from the schema folder. For example, /r/005_PRINEREX/Data/Schema trims to
    ''' /r/005_PRINEREX/Data, and the two ".." steps lead back to /r, where
    ''' 006_AppRecords/tests/sshd-for-try.sh is found.
    ''' </summary>
    Private Shared ReadOnly Script As String = Path.Combine(Path.GetDirectoryName(TestAccount.SchemaFolder.TrimEnd("/"c)), "..", "..", "006_AppRecords", "tests", "sshd-for-try.sh")

    Public Sub New()
        Dim m = System.Text.RegularExpressions.Regex.Match(Run(""), "sshd on 127\.0\.0\.1:(\d+), folder (\S+)")
        ' With no match, the constructor throws before any test touches an account.
        If Not m.Success Then Throw New InvalidOperationException("sshd did not start")
        Port = CInt(m.Groups(1).Value)
        Folder = m.Groups(2).Value
    End Sub

    ''' <summary>
    ''' Uploaded files land here; the transmit tests look for pospay_issue.txt in it.
    ''' </summary>
    Public ReadOnly Property Home As String
        Get
            Return Path.Combine(Folder, "home")
        End Get
    End Property

    ''' <summary>
    ''' This path is stored as the bank's host key in fldPers3Text05 by PointAtBank.
    ''' </summary>
    Public ReadOnly Property HostPublicKeyFile As String
        Get
            Return Path.Combine(Folder, "hostkey.pub")
        End Get
    End Property

    Private Shared Function Run(args As String) As String
        ' The quoted script path is followed directly by args, so a non-empty args string has to
        ' start with a space, as " stop " does.
        Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("sh", """" & Script & """" & args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This stops the sshd started in the constructor, found by the folder it reported.
        Run(" stop " & Folder)
    End Sub
End Class
