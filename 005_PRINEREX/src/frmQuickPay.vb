' Lists active payee profiles in an editable grid where the user enters one debit or one credit
' amount per row, then turns each nonzero row into an untransmitted record in tblmasterboth.
' LoadQPGrid fills the grid from tblACHCEV, ugQuickPay_InitializeLayout shapes its columns, and
' UltraButton1_Click or CreateQuickPayEntries sets intQuickPayDays before calling
' AddQuickPayTransactions. AddQuickPayTransactions validates the amounts, checks security limits,
' computes the effective date with CalcBusinessDays and inserts one record per row. Every database
' step branches on intDatabase: 1 runs through the OleDb objects on cnnhomebrd and 2 through the
' SqlClient objects on cnnhome. The form shares bolBypassCloseCheck with its closing handler, so a
' close that follows a successful run skips the unsaved-amount prompt.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Public Class frmQuickPay
#Region "Global Variables"
    ''' <summary>
    ''' Business days ahead of today for the effective date. AddQuickPayTransactions reads it, so
    ''' callers must set it first, as UltraButton1_Click (1 to 5) and CreateQuickPayEntries do. Its
    ''' start value 0 gives today when the run happens from Sunday to Thursday.
    ''' </summary>
    Dim intQuickPayDays As Integer = 0
    ''' <summary>
    ''' Data set bound to the grid. LoadQPGrid replaces it with a new instance on every load, so the
    ''' grid's edits live in whichever instance was filled last.
    ''' </summary>
    Dim dsQPRecords As DataSet
    ''' <summary>
    ''' One-shot flag. AddQuickPayTransactions sets it True just before it closes the form, so
    ''' frmQuickPay_FormClosing skips its unsaved-amount prompt. It is reset to False by that
    ''' handler, or when the user chooses to add more records.
    ''' </summary>
    Dim bolBypassCloseCheck As Boolean = False
    ''' <summary>
    ''' Per-row marker, set when a profile's class code is one this form refuses (codes 2 and 25).
    ''' The insert is skipped for that row, and the flag is cleared again before the next row is
    ''' judged.
    ''' </summary>
    Dim bolIsCTXIAT As Boolean = False

#End Region
    ''' <summary>
    ''' Reloads the grid from scratch. It resets the effective-date combo to its prompt, builds a
    ''' new data set of active profiles (fldActive set, fldInternalStatus 0, fldtaxformat 0) sorted
    ''' by Description, binds it to ugQuickPay and publishes its table through dtableRecords. It is
    ''' called from btnQPReset_Click and after a run when the user asks to add more records.
    ''' Reloading discards every amount typed into the grid.
    ''' </summary>
    Public Sub LoadQPGrid()
        Dim cbsql As Object

        Try
            bolrunIGlayoutonce = False

            ' Puts the combo back on its prompt item, which UltraButton1_Click refuses, so a new
            ' date must be picked after every reload.
            cmbEffectiveDate.SelectedItem = "Select an Effective Date"

            ' Both queries select the same columns; only the literal in the Boolean test differs,
            ' True for the OleDb source and 1 for the SQL source. ACH_Account is aliased expr1,
            ' which the layout code addresses as Expr1.
            Select Case intDatabase
                Case 1
                    commandbrd.CommandType = CommandType.Text
                    commandbrd.CommandText = "SELECT sourceseq, fldActive, Description, ACH_Routing_ABA, ACH_Account as expr1, Account4, fldRecurringAmount, fldCEVText2, fldCEVCurrency1, fldCEVText3, ACH_CheckingorSavings, Text1, fldTaxFormat, ACH_PersonalorCorporate, fld_emailaddress, ACH_PreNoteDRCR, fldModifiedDate, fldUsername, fldComputerName, fldOriginationAccountText, fldCEV_type, fldCEVBool2, fldCEVCurrency6, fldCEVCurrency7  FROM tblACHCEV WHERE (((tblACHCEV.fldActive)=True) AND ((fldInternalStatus)=0) AND fldtaxformat = 0) ORDER BY Description, fldActive"
                Case 2
                    command2.CommandType = CommandType.Text
                    command2.CommandText = "SELECT sourceseq, fldActive, Description, ACH_Routing_ABA, ACH_Account as expr1, Account4, fldRecurringAmount, fldCEVText2, fldCEVCurrency1, fldCEVText3, ACH_CheckingorSavings, Text1, fldTaxFormat, ACH_PersonalorCorporate, fld_emailaddress, ACH_PreNoteDRCR, fldModifiedDate, fldUsername, fldComputerName, fldOriginationAccountText, fldCEV_type, fldCEVBool2, fldCEVCurrency6, fldCEVCurrency7  FROM tblACHCEV WHERE (((tblACHCEV.fldActive)=1) AND ((fldInternalStatus)=0) AND fldtaxformat = 0) ORDER BY Description, fldActive"
            End Select
            'Create a dataset to hold the results
            dsQPRecords = New DataSet()
            Select Case intDatabase
                Case 1
                    commandbrd.Connection = cnnhomebrd
                    daRecordsbrd.SelectCommand = commandbrd
                    ' Calling FillSchema before Fill copies the source's keys and column types
                    ' into the table, so the bound columns carry those types when the layout and
                    ' the amount comparisons use them.
                    daRecordsbrd.FillSchema(dsQPRecords, SchemaType.Source)
                    ' The command builder registers itself with daRecordsbrd and can generate its
                    ' insert, update and delete commands from the select command.
                    cbsql = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    daRecordsbrd.Fill(dsQPRecords)
                    ' Binding raises the grid's InitializeLayout event, which applies the column
                    ' layout set in ugQuickPay_InitializeLayout.
                    ugQuickPay.DataSource = dsQPRecords
                    ugQuickPay.DataBind()
                    ugQuickPay.Refresh()
                    ' The adapter names the filled table "Table" by default, which is the name
                    ' looked up here.
                    dtableRecords = dsQPRecords.Tables("Table")
                Case 2
                    ' Opens the SQL connection only when it is closed, and leaves it open
                    ' afterwards. The inserts in AddQuickPayTransactions call BeginTransaction on
                    ' this connection, which requires it to be open.
                    If cnnhome.State = ConnectionState.Closed Then
                        cnnhome.Open()
                    End If
                    command2.Connection = cnnhome
                    ' Only the SQL command gets the shared timeout; the OleDb command keeps its
                    ' own setting.
                    command2.CommandTimeout = intcommandtimeout
                    daRecords.SelectCommand = command2
                    daRecords.FillSchema(dsQPRecords, SchemaType.Source)
                    daRecords.Fill(dsQPRecords)
                    Dim cbsql2 As Object
                    cbsql2 = New SqlClient.SqlCommandBuilder(daRecords)
                    'Assign the filled dataset to the grid
                    ugQuickPay.DisplayLayout.ClearGroupByColumns()
                    ugQuickPay.DataSource = Nothing

                    ugQuickPay.DataSource = dsQPRecords
                    'Now Databind the grid
                    ugQuickPay.DataBind()
                    ugQuickPay.Refresh()
                    'Create a DataTable that we will fill the records into
                    dtableRecords = dsQPRecords.Tables("Table")
            End Select
            Label1.Text = "This form enables you to quickly create transactions for your customers, employees and vendors that have profiles." & vbCrLf & vbCrLf & "If you have not set up profiles, you can manually enter in a transaction from the main menu at Edit/Add > Add a Record."
        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so callers carry on with
            ' whatever the grid holds.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.LoadQPGrid " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the grid binds a data source and sets the whole layout. It hides the profile
    ''' detail columns, renames headers, locks every column except the two amount columns, and
    ''' orders Name and ID# according to the fldCEVLookup_ID_Name setting. Each column is looked up
    ''' by key, so a column missing from the LoadQPGrid query throws, and the rest of the layout
    ''' after that point is skipped.
    ''' </summary>
    Private Sub ugQuickPay_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugQuickPay.InitializeLayout
        Try
            ' 7-26-12 changed hiding stuff so that it uses fldCEVLookup_ID_Name combo
            ugQuickPay.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
            ' Group-by is switched off in the layout. AddQuickPayTransactions still checks for
            ' grouped columns before it walks the rows.
            ugQuickPay.DisplayLayout.Override.AllowGroupBy = DefaultableBoolean.False
            ' Rows cannot be deleted from the grid, so every loaded profile stays in the
            ' collection that the creation loops walk.
            ugQuickPay.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False
            ugQuickPay.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical
            ugQuickPay.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
            ugQuickPay.DisplayLayout.Override.RowSelectors = DefaultableBoolean.True
            ugQuickPay.DisplayLayout.Override.ActiveRowAppearance.Reset()
            ugQuickPay.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.True
            ugQuickPay.DisplayLayout.Bands(0).ColHeaderLines = 2
            ' A filter row with the form's filter UI provider lets the user narrow the visible
            ' rows. The loops in AddQuickPayTransactions iterate ugQuickPay.Rows, which also holds
            ' rows hidden by a filter.
            ugQuickPay.DisplayLayout.Override.FilterUIType = FilterUIType.FilterRow
            ugQuickPay.DisplayLayout.Override.FilterUIProvider = ugQuickPayUIProvider
            ' Clicking a cell enters edit mode directly, so an amount can be typed without a
            ' second click.
            ugQuickPay.DisplayLayout.Override.CellClickAction = CellClickAction.Edit
            ' Identity and routing columns are hidden but stay in the bound table. This lets
            ' AddQuickPayTransactions read sourceseq from each row to reload its profile.
            ugQuickPay.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record Number"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldActive").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldActive").Header.Caption = "Active"
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").Header.Caption = "Checking/Savings"
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").Header.Caption = "Personal/Corporate"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldTaxFormat").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_PreNoteDRCR").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"
            ugQuickPay.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "ID#"
            ' Auto-resizing fits ID# and Name to their contents once the rows are bound.
            ugQuickPay.DisplayLayout.Bands(0).Columns("Text1").PerformAutoResize()
            ugQuickPay.DisplayLayout.Bands(0).Columns("Description").PerformAutoResize()
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fld_emailaddress").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("Expr1").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("Account4").Hidden = True

            'Move the Text1(ID#) and Description(Name) columns to the left
            If rsttblACH.Fields("fldCEVLookup_ID_Name").Value = True Then
                ugQuickPay.DisplayLayout.Bands(0).Columns("Text1").Header.VisiblePosition = 1
                ugQuickPay.DisplayLayout.Bands(0).Columns("Description").Header.VisiblePosition = 2
                'sort on whichever column is leftmost on the grid
                ugQuickPay.DisplayLayout.Bands(0).Columns("Text1").SortIndicator = SortIndicator.Ascending
            Else
                ugQuickPay.DisplayLayout.Bands(0).Columns("Text1").Header.VisiblePosition = 2
                ugQuickPay.DisplayLayout.Bands(0).Columns("Description").Header.VisiblePosition = 1
            End If
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Header.Caption = "ABA/Routing #"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fld_emailaddress").Header.Caption = "Email"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").Header.Caption = "Origination_Account"
            ugQuickPay.DisplayLayout.Bands(0).Columns("Account4").Header.Caption = "Account (Last 4)"


            ugQuickPay.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fld_emailaddress").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("Expr1").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("Account4").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEV_Type").Header.Caption = "Type"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEV_Type").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVBool2").Header.Caption = "Pre-Note Sent"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVBool2").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Header.Caption = "Recurring"
            ' Format "c" shows the value as currency in the current culture.
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Format = "c"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText2").Header.Caption = "Group"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText2").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText2").Width = 65
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Header.Caption = "Recurring 2"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Format = "c"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText3").Header.Caption = "Group 2"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText3").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldComputerName").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldModifiedDate").Hidden = True
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldUserName").Hidden = True
            ' 1/28/07 Set certain columns to be uneditable
            ugQuickPay.DisplayLayout.Bands(0).Columns("Account4").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("Description").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("Expr1").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("Text1").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fld_emailaddress").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVbool2").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEV_type").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("sourceseq").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldActive").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldTaxFormat").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("ACH_PreNoteDRCR").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldModifiedDate").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldUserName").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldComputerName").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldRecurringAmount").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText2").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").CellActivation = Activation.NoEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText3").CellActivation = Activation.NoEdit
            'set column for current transaction
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency6").CellActivation = Activation.AllowEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency6").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency6").Header.Caption = "Debits:" & vbCrLf & "Collect Funds from Customers"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency6").Format = "c"
            ' The mask takes up to eight digits before the point and two after, so the largest
            ' amount that can be entered is 99999999.99. An empty prompt character leaves unfilled
            ' positions blank.
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency6").MaskInput = "$nnnnnnnn.nn"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency6").PromptChar = ""
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency6").Width = 190
            'set column for next transaction
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency7").CellActivation = Activation.AllowEdit
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency7").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency7").Header.Caption = "Credits:" & vbCrLf & "Pay Vendors and Employees"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency7").Width = 190
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency7").Format = "c"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency7").MaskInput = "$nnnnnnnn.nn"
            ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVCurrency7").PromptChar = ""
            ' Wrapping lets the two-line amount captions, built with vbCrLf, show in full
            ' alongside ColHeaderLines = 2.
            ugQuickPay.DisplayLayout.Override.WrapHeaderText = DefaultableBoolean.[True]
            'CHECK IF THE BOX IS CHECKED TO SEE IF INFO IN FLDCEVTEXT3 ON GRID SHOULD BE VISIBLE TO THE USER.
            If rsttblPersistent2.Fields("fldPers2bool34").Value = False Then
                ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText3").Hidden = True
                ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText2").Hidden = False
            Else
                ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText3").Hidden = False
                ugQuickPay.DisplayLayout.Bands(0).Columns("fldCEVText2").Hidden = False
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.ugQuickPay_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
    ''' <summary>Creates the entries intDays business days ahead, as UltraButton1_Click does for the date chosen on the form.</summary>
    Public Sub CreateQuickPayEntries(ByVal intDays As Integer)
        ' Sets the same day count that UltraButton1_Click derives from the combo. Any value is
        ' accepted here, while the combo only offers 1 to 5.
        intQuickPayDays = intDays
        AddQuickPayTransactions()
    End Sub

    ''' <summary>
    ''' Turns the grid amounts into records in three phases. Validation sets empty amounts to 0,
    ''' rejects rows with both a debit and a credit, totals the net amount and, when UAC security is
    ''' on, enforces the role's permission and limits; any failure shows a message and returns
    ''' before anything is written. After the user confirms, each nonzero row reloads its profile by
    ''' sourceseq, derives the account, codes and encrypted text, and inserts one tblmasterboth row
    ''' in its own transaction. Finally it reports the count and either reloads the grid or closes
    ''' the form.
    ''' </summary>
    Public Sub AddQuickPayTransactions()
        Try
            ' The inner handler reports any exception outside the per-row inserts, such as a
            ' missing period or profile row. The outer handler only sees errors raised while that
            ' report is shown.
            Try
                ' Count of rows with a nonzero amount. The CTX and IAT branches later subtract the
                ' rows they skip, so the final message counts only inserted records.
                Dim intTotalRecords As Integer = 0
                ' Net of debits minus credits, held as a Decimal despite the dbl prefix: a debit
                ' of 100.00 and a credit of 40.00 give 60.00.
                Dim dblTotalAmounts As Decimal = 0
                Dim objCrypto As CryptKeeper
                objCrypto = New CryptKeeper
                Dim sSeqNum As Long
                Dim cmbPeriod As Long
                Dim dtmPeriod As Date
                Dim dtmTransactionDate As Date
                Dim strAmount As String
                Dim curAmount As Decimal
                Dim CheckSav As String
                Dim CHK_SAV As String
                Dim Pers_Corp As String
                Dim strImportSource As String
                Dim strfldEncryptedAccountNumber As String
                Dim strText8 As String
                Dim strTextConcat8 As String
                Dim strTextConcat4 As String
                Dim bolfldCTX_Print_4 As Boolean
                Dim strDocs As String
                Dim strDateFormat As String
                Dim strACH_Account_forNew As String
                Dim strACHEncryptedAccount As String
                Dim strACH_RoutingABAforNew As String
                Dim strTextConcat As String
                Dim strACHDesc As String
                Dim strTextConcatUsedOnlyForMissingDocs As String
                ' One transaction object per database kind. Each row begins and commits or rolls
                ' back its own transaction, so earlier rows stay committed if a later row fails.
                Dim myTran As OleDb.OleDbTransaction
                Dim myTranSQL As SqlClient.SqlTransaction
                Dim strOrigination_Account As String = ""
                ' Set only when the recipient e-mail option is on. With the option off, each row
                ' reuses its previous value, which starts at 0.
                Dim Email_Flag As Integer = 0
                Dim strTextConcat2 As String = ""
                Dim strText6 As String = ""
                Dim strText7 As String = ""
                Dim bolfldCEVBool5 As Boolean = False

                'First, check to make sure the grid is not grouped.
                If ugQuickPay.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                    For Each col As UltraGridColumn In ugQuickPay.DisplayLayout.Bands(0).SortedColumns
                        If col.IsGroupByColumn Then
                            MessageBox.Show("Please ungroup the records prior to creating the transactions.", "Ungroup Records")
                            Exit Sub
                        End If
                    Next
                End If
                ' First pass: empty amount cells become 0, so the comparisons below and the insert
                ' loops never meet DBNull. A row with both amounts above 0 stops the run, but rows
                ' already visited keep their new zeros.
                For Each ugr As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQuickPay.Rows
                    If ugr.Cells("fldCEVCurrency6").Value Is DBNull.Value And ugr.Cells("fldCEVCurrency7").Value Is DBNull.Value Then
                        ugr.Cells("fldCEVCurrency6").Value = 0
                        ugr.Cells("fldCEVCurrency7").Value = 0
                    Else
                        If ugr.Cells("fldCEVCurrency6").Value Is DBNull.Value Then
                            ugr.Cells("fldCEVCurrency6").Value = 0
                        End If
                        If ugr.Cells("fldCEVCurrency7").Value Is DBNull.Value Then
                            ugr.Cells("fldCEVCurrency7").Value = 0
                        End If
                        ' Only a row where both amounts are above zero is rejected here.
                        If ugr.Cells("fldCEVCurrency6").Value > 0 And ugr.Cells("fldCEVCurrency7").Value > 0 Then
                            MessageBox.Show("Please only enter either a Debit or a Credit for a record", "Debit and Credit entered")
                            Exit Sub
                        End If

                        ' A zero debit means the row is either empty or a credit. A credit counts
                        ' as negative, so debit 0 with credit 25.00 subtracts 25.00 from the total
                        ' and adds one to the count.
                        If ugr.Cells("fldCEVCurrency6").Value = 0 Then
                            If ugr.Cells("fldCEVCurrency7").Value = 0 Or ugr.Cells("fldCEVCurrency7").Value Is DBNull.Value Then
                            Else
                                dblTotalAmounts += ugr.Cells("fldCEVCurrency7").Value * -1
                                intTotalRecords += 1
                            End If
                        Else
                            dblTotalAmounts += ugr.Cells("fldCEVCurrency6").Value
                            intTotalRecords += 1
                        End If

                    End If
                Next

                ' A net of zero does not by itself stop the run. A debit of 50.00 on one row and a
                ' credit of 50.00 on another net to 0 but count 2 rows, so the run continues; only
                ' a count of zero rows brings up the no-amount message.
                If dblTotalAmounts > 0 Or dblTotalAmounts < 0 Then
                    'proceed as normal
                Else
                    If intTotalRecords > 0 Then
                        'proceed as normal
                    Else
                        MessageBox.Show("Enter either a Debit or Credit for each record you wish to create a transaction for.", "No Debits/Credits entered")
                        Exit Sub
                    End If
                End If

                ' With UAC security on, the role's row in tbldisablefeature is read by
                ' strVB6RoleName, with quotes doubled for the SQL literal. Rows(0) is read
                ' directly, so that row must exist. If disablefeature6 is False, creation is
                ' denied; if disablefeature86 is True, each debit is capped at disablefeature200;
                ' if disablefeature87 is True, each credit is capped at disablefeature201.
                If bolUsingUACSecurity = True Then
                    Select Case intDatabase
                        Case 1
                            ' Clearing keeps rows from an earlier check out of Tables(0), so
                            ' Rows(0) is this role's row.
                            dsCheckSecurityPermissions.Clear()

                            cmdCheckSecurityBRD.Connection = cnnhomebrd
                            cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                            daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                            daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)

                            If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
                                MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied")
                                Exit Sub
                            Else
                                'They have the ability to create records.  Now check their column settings to see what amounts are allowed.

                                If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature86") = True Then
                                    'debits column is checked, compare to limits

                                    Dim dblMaxDebitsAmount As Double
                                    dblMaxDebitsAmount = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature200")
                                    Dim ugr As UltraGridRow

                                    ' Each row's debit is compared with the limit, and the first
                                    ' one above it stops the run before anything is written. With
                                    ' a limit of 500, a debit of 500.00 passes and 500.01 is
                                    ' refused.
                                    For Each ugr In ugQuickPay.Rows
                                        If ugr.Cells("fldCEVCurrency6").Value > dblMaxDebitsAmount Then
                                            MessageBox.Show("The amount entered for record '" & ugr.Cells.Item("Description").Value & "' exceeds the Debit dollar amount limit for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Next

                                End If

                                If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature87") = True Then
                                    'credits column is checked, compare to limits

                                    Dim dblMaxCreditsAmount As Double
                                    dblMaxCreditsAmount = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature201")
                                    Dim ugr As UltraGridRow

                                    For Each ugr In ugQuickPay.Rows
                                        ' Credits are still positive cell values at this point, so
                                        ' they are compared with the credit limit before the sign
                                        ' is flipped for the insert.
                                        If ugr.Cells("fldCEVCurrency7").Value > dblMaxCreditsAmount Then
                                            MessageBox.Show("The amount entered for record '" & ugr.Cells.Item("Description").Value & "' exceeds the Credit dollar amount limit for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Next

                                End If

                            End If
                        ' Same checks as the OleDb branch, run through the SqlClient command and
                        ' adapter on cnnhome.
                        Case 2
                            dsCheckSecurityPermissions.Clear()

                            cmdCheckSecurityPermissions.Connection = cnnhome
                            cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                            daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                            daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)

                            If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
                                MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied")
                                Exit Sub
                            Else
                                'They have the ability to create records.  Now check their column settings to see what amounts are allowed.

                                If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature86") = True Then
                                    'debits column is checked, compare to limits

                                    Dim dblMaxDebitsAmount As Double
                                    dblMaxDebitsAmount = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature200")
                                    Dim ugr As UltraGridRow

                                    For Each ugr In ugQuickPay.Rows
                                        If ugr.Cells("fldCEVCurrency6").Value > dblMaxDebitsAmount Then
                                            MessageBox.Show("The amount entered for record '" & ugr.Cells.Item("Description").Value & "' exceeds the Debit dollar amount limit for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Next

                                End If

                                If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature87") = True Then
                                    'credits column is checked, compare to limits

                                    Dim dblMaxCreditsAmount As Double
                                    dblMaxCreditsAmount = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature201")
                                    Dim ugr As UltraGridRow

                                    For Each ugr In ugQuickPay.Rows
                                        If ugr.Cells("fldCEVCurrency7").Value > dblMaxCreditsAmount Then
                                            MessageBox.Show("The amount entered for record '" & ugr.Cells.Item("Description").Value & "' exceeds the Credit dollar amount limit for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Next

                                End If

                            End If

                    End Select

                End If

                ' The effective date is intQuickPayDays business days after today. On a Wednesday,
                ' two days gives Friday and three days gives the following Monday.
                dtmTransactionDate = CalcBusinessDays(intQuickPayDays, Date.Today)
                ' Formatting to MM/dd/yyyy and parsing back with the same pattern keeps only the
                ' date part of the value. That value is then shown in the confirmation and built
                ' into the SQL text.
                dtmTransactionDate = Date.ParseExact(Format(dtmTransactionDate, "MM/dd/yyyy"), "MM/dd/yyyy", System.Globalization.CultureInfo.CurrentCulture)

                Dim dlgProcessRecordsAnswer As DialogResult
                ' The confirmation shows the count and net total from the first pass; a debit of
                ' 100.00 and a credit of 40.00 read as 2 transaction(s) totaling 60 in currency
                ' form. Cancel leaves the database untouched, though empty cells already hold 0.
                dlgProcessRecordsAnswer = MessageBox.Show("You are about to create " & intTotalRecords & " transaction(s) totaling " & FormatCurrency(dblTotalAmounts) & " with an effective date of " & dtmTransactionDate & "." & vbCrLf & vbCrLf & "These records can be reviewed in the Untransmitted Records report before being transmitted.  After your review, create an ACH file in your usual process." & vbCrLf & vbCrLf & "Click OK to continue or Cancel to exit", "Confirm Record Creation", MessageBoxButtons.OKCancel)
                If dlgProcessRecordsAnswer = DialogResult.Cancel Then
                    Exit Sub
                End If
                ' Second pass: rows with both amounts at 0 are skipped and every other row is
                ' written. The OleDb branch runs on cnnhomebrd and the SQL branch on cnnhome, with
                ' the same steps in each.
                Select Case intDatabase
                    Case 1
                        cmdtblmasterboth.Connection = cnnhomebrd
                        cmdtblachcev.Connection = cnnhomebrd
                        For Each ugr As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQuickPay.Rows
                            If ugr.Cells("fldCEVCurrency6").Value = 0 And ugr.Cells("fldCEVCurrency7").Value = 0 Then
                                'do nothing, the values are already at 0
                            Else
                                'else, write to the database

                                dstblachcev.Clear()
                                cmdtblachcev.CommandText = "select * from tblachcev where sourceseq = " & ugr.Cells("sourceseq").Value & ""
                                datblachcev.SelectCommand = cmdtblachcev
                                datblachcev.Fill(dstblachcev)

                                'Use SourceSeq to grab period information from tblperiod. We need the adddate (current date)
                                'to make sure we have all the periods
                                cmdGetPeriodBRD.Connection = cnnhomebrd

                                ' The period is the first row of tblperiods whose month is on or
                                ' after the effective date; the OleDb text wraps that date in #
                                ' delimiters. If no such row exists, Rows(0) throws and the inner
                                ' handler ends the run, and any rows written before it stay
                                ' committed.
                                cmdGetPeriodBRD.CommandText = "select * from tblperiods where month >= #" & dtmTransactionDate & "# order by month"
                                daGetPeriodBRD.SelectCommand = cmdGetPeriodBRD
                                daGetPeriodBRD.Fill(dsGetPeriod)

                                ' The Period and Month of that earliest matching row are written
                                ' to the record as Period and dtPeriod.
                                cmbPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Period")
                                dtmPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Month")
                                ' Cleared so the next row's Fill starts from an empty table, and
                                ' Rows(0) is again the earliest matching period.
                                dsGetPeriod.Clear()
                                sSeqNum = dstblachcev.Tables(0).Rows(0).Item("sourceseq")
                                Dim strACH_Account As String
                                Dim intACHEncryptedAccountLength As Integer
                                Dim changeValue As String
                                Dim tempStatus As Integer
                                Dim objCryptoAccount As New CryptKeeper()

                                'Begin copying code from NewBankorGL
                                Dim intReturnedFromCBBRDDatabase As Long = 0

                                ' fldPers2Long11 selects where the account number comes from. A
                                ' value of 1 reads it from the encrypted fldCEVText8; any other
                                ' value, or DBNull, reads the plain ACH_Account column.
                                If rsttblPersistent2.Fields("fldPers2Long11").Value Is DBNull.Value = True Then
                                    intReturnedFromCBBRDDatabase = 0
                                Else
                                    intReturnedFromCBBRDDatabase = rsttblPersistent2.Fields("fldPers2Long11").Value
                                End If

                                If intReturnedFromCBBRDDatabase = 1 Then

                                    ' After decryption, as many characters as sourceseq has digits
                                    ' are cut from each end. With sourceseq 57 (two digits) and a
                                    ' 12-character result, Right keeps the last 10 and Left then
                                    ' keeps the first 8 of those. In both branches, Account4 gets
                                    ' the last four characters of the account.
                                    strACH_Account = objCryptoAccount.Decrypt(dstblachcev.Tables(0).Rows(0).Item("fldCEVText8") & "")
                                    intACHEncryptedAccountLength = Microsoft.VisualBasic.Len(strACH_Account)
                                    changeValue = sSeqNum

                                    tempStatus = Microsoft.VisualBasic.Len(changeValue)
                                    strACH_Account = Microsoft.VisualBasic.Right(strACH_Account, (intACHEncryptedAccountLength - tempStatus))
                                    intACHEncryptedAccountLength = intACHEncryptedAccountLength - tempStatus
                                    strACH_Account = Microsoft.VisualBasic.Left(strACH_Account, (intACHEncryptedAccountLength - tempStatus))

                                    strACH_Account_forNew = strACH_Account

                                    'We're ready to write the ACH_Account to the database
                                    strACHEncryptedAccount = Microsoft.VisualBasic.Right(strACH_Account_forNew, 4) & ""
                                Else
                                    strACH_Account_forNew = dstblachcev.Tables(0).Rows(0).Item("ACH_Account") & ""
                                    strACHEncryptedAccount = Microsoft.VisualBasic.Right(strACH_Account_forNew, 4) & ""
                                End If

                                ' The routing number is taken as stored; only its first nine
                                ' characters go into the encrypted text.
                                strACH_RoutingABAforNew = dstblachcev.Tables(0).Rows(0).Item("ACH_Routing_ABA") & ""

                                ' The signed amount for the record is the debit as it stands or
                                ' the negated credit, so a credit of 75.50 becomes -75.50.
                                If ugr.Cells("fldCEVCurrency6").Value = 0 Then
                                    curAmount = ugr.Cells("fldCEVCurrency7").Value * -1
                                Else
                                    curAmount = ugr.Cells("fldCEVCurrency6").Value
                                End If
                                ' Account-type codes 0 and 1 pass through as checking or savings.
                                ' Codes 40 and 50 each pick one of two codes by the sign of the
                                ' amount: a positive amount (a debit) takes 47 or 55, and a
                                ' negative one takes 42 or 52. Any other code falls back to 0 and
                                ' CHK.
                                Select Case dstblachcev.Tables(0).Rows(0).Item("ACH_CheckingorSavings")
                                    Case 0
                                        CheckSav = "0"
                                        CHK_SAV = "CHK"
                                    Case 1
                                        CheckSav = "1"
                                        CHK_SAV = "SAV"
                                    Case 40
                                        If curAmount > 0 Then
                                            CheckSav = "47"
                                        Else
                                            CheckSav = "42"
                                        End If
                                        CHK_SAV = "CHK"
                                    Case 50
                                        If curAmount > 0 Then
                                            CheckSav = "55"
                                        Else
                                            CheckSav = "52"
                                        End If
                                        CHK_SAV = "CHK"
                                    Case Else
                                        CheckSav = "0"
                                        CHK_SAV = "CHK"
                                End Select
                                ' Text1 (shown as ID#) and Description fill the record's Text1 and
                                ' Description. Through strTextConcat4, Description also feeds the
                                ' refusal messages and the [DESCRIPTION] placeholder.
                                strTextConcat8 = dstblachcev.Tables(0).Rows(0).Item("Text1") & ""
                                strTextConcat4 = dstblachcev.Tables(0).Rows(0).Item("Description") & ""
                                ' ACH_PersonalorCorporate is mapped to the three-letter class
                                ' written to Class_3_Letters, with PPD as the default. Codes 2 and
                                ' 25 are refused: the row gets a message, is dropped from the
                                ' count and is skipped below. Code 3 also maps to CTX but is
                                ' written normally.
                                Select Case dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                                    Case 0
                                        Pers_Corp = "PPD"
                                    Case 1
                                        Pers_Corp = "CCD"
                                    Case 2
                                        Pers_Corp = "CTX"
                                        MessageBox.Show("CTX transactions require additional information.  " & strTextConcat4 & " was not added.", "No CTX/IAT")
                                        bolIsCTXIAT = True
                                        intTotalRecords -= 1
                                    Case 3
                                        Pers_Corp = "CTX"
                                    Case 11
                                        Pers_Corp = "PBR"
                                    Case 12
                                        Pers_Corp = "CBR"
                                    Case 14
                                        Pers_Corp = "ARC"
                                    Case 15
                                        Pers_Corp = "DNE"
                                    Case 16
                                        Pers_Corp = "POP"
                                    Case 17
                                        Pers_Corp = "POS"
                                    Case 18
                                        Pers_Corp = "RCK"
                                    Case 19
                                        Pers_Corp = "TEL"
                                    Case 20
                                        Pers_Corp = "WEB"
                                    Case 23
                                        Pers_Corp = "ENR"
                                    Case 24
                                        Pers_Corp = "BOC"
                                    Case 25
                                        Pers_Corp = "IAT"
                                        MessageBox.Show("IAT transactions require additional information.  " & strTextConcat4 & " was not added.", "No CTX/IAT")
                                        bolIsCTXIAT = True
                                        intTotalRecords -= 1
                                    Case 26
                                        Pers_Corp = "CCB"
                                    Case Else
                                        Pers_Corp = "PPD"
                                End Select
                                ' The raw code is also kept in the shared
                                ' intACHPersonalorCorporate and written to the
                                ' ACH_PersonalorCorporate column.
                                intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                                ' Every record created here carries this same import source text,
                                ' which the insert writes to fldACHDescription.
                                strImportSource = "ePay0001"

                                strTextConcat2 = ""
                                ' strOrigination_Account holds the profile's e-mail address and is
                                ' written to Text3. The fldOriginationAccountText value travels in
                                ' strTextConcat2 instead.
                                strTextConcat2 = dstblachcev.Tables(0).Rows(0).Item("fldOriginationAccountText") & ""
                                strOrigination_Account = dstblachcev.Tables(0).Rows(0).Item("fld_emailaddress") & ""
                                ' With recipient e-mail on, a stored address longer than six
                                ' characters sets Email_Status to 1, and six or fewer gives 0.
                                If rsttblPersistent2.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                                    If Microsoft.VisualBasic.Len(strOrigination_Account) > 6 Then
                                        Email_Flag = 1
                                    Else
                                        Email_Flag = 0
                                    End If
                                End If
                                ' Appending an empty string turns the field into text, which is
                                ' then converted to the Boolean. When the result is True, the
                                ' document template in fldCTX_Data_4 is filled in using
                                ' fldCTX_Data_5 as the date format.
                                bolfldCTX_Print_4 = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Print_4") & ""
                                strDocs = ""
                                bolfldCEVBool5 = False
                                strText6 = ""
                                strText7 = ""
                                If bolfldCTX_Print_4 = True Then
                                    strText8 = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_4") & ""
                                    strDateFormat = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_5") & ""
                                    ' fldCEVBool5 decides whether the profile's Text6 and Text7
                                    ' are carried into the record's Text16 and Text15. It is also
                                    ' written to CurrentEntryNeeded.
                                    bolfldCEVBool5 = dstblachcev.Tables(0).Rows(0).Item("fldCEVBool5")
                                    If bolfldCEVBool5 = True Then
                                        strText6 = dstblachcev.Tables(0).Rows(0).Item("fldCEVText6") & ""
                                        strText7 = dstblachcev.Tables(0).Rows(0).Item("fldCEVText7") & ""
                                    Else
                                        strText6 = ""
                                        strText7 = ""
                                    End If
                                    strDocs = strText8
                                    ' Placeholders are replaced without regard to case. [AMOUNT]
                                    ' becomes the absolute amount in cents with no decimal point,
                                    ' so -75.50 gives 7550. [DATE_TODAY] and [DATE_TRANSACTION]
                                    ' use the profile's date format, and [DESCRIPTION] uses the
                                    ' profile Description.
                                    strDocs = Replace(strDocs, "[DATE_TODAY]", Format(Now(), strDateFormat), , , CompareMethod.Text)
                                    strDocs = Replace(strDocs, "[DATE_TRANSACTION]", Format(dtmTransactionDate, strDateFormat), , , CompareMethod.Text)
                                    strDocs = Replace(strDocs, "[AMOUNT]", Format(Math.Abs(curAmount * 100), ("####")), , , CompareMethod.Text)
                                    strDocs = Replace(strDocs, "[AMOUNT_WITH_DECIMAL]", CStr(Math.Abs(curAmount)), , , CompareMethod.Text)
                                    strDocs = Replace(strDocs, "[DESCRIPTION]", strTextConcat4, , , CompareMethod.Text)
                                End If

                                ' The seed comes from the shared rsttblPersistent record set;
                                ' DBNull gives an empty seed.
                                If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value = True Then
                                    strSeedForEncryptionGF = ""
                                Else
                                    strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
                                End If

                                ' The encrypted text joins, in order, at most 17 account
                                ' characters, the signed amount with two decimals, at most 22 name
                                ' characters, the seed and at most 9 routing characters. A credit
                                ' of 75.50 puts -75.50 in the middle. Changing any part changes
                                ' the Text25 value stored with the record.
                                strTextConcat = Microsoft.VisualBasic.Left(strACH_Account_forNew, 17) & Format(curAmount, "####.00") & Microsoft.VisualBasic.Left(strTextConcat4, 22) & strSeedForEncryptionGF & Microsoft.VisualBasic.Left(strACH_RoutingABAforNew, 9)

                                strACHDesc = objCrypto.Encrypt(strTextConcat)

                                ' Only the account part, at most 17 characters, is encrypted
                                ' separately for fldEncryptedAccountNumber.
                                strTextConcatUsedOnlyForMissingDocs = Microsoft.VisualBasic.Left(strACH_Account_forNew, 17)
                                strfldEncryptedAccountNumber = objCrypto.Encrypt(strTextConcatUsedOnlyForMissingDocs)
                                ' Refused CTX and IAT rows skip the insert. The Else branch resets
                                ' the flag so the next row is judged only on its own code.
                                If bolIsCTXIAT = False Then
                                    'BeginTrans
                                    myTran = cnnhomebrd.BeginTransaction()
                                    Try

                                        cmdtblmasterboth.Transaction = myTran

                                        ' Values are spliced into the SQL text, with single quotes
                                        ' doubled in the free-text fields. Fixed values mark the
                                        ' record: BankorGL g, origin G/L, fldStatus Unmatched and
                                        ' Text10 Untransmitted, while ACHCEV_Lookup holds the
                                        ' profile's sourceseq. The OleDb form writes dates between
                                        ' # signs and writes CurrentEntryNeeded as the Boolean's
                                        ' text.
                                        strAmount = "Insert into tblmasterboth (BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, ACHCEV_Lookup, Text25, fldEncryptedAccountNumber, Text2, CurrentEntryNeeded, Text15, Text16, fldOriginationAccountText, Text3, Email_Status) VALUES " & "('g','G/L', #" & dtmTransactionDate & "# , '" & curAmount & " ', '1', 'Unmatched', '2', '" & cmbPeriod & "', #" & dtmPeriod & "# , '" & Replace(strACH_Account_forNew, "'", "''") & "', '" & Replace(strACH_RoutingABAforNew, "'", "''") & "', '" & CheckSav & " ','" & CHK_SAV & "', '" & Replace(strTextConcat8, "'", "''") & "', '" & Replace(strTextConcat4, "'", "''") & "', '" & Pers_Corp & "', '" & strImportSource & "','1','Untransmitted','1', '" & Replace(strACHEncryptedAccount, "'", "''") & "','" & intACHPersonalorCorporate & "','" & sSeqNum & "','" & Replace(strACHDesc, "'", "''") & "','" & Replace(strfldEncryptedAccountNumber, "'", "''") & "','" & Replace(strDocs, "'", "''") & "'," & bolfldCEVBool5 & ",'" & Replace(strText7, "'", "''") & "','" & Replace(strText6, "'", "''") & "','" & Replace(strTextConcat2, "'", "''") & "','" & Replace(strOrigination_Account, "'", "''") & "'," & Email_Flag & ") "

                                        cmdtblmasterboth.CommandText = strAmount
                                        cmdtblmasterboth.ExecuteNonQuery()
                                        myTran.Commit()

                                    Catch TryException As Exception

                                        ' A failed insert is rolled back and the run stops. Rows
                                        ' inserted earlier in the loop stay committed, and their
                                        ' amounts remain in the grid.
                                        myTran.Rollback()
                                        MessageBox.Show("An Error Occurred while creating the transaction.  Please try againAddQuickPayTransactions " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd, "Record not created")
                                        Exit Sub
                                    End Try

                                Else

                                    bolIsCTXIAT = False
                                End If


                            End If
                        Next
                    ' The SQL branch repeats the OleDb steps through the SqlClient commands on
                    ' cnnhome. The differences are quoted date literals and CurrentEntryNeeded
                    ' written as 1 or 0.
                    Case 2
                        cmdtblachcevSQL.Connection = cnnhome
                        cmdtblmasterbothSQL.Connection = cnnhome
                        For Each ugr As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQuickPay.Rows
                            If ugr.Cells("fldCEVCurrency6").Value = 0 And ugr.Cells("fldCEVCurrency7").Value = 0 Then
                                'do nothing, the values are already at 0
                            Else
                                'else, write to the database
                                If ugr.Cells("fldCEVCurrency7").Value Is DBNull.Value And ugr.Cells("fldCEVCurrency7").Value Is DBNull.Value Then
                                    'if the value is empty, do nothing
                                Else


                                    dstblachcev.Clear()
                                    cmdtblachcevSQL.CommandText = "select * from tblachcev where sourceseq = " & ugr.Cells("sourceseq").Value & ""
                                    datblachcevSQL.SelectCommand = cmdtblachcevSQL
                                    datblachcevSQL.Fill(dstblachcev)

                                    'Use SourceSeq to grab period information from tblperiod. We need the adddate (current date)
                                    'to make sure we have all the periods
                                    cmdGetPeriodSQL.Connection = cnnhome

                                    ' The SqlClient text takes the date as a quoted literal built
                                    ' from the Date's default string form.
                                    cmdGetPeriodSQL.CommandText = "select * from tblperiods where month >= '" & dtmTransactionDate & "' order by month"
                                    daGetPeriodSQL.SelectCommand = cmdGetPeriodSQL
                                    daGetPeriodSQL.Fill(dsGetPeriod)

                                    cmbPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Period")
                                    dtmPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Month")
                                    dsGetPeriod.Clear()
                                    sSeqNum = dstblachcev.Tables(0).Rows(0).Item("sourceseq")
                                    Dim strACH_Account As String
                                    Dim intACHEncryptedAccountLength As Integer
                                    Dim changeValue As String
                                    Dim tempStatus As Integer
                                    Dim objCryptoAccount As New CryptKeeper()

                                    'Begin copying code from NewBankorGL
                                    Dim intReturnedFromCBBRDDatabase As Long = 0

                                    If rsttblPersistent2.Fields("fldPers2Long11").Value Is DBNull.Value = True Then
                                        intReturnedFromCBBRDDatabase = 0
                                    Else
                                        intReturnedFromCBBRDDatabase = rsttblPersistent2.Fields("fldPers2Long11").Value
                                    End If

                                    If intReturnedFromCBBRDDatabase = 1 Then


                                        ' Same trimming as in the OleDb branch: the number of
                                        ' characters in sourceseq is removed from each end of the
                                        ' decrypted text.
                                        strACH_Account = objCryptoAccount.Decrypt(dstblachcev.Tables(0).Rows(0).Item("fldCEVText8") & "")
                                        intACHEncryptedAccountLength = Microsoft.VisualBasic.Len(strACH_Account)
                                        changeValue = sSeqNum

                                        tempStatus = Microsoft.VisualBasic.Len(changeValue)
                                        strACH_Account = Microsoft.VisualBasic.Right(strACH_Account, (intACHEncryptedAccountLength - tempStatus))
                                        intACHEncryptedAccountLength = intACHEncryptedAccountLength - tempStatus
                                        strACH_Account = Microsoft.VisualBasic.Left(strACH_Account, (intACHEncryptedAccountLength - tempStatus))

                                        strACH_Account_forNew = strACH_Account

                                        'We're ready to write the ACH_Account to the database
                                        strACHEncryptedAccount = Microsoft.VisualBasic.Right(strACH_Account_forNew, 4) & ""
                                    Else
                                        strACH_Account_forNew = dstblachcev.Tables(0).Rows(0).Item("ACH_Account") & ""
                                        strACHEncryptedAccount = Microsoft.VisualBasic.Right(strACH_Account_forNew, 4) & ""
                                    End If

                                    strACH_RoutingABAforNew = dstblachcev.Tables(0).Rows(0).Item("ACH_Routing_ABA") & ""
                                    If ugr.Cells("fldCEVCurrency6").Value = 0 Then
                                        curAmount = ugr.Cells("fldCEVCurrency7").Value * -1
                                    Else
                                        curAmount = ugr.Cells("fldCEVCurrency6").Value
                                    End If
                                    Select Case dstblachcev.Tables(0).Rows(0).Item("ACH_CheckingorSavings")
                                        Case 0
                                            CheckSav = "0"
                                            CHK_SAV = "CHK"
                                        Case 1
                                            CheckSav = "1"
                                            CHK_SAV = "SAV"
                                        Case 40
                                            If curAmount > 0 Then
                                                CheckSav = "47"
                                            Else
                                                CheckSav = "42"
                                            End If
                                            CHK_SAV = "CHK"
                                        Case 50
                                            If curAmount > 0 Then
                                                CheckSav = "55"
                                            Else
                                                CheckSav = "52"
                                            End If
                                            CHK_SAV = "CHK"
                                        Case Else
                                            CheckSav = "0"
                                            CHK_SAV = "CHK"
                                    End Select
                                    strTextConcat8 = dstblachcev.Tables(0).Rows(0).Item("Text1") & ""
                                    strTextConcat4 = dstblachcev.Tables(0).Rows(0).Item("Description") & ""
                                    Select Case dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                                        Case 0
                                            Pers_Corp = "PPD"
                                        Case 1
                                            Pers_Corp = "CCD"
                                        Case 2
                                            Pers_Corp = "CTX"
                                            MessageBox.Show("CTX transactions require additional information.  " & strTextConcat4 & " was not added.", "No CTX/IAT")
                                            bolIsCTXIAT = True
                                            intTotalRecords -= 1
                                        Case 3
                                            Pers_Corp = "CTX"
                                        Case 11
                                            Pers_Corp = "PBR"
                                        Case 12
                                            Pers_Corp = "CBR"
                                        Case 14
                                            Pers_Corp = "ARC"
                                        Case 15
                                            Pers_Corp = "DNE"
                                        Case 16
                                            Pers_Corp = "POP"
                                        Case 17
                                            Pers_Corp = "POS"
                                        Case 18
                                            Pers_Corp = "RCK"
                                        Case 19
                                            Pers_Corp = "TEL"
                                        Case 20
                                            Pers_Corp = "WEB"
                                        Case 23
                                            Pers_Corp = "ENR"
                                        Case 24
                                            Pers_Corp = "BOC"
                                        Case 25
                                            Pers_Corp = "IAT"
                                            MessageBox.Show("IAT transactions require additional information.  " & strTextConcat4 & " was not added.", "No CTX/IAT")
                                            bolIsCTXIAT = True
                                            intTotalRecords -= 1
                                        Case 26
                                            Pers_Corp = "CCB"
                                        Case Else
                                            Pers_Corp = "PPD"
                                    End Select
                                    intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                                    strImportSource = "ePay0001"

                                    strTextConcat2 = ""
                                    strTextConcat2 = dstblachcev.Tables(0).Rows(0).Item("fldOriginationAccountText") & ""
                                    strOrigination_Account = dstblachcev.Tables(0).Rows(0).Item("fld_emailaddress") & ""
                                    If rsttblPersistent2.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                                        If Microsoft.VisualBasic.Len(strOrigination_Account) > 6 Then
                                            Email_Flag = 1
                                        Else
                                            Email_Flag = 0
                                        End If
                                    End If
                                    bolfldCTX_Print_4 = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Print_4") & ""
                                    strDocs = ""
                                    ' Mirrors fldCEVBool5 as 1 or 0 and is the value the SQL
                                    ' insert writes to CurrentEntryNeeded. It stays 0 when
                                    ' fldCTX_Print_4 is False.
                                    Dim intReturnedFromCBSQLDatabase As Integer
                                    intReturnedFromCBSQLDatabase = 0
                                    bolfldCEVBool5 = False
                                    strText6 = ""
                                    strText7 = ""

                                    If bolfldCTX_Print_4 = True Then
                                        strText8 = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_4") & ""
                                        strDateFormat = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_5") & ""
                                        bolfldCEVBool5 = dstblachcev.Tables(0).Rows(0).Item("fldCEVBool5")
                                        If bolfldCEVBool5 = True Then
                                            intReturnedFromCBSQLDatabase = 1
                                            strText6 = dstblachcev.Tables(0).Rows(0).Item("fldCEVText6") & ""
                                            strText7 = dstblachcev.Tables(0).Rows(0).Item("fldCEVText7") & ""
                                        Else
                                            intReturnedFromCBSQLDatabase = 0
                                            strText6 = ""
                                            strText7 = ""
                                        End If
                                        strDocs = strText8
                                        strDocs = Replace(strDocs, "[DATE_TODAY]", Format(Now(), strDateFormat), , , CompareMethod.Text)
                                        strDocs = Replace(strDocs, "[DATE_TRANSACTION]", Format(dtmTransactionDate, strDateFormat), , , CompareMethod.Text)
                                        strDocs = Replace(strDocs, "[AMOUNT]", Format(Math.Abs(curAmount * 100), ("####")), , , CompareMethod.Text)
                                        strDocs = Replace(strDocs, "[AMOUNT_WITH_DECIMAL]", CStr(Math.Abs(curAmount)), , , CompareMethod.Text)
                                        strDocs = Replace(strDocs, "[DESCRIPTION]", strTextConcat4, , , CompareMethod.Text)
                                    End If
                                    If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value = True Then
                                        strSeedForEncryptionGF = ""
                                    Else
                                        strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
                                    End If

                                    strTextConcat = Microsoft.VisualBasic.Left(strACH_Account_forNew, 17) & Format(curAmount, "####.00") & Microsoft.VisualBasic.Left(strTextConcat4, 22) & strSeedForEncryptionGF & Microsoft.VisualBasic.Left(strACH_RoutingABAforNew, 9)

                                    strACHDesc = objCrypto.Encrypt(strTextConcat)

                                    strTextConcatUsedOnlyForMissingDocs = Microsoft.VisualBasic.Left(strACH_Account_forNew, 17)
                                    strfldEncryptedAccountNumber = objCrypto.Encrypt(strTextConcatUsedOnlyForMissingDocs)
                                    If bolIsCTXIAT = False Then
                                        'BeginTrans
                                        myTranSQL = cnnhome.BeginTransaction()
                                        Try

                                            cmdtblmasterbothSQL.Transaction = myTranSQL

                                            ' Same column list and fixed values as the OleDb
                                            ' insert. Here dates are quoted strings, and
                                            ' CurrentEntryNeeded takes
                                            ' intReturnedFromCBSQLDatabase.
                                            strAmount = "Insert into tblmasterboth (BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, Period, dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings, CHK_SAV, Text1, Description, Class_3_Letters, fldACHDescription, ACH_Status, Text10, fldImportSourceSeq, Account4, ACH_PersonalorCorporate, ACHCEV_Lookup, Text25, fldEncryptedAccountNumber, Text2, CurrentEntryNeeded, Text15, Text16, fldOriginationAccountText, Text3, Email_Status) VALUES " & "('g','G/L', '" & dtmTransactionDate & "' , '" & curAmount & " ', '1', 'Unmatched', '2', '" & cmbPeriod & "', '" & dtmPeriod & "' , '" & Replace(strACH_Account_forNew, "'", "''") & "', '" & Replace(strACH_RoutingABAforNew, "'", "''") & "', '" & CheckSav & " ','" & CHK_SAV & "', '" & Replace(strTextConcat8, "'", "''") & "', '" & Replace(strTextConcat4, "'", "''") & "', '" & Pers_Corp & "', '" & strImportSource & "','1','Untransmitted','1', '" & Replace(strACHEncryptedAccount, "'", "''") & "','" & intACHPersonalorCorporate & "','" & sSeqNum & "','" & Replace(strACHDesc, "'", "''") & "','" & Replace(strfldEncryptedAccountNumber, "'", "''") & "','" & Replace(strDocs, "'", "''") & "'," & intReturnedFromCBSQLDatabase & ",'" & Replace(strText7, "'", "''") & "','" & Replace(strText6, "'", "''") & "','" & Replace(strTextConcat2, "'", "''") & "','" & Replace(strOrigination_Account, "'", "''") & "'," & Email_Flag & ") "

                                            cmdtblmasterbothSQL.CommandText = strAmount
                                            cmdtblmasterbothSQL.ExecuteNonQuery()
                                            myTranSQL.Commit()

                                        Catch TryException As Exception

                                            ' Rollback undoes only this row's insert. The loop
                                            ' ends, and earlier rows stay in tblmasterboth.
                                            myTranSQL.Rollback()
                                            MessageBox.Show("An Error Occurred while creating the transaction.  Please try againAddQuickPayTransactions " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd, "Record not created")
                                            Exit Sub
                                        End Try

                                    Else

                                        bolIsCTXIAT = False
                                    End If

                                End If

                            End If

                        Next

                End Select

                ' The wait cursor shows during a fixed three-second pause on the UI thread before
                ' the summary, and the form does not respond during it.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                System.Threading.Thread.Sleep(3000)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                ' intTotalRecords here is the first-pass count minus any CTX or IAT rows refused
                ' in the loop.
                MessageBox.Show("You have created " & intTotalRecords & " transaction(s)." & vbCrLf & vbCrLf & "Create an ACH file in your usual process.", "Records created")
                Dim dlgNewRecordAnswer As DialogResult
                dlgNewRecordAnswer = MessageBox.Show("Do you wish to add more records?", "Add More Records?", MessageBoxButtons.YesNo)
                ' Yes reloads the grid, which clears all amounts and resets the date combo. No
                ' sets bolBypassCloseCheck first, so the closing handler lets the form close
                ' without asking about amounts that were just written.
                If dlgNewRecordAnswer = DialogResult.Yes Then
                    LoadQPGrid()
                    bolBypassCloseCheck = False
                Else
                    bolBypassCloseCheck = True
                    Me.Close()
                End If

            Catch ex As Exception

                MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.AddQuickPayTransactions " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            End Try

        Catch ex As Exception

            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.AddQuickPayTransactions " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the date intnumdays business days after dtTransDate, skipping only Saturdays and
    ''' Sundays. Weekday numbers the days from 1 for Sunday to 7 for Saturday. Each weekday branch
    ''' adds two extra days once the count reaches past Friday, which assumes at most one weekend is
    ''' crossed, as holds for the 1 to 5 days the form offers. Thursday with 1 gives Friday, and
    ''' Thursday with 2 gives Monday. The return type is Object, and an exception returns 0.
    ''' </summary>
    Function CalcBusinessDays(ByVal intnumdays As Integer, ByVal dtTransDate As Date)
        Dim dtDateToCreateTran As DateTime
        Dim dayWeek As Integer

        Try
            dayWeek = Weekday(dtTransDate)
            Select Case dayWeek

                ' Starting from a Sunday, 1 to 5 days cross no weekend, so the count is added as
                ' it stands: Sunday with 5 gives Friday.
                Case 1
                    'Sunday
                    dtDateToCreateTran = dtTransDate.AddDays(intnumdays)
                ' Starting from a Saturday, one extra day reaches Monday first, so Saturday with 1
                ' gives Monday.
                Case 7
                    'Saturday
                    dtDateToCreateTran = dtTransDate.AddDays(intnumdays + 1)
                Case 2
                    'Monday
                    If intnumdays <= 4 Then
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays)
                    Else
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays + 2)

                    End If
                Case 3
                    'Tuesday
                    If intnumdays <= 3 Then
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays)
                    Else
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays + 2)

                    End If
                Case 4
                    'Wednesday
                    If intnumdays <= 2 Then
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays)
                    Else
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays + 2)

                    End If
                Case 5
                    'Thursday
                    If intnumdays <= 1 Then
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays)
                    Else
                        dtDateToCreateTran = dtTransDate.AddDays(intnumdays + 2)

                    End If

                Case 6
                    'Friday
                    dtDateToCreateTran = dtTransDate.AddDays(intnumdays + 2)
                Case Else

            End Select
            Return dtDateToCreateTran

        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Before closing, commits any cell still in edit mode, then asks once if any row holds a
    ''' nonzero debit or credit; answering No cancels the close. When bolBypassCloseCheck is set,
    ''' the prompt is skipped and the flag is reset for the next close.
    ''' </summary>
    Private Sub frmQuickPay_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyClass.FormClosing
        Dim ans As DialogResult
        Try
            ' Without leaving edit mode, an amount typed but not yet committed would not be in the
            ' cell's Value, and the form could close without asking.
            ugQuickPay.PerformAction(UltraGridAction.ExitEditMode)
            If bolBypassCloseCheck = False Then
                For Each ugr As Infragistics.Win.UltraWinGrid.UltraGridRow In ugQuickPay.Rows
                    ' AndAlso keeps DBNull out of the <> 0 comparison. The loop stops at the first
                    ' row with an amount, so the question is asked at most once.
                    If (ugr.Cells("fldCEVCurrency6").Value IsNot DBNull.Value AndAlso ugr.Cells("fldCEVCurrency6").Value <> 0) OrElse (ugr.Cells("fldCEVCurrency7").Value IsNot DBNull.Value AndAlso ugr.Cells("fldCEVCurrency7").Value <> 0) Then
                        ans = MessageBox.Show("You have entered values in one or more cells but not created transactions.  Do you wish to close the form?", "Data Changed", MessageBoxButtons.YesNo)
                        If ans = Windows.Forms.DialogResult.Yes Then
                            'close 
                            e.Cancel = False
                            Exit For
                        Else
                            'stay
                            e.Cancel = True
                            Exit For
                        End If
                    Else

                    End If
                Next
            Else
                bolBypassCloseCheck = False
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.frmQuickPay_FormClosing " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid to an .XLS file named QuickPay_ plus the account name and a yyMMdd_HHmmss
    ''' stamp. The file goes to the remote reports directory when that is enabled, or otherwise
    ''' under Reports in the default directory, and is then opened with the program associated with
    ''' the extension.
    ''' </summary>
    Private Sub btnQPExportExcel_Click(sender As Object, e As EventArgs) Handles btnQPExportExcel.Click
        Dim strFilename As String
        Dim dirstr As String
        Dim dtmDateTime As Date
        Dim strDateTime As String
        Try
            'Get the date and time into a variable
            dtmDateTime = System.DateTime.Now
            strDateTime = dtmDateTime.ToString("yyMMdd_HHmmss")

            If boluseRemoteReportsDirectories = True Then
                ' The remote path gets a backslash before Reports, while strdefaultdir is joined
                ' directly, so strdefaultdir is expected to end with a separator.
                dirstr = strRemoteReportsDirectory & "\Reports\QuickPay_" & straccountname & "_" & strDateTime & ".XLS"

            Else
                dirstr = strdefaultdir & "Reports\QuickPay_" & straccountname & "_" & strDateTime & ".XLS"
            End If


            'Cursor the wait state on
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Grouping is cleared before the export so the sheet holds plain record rows.
            ugQuickPay.DisplayLayout.ClearGroupByColumns()

            UltraGridExcelExporter1.Export(Me.ugQuickPay, dirstr)
            bolAccountVisible = False
            'Cursor the wait state off
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Data Successfully Exported")

            strFilename = dirstr
            ' Process.Start hands the file path to the shell, which opens it with the associated
            ' program. A failure here lands in the handler after the success message has already
            ' been shown.
            System.Diagnostics.Process.Start(strFilename)

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.btnQPExportExcel_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Prints through a modal preview. The header carries the account name, and the footer shows
    ''' the current date and time on the left and the Windows user name on the right.
    ''' </summary>
    Private Sub btnQPPrint_Click(sender As Object, e As EventArgs) Handles btnQPPrint.Click
        Try
            UltraGridPrintDocument1.Header.TextCenter = straccountname
            UltraGridPrintDocument1.Footer.TextLeft = CStr(System.DateTime.Now)
            UltraGridPrintDocument1.Footer.TextRight = System.Environment.UserName
            UltraGridPrintDocument1.Grid = ugQuickPay
            UltraPrintPreviewDialog1.Document = Me.UltraGridPrintDocument1
            UltraPrintPreviewDialog1.ShowDialog(Me)

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.btnQPPrint_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Asks first, because LoadQPGrid rebuilds the data set and every typed amount is lost.
    ''' </summary>
    Private Sub btnQPReset_Click(sender As Object, e As EventArgs) Handles btnQPReset.Click
        Dim ans As DialogResult
        Try
            ans = MessageBox.Show("This will reset the entire form.  Do you wish to continue?", "Confirm Reset", MessageBoxButtons.YesNo)
            If ans = Windows.Forms.DialogResult.Yes Then
                LoadQPGrid()

            Else
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.btnQPReset_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the effective-date choice to a business-day count of 1 to 5 and starts the run. The
    ''' prompt item and any other value stop with a message. Select Case compares the selected item
    ''' as text.
    ''' </summary>
    Private Sub UltraButton1_Click(sender As Object, e As EventArgs) Handles UltraButton1.Click
        Try
            Dim strEffectiveDate As Object = cmbEffectiveDate.SelectedItem

            Select Case strEffectiveDate

                Case "Select an Effective Date"
                    MessageBox.Show("Please select an effective date for the transactions.", "No Effective Date Selected")
                    Exit Sub
                Case "Next Day"
                    intQuickPayDays = 1
                    AddQuickPayTransactions()
                Case "Two Days"
                    intQuickPayDays = 2
                    AddQuickPayTransactions()
                Case "Three Days"
                    intQuickPayDays = 3
                    AddQuickPayTransactions()
                Case "Four Days"
                    intQuickPayDays = 4
                    AddQuickPayTransactions()
                Case "Five Days"
                    intQuickPayDays = 5
                    AddQuickPayTransactions()
                Case Else
                    MessageBox.Show("Please select an effective date for the transactions.", "No Effective Date Selected")
                    Exit Sub

            End Select
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmQuickPay.UltraButton1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
