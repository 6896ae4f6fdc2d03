Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Text

''' <summary>
''' The report control's constructor and the members frmMainNET calls on it: GetConnections (opens the
''' account's connections and settings), cmdRun_Click (the report runner), setsplit, ExportCSVVisbile and
''' and ManageUserRpts.
''' </summary>
Partial Public Class InteropUserControl

    'Report name -> {FROM clause, WHERE clause, ORDER BY clause, "D" when the period choice filters [Date]}.
    Private Shared ReadOnly ReportDefinitions As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"All Records", {"tblmasterboth", "", "[Date], CheckNumber", "D"}},
        {"All Records (All Text Fields)", {"tblmasterboth", "", "[Date], CheckNumber", "D"}},
        {"General Ledger Only", {"tblmasterboth", "BankorGL = 'G'", "[Date], CheckNumber", "D"}},
        {"Bank Only", {"tblmasterboth", "BankorGL = 'B'", "[Date], CheckNumber", "D"}},
        {"Issued Checks", {"tblmasterboth", "BankorGL = 'G' AND CheckNumber > 0", "CheckNumber", "D"}},
        {"Matched Only", {"tblmasterboth", "Audit <> 0", "Audit, [Date]", "D"}},
        {"Unmatched Records", {"tblmasterboth", "Audit = 0", "[Date], CheckNumber", "D"}},
        {"Unmatched Items thru current", {"tblmasterboth", "Audit = 0 AND Period <= @period", "[Date], CheckNumber", "D"}},
        {"Unmatched Items (period sensitive)", {"tblmasterboth", "Audit = 0 AND Period = @period", "[Date], CheckNumber", "D"}},
        {"Untransmitted ACH Records", {"tblmasterboth", "ACH_Status = 1 AND ACH_Log = 0", "[Date], Description", "D"}},
        {"Untransmitted ACH Debits", {"tblmasterboth", "ACH_Status = 1 AND ACH_Log = 0 AND Amount < 0", "[Date], Description", "D"}},
        {"Untransmitted ACH Credits", {"tblmasterboth", "ACH_Status = 1 AND ACH_Log = 0 AND Amount > 0", "[Date], Description", "D"}},
        {"Untransmitted CTX Records", {"tblmasterboth", "ACH_Status = 1 AND ACH_Log = 0 AND Class_3_Letters = 'CTX'", "[Date], Description", "D"}},
        {"Untransmitted Records", {"tblmasterboth", "PosPayLog = 0 AND BankorGL = 'G' AND CheckNumber > 0", "CheckNumber", "D"}},
        {"ACH Return Files - All Records", {"tblmasterboth", "ReturnNOC_Code IS NOT NULL AND ReturnNOC_Code <> ''", "[Date]", "D"}},
        {"Customers, Employees, and Vendors", {"tblACHCEV", "fldtaxformat = 0", "Description", ""}},
        {"All Profiles", {"tblACHCEV", "fldtaxformat = 0", "Description", ""}},
        {"Customers", {"tblACHCEV", "fldtaxformat = 0 AND fldCEV_type = 1", "Description", ""}},
        {"Employees", {"tblACHCEV", "fldtaxformat = 0 AND fldCEV_type = 2", "Description", ""}},
        {"Vendors", {"tblACHCEV", "fldtaxformat = 0 AND fldCEV_type = 3", "Description", ""}},
        {"Internal", {"tblACHCEV", "fldtaxformat = 0 AND fldCEV_type = 4", "Description", ""}},
        {"Quick Pay", {"tblACHCEV", "fldActive <> 0 AND fldInternalStatus = 0 AND fldtaxformat = 0", "Description", ""}},
        {"Recurring & Pre-note Transactions", {"tblACHCEV", "fldtaxformat = 0 AND fldRecurringAmount <> 0", "Description", ""}},
        {"TXP - Government Agencies", {"tblACHCEV", "fldtaxformat <> 0", "Description", ""}},
        {"Tax Forms (TXP)", {"tblACHCEV", "fldtaxformat <> 0", "Description", ""}},
        {"Multiple Origination Accounts", {"tblAccounts", "", "sourceseq", ""}},
        {"Security - Users", {"ztblPPSampleData", "", "fldUser", ""}},
        {"Security - Roles", {"tblDisableFeature", "", "fldGroupName", ""}},
        {"Import Logs", {"tblImportLogBank", "", "importno", ""}},
        {"Periods", {"tblPeriods", "", "Period", ""}},
        {"Bank Statement Summary", {"tblPeriodStmtBank", "", "", ""}},
        {"GL Statement Summary", {"tblPeriodStmtBank", "", "", ""}},
        {"Re-Transmit a File", {"tblACHLog", "", "", ""}},
        {"Transmittal Log", {"tblACHLog", "", "ACHLogNo", ""}},
        {"Custom Menus", {"tblCustomImportMenuSelections", "", "fldselection", ""}},
        {"Manage User Layouts", {"tblUserReports", "", "fldreportname", ""}},
        {"Unimportable Records - Range", {"tblHoldingGLUnimported", "importno >= @minimport AND importno <= @maximport", "importno", ""}},
        {"ABA Numbers (by Bank Name)", {"tblABANumbers2", "", "fldBankName, fldABANumber", ""}},
        {"ABA Numbers (by ABA Number)", {"tblABANumbers2", "", "fldABANumber", ""}},
        {"Corp Accts (Transfers Only)", {"tblACHCEV", "fldInternalStatus <> 0", "Description", ""}},
        {"Profiles – Information Missing", {"tblACHCEV", "fldtaxformat = 0 AND (ACH_Routing_ABA IS NULL OR ACH_Routing_ABA = '' OR ACH_Account IS NULL OR ACH_Account = '')", "Description", ""}},
        {"Reversals", {"tblmasterboth", "fldACHDescription = 'REVERSAL'", "[Date], Description", "D"}},
        {"Suspect Records", {"tblmasterboth", "Audit = 0 AND ((BankorGL = 'B' AND sourceseq > @lastbank) OR (BankorGL = 'G' AND sourceseq > @lastgl))", "BankorGL, [Date]", "D"}},
        {"Matched - Out of Balance", {"tblmasterboth", "Audit IN (SELECT Audit FROM tblmasterboth WHERE Audit <> 0 GROUP BY Audit HAVING SUM(CASE WHEN BankorGL = 'B' THEN Amount ELSE -Amount END) <> 0)", "Audit, [Date]", "D"}},
        {"Bank Statement Detail", {"tblmasterboth", "BankorGL = 'B' AND Period = @period", "RecStmtCat, [Date]", ""}},
        {"GL Statement Detail", {"tblmasterboth", "BankorGL = 'G' AND Period = @period", "RecStmtCat, [Date]", ""}},
        {"Fenvivik - Balance by account", {"tblmasterboth2", "", "Text2, [Date]", "D"}},
        {"Fenvivik COV Monthly", {"tblmasterboth2", "", "CheckNumber", "D"}}}

    ''' <summary>
    ''' The period choices offered in Combo2. cmdRun_Click matches these exact strings in its Select
    ''' Case, so renaming one here needs the same change there. "All Periods" has no Case of its
    ''' own, so it adds no period or date condition.
    ''' </summary>
    Private Shared ReadOnly PeriodChoices As String() = {"All Periods", "Current Period Ending", "Last Month", "Last 3 Months", "User Defined Date Range"}

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Fills the report list from the definition keys, so adding an entry to ReportDefinitions
        ' is enough to make a report selectable and runnable.
        Combo1.Items.AddRange(ReportDefinitions.Keys.ToArray())
        Combo2.Items.AddRange(PeriodChoices)
        ' Index 0 is "All Periods", so a report run before the user picks a period is unfiltered
        ' by date.
        Combo2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Opens the account's connections from what the host passes: accounts.brd (Jet) gives the database mode and
    ''' the SQL Server settings (tblSystemPersistent); the account's data is then opened as its .brd file
    ''' (Data\&lt;account&gt;.brd, intDatabase 1) or as the catalog named after the account (intDatabase 2), with
    ''' the shared commands tied to it and the settings recordsets (tblPersistent, tblPersistent2, tblACH) open.
    ''' </summary>
    Public Sub GetConnections(ByVal straccount As String, ByVal strdirectory As String, ByVal straccountsbrdpath As String, ByVal intbrbafsetting As Integer, ByVal bolachorpospay As Boolean, ByVal inttimeout As Integer)
        Try
            ' Adds a trailing backslash so the Data\<account>.brd path built below joins
            ' correctly. For example, "C:\App" becomes "C:\App\". An empty directory is left
            ' empty.
            If strdirectory <> "" AndAlso Not strdirectory.EndsWith("\") AndAlso Not strdirectory.EndsWith("/") Then strdirectory &= "\"
            ' Each setting is written both to this control's field and to the matching global, so
            ' code reading either copy sees the same account, paths and flags.
            straccountname = straccount
            globalstraccount = straccount
            strdefaultdir = strdirectory
            globalstrdefaultdirVB = strdirectory
            straccountsbrd = straccountsbrdpath
            globalstrpathbrd = straccountsbrdpath
            intSystemBRBAFSetting = intbrbafsetting
            intglobalbrbafsetting = intbrbafsetting
            globalVB6intbrbafsetting = intbrbafsetting
            bolTransmittingwithACHorPosPay = bolachorpospay
            bolglobaltransmittingwithachorpospay = bolachorpospay
            globalVB6boltransmittingwithachorpospay = bolachorpospay
            ' A timeout of zero or less keeps the current intcommandtimeout instead of overwriting
            ' it.
            If inttimeout > 0 Then intcommandtimeout = inttimeout

            ' Closes everything left open by a previous call so the method can be called again,
            ' for example to switch accounts, without Open failing on an object that is already
            ' open.
            For Each rst As ADODB.Recordset In New ADODB.Recordset() {rsttblPersistent, rsttblPersistent2, rsttblACH, rsttblSystemPersistent}
                If rst.State <> ADODB.ObjectStateEnum.adStateClosed Then rst.Close()
            Next
            If cnnhomeADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then cnnhomeADODB.Close()
            If cnnAccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then cnnAccounts.Close()
            If cnnhome.State <> ConnectionState.Closed Then cnnhome.Close()
            ' Unlike the other connections, cnnhomebrd is tested for Nothing before its state is
            ' read.
            If cnnhomebrd IsNot Nothing AndAlso cnnhomebrd.State <> ConnectionState.Closed Then cnnhomebrd.Close()

            cnnAccounts.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountsbrdpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;")
            ' The first row of tblSystemPersistent in accounts.brd holds the system-wide settings
            ' read below: the database mode and the SQL Server name and login.
            rsttblSystemPersistent.Open("SELECT * FROM tblSystemPersistent", cnnAccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' The mode defaults to 1 (.brd file). It becomes 2 only when the settings table has a
            ' row whose fldintdatabase is a non-null 2. An empty table or a null value keeps mode
            ' 1.
            intDatabase = 1
            If Not (rsttblSystemPersistent.BOF And rsttblSystemPersistent.EOF) Then
                Dim mode As Object = rsttblSystemPersistent.Fields("fldintdatabase").Value
                If Not IsDBNull(mode) AndAlso mode IsNot Nothing AndAlso CInt(mode) = 2 Then intDatabase = 2
            End If

            Select Case intDatabase
                Case 1
                    strdeskaccountpath = strdefaultdir & "Data\" & straccount & ".brd"
                    connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
                    ' In .brd mode the same file is opened twice: through ADO for the settings
                    ' recordsets and through cnnhomebrd for the report commands and adapters.
                    cnnhomeADODB.Open(connstrbrd)
                    CreateJetObjects()
                    cnnhomebrd.ConnectionString = connstrbrd
                    cnnhomebrd.Open()
                Case 2
                    strSQLDataSource = rsttblSystemPersistent.Fields("fldSQLServername").Value & ""
                    bolsspi = False
                    ' The login is chosen in a fixed order. The MSDE flag uses a fixed user and
                    ' password. Otherwise a stored user ID uses the stored password, decrypted.
                    ' With neither, Windows integrated security is used.
                    If CBool(rsttblSystemPersistent.Fields("fldSQLServer_MSDE").Value) Then
                        strSQLUserID = "sa"
                        strSQLPassword = "YOUR_SQL_PASSWORD"
                    ElseIf Len(rsttblSystemPersistent.Fields("fldSQLServerID").Value & "") > 0 Then
                        strSQLUserID = rsttblSystemPersistent.Fields("fldSQLServerID").Value & ""
                        Dim cryptic As New CryptKeeper
                        strSQLPassword = cryptic.Decrypt(rsttblSystemPersistent.Fields("fldServerEncryptedPassword").Value & "")
                    Else
                        bolsspi = True
                    End If
                    ' The chosen credentials are also copied to the Sample fields, so they match
                    ' the login used for the account's catalog.
                    strSQLUserIDSample = strSQLUserID
                    strSQLPasswordSample = strSQLPassword
                    Dim csb As New SqlConnectionStringBuilder
                    csb.DataSource = strSQLDataSource
                    ' The catalog name is the account name itself, so in SQL Server mode each
                    ' account has its own database on the configured server.
                    csb.InitialCatalog = straccount
                    If bolsspi Then
                        csb.IntegratedSecurity = True
                    Else
                        csb.UserID = strSQLUserID
                        csb.Password = strSQLPassword
                    End If
                    connstr = csb.ConnectionString
                    cnnhome.ConnectionString = connstr
                    cnnhome.Open()
                    ' The ADO connection reuses the builder's connection string with the SQLOLEDB
                    ' provider added, so ADO and SqlClient reach the same server and catalog with
                    ' the same login.
                    cnnhomeADODB.Open("Provider=SQLOLEDB;" & connstr)
            End Select

            ' command2 and cmdCheckSecurityPermissions are tied to cnnhome in both modes. In .brd
            ' mode cnnhome is not opened here, so only the brd commands set below have an open
            ' connection.
            command2.Connection = cnnhome
            cmdCheckSecurityPermissions.Connection = cnnhome
            command2.CommandTimeout = intcommandtimeout
            cmdCheckSecurityPermissions.CommandTimeout = intcommandtimeout
            If intDatabase = 1 Then
                commandbrd.Connection = cnnhomebrd
                cmdCheckSecurityBRD.Connection = cnnhomebrd
                commandbrd.CommandTimeout = intcommandtimeout
                cmdCheckSecurityBRD.CommandTimeout = intcommandtimeout
            End If

            ' The settings recordsets use keyset cursors with optimistic locking, so other code
            ' can edit and update these rows in place.
            rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            rsttblACH.Open("SELECT * FROM tblACH", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            'The current period, as frmChangePeriod stores it.
            Dim rstPeriod As New ADODB.Recordset
            rstPeriod.Open("SELECT * FROM tblLngPeriod", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If Not (rstPeriod.BOF And rstPeriod.EOF) Then
                ' Each period value is assigned only when its field is non-null. A null value, or
                ' an empty tblLngPeriod, leaves lngperiod, dtPeriodEnding and dtMonth as they
                ' were.
                If Not IsDBNull(rstPeriod.Fields("fldlngperiod").Value) Then lngperiod = CLng(rstPeriod.Fields("fldlngperiod").Value)
                If Not IsDBNull(rstPeriod.Fields("fldMonth").Value) Then
                    dtPeriodEnding = CDate(rstPeriod.Fields("fldMonth").Value)
                    dtMonth = dtPeriodEnding
                End If
            End If
            rstPeriod.Close()
        Catch ex As Exception
            ' Any failure is only reported. Connections and recordsets opened before the failure
            ' stay open, and the rest stay closed.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.GetConnections " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the report named in Combo1 for the period chosen in Combo2 (or the two dates) and shows its rows in
    ''' the grid. The rows are held in dsRecords / dsrecordsbrd (table "Table"), whose adapters can write back the
    ''' rows the user deletes; in SQL Server mode the two Security reports show theirs from ds2 (da2), which their
    ''' delete saves.
    ''' </summary>
    Public Sub cmdRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRun.Click
        Try
            Dim strReport As String = Combo1.Text
            ' Set on every run, so the flag is cleared again as soon as any other report runs.
            bolreportdelete = strReport = "Manage User Layouts" 'btnDelete_Click then deletes the layouts with their files
            Dim def As String() = Nothing
            ' The lookup ignores case because of the dictionary's comparer. Text typed into Combo1
            ' that matches no key shows a message and leaves the grid and datasets unchanged.
            If Not ReportDefinitions.TryGetValue(strReport, def) Then
                MsgBox("The report """ & strReport & """ is not available.", MsgBoxStyle.Information, "Reports")
                Exit Sub
            End If

            Dim names As New List(Of String), values As New List(Of Object)
            ' def holds four parts: 0 is the FROM table, 1 the WHERE clause, 2 the ORDER BY list,
            ' and 3 the period flag.
            Dim where As String = def(1)
            'The values a condition names: the period, the last reconciled rows (Suspect Records), the import range (Unimportable Records).
            For Each p In New Dictionary(Of String, Object) From {{"@period", lngperiod}, {"@lastbank", lngLastSourceseqReconciledBank}, {"@lastgl", lngLastSourceseqReconciledGL}, {"@minimport", lngMinImportNumberUnimportable}, {"@maximport", lngMaxImportNumberUnimportable}}
                ' Only placeholders that the report's WHERE clause actually contains are added.
                ' Jet binds "?" by position, so an extra value would shift every later one. The
                ' lookup lists @lastbank before @lastgl and @minimport before @maximport, which is
                ' the same order they appear in the clauses.
                If where.Contains(p.Key) Then
                    names.Add(p.Key)
                    values.Add(p.Value)
                End If
            Next
            ' Only reports flagged "D" are filtered by the period choice. All other reports ignore
            ' Combo2.
            If def(3) = "D" Then
                ' MinValue and MaxValue mean "no bound". A choice that leaves a bound unchanged
                ' adds no condition for it, so Last Month and Last 3 Months filter only the start
                ' date.
                Dim dtFrom As Date = Date.MinValue, dtTo As Date = Date.MaxValue
                Select Case Combo2.Text
                    Case "Current Period Ending"
                        ' Filters on the stored period number rather than on dates. For example,
                        ' Bank Only gives "BankorGL = 'B' AND Period = @curperiod".
                        where = If(where = "", "", where & " AND ") & "Period = @curperiod"
                        names.Add("@curperiod")
                        values.Add(lngperiod)
                    Case "Last Month"
                        dtFrom = Today.AddMonths(-1)
                    Case "Last 3 Months"
                        dtFrom = Today.AddMonths(-3)
                    Case "User Defined Date Range"
                        dtFrom = CDate(UltraDateTimeEditorFrom.Value).Date
                        ' Stretches the To date to the last second of that day, so rows dated
                        ' later on the end day are still included. A To value of the 5th becomes
                        ' 23:59:59 on the 5th.
                        dtTo = CDate(UltraDateTimeEditorTo.Value).Date.AddDays(1).AddSeconds(-1)
                End Select
                If dtFrom <> Date.MinValue Then
                    ' The @from and @to conditions are appended after the report's own condition
                    ' and its names are added in that same order, which keeps Jet's positional
                    ' parameters aligned.
                    where = If(where = "", "", where & " AND ") & "[Date] >= @from"
                    names.Add("@from")
                    values.Add(dtFrom)
                End If
                If dtTo <> Date.MaxValue Then
                    where = If(where = "", "", where & " AND ") & "[Date] <= @to"
                    names.Add("@to")
                    values.Add(dtTo)
                End If
            End If

            ' With no WHERE and an empty ORDER BY, for example Bank Statement Summary, the
            ' statement is just "SELECT * FROM tblPeriodStmtBank".
            strSQL = "SELECT * FROM " & def(0) & If(where = "", "", " WHERE " & where) & If(def(2) = "", "", " ORDER BY " & def(2))
            Dim table As DataTable
            Select Case intDatabase
                Case 1
                    commandbrd.Parameters.Clear()
                    commandbrd.Connection = cnnhomebrd
                    commandbrd.CommandType = CommandType.Text
                    Dim jetSql As String = strSQL
                    For i As Integer = 0 To names.Count - 1
                        ' Each named placeholder becomes a positional "?" for Jet. The value is
                        ' still added under its name, but only its position matters.
                        jetSql = jetSql.Replace(names(i), "?")
                        commandbrd.Parameters.AddWithValue(names(i), values(i))
                    Next
                    commandbrd.CommandText = jetSql
                    daRecordsbrd.SelectCommand = commandbrd
                    ' A new DataSet is made on each run, so the previous report's rows and any
                    ' unsaved deletions are discarded.
                    dsrecordsbrd = New DataSet
                    daRecordsbrd.Fill(dsrecordsbrd, "Table")
                    ' The command builder derives the write-back commands from the select, so
                    ' deletions made in the grid can be saved through daRecordsbrd.
                    cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    table = dsrecordsbrd.Tables("Table")
                Case Else
                    command2.Parameters.Clear()
                    command2.Connection = cnnhome
                    command2.CommandType = CommandType.Text
                    command2.CommandText = strSQL
                    For i As Integer = 0 To names.Count - 1
                        command2.Parameters.AddWithValue(names(i), values(i))
                    Next
                    daRecords.SelectCommand = command2
                    dsRecords = New DataSet
                    daRecords.Fill(dsRecords, "Table")
                    ' The SQL Server counterpart of the Jet branch: the results go into dsRecords
                    ' and the builder is attached to daRecords.
                    cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)
                    table = dsRecords.Tables("Table")
                    ' For the two Security reports the same query is filled a second time into
                    ' ds2. cmdbuilder is rebuilt on da2, and the grid is bound to ds2's table
                    ' instead of dsRecords.
                    If strReport = "Security - Users" Or strReport = "Security - Roles" Then 'btnDelete_Click saves these through da2/ds2
                        da2.SelectCommand = command2
                        ds2 = New DataSet
                        da2.Fill(ds2, "table")
                        cmdbuilder = New SqlClient.SqlCommandBuilder(da2)
                        table = ds2.Tables("table")
                    End If
            End Select
            ' The grid shows exactly the table filled above, so edits in the grid act on the
            ' DataSet that the matching adapter can save.
            UltraGrid1.DataSource = table
            UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            ' A saved layout for this report, if its file exists, replaces the grid's default
            ' column layout after binding.
            If File.Exists(AutoLayoutPath(strReport)) Then UltraGrid1.DisplayLayout.LoadFromXml(AutoLayoutPath(strReport))
            strrptnamefrmmainNET = strReport
            bolRanReport = True 'btnDelete_Click deletes from the report run, with the button it shows
            btnDelete.Visible = True
            ' The Quick Pay menu item is shown only after running Quick Pay, and is hidden again
            ' after any other report.
            mnuQuickPayTransactions.Visible = strReport = "Quick Pay"
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.cmdRun_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Lists the saved user layouts (tblUserReports) so one can be deleted with the grid's delete button.</summary>
    Public Sub ManageUserRpts(ByVal sender As Object, ByVal e As EventArgs) Handles ManageUserReportsToolStripMenuItem.Click
        ' This report has an empty period flag, so the period choice in Combo2 has no effect on
        ' it.
        Combo1.Text = "Manage User Layouts"
        cmdRun_Click(sender, e)
    End Sub

    ''' <summary>Lays the report control out inside frmMainNET: no left strip, the menu, tool bar and report choice on top.</summary>
    Public Sub setsplit()
        Try
            ' Hides the left panel entirely instead of merely narrowing it.
            SplitContainer1.Panel1Collapsed = True
            Dim top As Integer = MenuStrip1.Height + ToolStrip1.Height + Panel1.Height
            ' Moves the splitter only when the container is tall enough. For example, with a
            ' 24-pixel menu, 25-pixel tool bar, 40-pixel panel and a minimum of 25 for Panel2, the
            ' height must exceed 114. A smaller height keeps the current splitter position.
            If SplitContainer2.Height > top + SplitContainer2.Panel2MinSize Then SplitContainer2.SplitterDistance = top
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.setsplit " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the report's visible columns and the rows the grid shows to a CSV file (fields with a comma, quote
    ''' or line break are quoted, quotes doubled).
    ''' </summary>
    Public Sub ExportCSVVisbile(ByVal strFileName As String, ByVal e As EventArgs)
        Try
            ' Exports only when the grid is bound directly to a DataTable, as cmdRun_Click does.
            ' With any other data source, or none, no file is written.
            Dim table As DataTable = TryCast(UltraGrid1.DataSource, DataTable)
            If table Is Nothing Then Exit Sub
            Dim cols As New List(Of DataColumn)
            For Each col As DataColumn In table.Columns
                Dim hidden As Boolean = False
                ' A column counts as visible unless band 0 has a grid column of the same name
                ' marked Hidden. Table columns with no grid column are exported.
                If UltraGrid1.DisplayLayout.Bands.Count > 0 AndAlso UltraGrid1.DisplayLayout.Bands(0).Columns.Exists(col.ColumnName) Then
                    hidden = UltraGrid1.DisplayLayout.Bands(0).Columns(col.ColumnName).Hidden
                End If
                If Not hidden Then cols.Add(col)
            Next
            Dim sb As New StringBuilder
            sb.AppendLine(String.Join(",", cols.Select(Function(c) CsvField(c.ColumnName))))
            For Each row As DataRow In table.Rows
                ' The rows are taken from the DataTable in its own order. Rows deleted but not yet
                ' saved are skipped, because reading a field of a deleted row raises an error.
                If row.RowState = DataRowState.Deleted Then Continue For
                ' Null fields are written as empty strings. Other values use Convert.ToString, so
                ' dates and numbers follow the current culture.
                sb.AppendLine(String.Join(",", cols.Select(Function(c) CsvField(If(IsDBNull(row(c)), "", Convert.ToString(row(c)))))))
            Next
            ' Writes the whole text at once, replacing any existing file at that path.
            File.WriteAllText(strFileName, sb.ToString())
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.ExportCSVVisbile " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Shared Function CsvField(ByVal s As String) As String
        ' A field is quoted only when it contains a comma, double quote, CR or LF. For example,
        ' a,b becomes "a,b", 5" becomes "5""", and plain text is returned unchanged.
        If s.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return s
        Return """" & s.Replace("""", """""") & """"
    End Function
End Class
