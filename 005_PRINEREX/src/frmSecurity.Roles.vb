' Manages the role side of the security form: it loads roles and users from either an OLE DB
' connection or a SQL Server connection, chosen by intDatabase (1 or 2), shows them in two grids,
' and saves role edits through data adapters whose write commands come from command builders.
' Changing the role in ddroles first offers to save pending permission edits through
' UltraButton4_Click. Adding a role opens frmRole2 modally, then saves and reloads the list.
' Renaming checks the selection and the new name, asks whether users holding the old name should
' follow it, saves the role row and then optionally rewrites those users. PopulateRoles must have
' run before the add and rename handlers, because it creates dsSecurityRoles and binds it to
' UltraGrid1.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class frmSecurity

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when a different role is picked. Unsaved permission edits are saved or dropped before
    ''' the features for the new selection are loaded, so edits made under one role are never
    ''' carried over to another.
    ''' </summary>
    Private Sub ddroles_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddroles.SelectionChanged

        Try

            ' The flag is cleared on both answers, so the prompt appears once per batch of edits.
            ' On Cancel the edits stay unsaved and are left behind when the features are reloaded
            ' below.
            If bolSecurityOptionChanged = True Then
                dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", MessageBoxButtons.OKCancel)
                If dlgPermissionChangeCheck = DialogResult.OK Then
                    ' The save handler receives this event's sender and arguments. It runs before
                    ' PopulateFeaturesDS, so the saved values are stored before the feature list
                    ' changes.
                    UltraButton4_Click(sender, e)
                    bolSecurityOptionChanged = False
                Else
                    bolSecurityOptionChanged = False
                End If
            End If

            UltraTabControl2.Visible = True

            PopulateFeaturesDS()

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.ddroles_SelectionChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the same save prompt as SelectionChanged but does not reload the features. When both
    ''' events fire for one change, whichever runs first clears bolSecurityOptionChanged, so the
    ''' user is asked only once.
    ''' </summary>
    Private Sub ddroles_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddroles.ValueChanged

        Try

            If bolSecurityOptionChanged = True Then
                dlgPermissionChangeCheck = MessageBox.Show("You have updated a permission setting without saving the changes.  Would you like to save the changes now?  Press OK to Save, and Cancel to disregard changes", "Save Changes?", MessageBoxButtons.OKCancel)
                If dlgPermissionChangeCheck = DialogResult.OK Then
                    UltraButton4_Click(sender, e)
                    bolSecurityOptionChanged = False
                Else
                    bolSecurityOptionChanged = False
                End If
            End If

            UltraTabControl2.Visible = True
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.ddroles_ValueChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a role through the modal frmRole2 dialog, then saves and rebinds the role list.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddRole.Click

        Try
            ' Set before the dialog opens, and nothing in this handler resets it afterwards.
            bolRolefromNETSecurity = True

            frmRole2.ShowDialog()

            ' Runs only after the modal dialog closes. Any rows added to dsSecurityRoles are
            ' written through the adapter for the active database, and PopulateRoles then replaces
            ' the DataSet with a freshly read copy.
            Select Case intDatabase
                Case 1
                    daSecurityBRD.Update(dsSecurityRoles)
                Case 2
                    daSecurity.Update(dsSecurityRoles)
            End Select

            PopulateRoles()

            UltraGrid1.Refresh()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.UltraButton1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Renames one role. Each check ends the handler with Exit Sub before anything is saved:
    ''' exactly one row selected, not Admin, a non-empty name, a name that is not a duplicate, and
    ''' consent when users hold the old name.
    ''' </summary>
    Private Sub UltraButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRenameRole.Click

        Dim drExistingRole As DataRow
        Dim intsourceseq As Integer
        Dim strnewrolename As String
        Dim StrOriginalrolename As String
        Dim dlgrolename As DialogResult

        Try


            ''verify only one role was selected
            If UltraGrid1.Selected.Rows.Count = 0 Then
                MessageBox.Show("Please select a Role to edit", "Select a row")
                Exit Sub
            ElseIf UltraGrid1.Selected.Rows.Count > 1 Then
                MessageBox.Show("Please only select one role to edit", "Select one row")
                Exit Sub
            End If


            ' The Admin role is matched against the literal "Admin" and is blocked from renaming.
            If UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value = "Admin" Then
                MessageBox.Show("The Admin Role cannot be edited.")
                Exit Sub
            End If


            StrOriginalrolename = UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value

            ' InputBox returns an empty string when Cancel is pressed. An empty name ends the
            ' rename without changes.
            strnewrolename = InputBox("Enter the Role Name", "Role Name", UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value)
            If strnewrolename = "" Then
                Exit Sub
            End If

            ' Every loaded role is scanned, including the selected one. Re-entering the unchanged
            ' name, for example "Clerk" renamed to "Clerk", matches its own row and is reported as
            ' a duplicate.
            For Each drExistingRole In dsSecurityRoles.Tables(0).Rows
                If strnewrolename = drExistingRole("fldgroupname") Then
                    MessageBox.Show("You have entered a Role name that already exists.  Please try again.", "Duplicate Role Name")
                    Exit Sub
                End If
            Next

            'check to see if there are users in this role that need to be updated

            Select Case intDatabase
                ' OLE DB placeholders are positional "?" marks, so only the order in which
                ' parameters are added counts. The SQL branch binds by the name @oldrole. Both
                ' branches read into a new DataSet the user rows whose role equals the old name.
                Case 1
                    cmdCheckRoleNameChangeBRD.Connection = cnnhomebrd
                    cmdCheckRoleNameChangeBRD.CommandText = "Select * from ztblppSampleData where fldrole = ?"
                    cmdCheckRoleNameChangeBRD.Parameters.Clear()
                    cmdCheckRoleNameChangeBRD.Parameters.AddWithValue("?", StrOriginalrolename)
                    daCheckRoleNameChangeBRD.SelectCommand = cmdCheckRoleNameChangeBRD
                    dsCheckRoleNameChange = New DataSet
                    daCheckRoleNameChangeBRD.Fill(dsCheckRoleNameChange)
                    cmdbuildercheckrolenamebrd = New OleDbCommandBuilder(daCheckRoleNameChangeBRD)
                Case 2
                    cmdCheckRoleNameChange.Connection = cnnhome
                    cmdCheckRoleNameChange.CommandText = "Select * from ztblppSampleData where fldrole = @oldrole"
                    cmdCheckRoleNameChange.Parameters.Clear()
                    cmdCheckRoleNameChange.Parameters.AddWithValue("@oldrole", StrOriginalrolename)
                    daCheckRoleNameChange.SelectCommand = cmdCheckRoleNameChange
                    dsCheckRoleNameChange = New DataSet
                    daCheckRoleNameChange.Fill(dsCheckRoleNameChange)
                    cmdbuildercheckrolename = New SqlCommandBuilder(daCheckRoleNameChange)
            End Select

            ' Every returned row already matches the old name, so the first row triggers the
            ' prompt and Exit For stops further questions. When no users hold the role, the loop
            ' body never runs and the flag is not set here.
            For Each drCheckRole In dsCheckRoleNameChange.Tables(0).Rows
                If drCheckRole("fldrole") = StrOriginalrolename Then
                    'There are users in this role.
                    dlgrolename = MessageBox.Show("There is at least one user assigned to this role.  Do you wish to have the system update their role to the new name?  Press OK to update the Role Name for each user or Press Cancel to Cancel", "Existing User within Role", MessageBoxButtons.OKCancel)
                    If dlgrolename = DialogResult.OK Then
                        bolUpdateExistingUsersRole = True
                        Exit For
                    Else
                        ' Cancel ends the rename, so neither the role nor its users are changed.
                        bolUpdateExistingUsersRole = False
                        Exit Sub
                    End If
                End If
            Next


            intsourceseq = UltraGrid1.Selected.Rows(0).Cells("sourceseq").Value

            ' Writing the cell and calling UpdateData pushes the new name into the bound
            ' dsSecurityRoles row and marks it modified. The adapter Update below sends only that
            ' modified row.
            UltraGrid1.Selected.Rows(0).Cells("fldgroupname").Value = strnewrolename
            UltraGrid1.UpdateData()

            ' The role row is saved before the users are rewritten. If the role save throws,
            ' control jumps to the Catch block and the users keep the old name.
            Select Case intDatabase
                Case 1

                    ''save the role
                    daSecurityBRD.Update(dsSecurityRoles)

                    If bolUpdateExistingUsersRole = True Then
                        ' The order of parameters matters here: the new name fills the SET
                        ' placeholder and the old name fills the WHERE placeholder. Renaming
                        ' "Clerk" to "Teller" runs SET fldrole = 'Teller' WHERE fldrole = 'Clerk'.
                        ' The command keeps the connection assigned during the check above.
                        cmdCheckRoleNameChangeBRD.CommandText = "Update ztblppsampledata set fldrole = ? WHERE fldrole = ?"
                        cmdCheckRoleNameChangeBRD.Parameters.Clear()
                        cmdCheckRoleNameChangeBRD.Parameters.AddWithValue("?", strnewrolename)
                        cmdCheckRoleNameChangeBRD.Parameters.AddWithValue("?", StrOriginalrolename)
                        cmdCheckRoleNameChangeBRD.ExecuteNonQuery()
                        ' Assigning Nothing to a Boolean gives False, which leaves the flag clear
                        ' for the next rename.
                        bolUpdateExistingUsersRole = Nothing
                    End If
                Case 2

                    daSecurity.Update(dsSecurityRoles)

                    ' Same user rewrite as the OLE DB branch, but with named parameters, so the
                    ' order in which they are added does not change the binding.
                    If bolUpdateExistingUsersRole = True Then
                        cmdCheckRoleNameChange.CommandText = "Update ztblppsampledata set fldrole = @newrole WHERE fldrole = @oldrole"
                        cmdCheckRoleNameChange.Parameters.Clear()
                        cmdCheckRoleNameChange.Parameters.AddWithValue("@newrole", strnewrolename)
                        cmdCheckRoleNameChange.Parameters.AddWithValue("@oldrole", StrOriginalrolename)
                        cmdCheckRoleNameChange.ExecuteNonQuery()
                        bolUpdateExistingUsersRole = Nothing
                    End If
            End Select
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.UltraButton2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads every role into a new DataSet and binds it to UltraGrid1. The OLE DB branch and the
    ''' SQL branch run the same query.
    ''' </summary>
    Public Sub PopulateRoles()

        Dim gridwidth As Integer

        Try
            dsSecurityRoles = New DataSet

            ' PopulateUsers reuses this same command and adapter pair with a different select. The
            ' role saves in the add and rename handlers go through whichever select was set last,
            ' so PopulateRoles must have run after any PopulateUsers call before a role is saved.
            Select Case intDatabase
                Case 1
                    cmdSecurityBRD.Connection = cnnhomebrd
                    cmdSecurityBRD.CommandText = "SELECT tblDisableFeature.sourceseq, tblDisableFeature.fldGroupName, tblDisableFeature.fldGroupNumber FROM tblDisableFeature"
                    daSecurityBRD.SelectCommand = cmdSecurityBRD
                    daSecurityBRD.Fill(dsSecurityRoles)
                    ' The builder bases its insert, update and delete commands on the adapter's
                    ' select. A new builder is made on each load, after the select text is set.
                    cmdbuildersecuritybrd = New OleDbCommandBuilder(daSecurityBRD)
                Case 2
                    cmdSecurity.Connection = cnnhome
                    cmdSecurity.CommandText = "SELECT tblDisableFeature.sourceseq, tblDisableFeature.fldGroupName, tblDisableFeature.fldGroupNumber FROM tblDisableFeature"
                    daSecurity.SelectCommand = cmdSecurity
                    daSecurity.Fill(dsSecurityRoles)
                    cmdbuildersecurity = New SqlCommandBuilder(daSecurity)
            End Select

            UltraGrid1.DataSource = dsSecurityRoles


            intgridsecuritylayout = 1
            ' The role column is sized to the grid width less 50, so a 400-wide grid gives a
            ' 350-wide Role column.
            gridwidth = UltraGrid1.Width - 50

            ' The key and group number columns are hidden and also kept out of the column chooser,
            ' so users cannot show them again. They stay in the DataSet, so saves still include
            ' them.
            UltraGrid1.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            UltraGrid1.DisplayLayout.Bands(0).Columns("sourceseq").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
            UltraGrid1.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
            UltraGrid1.DisplayLayout.Bands(0).Columns("fldGroupName").Header.Caption = "Role"
            UltraGrid1.DisplayLayout.Bands(0).Columns("fldGroupName").Width = gridwidth
            UltraGrid1.DisplayLayout.Bands(0).Columns("fldgroupnumber").Hidden = True
            UltraGrid1.DisplayLayout.Bands(0).Columns("fldgroupnumber").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True

            UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

            UltraGrid1.DisplayLayout.Override.ActiveRowAppearance.Reset()

            ' Users cannot edit the grid, and a click selects the whole row. Renaming goes only
            ' through the InputBox in the rename handler.
            UltraGrid1.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False

            UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.PopulateRoles " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads every user into dsSecurityUsers and binds it to UltraGrid2. The grid shows only the
    ''' user name and role, and the licence settings decide whether the role column is visible and
    ''' how wide the columns are.
    ''' </summary>
    Public Sub PopulateUsers()

        Dim gridwidth As Integer

        Try

            Select Case intDatabase
                Case 1
                    cmdSecurityBRD.Connection = cnnhomebrd
                    ' Points the shared command and adapter at the user table. The builder made
                    ' next replaces the role builder on this adapter.
                    cmdSecurityBRD.CommandText = "SELECT ztblPPSampleData.UserNumber, ztblPPSampleData.fldUser, ztblPPSampleData.fldPassword, ztblPPSampleData.fldAdministrator, ztblPPSampleData.fldGroup, ztblPPSampleData.fldRole, ztblPPSampleData.fldEmailAddress FROM ztblPPSampleData"
                    daSecurityBRD.SelectCommand = cmdSecurityBRD
                    dsSecurityUsers = New DataSet
                    daSecurityBRD.Fill(dsSecurityUsers)
                    cmdbuildersecuritybrd = New OleDbCommandBuilder(daSecurityBRD)
                Case 2
                    cmdSecurity.Connection = cnnhome
                    cmdSecurity.CommandText = "SELECT ztblPPSampleData.UserNumber, ztblPPSampleData.fldUser, ztblPPSampleData.fldPassword, ztblPPSampleData.fldAdministrator, ztblPPSampleData.fldGroup, ztblPPSampleData.fldRole, ztblPPSampleData.fldEmailAddress FROM ztblPPSampleData"
                    daSecurity.SelectCommand = cmdSecurity
                    dsSecurityUsers = New DataSet
                    daSecurity.Fill(dsSecurityUsers)
                    cmdbuildersecurity = New SqlCommandBuilder(daSecurity)
            End Select

            UltraGrid2.DataSource = dsSecurityUsers

            gridwidth = UltraGrid2.Width
            UltraGrid2.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            UltraGrid2.DisplayLayout.GroupByBox.Hidden = True
            ' The password, email, group, administrator flag and user number stay in the bound
            ' DataSet but are not shown.
            UltraGrid2.DisplayLayout.Bands(0).Columns("UserNumber").Hidden = True
            UltraGrid2.DisplayLayout.Bands(0).Columns("fldPassword").Hidden = True
            UltraGrid2.DisplayLayout.Bands(0).Columns("fldemailaddress").Hidden = True
            UltraGrid2.DisplayLayout.Bands(0).Columns("fldGroup").Hidden = True
            UltraGrid2.DisplayLayout.Bands(0).Columns("fldAdministrator").Hidden = True
            UltraGrid2.DisplayLayout.Bands(0).Columns("flduser").Header.Caption = "User Name"
            UltraGrid2.DisplayLayout.Bands(0).Columns("fldrole").Header.Caption = "Assigned Role"
            UltraGrid2.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            UltraGrid2.DisplayLayout.Override.ActiveRowAppearance.Reset()
            UltraGrid2.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            UltraGrid2.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

            ' Unregistered installs and system setting 1 both show the two columns at 150 each.
            ' Setting 2 depends on the licence level: the ACH/PosPay path needs intACHlicense of
            ' at least 3, and the other path needs intBPPlicense of at least 2. Below that level
            ' the role column is hidden and the user column widens to 300. For example,
            ' registered, setting 2, not transmitting, with intBPPlicense 1, hides the role
            ' column. Any other setting value leaves the default widths.
            If bolisregistered = True Then
                Select Case intSystemBRBAFSetting
                    Case 1
                        UltraGrid2.DisplayLayout.Bands(0).Columns("flduser").Width = 150
                        UltraGrid2.DisplayLayout.Bands(0).Columns("fldRole").Width = 150
                    Case 2
                        'check license type
                        If bolTransmittingwithACHorPosPay = True Then
                            If intACHlicense >= 3 Then
                                UltraGrid2.DisplayLayout.Bands(0).Columns("flduser").Width = 150
                                UltraGrid2.DisplayLayout.Bands(0).Columns("fldRole").Width = 150
                            Else
                                UltraGrid2.DisplayLayout.Bands(0).Columns("fldRole").Hidden = True
                                UltraGrid2.DisplayLayout.Bands(0).Columns("flduser").Width = 300
                            End If
                        Else
                            If intBPPlicense >= 2 Then
                                UltraGrid2.DisplayLayout.Bands(0).Columns("flduser").Width = 150
                                UltraGrid2.DisplayLayout.Bands(0).Columns("fldRole").Width = 150
                            Else
                                UltraGrid2.DisplayLayout.Bands(0).Columns("fldRole").Hidden = True
                                UltraGrid2.DisplayLayout.Bands(0).Columns("flduser").Width = 300
                            End If
                        End If
                End Select
            Else
                UltraGrid2.DisplayLayout.Bands(0).Columns("flduser").Width = 150
                UltraGrid2.DisplayLayout.Bands(0).Columns("fldRole").Width = 150
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.PopulateUsers " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
