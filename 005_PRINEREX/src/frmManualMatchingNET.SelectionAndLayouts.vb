Imports System.io

Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only intDatabase values 1 and 2 are handled; for any other value both DataSets are left as
    ''' they are. If either DataSet is Nothing, Clear raises an error, the handler takes over, and
    ''' the New DataSet assignments never run.
    ''' </summary>
    Public Sub ClearGrids()
5300:   On Error GoTo ErrorHandler
        Dim intLoop As Integer

5305:   Select Case intDatabase
            ' Case 1 and case 2 run the same four steps: empty the old DataSets, then point both
            ' fields at new, empty instances. Any grid or variable still holding an old instance
            ' sees it emptied rather than swapped out.
            Case 1
5310:           Call dsBankManMatching.Clear()
5315:           Call dsGLManMatching.Clear()
5320:           dsBankManMatching = New DataSet
5325:           dsGLManMatching = New DataSet
            ' This branch repeats case 1 step for step, so the two database values currently
            ' behave identically here.
            Case 2

                'us bank
5335:           Call dsBankManMatching.Clear()
5340:           Call dsGLManMatching.Clear()
5345:           dsBankManMatching = New DataSet
5350:           dsGLManMatching = New DataSet
        End Select

        ' Exit Sub keeps a successful run from falling into the handler below. Every routine in
        ' this class uses the same pattern.
        Exit Sub
' Err.Erl reports the numeric label of the failing statement. For example, it reports 5310 if
' dsBankManMatching is Nothing when Clear is called, so the message pinpoints which step failed.
ErrorHandler:
5360:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ClearGrids " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub
    ''' <summary>
    ''' ClearGrids has its own handler, so errors inside it are reported there and not here. It does
    ''' not reset the totals or the filters and sorting, which keep their current values.
    ''' </summary>
    Private Sub btnClearGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearGrid.Click
5370:   On Error GoTo ErrorHandler

5375:   Call ClearGrids()

5380:   Exit Sub
' This handler is reached only if the call to ClearGrids itself fails.
ErrorHandler:
5385:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearGrid_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Rows.All hands every bank row to the selection in a single AddRange call, rather than
    ''' selecting the rows one at a time.
    ''' </summary>
    Private Sub btnSelectAllBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAllBank.Click
5395:   On Error GoTo ErrorHandler

5400:   ugBankGrid.Selected.Rows.AddRange(ugBankGrid.Rows.All)

5405:   Exit Sub
ErrorHandler:
5410:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnSelectAllBank_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Only the selection is emptied; the rows stay in the bank grid.
    ''' </summary>
    Private Sub btnUnselectAllBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnselectAllBank.Click
5420:   On Error GoTo ErrorHandler

5425:   ugBankGrid.Selected.Rows.Clear()

5430:   Exit Sub
ErrorHandler:
5435:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnUnselectAllBank_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' This mirrors the bank select-all for the GL grid.
    ''' </summary>
    Private Sub btnSelectAllGL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAllGL.Click
5445:   On Error GoTo ErrorHandler

5450:   ugGLGrid.Selected.Rows.AddRange(ugGLGrid.Rows.All)

5455:   Exit Sub
ErrorHandler:
5460:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnSelectAllGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Only the GL selection is emptied; the GL rows themselves are kept.
    ''' </summary>
    Private Sub btnUnselectAllGL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnselectAllGL.Click
5470:   On Error GoTo ErrorHandler

5475:   ugGLGrid.Selected.Rows.Clear()

5480:   Exit Sub
ErrorHandler:
5485:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnUnselectAllGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    'save parameters to ultra grading layout
    Private Sub btnBankSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBankSaveLayout.Click
5495:   On Error GoTo ErrorHandler

5500:   Call ugBankGrid.DisplayLayout.SaveAsXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml")
5505:   Call MsgBox("Layout saved.", MsgBoxStyle.OkOnly, "Harbor Reconcile")

5510:   Exit Sub
' The confirmation comes after SaveAsXml, so a failed write jumps here and "Layout saved." is
' never shown.
ErrorHandler:
5515:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnBankSaveLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub
    ''' <summary>
    ''' The path is strdefaultdir, then "UserDefinedReports\", then the account name and a fixed
    ''' suffix, with no separator added after strdefaultdir. For example, "D:\Rec\" and account
    ''' "ACC1" give D:\Rec\UserDefinedReports\ACC1_GLManMatch.xml. Each account therefore keeps its
    ''' own layout file.
    ''' </summary>
    Private Sub btnGLSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGLSaveLayout.Click
5525:   On Error GoTo ErrorHandler

5530:   Call ugGLGrid.DisplayLayout.SaveAsXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml")
5535:   Call MsgBox("Layout saved.", MsgBoxStyle.OkOnly, "Harbor Reconcile")

5540:   Exit Sub
' This handler catches failures of the GL layout write.
ErrorHandler:
5545:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnGLSaveLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    'clear parameters
    Private Sub btnClearBankLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearBankLayout.Click
5555:   On Error GoTo ErrorHandler

5560:   If File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml") = True Then
5565:       Call File.Delete(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml")
5570:       Call MsgBox("Layout cleared." & vbNewLine & "The default layout will be applied the next time you enter this account.", MsgBoxStyle.OkOnly, "Harbor Reconcile")
        Else
        End If

5585:   Call ugBankGrid_InitializeLayout(sender, eUGarg)
5590:   Call ugBankGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

5595:   Exit Sub
' File.Delete runs before the message and the grid reset, so a failed delete lands here and skips
' both the re-initialisation and the filter clearing.
ErrorHandler:
5600:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearBankLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub
    ''' <summary>
    ''' When no saved file exists, the empty Else shows no message, but the grid is still
    ''' re-initialised and its filters cleared. InitializeLayout is called directly with the button
    ''' as sender and the form-level eUGarg, not the click's own arguments. Deleting the file only
    ''' changes what loads on the next visit to the account.
    ''' </summary>
    Private Sub btnClearGLLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearGLLayout.Click
5610:   On Error GoTo ErrorHandler

5615:   If File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml") = True Then
5620:       Call File.Delete(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml")
5625:       Call MsgBox("Layout cleared." & vbNewLine & "The default layout will be applied the next time you enter this account.", MsgBoxStyle.OkOnly, "Harbor Reconcile")
        Else
        End If

5640:   Call ugGLGrid_InitializeLayout(sender, eUGarg)
5645:   Call ugGLGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

5650:   Exit Sub
' This handler catches failures of the GL file check, the delete or the layout re-initialisation.
ErrorHandler:
5655:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.btnClearGLLayout_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' The count boxes receive the Integer 0, which is converted to the text "0" on assignment.
    ''' </summary>
    Public Sub ResetTotals()
5665:   On Error GoTo ErrorHandler

5670:   PVCurrencyBank.Value = 0
5675:   PVCurrencyGL.Value = 0
5680:   PVCurrencyDiff.Value = 0
5685:   txtSelectedCountBank.Text = 0
5690:   txtSelectedCountGL.Text = 0
5695:   PVCurrencyDiff.Value = 0

5700:   Exit Sub
' An error on any assignment stops the rest, leaving later totals showing their old values.
ErrorHandler:
5705:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ResetTotals " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Only band 0 is touched, and only its filters and sort order; column widths, order and
    ''' visibility stay as they are.
    ''' </summary>
    Public Sub ClearLayouts()
5715:   On Error GoTo ErrorHandler

5720:   Call ugGLGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
5725:   Call ugBankGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()

5730:   Call ugGLGrid.DisplayLayout.Bands(0).SortedColumns.Clear()
5735:   Call ugBankGrid.DisplayLayout.Bands(0).SortedColumns.Clear()

5740:   Exit Sub
' The steps run in order: GL filters, bank filters, GL sort, bank sort. An error stops everything
' after it; a failure at 5720, for example, leaves all four untouched.
ErrorHandler:
5745:   MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ClearLayouts " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

End Class
