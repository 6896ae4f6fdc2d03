Imports System.Reflection

'Items and events that reach their jobs: a recurring day item of the report grid, a child screen's command to the
'host, a sidebar item.
Public Class WiringTests

    <Fact>
    Public Sub ARecurringDayItemAddsTheSelectedProfilesEntriesForThatDay()
        Using account As New TestAccount(), answers As New Screen()
            answers.Answers("") = "OK"
            ' sourceseq of the Sample Vendor profile identifies both its grid row and, through
            ' ACHCEV_Lookup, the entries made from it.
            Dim seq = CLng(account.Query("SELECT sourceseq FROM tblACHCEV WHERE Description = 'Sample Vendor'").Rows(0)(0))
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            host.Show()
            Screen.Pump(1500)
            Dim main = Screen.Find(Of PRINEREX.frmMainNET)(host)
            ' SHOWRPTS reads this module-level report name, so it has to be set before the call.
            PRINEREX.Module1.strrptnamefrmmainNET = "RECURPRENOTES"
            main.SHOWRPTS()
            Screen.Pump(500)
            Dim grid = Screen.Find(Of PRINEREX.InteropUserControl)(host)
            Dim ug = CType(Screen.Member(grid, "UltraGrid1"), Infragistics.Win.UltraWinGrid.UltraGrid)
            For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In ug.Rows
                ' Only the profile's own row is selected, so the menu item works on that one
                ' profile.
                If CLng(row.Cells("sourceseq").Value) = seq Then ug.Selected.Rows.Add(row)
            Next

            CType(Screen.Member(grid, "mnuRecurGroup1TwoDaysToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Screen.Pump(500)

            Dim rows = account.Query("SELECT Amount, [Date], ACH_Status, Text10 FROM tblMasterBoth WHERE ACHCEV_Lookup = '" & seq & "'")
            ' If the count is wrong, the messages shown are joined into the failure text.
            Assert.True(rows.Rows.Count = 1, String.Join(" | ", answers.Messages))
            Assert.Equal(100D, CDec(rows.Rows(0)("Amount")))
            ' The expected date comes from the same CalcBusinessDays call with 2 days from today,
            ' so the test follows its business-day rules rather than a fixed date.
            Assert.Equal(New PRINEREX.frmRecurring().CalcBusinessDays(2, Date.Today), CDate(rows.Rows(0)("Date")))
            Assert.Equal("Untransmitted", rows.Rows(0)("Text10"))
            Assert.Contains(answers.Messages, Function(m) m.StartsWith("You are about to create 1 transaction(s)"))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AChildScreensCommandReachesTheHost()
        Using account As New TestAccount(), answers As New Screen()
            answers.Answers("") = "OK"
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            host.Show()
            Screen.Pump(1500)
            Dim main = Screen.Find(Of PRINEREX.frmMainNET)(host)
            'Save and Close on the matching options raises REFRESHP and REFRESHP2 through frmTransmit2 to the host.
            Dim clicker As New Timer With {.Interval = 300}
            AddHandler clicker.Tick, Sub()
                                         Dim options = Application.OpenForms.OfType(Of PRINEREX.frmMatchingOptions)().FirstOrDefault()
                                         If options IsNot Nothing AndAlso options.Visible Then
                                             ' The timer stops before clicking so the button is
                                             ' pressed only once.
                                             clicker.Stop()
                                             CType(Screen.Member(options, "cmdSaveandClose"), Button).PerformClick()
                                         End If
                                     End Sub
            clicker.Start()
            main.ShowBankRecOptions()
            Screen.Pump(300)
            ' The status shows the last command the host received, REFRESHP2, which follows
            ' REFRESHP.
            Assert.Equal("Command received: REFRESHP2 (0, )", Screen.Status(host))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ASidebarItemOpensItsReport()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            host.Show()
            Screen.Pump(1500)
            Dim main = Screen.Find(Of PRINEREX.frmMainNET)(host)
            ' ACHEASYSteps fills the sidebar before the UNTRANS item is looked up in any of its
            ' groups.
            main.ACHEASYSteps()
            Screen.Pump(500)
            Dim bar = CType(Screen.Member(main, "UltraExplorerBar1"), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
            Dim item = bar.Groups.Cast(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup)().SelectMany(Function(g) g.Items.Cast(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem)()).First(Function(i) i.Key = "UNTRANS")
            bar.PerformItemClick(item)
            Screen.Pump(500)
            Assert.True(screen.Messages.Count = 0, String.Join(" | ", screen.Messages))
            Dim grid = Screen.Find(Of PRINEREX.InteropUserControl)(host)
            Assert.NotNull(grid)
            Assert.True(grid.Visible)
            ' The item must open the report grid with the untransmitted ACH report chosen in
            ' Combo1.
            Assert.Equal("Untransmitted ACH Records", CType(Screen.Member(grid, "Combo1"), ComboBox).Text)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UseAnExistingAccountShowsTheHomeOnceAndListsTheAccounts()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            host.Show()
            Screen.Pump(1500)
            Dim main = Screen.Find(Of PRINEREX.frmMainNET)(host)
            Dim homes = 0
            ' Each frmHomeACH added to Panel2 is counted, to show the home screen is built once
            ' and not again.
            AddHandler CType(Screen.Member(main, "SplitContainer1"), SplitContainer).Panel2.ControlAdded, Sub(s, e) If TypeOf e.Control Is PRINEREX.frmHomeACH Then homes += 1
            Dim bar = CType(Screen.Member(main, "UltraExplorerBar1"), Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
            bar.PerformItemClick(bar.Groups("ADVANCED").Items("ADVANCEDITEM"))
            Screen.Pump(500)
            Assert.Equal(1, homes)
            ' After the click, ACCTS must be the only group left, and it must list the Sample
            ' account.
            Assert.Equal("ACCTS", bar.Groups.Cast(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup)().Single().Key)
            Assert.True(bar.Groups("ACCTS").Items.Exists("Sample"))
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub
End Class
