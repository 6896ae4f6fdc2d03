' Loads email-status records into an Infragistics grid from one of two databases and lets the user
' set a status code on selected rows, then writes the changes back. intDatabase picks the path: 1
' uses the OleDb command, adapter and cnnhomebrd connection, and 2 uses the SqlClient set with
' cnnhome. Both load routines and all three mark handlers switch on it, so it must be set before
' any of them run. Each load builds a fresh dsEmailMarkUnmark from strEmailSQL or strEmailNeverSQL
' and attaches a command builder so the adapter can later save edits. The mark handlers write 1, 2
' or 5 into Email_Status of the selected rows, push the DataSet through the same adapter, then
' reload the grid from strEmailSQL.
Imports System.Data.SqlClient
Imports System.Data.OleDB
Partial Public Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads the grid from strEmailSQL. Replacing the DataSet rather than refilling it drops
    ''' earlier rows and row states, so a later Update only sees edits made after this load. If
    ''' intDatabase is neither 1 nor 2, no query runs and the grid is bound to an empty DataSet.
    ''' </summary>
    Sub EmailMarkUnmarkLoadGrid()
140:
        Try
145:
            ' Resets the edit flag that the CellChange handler raises, since freshly loaded rows
            ' hold no user edits.
            bolCellChanged = False
150:
            dsEmailMarkUnmark.Clear()
155:
            ' With a new DataSet, Fill creates a fresh default table named Table, which the
            ' adapter's Update(DataSet) call later writes back.
            dsEmailMarkUnmark = New DataSet
160:
            Select Case intDatabase
                Case 1
165:
                    cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
170:
                    cmdEmailMarkUnmarkBRD.CommandText = strEmailSQL
175:
                    daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
180:
                    daEmailMarkUnmarkBRD.Fill(dsEmailMarkUnmark)
185:
                    ' The OleDbCommandBuilder generates insert, update and delete commands from
                    ' the select text when daEmailMarkUnmarkBRD.Update runs. It must be made after
                    ' SelectCommand is set, and the query must return a key column for the
                    ' generated update to work.
                    cmdbuilderEmailMarkUnmarkBRD = New OleDbCommandBuilder(daEmailMarkUnmarkBRD)

190:
                Case 2
195:
                    cmdEmailMarkUnmark.Connection = cnnhome
200:
                    cmdEmailMarkUnmark.CommandText = strEmailSQL
205:
                    daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
210:
                    daEmailMarkUnmark.Fill(dsEmailMarkUnmark)
215:
                    ' Same builder step for the SqlClient adapter, so the mark handlers can call
                    ' daEmailMarkUnmark.Update.
                    cmdbuilderEmailMarkUnmark = New SqlCommandBuilder(daEmailMarkUnmark)
220:
            End Select
225:
            ' Binding the whole DataSet shows its first table as band 0, which InitializeLayout
            ' then formats.
            UltraGrid1.DataSource = dsEmailMarkUnmark
230:
            UltraGrid1.DataBind()
235:
        Catch ex As Exception
240:
            ' Erl() gives the last numeric label passed, which locates the failing step. The
            ' message is built from Err rather than from ex.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.EmailMarkUnmarkLoadGrid " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
245:
        End Try
    End Sub
    Private Sub UltraGrid1_CellChange(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.CellChange
250:
        Try
255:
            ' Records that the user edited a cell since the last load. Both load routines reset it
            ' to False.
            bolCellChanged = True
260:
        Catch ex As Exception
265:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.UltraGrid1_CellChange " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
270:
        End Try

    End Sub

    ''' <summary>
    ''' Formats the grid each time a data source is bound. Columns are looked up by name, so if the
    ''' query lacks one of them the lookup throws, the remaining settings are skipped and the error
    ''' box appears.
    ''' </summary>
    Private Sub UltraGrid1_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
275:
        Try
280:
            UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
285:
            UltraGrid1.DisplayLayout.Override.ActiveRowAppearance.Reset()
290:
            UltraGrid1.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
295:
            UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
300:
            UltraGrid1.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
305:
            UltraGrid1.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
310:
            ' The filter row uses this provider control for its filter dropdowns.
            UltraGrid1.DisplayLayout.Override.FilterUIProvider = UltraGridFilterUIProvider1
315:
            UltraGrid1.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record ID"
320:
            UltraGrid1.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
325:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Address"
330:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"
335:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "ID"
340:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
345:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Text20").Hidden = True
350:
            ' These display columns are made read-only. Email_Status is also disabled, so its
            ' value changes only through the mark buttons.
            UltraGrid1.DisplayLayout.Bands(0).Columns("Date").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
355:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Description").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
360:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Text1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
365:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Amount").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
370:
            UltraGrid1.DisplayLayout.Bands(0).Columns("Email_Status").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
375:
            Dim ValueList As Infragistics.Win.ValueList
380:
            ' Maps stored status codes to display text: 1 is Send, 2 is Hold and 5 is Never,
            ' matching the values the mark handlers write.
            ValueList = UltraGrid1.DisplayLayout.ValueLists.Add
385:
            ValueList.ValueListItems.Add(1, "Send Email")
390:
            ValueList.ValueListItems.Add(2, "Don't send Email - Hold")
395:
            ValueList.ValueListItems.Add(5, "Don't send Email - Ever")

400:
            ' DropDownList limits the cell to list entries and shows the item text instead of the
            ' stored number.
            With UltraGrid1.DisplayLayout.Bands(0).Columns("Email_Status")
405:
                .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
410:
                .ValueList = ValueList
415:
                .AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            End With
420:
            ' Sizes columns using only the rows currently visible, not every row in the band.
            UltraGrid1.DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

425:
        Catch ex As Exception
430:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.UltraGrid1_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
435:
        End Try
    End Sub
    Private Sub btnMarkAll_Click(sender As System.Object, e As System.EventArgs) Handles btnMarkAll.Click
440:
        Try
445:
            ' Selecting every row makes the next mark button act on the whole result set.
            UltraGrid1.Selected.Rows.AddRange(UltraGrid1.Rows.All)
450:
        Catch ex As Exception
455:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnMarkAll_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
460:
        End Try
    End Sub

    Private Sub btnUnmarkAll_Click(sender As System.Object, e As System.EventArgs) Handles btnUnmarkAll.Click
465:
        Try
470:
            ' Only the grid selection is cleared; no status values change.
            UltraGrid1.Selected.Rows.Clear()
475:
        Catch ex As Exception
480:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnUnmarkAll_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
485:
        End Try
    End Sub
    ''' <summary>
    ''' Sets the selected rows to status 1 and saves them. Example: with three rows selected the
    ''' prompt reads 3 record(s); after OK each row's Email_Status becomes 1, Update sends one
    ''' UPDATE per changed row, and the grid reloads.
    ''' </summary>
    Private Sub btnMarkSend_Click(sender As System.Object, e As System.EventArgs) Handles btnMarkSend.Click
490:
        Try
495:
            ' Guards against an empty selection before prompting, so no save or reload happens.
            If UltraGrid1.Selected.Rows.Count < 1 Then
500:
                MessageBox.Show("Please select rows prior to marking")
505:
                Exit Sub
510:
            End If
515:
            Dim mrcMsgBoxResult As DialogResult
520:
            mrcMsgBoxResult = MessageBox.Show("You are about to update " & UltraGrid1.Selected.Rows.Count & " record(s) to be marked Send.  Click OK to continue, Cancel to Cancel", "Confirm Mark Send", MessageBoxButtons.OKCancel)
525:
            ' With OKCancel, closing the box also returns Cancel, so that aborts too and no rows
            ' change.
            If mrcMsgBoxResult = DialogResult.Cancel Then
530:
                Exit Sub
535:
            End If
540:
            Dim ur As Infragistics.Win.UltraWinGrid.UltraGridRow
545:
            For Each ur In UltraGrid1.Selected.Rows
550:
                ur.Cells("Email_Status").Value = 1
555:
            Next
560:
            ' Commits any pending cell edit in the grid to the DataSet so Update sees every
            ' change.
            UltraGrid1.UpdateData()

565:
            ' Writes through the adapter that did the last fill. The command builder attached
            ' during that load supplies the update SQL.
            Select Case intDatabase
                Case 1

570:
                    daEmailMarkUnmarkBRD.Update(dsEmailMarkUnmark)
575:
                Case 2

580:
                    daEmailMarkUnmark.Update(dsEmailMarkUnmark)
585:
            End Select

590:
            ' The reload always uses strEmailSQL, so if the Nevers list was shown, the grid
            ' returns to the main list afterwards.
            EmailMarkUnmarkLoadGrid()
595:
        Catch ex As Exception
600:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnMarkSend_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
605:
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as Mark Send, but writes status 2, shown as Hold.
    ''' </summary>
    Private Sub btnMarkHold_Click(sender As System.Object, e As System.EventArgs) Handles btnMarkHold.Click
610:
        Try
615:
            If UltraGrid1.Selected.Rows.Count < 1 Then
620:
                MessageBox.Show("Please select rows prior to marking")
625:
                Exit Sub
630:
            End If
635:
            Dim mrcMsgBoxResult As DialogResult
640:
            mrcMsgBoxResult = MessageBox.Show("You are about to update " & UltraGrid1.Selected.Rows.Count & " record(s) to be marked Hold.  Click OK to continue, Cancel to Cancel", "Confirm Mark Hold", MessageBoxButtons.OKCancel)
645:
            If mrcMsgBoxResult = DialogResult.Cancel Then
650:
                Exit Sub
655:
            End If
660:
            Dim ur As Infragistics.Win.UltraWinGrid.UltraGridRow
665:
            For Each ur In UltraGrid1.Selected.Rows
670:
                ur.Cells("Email_Status").Value = 2
675:
            Next
680:
            UltraGrid1.UpdateData()

685:
            Select Case intDatabase
                Case 1

690:
                    daEmailMarkUnmarkBRD.Update(dsEmailMarkUnmark)
695:
                Case 2

700:
                    daEmailMarkUnmark.Update(dsEmailMarkUnmark)
705:
            End Select

710:
            EmailMarkUnmarkLoadGrid()
715:
        Catch ex As Exception
720:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnMarkHold_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
725:
        End Try
    End Sub

    ''' <summary>
    ''' Same flow with status 5, shown as Never. After saving it reloads the main list, not the
    ''' Nevers list.
    ''' </summary>
    Private Sub btnMarkNever_Click(sender As System.Object, e As System.EventArgs) Handles btnMarkNever.Click
730:
        Try
735:
            If UltraGrid1.Selected.Rows.Count < 1 Then
740:
                MessageBox.Show("Please select rows prior to marking")
745:
                Exit Sub
750:
            End If
755:
            Dim mrcMsgBoxResult As DialogResult
760:
            mrcMsgBoxResult = MessageBox.Show("You are about to update " & UltraGrid1.Selected.Rows.Count & " record(s) to be marked Never.  Click OK to continue, Cancel to Cancel", "Confirm Mark Never", MessageBoxButtons.OKCancel)
765:
            If mrcMsgBoxResult = DialogResult.Cancel Then
770:
                Exit Sub
775:
            End If
780:
            Dim ur As Infragistics.Win.UltraWinGrid.UltraGridRow
785:
            For Each ur In UltraGrid1.Selected.Rows
790:
                ur.Cells("Email_Status").Value = 5
795:
            Next
800:
            UltraGrid1.UpdateData()

805:
            Select Case intDatabase
                Case 1

810:
                    daEmailMarkUnmarkBRD.Update(dsEmailMarkUnmark)
815:
                Case 2

820:
                    daEmailMarkUnmark.Update(dsEmailMarkUnmark)
825:
            End Select

830:
            EmailMarkUnmarkLoadGrid()
835:
        Catch ex As Exception
840:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnMarkNever_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
845:
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as EmailMarkUnmarkLoadGrid, but fills from strEmailNeverSQL. The command builder
    ''' is rebuilt, so saves made from this view use the adapter holding the Nevers select text.
    ''' </summary>
    Sub EmailMarkUnmarkLoadNevers()
850:
        Try
855:
            bolCellChanged = False
860:
            dsEmailMarkUnmark.Clear()
865:
            dsEmailMarkUnmark = New DataSet
870:
            Select Case intDatabase
                Case 1

875:
                    cmdEmailMarkUnmarkBRD.Connection = cnnhomebrd
880:
                    cmdEmailMarkUnmarkBRD.CommandText = strEmailNeverSQL
885:
                    daEmailMarkUnmarkBRD.SelectCommand = cmdEmailMarkUnmarkBRD
890:
                    daEmailMarkUnmarkBRD.Fill(dsEmailMarkUnmark)
895:
                    cmdbuilderEmailMarkUnmarkBRD = New OleDbCommandBuilder(daEmailMarkUnmarkBRD)

900:
                Case 2
905:
                    cmdEmailMarkUnmark.Connection = cnnhome
910:
                    cmdEmailMarkUnmark.CommandText = strEmailNeverSQL
915:
                    daEmailMarkUnmark.SelectCommand = cmdEmailMarkUnmark
920:
                    daEmailMarkUnmark.Fill(dsEmailMarkUnmark)
925:
                    cmdbuilderEmailMarkUnmark = New SqlCommandBuilder(daEmailMarkUnmark)
930:
            End Select
935:
            UltraGrid1.DataSource = dsEmailMarkUnmark
940:
            UltraGrid1.DataBind()
945:
        Catch ex As Exception
950:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.EmailMarkUnmarkLoadNevers " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
955:
        End Try
    End Sub

    ''' <summary>
    ''' Switches the grid to the Nevers query. The mark buttons still act on rows selected in this
    ''' view.
    ''' </summary>
    Private Sub btnShowNever_Click(sender As System.Object, e As System.EventArgs) Handles btnShowNever.Click
960:
        Try
965:
            EmailMarkUnmarkLoadNevers()
970:
        Catch ex As Exception
975:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnShowNever_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
980:
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the main list and discards any grid edits not yet saved through a mark button.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
985:
        Try
990:
            EmailMarkUnmarkLoadGrid()
995:
        Catch ex As Exception
1000:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmEmailMarkUnmarkNet.btnRefresh_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
1005:
        End Try
    End Sub
End Class
