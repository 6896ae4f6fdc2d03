' Event handlers for a form that connects to QuickBooks Online, stores a chosen bank account,
' shows downloaded transactions and marks invalid holding rows before processing. View
' Transactions checks the role's feature permission when access control is on, calls
' cmdDownloadRecords, then reveals the grid and its controls and calls cmdPopulateTransactions.
' Selecting a bank account sets bolSelectedAccountActiveSession, and the save handler requires
' that flag before writing to tblPersistent3, so select must come before save. Run builds a
' connection from encrypted OAuth values kept in tblPersistent3 and shows the result of a typed
' query. Each non-empty handler reports failures through the same message box pattern built from
' the Err object.
Imports ADODB
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    Private Sub UltraButton1_Click(sender As Object, e As EventArgs)
        Try
            Dim rsttblPeriods As New ADODB.Recordset
            If rsttblPeriods.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPeriods.Close()

            ' A keyset cursor with optimistic locking is opened over every row of tblPeriods on
            ' the shared ADODB connection.
            rsttblPeriods.Open("SELECT * FROM tblPeriods", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' The recordset's rows are loaded into dsRecords under the table name "table". The
            ' grid is then bound to the whole DataSet.
            daRecordsbrd.Fill(dsRecords, rsttblPeriods, "table")
            ugQBOE.DataSource = dsRecords
            ugQBOE.DataBind()


        Catch ex As Exception
            ' In VB.NET a caught exception also fills the Err object, so Err.Description and
            ' Err.Number describe ex. Err.Clear afterwards keeps that state from leaking into
            ' later handlers.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.UltraButton1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdDownloadandProcess_Click(sender As Object, e As EventArgs)
        Try
            ' Any error raised inside cmdDownloadRecords that reaches here is reported under this
            ' procedure's name rather than the callee's.
            cmdDownloadRecords()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdDownloadandProcess " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub

    Private Sub frmQuickBooksOnline_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    Private Sub UltraButton2_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub cmdHeightofPanel_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub cmdChangePanelHeightto100_Click(sender As Object, e As EventArgs)
        Try
            ' SplitterDistance is measured in pixels from the left or top edge of SplitContainer1,
            ' depending on its orientation.
            SplitContainer1.SplitterDistance = 100
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline. " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdShowWidth_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub cmdChangewidth_Click(sender As Object, e As EventArgs)
        Try
            ' The form's outer width is set to 950 pixels, including borders.
            Me.Width = 950
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline. " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdHeightofPanel_Click_1(sender As Object, e As EventArgs) Handles cmdHeightofPanel.Click

    End Sub

    Private Sub cmdProcess_Click(sender As Object, e As EventArgs) Handles cmdProcess.Click
        Try
            ' intCountTotal is set outside this handler. A zero count stops here before any
            ' database update runs or the form closes.
            If intCountTotal = 0 Then
                MessageBox.Show("No valid records selected.")
                Exit Sub
            Else
            End If

            Dim cmd5 As OleDbCommand = JetObject(Of OleDbCommand)()
            Dim cmd5a As OleDbCommand = JetObject(Of OleDbCommand)()

            ' The two DoNotImport updates run only when intBR1_BPP2_ACH3 is 3. For any other value
            ' the handler goes straight to setting bolQBOEProcess and closing.
            If intBR1_BPP2_ACH3 = 3 Then
                ' Rows flagged PriorInvalid are marked DoNotImport. A row with PriorInvalid True
                ' and NotOnFile_Invalid False is caught by this statement and not by the next one.
                strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.DoNotImport = True WHERE(((tblHoldingGLIntegration.PriorInvalid) = True))"
                Select Case intDatabase
                    Case 1
                    Case 2
                        ' For intDatabase 2 the whole statement is lowercased and the boolean
                        ' words become digits. "... DoNotImport = True WHERE(((...PriorInvalid) =
                        ' True))" becomes "... donotimport = 1 where(((...priorinvalid) = 1))".
                        ' For intDatabase 1 the text is left as written.
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        strSQL = Replace(LCase(strSQL), "true", 1)
                End Select
                If intDatabase = 1 Then
                    cmd5.Connection = cnnhomebrd
                    cmd5.CommandText = strSQL
                    cmd5.ExecuteNonQuery()
                Else
                    ' Any intDatabase value other than 1 runs on the shared command2 over cnnhome.
                    ' Only value 2 has had its booleans rewritten.
                    command2.CommandType = CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandText = strSQL
                    command2.ExecuteNonQuery()
                End If

                ' This second pass covers NotOnFile_Invalid. A row with either flag set ends up
                ' with DoNotImport True, and a row already marked stays True.
                strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.DoNotImport = True WHERE(((tblHoldingGLIntegration.NotOnFile_Invalid) = True))"
                Select Case intDatabase
                    Case 1
                    Case 2
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        strSQL = Replace(LCase(strSQL), "true", 1)
                End Select
                If intDatabase = 1 Then
                    cmd5a.Connection = cnnhomebrd
                    cmd5a.CommandText = strSQL
                    cmd5a.ExecuteNonQuery()
                Else
                    command2.CommandType = CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandText = strSQL
                    command2.ExecuteNonQuery()
                End If

            End If

            ' The flag is set before Close(), so it already reads True during the form's closing
            ' events and whenever other code checks it after the form is gone.
            bolQBOEProcess = True
            Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdProcess_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()

        End Try
    End Sub

    Private Sub frmQuickBooksOnline_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
    End Sub

    Private Sub cmdViewTransactions_Click(sender As Object, e As EventArgs) Handles cmdViewTransactions.Click

        Try
            'Do an additional check to see if they have permission within security control to run QBOE from here:

            If bolUsingUACSecurity = True Then
                ' Both branches run the same lookup by role name, doubling single quotes inside
                ' the literal. They differ only in the command, adapter and connection used.
                Select Case intDatabase
                    Case 1
                        ' The DataSet is cleared first so that Tables(0).Rows(0) is the row for
                        ' this lookup, not one left from an earlier click.
                        dsCheckSecurityPermissions.Clear()
                        cmdCheckSecurityBRD.Connection = cnnhomebrd
                        cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                        daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                        daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                        ' A False in disablefeature5 denies the import. If no row matches the
                        ' role, Rows(0) throws and the Catch below reports the error instead.
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
                            MessageBox.Show("You do not have appropriate permissions to import." & vbNewLine & "(DaldaLix Access Control - located in the Settings tab)", "Permission Denied")
                            Exit Sub
                        Else
                        End If
                    Case 2
                        dsCheckSecurityPermissions.Clear()
                        cmdCheckSecurityPermissions.Connection = cnnhome
                        cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                        daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                        daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
                            MessageBox.Show("You do not have appropriate permission to import." & vbNewLine & "(DaldaLix Access Control - located in the Settings tab)", "Permission Denied")
                            Exit Sub
                        Else
                        End If

                End Select
            End If

            ' The wait cursor is set only after the permission check, so a denied user never sees
            ' it. The Catch resets it so an error does not leave the wait cursor showing.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            cmdDownloadRecords()
            ' The flag is read after cmdDownloadRecords returns. It is reset to False here so the
            ' next click is not stopped by a stale True, and the grid and controls stay hidden.
            If bolStopTransactionProcess = True Then
                bolStopTransactionProcess = False
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Exit Sub
            End If
            ToolStrip1.Visible = True
            ugQBOEMain.Visible = True
            pnlBottom.Visible = True
            chkHideProcessedTransactions.Visible = True
            ' Both flags are set to False before each cmdPopulateTransactions call, so every view
            ' starts from the same state.
            bolSkipMarkingProcess = False
            bolDisplayField_DoNotImport = False
            cmdPopulateTransactions()


            System.Windows.Forms.Cursor.Current = Cursors.Default

            ' LCase makes the comparison case-insensitive, so "Sample" and "SAMPLE" both match.
            If LCase(straccountname) = "sample" Then
                If GlobalSampleQBOE_SwitchedSampleProducts = True Then
                    MessageBox.Show("It appears that you've been working with another product line in the 'Sample' account." & vbNewLine & vbNewLine & "Please close the software and re-enter to initialize this account if you want to create a transmission file.")
                End If
            End If
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdViewTransactions_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try

    End Sub

    Private Sub cmdRun_Click_1(sender As Object, e As EventArgs) Handles cmdRun.Click
        Try
            ' The shared recordset is closed if it is still open from an earlier handler, because
            ' Open on an already open recordset fails.
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPersistent3.Close()

            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

            Dim csb As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder
            csb.Offline = False
            Dim cpt As New Module1.CryptKeeper
            ' Appending "" turns a DBNull field into an empty string before it is passed to
            ' Decrypt.
            strEncryption3Text44 = rsttblPersistent3.Fields("fldPers3Text44").Value & ""
            strEncryption3Text45 = rsttblPersistent3.Fields("fldPers3Text45").Value & ""
            ' The stored token and secret are kept encrypted in tblPersistent3 and are decrypted
            ' only to build this connection string. The client credentials come from globals.
            csb.OAuthAccessToken = cpt.Decrypt(strEncryption3Text44)
            csb.OAuthAccessTokenSecret = cpt.Decrypt(strEncryption3Text45)
            csb.OAuthClientId = OAuthClientId
            csb.OAuthClientSecret = OAuthClientSecret
            csb.OAuthVersion = "1.0"
            ' The company ID is read from a third field of the same first row of tblPersistent3.
            csb.CompanyId = rsttblPersistent3.Fields("fldPers3Text42").Value

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Whatever text is in txtQuery is run as the query through the QuickBooks Online data
            ' adapter. The resulting DataTable is bound to ugQBOE, and both the connection and the
            ' adapter are disposed when the block ends.
            Using conn As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnection(csb.ToString())
                Dim ptable As New DataTable
                Using adapter As New System.Data.CData.QuickBooksOnline.QuickBooksOnlineDataAdapter(txtQuery.Text, conn)
                    adapter.Fill(ptable)
                    ugQBOE.DataSource = ptable
                End Using
            End Using
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdRun " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        Finally
            ' Finally restores the cursor whether the query succeeded or failed.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub cmdSelectBankAccount_Click(sender As Object, e As EventArgs) Handles cmdSelectBankAccount.Click
        Try
            If ListViewBankAccounts.SelectedItems.Count > 0 Then
                ' Only the first selected list item is used. Its first column fills the account
                ' name and its second column fills the ID.
                txtBankAccount.Text = ListViewBankAccounts.SelectedItems(0).SubItems(0).Text
                txtBankID.Text = ListViewBankAccounts.SelectedItems(0).SubItems(1).Text
                ' This flag allows exactly one save; cmdSaveBankAccountID clears it again.
                bolSelectedAccountActiveSession = True
            Else
                MessageBox.Show("Please select an item")
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdSelectBankAccount " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdSaveBankAccountID_Click(sender As Object, e As EventArgs) Handles cmdSaveBankAccountID.Click
        Try
            If bolSelectedAccountActiveSession = False Then
                MessageBox.Show("Please select an account first")
                Exit Sub
            End If
            ' The flag is cleared before the write. A failed save therefore still needs a new
            ' selection before the next attempt.
            bolSelectedAccountActiveSession = False

            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then rsttblPersistent3.Close()

            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

            ' The account name and ID overwrite fields 46 and 47 on whichever row the freshly
            ' opened recordset is positioned at, which is the first row of tblPersistent3.
            rsttblPersistent3.Fields("fldPers3Text46").Value = txtBankAccount.Text
            rsttblPersistent3.Fields("fldPers3Text47").Value = txtBankID.Text
            rsttblPersistent3.Update()
            MessageBox.Show("Saved")
            ' After a successful save the tab with key or caption "Transactions" is brought
            ' forward.
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Transactions")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdSaveBankAccountID " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdWhereisCompanyID_LinkClicked_1(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdWhereisCompanyID.LinkClicked
        Try
            ' The help page opens with the system's default handler for web addresses.
            System.Diagnostics.Process.Start("http://www.daldalix.com/Help6PosPay/index.html?finding-company-id.htm")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdWhereisCompanyID " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdEnterTestCompID_LinkClicked_1(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdEnterTestCompID.LinkClicked
        Try
            ' Fills the company ID box with a fixed value; nothing is saved until another handler
            ' stores it.
            txtCompanyID.Text = "193514327077582"
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: frmQuickBooksOnline.cmdEnterTestCompID_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            Err.Clear()
        End Try
    End Sub
End Class
