'The reports that the program names before it runs one (SHOWRPTS from its menus, the host's LoadRPTVB6 and
'PassVBVariablestoNET, the automated report and the unimportable export), run from the Bank Rec home on the Sample
'account with rows of the test's own.
Public Class ReportNameTests

    Private Shared Function OpenBankRec(account As TestAccount) As BRCOM.HostForm
        ' The host is returned; callers find frmMainNET themselves when they need it.
        Dim host As New BRCOM.HostForm("Sample", account.Folder)
        JobTests.OpenHome(host, "Bank Rec")
        Return host
    End Function

    <Fact>
    Public Sub EachNamedReportListsItsRows()
        Using account As New TestAccount(), screen As New Screen()
            ' Adds "Operating Transfer", with an account number, and "No Account Yet", with an
            ' empty one. Each report below is expected to list one of them.
            account.Query("INSERT INTO tblACHCEV (Description, ACH_Routing_ABA, ACH_Account, fldActive, fldInternalStatus, fldtaxformat, fldCEV_type) VALUES ('Operating Transfer', '091000019', '111222333', 1, 1, 0, 4), ('No Account Yet', '091000019', '', 1, 0, 0, 1)")
            ' Taken before the inserts, so it is the highest sourceseq of the sample data. The
            ' Suspect Records call uses it as its G/L bound.
            Dim last = CInt(account.Query("SELECT MAX(sourceseq) FROM tblMasterBoth").Rows(0)(0))
            ' Adds a G reversal, plus a bank and a G/L deposit both with Audit 7, all in period 1,
            ' so every report below has rows of the test's own.
            account.Query("INSERT INTO tblMasterBoth (BankorGL, [Date], Amount, Description, fldACHDescription, Audit, Period) VALUES ('G', '2024-01-27', -100, 'Sample Vendor', 'REVERSAL', 0, 1), ('B', '2024-01-28', 40, 'Deposit', 'X', 7, 1), ('G', '2024-01-28', 45, 'Deposit', 'X', 7, 1)")
            Dim host = OpenBankRec(account)
            Dim main = Screen.Find(Of PRINEREX.frmMainNET)(host)
            ' Each check runs the action, pumps, finds the grid inside the host's report control,
            ' and compares its DataTable rows with the query's count. The count must not be zero,
            ' so an empty report cannot pass against an empty query.
            Dim lists = Sub(run As Action, sql As String)
                            run()
                            Screen.Pump(300)
                            Dim grid = Screen.Find(Of Infragistics.Win.UltraWinGrid.UltraGrid)(Screen.Find(Of PRINEREX.InteropUserControl)(host))
                            Dim shown = DirectCast(grid.DataSource, DataTable).Rows.Count
                            Assert.Equal(account.Query(sql).Rows.Count, shown)
                            Assert.NotEqual(0, shown)
                        End Sub
            ' This report is opened from its menu item; the ones that follow go through the host's
            ' own calls.
            lists(Sub() Screen.Click(Screen.Member(main, "EditListingToolStripMenuItem3")), "SELECT * FROM tblACHCEV WHERE Description = 'Operating Transfer'")
            lists(Sub() main.LoadRPTVB6("Profiles – Information Missing"), "SELECT * FROM tblACHCEV WHERE Description = 'No Account Yet'")
            lists(Sub() main.LoadRPTVB6("REVERSALS"), "SELECT * FROM tblMasterBoth WHERE fldACHDescription = 'REVERSAL'")
            lists(Sub() main.LoadRPTVB6("Matched - Out of Balance"), "SELECT * FROM tblMasterBoth WHERE Audit = 7")
            lists(Sub() main.LoadRPTVB6("Bank Statement Detail"), "SELECT * FROM tblMasterBoth WHERE BankorGL = 'B' AND Period = 1")
            lists(Sub() main.LoadRPTVB6("GL Statement Detail"), "SELECT * FROM tblMasterBoth WHERE BankorGL = 'G' AND Period = 1")
            'The period's unmatched rows after the last reconciled bank row (none) and G/L row (the last before the test's): the bank ones and the reversal.
            lists(Sub() main.PassVBVariablestoNET("Suspect Records", 0, last, Now), "SELECT * FROM tblMasterBoth WHERE Audit = 0 AND Period = 1 AND (BankorGL = 'B' OR fldACHDescription = 'REVERSAL')")
            'COV builds its work table from the period's G/L checks (1001, 1002, 1003), then lists it; so does Balance by Account.
            lists(Sub() Screen.Click(Screen.Member(main, "FenvivikCOVToolStripMenuItem")), "SELECT * FROM tblMasterBoth WHERE BankorGL = 'G' AND CheckNumber <> 0")
            ' Balance by Account is counted against the work table tblmasterboth2 that it fills
            ' before listing.
            lists(Sub() Screen.Click(Screen.Member(main, "BalanceByAccountGenerateAndDisplayToolStripMenuItem")), "SELECT * FROM tblmasterboth2")
            ' None of the reports may have raised a message.
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheAutomatedReportExportsOnlyTheRowsOfItsDateRange()
        Using account As New TestAccount(), screen As New Screen()
            ' Stores one automated report for All Records, exporting to auto in the account folder
            ' over the fixed dates 5 to 20 Jan 2024.
            account.Query("INSERT INTO tblcustomimportmenuselections (fldselection, fldAutoReportCustom_ShrinkWrap, fldAutoReportShrinkWrapName, fldAutoReportExportonOff, fldAutoReportExportDirectory, fldAutoReportExportFileName, fldAutoReportExportFileUniqueOn_Off, fldAutoReportDateRelativeorAbsolute, fldAutoReportDateAbsoluteFrom, fldAutoReportDateAbsoluteTo) " &
                          "VALUES (1, 0, 'All Records', 2, '" & account.Folder & "', 'auto', 0, 0, '2024-01-05', '2024-01-20')")
            Dim host = OpenBankRec(account)
            Screen.Click(Screen.Member(Screen.Find(Of PRINEREX.frmMainNET)(host), "AUTOREPORTToolStripMenuItem"))
            Screen.Pump(300)
            ' The file has a header line, so its row count is the line count minus one.
            Dim lines = File.ReadAllLines(Path.Combine(account.Folder, "auto.csv"))
            ' The upper bound '2024-01-21' with < takes in every time on 20 January.
            Assert.Equal(account.Query("SELECT * FROM tblMasterBoth WHERE [Date] >= '2024-01-05' AND [Date] < '2024-01-21'").Rows.Count, lines.Length - 1)
            ' The export must hold fewer rows than the table, which proves the date range actually
            ' filtered.
            Assert.True(lines.Length - 1 < account.Query("SELECT * FROM tblMasterBoth").Rows.Count)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheUnimportableExportHoldsOnlyItsImportRange()
        Using account As New TestAccount(), screen As New Screen()
            ' Only the two rows of import 100 are expected in the export; 99 and 101 lie on either
            ' side of the range.
            account.Query("INSERT INTO tblholdingglunimported (importno, Description, Amount) VALUES (99, 'Before', 1), (100, 'In range', 2), (100, 'Also in range', 3), (101, 'After', 4)")
            ' Sets the export's name to Unimp and its folder to the account folder, along with the
            ' other stored options.
            account.Query("UPDATE tblPersistent2 SET fldPers2bool5 = 0, fldPers2Text16 = 'Unimp', fldPers2Text17 = '" & account.Folder & "', fldPers2Text18 = '', fldPers2Long1 = 1, fldPers2bool6 = 0, fldPers2bool7 = 0")
            Dim host = OpenBankRec(account)
            'Help > Export Unimportable exports the range 100 to 100.
            Screen.Click(Screen.Member(Screen.Find(Of PRINEREX.frmMainNET)(host), "ExportUnimportableToolStripMenuItem"))
            Screen.Pump(300)
            ' Only the end of the file name is fixed, so a wildcard finds it. Single requires
            ' exactly one such file.
            Dim csv = File.ReadAllText(Directory.GetFiles(account.Folder, "*_Unimp_100_100.csv").Single())
            Assert.Contains("In range", csv)
            Assert.Contains("Also in range", csv)
            ' "Before" and "After" occur in neither in-range description, so their absence shows
            ' the outside rows were left out.
            Assert.DoesNotContain("Before", csv)
            Assert.DoesNotContain("After", csv)
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub

End Class
