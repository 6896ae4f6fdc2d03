' Handles the never-send grid, hold-marking of its rows, and Excel exports for the form's three
' email grids, plus a button that asks listeners to send emails and then reloads. ugNeverSend is
' set up once its data binds: read-only cells, a filter row and a status dropdown. Marking writes
' a status into each selected row, pushes grid edits into dsNeverSend, saves them through one of
' two data adapters picked by intDatabase, then reruns cmdShowNever_Click, which is the same call
' the toolbar refresh button makes. Each handler traps its own exceptions and shows them in a
' message box built from strGlobalErrorString and strGlobalErrorStringEnd.
Imports Infragistics.Win.FormattedLinkLabel.Design
Imports System.Threading
Imports Infragistics.Win.UltraWinGrid.ExcelExport

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature for listeners of this form: an Integer record number, an action name and a report
    ''' name. cmdCreate_Click raises frmEmailMarkUnmarkNet with 0, "SendEmails" and an empty report
    ''' name.
    ''' </summary>
    Public Delegate Sub frmEmailMarkUnmarkNeteventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)


    ''' <summary>
    ''' Runs when the grid binds its data, before rows show, so all column setup lives here. Columns
    ''' are looked up by key. If the bound table lacks one of these keys, the lookup throws, the
    ''' Catch shows the error, and every setting after that point is skipped, leaving the grid only
    ''' partly configured.
    ''' </summary>
    Private Sub ugNeverSend_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugNeverSend.InitializeLayout
        Dim intcollastord As Integer = 1880
        Try
            intcollastord = 1885
            With ugNeverSend.DisplayLayout.Override
                ' Row selectors give the user a handle for picking whole rows, which
                ' btnNeverSendMarkHold_Click reads through Selected.Rows.
                .RowSelectors = Infragistics.Win.DefaultableBoolean.True
                intcollastord = 1890
                .ActiveRowAppearance.Reset()
                intcollastord = 1895
                .AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            End With
            intcollastord = 1900
            Me.ugNeverSend.DisplayLayout.GroupByBox.Hidden = True
            intcollastord = 1905
            With Me.ugNeverSend.DisplayLayout.Override
                .AllowRowFiltering = DefaultableBoolean.True
            End With
            intcollastord = 1910
            ' The filter row puts a filter cell above each column, and the next line hands the
            ' filter menus to UltraGridFilterUIProvider1.
            Me.ugNeverSend.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
            intcollastord = 1915
            Me.ugNeverSend.DisplayLayout.Override.FilterUIProvider = Me.UltraGridFilterUIProvider1
            intcollastord = 1920
            Me.ugNeverSend.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record ID"
            intcollastord = 1925
            ' Hiding affects display only, so the column stays in the bound row and the caption
            ' set just above appears only if the column is unhidden.
            Me.ugNeverSend.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            intcollastord = 1930
            ugNeverSend.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Address"
            intcollastord = 1935
            ugNeverSend.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"
            intcollastord = 1940
            ugNeverSend.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "ID"
            intcollastord = 1945
            ' Format "c" shows Amount as currency in the current culture; for example, 1234.5
            ' displays as $1,234.50 under en-US, and the stored value is unchanged.
            ugNeverSend.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
            intcollastord = 1950
            ugNeverSend.DisplayLayout.Bands(0).Columns("Text20").Hidden = True

            intcollastord = 1955
            ' ActivateOnly lets a cell take focus and be copied but not edited. Email_Status is
            ' included, so users cannot pick from its dropdown either, and status changes come
            ' only from btnNeverSendMarkHold_Click writing the cell in code.
            ugNeverSend.DisplayLayout.Bands(0).Columns("Date").CellActivation = Activation.ActivateOnly
            intcollastord = 1960
            ugNeverSend.DisplayLayout.Bands(0).Columns("Description").CellActivation = Activation.ActivateOnly
            intcollastord = 1965
            ugNeverSend.DisplayLayout.Bands(0).Columns("Text1").CellActivation = Activation.ActivateOnly
            intcollastord = 1970
            ugNeverSend.DisplayLayout.Bands(0).Columns("Amount").CellActivation = Activation.ActivateOnly
            intcollastord = 1975
            ugNeverSend.DisplayLayout.Bands(0).Columns("Email_Status").CellActivation = Activation.ActivateOnly
            intcollastord = 1980
            ugNeverSend.DisplayLayout.Bands(0).Columns("Text3").CellActivation = Activation.ActivateOnly

            intcollastord = 1985

            ' The value list maps the stored number 5 to the label Never Send for display, and it
            ' holds that single entry.
            Dim vl As Infragistics.Win.ValueList
            intcollastord = 1990
            vl = Me.ugNeverSend.DisplayLayout.ValueLists.Add
            intcollastord = 1995
            vl.ValueListItems.Add(5, "Never Send")

            intcollastord = 2000
            With Me.ugNeverSend.DisplayLayout.Bands(0).Columns("Email_Status")
                intcollastord = 2005
                ' DropDownList limits the cell to list items rather than free text. AllRowsInBand
                ' makes sizing by header double-click measure every row in the band, not just
                ' those on screen.
                .Style = ColumnStyle.DropDownList
                intcollastord = 2010
                .ValueList = vl
                intcollastord = 2015
                .AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            End With
            intcollastord = 2020
            ' Sizes all columns once now, measuring only the rows currently visible, so a longer
            ' value further down may stay clipped until the user resizes.
            ugNeverSend.DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

            intcollastord = 2025

        Catch ex As Exception
            intcollastord = 2030
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.ugNeverSend_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2035
        End Try
    End Sub

    ''' <summary>
    ''' Sets every selected never-send row to status 2, which the messages call Hold, and saves.
    ''' Example: with 3 rows selected, the prompt reads "update 3 record(s)", the loop writes 2 into
    ''' each row's Email_Status, intTotalCycle ends at 3, and the success box reports 3.
    ''' </summary>
    Private Sub btnNeverSendMarkHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeverSendMarkHold.Click
        Dim intcollastord As Integer = 2040
        Try
            intcollastord = 2045
            Dim intTotalCycle As Integer = 0
            intcollastord = 2050
            ' Guard: with no rows selected, nothing is written or saved and the confirmation is
            ' never shown.
            If ugNeverSend.Selected.Rows.Count < 1 Then
                intcollastord = 2055
                MessageBox.Show("Please select rows prior to marking")
                intcollastord = 2060
                Exit Sub
            End If
            intcollastord = 2070
            intcollastord = 2075
            Dim result As DialogResult = MessageBox.Show("You are about to update " & ugNeverSend.Selected.Rows.Count & " record(s) to be marked as Hold.  Click OK to continue, Cancel to Cancel", "Confirm Mark as Hold", MessageBoxButtons.OKCancel)
            intcollastord = 2080
            ' Only Cancel aborts. With an OKCancel box, closing the dialog from its title bar also
            ' returns Cancel, so anything but OK leaves the data untouched.
            If result = DialogResult.Cancel Then
                intcollastord = 2085
                Exit Sub
            End If
            intcollastord = 2095

            intcollastord = 2100
            ' Selected.Rows covers only the rows the user selected, not every row in view, so the
            ' count reported later equals the number of rows written.
            For Each thisrow As Infragistics.Win.UltraWinGrid.UltraGridRow In ugNeverSend.Selected.Rows
                intcollastord = 2105
                thisrow.Cells("Email_Status").Value = 2
                intcollastord = 2110
                intTotalCycle += 1
                intcollastord = 2115
            Next
            intcollastord = 2120
            ' Commits pending cell values from the grid into dsNeverSend before saving; without
            ' it, the active row's change may still be held by the grid and the adapter would not
            ' see it.
            Me.ugNeverSend.UpdateData()
            intcollastord = 2125
            ' intDatabase picks the adapter that writes dsNeverSend back: 1 uses
            ' daEmailMarkUnmarkBRD and 2 uses daEmailMarkUnmark. Any other value runs neither, and
            ' the count message below still appears.
            Select Case intDatabase
                Case 1
                    intcollastord = 2130
                    daEmailMarkUnmarkBRD.Update(dsNeverSend)
                    intcollastord = 2135
                Case 2
                    intcollastord = 2140
                    daEmailMarkUnmark.Update(dsNeverSend)
                    intcollastord = 2145
            End Select
            intcollastord = 2150
            MessageBox.Show(intTotalCycle & " record(s) marked to be Hold.", "Success")

            intcollastord = 2155
            ' Reruns the never-send refresh handler so the grid is refreshed after the save;
            ' ToolStripButton8 uses the same handler.
            cmdShowNever_Click(sender, e)
            intcollastord = 2160

            intcollastord = 2165
        Catch Ex As Exception
            intcollastord = 2170
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnNeverSendMarkHold_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2175
        End Try
    End Sub

    Private Sub btnNeverSendSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeverSendSelectAll.Click
        Dim intcollastord As Integer = 2180
        Try
            intcollastord = 2185
            ' Adds every row of the grid's top-level Rows collection to the current selection,
            ' making them all targets for the Hold button.
            Me.ugNeverSend.Selected.Rows.AddRange(DirectCast(Me.ugNeverSend.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
            intcollastord = 2190
        Catch ex As Exception
            intcollastord = 2195
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnNeverSendSelectAll_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2200
        End Try
    End Sub

    Private Sub btnNeverSendClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeverSendClearAll.Click
        Dim intcollastord As Integer = 2205
        Try
            intcollastord = 2210
            ' Empties the selection only; row data and saved values are untouched.
            Me.ugNeverSend.Selected.Rows.Clear()
            intcollastord = 2215
        Catch ex As Exception
            intcollastord = 2220
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnNeverSendClearAll_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2225
        End Try
    End Sub

    ''' <summary>
    ''' Toolbar button that refreshes through cmdShowNever_Click, the same call made after marking
    ''' rows as Hold.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Dim intcollastord As Integer = 2230
        Try
            intcollastord = 2235
            cmdShowNever_Click(sender, e)
            intcollastord = 2240
        Catch ex As Exception
            intcollastord = 2245
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.ToolStripButton8_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2250
        End Try
    End Sub

    Private Sub btnReSendRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReSendRefresh.Click
        Dim intcollastord As Integer = 2255
        Try
            intcollastord = 2260
            ' Refreshes by running the cmdShowRecords_Click handler, passing this button's sender
            ' and arguments through.
            cmdShowRecords_Click(sender, e)
            intcollastord = 2265
        Catch ex As Exception
            intcollastord = 2270
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnReSendRefresh_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2275
        End Try
    End Sub

    ''' <summary>
    ''' Exports UltraGrid1 to an .xls file named with the current time. The base folder is
    ''' strRemoteReportsDirectory when boluseRemoteReportsDirectories is True, otherwise
    ''' strdefaultdir, with \Reports\ appended. The path is built again for the message, so both
    ''' copies must be kept in step if edited.
    ''' </summary>
    Private Sub cmdMarkUnmarkExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMarkUnmarkExcel.Click
        Dim intcollastord As Integer = 2280
        Try
            intcollastord = 2285
            Dim strtimesuffix As String

            intcollastord = 2290
            ' The suffix has the form yyyyMMdd_HHmmss (eight date digits, an underscore and six
            ' time digits), so files made in different seconds get distinct names that sort by
            ' time. Two exports in the same second target the same name.
            strtimesuffix = Format(Date.Now, "yyyyMMdd") & "_" & Format(Date.Now, "HHmmss")
            intcollastord = 2295
            If boluseRemoteReportsDirectories = True Then
                intcollastord = 2300
                ' If the export throws, for instance when the folder cannot be written, the Catch
                ' runs and the path message is not shown.
                Me.UltraGridExcelExporter1.Export(Me.UltraGrid1, strRemoteReportsDirectory & "\Reports\UnsentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2305
                MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "\Reports\UnsentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2310
            Else
                intcollastord = 2315
                Me.UltraGridExcelExporter1.Export(Me.UltraGrid1, strdefaultdir & "\Reports\UnsentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2320
                MessageBox.Show("File exported to: " & strdefaultdir & "\Reports\UnsentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2325
            End If
            intcollastord = 2330
        Catch ex As Exception
            intcollastord = 2335
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.cmdMarkUnmarkExcel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2340
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same export pattern as cmdMarkUnmarkExcel_Click, applied to ugReSend with a
    ''' SentEmailNotification_ file name.
    ''' </summary>
    Private Sub cmdResendExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResendExcel.Click
        Dim intcollastord As Integer = 2345
        Try
            intcollastord = 2350
            Dim strtimesuffix As String
            intcollastord = 2355
            strtimesuffix = Format(Date.Now, "yyyyMMdd") & "_" & Format(Date.Now, "HHmmss")
            intcollastord = 2360
            If boluseRemoteReportsDirectories = True Then
                intcollastord = 2365
                Me.UltraGridExcelExporter1.Export(Me.ugReSend, strRemoteReportsDirectory & "\Reports\SentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2370
                MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "\Reports\SentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2375
            Else
                intcollastord = 2380
                Me.UltraGridExcelExporter1.Export(Me.ugReSend, strdefaultdir & "\Reports\SentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2385
                MessageBox.Show("File exported to: " & strdefaultdir & "\Reports\SentEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2390
            End If
            intcollastord = 2395
        Catch ex As Exception
            intcollastord = 2400
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.cmdResendExcel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2405
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same export pattern again, for ugNeverSend under a NeverSendEmailNotification_ file
    ''' name.
    ''' </summary>
    Private Sub cmdNeverExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeverExcel.Click
        Dim intcollastord As Integer = 2410
        Try
            intcollastord = 2415
            Dim strtimesuffix As String

            intcollastord = 2420
            strtimesuffix = Format(Date.Now, "yyyyMMdd") & "_" & Format(Date.Now, "HHmmss")
            intcollastord = 2425
            If boluseRemoteReportsDirectories = True Then
                intcollastord = 2430
                Me.UltraGridExcelExporter1.Export(Me.ugNeverSend, strRemoteReportsDirectory & "\Reports\NeverSendEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2435
                MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "\Reports\NeverSendEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2440
            Else
                intcollastord = 2445
                Me.UltraGridExcelExporter1.Export(Me.ugNeverSend, strdefaultdir & "\Reports\NeverSendEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2450
                MessageBox.Show("File exported to: " & strdefaultdir & "\Reports\NeverSendEmailNotification_" & strtimesuffix & ".xls")
                intcollastord = 2455
            End If
            intcollastord = 2460
        Catch ex As Exception
            intcollastord = 2465
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.cmdNeverExcel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2470
        End Try
    End Sub

    ''' <summary>
    ''' Asks listeners of the form's event to send emails, waits a fixed time, then calls
    ''' EmailMarkUnmarkLoadGrid and reports Done.
    ''' </summary>
    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        Dim intcollastord As Integer = 2475
        Try
            intcollastord = 2480
            ' RaiseEvent calls each attached handler in turn on this thread and does nothing when
            ' none is attached, so the steps below begin only after every handler returns.
            RaiseEvent frmEmailMarkUnmarkNet(0, "SendEmails", "")
            intcollastord = 2485
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            intcollastord = 2490
            ' Sleeps 5000 ms on the UI thread under a wait cursor. The form neither repaints nor
            ' responds during that time, and the default cursor is restored before the load.
            Thread.Sleep(5000)
            intcollastord = 2495
            System.Windows.Forms.Cursor.Current = Cursors.Default
            intcollastord = 2500
            EmailMarkUnmarkLoadGrid()
            intcollastord = 2505
            ' Done is shown whenever the load returns without an exception, whether or not any
            ' listener handled the event.
            MessageBox.Show("Done")
            intcollastord = 2510
        Catch ex As Exception
            intcollastord = 2515
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.cmdCreate_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intcollastord = 2520
        End Try
    End Sub

End Class
