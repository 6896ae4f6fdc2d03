Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports System.IO

''' <summary>
''' The report grid's Actions, Recurring, Pre-notes, Reversals and Quick Pay menu items and its auto-layout buttons.
''' Each hands its job to the screen or host command that does it elsewhere in the program: the recurring and
''' Quick Pay day items create the entries through frmRecurring and frmQuickPay, the host's jobs go out as CEVEvent.
''' Also the grid's change dates (frmChangeDates), export to Excel, print preview and user reports (frmUserReports,
''' frmLoadUserReport).
''' </summary>
Partial Public Class InteropUserControl

    'The day items are told apart by their names: NextDay is 1 business day ahead, ..., FiveDays 5.
    Private Shared Function DaysOf(ByVal item As Object) As Integer
        Return Array.FindIndex({"NextDay", "TwoDays", "ThreeDays", "FourDays", "FiveDays"}, Function(d) CType(item, ToolStripItem).Name.Contains(d)) + 1
    End Function

    'The sourceseq of each profile selected in the grid, when the report lists profiles (tblACHCEV).
    Private Function SelectedProfiles() As List(Of Long)
        Dim seqs As New List(Of Long)
        Dim def As String() = Nothing
        If ReportDefinitions.TryGetValue(Combo1.Text, def) AndAlso def(0) = "tblACHCEV" Then
            For Each row As UltraGridRow In UltraGrid1.Selected.Rows
                seqs.Add(CLng(row.Cells("sourceseq").Value))
            Next
        End If
        Return seqs
    End Function

    ''' <summary>Recurring payment, group 1 or 2: the entries of the selected profiles, 1 to 5 business days ahead.</summary>
    Private Sub RecurringDayItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        mnuActionsRecurGroupNextDay.Click, mnuActionsRecurGroupTwoDays.Click, mnuActionsRecurGroupThreeDays.Click, mnuActionsRecurGroupFourDays.Click, mnuActionsRecurGroupFiveDays.Click,
        mnuActionsRecurGroup2NextDay.Click, mnuActionsRecurGroup2TwoDays.Click, mnuActionsRecurGroup2ThreeDays.Click, mnuActionsRecurGroup2FourDays.Click, mnuActionsRecurGroup2FiveDays.Click,
        mnuRecurGroup1NextDayToolStripMenuItem.Click, mnuRecurGroup1TwoDaysToolStripMenuItem.Click, mnuRecurGroup1ThreeDaysToolStripMenuItem.Click, mngRecurGroup1FourDaysToolStripMenuItem.Click, mnuRecurGroup1FiveDaysToolStripMenuItem.Click,
        mnuRecurGroup2NextDayToolStripMenuItem.Click, mnuRecurGroup2TwoDaysToolStripMenuItem.Click, mnuRecurGroup2ThreeDaysToolStripMenuItem.Click, mnuRecurGroup2FourDaysToolStripMenuItem.Click, mnuRecurGroup2FiveDaysToolStripMenuItem.Click
        CreateRecurringEntries(DaysOf(sender), If(CType(sender, ToolStripItem).Name.Contains("Group2"), 2, 1), False)
    End Sub

    ''' <summary>Debit or credit pre-note: a zero-amount entry (the program's pre-note) for each selected profile, next business day.</summary>
    Private Sub PreNote_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuActionsDebitPreNote.Click, mnuActionsCreditPreNote.Click, mnuDebitPreNoteToolStripMenuItem.Click, mnuCreditPreNoteToolStripMenuItem.Click
        bolPrenoteDebit_or_Credit = CType(sender, ToolStripItem).Name.Contains("Debit") 'True: debit
        CreateRecurringEntries(1, 1, True)
    End Sub

    Private Sub CreateRecurringEntries(ByVal intDays As Integer, ByVal intGroup As Integer, ByVal bolPreNote As Boolean)
        Try
            Dim seqs As List(Of Long) = SelectedProfiles()
            UltraGrid1.PerformAction(UltraGridAction.ExitEditMode) 'frmRecurring clears the report's data set (dsRecords)
            Using frm As New frmRecurring
                frm.LoadRecurringGrid()
                frm.CreateRecurringEntries(intDays, intGroup, seqs, bolPreNote, bolPrenoteDebit_or_Credit)
            End Using
            cmdRun_Click(Me, EventArgs.Empty) 'frmRecurring loads its profiles through the report's data set
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.CreateRecurringEntries " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Quick Pay: the entries of the profiles' Quick Pay amounts, 1 to 5 business days ahead.</summary>
    Private Sub QuickPayDayItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNextDayQuickPay.Click, mnuTwoDaysQuickPay.Click, mnuThreeDaysQuickPay.Click, mnuFourDaysQuickPay.Click, mnuFiveDaysQuickPay.Click
        Try
            Using frm As New frmQuickPay
                frm.LoadQPGrid()
                frm.CreateQuickPayEntries(DaysOf(sender))
            End Using
            cmdRun_Click(Me, EventArgs.Empty)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.QuickPayDayItem_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Edit a Record: frmEditRecord on the grid's active transaction, then the report runs again.</summary>
    Private Sub BankRecEditToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BankRecEditToolStripMenuItem.Click
        Dim def As String() = Nothing
        If UltraGrid1.ActiveRow Is Nothing OrElse Not ReportDefinitions.TryGetValue(Combo1.Text, def) OrElse def(0) <> "tblmasterboth" Then
            MsgBox("Please select a record.")
            Exit Sub
        End If
        lngEditSourceseq = CLng(UltraGrid1.ActiveRow.Cells("sourceseq").Value)
        Using frm As New frmEditRecord
            frm.ShowDialog()
        End Using
        cmdRun_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The menus of the report that the ribbon or a menu flagged before opening it (frmMainNET's pre-notes and reversals
    ''' items): each flag shows its menus on this report, and is spent.
    ''' </summary>
    Friend Sub ShowFlaggedMenus()
        For Each item As ToolStripItem In New ToolStripItem() {mnuPrenotesToolStripMenuItem, sepActionsPRenotes, mnuActionsDebitPreNote, mnuActionsCreditPreNote}
            item.Visible = bolPreNoteMenuClicked
        Next
        For Each item As ToolStripItem In New ToolStripItem() {mnuRecurringToolStripMenuItem, sepActionsRecurring, mnuActionsRecurGroup, mnuActionsRecurGroup2}
            item.Visible = bolRecurringMenuClicked
        Next
        mnuReversalsToolStripMenuItem.Visible = bolShowReversalsRptsMenu
        bolPreNoteMenuClicked = False
        bolRecurringMenuClicked = False
        bolShowReversalsRptsMenu = False
    End Sub

    ''' <summary>Change dates: frmChangeDates asks the new date, which becomes the date of each selected transaction.</summary>
    Private Sub ChangeDates_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuChangeDates.Click, btnChangeDates.Click
        Try
            If UltraGrid1.Selected.Rows.Count = 0 Then
                MsgBox("No Records Selected")
                Exit Sub
            End If
            bolChangeDateApplyClicked = False
            Using frm As New frmChangeDates
                frm.ShowDialog()
            End Using
            If bolChangeDateApplyClicked = False Then Exit Sub
            For Each row As UltraGridRow In UltraGrid1.Selected.Rows
                Select Case intDatabase
                    Case 1
                        commandbrd.Parameters.Clear()
                        commandbrd.CommandText = "UPDATE tblmasterboth SET [Date] = ? WHERE sourceseq = ?"
                        commandbrd.Parameters.AddWithValue("@date", dtNewChangeDate.Date)
                        commandbrd.Parameters.AddWithValue("@seq", row.Cells("sourceseq").Value)
                        commandbrd.ExecuteNonQuery()
                    Case 2
                        command2.Parameters.Clear()
                        command2.CommandText = "UPDATE tblmasterboth SET [Date] = @date WHERE sourceseq = @seq"
                        command2.Parameters.AddWithValue("@date", dtNewChangeDate.Date)
                        command2.Parameters.AddWithValue("@seq", row.Cells("sourceseq").Value)
                        command2.ExecuteNonQuery()
                End Select
            Next
            cmdRun_Click(sender, e)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.ChangeDates_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Export to Excel (also the ribbon's): the grid as shown, to an .xlsx in the account's Reports folder, then opened.</summary>
    Private Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportToExcel.Click, ExcelExportToolStripMenuItem.Click
        Try
            Dim strFilename As String = If(boluseRemoteReportsDirectories, strRemoteReportsDirectory, strdefaultdir) & "Reports\" & straccountname & "_" & strrptnamefrmmainNET & "_" & Format(Date.Now, "yyyyMMdd_HHmmss") & ".xlsx"
            UltraGridExcelExporter1.Export(UltraGrid1, strFilename)
            MessageBox.Show("File exported to: " & strFilename)
            If OpenExcelToolStripMenuItem.Checked Then System.Diagnostics.Process.Start(strFilename)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnExportToExcel_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Print: the grid's pages in the print preview, from which they print.</summary>
    Private Sub btnPrintToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrintToolStripButton.Click
        Try
            UltraGridPrintDocument1.Header.TextCenter = straccountname & " - " & strrptnamefrmmainNET
            UltraGridPrintDocument1.Footer.TextLeft = CStr(Date.Now)
            UltraGridPrintDocument1.Footer.TextRight = Environment.UserName
            UltraGridPrintDocument1.Grid = UltraGrid1
            UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
            UltraPrintPreviewDialog1.ShowDialog(Me)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnPrintToolStripButton_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Save User Report: the grid's layout, named and stored with its period by frmUserReports.</summary>
    Private Sub SaveUserReportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveUserReportToolStripMenuItem.Click
        Try
            Directory.CreateDirectory(strdefaultdir & "UserDefinedReports")
            strform1reportname = strrptnamefrmmainNET
            strtemplayoutpath = strdefaultdir & "UserDefinedReports\" & straccountname & "_templayout.xml"
            UltraGrid1.DisplayLayout.SaveAsXml(strtemplayoutpath)
            Using frm As New frmUserReports
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.SaveUserReportToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Load User Report: the report chosen in frmLoadUserReport runs for its stored period, in its saved layout.</summary>
    Private Sub LoadUserReportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoadUserReportToolStripMenuItem.Click
        Try
            bolisuserlayout = False
            Using frm As New frmLoadUserReport
                frm.ShowDialog()
            End Using
            If bolisuserlayout = False Then Exit Sub
            Combo1.Text = struserrpt2
            If bolloaduserrptdate Then
                Combo2.SelectedIndex = Combo2.Items.Count - 1 'the dates below
                UltraDateTimeEditorFrom.Value = datefrom
                UltraDateTimeEditorTo.Value = dateto
            Else
                Combo2.Text = strflddatechoice
            End If
            cmdRun_Click(sender, e)
            UltraGrid1.DisplayLayout.LoadFromXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_" & struserlayoutname & "_" & struserrpt2 & ".XML")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.LoadUserReportToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    'The host's jobs, raised as the grid raises its other commands (CEV2 passes them on as frmMainEvent2).
    Private Sub ReversalsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReversalsToolStripMenuItem.Click, mnuReversalsToolStripMenuItem.Click
        RaiseEvent CEVEvent(0, "ADVANCEDREVERSALS", "")
    End Sub

    Private Sub EditSiteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditSiteToolStripMenuItem.Click
        RaiseEvent CEVEvent(0, "MNUSITESSITESETUP", "")
    End Sub

    Private Sub FidelityUseraccountRelationshipsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FidelityUseraccountRelationshipsToolStripMenuItem.Click
        RaiseEvent CEVEvent(0, "SHOWFIDELITYRELATIONSHIPS", "")
    End Sub

    Private Sub FidelityResendByUserToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FidelityResendByUserToolStripMenuItem.Click
        RaiseEvent CEVEvent(0, "FIDELITYTRANSMIT", "")
    End Sub

    'The report's own layout, applied each time the report runs (cmdRun_Click).
    Friend Function AutoLayoutPath(ByVal strReport As String) As String
        Return strdefaultdir & "UserDefinedReports\" & straccountname & "_" & strReport & ".xml"
    End Function

    Private Sub cmdSaveAutoLayout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSaveAutoLayout.Click
        Try
            Directory.CreateDirectory(strdefaultdir & "UserDefinedReports")
            UltraGrid1.DisplayLayout.SaveAsXml(AutoLayoutPath(strrptnamefrmmainNET))
            MsgBox("Layout saved.", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.cmdSaveAutoLayout_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub btnClearAutoLayout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearAutoLayout.Click
        Try
            If File.Exists(AutoLayoutPath(strrptnamefrmmainNET)) Then
                File.Delete(AutoLayoutPath(strrptnamefrmmainNET))
                MsgBox("Layout cleared." & vbNewLine & "The default layout will be applied the next time you enter this account.", MsgBoxStyle.OkOnly)
            End If
            UltraGrid1.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.InteropUserControl.btnClearAutoLayout_Click " & vbCrLf & Err.Description & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
