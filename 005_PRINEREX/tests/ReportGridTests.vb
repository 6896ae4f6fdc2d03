Imports Infragistics.Win.UltraWinGrid

'The report grid's own actions on the Sample account, from the host's start: delete (records, an import, a user
'layout; a role on the security screen), the flagged menus, debit and credit pre-notes, a Quick Pay day item, change dates,
'export to Excel, print preview, user reports saved and loaded.
Public Class ReportGridTests

    Private Shared Function Grid(host As Control) As PRINEREX.InteropUserControl
        ' The grid control is looked up again on every call instead of being kept, so each helper
        ' sees the grid the host shows at that moment.
        Return Screen.Find(Of PRINEREX.InteropUserControl)(host)
    End Function

    'Selects the grid's rows whose Description starts with the text.
    Private Shared Function SelectRows(host As Control, description As String) As Integer
        Dim ug = CType(Screen.Member(Grid(host), "UltraGrid1"), UltraGrid)
        ' Clearing the selection first means the returned count covers only rows whose Description
        ' begins with the given text.
        ug.Selected.Rows.Clear()
        For Each row As UltraGridRow In ug.Rows
            ' The match is a case-sensitive prefix test. For example, "Mine" selects "Mine 1" and
            ' "Mine 2" and returns 2.
            If CStr(row.Cells("Description").Value).StartsWith(description) Then ug.Selected.Rows.Add(row)
        Next
        Return ug.Selected.Rows.Count
    End Function

    'Clicks the row selector of the grid's row whose Description starts with the text, as a person does.
    Private Shared Function ClickRowSelector(host As Control, description As String) As Integer
        Dim ug = CType(Screen.Member(Grid(host), "UltraGrid1"), UltraGrid)
        ' This goes through the grid's inner DataGridView so that selection runs the control's own
        ' mouse handling. Single requires exactly one such child.
        Dim view = ug.Controls.OfType(Of DataGridView)().Single()
        ' First throws if no row's Description begins with the text, so a missing row fails here.
        Dim row = ug.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells("Description").Value).StartsWith(description))
        ' Column index -1 gives the row header cell, and the grid row's Index is used as the
        ' DataGridView row index. Passing False returns the full rectangle rather than only the
        ' visible part.
        Dim box = view.GetCellDisplayRectangle(-1, row.Index, False)
        ' The point is the centre of the header cell, using integer division. For example, X 0 and
        ' Width 41 give x 20.
        Dim at As New MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width \ 2, box.Y + box.Height \ 2, 0)
        For Each handler In {"OnMouseDown", "OnMouseUp"}
            ' The protected handlers are called through reflection, mouse-down before mouse-up, as
            ' a real click delivers them.
            GetType(DataGridView).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {at})
        Next
        Screen.Pump(200)
        Return ug.Selected.Rows.Count
    End Function

    Private Shared Sub AddAchRows(account As TestAccount, description As String, achLog As Integer)
        ' Adds two rows named after the description: " 1" with amount 10 on 27 Jan 2024 and " 2"
        ' with amount 20 on 28 Jan 2024. Both use the given ACH_Log. Tests pass 0 for rows that
        ' can be deleted plainly and 5 for rows handled as transmitted. The description is pasted
        ' into the SQL, so it must not contain a quote.
        account.Query("INSERT INTO tblMasterBoth (BankorGL, [Date], Amount, Description, ACH_Status, ACH_Log, Period, Audit) VALUES " &
                      "('g', '2024-01-27 00:00:00', 10, '" & description & " 1', '1', " & achLog & ", 1, 0), ('g', '2024-01-28 00:00:00', 20, '" & description & " 2', '1', " & achLog & ", 1, 0)")
    End Sub

    Private Shared Sub ClickItem(host As Control, name As String)
        CType(Screen.Member(Grid(host), name), ToolStripItem).PerformClick()
        ' The pump lets the item's action, and any dialog it opens, finish before the test checks
        ' the database.
        Screen.Pump(500)
    End Sub

    <Fact>
    Public Sub DeleteTakesTheSelectedRowsAwayAndKeepsTransmittedOnesInTheDeletedRecords()
        Using account As New TestAccount(), screen As New Screen()
            ' This answers the grid's delete question with Yes.
            screen.Answers("You have selected") = "Yes"
            AddAchRows(account, "Mine", 0)
            AddAchRows(account, "Sent", 5)
            ' This account setting is what lets the All Records delete further down remove
            ' transmitted rows.
            account.Query("UPDATE tblPersistent SET UFileNameGL = 'ALLOWDELETE45256'")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            'Untransmitted rows, on Edit or Delete Records: deleted after the grid's question.
            Screen.ClickTool(main, "Edit or Delete Records")
            Assert.Equal(2, SelectRows(host, "Mine"))
            ' The Delete item must be available on Edit or Delete Records before it is clicked.
            Assert.True(CType(Screen.Member(Grid(host), "btnDelete"), ToolStripItem).Available)
            ClickItem(host, "btnDelete")
            Assert.Equal(0, account.Query("SELECT * FROM tblMasterBoth WHERE Description LIKE 'Mine%'").Rows.Count)
            'Transmitted rows, on All Records where the account allows their deletion: copied to TBLDELETEDRECORDS first.
            CType(Screen.Member(Grid(host), "Combo1"), ComboBox).Text = "All Records"
            ' Report and period are both set before Run, so the transmitted Sent rows from period
            ' 1 appear on the grid.
            CType(Screen.Member(Grid(host), "Combo2"), ComboBox).Text = "All Periods"
            Screen.Click(Screen.Member(Grid(host), "cmdRun"))
            Assert.Equal(2, SelectRows(host, "Sent"))
            ClickItem(host, "btnDelete")
            Assert.Equal(0, account.Query("SELECT * FROM tblMasterBoth WHERE Description LIKE 'Sent%'").Rows.Count)
            Assert.Equal(2, account.Query("SELECT * FROM TBLDELETEDRECORDS WHERE Description LIKE 'Sent%'").Rows.Count)
            ' Contains looks for this exact text as one whole entry among all recorded messages.
            Assert.Contains("2 record(s) have been deleted.", screen.Messages)
            'A whole import, on Delete an Import: its rows and its log go, the transmitted one kept in TBLDELETEDRECORDS.
            account.Query("INSERT INTO tblImportLogBank (importno, [Date], FileName) VALUES (9, '2024-01-31 00:00:00', 'nine.csv')")
            ' Import 9 has one row with ACH_Log 0 and one with ACH_Log 5. Only the second, Nine 2,
            ' is expected in TBLDELETEDRECORDS afterwards.
            account.Query("INSERT INTO tblMasterBoth (BankorGL, [Date], Amount, Description, ACH_Status, ACH_Log, ImportNo) VALUES ('g', '2024-01-29 00:00:00', 30, 'Nine 1', '1', 0, 9), ('g', '2024-01-29 00:00:00', 40, 'Nine 2', '1', 5, 9)")
            Screen.ClickTool(main, "TransDeleteEntireImport")
            Dim ug = CType(Screen.Member(Grid(host), "UltraGrid1"), UltraGrid)
            ' The import row is selected directly; Single fails unless exactly one row has
            ' importno 9.
            ug.Selected.Rows.Add(ug.Rows.Cast(Of UltraGridRow)().Single(Function(r) CInt(r.Cells("importno").Value) = 9))
            ClickItem(host, "btnDelete")
            ' A sum of zero means both the rows and the log entry of import 9 are gone.
            Assert.Equal(0, account.Query("SELECT * FROM tblMasterBoth WHERE ImportNo = 9").Rows.Count + account.Query("SELECT * FROM tblImportLogBank WHERE importno = 9").Rows.Count)
            Assert.Equal(1, account.Query("SELECT * FROM TBLDELETEDRECORDS WHERE Description = 'Nine 2'").Rows.Count)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EachFlaggedReportShowsItsMenus()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            ' Available is used rather than Visible because it reports the item's own setting
            ' whether or not its menu is open.
            Dim shown = Function(name As String) CType(Screen.Member(Grid(host), name), ToolStripItem).Available
            Screen.ClickTool(main, "PreNotes")
            ' And and Or do not short-circuit, so every item is looked up. A renamed member then
            ' fails the test even when an earlier term already decides the result.
            Assert.True(shown("mnuPrenotesToolStripMenuItem") And shown("mnuActionsDebitPreNote") And shown("mnuActionsCreditPreNote"))
            Assert.False(shown("mnuReversalsToolStripMenuItem") Or shown("mnuQuickPayTransactions") Or shown("mnuRecurringToolStripMenuItem"))
            ' Switching to reversals must show the reversal menu and hide the pre-note items shown
            ' a moment before.
            Screen.ClickTool(main, "SelectReversal")
            Assert.True(shown("mnuReversalsToolStripMenuItem"))
            Assert.False(shown("mnuPrenotesToolStripMenuItem") Or shown("mnuActionsDebitPreNote"))
            CType(Screen.Member(Grid(host), "Combo1"), ComboBox).Text = "Quick Pay"
            ' The Quick Pay menu appears only after Quick Pay is chosen and the report is run.
            Screen.Click(Screen.Member(Grid(host), "cmdRun"))
            Assert.True(shown("mnuQuickPayTransactions"))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DebitAndCreditPreNotesTakeTheirOwnCodes()
        Using account As New TestAccount(), screen As New Screen()
            screen.Answers("") = "OK"
            ' Adds an active profile with a routing number, an account and a recurring amount of
            ' 5. The pre-note items write their entries for this profile.
            account.Query("INSERT INTO tblACHCEV (Description, ACH_Routing_ABA, ACH_Account, ACH_CheckingorSavings, ACH_PersonalorCorporate, fldActive, fldInternalStatus, fldtaxformat, fldRecurringAmount, fldCEV_type) " &
                          "VALUES ('Prenote Payee', '091000019', '4444', '40', '1', 1, 0, 0, 5, 1)")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            Screen.ClickTool(main, "PreNotes")
            ' Each action gets a fresh click on the row selector, and each click must leave
            ' exactly one row selected.
            Assert.Equal(1, ClickRowSelector(host, "Prenote Payee"))
            ClickItem(host, "mnuActionsDebitPreNote")
            Assert.Equal(1, ClickRowSelector(host, "Prenote Payee"))
            ClickItem(host, "mnuActionsCreditPreNote")
            ' Ordering by sourceseq puts the debit pre-note, written first, in row 0.
            Dim rows = account.Query("SELECT ACH_CheckingorSavings, Amount FROM tblMasterBoth WHERE Description = 'Prenote Payee' ORDER BY sourceseq")
            ' The recorded messages become the failure text, so a wrong count shows what the
            ' program reported.
            Assert.True(rows.Rows.Count = 2, String.Join(" | ", screen.Messages))
            ' Values are trimmed so padding in the stored text does not matter. The debit entry
            ' must carry "47", the credit entry "42", and the credit entry an amount of 0.
            Assert.Equal("47", CStr(rows.Rows(0)(0)).Trim())
            Assert.Equal("42", CStr(rows.Rows(1)(0)).Trim())
            Assert.Equal(0D, CDec(rows.Rows(1)(1)))
            'The entries they wrote, with their encrypted account numbers, are deleted as any other.
            screen.Answers.Clear()
            ' Earlier answers are cleared, so only the delete question's Yes applies from here on.
            screen.Answers("You have selected") = "Yes"
            Screen.ClickTool(main, "Edit or Delete Records")
            ' Both pre-note entries share the profile's Description, so the prefix match selects
            ' exactly those two.
            Assert.Equal(2, SelectRows(host, "Prenote Payee"))
            ClickItem(host, "btnDelete")
            Assert.True(account.Query("SELECT * FROM tblMasterBoth WHERE Description = 'Prenote Payee'").Rows.Count = 0, String.Join(" | ", screen.Messages))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AQuickPayDayItemWritesTheProfilesQuickPayAmountsOnItsDay()
        Using account As New TestAccount(), screen As New Screen()
            screen.Answers("") = "OK"
            ' The profile's amount is 30; the row checked below has amount -30, so the item writes
            ' it negated.
            account.Query("UPDATE tblACHCEV SET fldCEVCurrency7 = 30 WHERE Description = 'Sample Vendor'")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            Screen.ClickTool(main, "PreNotes")
            CType(Screen.Member(Grid(host), "Combo1"), ComboBox).Text = "Quick Pay"
            Screen.Click(Screen.Member(Grid(host), "cmdRun"))
            ClickItem(host, "mnuThreeDaysQuickPay")
            Dim rows = account.Query("SELECT [Date] FROM tblMasterBoth WHERE Description = 'Sample Vendor' AND Amount = -30")
            Assert.True(rows.Rows.Count = 1, String.Join(" | ", screen.Messages))
            ' The expected date comes from the program's own CalcBusinessDays(3, today), so the
            ' test follows the same business-day rule instead of repeating it.
            Assert.Equal(New PRINEREX.frmRecurring().CalcBusinessDays(3, Date.Today), CDate(rows.Rows(0)(0)))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ChangeDatesGivesTheSelectedRowsTheNewDate()
        Using account As New TestAccount(), screen As New Screen()
            AddAchRows(account, "Mine", 0)
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            Screen.ClickTool(main, "Edit or Delete Records")
            Assert.Equal(2, SelectRows(host, "Mine"))
            ' The handler is registered before the click that opens frmChangeDates, because the
            ' dialog appears during ClickItem. It enters 2 March 2099 and applies it.
            Screen.WhenShown("frmChangeDates", Sub(f)
                                                   CType(Screen.Member(f, "udtChangeDate"), Object).Value = New Date(2099, 3, 2)
                                                   Screen.Click(Screen.Member(f, "cmdApplyDates"))
                                               End Sub)
            ClickItem(host, "mnuChangeDates")
            Dim rows = account.Query("SELECT [Date] FROM tblMasterBoth WHERE Description LIKE 'Mine%'")
            ' Every Mine row must carry the new date, not only the first.
            Assert.All(rows.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(New Date(2099, 3, 2), CDate(r(0))))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ExportToExcelWritesTheGridsRowsAndPrintShowsThePreview()
        Using account As New TestAccount(), screen As New Screen()
            AddAchRows(account, "Mine", 0)
            ' The Reports folder is created beforehand; the export is expected to write its single
            ' .xlsx file there.
            Directory.CreateDirectory(Path.Combine(account.Folder, "Reports"))
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            Screen.ClickTool(main, "Edit or Delete Records")
            Screen.ClickTool(main, "ExportExcel")
            Dim file = Directory.GetFiles(Path.Combine(account.Folder, "Reports"), "*.xlsx").Single()
            Assert.StartsWith("File exported to: ", screen.Messages(0))
            Dim sheet = NPOI.SS.UserModel.WorkbookFactory.Create(file).GetSheetAt(0)
            ' NPOI's LastRowNum is zero-based, so 5 means six rows. Rows 1 to 5 are then searched
            ' for the "Mine 2" cell.
            Assert.Equal(5, sheet.LastRowNum)
            Assert.Contains(Enumerable.Range(1, 5), Function(i) sheet.GetRow(i).Cells.Any(Function(c) c.ToString() = "Mine 2"))
            Dim preview As Form = Nothing
            ' The handler keeps the preview and closes it, so the dialog does not stay open.
            ' NotNull then proves it was shown.
            Screen.WhenShown("UltraPrintPreviewDialog", Sub(f)
                                                            preview = f
                                                            f.Close()
                                                        End Sub)
            ClickItem(host, "btnPrintToolStripButton")
            Assert.NotNull(preview)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AUserReportIsSavedLoadedAndDeletedWithItsLayout()
        Using account As New TestAccount(), screen As New Screen()
            account.Query("UPDATE tblPersistent2 SET fldPers2bool25 = 1") 'the grid's File menu of user reports
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            Screen.ClickTool(main, "Edit or Delete Records")
            Assert.True(CType(Screen.Member(Grid(host), "ToolStripMenuItem7"), ToolStripItem).Available)
            Dim ug = CType(Screen.Member(Grid(host), "UltraGrid1"), UltraGrid)
            ' Amount is hidden before saving, so the layout stored with the report carries the
            ' hidden column.
            ug.DisplayLayout.Bands(0).Columns("Amount").Hidden = True
            Screen.WhenShown("frmUserReports", Sub(f)
                                                   ' The report is saved under the name "My ACH" with
                                                   ' the All Periods choice.
                                                   CType(Screen.Member(f, "txtUserReport"), TextBox).Text = "My ACH"
                                                   CType(Screen.Member(f, "ComboBox1"), ComboBox).Text = "All Periods"
                                                   Screen.Click(Screen.Member(f, "Button1"))
                                               End Sub)
            ClickItem(host, "SaveUserReportToolStripMenuItem")
            Assert.Equal(1, account.Query("SELECT * FROM tblUserReports WHERE fldReportName = 'My ACH'").Rows.Count)
            ' Switching reports and showing Amount again means the load below must restore both
            ' the report choice and the hidden column itself.
            Screen.ClickTool(main, "Past3Months")
            ug.DisplayLayout.Bands(0).Columns("Amount").Hidden = False
            Screen.WhenShown("frmLoadUserReport", Sub(f)
                                                      CType(Screen.Member(f, "ComboBox1"), ComboBox).SelectedItem = "My ACH"
                                                      Screen.Click(Screen.Member(f, "Button1"))
                                                  End Sub)
            ClickItem(host, "LoadUserReportToolStripMenuItem")
            Assert.Equal("Untransmitted ACH Records", CType(Screen.Member(Grid(host), "Combo1"), ComboBox).Text)
            ' The loaded report must bring back the Untransmitted ACH Records choice, three rows
            ' and the hidden Amount column.
            Assert.Equal(3, ug.Rows.Count)
            Assert.True(ug.DisplayLayout.Bands(0).Columns("Amount").Hidden)
            Assert.Empty(screen.Messages)
            'Deleted from Manage User Reports: the layout's row and its file go.
            screen.Answers("You have selected") = "Yes"
            ' Manage User Reports lists the saved reports in the same grid. fldlayoutpath holds
            ' the saved layout file's path.
            ClickItem(host, "ManageUserReportsToolStripMenuItem")
            Dim file = CStr(ug.Rows(0).Cells("fldlayoutpath").Value)
            ' The file must exist before the delete, so the later File.Exists False proves the
            ' delete removed it.
            Assert.True(IO.File.Exists(file))
            ug.Selected.Rows.Add(ug.Rows(0))
            ClickItem(host, "btnDelete")
            Assert.True(account.Query("SELECT * FROM tblUserReports").Rows.Count = 0, String.Join(" | ", screen.Messages))
            Assert.False(IO.File.Exists(file))
            host.Close()
        End Using
    End Sub

    'Edit a Record (Bank Rec) on the All Records row whose Description is given: does what a person does in the dialog.
    Private Shared Sub EditRecord(host As Control, main As PRINEREX.frmMainNET, description As String, edit As Action(Of Form))
        Dim bar = CType(Screen.Member(main, "UltraExplorerBar1"), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
        ' Opens the Bank Reconciliation group's reports item through the explorer bar, as a click
        ' on it would.
        bar.PerformItemClick(bar.Groups("Bank Reconciliation").Items("BRReports"))
        Screen.Pump(500)
        CType(Screen.Member(Grid(host), "Combo1"), ComboBox).Text = "All Records"
        CType(Screen.Member(Grid(host), "Combo2"), ComboBox).Text = "All Periods"
        Screen.Click(Screen.Member(Grid(host), "cmdRun"))
        Dim ug = CType(Screen.Member(Grid(host), "UltraGrid1"), UltraGrid)
        ' Unlike SelectRows, the match here is exact, and the ActiveRow is the row the edit item
        ' works on. First throws if no row matches.
        ug.ActiveRow = ug.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells("Description").Value) = description)
        ' The dialog handler is registered before the menu click that opens frmEditRecord.
        Screen.WhenShown("frmEditRecord", edit)
        ClickItem(host, "BankRecEditToolStripMenuItem")
    End Sub

    <Fact>
    Public Sub EditARecordOfAReconciledPeriodChangesNeitherItsAmountNorItsDate()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "Bank Rec")
            ' The module flag is set only for the edit and reset in Finally, so later tests in the
            ' same process do not see it.
            PRINEREX.Module1.bolUnmatchedfromRecPeriod = True
            Try
                EditRecord(host, main, "Service charge", Sub(f)
                                                              Dim amount = Screen.Member(f, "AmountEditor"), day = Screen.Member(f, "dtDateEdit")
                                                              ' Values are changed only where the editor is
                                                              ' enabled, as a person could. The stored row must
                                                              ' keep -12 and 20 Jan 2024 in period 1, while the
                                                              ' description changes.
                                                              If amount.Enabled Then amount.Value = -99D
                                                              If day.Enabled Then day.Value = New Date(2024, 3, 15)
                                                              CType(Screen.Member(f, "txtDescription"), Control).Text = "Service charge, January"
                                                              Screen.Click(Screen.Member(f, "cmdSave"))
                                                          End Sub)
            Finally
                PRINEREX.Module1.bolUnmatchedfromRecPeriod = False
            End Try
            ' Looking the row up by its new description also proves the save ran.
            Dim row = account.Query("SELECT Amount, [Date], Period FROM tblMasterBoth WHERE Description = 'Service charge, January'").Rows(0)
            Assert.Equal(-12D, CDec(row("Amount")))
            Assert.Equal(New Date(2024, 1, 20), CDate(row("Date")))
            Assert.Equal(1, CInt(row("Period")))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EditARecordWhoseTypeIsNoCardTypeKeepsTheLocksOfATransmittedRecord()
        Using account As New TestAccount(), screen As New Screen()
            account.Query("UPDATE tblPersistent SET ForensicGL = 1") 'the card type list, which holds no type 1
            ' sourceseq is read first, so the row can be found afterwards whatever happens to its
            ' description.
            Dim seq = CLng(account.Query("SELECT sourceseq FROM tblMasterBoth WHERE Description = 'Check 1002 City Utilities'").Rows(0)(0))
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "Bank Rec")
            PRINEREX.Module1.bolBPPTransmittedRecord = True
            Try
                EditRecord(host, main, "Check 1002 City Utilities", Sub(f)
                                                                         Dim check = Screen.Member(f, "chknumeditor"), text = CType(Screen.Member(f, "txtDescription"), Control)
                                                                         ' Fields are set only when enabled. The assertions
                                                                         ' require the check number 1002 and the original
                                                                         ' description to be unchanged.
                                                                         If check.Enabled Then check.Value = 7777
                                                                         If text.Enabled Then text.Text = "City Utilities, changed"
                                                                         Screen.Click(Screen.Member(f, "cmdSave"))
                                                                     End Sub)
            Finally
                PRINEREX.Module1.bolBPPTransmittedRecord = False
            End Try
            Dim row = account.Query("SELECT CheckNumber, Description FROM tblMasterBoth WHERE sourceseq = " & seq).Rows(0)
            Assert.Equal(1002, CInt(row("CheckNumber")))
            Assert.Equal("Check 1002 City Utilities", row("Description"))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SecurityDeletesARoleWithoutMembers()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            ' The login is answered with Admin and password before SecurityAdmin is clicked, since
            ' the login form opens first.
            Screen.WhenShown("frmSecurityLogin", Sub(f)
                                                     CType(Screen.Member(f, "UsernameTextBox"), TextBox).Text = "Admin"
                                                     CType(Screen.Member(f, "PasswordTextBox"), TextBox).Text = "password"
                                                     Screen.Click(Screen.Member(f, "OK"))
                                                 End Sub)
            Screen.WhenShown("frmSecurity", Sub(f)
                                                'Roles are kept with security on; the account's mode is put back after.
                                                CType(Screen.Member(f, "rdUACPrompt"), RadioButton).Checked = True
                                                Screen.Click(Screen.Member(f, "cmdEnableSecurity"))
                                                Dim tabs = CType(Screen.Member(f, "UltraTabControl1"), Infragistics.Win.UltraWinTabControl.UltraTabControl)
                                                tabs.SelectedTab = tabs.Tabs("Roles")
                                                Screen.Pump(300)
                                                Dim roles = CType(Screen.Member(f, "UltraGrid1"), UltraGrid)
                                                ' First fails the test if no Clerks role is listed.
                                                roles.Selected.Rows.Add(roles.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells("fldGroupName").Value) = "Clerks"))
                                                Screen.Click(Screen.Member(f, "cmdDeleteRole"))
                                                ' Security is turned off again before the form
                                                ' closes, so the account's mode is left as it was.
                                                CType(Screen.Member(f, "rdNoSecurity"), RadioButton).Checked = True
                                                Screen.Click(Screen.Member(f, "cmdEnableSecurity"))
                                                f.Close()
                                            End Sub)
            Screen.ClickTool(main, "SecurityAdmin")
            ' No tblDisableFeature rows may remain for Clerks once the role is deleted.
            Assert.True(account.Query("SELECT * FROM tblDisableFeature WHERE fldGroupName = 'Clerks'").Rows.Count = 0, String.Join(" | ", screen.Messages))
            ' Other messages are allowed, but none may contain "error", matched case-sensitively.
            Assert.True(screen.Messages.All(Function(m) Not m.Contains("error")), String.Join(" | ", screen.Messages))
            host.Close()
        End Using
    End Sub
End Class
