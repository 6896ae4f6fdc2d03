'The program's utility jobs on the Sample account in SQL Server mode, through the code their clicks reach: the file
'conversion utilities and the ABA listing, email notices, restore from a backup, the matching rules, the import menus.
Public Class UtilityJobTests

    'Opens the Sample account through the host stand-in on the welcome screen; the commands the program sends the host
    'are collected in the list.
    Private Shared Function Start(host As BRCOM.HostForm, commands As List(Of String)) As PRINEREX.frmMainNET
        host.Show()
        Screen.Pump(1500)
        Dim main = Screen.Find(Of PRINEREX.frmMainNET)(host)
        ' Only the command argument of each frmMainEvent2 is kept, in the order raised, so tests
        ' can compare the whole sequence.
        AddHandler main.frmMainEvent2, Sub(n, command, text) commands.Add(command)
        Return main
    End Function

    Private Shared Sub ClickTile(host As Control, title As String)
        ' The welcome screen is searched for again on each call because other screens replace it
        ' between clicks, and the pump gives the host time to act on the commands it gets.
        Screen.Click(Screen.FindTile(Screen.Find(Of PRINEREX.frmWelcomeNET)(host), title))
        Screen.Pump(1500)
    End Sub


    <Fact>
    Public Sub TheUtilityTilesReachTheHostAndTheAbaListingListsTheRoutingNumbers()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim commands As New List(Of String)
            Dim main = Start(host, commands)

            'ABA Listing: the ACH account's report grid with tblABANumbers2 by routing number.
            ClickTile(host, "ABA Listing")
            ' The report grid is found inside the InteropUserControl that the tile puts into the
            ' host.
            Dim grid = Screen.Find(Of Infragistics.Win.UltraWinGrid.UltraGrid)(Screen.Find(Of PRINEREX.InteropUserControl)(host))
            Dim rows = DirectCast(grid.DataSource, DataTable)
            ' The routing numbers are compared in grid order, so the table has to arrive sorted by
            ' fldABANumber.
            Assert.Equal({"011000015", "021000021", "091000019"}, rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("fldABANumber"))).ToArray())

            'ACH-2-Excel and ACH-Merge are the host's own converters, BAI-2-Excel is on the welcome ribbon.
            Screen.ClickTool(main, "BackToWelcome")
            ClickTile(host, "ACH-2-Excel")
            Screen.ClickTool(main, "BackToWelcome")
            ClickTile(host, "ACH-Merge")
            Screen.ClickTool(main, "BackToWelcome")
            Screen.ClickTool(main, "BAIMain")
            ' Traced click by click: ABA Listing gives SWITCHACCOUNTSACH; ACH-2-Excel and
            ' ACH-Merge each give SWITCHACCOUNTSACH and then their conversion command; BAIMain
            ' gives SWITCHACCOUNTSBPP and then MNUFILEBAIFILECONVERSION. That makes seven, and
            ' BackToWelcome adds none.
            Assert.Equal({"SWITCHACCOUNTSACH", "SWITCHACCOUNTSACH", "MNUFILEACHFILECONVERSION", "SWITCHACCOUNTSACH", "MNUFILEACHMERGE", "SWITCHACCOUNTSBPP", "MNUFILEBAIFILECONVERSION"}, commands.ToArray())
            ' The run may show only the ACH-2-Excel hint as a message.
            Assert.Single(screen.Messages)
            Assert.StartsWith("For future reference:  You can access ACH-2-Excel", screen.Messages(0))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MarkedPaymentNoticesGoOutThroughOutlook()
        Using account As New TestAccount(), screen As New Screen()
            Dim outbox = Path.Combine(account.Folder, "Outbox")
            ' The variable is process-wide, so the Finally block clears it for the tests that
            ' follow; the mails are read back as files from this folder.
            Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", outbox)
            Try
                Dim host As New BRCOM.HostForm("Sample", account.Folder)
                Dim main = Start(host, New List(Of String))
                ClickTile(host, "ACH Universal")
                screen.Answers("You are about to update 2 record(s) to be marked Send") = "OK"

                'Mark / Unmark: both payees on hold are marked Send, then the emails are created.
                Screen.WhenShown("frmEmailMarkUnmarkNet", Sub(f)
                                                       Dim grid = DirectCast(Screen.Member(f, "UltraGrid1"), Infragistics.Win.UltraWinGrid.UltraGrid)
                                                       For Each r In grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)()
                                                           grid.Selected.Rows.Add(r)
                                                       Next
                                                       DirectCast(Screen.Member(f, "btnMarkSend"), ToolStripButton).PerformClick()
                                                       Screen.Click(Screen.Member(f, "cmdCreate"))
                                                       f.Close()
                                                   End Sub)
                Screen.ClickTool(main, "EmailMark")

                ' The two payees with Text3 set must both end with Email_Status 3.
                Dim rows = account.Query("SELECT Description, Email_Status, Email_Log FROM tblMasterBoth WHERE Text3 IS NOT NULL ORDER BY Description")
                Assert.Equal({"3", "3"}, rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Email_Status"))).ToArray())
                ' A single log row counting two mails shows that both were sent as one batch.
                Assert.Equal(1, account.Query("SELECT * FROM tblEmail_Log_Account WHERE Emails_Sent = 2").Rows.Count)
                ' The mails are sorted by text, so the checks below don't depend on file names or
                ' write order.
                Dim mails = Directory.GetFiles(outbox).Select(Function(m) File.ReadAllText(m)).OrderBy(Function(m) m).ToArray()
                Assert.Equal(2, mails.Length)
                Assert.Contains("To: jane@sample.example", mails(0))
                Assert.Contains("CC: payroll@sample.example", mails(0))
                Assert.Contains("Dear Jane Employee, a payment of", mails(0))
                Assert.Contains("To: vendor@sample.example", mails(1))
                Assert.Equal({"You are about to update 2 record(s) to be marked Send.  Click OK to continue, Cancel to Cancel", "Done"}, screen.Messages.ToArray())
                host.Close()
            Finally
                Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TwoBatchesOfPaymentNoticesGetTwoLogNumbers()
        Using account As New TestAccount(), screen As New Screen()
            Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", Path.Combine(account.Folder, "Outbox"))
            Try
                Dim host As New BRCOM.HostForm("Sample", account.Folder)
                Dim main = Start(host, New List(Of String))
                ClickTile(host, "ACH Universal")
                For Each payee In {"Sample Vendor", "Jane Employee"}
                    ' The payee names are fixed literals with no quotes, so they can go straight
                    ' into the SQL. Flagging one payee before each SendEmails makes two separate
                    ' batches.
                    account.Query("UPDATE tblMasterBoth SET Email_Status = 1 WHERE Description = '" & payee & "'")
                    main.SendEmails()
                Next
                Dim logs = account.Query("SELECT Log FROM tblEmail_Log_Account ORDER BY sourceseq").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Log"))).ToArray()
                ' The two batches must get consecutive log numbers, 100 and then 101, read in
                ' sourceseq order.
                Assert.Equal({100, 101}, logs)
                Assert.Empty(screen.Messages)
                host.Close()
            Finally
                Environment.SetEnvironmentVariable("OUTLOOK_OUTBOX", Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RestoreAttachesTheDatabaseOfABackup()
        Using account As New TestAccount(), screen As New Screen()
            'A backup of another account: its data file and log in a zip, as the backup utility writes them.
            account.Query("SELECT 1")
            Dim backup = Path.Combine(account.Folder, "backup")
            Directory.CreateDirectory(backup)
            ' The backup's data file is a copy of Sample, so the restored catalog must hold the
            ' same three routing numbers.
            File.Copy(Path.Combine(account.Folder, "SqlData", "Sample.mdf"), Path.Combine(backup, "Acme.mdf"))
            File.WriteAllBytes(Path.Combine(backup, "Acme_log.ldf"), New Byte() {})
            Dim zip = Path.Combine(account.Folder, "Acme_20240131_120000.zip")
            IO.Compression.ZipFile.CreateFromDirectory(backup, zip)

            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = Start(host, New List(Of String))
            ClickTile(host, "ACH Universal")
            ' These answers are the sa login and password that the account's server accepts in the
            ' connection strings here.
            screen.Answers("System Administrator rights") = "sa"
            screen.Answers("Please enter the password") = "pw"
            screen.Answers("Completing the Restore process") = "OK"
            'File > Restore Database: the backup file chosen, then Restore.
            Screen.WhenShown("frmRestore", Sub(f)
                                        ' The private zip path is set directly instead of going
                                        ' through a file dialog, then UltraButton1 starts the
                                        ' restore.
                                        f.GetType().GetField("strSQLZipBackup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, zip)
                                        Screen.Click(Screen.Member(f, "UltraButton1"))
                                    End Sub)
            DirectCast(Screen.Member(main, "RestoreDatabaseToolStripMenuItem"), ToolStripMenuItem).PerformClick()

            Dim restored As New DataTable()
            ' The restored catalog is named after the data file in the zip, not after the zip.
            Using c As New SqlClient.SqlConnection("Data Source=127.0.0.1," & account.Port & ";Initial Catalog=Acme;User ID=sa;Password=pw;Pooling=false")
                Using da As New SqlClient.SqlDataAdapter("SELECT fldABANumber FROM tblABANumbers2", c)
                    da.Fill(restored)
                End Using
            End Using
            Assert.Equal(3, restored.Rows.Count)
            ' Once the restore completes, no Acme_RESTORE.zip may remain in the data folder.
            Assert.False(File.Exists(Path.Combine(account.Folder, "SqlData", "Acme_RESTORE.zip")))
            Assert.Equal(4, screen.Messages.Count)
            Assert.StartsWith("Restore Completed.", screen.Messages.Last())
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ADamagedBackupLeavesTheDatabaseItWouldReplaceAttached()
        Using account As New TestAccount(), screen As New Screen()
            'The server holds Acme; a backup of it whose log entry was damaged on the way (its stored bytes changed).
            account.Query("SELECT 1")
            ' An Acme.mdf already in the data folder is the catalog that the failed restore must
            ' leave in place.
            File.Copy(Path.Combine(account.Folder, "SqlData", "Sample.mdf"), Path.Combine(account.Folder, "SqlData", "Acme.mdf"))
            Dim backup = Path.Combine(account.Folder, "backup")
            Directory.CreateDirectory(backup)
            File.Copy(Path.Combine(account.Folder, "SqlData", "Sample.mdf"), Path.Combine(backup, "Acme.mdf"))
            ' The log is given content so its zip entry has at least one data byte to flip; an
            ' empty entry would have none.
            File.WriteAllText(Path.Combine(backup, "Acme_log.ldf"), "log of Acme")
            Dim zip = Path.Combine(account.Folder, "Acme_20240131_120000.zip")
            IO.Compression.ZipFile.CreateFromDirectory(backup, zip)
            Dim bytes = File.ReadAllBytes(zip)
            ' By the ZIP format, a local header is 30 fixed bytes followed by the file name, so
            ' the first occurrence of the name minus 30 is that entry's header.
            Dim header = Text.Encoding.ASCII.GetString(bytes).IndexOf("Acme_log.ldf") - 30
            ' Bytes 26 and 28 of the header hold the name length and the extra-field length. With
            ' the 12-character name and no extra field, the data starts at header + 42.
            Dim data = header + 30 + BitConverter.ToUInt16(bytes, header + 26) + BitConverter.ToUInt16(bytes, header + 28)
            ' Flipping every bit of the first data byte makes the stored bytes disagree with the
            ' checksum recorded for the entry.
            bytes(data) = bytes(data) Xor CByte(&HFF)
            File.WriteAllBytes(zip, bytes)

            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = Start(host, New List(Of String))
            ClickTile(host, "ACH Universal")
            screen.Answers("System Administrator rights") = "sa"
            screen.Answers("Please enter the password") = "pw"
            screen.Answers("Completing the Restore process") = "OK"
            Screen.WhenShown("frmRestore", Sub(f)
                                        f.GetType().GetField("strSQLZipBackup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, zip)
                                        Screen.Click(Screen.Member(f, "UltraButton1"))
                                    End Sub)
            DirectCast(Screen.Member(main, "RestoreDatabaseToolStripMenuItem"), ToolStripMenuItem).PerformClick()

            Assert.Equal("Restore was not successful.", screen.Messages.Last())
            Dim kept As New DataTable()
            Using c As New SqlClient.SqlConnection("Data Source=127.0.0.1," & account.Port & ";Initial Catalog=Acme;User ID=sa;Password=pw;Pooling=false")
                Using da As New SqlClient.SqlDataAdapter("SELECT fldABANumber FROM tblABANumbers2", c)
                    da.Fill(kept)
                End Using
            End Using
            ' Acme still answers with its three rows, so the failed restore did not detach it.
            Assert.Equal(3, kept.Rows.Count)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheMatchingRulesAreSavedToTheAccountSettings()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = Start(host, New List(Of String))
            ClickTile(host, "Bank Rec")
            Screen.WhenShown("frmMatchingOptions", Sub(f)
                                                Screen.Click(Screen.Member(f, "cmdChecktoCheck"))
                                                Screen.Click(Screen.Member(f, "cmdSaveandClose"))
                                            End Sub)
            Screen.ClickTool(main, "MatchingRules")
            Dim settings = account.Query("SELECT fldRunATMPass1ChecktoCheck, fldRunATMPass2VoidtoIssue FROM tblPersistent")
            Assert.True(CBool(settings.Rows(0)(0)))
            Assert.False(CBool(settings.Rows(0)(1)))
            Assert.Equal({"Your updates, if any - have been saved and will be applied the next time you enter into this account."}, screen.Messages.ToArray())
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HidingTheRibbonBarIsKeptInTheWorkstationSettings()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = Start(host, New List(Of String))
            ClickTile(host, "Bank Rec")
            Screen.ClickTool(main, "HideRibonBar")
            Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(account.Folder, "accounts.brd"))
                c.Open()
                Using cmd = c.CreateCommand()
                    cmd.CommandText = "SELECT fldSysPersLong01 || ',' || fldSysPersLong02 || ',' || fldSysPersLong03 FROM tblSystemPersistent"
                    ' The three workstation values are joined with SQLite's || operator into one
                    ' string, so a single scalar check covers all three.
                    Assert.Equal("2,1,1", CStr(cmd.ExecuteScalar()))
                End Using
            End Using
            Assert.Equal({"The Ribbon Bar has been suppressed." & vbNewLine & vbNewLine & "Exit and restart to initialize all changes."}, screen.Messages.ToArray())
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheImportMenusHandTheImportsToTheHost()
        Using account As New TestAccount(), screen As New Screen()
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim commands As New List(Of String)
            Dim main = Start(host, commands)
            ClickTile(host, "ACH Universal")
            ' The tile's own SWITCHACCOUNTSACH is cleared, so only the three menu commands are
            ' compared, in click order.
            commands.Clear()
            For Each item In {"TransactionsToolStripMenuItem", "TransactionsCTXEDIToolStripMenuItem", "PeriodListToolStripMenuItem"}
                DirectCast(Screen.Member(main, item), ToolStripMenuItem).PerformClick()
            Next
            Assert.Equal({"MNUIMPORTTRANSACTIONS", "MNUIMPORTTRANSACTIONSCTX", "MNUIMPORTPERIODLIST"}, commands.ToArray())
            Assert.Empty(screen.Messages)
            host.Close()
        End Using
    End Sub
End Class
