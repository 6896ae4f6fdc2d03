Imports Infragistics.Win.UltraWinGrid

'The report grid's delete on the Security - Users and Security - Roles reports, from the host's start (ACH home,
'ribbon Reports), on users and a role of the test's own.
Public Class SecurityGridTests

    Private Shared Sub AddUsersAndRoles(account As TestAccount)
        ' Three non-admin Clerks users and erin, an administrator in the Admin role. With the
        ' account's own Admin row this gives five users.
        account.Query("INSERT INTO ztblPPSampleData (fldUser, fldPassword, fldRole, fldAdministrator) VALUES " &
                      "('bob', 'pw', 'Clerks', 'False'), ('carol', 'pw', 'Clerks', 'False'), ('dave', 'pw', 'Clerks', 'False'), ('erin', 'pw', 'Admin', 'True')")
        ' The role Temps is held by no user. Together with the seeded Admin and Clerks roles there
        ' are three roles.
        account.Query("INSERT INTO tblDisableFeature (fldGroupName, fldGroupNumber) VALUES ('Temps', 7)")
    End Sub

    'Runs the report from the ribbon's Reports and selects the rows whose column holds one of the values.
    Private Shared Function RunAndSelect(host As Control, main As PRINEREX.frmMainNET, report As String, column As String, ParamArray values As String()) As PRINEREX.InteropUserControl
        ' Find returns the first report control under the host, depth-first.
        Screen.ClickTool(main, "Reports")
        Dim grid = Screen.Find(Of PRINEREX.InteropUserControl)(host)
        ' The report is chosen by the combo's text, then run.
        CType(Screen.Member(grid, "Combo1"), ComboBox).Text = report
        Screen.Click(Screen.Member(grid, "cmdRun"))
        Screen.Pump(300)
        Dim ug = CType(Screen.Member(grid, "UltraGrid1"), UltraGrid)
        For Each row As UltraGridRow In ug.Rows
            If values.Contains(CStr(row.Cells(column).Value)) Then ug.Selected.Rows.Add(row)
        Next
        ' Fails here when a value matched no row. For example, "bob" and "carol" must select
        ' exactly two rows before the delete is tried.
        Assert.Equal(values.Length, ug.Selected.Rows.Count)
        Return grid
    End Function

    Private Shared Sub Delete(grid As PRINEREX.InteropUserControl)
        ' The delete button is a ToolStripItem, so PerformClick is used instead of Screen.Click.
        ' The pump lets the confirmation box be answered and the delete finish.
        CType(Screen.Member(grid, "btnDelete"), ToolStripItem).PerformClick()
        Screen.Pump(500)
    End Sub

    Private Shared Function Names(account As TestAccount, sql As String) As String()
        ' Takes the first column of each row as text, in the query's order.
        Return account.Query(sql).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
    End Function

    <Fact>
    Public Sub TwoUsersAndARoleNoUserHoldsAreDeletedThroughTheGrid()
        Using account As New TestAccount(), screen As New Screen()
            ' The delete confirmation, whose text begins this way, is answered Yes instead of
            ' being closed.
            screen.Answers("You have selected") = "Yes"
            AddUsersAndRoles(account)
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            Delete(RunAndSelect(host, main, "Security - Users", "fldUser", "bob", "carol"))
            ' bob and carol are gone. The account's Admin, dave and erin remain, sorted by name.
            Assert.Equal({"Admin", "dave", "erin"}, Names(account, "SELECT fldUser FROM ztblPPSampleData ORDER BY fldUser"))
            Delete(RunAndSelect(host, main, "Security - Roles", "fldGroupName", "Temps"))
            Assert.Equal({"Admin", "Clerks"}, Names(account, "SELECT fldGroupName FROM tblDisableFeature ORDER BY fldGroupName"))
            ' The joined messages are the failure text, so a failure shows every box that came up.
            Assert.True(screen.Messages.All(Function(m) Not m.Contains("Procedure:")), String.Join(" | ", screen.Messages))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnAdministratorAndARoleInUseAreRefused()
        Using account As New TestAccount(), screen As New Screen()
            ' No answer is registered, so every box that comes up is recorded and closed.
            AddUsersAndRoles(account)
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            Delete(RunAndSelect(host, main, "Security - Users", "fldUser", "bob", "Admin"))
            ' The selection holds bob and Admin, and the whole delete is refused. All five users
            ' remain, bob included.
            Assert.StartsWith("A user with 'Admin' rights cannot be deleted.", screen.Messages.Last())
            Assert.Equal(5, account.Query("SELECT * FROM ztblPPSampleData").Rows.Count)
            Delete(RunAndSelect(host, main, "Security - Roles", "fldGroupName", "Clerks"))
            ' Clerks is held by bob, carol and dave, so the role stays. Its refusal is the last
            ' message.
            Assert.StartsWith("Cannot delete a role in use ('Clerks').", screen.Messages.Last())
            ' All three roles remain: Admin, Clerks and Temps.
            Assert.Equal(3, account.Query("SELECT * FROM tblDisableFeature").Rows.Count)
            host.Close()
        End Using
    End Sub

    'Opens Security Administration from the ribbon, logs in as the user given, and does what a person does there
    '(Nothing: the screen is not to open).
    Private Shared Sub InSecurityAdmin(main As PRINEREX.frmMainNET, user As String, password As String, action As Action(Of Form))
        Screen.WhenShown("frmSecurityLogin", Sub(f)
                                                 CType(Screen.Member(f, "UsernameTextBox"), TextBox).Text = user
                                                 CType(Screen.Member(f, "PasswordTextBox"), TextBox).Text = password
                                                 Screen.Click(Screen.Member(f, "OK"))
                                                 ' The login window stays visible when the login is
                                                 ' refused. Cancel closes it so the ribbon click it
                                                 ' holds can return.
                                                 Screen.Pump(300)
                                                 If f.Visible Then Screen.Click(Screen.Member(f, "Cancel"))
                                             End Sub)
        ' Without an action no handler waits for the security window, since the test expects it
        ' never to open.
        If action IsNot Nothing Then
            Screen.WhenShown("frmSecurity", Sub(f)
                                                action(f)
                                                ' Closing the window releases the ribbon click that
                                                ' opened it.
                                                f.Close()
                                            End Sub)
        End If
        Screen.ClickTool(main, "SecurityAdmin")
    End Sub

    Private Shared Function UsersGrid(security As Form) As UltraGrid
        Dim tabs = CType(Screen.Member(security, "UltraTabControl1"), Infragistics.Win.UltraWinTabControl.UltraTabControl)
        tabs.SelectedTab = tabs.Tabs("Users")
        ' Pumps so the users grid is filled once its tab is shown.
        Screen.Pump(300)
        Return CType(Screen.Member(security, "UltraGrid2"), UltraGrid)
    End Function

    Private Shared Sub SelectUser(grid As UltraGrid, user As String)
        grid.Selected.Rows.Clear()
        ' Single() fails unless exactly one row shows that user.
        grid.Selected.Rows.Add(grid.Rows.Cast(Of UltraGridRow)().Single(Function(r) CStr(r.Cells("fldUser").Value) = user))
    End Sub

    <Fact>
    Public Sub AUserDeletedAfterAnotherWasOpenedForEditIsGoneFromTheAccount()
        Using account As New TestAccount(), screen As New Screen()
            screen.Answers("You have selected") = "Yes"
            ' Both users are in the Admin role, so either can be selected and deleted in the
            ' window.
            account.Query("INSERT INTO ztblPPSampleData (fldUser, fldPassword, fldRole, fldGroup, fldAdministrator) VALUES ('bob', 'pw', 'Admin', 1, 'False'), ('carol', 'pw', 'Admin', 1, 'False')")
            account.Query("UPDATE tblPersistent2 SET fldRequireDesktopLogin = 0, fldDisableRecordDeletions = 1, fldAllowDomainIDandPassword = 0")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            InSecurityAdmin(main, "Admin", "password",
                            Sub(f)
                                Dim users = UsersGrid(f)
                                SelectUser(users, "bob")
                                ' The edit dialog for bob is cancelled, so nothing is written for
                                ' him. Only the open and close of the dialog come before the
                                ' delete.
                                Screen.WhenShown("frmAddEditUsers", Sub(d) Screen.Click(Screen.Member(d, "cmdCancel")))
                                Screen.Click(Screen.Member(f, "cmdEditUser"))
                                Screen.Pump(300)
                                ' carol, not bob, is now selected. The assertion after the window
                                ' closes expects exactly carol's row to be gone.
                                SelectUser(users, "carol")
                                Screen.Click(Screen.Member(f, "cmdDeleteUser"))
                                Screen.Pump(500)
                            End Sub)
            ' Admin and bob remain: the delete took carol, not the row opened for edit.
            Assert.Equal({"Admin", "bob"}, Names(account, "SELECT fldUser FROM ztblPPSampleData ORDER BY fldUser"))
            Assert.True(screen.Messages.All(Function(m) Not m.Contains("Procedure:")), String.Join(" | ", screen.Messages))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AUserWithoutARoleIsToldOnlyAdminsMayEnterNotThatTheCredentialsFailed()
        Using account As New TestAccount(), screen As New Screen()
            ' nora has group 0 and no role, but her password is right.
            account.Query("INSERT INTO ztblPPSampleData (fldUser, fldPassword, fldGroup, fldAdministrator) VALUES ('nora', 'pw', 0, 'False')")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            InSecurityAdmin(main, "nora", "pw", Nothing)
            ' Exactly one message: the admin-only notice, and no message about failed credentials.
            Assert.Equal({"Only members of the Admin Role can access the Security Setup Window"}, screen.Messages)
            ' No security window is left visible.
            Assert.False(Application.OpenForms.OfType(Of PRINEREX.frmSecurity)().Any(Function(f) f.Visible))
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TurningOnAccountSecurityAddsNoSecondRowForTheWindowsUserAlreadyThere()
        Using account As New TestAccount(), screen As New Screen()
            ' Every user row is renamed to the Windows user running the test.
            account.Query("UPDATE ztblPPSampleData SET fldUser = '" & Environment.UserName & "'")
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            InSecurityAdmin(main, Environment.UserName, "password",
                            Sub(f)
                                CType(Screen.Member(f, "rdAccountPrompt"), RadioButton).Checked = True
                                ' The account-prompt mode is chosen before security is turned on.
                                Screen.Click(Screen.Member(f, "cmdEnableSecurity"))
                                Screen.Pump(300)
                            End Sub)
            ' Turning security on left a single row under the Windows user's name, not a second
            ' one.
            Assert.Equal({Environment.UserName}, Names(account, "SELECT fldUser FROM ztblPPSampleData"))
            Assert.True(screen.Messages.All(Function(m) Not m.Contains("Procedure:")), String.Join(" | ", screen.Messages))
            host.Close()
        End Using
    End Sub
End Class
