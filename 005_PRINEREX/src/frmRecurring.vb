' Lists active recurring payment profiles in an editable grid, lets the user enter a debit or
' credit for each profile for this session, and turns the selected profiles into untransmitted
' ledger rows dated a set number of business days ahead. LoadRecurringGrid fills dsRecurRecords
' from an Access query or a SQL Server stored procedure, splits each stored signed amount into
' unsigned debit and credit columns, and binds the grid. Binding raises
' ugRecurring_InitializeLayout, which shapes the columns. The create button, or
' CreateRecurringEntries, sets intRecurDays and intRecurGroup and then calls
' AddRecurringTransactions, which validates the selection, checks role limits and inserts one
' tblmasterboth row per profile, each in its own transaction. RecurSaveRecords zeroes the session
' columns and writes grid changes back through the data adapter, after which the grid is reloaded;
' intDatabase 1 picks the OleDb objects throughout and 2 the SqlClient ones.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports Infragistics.Win
Public Class frmRecurring

    ''' <summary>
    ''' Number of business days between today and the effective date.
    ''' cmdCreateRecurringEntries_Click sets it to 1–5 and CreateRecurringEntries to whatever it is
    ''' given; AddRecurringTransactions reads it only when it calls CalcBusinessDays.
    ''' </summary>
    Dim intRecurDays As Integer
    ''' <summary>
    ''' Selects the amount pair AddRecurringTransactions reads. Group 1 uses fldCEVCurrency2 (debit)
    ''' and fldCEVCurrency3 (credit); group 2 uses fldCEVCurrency4 and fldCEVCurrency5. Any other
    ''' value matches no Case, so no amount pair is checked or read.
    ''' </summary>
    Dim intRecurGroup As Integer
    ''' <summary>
    ''' The grid's data source, replaced on every LoadRecurringGrid call. Its "Table" is what
    ''' RecurSaveRecords sends back through the adapter, so grid edits live here until they are
    ''' saved or a reload drops them.
    ''' </summary>
    Dim dsRecurRecords As DataSet
    ''' <summary>
    ''' Snapshot copy of the rows taken right after Fill, before the debit/credit split changes the
    ''' live set.
    ''' </summary>
    Dim dsRecurOriginal As DataSet

    ''' <summary>
    ''' Set while processing a profile whose class code is print-only CTX (2) or IAT (25). It stops
    ''' that profile's insert and is cleared again in the same pass of the loop, so it does not
    ''' carry into the next row.
    ''' </summary>
    Dim bolRecurIsCTXIAT As Boolean = False
    ''' <summary>
    ''' Gates the success message in RecurSaveRecords. AddRecurringTransactions sets it False and
    ''' then True, so it ends True.
    ''' </summary>
    Dim bolShowSavePrompt As Boolean = True
    Dim bolDebitPreNote As Boolean 'a debit pre-note: its zero amount takes the debit code (CreateRecurringEntries)

    ''' <summary>
    ''' Rebuilds both DataSets from the database, so any unsaved grid edits are lost; the save and
    ''' reset buttons depend on this to refresh the grid. The FillSchema step before Fill loads the
    ''' key information that the command builder attached to the adapter needs to generate the
    ''' update statements RecurSaveRecords later runs.
    ''' </summary>
    Public Sub LoadRecurringGrid()
        Dim sc As SqlClient.SqlCommandBuilder
        Dim obc As OleDb.OleDbCommandBuilder

        'load up recurring grid
        Try
            dsRecurRecords = New DataSet
            dsRecurOriginal = New DataSet
            dsRecurRecords.Clear()
            dsRecurOriginal.Clear()
            ' The first pass only prepares the query. Access runs inline SQL limited to active
            ' profiles with internal status 0 and tax format 0, sorted by Description. SQL Server
            ' runs a stored procedure whose result set must use the same column names, because the
            ' layout handler and the sign split address columns by name.
            Select Case intDatabase
                Case 1 'MS Access DB
                    commandbrd.CommandType = CommandType.Text
                    ' ACH_Account is aliased expr1; the layout handler refers to it as Expr1 when
                    ' it sets the full-account display.
                    commandbrd.CommandText = "SELECT sourceseq, fldActive, Description, ACH_Routing_ABA, ACH_Account as expr1, Account4, fldRecurringAmount, fldCEVText2, fldCEVCurrency1, fldCEVText3, ACH_CheckingorSavings, Text1, fldTaxFormat, ACH_PersonalorCorporate, fld_emailaddress, ACH_PreNoteDRCR, fldModifiedDate, fldUsername, fldComputerName, fldOriginationAccountText, fldCEV_type, fldCEVBool2, fldCEVCurrency2, fldCEVCurrency3, fldCEVCurrency4, fldCEVCurrency5  FROM tblACHCEV WHERE (((tblACHCEV.fldActive)=True) AND ((fldInternalStatus)=0) AND fldtaxformat = 0) ORDER BY Description, fldActive"
                    intFormatColumnsType = 31
                Case 2
                    'stored proccedure for SQL  
                    command2.Parameters.Clear()
                    command2.CommandType = CommandType.StoredProcedure
                    command2.CommandText = "sp_StoredProcedure114"
                    intFormatColumnsType = 31 'Find in Frx file (34 so far)
            End Select

            ' The second pass fills and binds. Each branch clears the module-level DataSet, fills
            ' dsRecurRecords through the shared adapter, takes a snapshot, attaches a command
            ' builder to that adapter and binds the grid.
            Select Case intDatabase
                Case 1 'MS Access DB
                    dsrecordsbrd.Clear()
                    commandbrd.Connection = cnnhomebrd
                    daRecordsbrd.SelectCommand = commandbrd
                    ' SchemaType.Source reads the key and column constraints from the database, so
                    ' the builder can write UPDATE statements keyed on the table's primary key.
                    daRecordsbrd.FillSchema(dsRecurRecords, SchemaType.Source)
                    ' Creating the builder attaches it to daRecordsbrd. RecurSaveRecords'
                    ' daRecordsbrd.Update uses the commands it generates, so the adapter must
                    ' still hold this select command when saving.
                    obc = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    daRecordsbrd.Fill(dsRecurRecords)
                    dsRecurOriginal = dsRecurRecords.Copy
                    ugRecurring.DataSource = dsRecurRecords
                    ugRecurring.DataBind()
                    ' Points the shared dtableRecords at the table the grid now shows.
                    dtableRecords = dsRecurRecords.Tables("Table")
                Case 2
                    'SQL
                    dsRecords.Clear()
                    ' Only the SQL path opens its connection here when it is closed. The stored
                    ' procedure call and the later insert transactions both reuse cnnhome.
                    If cnnhome.State = ConnectionState.Closed Then
                        cnnhome.Open()
                    End If

                    command2.Connection = cnnhome
                    ' intcommandtimeout limits how long the stored procedure may run before Fill
                    ' throws.
                    command2.CommandTimeout = intcommandtimeout
                    daRecords.SelectCommand = command2
                    daRecords.FillSchema(dsRecurRecords, SchemaType.Source)
                    daRecords.Fill(dsRecurRecords)
                    dsRecurOriginal = dsRecurRecords.Copy
                    'Store original and compare when saving...
                    sc = New SqlClient.SqlCommandBuilder(daRecords)
                    ' Grouping is cleared before rebinding so that an earlier grouping does not
                    ' carry over. AddRecurringTransactions refuses to run while any column is
                    ' grouped.
                    ugRecurring.DisplayLayout.ClearGroupByColumns()
                    ugRecurring.DataSource = dsRecurRecords
                    ugRecurring.DataBind()
                    dtableRecords = dsRecurRecords.Tables("Table")
            End Select

            ' With this flag set, the group chooser is shown and both stored amounts are split;
            ' without it, only the first amount is split. The split turns one signed amount into
            ' an unsigned debit or credit column. For example, fldRecurringAmount = -125.50 gives
            ' fldCEVCurrency3 = 125.50 and leaves fldCEVCurrency2 as loaded. A zero amount changes
            ' neither column.
            If rsttblPersistent2.Fields("fldPers2bool34").Value = True Then 'revenue growth
                ' cmdCreateRecurringEntries_Click checks grpGroupRecur's visibility to decide
                ' whether the user must pick group 1 or group 2.
                grpGroupRecur.Visible = True
                'turn positive signs (no matter which group is debit, the amount should always be positive by looking at grouped records)
                Try
                    For Each row As DataRow In dsRecurRecords.Tables("Table").Rows
                        If row.Item("fldRecurringAmount") = 0 Then
                        ElseIf row.Item("fldRecurringAmount") < 0 Then
                            'negative numbers are presumed to be printed on disbursements (2) and saved as positive debits (4)
                            row.Item("fldCEVCurrency3") = Math.Abs(row.Item("fldRecurringAmount"))
                        Else
                            'positive numbers are presumed to be deposits onto revenue account (Column 2)
                            row.Item("fldCEVCurrency2") = row.Item("fldRecurringAmount")
                        End If
                        ' The second stored amount follows the same rule: fldCEVCurrency1 = 80
                        ' gives fldCEVCurrency4 = 80, and -80 gives fldCEVCurrency5 = 80.
                        If row.Item("fldCEVCurrency1") = 0 Then
                        ElseIf row.Item("fldCEVCurrency1") < 0 Then
                            'negative
                            row.Item("fldCEVCurrency5") = Math.Abs(row.Item("fldCEVCurrency1"))
                        Else
                            'positive
                            row.Item("fldCEVCurrency4") = row.Item("fldCEVCurrency1")
                        End If
                    Next

                Catch ex As Exception
                    ' Any failure in the split, such as a result set that lacks one of the
                    ' fldCEVCurrency columns, is reported with the upgrade hint, and loading still
                    ' continues to the label and the date prompt.
                    MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.  Fix at File > Maintenance > SQL > Stored Procedures > click 'Reset Stored Procedures'" & vbNewLine & vbNewLine & strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.LoadRecurringGrid " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
                End Try
            Else
                ' Without the flag only group 1 exists, and cmdCreateRecurringEntries_Click sets
                ' intRecurGroup to 1 without asking.
                grpGroupRecur.Visible = False
                Try
                    For Each row As DataRow In dsRecurRecords.Tables("Table").Rows
                        If row.Item("fldRecurringAmount") = 0 Then
                        ElseIf row.Item("fldRecurringAmount") < 0 Then
                            row.Item("fldCEVCurrency3") = Math.Abs(row.Item("fldRecurringAmount"))
                        Else
                            row.Item("fldCEVCurrency2") = row.Item("fldRecurringAmount")
                        End If
                    Next
                Catch ex As Exception
                    MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.  Fix at File > Maintenance > SQL > Stored Procedures > click 'Reset Stored Procedures'" & vbNewLine & vbNewLine & strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.LoadRecurringGrid " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
                End Try
            End If


            ' The numbered steps follow the form's flow: adjust the amounts, select the rows, then
            ' pick a date and Create.
            Label1.Text = "This form enables you to create recurring transactions for your customers, employees and vendors with profiles." & vbNewLine & vbNewLine & "1. Update amounts for this session as needed" & vbNewLine & "2. Select the profiles to process" & vbNewLine & "3. When done, select a date and 'Create'"
            ' Every load returns the date selector to its prompt entry.
            ' cmdCreateRecurringEntries_Click rejects that entry, so the user must choose a date
            ' again after each save or reset.
            cmbEffectiveDate.SelectedItem = "Select an Effective Date"

        Catch ex As Exception
            ' Errors outside the inner Try blocks, such as a failed connection or Fill, end the
            ' load here. Because the grid is rebound only after Fill succeeds, it may still show
            ' the previous DataSet.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.LoadRecurringGrid " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the grid binds to dsRecurRecords. Every column is looked up by the name the query
    ''' or stored procedure returns, so a renamed or missing column throws into the outer catch and
    ''' skips every setting after it. The currency columns have their own inner Try blocks, so an
    ''' older result set without them still gets the rest of the layout.
    ''' </summary>
    Private Sub ugRecurring_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugRecurring.InitializeLayout

        Try
            ' Users cannot group or delete rows here. A deleted bound row would reach the database
            ' as a DELETE through the command builder on the next save.
            ugRecurring.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            ugRecurring.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            ' The vertical view style shows one flat band, which matches the single-table DataSet.
            ugRecurring.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Vertical
            ugRecurring.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
            ' Row selectors let the user pick several profiles. AddRecurringTransactions works
            ' only on ugRecurring.Selected.Rows.
            ugRecurring.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

            ugRecurring.DisplayLayout.Override.ActiveRowAppearance.Reset()
            ugRecurring.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            ugRecurring.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
            ' The filter row gets its UI from the ugRecurringUIProvider component on the form.
            ugRecurring.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
            ugRecurring.DisplayLayout.Override.FilterUIProvider = ugRecurringUIProvider

            'Headers are more than one line
            ugRecurring.DisplayLayout.Bands(0).ColHeaderLines = 2

            ' The key and status columns are hidden here and disabled further down, so the
            ' sourceseq that AddRecurringTransactions and CreateRecurringEntries rely on cannot be
            ' edited in the grid.
            ugRecurring.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record Number"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldActive").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("fldActive").Header.Caption = "Active"
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").Header.Caption = "Checking/Savings"
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").Header.Caption = "Personal/Corporate"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldTaxFormat").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PreNoteDRCR").Hidden = True

            ' The audit columns appear only when the matching global display flag is on. The
            ' caption is set in both branches, so a hidden column still carries it.
            If bolshowmodifydate = True Then
                ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Hidden = False
                ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Header.Caption = "Created/Modified"
            Else
                ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Hidden = True
                ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Header.Caption = "Created/Modified"
            End If
            If bolshowusername = True Then
                ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Hidden = False
                ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Header.Caption = "By (User ID)"
            Else
                ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Hidden = True
                ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Header.Caption = "By (User ID)"
            End If
            If bolshowcomputername = True Then
                ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Hidden = False
                ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Header.Caption = "From (Workstation)"
            Else
                ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Hidden = True
                ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Header.Caption = "From (Workstation)"
            End If
            ugRecurring.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Internal Name"
            ugRecurring.DisplayLayout.Bands(0).Columns("Description").Width = 180 'don't make this bigger or it takes up too much space on the small form
            ugRecurring.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "Internal ID #"
            ' With this setting on, the ID column is placed first and its sort indicator is
            ' cleared; otherwise Description comes first and ID second.
            If rsttblACH.Fields("fldCEVLookup_ID_Name").Value = True Then 'True if NAME lookups enabled
                ugRecurring.DisplayLayout.Bands(0).Columns("Text1").Header.VisiblePosition = 1
                ugRecurring.DisplayLayout.Bands(0).Columns("Description").Header.VisiblePosition = 2
                ugRecurring.DisplayLayout.Bands(0).Columns("Text1").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.None
            Else
                ugRecurring.DisplayLayout.Bands(0).Columns("Text1").Header.VisiblePosition = 2
                ugRecurring.DisplayLayout.Bands(0).Columns("Description").Header.VisiblePosition = 1
            End If
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Header.Caption = "ABA/Routing #"
            ugRecurring.DisplayLayout.Bands(0).Columns("fld_emailaddress").Header.Caption = "Email"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").Header.Caption = "Origination_Account"
            ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Header.Caption = "Account (Last 4)"

            ' This branch chooses which account column is visible and whether Expr1 is offered in
            ' the column chooser. Lines further down hide both Expr1 and Account4 afterwards, so
            ' once layout ends only the chooser setting still reflects bolDisplayFullAccount.
            If bolDisplayFullAccount Then
                ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Header.Caption = "Account_Number"
                ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Hidden = False
                ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.False
                ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Hidden = True
            Else
                ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Hidden = True
                ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
                ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Hidden = False
            End If

            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEV_Type").Header.Caption = "Type"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEV_Type").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVBool2").Header.Caption = "Pre-Note Sent"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVBool2").Hidden = True
            ' The two-line caption relies on the header line count of 2 set above. The column
            ' itself is hidden, so the signed stored amount is never edited directly. The debit
            ' and credit columns are edited instead, and RecurSaveRecords does not copy them back
            ' into it.
            ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Header.Caption = "Positive – Collect (Customers)" & vbNewLine & "Negative – Pay (Vendors and Employees)"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Format = "c"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Hidden = True
            ' Group names are read-only (NoEdit below) and sized to fit their content.
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText2").Header.Caption = "Group"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText2").PerformAutoResize()

            ' These captions state the meaning the rest of the form gives the columns. Columns 2
            ' and 4 are debits (collect), which become positive entry amounts. Columns 3 and 5 are
            ' credits (pay), which AddRecurringTransactions negates.
            Try
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").Format = "c"
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").Header.Caption = "Debit Amount (Collect)"
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").Format = "c"
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").Header.Caption = "Credit Amount (Pay)"
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Format = "c"
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Header.Caption = "Debit Amount 2 (Collect)"
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Format = "c"
                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Header.Caption = "Credit Amount 2 (Pay)"
            Catch ex As Exception
                MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.)" & vbNewLine & vbNewLine & "You can fix this at File > Maintenance > SQL > Stored Procedures > click 'Service Pack Update'" & vbNewLine & vbNewLine & strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
            End Try
            ' fldCEVCurrency1 is the second stored signed amount. LoadRecurringGrid splits it into
            ' columns 4 and 5 only when the revenue-growth flag is set.
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Header.Caption = "Recurring 2"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Format = "c"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").Header.Caption = "Group 2"
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").PerformAutoResize()

            ' The signed mask '$-nnnnnnnn.nn' allows a sign, up to eight integer digits and two
            ' decimals. The debit and credit columns use '$nnnnnnnn.nn' with no sign, so their
            ' values stay non-negative and the column itself carries the direction.
            If rsttblPersistent2.Fields("fldPers2bool34").Value = False Then 'Revenue Growth
                Try
                    ' Without the flag, the second amount, its group and columns 4 and 5 are
                    ' hidden. This matches LoadRecurringGrid, which then splits only the first
                    ' amount.
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Hidden = True
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").Hidden = True
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").MaskInput = "$-nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").PromptChar = ""
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Hidden = True
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Hidden = True
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").MaskInput = "$nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").PromptChar = ""
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").MaskInput = "$nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").PromptChar = ""
                Catch ex As Exception
                    MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.)" & vbNewLine & vbNewLine & "You can fix this at File > Maintenance > SQL > Stored Procedures > click 'Service Pack Update'" & vbNewLine & vbNewLine & strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
                End Try

            Else
                Try
                    ' fldCEVCurrency1 is unhidden here and hidden again a few lines later. With
                    ' the flag set, only its group text and the split columns 4 and 5 stay
                    ' visible.
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Hidden = False
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").Hidden = False
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").MaskInput = "$-nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").PromptChar = ""
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").MaskInput = "$-nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").PromptChar = ""
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Hidden = True
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").MaskInput = "$nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").PromptChar = ""
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").MaskInput = "$nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").PromptChar = ""
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Hidden = False
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Hidden = False
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").MaskInput = "$nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").PromptChar = ""
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").MaskInput = "$nnnnnnnn.nn"
                    ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").PromptChar = ""
                Catch ex As Exception
                    MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.)" & vbNewLine & vbNewLine & "You can fix this at File > Maintenance > SQL > Stored Procedures > click 'Service Pack Update'" & vbNewLine & vbNewLine & strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
                End Try
            End If

            ' These settings run after both branches above and override any Hidden value set
            ' there. Routing, email, origination account and both account columns end up hidden in
            ' every case.
            ugRecurring.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("fld_emailaddress").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Hidden = True
            ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Hidden = True
            ' Activation decides what the user can change. NoEdit cells can be selected but not
            ' edited, and Disabled cells cannot be entered at all. The amount columns and
            ' fldCEVText3 stay editable, and RecurSaveRecords writes any changes in them back
            ' through the adapter.
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText2").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            ugRecurring.DisplayLayout.Bands(0).Columns("Account4").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("Description").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("Text1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            ugRecurring.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fld_emailaddress").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVbool2").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEV_type").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("sourceseq").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fldActive").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fldTaxFormat").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PreNoteDRCR").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.ugRecurring_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Turns each selected grid row into one untransmitted tblmasterboth entry, in stages. First it
    ''' refuses a grouped grid or an empty selection, normalizes and totals the chosen group's
    ''' amounts, and applies the role's permission and limits when UAC security is on. After the
    ''' user confirms, it reloads each row's profile from tblachcev, derives the codes, builds
    ''' optional letter text and the encrypted fields, and inserts the row in its own transaction.
    ''' The callers must set intRecurDays and intRecurGroup first.
    ''' </summary>
    Sub AddRecurringTransactions()
        Dim intnumrecords As Integer
        Dim longFileID As Long
        Dim dtRecurDate As Date
        Dim longPeriod As Long
        Dim dtPeriod As Date
        Dim strACHText1 As String
        Dim strACHDescription As String
        Dim ct As CryptKeeper
        Dim ct2 As CryptKeeper
        Dim strRoutingAccount As String
        Dim strModifyCEV As String
        Dim strACHPerCorp As String
        Dim rowView As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
        ' Signed amount of the current row: positive for a debit (collect), negative for a credit
        ' (pay).
        Dim rowcredit2 As Decimal

        ' roll1 holds the full account number and roll2 its last four characters. roll3 is reused
        ' for two different numeric profile codes.
        Dim roll1, roll2 As String
        Dim roll3 As Object
        Dim bolletters As Boolean
        Dim strCTXData4 As String
        Dim strFutureDate As String
        Dim strReplaceDefaultEntry As String
        Dim strCTXID As String
        Dim strAchCTXCompanyDiscretionaryData As String
        Dim bolprintctx As Boolean
        Dim strOriginationAccount As String
        Dim intemailACH2plus As Integer
        Dim strusername As String
        Dim strEncryptedAccountNumber As String
        Dim strpdaccountEncrypt As String

        Dim longLegacyEncryption As Long
        Dim lenDecryptStringLength2 As Integer
        Dim lenstring2 As Integer
        Dim strID As String
        Dim strID2 As String

        Dim sqlTransaction1 As SqlClient.SqlTransaction
        Dim sqlParameter_ As Integer
        Dim oledbTransaction1 As OleDb.OleDbTransaction

        ' roll1CEVID is a fixed origin tag stored in fldACHDescription, roll1CHKSAV is the
        ' account-type or pre-note code, and roll3DRCR is the CHK/SAV label.
        Dim roll1CEVID, roll1CHKSAV, roll3DRCR As String
        'Pre-Note
        Try
            strusername = ""
            intemailACH2plus = 0
            strOriginationAccount = ""
            strCTXID = "" 'Reset CTX Variable
            strAchCTXCompanyDiscretionaryData = ""
            bolprintctx = False

            'If the grid is grouped, give a smacker
            If ugRecurring.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                For Each rowView In ugRecurring.DisplayLayout.Bands(0).SortedColumns
                    If rowView.IsGroupByColumn Then
                        MessageBox.Show("Please ungroup the records prior to creating the transactions.", "Ungroup Records")
                        Exit Sub
                    Else

                    End If
                Next
            Else
            End If

            ' With no row selected, nothing is created and no confirmation is shown.
            If ugRecurring.Selected.Rows.Count < 1 Then
                MessageBox.Show("Please select at least one record", "Select at least one record")
                Exit Sub
            End If
            ' Net total for the confirmation message: debits add and credits subtract. Two rows
            ' with a debit of 100 and a credit of 40 give 60.00, so the message shows the net
            ' amount, not the gross.
            Dim intGroup2totaldebit As Decimal
            'check if debit and credit are both filled in (not allowed)
            For Each row In ugRecurring.Selected.Rows
                Select Case intRecurGroup
                    Case 1
                        If row.Cells("fldCEVCurrency2").Value Is DBNull.Value Then
                            row.Cells("fldCEVCurrency2").Value = 0
                        End If
                        If row.Cells("fldCEVCurrency3").Value Is DBNull.Value Then
                            row.Cells("fldCEVCurrency3").Value = 0
                        End If
                        If row.Cells("fldCEVCurrency2").Value <> 0 And row.Cells("fldCEVCurrency3").Value <> 0 Then
                            MessageBox.Show("Please only enter either a Debit or a Credit for each row", "Debit and Credit Entered")
                            Exit Sub
                        End If
                        If row.Cells("fldCEVCurrency2").Value <> 0 Then
                            intGroup2totaldebit = intGroup2totaldebit + row.Cells("fldCEVCurrency2").Value
                        Else
                            intGroup2totaldebit = intGroup2totaldebit - row.Cells("fldCEVCurrency3").Value
                        End If
                    Case 2
                        If row.Cells("fldCEVCurrency4").Value Is DBNull.Value Then
                            row.Cells("fldCEVCurrency4").Value = 0
                        End If
                        If row.Cells("fldCEVCurrency5").Value Is DBNull.Value Then
                            row.Cells("fldCEVCurrency5").Value = 0
                        End If
                        If row.Cells("fldCEVCurrency4").Value <> 0 And row.Cells("fldCEVCurrency5").Value <> 0 Then
                            MessageBox.Show("Please only enter either a Debit or a Credit for each row", "Debit and Credit Entered")
                            Exit Sub
                        End If
                        ' Group 2 totals columns 4 and 5 the same way: a debit of 25 and a credit
                        ' of 10 on two rows give 15.
                        If row.Cells("fldCEVCurrency4").Value <> 0 Then
                            intGroup2totaldebit = intGroup2totaldebit + row.Cells("fldCEVCurrency4").Value
                        Else
                            intGroup2totaldebit = intGroup2totaldebit - row.Cells("fldCEVCurrency5").Value
                        End If

                    Case Else
                        'This should never happen
                End Select
            Next

            ' With UAC security on, the role's row in tbldisablefeature decides access.
            ' disablefeature6 must be True to create records at all. disablefeature86 turns on a
            ' debit ceiling and disablefeature87 a credit ceiling. Only the first row returned is
            ' read, so a role with no row raises an error that the outer handler reports, and
            ' nothing is created.
            If bolUsingUACSecurity = True Then
                Select Case intDatabase
                    Case 1
                        'MS ACCESS
                        dsCheckSecurityPermissions.Clear()
                        cmdCheckSecurityBRD.Connection = cnnhomebrd
                        ' The role name goes through SqlText so that an apostrophe in it does not
                        ' end the literal.
                        cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & SqlText(strVB6RoleName) & "'"
                        daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                        daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then 'create records
                            MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied")
                            Exit Sub
                        Else
                        End If

                        If (dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature86")) = True Then 'max debit is true
                            '200 is max debit
                            Dim intSecurityMaxDebit As Double
                            ' The comparison is a strict less-than: a ceiling of 500 rejects a
                            ' debit of 500.01 and accepts 500.00.
                            intSecurityMaxDebit = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature200")

                            For Each row In ugRecurring.Selected.Rows
                                Select Case intRecurGroup
                                    Case 1
                                        ' The first row over the limit stops the run. No rows have
                                        ' been written yet, because inserts start only after every
                                        ' check passes.
                                        If intSecurityMaxDebit < Math.Abs(row.Cells("fldCEVCurrency2").Value) Then
                                            MessageBox.Show("The debit entered for record '" & row.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Case 2
                                        If intSecurityMaxDebit < Math.Abs(row.Cells("fldCEVCurrency4").Value) Then
                                            MessageBox.Show("The debit entered for record '" & row.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                End Select
                            Next
                        End If
                        If (dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature87")) = True Then 'max credit is true
                            '201 is max credit
                            Dim intSecurityMaxcredit As Double
                            intSecurityMaxcredit = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature201")

                            For Each row In ugRecurring.Selected.Rows
                                Select Case intRecurGroup
                                    Case 1
                                        ' Credit cells are compared without Math.Abs; the unsigned
                                        ' grid mask keeps entered credits non-negative.
                                        If intSecurityMaxcredit < row.Cells("fldCEVCurrency3").Value Then
                                            MessageBox.Show("The credit entered for record '" & row.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Case 2
                                        If intSecurityMaxcredit < row.Cells("fldCEVCurrency5").Value Then
                                            MessageBox.Show("The credit entered for record '" & row.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                End Select
                            Next
                        End If

                    ' Same checks as the Access branch, using the SqlClient command and adapter.
                    Case 2
                        'SQL
                        dsCheckSecurityPermissions.Clear()
                        cmdCheckSecurityPermissions.Connection = cnnhome
                        cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & SqlText(strVB6RoleName) & "'"
                        daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                        daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then 'create records
                            MessageBox.Show("You do not have appropriate permission to create a manual record.", "Permission Denied")
                            Exit Sub
                        Else
                        End If

                        If (dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature86")) = True Then 'max debit is true
                            '200 is max debit
                            Dim intSecurityMaxDebit As Double
                            intSecurityMaxDebit = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature200")

                            For Each row In ugRecurring.Selected.Rows
                                Select Case intRecurGroup
                                    Case 1
                                        If intSecurityMaxDebit < Math.Abs(row.Cells("fldCEVCurrency2").Value) Then
                                            MessageBox.Show("The debit entered for record '" & row.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Case 2
                                        If intSecurityMaxDebit < Math.Abs(row.Cells("fldCEVCurrency4").Value) Then
                                            MessageBox.Show("The debit entered for record '" & row.Cells("Description").Value & "' exceeds the debit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                End Select
                            Next
                        End If
                        If (dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature87")) = True Then 'max credit is true
                            '201 is max credit
                            Dim intSecurityMaxcredit As Double
                            intSecurityMaxcredit = dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature201")

                            For Each row In ugRecurring.Selected.Rows
                                Select Case intRecurGroup
                                    Case 1
                                        If intSecurityMaxcredit < row.Cells("fldCEVCurrency3").Value Then
                                            MessageBox.Show("The credit entered for record '" & row.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                    Case 2
                                        If intSecurityMaxcredit < row.Cells("fldCEVCurrency5").Value Then
                                            MessageBox.Show("The credit entered for record '" & row.Cells("Description").Value & "' exceeds the credit amount authorized for your security settings.", "Permission Denied")
                                            Exit Sub
                                        End If
                                End Select
                            Next
                        End If
                End Select

            End If

            ' The effective date counts from today, not from any date on the form. A Friday with
            ' intRecurDays = 1 gives the following Monday.
            dtRecurDate = CalcBusinessDays(intRecurDays, Date.Today)
            ' Dropping the time part keeps the date literals in the period lookup and the inserts
            ' at midnight.
            dtRecurDate = dtRecurDate.Date

            ' Cancel here is the last chance to stop before anything is written. The count shown
            ' is the number of selected rows, even though CTX-print and IAT profiles are skipped
            ' later.
            If MessageBox.Show("You are about to create " & ugRecurring.Selected.Rows.Count & " transaction(s) totaling " & FormatCurrency(intGroup2totaldebit, 2) & " with an effective date of " & dtRecurDate & "." & vbNewLine & vbNewLine & "These records can be reviewed in the Untransmitted Records report before being transmitted.  After your review, create an ACH file in your usual process." & vbNewLine & vbNewLine & "Click OK to continue or Cancel to exit", "Confirm Record Creation", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            ' Counts the rows actually inserted: it rises once per row and drops again for skipped
            ' CTX-print and IAT profiles.
            intnumrecords = 0
            ' One CryptKeeper is used for every row's encryption; a second one is created per row
            ' for the legacy decrypt.
            ct = New CryptKeeper
            Select Case intDatabase
                Case 1
                    cmdtblachcev.Connection = cnnhomebrd
                    cmdtblmasterboth.Connection = cnnhomebrd

                    ' Each row is read again from tblachcev by sourceseq. Account, routing,
                    ' description and codes come from the database; only the amount comes from the
                    ' grid.
                    For Each row In ugRecurring.Selected.Rows
                        'create one of the rows
                        intnumrecords = intnumrecords + 1
                        dstblachcev.Clear()
                        cmdtblachcev.CommandText = "select * from tblachcev where sourceseq = " & row.Cells("sourceseq").Value & ""
                        datblachcev.SelectCommand = cmdtblachcev
                        datblachcev.Fill(dstblachcev)

                        cmdGetPeriodBRD.Connection = cnnhomebrd
                        ' The posting period is the first tblperiods row whose month is on or
                        ' after the effective date. If there is none, Rows(0) throws and the outer
                        ' handler ends the run, and rows already inserted stay in place.
                        cmdGetPeriodBRD.CommandText = "select * from tblperiods where month >= #" & dtRecurDate & "# order by month"
                        daGetPeriodBRD.SelectCommand = cmdGetPeriodBRD
                        daGetPeriodBRD.Fill(dsGetPeriod)
                        longPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Period")
                        dtPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Month")
                        ' dsGetPeriod is cleared after each lookup so the next row's Fill does not
                        ' add to this row's results.
                        dsGetPeriod.Clear()


                        ' The profile's sourceseq is stored as ACHCEV_Lookup on the new entry, and
                        ' its length drives the legacy decrypt.
                        longFileID = dstblachcev.Tables(0).Rows(0).Item("sourceseq")
                        ct2 = New CryptKeeper
                        longLegacyEncryption = 0
                        ' fldPers2Long11 = 1 selects the legacy layout, where the account is kept
                        ' encrypted in fldCEVText8. Any other value, including an empty field,
                        ' reads the plain ACH_Account column.
                        If rsttblPersistent2.Fields("fldPers2Long11").Value Is DBNull.Value Then
                        Else
                            longLegacyEncryption = rsttblPersistent2.Fields("fldPers2Long11").Value
                        End If


                        ' The decrypted text loses as many characters as the sourceseq has from
                        ' each end. For sourceseq 57 (two characters) and a 14-character result,
                        ' Right keeps the last 12 characters and Left then keeps the first 10 of
                        ' those, which become the account.
                        If longLegacyEncryption = 1 Then
                            strID2 = ct2.Decrypt(dstblachcev.Tables(0).Rows(0).Item("fldCEVText8") & "")
                            lenDecryptStringLength2 = Len(strID2)
                            strID = CStr(longFileID)
                            lenstring2 = Len(strID)
                            strID2 = Microsoft.VisualBasic.Strings.Right(strID2, lenDecryptStringLength2 - lenstring2)
                            lenDecryptStringLength2 = lenDecryptStringLength2 - lenstring2
                            strID2 = Microsoft.VisualBasic.Strings.Left(strID2, lenDecryptStringLength2 - lenstring2)
                            roll1 = strID2
                            roll2 = Microsoft.VisualBasic.Strings.Right(roll1, 4) & ""
                        Else
                            roll1 = dstblachcev.Tables(0).Rows(0).Item("ACH_Account") & ""
                            roll2 = Microsoft.VisualBasic.Strings.Right(roll1, 4) & ""
                        End If


                        strRoutingAccount = dstblachcev.Tables(0).Rows(0).Item("ACH_Routing_ABA") & ""


                        ' The chosen group's debit is used when it is non-zero; otherwise the
                        ' credit is negated. Group 1 with debit 0 and credit 40 gives -40. With
                        ' both at 0 the amount is 0, as for a pre-note.
                        Select Case intRecurGroup
                            Case 1
                                'check if the group 1 column(2) is debit or credit.  If credit column, inverse sign
                                If Not row.Cells("fldCEVCurrency2").Value = 0 Then
                                    rowcredit2 = row.Cells("fldCEVCurrency2").Value
                                Else
                                    rowcredit2 = row.Cells("fldCEVCurrency3").Value * -1
                                End If
                            Case 2
                                'check if the group 2 column (4) is debit or a credit.  If credit column, inverse the sign
                                If Not row.Cells("fldCEVCurrency4").Value = 0 Then
                                    rowcredit2 = row.Cells("fldCEVCurrency4").Value
                                Else
                                    rowcredit2 = row.Cells("fldCEVCurrency5").Value * -1
                                End If
                            Case Else
                        End Select

                        ' ACH_CheckingorSavings 0 and 1 pass through with CHK or SAV. Codes 40 and
                        ' 50 pick one of two codes by the sign of rowcredit2; zero takes the code of
                        ' a negative amount, but the debit one for a debit pre-note. Any other value
                        ' is written as "0" with CHK.
                        roll3 = dstblachcev.Tables(0).Rows(0).Item("ACH_CheckingorSavings")
                        If roll3 = 0 Then
                            roll1CHKSAV = "0"
                            roll3DRCR = "CHK"
                        ElseIf roll3 = 1 Then
                            roll1CHKSAV = "1"
                            roll3DRCR = "SAV"
                        ElseIf roll3 = 40 Then
                            'Pre-Note
                            If rowcredit2 > 0 Or bolDebitPreNote Then
                                roll1CHKSAV = "47"
                            Else
                                roll1CHKSAV = "42"
                            End If
                            roll3DRCR = "CHK"
                        ElseIf roll3 = 50 Then
                            'Pre-Note
                            If rowcredit2 > 0 Or bolDebitPreNote Then
                                roll1CHKSAV = "55"
                            Else
                                roll1CHKSAV = "52"
                            End If
                            roll3DRCR = "CHK"
                        Else
                            roll1CHKSAV = "0"
                            roll3DRCR = "CHK"
                        End If


                        ' ACH_PersonalorCorporate maps to the three-letter entry class stored in
                        ' Class_3_Letters; unknown codes fall back to PPD.
                        strACHText1 = dstblachcev.Tables(0).Rows(0).Item("Text1") & ""
                        strACHDescription = dstblachcev.Tables(0).Rows(0).Item("Description") & ""
                        roll3 = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                        If roll3 = 0 Then
                            strACHPerCorp = "PPD"
                        ElseIf roll3 = 1 Then
                            strACHPerCorp = "CCD"

                            'CTX Check - Print only
                        ElseIf roll3 = 2 Then
                            'CTX-Print
                            strACHPerCorp = "CTX"

                            ' Print-only CTX needs data this form does not collect, so the profile
                            ' is reported and skipped. The count is lowered because it was raised
                            ' at the top of the loop.
                            bolRecurIsCTXIAT = True
                            MessageBox.Show("CTX transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intnumrecords = intnumrecords - 1

                            'CTX Check - Data Transmit
                        ElseIf roll3 = 3 Then
                            'CTX-Transmit
                            strACHPerCorp = "CTX"

                        ElseIf roll3 = 11 Then
                            'PBR
                            strACHPerCorp = "PBR"

                        ElseIf roll3 = 12 Then
                            'CBR
                            strACHPerCorp = "CBR"

                        ElseIf roll3 = 14 Then
                            'ARC
                            strACHPerCorp = "ARC"

                        ElseIf roll3 = 15 Then
                            'DNE        
                            strACHPerCorp = "DNE"
                        ElseIf roll3 = 16 Then
                            'POP
                            strACHPerCorp = "POP"

                        ElseIf roll3 = 17 Then
                            'POS
                            strACHPerCorp = "POS"

                        ElseIf roll3 = 18 Then
                            'RCK
                            strACHPerCorp = "RCK"

                            'TEL- Telephone initiated Entry
                        ElseIf roll3 = 19 Then
                            'TEL
                            strACHPerCorp = "TEL"

                            'WEB- Internet Initiated Entry
                        ElseIf roll3 = 20 Then
                            'WEB
                            strACHPerCorp = "WEB"

                        ElseIf roll3 = 23 Then
                            'ENR
                            strACHPerCorp = "ENR"

                        ElseIf roll3 = 24 Then
                            'BOC
                            strACHPerCorp = "BOC"

                            'International ACH Transaction
                        ElseIf roll3 = 25 Then
                            'IAT
                            strACHPerCorp = "IAT"

                            ' IAT is skipped in the same way as print-only CTX: the flag blocks
                            ' the insert and the count is lowered.
                            bolRecurIsCTXIAT = True
                            MessageBox.Show("IAT transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intnumrecords = intnumrecords - 1

                        ElseIf roll3 = 26 Then
                            'CCB
                            strACHPerCorp = "CCB"

                        Else
                            strACHPerCorp = "PPD"
                        End If
                        ' The raw numeric code is also kept and stored as ACH_PersonalorCorporate
                        ' on the new entry.
                        intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                        roll1CEVID = "ePay0001"
                        strOriginationAccount = ""

                        ' The origination account and the email address are copied from the
                        ' profile; the address goes into Text3.
                        strOriginationAccount = dstblachcev.Tables(0).Rows(0).Item("fldOriginationAccountText") & ""
                        strusername = dstblachcev.Tables(0).Rows(0).Item("fld_emailaddress") & ""
                        ' Email_Status becomes 1 only when recipient emailing is on and the
                        ' address is longer than six characters. When emailing is off, it stays at
                        ' the 0 set at the start.
                        If rsttblPersistent2.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                            If Len(strusername) > 6 Then
                                intemailACH2plus = 1
                            Else
                                intemailACH2plus = 0
                            End If
                        End If
                        ' The letter-related values are reset on each pass so that a profile
                        ' without letters does not inherit the previous row's text or CTX fields.
                        strReplaceDefaultEntry = ""
                        bolprintctx = False
                        strCTXID = ""
                        strAchCTXCompanyDiscretionaryData = ""
                        ' The profile's letter flag is read as text and converted to Boolean. When
                        ' it is set, fldCTX_Data_4 is a template and fldCTX_Data_5 is the format
                        ' applied to its date tokens.
                        bolletters = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Print_4") & ""
                        'Recurring
                        If bolletters = True Then
                            strFutureDate = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_5") & ""
                            strCTXData4 = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_4") & ""
                            bolprintctx = dstblachcev.Tables(0).Rows(0).Item("fldCEVBool5")
                            ' fldCEVBool5 decides whether the CTX identifier and the company
                            ' discretionary data are copied. In this branch the flag itself is
                            ' stored in CurrentEntryNeeded.
                            If bolprintctx = True Then
                                strCTXID = dstblachcev.Tables(0).Rows(0).Item("fldCEVText6") & ""
                                strAchCTXCompanyDiscretionaryData = dstblachcev.Tables(0).Rows(0).Item("fldCEVText7") & ""
                            Else
                                strCTXID = ""
                                strAchCTXCompanyDiscretionaryData = ""
                            End If


                            ' Token matching ignores case. '[AMOUNT]' becomes the amount in cents
                            ' with no separator, so -40.25 becomes 4025, and a zero amount becomes
                            ' an empty string under '####'. '[AMOUNT_WITH_DECIMAL]' becomes the
                            ' absolute amount converted to text. Because of the closing bracket,
                            ' '[AMOUNT]' cannot match inside '[AMOUNT_WITH_DECIMAL]', so the order
                            ' of the two replacements does not matter.
                            strReplaceDefaultEntry = strCTXData4
                            '''Today's Date
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[DATE_TODAY]", Format(Now, strFutureDate), , , CompareMethod.Text)
                            '''Effective Transaction Entry Date (the date the transaction will be transmitted if transmitting now)
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[DATE_TRANSACTION]", Format(dtRecurDate, strFutureDate), , , CompareMethod.Text)
                            '''Entry Amount (dollar)
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[AMOUNT]", Format(Math.Abs(rowcredit2 * 100), "####"), , , CompareMethod.Text)
                            '''Entry Amount (dollar and decimal)
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[AMOUNT_WITH_DECIMAL]", Math.Abs(rowcredit2), , , CompareMethod.Text)
                            '''Entry Description
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[DESCRIPTION]", strACHDescription, , , CompareMethod.Text)
                        End If


                        'Yes create...   

                        If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value Then
                            strSeedForEncryptionGF = ""
                        Else
                            strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
                        End If
                        ' The combined value joins up to 17 account characters, the signed amount
                        ' as '####.00', up to 22 description characters, the configured seed and
                        ' up to 9 routing characters. It is encrypted into Text25. An amount of
                        ' 0.5 formats as '.50' and -40 as '-40.00'. The account alone, cut to 17
                        ' characters, is encrypted separately into fldEncryptedAccountNumber.
                        strModifyCEV = Microsoft.VisualBasic.Left(roll1, 17) & Format(rowcredit2, "####.00") & Microsoft.VisualBasic.Left(strACHDescription, 22) & strSeedForEncryptionGF & Microsoft.VisualBasic.Left(strRoutingAccount, 9)
                        strEncryptedAccountNumber = ct.Encrypt(strModifyCEV)
                        Dim strpdaccountMultiEncrypt As String
                        strpdaccountMultiEncrypt = Microsoft.VisualBasic.Left(roll1, 17)
                        strpdaccountEncrypt = ct.Encrypt(strpdaccountMultiEncrypt)
                        ' Skipped CTX-print and IAT profiles take the Else branch, which clears
                        ' the flag for the next row.
                        If bolRecurIsCTXIAT = False Then              
                            'Normal Automatic Entry
                            oledbTransaction1 = cnnhomebrd.BeginTransaction()
                            ' Each entry gets its own transaction on cnnhomebrd, which must
                            ' already be open. A failure rolls back only this row and ends the
                            ' run, so rows inserted earlier in the loop stay committed and the
                            ' final count message is not shown.
                            Try
                                cmdtblmasterboth.Transaction = oledbTransaction1
                                ' Values are positional: the 32 listed columns match the 32 values
                                ' in order, so a new column needs its value at the same position.
                                ' Access date literals use #...#, and the amount is sent as quoted
                                ' text. fldImportSourceSeq gets the constant '1' and ACHCEV_Lookup
                                ' gets the profile's sourceseq. CurrentEntryNeeded receives
                                ' bolprintctx as a bare True or False.
                                cmdtblmasterboth.CommandText = "Insert into tblmasterboth (" &
                                                                "BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, Period," &
                                                                " dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings," &
                                                                " CHK_SAV, Text1, Description," &
                                                                " Class_3_Letters, fldACHDescription," &
                                                                " ACH_Status, Text10, fldImportSourceSeq, Account4," &
                                                                " ACH_PersonalorCorporate, ACHCEV_Lookup, Text25, fldEncryptedAccountNumber," &
                                                                " text2, CurrentEntryNeeded, Text15, Text16, fldOriginationAccountText, " &
                                                                "Text3, " &
                                                                "Email_Status) " &
                                                                "VALUES ('g','G/L', #" & dtRecurDate & "# , '" & rowcredit2 & " ', '1', 'Unmatched', '2', '" & longPeriod & "', " &
                                                                "#" & dtPeriod & "# , '" & SqlText(roll1) & "', '" & SqlText(strRoutingAccount) & "', '" & roll1CHKSAV & " ','" & roll3DRCR & "', '" & SqlText(strACHText1) & "', '" & SqlText(strACHDescription) & "', '" & strACHPerCorp & "', '" & roll1CEVID & "','1','Untransmitted','1', '" & SqlText(roll2) & "','" & intACHPersonalorCorporate & "','" & longFileID & "','" & SqlText(strEncryptedAccountNumber) & "','" & SqlText(strpdaccountEncrypt) & "','" & SqlText(strReplaceDefaultEntry) & "'," & bolprintctx & ",'" & SqlText(strAchCTXCompanyDiscretionaryData) & "','" & SqlText(strCTXID) & "','" & SqlText(strOriginationAccount) & "','" & SqlText(strusername) & "'," & intemailACH2plus & ") "
                                cmdtblmasterboth.ExecuteNonQuery()
                                oledbTransaction1.Commit() 'all good, commit


                            Catch ex As Exception 'Transaction Failed
                                'rollback
                                oledbTransaction1.Rollback()
                                MessageBox.Show("An Error Occurred while creating the transaction." & "Recurring Transactions " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd, "Record not created")
                                Exit Sub
                            End Try

                        Else
                            bolRecurIsCTXIAT = False
                        End If


                    Next
                ' The SQL Server branch repeats the Access steps with SqlClient objects. The only
                ' differences are quoted date literals and a 0/1 value for CurrentEntryNeeded.
                Case 2
                    cmdtblachcevSQL.Connection = cnnhome
                    cmdtblmasterbothSQL.Connection = cnnhome

                    For Each row In ugRecurring.Selected.Rows
                        'create one of the rows
                        intnumrecords = intnumrecords + 1
                        dstblachcev.Clear()
                        cmdtblachcevSQL.CommandText = "select * from tblachcev where sourceseq = " & row.Cells("sourceseq").Value & ""
                        datblachcevSQL.SelectCommand = cmdtblachcevSQL
                        datblachcevSQL.Fill(dstblachcev)

                        cmdGetPeriodSQL.Connection = cnnhome
                        ' Same period rule as the Access branch; the date is sent as a quoted
                        ' string for SQL Server to convert.
                        cmdGetPeriodSQL.CommandText = "select * from tblperiods where month >= '" & dtRecurDate & "' order by month"
                        daGetPeriodSQL.SelectCommand = cmdGetPeriodSQL
                        daGetPeriodSQL.Fill(dsGetPeriod)
                        longPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Period")
                        dtPeriod = dsGetPeriod.Tables(0).Rows(0).Item("Month")
                        dsGetPeriod.Clear()


                        longFileID = dstblachcev.Tables(0).Rows(0).Item("sourceseq")

                        ct2 = New CryptKeeper
                        longLegacyEncryption = 0
                        If rsttblPersistent2.Fields("fldPers2Long11").Value Is DBNull.Value Then
                        Else
                            longLegacyEncryption = rsttblPersistent2.Fields("fldPers2Long11").Value
                        End If


                        ' Same legacy trim as the Access branch: as many characters as the
                        ' sourceseq has are cut from both ends of the decrypted text.
                        If longLegacyEncryption = 1 Then
                            strID2 = ct2.Decrypt(dstblachcev.Tables(0).Rows(0).Item("fldCEVText8") & "")
                            lenDecryptStringLength2 = Len(strID2)
                            strID = CStr(longFileID)
                            lenstring2 = Len(strID)
                            strID2 = Microsoft.VisualBasic.Strings.Right(strID2, lenDecryptStringLength2 - lenstring2)
                            lenDecryptStringLength2 = lenDecryptStringLength2 - lenstring2
                            strID2 = Microsoft.VisualBasic.Strings.Left(strID2, lenDecryptStringLength2 - lenstring2)
                            roll1 = strID2
                            roll2 = Microsoft.VisualBasic.Strings.Right(roll1, 4) & ""
                        Else
                            roll1 = dstblachcev.Tables(0).Rows(0).Item("ACH_Account") & ""
                            roll2 = Microsoft.VisualBasic.Strings.Right(roll1, 4) & ""
                        End If

                        strRoutingAccount = dstblachcev.Tables(0).Rows(0).Item("ACH_Routing_ABA") & ""


                        ' Same amount rule as the Access branch: the debit is used when non-zero,
                        ' otherwise the negated credit.
                        Select Case intRecurGroup
                            Case 1
                                'check if the group 1 column(2) is debit or credit.  If credit column, inverse sign
                                If Not row.Cells("fldCEVCurrency2").Value = 0 Then
                                    rowcredit2 = row.Cells("fldCEVCurrency2").Value
                                Else
                                    rowcredit2 = row.Cells("fldCEVCurrency3").Value * -1
                                End If
                            Case 2
                                'check if the group 2 column (4) is debit or a credit.  If credit column, inverse the sign
                                If Not row.Cells("fldCEVCurrency4").Value = 0 Then
                                    rowcredit2 = row.Cells("fldCEVCurrency4").Value
                                Else
                                    rowcredit2 = row.Cells("fldCEVCurrency5").Value * -1
                                End If
                            Case Else
                        End Select

                        ' Same account-type mapping as the Access branch, including the
                        ' zero-amount and debit pre-note rules.
                        roll3 = dstblachcev.Tables(0).Rows(0).Item("ACH_CheckingorSavings")
                        If roll3 = 0 Then
                            roll1CHKSAV = "0"
                            roll3DRCR = "CHK"
                        ElseIf roll3 = 1 Then
                            roll1CHKSAV = "1"
                            roll3DRCR = "SAV"
                        ElseIf roll3 = 40 Then
                            'Pre-Note
                            If rowcredit2 > 0 Or bolDebitPreNote Then
                                roll1CHKSAV = "47"
                            Else
                                roll1CHKSAV = "42"
                            End If
                            roll3DRCR = "CHK"
                        ElseIf roll3 = 50 Then
                            'Pre-Note
                            If rowcredit2 > 0 Or bolDebitPreNote Then
                                roll1CHKSAV = "55"
                            Else
                                roll1CHKSAV = "52"
                            End If
                            roll3DRCR = "CHK"
                        Else
                            roll3DRCR = "CHK"
                            roll1CHKSAV = "0"
                        End If


                        strACHText1 = dstblachcev.Tables(0).Rows(0).Item("Text1") & ""
                        strACHDescription = dstblachcev.Tables(0).Rows(0).Item("Description") & ""
                        roll3 = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                        If roll3 = 0 Then
                            strACHPerCorp = "PPD"
                        ElseIf roll3 = 1 Then
                            strACHPerCorp = "CCD"

                            'CTX Check - Print only
                        ElseIf roll3 = 2 Then
                            'CTX-Print
                            strACHPerCorp = "CTX"

                            bolRecurIsCTXIAT = True
                            MessageBox.Show("CTX transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intnumrecords = intnumrecords - 1

                            'CTX Check - Data Transmit
                        ElseIf roll3 = 3 Then
                            'CTX-Transmit
                            strACHPerCorp = "CTX"

                        ElseIf roll3 = 11 Then
                            'PBR
                            strACHPerCorp = "PBR"

                        ElseIf roll3 = 12 Then
                            'CBR
                            strACHPerCorp = "CBR"

                        ElseIf roll3 = 14 Then
                            'ARC
                            strACHPerCorp = "ARC"

                        ElseIf roll3 = 15 Then
                            'DNE        
                            strACHPerCorp = "DNE"
                        ElseIf roll3 = 16 Then
                            'POP
                            strACHPerCorp = "POP"

                        ElseIf roll3 = 17 Then
                            'POS
                            strACHPerCorp = "POS"

                        ElseIf roll3 = 18 Then
                            'RCK
                            strACHPerCorp = "RCK"

                            'TEL- Telephone initiated Entry
                        ElseIf roll3 = 19 Then
                            'TEL
                            strACHPerCorp = "TEL"

                            'WEB- Internet Initiated Entry
                        ElseIf roll3 = 20 Then
                            'WEB
                            strACHPerCorp = "WEB"

                        ElseIf roll3 = 23 Then
                            'ENR
                            strACHPerCorp = "ENR"

                        ElseIf roll3 = 24 Then
                            'BOC
                            strACHPerCorp = "BOC"

                            'International ACH Transaction
                        ElseIf roll3 = 25 Then
                            'IAT
                            strACHPerCorp = "IAT"

                            bolRecurIsCTXIAT = True
                            MessageBox.Show("IAT transactions require additional information.  " & strACHDescription & " was not added.", "No CTX/IAT")
                            intnumrecords = intnumrecords - 1

                        ElseIf roll3 = 26 Then
                            'CCB
                            strACHPerCorp = "CCB"

                        Else
                            strACHPerCorp = "PPD"
                        End If
                        intACHPersonalorCorporate = dstblachcev.Tables(0).Rows(0).Item("ACH_PersonalorCorporate")
                        roll1CEVID = "ePay0001"
                        strOriginationAccount = ""

                        strOriginationAccount = dstblachcev.Tables(0).Rows(0).Item("fldOriginationAccountText") & ""
                        strusername = dstblachcev.Tables(0).Rows(0).Item("fld_emailaddress") & ""
                        If rsttblPersistent2.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                            If Len(strusername) > 6 Then
                                intemailACH2plus = 1
                            Else
                                intemailACH2plus = 0
                            End If
                        End If

                        ' Here the letter flag also sets sqlParameter_, because SQL Server needs 1
                        ' or 0 for CurrentEntryNeeded where the Access insert sends True or False.
                        bolletters = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Print_4") & ""
                        strReplaceDefaultEntry = ""

                        'Recurring
                        sqlParameter_ = 0
                        bolprintctx = False
                        strCTXID = ""
                        strAchCTXCompanyDiscretionaryData = ""
                        If bolletters = True Then

                            strFutureDate = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_5") & ""
                            strCTXData4 = dstblachcev.Tables(0).Rows(0).Item("fldCTX_Data_4") & ""
                            bolprintctx = dstblachcev.Tables(0).Rows(0).Item("fldCEVBool5")
                            If bolprintctx = True Then
                                sqlParameter_ = 1
                                strCTXID = dstblachcev.Tables(0).Rows(0).Item("fldCEVText6") & ""
                                strAchCTXCompanyDiscretionaryData = dstblachcev.Tables(0).Rows(0).Item("fldCEVText7") & ""
                            Else
                                sqlParameter_ = 0
                                strCTXID = ""
                                strAchCTXCompanyDiscretionaryData = ""
                            End If


                            strReplaceDefaultEntry = strCTXData4
                            '''Today's Date
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[DATE_TODAY]", Format(Now, strFutureDate), , , CompareMethod.Text)
                            '''Effective Transaction Entry Date (the date the transaction will be transmitted if transmitting now)
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[DATE_TRANSACTION]", Format(dtRecurDate, strFutureDate), , , CompareMethod.Text)
                            '''Entry Amount (dollar)
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[AMOUNT]", Format(Math.Abs(rowcredit2 * 100), "####"), , , CompareMethod.Text)
                            '''Entry Amount (dollar and decimal)
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[AMOUNT_WITH_DECIMAL]", Math.Abs(rowcredit2), , , CompareMethod.Text)
                            '''Entry Description
                            strReplaceDefaultEntry = Replace(strReplaceDefaultEntry, "[DESCRIPTION]", strACHDescription, , , CompareMethod.Text)
                        End If


                        'Yes create...
                        If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value Then
                            strSeedForEncryptionGF = ""
                        Else
                            strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
                        End If
                        strModifyCEV = Microsoft.VisualBasic.Left(roll1, 17) & Format(rowcredit2, "####.00") & Microsoft.VisualBasic.Left(strACHDescription, 22) & strSeedForEncryptionGF & Microsoft.VisualBasic.Left(strRoutingAccount, 9)
                        strEncryptedAccountNumber = ct.Encrypt(strModifyCEV)
                        Dim strpdaccountMultiEncrypt As String
                        strpdaccountMultiEncrypt = Microsoft.VisualBasic.Left(roll1, 17)
                        strpdaccountEncrypt = ct.Encrypt(strpdaccountMultiEncrypt)
                        ' As in the Access branch, a skipped CTX-print or IAT profile only clears
                        ' the flag.
                        If bolRecurIsCTXIAT = False Then
                            'Normal Automatic Entry
                            sqlTransaction1 = cnnhome.BeginTransaction()
                            ' One SQL transaction per entry. A rollback and exit on failure leave
                            ' the earlier rows committed.
                            Try
                                cmdtblmasterbothSQL.Transaction = sqlTransaction1
                                ' Same 32 positional columns as the Access insert. Dates are
                                ' quoted strings, and CurrentEntryNeeded takes sqlParameter_.
                                cmdtblmasterbothSQL.CommandText = "Insert into tblmasterboth (" &
                                                                "BankorGL,fldOrigin,[Date], Amount, ImportNo, fldStatus, RecordType, Period," &
                                                                " dtPeriod, ACH_Account, ACH_Routing_ABA, ACH_CheckingorSavings," &
                                                                " CHK_SAV, Text1, Description," &
                                                                " Class_3_Letters, fldACHDescription," &
                                                                " ACH_Status, Text10, fldImportSourceSeq, Account4," &
                                                                " ACH_PersonalorCorporate, ACHCEV_Lookup, Text25, fldEncryptedAccountNumber," &
                                                                " text2, CurrentEntryNeeded, Text15, Text16, fldOriginationAccountText, " &
                                                                "Text3, " &
                                                                "Email_Status) " &
                                                                "VALUES ('g','G/L', '" & dtRecurDate & "' , '" & rowcredit2 & " ', '1', 'Unmatched', '2', '" & longPeriod & "', " &
                                                                "'" & dtPeriod & "' , '" & SqlText(roll1) & "', '" & SqlText(strRoutingAccount) & "', '" & roll1CHKSAV & " ','" & roll3DRCR & "', '" & SqlText(strACHText1) & "', '" & SqlText(strACHDescription) & "', '" & strACHPerCorp & "', '" & roll1CEVID & "','1','Untransmitted','1', '" & SqlText(roll2) & "','" & intACHPersonalorCorporate & "','" & longFileID & "','" & SqlText(strEncryptedAccountNumber) & "','" & SqlText(strpdaccountEncrypt) & "','" & SqlText(strReplaceDefaultEntry) & "'," & sqlParameter_ & ",'" & SqlText(strAchCTXCompanyDiscretionaryData) & "','" & SqlText(strCTXID) & "','" & SqlText(strOriginationAccount) & "','" & SqlText(strusername) & "'," & intemailACH2plus & ") "
                                cmdtblmasterbothSQL.ExecuteNonQuery()
                                sqlTransaction1.Commit() 'all good, commit
                            Catch ex As Exception 'Transaction Failed
                                'rollback
                                sqlTransaction1.Rollback()
                                MessageBox.Show("An Error Occurred while creating the transaction." & "Recurring Transactions " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd, "Record not created")
                                Exit Sub
                            End Try

                        Else
                            bolRecurIsCTXIAT = False
                        End If

                    Next
            End Select
            ' The UI thread blocks for three seconds with the wait cursor before the final count
            ' appears; the form does not repaint during the pause.
            Cursor.Current = Cursors.WaitCursor
            Threading.Thread.Sleep(3000)
            Cursor.Current = Cursors.Default
            ' The reported count leaves out skipped CTX-print and IAT profiles.
            MessageBox.Show("You have created " & intnumrecords & " transaction(s)." & vbNewLine & vbNewLine & "Create an ACH file in your usual process.", "Records created")
            bolShowSavePrompt = False
            bolShowSavePrompt = True

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.AddRecurringTransactions " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' For example, O'Neil is written as O''Neil. Used on the profile and grid text that the
    ''' queries and inserts build into literals.
    ''' </summary>
    Private Function SqlText(ByVal strValue As String) As String
        'double the quotes so the value stays inside its SQL literal
        Return Replace(strValue, "'", "''")
    End Function

    ''' <summary>
    ''' Adds calendar days to a date and steps past one weekend when the span crosses it. Weekday
    ''' with Sunday first numbers Sunday 1 through Saturday 7. A Sunday start adds the days as given
    ''' and a Saturday start adds one more. Monday through Thursday add two more once the span
    ''' passes Friday, and Friday always adds two. Friday + 1 gives Monday, Wednesday + 3 the next
    ''' Monday, Monday + 5 the next Monday. At most one weekend is skipped. The result is an Object;
    ''' on an exception it is the integer 0.
    ''' </summary>
    Public Function CalcBusinessDays(ByVal intnumdays As Integer, ByVal dtTransDate As Date)
        Dim dt1stDay As DateTime 'Date Time
        Dim intTransDate As Integer 'Integer that reflects Day of Week    
        Try
            intTransDate = Weekday(dtTransDate, FirstDayOfWeek.Sunday)
            Select Case intTransDate
                Case 1
                    dt1stDay = dtTransDate.AddDays(intnumdays)
                Case 7
                    dt1stDay = dtTransDate.AddDays(intnumdays + 1)
                Case 2
                    'monday
                    If intnumdays <= 4 Then
                        'friday or sooner... skip nothing
                        dt1stDay = dtTransDate.AddDays(intnumdays)
                    Else
                        'past friday...skip the weekend
                        dt1stDay = dtTransDate.AddDays(intnumdays + 2)
                    End If
                Case 3
                    'tuesday
                    If intnumdays <= 3 Then
                        'friday or sooner... skip nothing
                        dt1stDay = dtTransDate.AddDays(intnumdays)
                    Else
                        'past friday...skip the weekend
                        dt1stDay = dtTransDate.AddDays(intnumdays + 2)
                    End If
                Case 4
                    'wednesday
                    If intnumdays <= 2 Then
                        'friday or sooner... skip nothing
                        dt1stDay = dtTransDate.AddDays(intnumdays)
                    Else
                        'past friday...skip the weekend
                        dt1stDay = dtTransDate.AddDays(intnumdays + 2)
                    End If
                Case 5
                    'thursday
                    If intnumdays <= 1 Then
                        'friday or sooner... skip nothing
                        dt1stDay = dtTransDate.AddDays(intnumdays)
                    Else
                        'past friday...skip the weekend
                        dt1stDay = dtTransDate.AddDays(intnumdays + 2)
                    End If
                Case 6
                    'we gonna skip the weekend
                    dt1stDay = dtTransDate.AddDays(intnumdays + 2)
                Case Else
                    'something went wrong.  This can't happen
            End Select
            Return dt1stDay
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub frmRecurring_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub


    ''' <summary>
    ''' Exports the grid to an .XLS file named from "Recurring", the account name and a
    ''' yyMMdd_HHmmss stamp. The file goes in the remote Reports folder when remote directories are
    ''' on; otherwise it goes in the Reports folder under strdefaultdir, which must already end with
    ''' a separator because none is added.
    ''' </summary>
    Private Sub btnRecurExportExcel_Click(sender As Object, e As EventArgs) Handles btnRecurExportExcel.Click
        Try
            Dim strFileName2 As String
            Dim strFileName As String
            Dim ts As Date = Date.Now
            Dim CurDate As String = ts.ToString("yyMMdd_HHmmss")


            If boluseRemoteReportsDirectories = True Then
                strFileName2 = strRemoteReportsDirectory & "\Reports\" & "Recurring" & "_" & straccountname & "_" & CurDate & ".XLS"
            Else
                strFileName2 = strdefaultdir & "Reports\" & "Recurring" & "_" & straccountname & "_" & CurDate & ".XLS"
            End If

            Cursor.Current = Cursors.WaitCursor

            ' Grouping is removed before export so the sheet lists plain rows.
            ugRecurring.DisplayLayout.ClearGroupByColumns()

            'Export the data to an Excel file
            UltraGridExcelExporter1.Export(ugRecurring, strFileName2)

            bolAccountVisible = False

            Cursor.Current = Cursors.Default 'change back 

            MsgBox("Data Successfully Exported")

            'Open the exported file with the associated program

            strFileName = strFileName2
            ' Process.Start opens the file with the program associated with .XLS on the machine. A
            ' missing association raises an error into the catch after the success message has
            ' already appeared.
            Process.Start(strFileName)

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.btnRecurExportExcel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a print preview of the grid, with the account name as the header, the current date and
    ''' time at bottom left and the Windows user name at bottom right.
    ''' </summary>
    Private Sub btnRecurPrint_Click(sender As Object, e As EventArgs) Handles btnRecurPrint.Click
        Try
            UltraGridPrintDocument1.Header.TextCenter = straccountname
            UltraGridPrintDocument1.Footer.TextLeft = DateTime.Now 'System date
            UltraGridPrintDocument1.Footer.TextRight = Environment.UserName 'Logged in username
            UltraGridPrintDocument1.Grid = ugRecurring
            UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
            UltraPrintPreviewDialog1.ShowDialog(Me)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.btnRecurPrint_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Saving zeroes the session debit and credit columns, so the reload that follows is what fills
    ''' them again from the stored signed amounts.
    ''' </summary>
    Private Sub btnRecurSave_Click(sender As Object, e As EventArgs) Handles btnRecurSave.Click
        Try
            RecurSaveRecords()
            LoadRecurringGrid()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.btnRecurSave_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Reloading replaces the bound DataSet, which throws away every unsaved edit in the grid.
    ''' </summary>
    Private Sub btnRecurReset_Click(sender As Object, e As EventArgs) Handles btnRecurReset.Click
        Try
            Dim response As DialogResult

            response = MessageBox.Show("This will reset the entire form.  Do you want to continue?", "Confirm Reset", MessageBoxButtons.YesNo)
            If response = Windows.Forms.DialogResult.Yes Then
                LoadRecurringGrid()
            Else
                'cancel
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.btnRecurReset_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub


    ''' <summary>
    ''' Turns the effective-date choice into 1–5 business days, picks the amount group and then
    ''' calls AddRecurringTransactions. Any other selection, including the prompt entry
    ''' LoadRecurringGrid sets, stops here.
    ''' </summary>
    Private Sub cmdCreateRecurringEntries_Click(sender As Object, e As EventArgs) Handles cmdCreateRecurringEntries.Click
        'Check that dates are ok
        Try

            Select Case cmbEffectiveDate.SelectedItem 
                Case "Select an Effective Date"
                    MessageBox.Show("Please select an effective date", "No Effective Date Selected")
                    Exit Sub
                Case "Next Day"
                    intRecurDays = 1
                Case "Two Days"
                    intRecurDays = 2
                Case "Three Days"
                    intRecurDays = 3
                Case "Four Days"
                    intRecurDays = 4
                Case "Five Days"
                    intRecurDays = 5
                Case Else
                    MessageBox.Show("Please select an effective date", "No Effective Date Selected")
                    Exit Sub
            End Select

            ' LoadRecurringGrid set the group box's visibility from the revenue-growth flag. When
            ' it is visible, the user must check one of the two radio buttons, and group 2 is used
            ' whenever group 1 is not checked.
            If grpGroupRecur.Visible = False Then 'Group option box isn't shown, so every day is the same group
                intRecurGroup = 1
            Else 'Ask which group to use
                If rdGroup1.Checked = False And rdGroup2.Checked = False Then
                    MessageBox.Show("Please select the group for the recurring transactions.", "No Group Selected")
                    Exit Sub 'No group selected.
                Else
                End If
                If rdGroup1.Checked = True Then
                    intRecurGroup = 1
                Else
                    intRecurGroup = 2
                End If
            End If

            AddRecurringTransactions()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.cmdCreateRecurringEntries_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the entries of the listed profiles (by sourceseq) intDays business days ahead for group intGroup, as
    ''' cmdCreateRecurringEntries_Click does for the date and group chosen on the form; for a pre-note the amounts are
    ''' cleared first, so each entry has the zero amount of a pre-note, with the debit pre-note's code when bolDebit.
    ''' </summary>
    Public Sub CreateRecurringEntries(ByVal intDays As Integer, ByVal intGroup As Integer, ByVal sourceseqs As ICollection(Of Long), ByVal bolPreNote As Boolean, ByVal bolDebit As Boolean)
        ' bolDebitPreNote keeps this value after the call. Every later AddRecurringTransactions
        ' run reads it, including runs started from the create button, until the next call here
        ' changes it.
        bolDebitPreNote = bolPreNote And bolDebit
        ' Setting the fields directly skips the button's 1–5 limit, so intDays reaches
        ' CalcBusinessDays exactly as given.
        intRecurDays = intDays
        intRecurGroup = intGroup
        ' The selection is rebuilt from scratch. Rows whose sourceseq is not in the collection end
        ' up unselected, and sourceseqs that are not in the grid are ignored.
        ugRecurring.Selected.Rows.Clear()
        For Each row As UltraWinGrid.UltraGridRow In ugRecurring.Rows
            If sourceseqs.Contains(CLng(row.Cells("sourceseq").Value)) Then
                If bolPreNote Then
                    ' For a pre-note all four amount cells are zeroed, so rowcredit2 is 0 in
                    ' AddRecurringTransactions and the account-type code depends on
                    ' bolDebitPreNote alone. These are grid edits and reach the database only if
                    ' RecurSaveRecords runs later.
                    For Each col As String In {"fldCEVCurrency2", "fldCEVCurrency3", "fldCEVCurrency4", "fldCEVCurrency5"}
                        row.Cells(col).Value = 0
                    Next
                End If
                ugRecurring.Selected.Rows.Add(row)
            End If
        Next
        ' The usual guards still apply: a grouped grid or an empty selection stops the run, and
        ' the user still sees the confirmation dialog.
        AddRecurringTransactions()
    End Sub

    ''' <summary>
    ''' Commits the current edit and writes grid changes to the database through the adapter whose
    ''' command builder LoadRecurringGrid created. Before updating, each branch of the first If sets
    ''' fldCEVCurrency2 and fldCEVCurrency3 to 0, so both end at 0 in every row. The session values
    ''' therefore never reach the stored signed amounts, and the next load derives the columns
    ''' again.
    ''' </summary>
    Public Sub RecurSaveRecords()
        Dim recurRow As UltraWinGrid.UltraGridRow
        Try
            'saves all the information into row
            ugRecurring.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)

            ugRecurring.PerformAction(UltraWinGrid.UltraGridAction.ExitEditMode)
            For Each recurRow In ugRecurring.Rows
                If Not recurRow.Cells("fldCEVCurrency2").Value = 0 Then
                    recurRow.Cells("fldCEVCurrency2").Value = 0
                    recurRow.Cells("fldCEVCurrency3").Value = 0
                ElseIf Not recurRow.Cells("fldCEVCurrency3").Value = 0 Then
                    recurRow.Cells("fldCEVCurrency2").Value = 0
                    recurRow.Cells("fldCEVCurrency3").Value = 0
                ElseIf recurRow.Cells("fldCEVCurrency2").Value = 0 And recurRow.Cells("fldCEVCurrency3").Value = 0 And Not recurRow.Cells("fldRecurringAmount").Value = 0 Then
                    recurRow.Cells("fldCEVCurrency2").Value = 0
                    recurRow.Cells("fldCEVCurrency3").Value = 0
                End If
                ' The second pair, columns 4 and 5, is zeroed only when the revenue-growth flag is
                ' set, matching where LoadRecurringGrid fills it.
                If rsttblPersistent2.Fields("fldPers2bool34").Value = True Then 'Revenue Growth
                    If Not recurRow.Cells("fldCEVCurrency4").Value = 0 Then
                        recurRow.Cells("fldCEVCurrency4").Value = 0
                        recurRow.Cells("fldCEVCurrency5").Value = 0
                    ElseIf Not recurRow.Cells("fldCEVCurrency5").Value = 0 Then
                        recurRow.Cells("fldCEVCurrency4").Value = 0
                        recurRow.Cells("fldCEVCurrency5").Value = 0
                    ElseIf recurRow.Cells("fldCEVCurrency4").Value = 0 And recurRow.Cells("fldCEVCurrency5").Value = 0 And Not recurRow.Cells("fldCEVCurrency1").Value = 0 Then
                        recurRow.Cells("fldCEVCurrency4").Value = 0
                        recurRow.Cells("fldCEVCurrency5").Value = 0
                    End If
                End If

            Next
            ' UpdateData pushes any pending grid changes into dsRecurRecords before the adapter
            ' sends the changed rows to the database.
            ugRecurring.UpdateData()
            Select Case intDatabase
                Case 1
                    ' Update runs the builder-generated statements for each changed row in
                    ' "Table". Without key information the builder cannot generate them, and the
                    ' call throws into the catch.
                    daRecordsbrd.Update(dsRecurRecords, "Table")
                Case 2
                    daRecords.Update(dsRecurRecords, "Table")
            End Select
            ' After a successful update, the message appears only while bolShowSavePrompt is True.
            If bolShowSavePrompt = True Then
                MessageBox.Show("Records successfully saved.", "Save Completed")
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmRecurring.RecurSaveRecords " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Decrypts the given text with a new CryptKeeper and returns the result as an Object.
    ''' </summary>
    Function NET2VBUnencryptedLocalCopy(ByVal strhashedpassword As String) As Object
        Dim ct As New CryptKeeper
        Dim strpassword As String
        strpassword = ct.Decrypt(strhashedpassword)
        Return strpassword
    End Function

End Class
