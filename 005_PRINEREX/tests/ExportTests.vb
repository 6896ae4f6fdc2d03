Imports Infragistics.Win.UltraWinGrid
Imports NPOI.SS.UserModel

'A grid's export to a workbook, through the program's own buttons: Quick Pay (ACH ribbon) writes .XLS, the QuickBooks
'Online listing writes .xlsx; each file reads back (NPOI) with the grid's visible columns and rows.
Public Class ExportTests
    Implements IClassFixture(Of QuickBooksOnlineService)

    ''' <summary>
    ''' As a class fixture, one QuickBooksOnlineService is created for all tests in this class and
    ''' handed to each instance. The empty body only takes that instance.
    ''' </summary>
    Public Sub New(service As QuickBooksOnlineService)
    End Sub

    <Fact>
    Public Sub QuickPayExportsItsGridToXls()
        Using account As New TestAccount(), screen As New Screen()
            ' The export writes into this folder, and the assertions below search it for the file.
            Directory.CreateDirectory(Path.Combine(account.Folder, "Reports"))
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            host.Show()
            Screen.Pump(1500)
            Dim welcome = Screen.Find(Of PRINEREX.frmWelcomeNET)(host)
            Screen.Click(Screen.FindTile(welcome, "ACH Universal"))
            Screen.Pump(500)
            Screen.Pump(1500)
            Dim main = Screen.Find(Of PRINEREX.frmMainNET)(host)

            'The Quick Pay dialog is modal: its export button is clicked, then the dialog closed, from the message loop.
            Dim grid As UltraGrid = Nothing
            ' A Forms timer ticks on the message loop, so it keeps firing while PerformToolClick
            ' is blocked inside the modal Quick Pay dialog. Ticks before the dialog opens return
            ' early. The first tick with the dialog open records the grid and clicks export. A
            ' later tick closes the dialog once a message has been recorded, which lets
            ' PerformToolClick return.
            Using clicker As New Timer With {.Interval = 300}
                AddHandler clicker.Tick, Sub()
                                             Dim qp = Application.OpenForms.OfType(Of PRINEREX.frmQuickPay)().FirstOrDefault()
                                             If qp Is Nothing Then Return
                                             If grid Is Nothing Then
                                                 grid = CType(Screen.Member(qp, "ugQuickPay"), UltraGrid)
                                                 CType(Screen.Member(qp, "btnQPExportExcel"), ToolStripButton).PerformClick()
                                             ElseIf screen.Messages.Count > 0 Then
                                                 qp.Close()
                                             End If
                                         End Sub
                clicker.Start()
                Dim manager = CType(Screen.Member(main, "UltraToolbarsManager1"), Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
                manager.PerformToolClick(manager.Tools("QuickPay"))
            End Using
            ' The first recorded message must be the export confirmation.
            Assert.Equal("Data Successfully Exported", screen.Messages(0))
            ' Single fails if no file, or more than one, matches the pattern. Each test account's
            ' fresh folder keeps this to the one export.
            Dim file = Directory.GetFiles(Path.Combine(account.Folder, "Reports"), "QuickPay_Sample_*.XLS").Single()
            ' The grid captured from the dialog is still read after the dialog has closed.
            AssertSheetShows(file, grid, "Sample Vendor")
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ClosingQuickPayWithACreditEnteredAndTheDebitClearedWarnsOfTheUnsavedAmount()
        Using account As New TestAccount(), screen As New Screen()
            ' The confirmation prompt is pre-answered "Yes", so the close it guards goes through.
            screen.Answers("You have entered values") = "Yes"
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            Dim main = JobTests.OpenHome(host, "ACH Universal")
            'The first profile's debit cell emptied, a credit typed, then the dialog closed without creating transactions.
            Screen.WhenShown("frmQuickPay", Sub(f)
                                                Dim row = CType(Screen.Member(f, "ugQuickPay"), UltraGrid).Rows(0)
                                                row.Cells("fldCEVCurrency6").Value = DBNull.Value
                                                row.Cells("fldCEVCurrency7").Value = 25D
                                                f.Close()
                                            End Sub)
            Screen.ClickTool(main, "QuickPay")
            ' The whole message list is compared, so exactly this one warning may appear.
            Assert.Equal({"You have entered values in one or more cells but not created transactions.  Do you wish to close the form?"}, screen.Messages)
            host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheQuickBooksOnlineListingExportsToXlsx()
        Using account As New TestAccount(), screen As New Screen()
            Directory.CreateDirectory(Path.Combine(account.Folder, "Reports"))
            Dim host As New BRCOM.HostForm("Sample", account.Folder)
            host.Show()
            Screen.Pump(1500)
            ' The listing form is opened directly rather than through a menu.
            Dim qbo As New PRINEREX.frmQuickBooksOnline()
            qbo.Show()
            Screen.Pump(500)
            ' Value is set late-bound on Object, and the view button then loads that one-month
            ' range into ugQBOEMain.
            CType(Screen.Member(qbo, "dtQBOEStart"), Object).Value = New Date(2026, 12, 1)
            CType(Screen.Member(qbo, "dtQBOEEnd"), Object).Value = New Date(2026, 12, 31)
            Screen.Click(CType(Screen.Member(qbo, "cmdViewTransactions"), Control))
            Screen.Pump(500)
            ' Messages from viewing are dropped, so Messages(0) is the export's own message.
            screen.Messages.Clear()
            CType(Screen.Member(qbo, "cmdExportExcel"), ToolStripButton).PerformClick()
            Screen.Pump(300)
            Dim file = Directory.GetFiles(Path.Combine(account.Folder, "Reports"), "QuickBooks_Online_Listing_*.xlsx").Single()
            Assert.StartsWith("File exported to: ", screen.Messages(0))
            ' The expected text must appear in at least one string cell of the written sheet.
            AssertSheetShows(file, CType(Screen.Member(qbo, "ugQBOEMain"), UltraGrid), "Carlos Ruiz")
            qbo.Close()
            host.Close()
        End Using
    End Sub

    'The sheet holds the grid's visible column captions (in their shown order), then one row a visible row.
    Private Shared Sub AssertSheetShows(file As String, grid As UltraGrid, someText As String)
        ' Only band 0 is compared. Hidden columns are left out, and the rest are sorted by
        ' VisiblePosition so that sheet column i matches the i-th shown column.
        Dim columns = grid.DisplayLayout.Bands(0).Columns.Cast(Of UltraGridColumn)().Where(Function(c) Not c.Hidden).
            OrderBy(Function(c) c.Header.VisiblePosition).ToList()
        Dim rows = grid.Rows.Cast(Of UltraGridRow)().Where(Function(r) Not r.Hidden).ToList()
        Assert.NotEmpty(rows)
        Dim sheet = WorkbookFactory.Create(file).GetSheetAt(0)
        Assert.Equal(columns.Select(Function(c) c.Header.Caption), Enumerable.Range(0, columns.Count).Select(Function(i) sheet.GetRow(0).GetCell(i).StringCellValue))
        ' LastRowNum is zero-based and row 0 holds the captions. For example, 3 visible rows
        ' occupy sheet rows 1 to 3, so LastRowNum is 3.
        Assert.Equal(rows.Count, sheet.LastRowNum)
        Dim seen As Boolean
        For r = 0 To rows.Count - 1
            For c = 0 To columns.Count - 1
                Dim value = rows(r).Cells(columns(c)).Value
                Dim cell = sheet.GetRow(r + 1).GetCell(c)
                ' An empty grid value must give a missing or blank cell.
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    Assert.True(cell Is Nothing OrElse cell.CellType = CellType.Blank)
                ElseIf TypeOf value Is String Then
                    Assert.Equal(CStr(value), cell.StringCellValue)
                    ' Only string cells can satisfy the expected-text check.
                    seen = seen OrElse CStr(value).Contains(someText)
                ElseIf TypeOf value Is Boolean Then
                    Assert.Equal(CBool(value), cell.BooleanCellValue)
                ElseIf TypeOf value Is Date Then
                    Assert.Equal(CDate(value), CDate(cell.DateCellValue))
                Else
                    ' Every other value is compared as a Double to 6 decimal places, so a decimal
                    ' 25 matches a stored 25.0.
                    Assert.Equal(CDbl(value), cell.NumericCellValue, 6)
                End If
            Next
        Next
        Assert.True(seen, someText & " is in the sheet")
    End Sub

End Class
