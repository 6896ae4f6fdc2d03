' Downloads one date range of QuickBooks Online transactions through the CData provider into the
' holding table tblHoldingGLIntegration. The holding table lives either in a Jet database over OLE
' DB or on a SqlClient connection, chosen by intDatabase. The single routine first checks the date
' pickers and the setup values in tblPersistent3, read through ADODB recordsets. It then builds
' the provider connection from decrypted OAuth tokens, empties the holding table and binds an
' adapter to it. It then reads the bank account list, a transaction list report, Purchases,
' Billpayments, SalesReceipts and Payments, saving each mapped row at once through the adapter.
Imports ADODB
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Takes no arguments and reads the range from dtQBOEStart and dtQBOEEnd. Every validation
    ''' failure sets the form-level bolStopTransactionProcess to True before leaving. Errors from
    ''' any later step fall to the outer Catch, which shows a message box; the Finally block
    ''' restores the default cursor on every path, including the early Exit Sub calls.
    ''' </summary>
    Private Sub cmdDownloadRecords()
        ' Despite its name, when True this makes rows whose reference number is missing,
        ' non-numeric or zero get DoNotImport = True. It is True only when intBR1_BPP2_ACH3 equals
        ' 2.
        Dim booAllowWithoutCheckNumber As Boolean
        Dim startDate As Date
        Dim endDate As Date
        Dim connectionStringBuilder As QuickBooksOnlineConnectionStringBuilder

        ' Used only to Decrypt the two stored token strings before they go into the connection
        ' string.
        Dim s As Module1.CryptKeeper

        ' Neither builder is used after construction. Building one against an adapter is what
        ' gives that adapter's Update calls a generated INSERT command for the new rows added
        ' below.
        Dim cbrd As SqlClient.SqlCommandBuilder
        Dim cbrdOleDB As OleDb.OleDbCommandBuilder

        ' Output targets for Double.TryParse, shared by all four loops and overwritten on every
        ' parse attempt.
        Dim brdLoadAmount As Double
        Dim brdCheckNumber As Double
        Dim brdDateUse As Date

        ' The holding-table row currently being filled. A fresh one comes from NewRow for each
        ' source row, so it always has the column set of the SELECT that filled the DataSet.
        Dim drbrd As DataRow

        ' Inverted meaning: True means the report row is skipped, and only rows left at False are
        ' written to the holding table.
        Dim bolIncludeAccount As Boolean
        Dim strAccountName As String
        Dim strTransactionAccount As String
        Dim strTransactionName As String
        Dim strTransactionDate As String
        Dim strTransactionAmount As String
        Dim strTransactionNumber As String

        Try
            ' The picker values are compared including any time part, so a start later than the
            ' end on the same calendar day also stops here.
            If dtQBOEStart.Value > dtQBOEEnd.Value Then
                bolStopTransactionProcess = True
                Cursor.Current = Cursors.Default
                MessageBox.Show("The 'From' date is more current than the 'To' date.  Please revisit.")
                Exit Sub
            End If

            startDate = dtQBOEStart.Value
            endDate = dtQBOEEnd.Value

            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            '*******************************************************************************
            '****************Load data from tblPersistent*******************************
            '*******************************************************************************

            With rsttblPersistent3
                ' ADODB State is an integer, and a nonzero value counts as True here, so an
                ' already-open recordset is closed first and then reopened to pick up current
                ' values. Fields are read from the first record after Open; an empty table makes
                ' those reads raise an error, which is caught by the outer Catch.
                If .State Then .Close()
                .Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            End With

            ' In sample mode the company ID and tokens come from the sample database's
            ' tblPersistent3. The bank account name and ID (fields 46 and 47) are still read from
            ' the home recordset further down.
            If bolUsecnnSample = True Then
                With rstSample
                    If .State Then .Close()
                    .Open("SELECT * FROM tblPersistent3", cnnSampleADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                End With
            End If

            '*******************************************************************************
            '****************See if fields are null*******************************
            '*******************************************************************************
            If bolUsecnnSample = True Then
                ' A company ID that is DBNull or shorter than four characters counts as unfinished
                ' setup. For example "123" is rejected, while "1234" passes.
                If rstSample("fldPers3Text42").Value Is DBNull.Value Then
                    bolStopTransactionProcess = True
                    Cursor.Current = Cursors.Default
                    MessageBox.Show("Please complete setup first.")
                    Exit Sub
                Else
                    If Len(rstSample("fldPers3Text42").Value) < 4 Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default
                        MessageBox.Show("Please complete setup first.")
                        Exit Sub
                    End If
                End If
            Else
                If rsttblPersistent3("fldPers3Text42").Value Is DBNull.Value Then
                    bolStopTransactionProcess = True
                    Cursor.Current = Cursors.Default
                    MessageBox.Show("Please complete setup first.")
                    Exit Sub
                Else
                    If Len(rsttblPersistent3("fldPers3Text42").Value) < 4 Then
                        bolStopTransactionProcess = True
                        Cursor.Current = Cursors.Default
                        MessageBox.Show("Please complete setup first.")
                        Exit Sub
                    End If
                End If
            End If


            ' Only the home recordset's field 46 is checked. When it is missing or empty, the
            ' Settings tab is shown and its account list is refreshed before the message, so the
            ' user lands where an account can be picked.
            If rsttblPersistent3("fldPers3Text46").Value Is DBNull.Value Then
                bolStopTransactionProcess = True
                Me.UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
                Call Me.cmdRefreshList4_Click(Nothing, System.EventArgs.Empty)
                Cursor.Current = Cursors.Default
                MessageBox.Show("Please select an account in QuickBooks Online.")
                Exit Sub
            Else
                If Len(rsttblPersistent3("fldPers3Text46").Value) < 1 Then
                    bolStopTransactionProcess = True
                    Me.UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
                    Call Me.cmdRefreshList4_Click(Nothing, System.EventArgs.Empty)
                    Cursor.Current = Cursors.Default
                    MessageBox.Show("Please select an account in QuickBooks Online.")
                    Exit Sub
                End If
            End If


            '*******************************************************************************
            '***************Create Connections******************************************************
            '*******************************************************************************
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'connection to QuickBooks Online

            connectionStringBuilder = New QuickBooksOnlineConnectionStringBuilder()

            'These are specific to this routine...
            'The Offline mode allows faster repetitive queries.
            'Data is cached in local tables that are updated as needed. 
            connectionStringBuilder.Offline = False
            ' Both paths are plain concatenation, so strdefaultdir must already end with a
            ' separator. For example "C:\App\" gives "C:\App\CustomOutput\".
            connectionStringBuilder.Location = strdefaultdir & "CustomOutput\"
            connectionStringBuilder.CacheLocation = strdefaultdir & "CustomOutput\"

            ' One instance serves both Decrypt calls in whichever branch runs.
            s = New Module1.CryptKeeper

            If bolUsecnnSample = True Then
                ' Appending "" turns a DBNull field into a String, so Decrypt is always handed a
                ' string value. The raw encrypted text is also kept in the form-level
                ' strEncryption3Text44 and strEncryption3Text45.
                strEncryption3Text44 = rstSample("fldPers3Text44").Value & ""
                strEncryption3Text45 = rstSample("fldPers3Text45").Value & ""
                connectionStringBuilder.OAuthAccessToken = s.Decrypt(strEncryption3Text44)
                connectionStringBuilder.OAuthAccessTokenSecret = s.Decrypt(strEncryption3Text45)

                ' This is the same field that was length-checked above, so it is known to be at
                ' least four characters here.
                connectionStringBuilder.CompanyId = rstSample("fldPers3Text42").Value
            Else
                strEncryption3Text44 = rsttblPersistent3("fldPers3Text44").Value & ""
                strEncryption3Text45 = rsttblPersistent3("fldPers3Text45").Value & ""
                connectionStringBuilder.OAuthAccessToken = s.Decrypt(strEncryption3Text44)
                connectionStringBuilder.OAuthAccessTokenSecret = s.Decrypt(strEncryption3Text45)
                connectionStringBuilder.CompanyId = rsttblPersistent3("fldPers3Text42").Value
            End If

            ' The client ID and secret come from members outside this routine, while the access
            ' token pair comes from the database. OAuth 1.0 is requested explicitly.
            connectionStringBuilder.OAuthClientId = OAuthClientId
            connectionStringBuilder.OAuthClientSecret = OAuthClientSecret
            connectionStringBuilder.OAuthVersion = "1.0"


            ' The name filters the transaction list report and fills the account columns of
            ' Payments rows. The ID is bound as @AccountRef in the Purchases, Billpayments,
            ' SalesReceipts and Payments queries.
            strBankAccountName = rsttblPersistent3("fldPers3Text46").Value
            strBankAccountID = rsttblPersistent3("fldPers3Text47").Value

            'Only need for "Checks"

            If intBR1_BPP2_ACH3 = 2 Then
                ' Only mode 2 turns on the missing-check-number flagging described at the
                ' declaration.
                booAllowWithoutCheckNumber = True
            Else
                booAllowWithoutCheckNumber = False
            End If

            '*******************************************************************************
            'clear out grid
            '*******************************************************************************
            'grid will not allow me to add a row if a row has been deleted.
            'Rather than trying to figure out the column layout of the grid,
            'we instead simply clear the grid and completely refresh it with new data import
            daRecordsbrd?.Dispose() ' made in the Jet mode only
            dtableRecords.Dispose()
            ugQBOEMain.DataSource = Nothing

            '*****************************************************
            'Delete all the records in tblHolding
            '*********************************************************
            If intDatabase = 1 Then
                ' Jet mode closes and reopens cnnhomebrd with a connection string built from
                ' strdeskaccountpath, so the delete and the adapter fill run on a freshly opened
                ' connection.
                cnnhomebrd.Close()
                connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                If cnnhomebrd.State Then
                    cnnhomebrd.Close()
                End If
                cnnhomebrd.ConnectionString = connstrbrd
                cnnhomebrd.Open()
            End If


            If intDatabase = 1 Then
                commandbrd.Connection = cnnhomebrd
                ' Jet accepts the "DELETE *" form, while SQL Server needs "DELETE FROM" without
                ' the asterisk. That is why the two branches carry different text for the same
                ' clearing step.
                commandbrd.CommandText = "DELETE * FROM tblHoldingGLIntegration"
                commandbrd.ExecuteNonQuery()
            Else
                command2.CommandType = CommandType.Text
                command2.Connection = cnnhome
                command2.CommandText = "DELETE FROM tblHoldingGLIntegration"
                command2.ExecuteNonQuery()
            End If


            '*******************************************************************************
            'load new data to grid
            '*******************************************************************************

            strSQL = "Select text10, fldOriginationAccountText, Text8, Description, Debit, Credit, Text5, Text11, Text18, Amount, CheckNumber, Text9, DateUse, Text12, Text7, AmountUse, DebitUse, CreditUse, CheckUse, DoNotImport from tblHoldingGLIntegration"

            ' The holding table has just been emptied, so Fill loads no rows. Its purpose is to
            ' create Tables(0) with exactly the listed columns. Any column assigned in the loops
            ' below must appear in strSQL, or the assignment will fail.
            If intDatabase = 1 Then
                commandbrd.Connection = cnnhomebrd
                commandbrd.CommandType = CommandType.Text
                commandbrd.CommandText = strSQL
                dsrecordsbrd = New DataSet
                daRecordsbrd.SelectCommand = commandbrd
                ' In the Jet branch only Fill runs, so column types come from the reader's
                ' metadata and no key information is loaded.
                daRecordsbrd.Fill(dsrecordsbrd)
                cbrdOleDB = New OleDb.OleDbCommandBuilder(daRecordsbrd)
            Else

                command2.Connection = cnnhome
                command2.CommandType = CommandType.Text
                command2.CommandText = strSQL
                dsRecords = New DataSet
                daRecords.SelectCommand = command2
                ' FillSchema runs before Fill so the SQL table carries the source column types and
                ' constraints. Values such as the string "0" assigned below are then converted to
                ' each column's type.
                daRecords.FillSchema(dsRecords, SchemaType.Source)
                daRecords.Fill(dsRecords)
                cbrd = New SqlClient.SqlCommandBuilder(daRecords)
            End If
            '********GRID

            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' This inner Try doubles as a connection test. Any exception while opening or reading
            ' Accounts is reported as a failed authorization: the Settings tab is shown, the stop
            ' flag is set and the routine ends without downloading anything.
            Try
                '*******************************************************************************
                'write records to GRID
                '*******************************************************************************
                Using connection = New QuickBooksOnlineConnection(connectionStringBuilder.ToString)

                    Windows.Forms.Cursor.Current = Cursors.WaitCursor

                    'Populate the list view with BankAccounts
                    Dim dtAccounts = New DataTable()
                    ' Reads every account; the Bank filter is applied client-side in the loop
                    ' below.
                    Using adapter As QuickBooksOnlineDataAdapter = New QuickBooksOnlineDataAdapter("SELECT * FROM Accounts", connection)
                        adapter.Fill(dtAccounts)
                    End Using

                    ' The list is cleared first so that repeated downloads do not stack duplicate
                    ' entries.
                    ListViewBankAccounts.Items.Clear()

                    For Each row As DataRow In dtAccounts.Rows
                        Dim strAccountType As String
                        strAccountType = ""
                        strAccountType = row("AccountType")
                        If strAccountType = "Bank" Then
                            ' Each entry holds the account Name as its text and the Id as its
                            ' second subitem.
                            Me.ListViewBankAccounts.Items.Add(New ListViewItem({row("Name"), row("Id")}))
                        End If

                    Next

                    ' Update the report by invoking the remote stored procedure.
                    ' Rows within the report can then be queried using the QuickBooksOnlineDataReader class.

                End Using
            Catch ex As Exception
                Windows.Forms.Cursor.Current = Cursors.Default
                MessageBox.Show("Ooops, it appears that you were unable to connect to your QuickBooks company." & vbCrLf & vbCrLf _
                                & "It is very likely that you or a co-worker may have authorized at a different location." & vbCrLf & vbCrLf _
                                & "The system will switch to the Settings tab")
                ' The tab switch happens between the two message boxes, so the second prompt
                ' appears with the Settings tab already visible.
                Me.UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
                MessageBox.Show("Please click on the Authorize button" & vbCrLf & vbCrLf _
                                & "Tip: No need to re-enter your Company ID or re-select your bank account.")
                bolStopTransactionProcess = True
                Exit Sub
            End Try


            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' The stored procedure must run before the SELECT, because the SELECT reads the
            ' TransactionListReport that the procedure has just rebuilt for startDate through
            ' endDate.
            Using connection = New QuickBooksOnlineConnection(connectionStringBuilder.ToString)

                Dim cmd = New QuickBooksOnlineCommand("CreateTransactionListReport", connection)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Add(New QuickBooksOnlineParameter("@ReportName", "TransactionListReport"))
                cmd.Parameters.Add(New QuickBooksOnlineParameter("@StartDate", startDate))
                cmd.Parameters.Add(New QuickBooksOnlineParameter("@EndDate", endDate))

                cmd.ExecuteNonQuery()

                ' Select from the updated report, create a reader, and output the records.
                Dim cmdSelect = New QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", connection)
                Dim rdr = cmdSelect.ExecuteReader()
                Dim dtUpdate = New DataTable()
                ' Load reads the whole report into memory, so the filtering loop works on a
                ' DataTable instead of the live reader.
                dtUpdate.Load(rdr)
                '**** How to interrogate the dataset to select what needs to be imported
                strTransactionAccount = Trim(strBankAccountName)
                For Each row As DataRow In dtUpdate.Rows
                    ' A report row is kept only when all three tests leave the flag False: Account
                    ' equals the selected bank account, Transaction_Type is exactly "Payroll
                    ' Check", and Name is non-empty. For example, a "Check" row on the right
                    ' account is skipped because the second test sets the flag.
                    bolIncludeAccount = False
                    strAccountName = ""
                    strAccountName = Trim(row("Account"))

                    If String.Equals(strAccountName, strTransactionAccount) Then
                        'do nothing
                    Else
                        bolIncludeAccount = True
                    End If

                    If row("Transaction_Type") = "Payroll Check" Then
                        'do nothing
                    Else
                        bolIncludeAccount = True
                    End If

                    If Len(row("Name")) < 1 Then
                        bolIncludeAccount = True
                    Else
                        'do nothing

                    End If


                    If bolIncludeAccount = False Then
                        If intDatabase = 1 Then
                            drbrd = dsrecordsbrd.Tables(0).NewRow
                        Else
                            drbrd = dsRecords.Tables(0).NewRow()
                        End If
                        'if doNotImport column is reset to -1, this indicates to reset field "Incomplete/NotImported to False, 0
                        drbrd("DoNotImport") = False
                        ' Name fills three columns (text10, Description, text11), and Account
                        ' fills both fldOriginationAccountText and Text9. Name is also kept for
                        ' the Text7 key built below.
                        drbrd("text10") = row("Name")
                        drbrd("Description") = row("Name")
                        drbrd("text11") = row("Name")
                        strTransactionName = row("Name")
                        drbrd("fldOriginationAccountText") = row("Account")
                        drbrd("Text9") = row("Account")
                        drbrd("Text8") = row("Transaction_Type")
                        drbrd("Text18") = row("Posting")
                        drbrd("Text5") = row("Memo_Description")
                        ' A DBNull, empty or unparseable Amount writes "0" to DebitUse and Amount
                        ' and leaves CreditUse and AmountUse untouched. strTransactionAmount
                        ' becomes "0".
                        If row("Amount") Is DBNull.Value Then
                            drbrd("DebitUse") = "0"
                            drbrd("Amount") = "0"
                            strTransactionAmount = "0"
                        Else
                            If Len(row("Amount")) < 1 Then
                                drbrd("DebitUse") = "0"
                                drbrd("Amount") = "0"
                                strTransactionAmount = "0"
                            Else
                                If Double.TryParse(row("Amount"), brdLoadAmount) Then
                                    ' The sign picks the side. For -125.5, CreditUse gets 125.5,
                                    ' Amount and AmountUse get -125.5, and the key part is
                                    ' "125.5". For 80, DebitUse, Amount and AmountUse all get 80.
                                    If brdLoadAmount < 0 Then
                                        drbrd("CreditUse") = -brdLoadAmount
                                        drbrd("Amount") = brdLoadAmount
                                        drbrd("AmountUse") = brdLoadAmount
                                        strTransactionAmount = Convert.ToString(Math.Abs(brdLoadAmount))
                                    Else
                                        drbrd("DebitUse") = brdLoadAmount
                                        drbrd("Amount") = brdLoadAmount
                                        drbrd("AmountUse") = brdLoadAmount
                                        strTransactionAmount = Convert.ToString(Math.Abs(brdLoadAmount))
                                    End If
                                Else
                                    drbrd("DebitUse") = "0"
                                    drbrd("Amount") = "0"
                                    strTransactionAmount = "0"
                                End If
                            End If
                        End If
                        ' A missing, empty or non-numeric Num writes zero to CheckNumber and
                        ' CheckUse and uses "0" in the key. In check mode the row is also flagged
                        ' DoNotImport.
                        If row("Num") Is DBNull.Value Then
                            drbrd("CheckNumber") = "0"
                            drbrd("CheckUse") = "0"
                            strTransactionNumber = "0"
                            If booAllowWithoutCheckNumber = True Then
                                drbrd("DoNotImport") = True
                            End If
                        Else
                            If Len(row("Num")) < 1 Then
                                drbrd("CheckNumber") = "0"
                                drbrd("CheckUse") = "0"
                                strTransactionNumber = "0"
                                If booAllowWithoutCheckNumber = True Then
                                    drbrd("DoNotImport") = True
                                End If
                            Else
                                ' TryParse follows the current culture. "1001" gives 1001, while
                                ' "1001A" fails and falls to the zero branch.
                                If Double.TryParse(row("Num"), brdCheckNumber) Then
                                    drbrd("CheckNumber") = brdCheckNumber
                                    drbrd("CheckUse") = brdCheckNumber
                                    strTransactionNumber = Convert.ToString(brdCheckNumber)
                                Else
                                    drbrd("CheckNumber") = "0"
                                    drbrd("CheckUse") = "0"
                                    strTransactionNumber = "0"
                                    If booAllowWithoutCheckNumber = True Then
                                        drbrd("DoNotImport") = True
                                    End If
                                End If
                            End If
                        End If


                        'if check number = 0 or check number is not capable of converting to a double...
                        If drbrd("CheckUse") = "0" Then
                            'leave "do not import" column alone...
                            If booAllowWithoutCheckNumber = True Then
                                ' This second test also catches a Num that parsed to zero, such as
                                ' "0" or "000". Comparing the column value with the string "0"
                                ' goes through VB's late-bound comparison, so a numeric 0 counts
                                ' as equal.
                                drbrd("DoNotImport") = True
                            End If
                        End If

                        ' An unparseable report date falls back to the current date and time, both
                        ' for DateUse and for the key.
                        If DateTime.TryParse(row("Date"), brdDateUse) Then
                            drbrd("DateUse") = brdDateUse
                            strTransactionDate = Format(brdDateUse, "yyyyMMdd")
                        Else
                            drbrd("DateUse") = DateTime.Now
                            strTransactionDate = Format(DateTime.Now, "yyyyMMdd")
                        End If

                        ' Builds a composite key from the date as yyyyMMdd, the absolute amount,
                        ' the check number and the Name. An -125.5 check 1001 on a given day gives
                        ' yyyyMMdd_125.5_1001_ followed by the Name value.
                        drbrd("Text7") = strTransactionDate & "_" & strTransactionAmount & "_" & strTransactionNumber & "_" & strTransactionName

                        If intDatabase = 1 Then
                            dsrecordsbrd.Tables(0).Rows.Add(drbrd)
                            ' Update runs after every row, so each row is inserted before the next
                            ' is built. If one insert fails, the outer Catch stops the download,
                            ' and rows already written stay in the holding table.
                            daRecordsbrd.Update(dsrecordsbrd)
                        Else
                            dsRecords.Tables(0).Rows.Add(drbrd)
                            daRecords.Update(dsRecords)
                        End If


                    End If

                Next
            End Using

            ' The Jet connection is reopened again before the entity queries, repeating the
            ' sequence used before the delete.
            If intDatabase = 1 Then
                cnnhomebrd.Close()
                connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                If cnnhomebrd.State Then
                    cnnhomebrd.Close()
                End If
                cnnhomebrd.ConnectionString = connstrbrd
                cnnhomebrd.Open()
            End If

            Using connection = New QuickBooksOnlineConnection(connectionStringBuilder.ToString)
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                ' The two dates are turned into text by the & operator, using the current
                ' culture's date format, and quoted inside the SQL. Only the account ID is passed
                ' as a parameter.
                strSQL = "SELECT * FROM Purchases WHERE (TxnDate >= " & "'" & startDate & "'" & " and TxnDate <= " & "'" & endDate & "'" & ") AND (AccountRef = @AccountRef)"

                Dim dtPurchases = New DataTable()
                Using adapter As QuickBooksOnlineDataAdapter = New QuickBooksOnlineDataAdapter(strSQL, connection)
                    ' Appending "" makes the bound value a String even if the stored account ID
                    ' was DBNull.
                    adapter.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID & ""))
                    adapter.Fill(dtPurchases)
                End Using

                ' Each purchase becomes one holding row. The payee name goes to text10,
                ' Description and Text11, and the account name to fldOriginationAccountText and
                ' Text9.
                For Each row As DataRow In dtPurchases.Rows

                    If intDatabase = 1 Then
                        drbrd = dsrecordsbrd.Tables(0).NewRow
                    Else
                        drbrd = dsRecords.Tables(0).NewRow()
                    End If

                    'if doNotImport column is reset to -1, this indicates to reset field "Incomplete/NotImported to False, 0
                    drbrd("DoNotImport") = False
                    drbrd("text10") = row("EntityRef_Name")
                    drbrd("fldOriginationAccountText") = row("AccountRef_Name")
                    drbrd("Text8") = row("PaymentType")
                    drbrd("Description") = row("EntityRef_Name")
                    drbrd("Text11") = row("EntityRef_Name")
                    drbrd("Text18") = row("PrintStatus")
                    drbrd("Text5") = row("PrivateNote")

                    ' A DBNull, empty or unparseable TotalAmt writes "0" to DebitUse and Amount
                    ' and leaves CreditUse and AmountUse unset.
                    If row("TotalAmt") Is DBNull.Value Then
                        drbrd("DebitUse") = "0"
                        drbrd("Amount") = "0"
                    Else
                        If Len(row("TotalAmt")) < 1 Then
                            drbrd("DebitUse") = "0"
                            drbrd("Amount") = "0"
                        Else
                            If Double.TryParse(row("TotalAmt"), brdLoadAmount) Then
                                ' Purchases treat a positive total as money out. A TotalAmt of
                                ' "250.00" gives CreditUse 250.00, Amount "-250.00" (the raw text
                                ' with a minus sign prefixed) and AmountUse -250. Zero or negative
                                ' totals go to DebitUse with the raw text.
                                If brdLoadAmount > 0 Then
                                    drbrd("CreditUse") = row("TotalAmt")
                                    drbrd("Amount") = "-" & row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount * -1
                                Else
                                    drbrd("DebitUse") = row("TotalAmt")
                                    drbrd("Amount") = row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount
                                End If
                            Else
                                drbrd("DebitUse") = "0"
                                drbrd("Amount") = "0"
                            End If
                        End If
                    End If
                    ' A missing or empty DocNumber stores a numeric 0 without setting DoNotImport
                    ' here. The CheckUse test below is what flags those rows in check mode.
                    If row("DocNumber") Is DBNull.Value Then
                        drbrd("CheckNumber") = 0
                        drbrd("CheckUse") = 0
                    Else
                        If Len(row("DocNumber")) < 1 Then
                            drbrd("CheckNumber") = 0
                            drbrd("CheckUse") = 0
                        Else
                            If Double.TryParse(row("DocNumber"), brdCheckNumber) Then
                                'do nothing - all good
                                drbrd("CheckNumber") = brdCheckNumber
                                drbrd("CheckUse") = brdCheckNumber
                            Else
                                drbrd("CheckNumber") = "0"
                                drbrd("CheckUse") = "0"
                                If booAllowWithoutCheckNumber = True Then
                                    drbrd("DoNotImport") = True
                                End If
                            End If
                        End If
                    End If

                    'if check number = 0 or check number is not capable of converting to a double...
                    If drbrd("CheckUse") = "0" Then

                        'leave "do not import" column alone...
                        If booAllowWithoutCheckNumber = True Then
                            ' Reached for null, empty, unparseable or zero DocNumber values alike.
                            ' In check mode all of them end up with DoNotImport = True.
                            drbrd("DoNotImport") = True
                        End If
                    End If

                    drbrd("Text9") = row("AccountRef_Name")
                    ' TxnDate is copied as-is, unlike the report loop, which parses Date and falls
                    ' back to the current time.
                    drbrd("DateUse") = row("TxnDate")
                    drbrd("text12") = row("Id").ToString
                    ' The prefix keeps IDs from different entity types apart in Text7. Purchase Id
                    ' 57 becomes "P57", while a bill payment with the same Id becomes "B57".
                    drbrd("Text7") = "P" & row("Id").ToString   'to help distinguish between bill payments and purchases

                    If intDatabase = 1 Then
                        dsrecordsbrd.Tables(0).Rows.Add(drbrd)
                        daRecordsbrd.Update(dsrecordsbrd)
                    Else
                        dsRecords.Tables(0).Rows.Add(drbrd)
                        daRecords.Update(dsRecords)
                    End If



                Next
            End Using


            ' Bill payments are matched on CheckPayment_BankAccountRef, so only those whose
            ' check-payment bank account equals the selected account ID are returned.
            strSQL = "SELECT * FROM Billpayments WHERE (TxnDate >= " & "'" & startDate & "'" & " and TxnDate <= " & "'" & endDate & "'" & ") AND (CheckPayment_BankAccountRef = @AccountRef)"
            Using connection = New QuickBooksOnlineConnection(connectionStringBuilder.ToString)

                Dim dtBillPayments = New DataTable()
                Using adapter As QuickBooksOnlineDataAdapter = New QuickBooksOnlineDataAdapter(strSQL, connection)
                    adapter.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID & ""))
                    adapter.Fill(dtBillPayments)
                End Using

                For Each row As DataRow In dtBillPayments.Rows

                    If intDatabase = 1 Then
                        drbrd = dsrecordsbrd.Tables(0).NewRow
                    Else
                        drbrd = dsRecords.Tables(0).NewRow()
                    End If

                    'if doNotImport column is reset to -1, this indicates to reset field "Incomplete/NotImported to False, 0
                    drbrd("DoNotImport") = False

                    ' The vendor name goes to Description and Text11. Unlike purchases, text10
                    ' receives the Id further down, not a name.
                    drbrd("fldOriginationAccountText") = row("CheckPayment_BankAccountRef_Name")
                    drbrd("Text8") = row("PayType")
                    drbrd("Description") = row("VendorRef_Name")
                    drbrd("Text11") = row("VendorRef_Name")
                    drbrd("Text18") = row("CheckPayment_PrintStatus")
                    drbrd("Text5") = row("PrivateNote")

                    If row("TotalAmt") Is DBNull.Value Then
                        drbrd("DebitUse") = "0"
                        drbrd("Amount") = "0"
                    Else
                        If Len(row("TotalAmt")) < 1 Then
                            drbrd("DebitUse") = "0"
                            drbrd("Amount") = "0"
                        Else
                            If Double.TryParse(row("TotalAmt"), brdLoadAmount) Then
                                ' Uses the same sign convention as purchases: a positive total
                                ' becomes a credit with a negated Amount and AmountUse.
                                If brdLoadAmount > 0 Then
                                    drbrd("CreditUse") = row("TotalAmt")
                                    drbrd("Amount") = "-" & row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount * -1
                                Else
                                    drbrd("DebitUse") = row("TotalAmt")
                                    drbrd("Amount") = row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount
                                End If
                            Else
                                drbrd("DebitUse") = "0"
                                drbrd("Amount") = "0"
                            End If
                        End If
                    End If
                    If row("DocNumber") Is DBNull.Value Then
                        drbrd("CheckNumber") = 0
                        drbrd("CheckUse") = 0
                    Else
                        If Len(row("DocNumber")) < 1 Then
                            drbrd("CheckNumber") = 0
                            drbrd("CheckUse") = 0
                        Else
                            If Double.TryParse(row("DocNumber"), brdCheckNumber) Then
                                'do nothing - all good
                                drbrd("CheckNumber") = brdCheckNumber
                                drbrd("CheckUse") = brdCheckNumber
                            Else
                                drbrd("CheckNumber") = "0"
                                drbrd("CheckUse") = "0"
                                If booAllowWithoutCheckNumber = True Then
                                    drbrd("DoNotImport") = True
                                End If
                            End If
                        End If
                    End If

                    'if check number = 0 or check number is not capable of converting to a double...
                    If drbrd("CheckUse") = "0" Then

                        'leave "do not import" column alone...
                        If booAllowWithoutCheckNumber = True Then
                            drbrd("DoNotImport") = True
                        End If
                    End If

                    drbrd("Text9") = row("CheckPayment_BankAccountRef_Name")
                    drbrd("DateUse") = row("TxnDate")
                    drbrd("text12") = row("Id").ToString
                    ' text10 and text12 both hold the QuickBooks Id, and Text7 gets it with a "B"
                    ' prefix.
                    drbrd("text10") = row("Id").ToString
                    drbrd("text7") = "B" & row("Id").ToString   'to help distinguish between bill payments and purchases

                    If intDatabase = 1 Then
                        dsrecordsbrd.Tables(0).Rows.Add(drbrd)
                        daRecordsbrd.Update(dsrecordsbrd)
                    Else
                        dsRecords.Tables(0).Rows.Add(drbrd)
                        daRecords.Update(dsRecords)
                    End If
                Next
            End Using


            'get sales receipts
            strSQL = "SELECT * FROM SalesReceipts WHERE (TxnDate >= " & "'" & startDate & "'" & " and TxnDate <= " & "'" & endDate & "'" & ") AND (DepositToAccountRef = @AccountRef)"
            ' Sales receipts are matched on DepositToAccountRef. Text8 here carries the payment
            ' method name rather than a transaction type.
            Using connection = New QuickBooksOnlineConnection(connectionStringBuilder.ToString)

                Dim dtSalesReceipts = New DataTable()
                Using adapter As QuickBooksOnlineDataAdapter = New QuickBooksOnlineDataAdapter(strSQL, connection)
                    adapter.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID & ""))
                    adapter.Fill(dtSalesReceipts)
                End Using

                For Each row As DataRow In dtSalesReceipts.Rows

                    If intDatabase = 1 Then
                        drbrd = dsrecordsbrd.Tables(0).NewRow
                    Else
                        drbrd = dsRecords.Tables(0).NewRow()
                    End If

                    'if doNotImport column is reset to -1, this indicates to reset field "Incomplete/NotImported to False, 0
                    drbrd("DoNotImport") = False

                    drbrd("fldOriginationAccountText") = row("DepositToAccountRef_Name")
                    drbrd("Text8") = row("PaymentMethodRef_Name")
                    drbrd("Description") = row("CustomerRef_Name")
                    drbrd("Text11") = row("CustomerRef_Name")
                    drbrd("Text18") = row("PrintStatus")
                    drbrd("Text5") = row("PrivateNote")

                    If row("TotalAmt") Is DBNull.Value Then
                        drbrd("DebitUse") = "0"
                        drbrd("Amount") = "0"
                    Else
                        If Len(row("TotalAmt")) < 1 Then
                            drbrd("DebitUse") = "0"
                            drbrd("Amount") = "0"
                        Else
                            If Double.TryParse(row("TotalAmt"), brdLoadAmount) Then
                                ' The sign convention is reversed from purchases, since a receipt
                                ' is money in. A total of "300" gives DebitUse 300, Amount 300 and
                                ' AmountUse 300, while a non-positive total goes to CreditUse.
                                If brdLoadAmount > 0 Then
                                    drbrd("DebitUse") = row("TotalAmt")
                                    drbrd("Amount") = row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount
                                Else
                                    drbrd("CreditUse") = row("TotalAmt")
                                    drbrd("Amount") = "-" & row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount * -1
                                End If
                            Else
                                drbrd("DebitUse") = "0"
                                drbrd("Amount") = "0"
                            End If
                        End If
                    End If
                    If row("DocNumber") Is DBNull.Value Then
                        drbrd("CheckNumber") = 0
                        drbrd("CheckUse") = 0
                    Else
                        If Len(row("DocNumber")) < 1 Then
                            drbrd("CheckNumber") = 0
                            drbrd("CheckUse") = 0
                        Else
                            If Double.TryParse(row("DocNumber"), brdCheckNumber) Then
                                'do nothing - all good
                                drbrd("CheckNumber") = brdCheckNumber
                                drbrd("CheckUse") = brdCheckNumber
                            Else
                                drbrd("CheckNumber") = "0"
                                drbrd("CheckUse") = "0"
                                If booAllowWithoutCheckNumber = True Then
                                    drbrd("DoNotImport") = True
                                End If
                            End If
                        End If
                    End If

                    'if check number = 0 or check number is not capable of converting to a double...
                    If drbrd("CheckUse") = "0" Then

                        'leave "do not import" column alone...
                        If booAllowWithoutCheckNumber = True Then
                            drbrd("DoNotImport") = True
                        End If
                    End If

                    drbrd("Text9") = row("DepositToAccountRef_Name")
                    drbrd("DateUse") = row("TxnDate")
                    drbrd("text12") = row("Id").ToString
                    drbrd("text10") = row("Id").ToString
                    ' The "S" prefix keeps sales receipt IDs apart from the P, B and A keys
                    ' written by the other loops.
                    drbrd("text7") = "S" & row("Id").ToString   'to help distinguish between sales receipts and purchases

                    If intDatabase = 1 Then
                        dsrecordsbrd.Tables(0).Rows.Add(drbrd)
                        daRecordsbrd.Update(dsrecordsbrd)
                    Else
                        dsRecords.Tables(0).Rows.Add(drbrd)
                        daRecords.Update(dsRecords)
                    End If
                Next
            End Using

            'get Payments Query
            strSQL = "SELECT * FROM Payments WHERE (TxnDate >= " & "'" & startDate & "'" & " and TxnDate <= " & "'" & endDate & "'" & ") AND (DepositToAccountRef = @AccountRef)"
            ' Payments are also matched on DepositToAccountRef. They take their account text from
            ' strBankAccountName, their Text8 is the fixed "Receipt", their reference number comes
            ' from PaymentRefNum, and Text18 is left unset.
            Using connection = New QuickBooksOnlineConnection(connectionStringBuilder.ToString)

                Dim dtPayments = New DataTable()
                Using adapter As QuickBooksOnlineDataAdapter = New QuickBooksOnlineDataAdapter(strSQL, connection)
                    adapter.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID & ""))
                    adapter.Fill(dtPayments)
                End Using

                For Each row As DataRow In dtPayments.Rows

                    If intDatabase = 1 Then
                        drbrd = dsrecordsbrd.Tables(0).NewRow
                    Else
                        drbrd = dsRecords.Tables(0).NewRow()
                    End If

                    'if doNotImport column is reset to -1, this indicates to reset field "Incomplete/NotImported to False, 0
                    drbrd("DoNotImport") = False

                    drbrd("fldOriginationAccountText") = strBankAccountName
                    drbrd("Text8") = "Receipt"
                    drbrd("Description") = row("CustomerRef_Name")
                    drbrd("Text11") = row("CustomerRef_Name")

                    drbrd("Text5") = row("PrivateNote")

                    If row("TotalAmt") Is DBNull.Value Then
                        drbrd("DebitUse") = "0"
                        drbrd("Amount") = "0"
                    Else
                        If Len(row("TotalAmt")) < 1 Then
                            drbrd("DebitUse") = "0"
                            drbrd("Amount") = "0"
                        Else
                            If Double.TryParse(row("TotalAmt"), brdLoadAmount) Then
                                ' Same money-in convention as sales receipts: positive totals
                                ' become debits, and zero or negative ones become credits.
                                If brdLoadAmount > 0 Then
                                    drbrd("DebitUse") = row("TotalAmt")
                                    drbrd("Amount") = row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount
                                Else
                                    drbrd("CreditUse") = row("TotalAmt")
                                    drbrd("Amount") = "-" & row("TotalAmt")
                                    drbrd("AmountUse") = brdLoadAmount * -1
                                End If
                            Else
                                drbrd("DebitUse") = "0"
                                drbrd("Amount") = "0"
                            End If
                        End If
                    End If
                    If row("PaymentRefNum") Is DBNull.Value Then
                        drbrd("CheckNumber") = 0
                        drbrd("CheckUse") = 0
                    Else
                        If Len(row("PaymentRefNum")) < 1 Then
                            drbrd("CheckNumber") = 0
                            drbrd("CheckUse") = 0
                        Else
                            If Double.TryParse(row("PaymentRefNum"), brdCheckNumber) Then
                                'do nothing - all good
                                drbrd("CheckNumber") = brdCheckNumber
                                drbrd("CheckUse") = brdCheckNumber
                            Else
                                drbrd("CheckNumber") = "0"
                                drbrd("CheckUse") = "0"
                                ' As in the other entity loops, only a non-numeric PaymentRefNum
                                ' is flagged at this point; empty and zero values are handled by
                                ' the CheckUse test below.
                                If booAllowWithoutCheckNumber = True Then
                                    drbrd("DoNotImport") = True
                                End If
                            End If
                        End If
                    End If

                    'if check number = 0 or check number is not capable of converting to a double...
                    If drbrd("CheckUse") = "0" Then

                        'leave "do not import" column alone...
                        If booAllowWithoutCheckNumber = True Then
                            drbrd("DoNotImport") = True
                        End If
                    End If

                    drbrd("Text9") = strBankAccountName
                    drbrd("DateUse") = row("TxnDate")
                    drbrd("text12") = row("Id").ToString
                    drbrd("text10") = row("Id").ToString
                    ' Payments use the "A" prefix, so a Payment and a SalesReceipt with the same
                    ' Id still get different Text7 values.
                    drbrd("text7") = "A" & row("Id").ToString   'to help distinguish between payments and sales receipts

                    If intDatabase = 1 Then
                        dsrecordsbrd.Tables(0).Rows.Add(drbrd)
                        daRecordsbrd.Update(dsrecordsbrd)
                    Else
                        dsRecords.Tables(0).Rows.Add(drbrd)
                        daRecords.Update(dsRecords)
                    End If

                Next
            End Using

            ' In Jet mode the routine ends with cnnhomebrd freshly reopened on the desk-account
            ' database.
            If intDatabase = 1 Then
                cnnhomebrd.Close()
                connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                If cnnhomebrd.State Then
                    cnnhomebrd.Close()
                End If
                cnnhomebrd.ConnectionString = connstrbrd
                cnnhomebrd.Open()
            End If

            Cursor.Current = Cursors.Default

        Catch ex As Exception
            ' The cursor is reset before the message so the box is not shown under a wait cursor.
            Windows.Forms.Cursor.Current = Cursors.Default
            Dim intError As Integer
            intError = Err.Number
            ' The message wraps the Err description and number, filled from the caught exception,
            ' between the global prefix and suffix strings and names this procedure.
            MsgBox(strGlobalErrorString & vbCrLf _
                           & "Procedure: frmQuickBooksOnline.cmdDownloadRecords " & vbCrLf _
                           & Err.Description & vbCrLf _
                           & "Error Number: " & Err.Number & vbCrLf _
                           & "Line #: " & Err.Erl & vbCrLf _
                           & strGlobalErrorStringEnd)
        Finally
            ' Runs after normal completion, after any early Exit Sub inside the Try and after the
            ' Catch, so no path leaves the wait cursor showing.
            Cursor.Current = Cursors.Default
        End Try

    End Sub
End Class
