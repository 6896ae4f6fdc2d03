Imports Infragistics.Win.UltraWinGrid

'Jobs on the Sample account whose SQL names columns, types and seeded values of the shipped schema and seed
'(005_PRINEREX/Data/Schema), each from the program's start in the host stand-in.
Public Class SchemaJobTests

    'A control or component of a screen by its designer name.
    Private Shared Function Named(Of T)(owner As Object, name As String) As T
        ' Screen.Member looks for a property of that name first, then a field, then a field with a
        ' leading underscore. A name that matches none of them ends in an exception, not Nothing.
        ' DirectCast also throws when the member is not of type T.
        Return DirectCast(Screen.Member(owner, name), T)
    End Function

    'Opens the Bank Rec matching window, selects in both grids the rows that pick chooses, and force-matches them,
    'answering OK to the out-of-balance prompt and saving the offset dialog.
    Private Shared Sub ForceMatch(host As Control, screen As Screen, pick As Func(Of IEnumerable(Of UltraGridRow), IEnumerable(Of UltraGridRow)))
        ' The main screen returned here is the one whose ribbon tools ClickTool presses. The
        ' matching window then comes from a ribbon tool, not from the home screen itself.
        Dim main = JobTests.OpenHome(host, "Bank Rec")
        Screen.ClickTool(main, "MatchingWindowALL")
        ' ClickTool has already pumped for a second, so the matching window is open by the time it
        ' is looked up by its type name.
        Dim matching = JobTests.OfType(host, "frmManualMatchingNET")
        ' The same pick runs on the bank grid and on the G/L grid. A Take(1) filter therefore
        ' selects one row on each side, which makes a bank/G/L pair.
        For Each grid In {Named(Of UltraGrid)(matching, "ugBankGrid"), Named(Of UltraGrid)(matching, "ugGLGrid")}
            ' ToList takes the chosen rows before any is added to the selection, so the selection
            ' changes while adding don't touch the rows being filtered.
            For Each r In pick(grid.Rows.Cast(Of UltraGridRow)()).ToList()
                grid.Selected.Rows.Add(r)
            Next
        Next
        ' The answer must be in place before the click. The prompt comes up while the force-match
        ' click is still running, and the watcher's timer presses OK instead of closing it. Keys
        ' match by the start of the text.
        screen.Answers("You are about to create an out of balance match") = "OK"
        ' This is registered before the click because the offset dialog holds the click until it
        ' closes. The timer finds the dialog while it is open and presses its save button.
        Screen.WhenShown("frmForceMatch", Sub(f) Screen.Click(Screen.Member(f, "cmdOOBSave")))
        ' Click calls the button's protected OnClick through reflection, so the button's own Click
        ' handlers run as for a person.
        Screen.Click(Screen.Member(matching, "cmdForceMatch"))
        ' Gives queued work and pending timers half a second to finish before the caller queries
        ' the account.
        Screen.Pump(500)
    End Sub

    <Fact>
    Public Sub AForceMatchOfAnOutOfBalancePairWritesItsOffsetRecord()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            ' EndsWith("ervice charge") matches a description whatever the case of its first
            ' letter. Take(1) keeps one such row per grid.
            ForceMatch(host, screen, Function(rows) rows.Where(Function(r) CStr(r.Cells("Description").Value).EndsWith("ervice charge")).Take(1))
            'The pair and the offset (bank -12.00 against G/L -11.50) share the next audit number.
            Dim matched = account.Query("SELECT Amount, RecordType FROM tblMasterBoth WHERE Audit = 3 ORDER BY Amount")
            ' Sorted by amount: the bank -12.00, the G/L -11.50, and last the offset, -0.50. That
            ' is -12.00 - (-11.50), the gap the force match had to cover.
            Assert.Equal({-12D, -11.5D, -0.5D}, matched.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r("Amount"))).ToArray())
            ' Row 2 of the ascending sort is the -0.50 offset, so this checks the record type of
            ' the offset, not of the pair.
            Assert.Equal("3", CStr(matched.Rows(2)("RecordType")))
            ' Assert.Single means the out of balance prompt was the only message box of the whole
            ' job.
            Assert.StartsWith("You are about to create an out of balance match", Assert.Single(screen.Messages))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AForceMatchRefusedForAReconciledPeriodLeavesTheAuditCounter()
        Using account As New TestAccount(), screen As New Screen()
            ' The period is marked reconciled before the host is created, so the whole run sees
            ' period 1 as reconciled.
            account.Query("UPDATE tblPeriods SET Reconciled = 1 WHERE Period = 1")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            ' No answer is registered here, so every message box that comes up is recorded and
            ' closed. Last() checks the final one.
            ForceMatch(host, screen, Function(rows) rows.Where(Function(r) CStr(r.Cells("Description").Value).EndsWith("ervice charge")).Take(1))
            'The match is refused, so the next audit number is still 3.
            Assert.StartsWith("The system cannot complete this match as it would be in violation of a reconciled period.", screen.Messages.Last())
            ' A successful force match writes its records under audit number 3, as the first test
            ' shows. Still reading 3 means the refusal did not take a number.
            Assert.Equal(3, CInt(account.Query("SELECT Audit FROM tblAuditCounter").Rows(0)(0)))
            ' Neither the pair nor an offset record was written under the number.
            Assert.Empty(account.Query("SELECT * FROM tblMasterBoth WHERE Audit = 3").Rows)
            'A plain match of the same pair afterwards is no force match: it is refused as out of balance.
            Screen.Click(Screen.Member(JobTests.OfType(host, "frmManualMatchingNET"), "cmdMatchBanktoGL"))
            ' The window is still open and both rows are still selected from ForceMatch. The plain
            ' match therefore sees the same bank -12.00 and G/L -11.50, which do not net to zero.
            Assert.Equal("Bank and GL Amounts must net to zero before matching.", screen.Messages.Last())
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AForceMatchOfABalancedSelectionIsSentToTheNormalMatch()
        Using account As New TestAccount(), screen As New Screen()
            ' Each row has the description 'Fee part', which no seeded row has. The pick then
            ' selects exactly these: two bank rows and one G/L row.
            account.Query("INSERT INTO tblMasterBoth (BankorGL, Date, CheckNumber, Amount, Description, RecordType, Audit, Period, PeriodMatch, fldStatus, ImportNo, Site, SiteAN, dtPeriod) VALUES " &
                          "('B', '2024-01-25 00:00:00', 0, 0.10, 'Fee part', 3, 0, 1, 0, 'Unmatched', 1, 1, 'MAIN', '2024-01-31 00:00:00'), " &
                          "('B', '2024-01-25 00:00:00', 0, 0.20, 'Fee part', 3, 0, 1, 0, 'Unmatched', 1, 1, 'MAIN', '2024-01-31 00:00:00'), " &
                          "('G', '2024-01-25 00:00:00', 0, 0.30, 'Fee part', 3, 0, 1, 0, 'Unmatched', 2, 1, 'MAIN', '2024-01-31 00:00:00')")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            ' No Take here: every 'Fee part' row of each grid is selected, two in the bank grid
            ' and one in the G/L grid.
            ForceMatch(host, screen, Function(rows) rows.Where(Function(r) CStr(r.Cells("Description").Value) = "Fee part"))
            'Bank 0.10 + 0.20 against G/L 0.30 is in balance: no offset record, no match.
            Assert.StartsWith("The Out of Balance Matching is only for differences between Bank and GL Totals.", screen.Messages.Last())
            ' The refusal writes nothing under the next audit number.
            Assert.Empty(account.Query("SELECT * FROM tblMasterBoth WHERE Audit = 3").Rows)
            host.Close()
        End Using
    End Sub

    'A control and all the controls inside it.
    Private Shared Function Descend(c As Control) As IEnumerable(Of Control)
        ' Walks the tree depth-first and lazily, the control before its children. This reaches
        ' combo boxes and buttons nested in containers, which a form's own Controls list does not
        ' show.
        Return {c}.Concat(c.Controls.Cast(Of Control)().SelectMany(Function(x) Descend(x)))
    End Function

    <Fact>
    Public Sub TwoCategorizeRulesSave()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "Bank Rec")
            ' This is registered before the Rules tool is clicked, since the categorize window may
            ' hold the click until it closes.
            Screen.WhenShown("frmCategorizeRecordsvb", Sub(f)
                                                        ' Each click of the add menu item adds one rule. Two
                                                        ' clicks give the two rules asserted below.
                                                        Named(Of ToolStripItem)(f, "mnuAddBankRow").PerformClick()
                                                        Named(Of ToolStripItem)(f, "mnuAddBankRow").PerformClick()
                                                        f.Close()
                                                    End Sub)
            Screen.ClickTool(main, "Rules")
            ' The filter and the order give the two rules' fldCatInt07 values ascending. Here they
            ' are numbered 1 and 2.
            Dim rules = account.Query("SELECT fldCatInt07 FROM tblCreditCards WHERE MerchantOffsetStartGL = 1 ORDER BY fldCatInt07")
            Assert.Equal({1, 2}, rules.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("fldCatInt07"))).ToArray())
            ' No message box came up at all, neither an error nor a prompt.
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheAutomatedReportWritesItsFile()
        Using account As New TestAccount(), screen As New Screen()
            'The report setup of menu selection 1 as the host's custom menu setup writes it: Periods, as CSV.
            account.Query("INSERT INTO tblcustomimportmenuselections (fldselection, fldAutoReportShrinkWrapName, fldAutoReportExportonOff, fldAutoReportExportDirectory, fldAutoReportExportFileName, fldAutoReportDateRelativeorAbsolute, fldAutoReportDateRelativeName) " &
                          "VALUES (1, 'Periods', 2, '" & account.Folder & "', 'AutoPeriods', 1, 'All Periods')")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "Bank Rec")
            ' This is a menu item, clicked through OnClick; the report then runs without a dialog.
            Screen.Click(Screen.Member(main, "AUTOREPORTToolStripMenuItem"))
            Screen.Pump(500)
            ' The export adds ".csv" to the stored name. File.ReadAllText throws if no file was
            ' written, so a missing report fails here.
            Assert.Contains("2024", File.ReadAllText(Path.Combine(account.Folder, "AutoPeriods.csv")))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheTransmissionFileIsEmailedAndItsLocationAndReTransmitWork()
        Using account As New TestAccount(), screen As New Screen()
            Dim outbox = Path.Combine(account.Folder, "Outbox")
            ' Environment variables belong to the process, so this setting reaches the program's
            ' mail code too. The Finally clears it so later tests don't write into this folder.
            Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
            Try
                Directory.CreateDirectory(Path.Combine(account.Folder, "Archive"))
                ' "issue file" is ten ASCII characters. File.WriteAllText writes UTF-8 without a
                ' byte order mark, so the file is 10 bytes, the size the mail text is checked for.
                File.WriteAllText(Path.Combine(account.Folder, "Archive", "PosPay_Sample.txt"), "issue file")
                Dim host As New BRCOM.HostForm("Sample", account.Folder)
                Dim main = JobTests.OpenHome(host, "Bank Positive Pay")
                ' The program's own two-string entry point, given the job name and the body text
                ' of the mail.
                main.actionfromvb6TwoStrings("OutlookTransmissionFile", "The file is attached.")
                ' Single() fails unless the job wrote exactly one file to the outbox.
                Dim mail = File.ReadAllText(Directory.GetFiles(outbox).Single())
                Assert.Contains("To: bank@sample.example", mail)
                Assert.Contains("PosPay_Sample.txt (10 bytes)", mail)
                'Change file location (the home's link): the save dialog opens on the stored file and stores the one chosen.
                'Re-Transmit lists the sent files.
                Dim newFile = Path.Combine(account.Folder, "PosPay_New.txt")
                ' The save dialog's controls sit inside containers, hence Descend. Single() fails
                ' unless one combo box shows the stored name and one button reads "Save".
                Screen.WhenShown("DialogForm", Sub(f)
                                                   Descend(f).OfType(Of ComboBox)().Single(Function(c) c.Text = "PosPay_Sample.txt").Text = newFile
                                                   Descend(f).OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                                               End Sub)
                ' The explorer bar's name is spelled as the form declares it.
                Dim links = Named(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)(Screen.Find(Of PRINEREX.frmHomeBPP)(host), "BPPExplorerBAr")
                ' Clicking the quick link opens the save dialog, which the handler registered
                ' above fills and saves.
                links.PerformItemClick(links.Groups("QUICKLINKS").Items("CHANGELOCATION"))
                ' The full path typed into the dialog is what the account stores.
                Assert.Equal(newFile, account.Query("SELECT PosPayDefIssueFileName FROM tblPersistent").Rows(0)(0))
                Screen.ClickTool(main, "Retransmit")
                ' The re-transmit job is shown by the report control's combo text.
                Assert.Equal("Re-Transmit a File", Screen.Member(Screen.Find(Of PRINEREX.InteropUserControl)(host), "Combo1").Text)
                Assert.Empty(screen.Messages)
                host.Close()
            Finally
                ' Runs even when an assertion fails, so the variable never outlives this test.
                Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UsersAreAddedEditedDeletedAndChangeTheirOwnPasswordsAndARoleKeepsItsDollarLimit()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "Bank Rec")
            ' Declared outside the handler so the value read inside the security window can be
            ' asserted after the window closes.
            Dim limit As Object = Nothing
            Try
                ' Both handlers are registered before the SecurityAdmin tool is clicked. Each has
                ' its own timer, which fires once its form shows.
                Screen.WhenShown("frmSecurityLogin", Sub(f)
                                                       Named(Of TextBox)(f, "UsernameTextBox").Text = "Admin"
                                                       Named(Of TextBox)(f, "PasswordTextBox").Text = "password"
                                                       Screen.Click(Screen.Member(f, "OK"))
                                                   End Sub)
                Screen.WhenShown("frmSecurity", Sub(f)
                                                 Named(Of RadioButton)(f, "rdUACPrompt").Checked = True
                                                 Screen.Click(Screen.Member(f, "cmdEnableSecurity"))
                                                 ShowTab(f, "Users")
                                                 ' Passwords are the name plus "pw1", so ann starts
                                                 ' with annpw1 and bob with bobpw1.
                                                 For Each name In {"ann", "bob"}
                                                     AddOrEditUser(f, "cmdAddUser", name, name & "pw1")
                                                 Next
                                                 Dim users = Named(Of UltraGrid)(f, "UltraGrid2")
                                                 ' Delete runs before edit. The selection is cleared
                                                 ' on each pass, so only bob is selected for the
                                                 ' delete and only ann for the edit. The edit sets
                                                 ' ann's password to annpw2.
                                                 For Each job In {"cmdDeleteUser", "cmdEditUser"}
                                                     users.Selected.Rows.Clear()
                                                     users.Selected.Rows.Add(users.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells("fldUser").Value) = If(job = "cmdDeleteUser", "bob", "ann")))
                                                     If job = "cmdDeleteUser" Then Screen.Click(Screen.Member(f, job)) Else AddOrEditUser(f, job, "ann", "annpw2")
                                                 Next
                                                 'A role's manual-add debit limit, saved and read back.
                                                 ShowTab(f, "Permissions")
                                                 Dim roles = Named(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "ddroles")
                                                 roles.SelectedItem = roles.Items.Cast(Of Object)().First(Function(i) i.ToString() = "Clerks")
                                                 ' Member returns Object, so Checked and Value here
                                                 ' are set late-bound.
                                                 Screen.Member(f, "chkManAddDebit").Checked = True
                                                 Screen.Member(f, "curManAddDebit").Value = 2500.5D
                                                 ' Saved before the reload, so the reload reads what
                                                 ' was stored.
                                                 Screen.Click(Screen.Member(f, "UltraButton4"))
                                                 ' Calling the form's public PopulateFeaturesDS
                                                 ' reloads the role's features. The limit read next
                                                 ' is then the stored value, not the one typed.
                                                 f.GetType().GetMethod("PopulateFeaturesDS").Invoke(f, Nothing)
                                                 limit = Screen.Member(f, "curManAddDebit").Value
                                                 f.Close()
                                             End Sub)
                Screen.ClickTool(main, "SecurityAdmin")
                'The logged-in user ann changes her own password.
                Screen.WhenShown("frmChangePassword", Sub(f)
                                                        Named(Of Control)(f, "txtTSUserID").Text = "ann"
                                                        Named(Of Control)(f, "txtTSExistingPWD").Text = "annpw2"
                                                        Named(Of Control)(f, "txtTSPWDConfirm1").Text = "annpw3"
                                                        Named(Of Control)(f, "txtTSPWDConfirm2").Text = "annpw3"
                                                        Screen.Click(Screen.Member(f, "cmdUpdateTSPWD"))
                                                        f.Close()
                                                    End Sub)
                Screen.ClickTool(main, "ChangeUserPWD")
                'Turning security on added the logged-on Windows user too; each user has its own number, bob is gone, and
                'ann's password is the one she changed (annpw2 by the edit, then annpw3 by herself); the Admin's stays.
                Dim rows = account.Query("SELECT UserNumber, fldUser, fldPassword FROM ztblPPSampleData WHERE fldUser IN ('Admin', 'ann', 'bob') ORDER BY UserNumber")
                ' The filter names bob, yet only two rows come back, so bob's row is gone. Admin's
                ' password is unchanged.
                Assert.Equal({"Admin password", "ann annpw3"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) r(1) & " " & r(2)).ToArray())
                ' UserNumber orders the rows, and Admin comes first with number 1.
                Assert.Equal(1, CInt(rows.Rows(0)("UserNumber")))
                ' The role's limit is stored in the features table under the Clerks group,
                ' matching what the form showed after the reload.
                Assert.Equal(2500.5D, CDec(account.Query("SELECT disablefeature200 FROM tblDisableFeature WHERE fldGroupName = 'Clerks'").Rows(0)(0)))
                Assert.Equal(2500.5D, CDec(limit))
                Assert.Contains("Your Password has been updated.  Please exit and restart the program", screen.Messages)
                ' No message box text contains "Procedure:".
                Assert.DoesNotContain(screen.Messages, Function(m) m.Contains("Procedure:"))
            Finally
                'Security off again, as the account was (the program keeps the mode in shared state).
                PRINEREX.Module1.bolUsingUACSecurity = False
            End Try
            host.Close()
        End Using
    End Sub

    Private Shared Sub ShowTab(security As Form, key As String)
        Dim tabs = Named(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(security, "UltraTabControl1")
        ' Tabs is indexed by the tab's key, not by its caption.
        tabs.SelectedTab = tabs.Tabs(key)
    End Sub

    'Add User or Edit User on the users tab, and the user dialog filled and saved (role Clerks).
    Private Shared Sub AddOrEditUser(security As Form, button As String, user As String, password As String)
        ' This is registered before the button is clicked, because the user dialog holds the click
        ' until it is saved.
        Screen.WhenShown("frmAddEditUsers", Sub(d)
                                               Named(Of TextBox)(d, "txtUser").Text = user
                                               Named(Of TextBox)(d, "txtPassword").Text = password
                                               Named(Of TextBox)(d, "txtConfirmPassword").Text = password
                                               ' SelectedItem takes effect only if "Clerks" is one
                                               ' of the combo's items.
                                               Named(Of ComboBox)(d, "ComboBox1").SelectedItem = "Clerks"
                                               Screen.Click(Screen.Member(d, "cmdSave"))
                                           End Sub)
        Screen.Click(Screen.Member(security, button))
    End Sub

End Class
