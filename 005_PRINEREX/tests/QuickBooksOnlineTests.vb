Imports System.Net
Imports System.Net.Sockets

'The QuickBooks Online screen as its host opens it on the Sample account, reading the QuickBooks Online stand-in
'(started here on a free port; the setting QBO_OTHER points the provider at it).
Public NotInheritable Class QuickBooksOnlineService
    Implements IDisposable

    ''' <summary>
    ''' Started once for the whole test class by the fixture constructor and stopped in Dispose.
    ''' Each test reaches it only through the QBO_OTHER environment variable.
    ''' </summary>
    Private ReadOnly server As Global.QuickBooksOnlineStandIn.Server

    Public Sub New()
        ' Binding a listener to port 0 on loopback lets the system choose a free port. The
        ' listener is stopped before the server starts so the server can bind that same port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' The server reads its data from QuickBooksOnline.data.json in the test assembly's folder,
        ' so that file has to be in the output directory.
        server = New Global.QuickBooksOnlineStandIn.Server(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuickBooksOnline.data.json"))
        server.Start(port)
        Environment.SetEnvironmentVariable("QBO_OTHER", "BaseUrl=http://127.0.0.1:" & port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The setting is cleared before the server stops, so nothing opened later is pointed at a
        ' port with no listener.
        Environment.SetEnvironmentVariable("QBO_OTHER", Nothing)
        server.Stop()
    End Sub
End Class

''' <summary>
''' xUnit builds one QuickBooksOnlineService for all tests of this class and a new instance of this
''' class for each test. The Dispose below runs after every test.
''' </summary>
Public Class QuickBooksOnlineTests
    Implements IClassFixture(Of QuickBooksOnlineService), IDisposable

    Private host As BRCOM.HostForm

    ''' <summary>
    ''' Taking the fixture is what makes xUnit start the server before the first test; the body
    ''' needs nothing from it.
    ''' </summary>
    Public Sub New(service As QuickBooksOnlineService)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The null-conditional covers a test that failed before OpenScreen assigned the host.
        ' Otherwise the host is closed even when an assertion stopped the test early.
        host?.Close()
    End Sub

    'The host has opened the program on the Sample account; it then opens the QuickBooks Online screen.
    Private Function OpenScreen(account As TestAccount) As PRINEREX.frmQuickBooksOnline
        ' The host is created and shown first, and the QuickBooks Online screen is created only
        ' after that, matching the order in which the program opens it.
        host = New BRCOM.HostForm("Sample", account.Folder)
        host.Show()
        Screen.Pump(1500)
        Dim qbo As New PRINEREX.frmQuickBooksOnline()
        qbo.Show()
        Screen.Pump(500)
        Return qbo
    End Function

    Private Shared Sub Click(form As Form, name As String)
        Screen.Click(Screen.Member(form, name))
        ' Pumping after each click lets the screen finish handling it before the test reads
        ' controls or messages.
        Screen.Pump(300)
    End Sub

    'View Transactions for December 2026, the month of the stand-in's transactions.
    Private Shared Sub ViewTransactionsOfDecember(qbo As Form)
        ' Both members are typed as Object and their Value is set late-bound, so the test does not
        ' depend on the date editor's type. This relies on Option Strict being off.
        CType(Screen.Member(qbo, "dtQBOEStart"), Object).Value = New Date(2026, 12, 1)
        CType(Screen.Member(qbo, "dtQBOEEnd"), Object).Value = New Date(2026, 12, 31)
        ' Both dates are set before the click, so the download covers 1 to 31 December 2026 only.
        Click(qbo, "cmdViewTransactions")
    End Sub

    Private Shared Function BankAccounts(form As Form) As String()
        ' Each list item becomes its first two columns joined by "=", for example "Checking=35".
        ' The list view's order is kept, so the assertions compare in displayed order.
        Return CType(Screen.Member(form, "ListViewBankAccounts"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(0).Text & "=" & i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub RefreshListsTheCompanysBankAccounts()
        ' Because Visual Basic names ignore case, every Screen.Member, Screen.Click and
        ' Screen.Pump inside this block binds to the local screen. Shared members called through
        ' an instance still run as shared, so the calls behave the same.
        Using account As New TestAccount(), screen As New Screen()
            Dim qbo = OpenScreen(account)
            Click(qbo, "cmdRefreshList4")
            Assert.Equal({"Checking=35", "Savings=36"}, BankAccounts(qbo))
            ' No recorded messages means the refresh finished without the screen reporting
            ' anything.
            Assert.Empty(screen.Messages)
            qbo.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ViewTransactionsDownloadsTheDateRangeOfTheSavedAccount()
        Using account As New TestAccount(), screen As New Screen()
            Dim qbo = OpenScreen(account)
            ViewTransactionsOfDecember(qbo)
            ' Amounts are formatted with two decimals in the invariant culture, so -1322.07 reads
            ' "-1322.07" whatever the machine's decimal separator. ORDER BY Text7 fixes the order
            ' that the expected array follows.
            Dim rows = account.Query("SELECT Text7, AmountUse FROM tblHoldingGLIntegration ORDER BY Text7").Rows.Cast(Of DataRow)().
                Select(Function(r) r("Text7") & " " & CDec(r("AmountUse")).ToString("0.00", Globalization.CultureInfo.InvariantCulture)).ToArray()
            'In the Sample account the payees without a profile get one, and the screen says so.
            Assert.Single(screen.Messages)
            ' Exactly one message is expected, and it is the profile notice.
            Assert.StartsWith("The system has created profiles, such as:", screen.Messages(0))
            ' The first two Text7 values join a date, the amount, a number and the payee, as in
            ' "20261211_1322.07_1006_Carlos Ruiz" with amount -1322.07.
            Assert.Equal({"20261211_1322.07_1006_Carlos Ruiz -1322.07", "20261211_1540.18_1005_Emily Davis -1540.18", "A401 480.00", "B201 -310.00", "P102 -900.00", "P103 -42.75", "S301 250.00"}, rows)
            qbo.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AFaultOfTheServiceIsReportedAsAFailedConnection()
        Using account As New TestAccount(), screen As New Screen()
            ' The value is written into every row of tblPersistent3 before the screen opens. The
            ' assertions below then expect the service to refuse with
            ' ApplicationAuthorizationFailed.
            account.Query("UPDATE tblPersistent3 SET fldPers3Text42 = '9999999999'")
            Dim qbo = OpenScreen(account)
            Click(qbo, "cmdRefreshList4")
            ' On that failure the bank list stays empty, and the one message carries both the
            ' connection text and the service's fault code.
            Assert.Empty(BankAccounts(qbo))
            Assert.Single(screen.Messages)
            Assert.StartsWith("Unable to connect to the Company ID entered", screen.Messages(0))
            Assert.Contains("ApplicationAuthorizationFailed", screen.Messages(0))
            qbo.Close()
        End Using
    End Sub
    <Fact>
    Public Sub TheEncryptTestTheScrollBarLinkAndTheSampleAccountLinkDoTheirWork()
        Using account As New TestAccount(), screen As New Screen()
            Dim qbo = OpenScreen(account)
            ' The encryption test is clicked first, so its message is Messages(0) and the Sample
            ' account link's message is Messages(1).
            Click(qbo, "cmdEncryptTest")
            ' PerformLinkClick raises the link's click as a user would. The pump afterwards lets
            ' its handler finish before the list view is checked.
            CType(Screen.Member(qbo, "lblDisplayScrollBarsinAcctListing"), Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel).PerformLinkClick()
            Screen.Pump(300)
            ' After the scroll-bar link, the list view must be scrollable and must still hold the
            ' same two accounts.
            Assert.True(CType(Screen.Member(qbo, "ListViewBankAccounts"), ListView).Scrollable)
            Assert.Equal({"Checking=35", "Savings=36"}, BankAccounts(qbo))
            CType(Screen.Member(qbo, "lblDoNOTusethisaccount"), Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel).PerformLinkClick()
            Screen.Pump(300)
            Assert.Equal(2, screen.Messages.Count)
            Assert.Equal("Encryption test passed.", screen.Messages(0))
            Assert.StartsWith("As you are in the Sample account", screen.Messages(1))
            qbo.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheReportButtonWritesTheTransactionListRows()
        ' The StringWriter collects whatever the report writes to the console.
        Using account As New TestAccount(), screen As New Screen(), output As New StringWriter()
            Dim qbo = OpenScreen(account)
            ' The original Console.Out is saved and restored in Finally, so later tests write to
            ' the real console even if the click throws.
            Dim console = System.Console.Out
            System.Console.SetOut(output)
            Try
                ' There is no pump after this click; the output is read as soon as the click
                ' returns.
                Screen.Click(Screen.Member(qbo, "cmdReport"))
            Finally
                System.Console.SetOut(console)
            End Try
            ' Line endings are normalised before matching. Every LF first becomes CRLF, which
            ' turns CRLF into CR CR LF, and that is then folded back to CRLF. For example, "a\nb"
            ' and "a\r\nb" both end as "a\r\nb".
            Assert.Contains("Name --> Emily Davis" & vbCrLf & "Memo_Description --> Pay period ending 12/11" & vbCrLf & "Account --> Checking" & vbCrLf & "Amount --> -1540.18", output.ToString().Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
            Assert.Empty(screen.Messages)
            qbo.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AddProfilesAddsTheDownloadedPayeesThatHadNoProfile()
        Using account As New TestAccount(), screen As New Screen()
            Dim qbo = OpenScreen(account)
            ' Viewing December first downloads the payees and gives the ones without a profile a
            ' profile. The deletion that follows therefore leaves two downloaded payees without
            ' one.
            ViewTransactionsOfDecember(qbo)
            'Two downloaded payees lose their profile (deleted on the Profiles tab); Add Profiles gives it back, once.
            account.Query("DELETE FROM tblACHCEV WHERE Description IN ('Jane Miller', 'Sunrise Bakery')")
            ' Add Profiles then has to recreate the two missing profiles from the downloaded
            ' payees.
            Click(qbo, "cmdAddProfiles")
            Dim profiles = account.Query("SELECT Description FROM tblACHCEV ORDER BY Description").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
            ' The sorted list holds each name once, so Add Profiles made no duplicates and left
            ' the other profiles in place.
            Assert.Equal({"Acme Supplies", "Carlos Ruiz", "Emily Davis", "Jane Miller", "Main Street Properties", "Sample Vendor", "Speedy Couriers", "Sunrise Bakery"}, profiles)
            ' Two messages are expected: the first from viewing the transactions, the second from
            ' Add Profiles.
            Assert.Equal(2, screen.Messages.Count)
            Assert.StartsWith("As you are in the Sample account, the system will add", screen.Messages(1))
            qbo.Close()
        End Using
    End Sub
End Class
