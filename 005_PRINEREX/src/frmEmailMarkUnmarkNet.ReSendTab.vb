' Drives two grid tabs that list rows of tblmasterboth within a chosen date range and let the user
' reset selected rows' Email_Status to 1. One tab shows statuses 3 and 4, the other status 5. Each
' Show handler checks the dates, picks Access (OleDb) or SQL Server from intDatabase, fills a
' fresh DataSet and binds it to its grid. Each Mark handler then writes the edited rows back
' through the same adapter and reruns its Show handler. Both tabs reuse one command, adapter and
' command builder per provider, so a Show must run before its Mark.
Imports System
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Drawing.Color
Imports System.Data
Imports Microsoft.SqlServer.Management.Smo

Partial Public Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads rows with Email_Status 3 or 4 dated from dtpRSStart to dtpRSEnd inclusive into
    ''' dsEmailMarkUnmark and binds them to ugReSend. It also runs after a successful re-send mark
    ''' to refresh the grid.
    ''' </summary>
    Private Sub cmdShowRecords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowRecords.Click

        ' SUB_NAME goes into the error message together with Err.Erl, which reports the numeric
        ' label of the last labelled statement reached, so the labels in the body identify where a
        ' failure happened.
        Const SUB_NAME As String = "cmdShowRecords_Click"
        Dim strSQL As String
        Dim intRows As Integer
        Dim ex As Exception
        Dim intNextRow As Integer
        Dim iRecords As Integer

1010:   Try
            '
            'check that they entered a Start and End date
            '
1015:       If dtpRSStart.Value Is System.DBNull.Value Then
1020:           MessageBox.Show("You must select a Start Date.", "No Start Date Selected")
1025:           Exit Sub
1030:       End If
1035:       If dtpRSEnd.Value Is System.DBNull.Value Then
1040:           MessageBox.Show("You must select an End Date.", "No End Date Selected")
1045:           Exit Sub
1050:       End If
            '
            'check that End date not < Start date
            '
1055:       dtResendStart = dtpRSStart.Value
1060:       dtResendEnd = dtpRSEnd.Value
1065:       If DateDiff(DateInterval.Day, dtResendStart, dtResendEnd) < 0 Then
1070:           MessageBox.Show("You must select an End Date later than the Start Date.", "End date cannot be before Start date")
1075:           Exit Sub
1080:       End If

1090:       dsEmailMarkUnmark.Clear()
1095:       dsEmailMarkUnmark = New DataSet

1100:       Select Case intDatabase
                ' Access is queried through OleDb, whose "?" placeholders are filled by position,
                ' not by name. The Add order below must match the order of the placeholders: start
                ' date first, then end date.
                Case 1 'access
1105:               strSQL = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20 From tblmasterboth WHERE ((((tblmasterboth.Email_Status)=3)) OR (((tblmasterboth.Email_Status)=4))) AND tblmasterboth.Date >= ? AND tblmasterboth.Date <= ?;"
1110:               cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
1115:               cmdEmailMarkUnmarkBRD.CommandText = strSQL
                    ' The command object is shared with cmdShowNever_Click and reused on every
                    ' click. Clearing first keeps parameters from piling up across calls and
                    ' leaves exactly the two the query expects.
                    cmdEmailMarkUnmarkBRD.Parameters.Clear()
                    ' Both ends of the range are inclusive (>= and <=). Example: Start 10th and
                    ' End 10th gives DateDiff 0, which passes the check and returns only that
                    ' day's rows.
                    cmdEmailMarkUnmarkBRD.Parameters.Add("@StartDate", OleDbType.Date).Value = dtResendStart
                    cmdEmailMarkUnmarkBRD.Parameters.Add("@EndDate", OleDbType.Date).Value = dtResendEnd
1120:               daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
1125:               daEmailMarkUnmarkBRD.Fill(dsEmailMarkUnmark)
1130:               cmdbuilderEmailMarkUnmarkBRD = New OleDbCommandBuilder(daEmailMarkUnmarkBRD)
1135:           Case 2 'sql server
1140:               strSQL = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20 From tblmasterboth WHERE ((((tblmasterboth.Email_Status)=3)) OR (((tblmasterboth.Email_Status)=4))) AND tblmasterboth.Date >= @StartDate AND tblmasterboth.Date <= @EndDate;"
1145:               cmdEmailMarkUnmark.Connection = cnnhome
1150:               cmdEmailMarkUnmark.CommandText = strSQL
                    ' SqlClient binds parameters by name, so "@StartDate" and "@EndDate" here must
                    ' match the names written in the SQL text above.
                    cmdEmailMarkUnmark.Parameters.Clear()
                    ' The builder created after the Fill below derives its UPDATE from this
                    ' adapter's SelectCommand, which is why the command is fully set up before the
                    ' adapter is used.
                    cmdEmailMarkUnmark.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtResendStart
                    cmdEmailMarkUnmark.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtResendEnd
1155:               daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
1160:               daEmailMarkUnmark.Fill(dsEmailMarkUnmark)
1165:               cmdbuilderEmailMarkUnmark = New SqlClient.SqlCommandBuilder(daEmailMarkUnmark)
1170:           Case Else

            End Select

1175:       ugReSend.DataSource = dsEmailMarkUnmark
1180:       ugReSend.DataBind()

1185:   Catch ex
1190:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmEmailMarkUnmarkNet." & SUB_NAME & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1195:   End Try
    End Sub

    ''' <summary>
    ''' Runs when ugReSend is bound. It sets filtering and selection behaviour, renames or hides
    ''' columns by the column names in the SELECT, and locks every visible column against editing.
    ''' Renaming a column in either query breaks these lookups; the Catch then shows the error and
    ''' the remaining layout steps are skipped.
    ''' </summary>
    Private Sub ugReSend_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugReSend.InitializeLayout

        Const SUB_NAME As String = "ugReSend_InitializeLayout"
        Dim ex As Exception
        ' Value list attached to Email_Status so the grid displays 3 as "Sent" and 4 as "Send
        ' Failed" instead of the raw numbers. The column stays disabled, so the drop-down only
        ' labels values and the user cannot change them there.
        Dim MyValueList As Infragistics.Win.ValueList
        Dim column As Infragistics.Win.UltraWinGrid.UltraGridColumn

1200:   Try

1205:       ugReSend.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
1210:       ugReSend.DisplayLayout.Override.ActiveRowAppearance.Reset()

1215:       ugReSend.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
1220:       ugReSend.DisplayLayout.GroupByBox.Hidden = True

1225:       ugReSend.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
1230:       ugReSend.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
1235:       ugReSend.DisplayLayout.Override.FilterUIProvider = UltraGridFilterUIProvider1

1240:       ugReSend.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record ID"
1245:       ugReSend.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
1250:       ugReSend.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Address"
1255:       ugReSend.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"
1260:       ugReSend.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "ID"
1265:       ugReSend.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
1270:       ugReSend.DisplayLayout.Bands(0).Columns("Text20").Hidden = True

1275:       ugReSend.DisplayLayout.Bands(0).Columns("Date").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
1280:       ugReSend.DisplayLayout.Bands(0).Columns("Description").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
1285:       ugReSend.DisplayLayout.Bands(0).Columns("Text1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
1290:       ugReSend.DisplayLayout.Bands(0).Columns("Amount").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
1295:       ugReSend.DisplayLayout.Bands(0).Columns("Email_Status").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
1300:       ugReSend.DisplayLayout.Bands(0).Columns("Text3").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled

            'create a drop-down for email marked unmarked Flag
1310:       MyValueList = ugReSend.DisplayLayout.ValueLists.Add()
1315:       MyValueList.ValueListItems.Add(3, "Sent")
1320:       MyValueList.ValueListItems.Add(4, "Send Failed")

1325:       column = Me.ugReSend.DisplayLayout.Bands(0).Columns("Email_Status")
1330:       column.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
1335:       column.ValueList = MyValueList
1340:       column.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
1345:       ugReSend.DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

1350:   Catch ex
1355:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmEmailMarkUnmarkNet." & SUB_NAME & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1360:   End Try
    End Sub

    ''' <summary>
    ''' Sets Email_Status to 1 on each selected ugReSend row, saves the changed rows and re-queries.
    ''' Rows with status 1 fall outside the 3-or-4 filter, so they leave the grid. Example: 12 rows
    ''' shown and 3 selected gives "3 record(s) marked" and 9 rows after the refresh.
    ''' </summary>
    Private Sub btnReSendMarkSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReSendMarkSend.Click

        Const SUB_NAME As String = "btnReSendMarkSend_Click"
        Dim i As Integer
        ' Holds the OK/Cancel answer; Cancel exits before any row is touched, so nothing is
        ' changed or saved.
        Dim cmdResultsb As Windows.Forms.DialogResult
        Dim ex As Exception

1365:   Try
1370:       i = 0

1375:       If ugReSend.Selected.Rows.Count < 1 Then
1380:           MessageBox.Show("Please select rows prior to marking")
1385:           Exit Sub
1390:       Else

1395:       End If

1400:       cmdResultsb = MessageBox.Show("You are about to update " & ugReSend.Selected.Rows.Count & " record(s) to be re-sent.  Click OK to continue, Cancel to Cancel", "Confirm Mark as Re-Send", MessageBoxButtons.OKCancel)

1405:       If cmdResultsb = Windows.Forms.DialogResult.Cancel Then
1410:           Exit Sub
1415:       Else
                'continue
1420:       End If

1425:       For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In ugReSend.Selected.Rows
1430:           row.Cells("Email_Status").Value = 1
1435:           i = i + 1
1440:       Next

1445:       ugReSend.UpdateData()

1450:       Select Case intDatabase
                ' Update sends only rows whose RowState changed, using the commands the builder
                ' generated from the last SelectCommand. Both tabs' queries select the same eight
                ' columns from the same table, so the shared adapter fits either DataSet.
                ' UpdateData above must run first, or an edit still pending in the grid may not
                ' reach the DataSet.
                Case 1
                    'udpate base on Access
1455:               daEmailMarkUnmarkBRD.Update(dsEmailMarkUnmark)
1460:           Case 2
                    'udpate base on SQL Server
1465:               daEmailMarkUnmark.Update(dsEmailMarkUnmark)
1470:           Case Else

            End Select

1475:       MessageBox.Show(i & " record(s) marked to be re-sent.", "Success")

            'rebind grid after change . . .
1480:       Call cmdShowRecords_Click(sender, e)

1490:   Catch ex
1495:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmEmailMarkUnmarkNet." & SUB_NAME & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1500:   End Try
    End Sub

    ''' <summary>
    ''' Adds every row of ugReSend to the selection so the mark button then acts on all rows the
    ''' current query returned.
    ''' </summary>
    Private Sub btnReSendSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReSendSelectAll.Click

        Const SUB_NAME As String = "btnReSendSelectAll_Click"
        Dim ex As Exception

1505:   Try
1510:       ugReSend.Selected.Rows.AddRange(CType(ugReSend.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
1515:   Catch ex
1520:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmEmailMarkUnmarkNet." & SUB_NAME & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1525:   End Try
    End Sub

    ''' <summary>
    ''' Empties the ugReSend selection; a mark click after this stops at the "Please select rows"
    ''' check.
    ''' </summary>
    Private Sub btnReSendClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReSendClearAll.Click

        Const SUB_NAME As String = "btnReSendClearAll_Click"
        Dim ex As Exception

1530:   Try
1535:       ugReSend.Selected.Rows.Clear()
1540:   Catch ex
1545:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmEmailMarkUnmarkNet." & SUB_NAME & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1550:   End Try
    End Sub

    ''' <summary>
    ''' Works like cmdShowRecords_Click but lists rows with Email_Status 5 into dsNeverSend for
    ''' ugNeverSend. It keeps its own dates in dtNeverSendStart and dtNeverSendEnd and its query
    ''' text in strEmailNeverSQL. It reuses the same command, adapter and builder objects, so after
    ''' it runs, those objects carry this query until the next Show click.
    ''' </summary>
    Private Sub cmdShowNever_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowNever.Click

        ' Reported with Err.Erl in the error message, as in the other handlers.
        Const SUB_NAME As String = "cmdShowNever_Click"
        Dim intRows As Integer
        Dim ex As Exception
        Dim intNextRow As Integer
        Dim iRecords As Integer

1555:   Try
            '
            'check that they entered a Start and End date
            '
1560:       If dtpShowNeverStart.Value Is System.DBNull.Value Then
1565:           MessageBox.Show("You must select a Start Date.", "No Start Date Selected")
1570:           Exit Sub
1575:       End If
1580:       If dtpShowNeverEnd.Value Is System.DBNull.Value Then
1585:           MessageBox.Show("You must select an End Date.", "No End Date Selected")
1590:           Exit Sub
1595:       End If
            '
            'check that End date not < Start date
            '
1600:       dtNeverSendStart = dtpShowNeverStart.Value
1605:       dtNeverSendEnd = dtpShowNeverEnd.Value
1610:       If DateDiff(DateInterval.Day, dtNeverSendStart, dtNeverSendEnd) < 0 Then
1615:           MessageBox.Show("You must select an End Date later than the Start Date.", "End date cannot be before Start date")
1620:           Exit Sub
1625:       End If

1630:       dsNeverSend.Clear()
1635:       dsNeverSend = New DataSet

1640:       Select Case intDatabase
                ' Access branch: positional "?" placeholders, so the first Add below supplies the
                ' start date and the second the end date.
                Case 1 'access
1645:               strEmailNeverSQL = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20 From tblmasterboth WHERE (tblmasterboth.Email_Status=5) And tblmasterboth.Date >= ? AND tblmasterboth.Date <= ?;"
1650:               cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
1655:               cmdEmailMarkUnmarkBRD.CommandText = strEmailNeverSQL
                    ' Clearing is needed because cmdShowRecords_Click fills the same command with
                    ' its own two parameters.
                    cmdEmailMarkUnmarkBRD.Parameters.Clear()
                    ' The range is inclusive on both ends; an End before Start is rejected earlier
                    ' by DateDiff, which returns a negative day count (Start 10th, End 9th gives
                    ' -1).
                    cmdEmailMarkUnmarkBRD.Parameters.Add("@StartDate", OleDbType.Date).Value = dtNeverSendStart
                    ' After Fill, a new command builder is attached so btnNeverSendMarkSend_Click
                    ' can call Update on this adapter.
                    cmdEmailMarkUnmarkBRD.Parameters.Add("@EndDate", OleDbType.Date).Value = dtNeverSendEnd
1660:               daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
1665:               daEmailMarkUnmarkBRD.Fill(dsNeverSend)
1670:               cmdbuilderEmailMarkUnmarkBRD = New OleDbCommandBuilder(daEmailMarkUnmarkBRD)
1675:           Case 2 'sql server
1680:               strEmailNeverSQL = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20 From tblmasterboth WHERE (tblmasterboth.Email_Status=5) And tblmasterboth.Date >= @StartDate AND tblmasterboth.Date <= @EndDate;"
1685:               cmdEmailMarkUnmark.Connection = cnnhome
1690:               cmdEmailMarkUnmark.CommandText = strEmailNeverSQL
                    ' SQL Server branch: named parameters, matched to @StartDate and @EndDate in
                    ' strEmailNeverSQL.
                    cmdEmailMarkUnmark.Parameters.Clear()
                    ' SqlDbType.DateTime keeps the time part of the picker value, and the
                    ' comparison uses it as given.
                    cmdEmailMarkUnmark.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtNeverSendStart
                    ' Must be set before Fill; the builder created afterwards reads this adapter's
                    ' SelectCommand to build the UPDATE.
                    cmdEmailMarkUnmark.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtNeverSendEnd
1695:               daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
1700:               daEmailMarkUnmark.Fill(dsNeverSend)
1705:               cmdbuilderEmailMarkUnmark = New SqlClient.SqlCommandBuilder(daEmailMarkUnmark)
1710:           Case Else

            End Select

1715:       ugNeverSend.DataSource = dsNeverSend
1720:       ugNeverSend.DataBind()

1725:   Catch ex
1730:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmEmailMarkUnmarkNet." & SUB_NAME & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1735:   End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnReSendMarkSend_Click for ugNeverSend and dsNeverSend. Each selected row gets
    ''' Email_Status 1, the changes are saved, and cmdShowNever_Click re-queries. Rows no longer at
    ''' status 5 drop out of that grid.
    ''' </summary>
    Private Sub btnNeverSendMarkSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeverSendMarkSend.Click

        ' Included in the error text so a failure here can be told apart from the same steps in
        ' the re-send tab.
        Const SUB_NAME As String = "btnNeverSendMarkSend_Click"
        ' Counts the rows changed in the loop; the count is shown in the success message after the
        ' save.
        Dim i As Integer
        Dim cmdResultsb As Windows.Forms.DialogResult
        Dim ex As Exception

1740:   Try
1745:       i = 0

1750:       If ugNeverSend.Selected.Rows.Count < 1 Then
1755:           MessageBox.Show("Please select rows prior to marking")
1760:           Exit Sub
1765:       Else

1770:       End If

1775:       cmdResultsb = MessageBox.Show("You are about to update " & ugNeverSend.Selected.Rows.Count & " record(s) to be re-sent.  Click OK to continue, Cancel to Cancel", "Confirm Mark as Re-Send", MessageBoxButtons.OKCancel)

1780:       If cmdResultsb = Windows.Forms.DialogResult.Cancel Then
1785:           Exit Sub
1790:       Else
                'continue
1795:       End If

1800:       For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In ugNeverSend.Selected.Rows
1805:           row.Cells("Email_Status").Value = 1
1810:           i = i + 1
1815:       Next

1820:       ugNeverSend.UpdateData()

1825:       Select Case intDatabase
                ' Writes only the rows changed in dsNeverSend through the shared adapter. The
                ' adapter's commands come from the most recent Show handler run, and both queries
                ' return the same columns of tblmasterboth. If the save throws, the Catch shows
                ' the error, and the success message and refresh are skipped.
                Case 1
                    'udpate base on Access
1830:               daEmailMarkUnmarkBRD.Update(dsNeverSend)
1835:           Case 2
                    'udpate base on SQL Server
1840:               daEmailMarkUnmark.Update(dsNeverSend)
1845:           Case Else

            End Select

1850:       MessageBox.Show(i & " record(s) marked to be re-sent.", "Success")

            'rebind grid after change . . .
1855:       Call cmdShowNever_Click(sender, e)

1865:   Catch ex
1870:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmEmailMarkUnmarkNet." & SUB_NAME & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1875:   End Try
    End Sub

End Class
