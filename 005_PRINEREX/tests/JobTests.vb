'The program's main jobs on the Sample account in SQL Server mode, each through the code its click reaches
'(the host stand-in opens the account; a welcome tile switches to a home; a ribbon tool, button or menu does the job).
Public Class JobTests

    ''' <summary>
    ''' Shows the host, waits 1.5 s for the welcome form, clicks the tile with the given caption and
    ''' waits again, then returns the main form found under the host; JobResultTests opens its homes
    ''' this way too.
    ''' </summary>
    Friend Shared Function OpenHome(host As BRCOM.HostForm, tile As String) As PRINEREX.frmMainNET
        host.Show()
        Screen.Pump(1500)
        Screen.Click(Screen.FindTile(Screen.Find(Of PRINEREX.frmWelcomeNET)(host), tile))
        Screen.Pump(1500)
        Return Screen.Find(Of PRINEREX.frmMainNET)(host)
    End Function

    ''' <summary>
    ''' Opening the ACH tile must name the explorer bar group after the account, offer ADDRECORD,
    ''' and show the ACH home with no messages.
    ''' </summary>
    <Fact>
    Public Sub TheAchTileOpensTheAchHomeWithItsExplorerBars()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            Dim bar = DirectCast(Named(main, "UltraExplorerBar1"), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
            Assert.Equal("Sample", bar.Groups("ACH").Text)
            Assert.True(bar.Groups("ACH").Items.Exists("ADDRECORD"))
            Dim home = Screen.Find(Of PRINEREX.frmHomeACH)(host)
            Assert.True(home.Visible)
            'An unlicensed copy: the home shows the trial group, not the last import and file.
            Dim homeBar = DirectCast(Named(home, "ACHEXPLORERBAR"), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
            ' The trial group must be present and the last-imported group absent.
            Assert.True(homeBar.Groups.Exists("TRIALUSES"))
            Assert.False(homeBar.Groups.Exists("LASTIMPORTED"))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheProfilesRibbonListsTheProfilesAndLeavesAddingOneToTheHost()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            Screen.ClickTool(main, "ProfileViewALL")
            ' The all-profiles view must list exactly the tblACHCEV rows with fldtaxformat = 0, so
            ' the expected count comes from the same query and not from a fixed number.
            Assert.Equal(account.Query("SELECT * FROM tblACHCEV WHERE fldtaxformat = 0").Rows.Count, GridRows(host).Rows.Count)
            Screen.ClickTool(main, "ProfileViewV")
            ' The first row of the V view, read by its Description column.
            Assert.Equal("Sample Vendor", GridRows(host).Rows(0)("Description"))
            Screen.ClickTool(main, "ProfileAddALL")
            ' Adding a profile reaches the host as a command, which the host shows in its status
            ' text in this form.
            Assert.Equal("Command received: MNUEDITACHADDCEV (0, )", Screen.Status(host))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EditOrDeleteRecordsListsTheUntransmittedAchRecords()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            ' The tool key contains spaces, and the tool is clicked by that key.
            Screen.ClickTool(main, "Edit or Delete Records")
            Dim rows = GridRows(host)
            ' Untransmitted records are those with ACH_Status '1' and ACH_Log 0; the grid must
            ' match that count, and the fixture has three of them.
            Assert.Equal(account.Query("SELECT * FROM tblMasterBoth WHERE ACH_Status = '1' AND ACH_Log = 0").Rows.Count, rows.Rows.Count)
            Assert.Equal(3, rows.Rows.Count)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheCreateAchFilePageTotalsThePendingRecordsAndAsksTheHostForTheFile()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            OpenHome(host, "ACH Universal")
            ' The home's create-file button opens the transmit page, which is looked up after a
            ' one-second pump.
            Screen.Click(Named(Screen.Find(Of PRINEREX.frmHomeACH)(host), "cmdACHCREATEFILE"))
            Screen.Pump(1000)
            Dim page = Screen.Find(Of PRINEREX.frmTransmitNET)(host)
            ' Takes the row of the grid's DataTable whose fldDesc is Totals; with the three
            ' pending records, the totals are a count of 3 and an amount of 270.
            Dim totals = DirectCast(Screen.Find(Of Infragistics.Win.UltraWinGrid.UltraGrid)(page).DataSource, DataTable).Select("fldDesc = 'Totals'")(0)
            Assert.Equal(3, CInt(totals("TotalCount")))
            Assert.Equal(270D, CDec(totals("TotalAmount")))
            ' The page's button hands the file creation to the host as the CREATEACHFILE command,
            ' seen in the host's status.
            Screen.Click(Named(page, "UltraButton1"))
            Screen.Pump(300)
            Assert.Equal("Command received: CREATEACHFILE (0, )", Screen.Status(host))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ThePositivePayHomeAndItsReports()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "Bank Positive Pay")
            Assert.True(Screen.Find(Of PRINEREX.frmHomeBPP)(host).Visible)
            Screen.ClickTool(main, "Edit or Delete RecordsBPP")
            ' Positive-pay records still to send: not yet logged for positive pay, on the GL side
            ' (BankorGL 'G'), and with a check number above 0.
            Assert.Equal(account.Query("SELECT * FROM tblMasterBoth WHERE PosPayLog = 0 AND BankorGL = 'G' AND CheckNumber > 0").Rows.Count, GridRows(host).Rows.Count)
            Screen.ClickTool(main, "ImportLogs")
            ' The fixture has two import logs and no transmittal logs.
            Assert.Equal(2, GridRows(host).Rows.Count)
            Screen.ClickTool(main, "TransmittalLogs")
            Assert.Equal(0, GridRows(host).Rows.Count)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ManualMatchingMatchesABankCheckToItsGlCheck()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "Bank Rec")
            Assert.True(Screen.Find(Of PRINEREX.frmHomeBR)(host).Visible)
            Screen.ClickTool(main, "MatchingWindowALL")
            ' Found by type name, because the form's class is Friend to the program and cannot be
            ' used as a type here.
            Dim matching = OfType(host, "frmManualMatchingNET")
            Dim bank = DirectCast(Named(matching, "ugBankGrid"), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim gl = DirectCast(Named(matching, "ugGLGrid"), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' The row with check number 1002 is selected in each grid; CheckRow throws if a grid
            ' has no such row.
            bank.Selected.Rows.Add(CheckRow(bank, 1002))
            gl.Selected.Rows.Add(CheckRow(gl, 1002))
            Screen.Pump(200)
            Screen.Click(Named(matching, "cmdMatchBanktoGL"))
            Screen.Pump(300)
            ' Both records with check number 1002, bank and GL, must carry audit number 3 and the
            ' Matched status, and the audit counter must read 4 afterwards.
            Dim matched = account.Query("SELECT Audit, fldStatus FROM tblMasterBoth WHERE CheckNumber = 1002")
            Assert.Equal(2, matched.Rows.Count)
            For Each r As DataRow In matched.Rows
                Assert.Equal(3, CInt(r("Audit")))
                Assert.Equal("Matched", r("fldStatus"))
            Next
            Assert.Equal(4, CInt(account.Query("SELECT Audit FROM tblAuditCounter").Rows(0)(0)))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SecurityTurnsOnRolesAndAddsOne()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            ' Answers the security login prompt; this handler and the frmSecurity one are both
            ' registered before the SecurityAdmin click.
            Screen.WhenShown("frmSecurityLogin", Sub(f)
                                              Named(f, "UsernameTextBox").Text = "Admin"
                                              Named(f, "PasswordTextBox").Text = "password"
                                              Screen.Click(Named(f, "OK"))
                                          End Sub)
            Screen.WhenShown("frmSecurity", Sub(f)
                                         ' Turns on the prompt-based security before a role is
                                         ' added on the Roles tab.
                                         DirectCast(Named(f, "rdUACPrompt"), RadioButton).Checked = True
                                         Screen.Click(Named(f, "cmdEnableSecurity"))
                                         Dim tabs = DirectCast(Named(f, "UltraTabControl1"), Infragistics.Win.UltraWinTabControl.UltraTabControl)
                                         ' Selects the Roles tab before the Add Role click; the
                                         ' role dialog's handler is set up first, so it fills in
                                         ' and saves Reviewers when that dialog appears.
                                         tabs.SelectedTab = tabs.Tabs("Roles")
                                         Screen.WhenShown("frmAddEditRoles", Sub(r)
                                                                          Named(r, "txtRole").Text = "Reviewers"
                                                                          Screen.Click(Named(r, "cmdSave"))
                                                                      End Sub)
                                         Screen.Click(Named(f, "cmdAddRole"))
                                         'Security off again, as the account was (the program keeps the mode in shared state).
                                         DirectCast(Named(f, "rdNoSecurity"), RadioButton).Checked = True
                                         Screen.Click(Named(f, "cmdEnableSecurity"))
                                         f.Close()
                                     End Sub)
            Screen.ClickTool(main, "SecurityAdmin")
            ' The new role gets one tblDisableFeature row, and the existing Users role keeps group
            ' number 3.
            Assert.Equal(1, account.Query("SELECT * FROM tblDisableFeature WHERE fldGroupName = 'Reviewers'").Rows.Count)
            Assert.Equal(3, account.Query("SELECT * FROM tblDisableFeature WHERE fldGroupName = 'Users'").Rows(0)("fldGroupNumber"))
            ' The first message comes from enabling security; each later one must mention a
            ' password or be another Update successful.
            Assert.Equal("Update successful", screen.Messages(0))
            Assert.True(screen.Messages.Skip(1).All(Function(m) m.Contains("password") OrElse m = "Update successful"))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheOptionsDialogSwitchesItsPages()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            ' Set inside the handler while the dialog is still open, and read after OK has closed
            ' it.
            Dim page As Control = Nothing
            Screen.WhenShown("frmOptionsNET3", Sub(f)
                                            Screen.Click(Named(f, "ultraButton_Advanced"))
                                            ' The first child of the right pane's first control is
                                            ' the page that the Advanced button shows, expected to
                                            ' be panel_Security.
                                            page = Named(f, "UltraPanel_RightPane").Controls(0).Controls(0)
                                            Screen.Click(Named(f, "ultraButton_OK"))
                                        End Sub)
            Screen.ClickTool(main, "AppOptions")
            Assert.Equal("panel_Security", page.Name)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ThePeriodsListAndTheHostsChangeOfPeriod()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            DirectCast(Screen.Member(main, "PeriodsToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Screen.Pump(300)
            ' The fixture's period list has 84 rows.
            Assert.Equal(84, GridRows(host).Rows.Count)
            ' The host's change of period, to period 2; the reports control's menu item then names
            ' that period's ending date in MM/dd/yyyy form.
            main.VB6UpdatePeriod(2)
            Dim rpts = Screen.Find(Of PRINEREX.InteropUserControl)(host)
            Assert.Equal("Change Current Period - " & New Date(2024, 2, 29).ToString("MM/dd/yyyy"), DirectCast(Screen.Member(rpts, "DtpToolStripMenuItem"), ToolStripItem).Text)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheHostsChangeToAPeriodThatIsNotListedKeepsTheCurrentPeriod()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            ' A valid change to period 2 first, then one to 999, which is not listed: the shared
            ' period number and ending date stay at period 2, and exactly one message is shown.
            main.VB6UpdatePeriod(2)
            main.VB6UpdatePeriod(999)
            Assert.Equal(New Date(2024, 2, 29), PRINEREX.Module1.dtPeriodEnding)
            Assert.Equal(2, PRINEREX.Module1.lngperiod)
            Assert.Equal({"Reselect an ending period. DaldaLix #4001"}, screen.Messages.ToArray())
            host.Close()
        End Using
    End Sub

    'The Change Current Period dialog, with the date picked and Save clicked.
    Private Shared Sub ChangePeriod(ending As Date)
        ' The dialog is created and shown directly, pumped so that it can load, and disposed at
        ' the end of the Using.
        Using change As New PRINEREX.frmChangePeriod()
            change.Show()
            Screen.Pump(200)
            DirectCast(Screen.Member(change, "DateTimePicker1"), DateTimePicker).Value = ending
            ' Button1 saves the picked date.
            Screen.Click(Screen.Member(change, "Button1"))
        End Using
    End Sub

    <Fact>
    Public Sub ChangePeriodSavesTheChosenPeriodAsTheCurrentOne()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            OpenHome(host, "ACH Universal")
            ChangePeriod(New Date(2024, 2, 29))
            Assert.Empty(screen.Messages)
            ' tbllngperiod's first row must hold period 2 and its ending date, and Module1's
            ' shared ending date must agree with it.
            Dim saved = account.Query("SELECT fldlngperiod, fldMonth FROM tbllngperiod").Rows(0)
            Assert.Equal(2, CInt(saved("fldlngperiod")))
            Assert.Equal(New Date(2024, 2, 29), CDate(saved("fldMonth")))
            Assert.Equal(New Date(2024, 2, 29), PRINEREX.Module1.dtPeriodEnding)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ChangePeriodTakesThePeriodsBeforeTheChosenOneInDateOrder()
        Using account As New TestAccount(), screen As New Screen()
            'January's period stored after the others, as a period added later is.
            account.Query("DELETE FROM tblPeriods WHERE Period = 1")
            ' With period 1 moved to the end of the table, the result depends on sorting by date
            ' rather than on stored order: choosing the March ending must give period 3, beginning
            ' on the first of March, with February's beginning and ending as the period before.
            account.Query("INSERT INTO tblPeriods (Period, Month, Reconciled) VALUES (1, '2024-01-31 00:00:00', 0)")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = OpenHome(host, "ACH Universal")
            ChangePeriod(New Date(2024, 3, 31))
            Assert.Equal(3, PRINEREX.Module1.lngperiod)
            Assert.Equal(New Date(2024, 3, 1), PRINEREX.Module1.dtPeriodBeginning)
            Assert.Equal({New Date(2024, 2, 1), New Date(2024, 2, 29)}, {PRINEREX.Module1.dtPeriodMinus1Beginning, PRINEREX.Module1.dtPeriodMinus1Ending})
            'The host's own change of period reads them in the same order.
            main.VB6UpdatePeriod(2)
            ' Period 2's beginning is the first of February, found with the same date order.
            Assert.Equal(New Date(2024, 2, 1), PRINEREX.Module1.dtPeriodBeginning)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    'The rows the report grid shows.
    Private Shared Function GridRows(host As Control) As DataTable
        ' The grid is looked for inside the reports user control under the host, and its
        ' DataSource is taken as the DataTable it shows.
        Dim grid = Screen.Find(Of Infragistics.Win.UltraWinGrid.UltraGrid)(Screen.Find(Of PRINEREX.InteropUserControl)(host))
        Return DirectCast(grid.DataSource, DataTable)
    End Function

    Private Shared Function CheckRow(grid As Infragistics.Win.UltraWinGrid.UltraGrid, check As Integer) As Infragistics.Win.UltraWinGrid.UltraGridRow
        ' First throws when no row has that check number; each cell value goes through CInt before
        ' it is compared.
        Return grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().First(Function(r) CInt(r.Cells("CheckNumber").Value) = check)
    End Function

    'A control of the screen by its designer name.
    Private Shared Function Named(root As Control, name As String) As Control
        ' With True, Controls.Find searches every nested level; FirstOrDefault gives Nothing when
        ' no control has that name.
        Return root.Controls.Find(name, True).FirstOrDefault()
    End Function

    'A screen of the program whose class is Friend, by its class name.
    Friend Shared Function OfType(root As Control, typeName As String) As Control
        ' Searches depth-first, starting with root itself, and compares only the runtime type's
        ' short Name, without namespace or base types; it returns the first match in Controls
        ' order, or Nothing.
        If root.GetType().Name = typeName Then Return root
        For Each c As Control In root.Controls
            Dim found = OfType(c, typeName)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function


End Class
