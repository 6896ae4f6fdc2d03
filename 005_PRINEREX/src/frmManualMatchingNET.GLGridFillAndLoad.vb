' Loads the GL-side records (BANKORGL 'g' with Audit 0) into the GL grid and sets up the manual
' matching form around it. On load the form sets button visibility by database type, fills the
' bank grid and then the GL grid, zeroes the three currency totals and places controls relative to
' the split container's size. The data comes from an OleDb text query or from SQL Server stored
' procedures chosen by the site filter in cmbSite, and a saved per-account grid layout is applied
' if one exists. Toolbar handlers open column choosers and export the bank grid to Excel, and
' selecting bank rows sums their amounts and updates the difference against the GL total.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.Misc
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

#Region "Global Declarations"

#End Region

    ''' <summary>
    ''' The dataset is cleared first so a repeat call replaces the GL rows instead of adding the
    ''' same rows again on top of the old ones.
    ''' </summary>
    Public Sub FillGLGrid()
        Dim strSiteMM As String
        Dim lngsitenumberMM As Int64
        On Error GoTo procerr
        dsGLManMatching.Clear()

        ' intDatabase 1 runs a fixed text query through OleDb on cnnhomebrd, and 2 runs a stored
        ' procedure on cnnhome; any other value leaves the dataset empty but still applies a saved
        ' layout.
        Select Case intDatabase
            Case 1
                cmdGLManMatchingBRD.Connection = cnnhomebrd
                cmdGLManMatchingBRD.CommandType = CommandType.Text
                cmdGLManMatchingBRD.CommandText = "SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo, Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo From tblMasterBoth WHERE ((Audit)=0) AND ((BANKORGL)='g') Order By Date, CheckNumber"
                daGLManMatchingBRD.SelectCommand = cmdGLManMatchingBRD
                daGLManMatchingBRD.Fill(dsGLManMatching)
                ' The command builder is made after the adapter has its select command, which it
                ' needs to generate the update, insert and delete commands.
                cmdbuilderGLManMatchingBRD = New OleDbCommandBuilder(daGLManMatchingBRD)
                ugGLGrid.DataSource = dsGLManMatching
                ugGLGrid.DataBind()


            Case 2
                cmdGLManMatching.Connection = cnnhome
                cmdGLManMatching.CommandType = CommandType.StoredProcedure
                ' The same command object is reused on every call, so old parameters are removed;
                ' otherwise a site parameter from an earlier filter would be sent to a procedure
                ' that takes none.
                cmdGLManMatching.Parameters.Clear()

                ' With the site filter on, bolSiteAN_orNUM picks a text site (procedure 132) or a
                ' numeric site (procedure 130). Empty text, or non-numeric text in numeric mode,
                ' falls through to the unfiltered procedure 92. For example, "12A" in numeric mode
                ' fails IsNumeric and loads all sites.
                If bolSiteClicked = True Then
                    If bolSiteAN_orNUM = True Then
                        If Len(cmbSite.Text) < 1 Then
                            GoTo GoThere
                        End If


                        strSiteMM = cmbSite.Text

                        cmdGLManMatching.Parameters.AddWithValue("@strSiteMMAlphanumeric", strSiteMM)
                        cmdGLManMatching.CommandText = "sp_StoredProcedure132"
                    Else
                        If Len(cmbSite.Text) < 1 Then
                            GoTo GoThere
                        End If

                        If IsNumeric(cmbSite.Text) = False Then
                            GoTo GoThere
                        End If


                        ' IsNumeric accepts text such as "1.5", which CLng rounds to 2. A value
                        ' too large for Int64 raises an error, which goes to the handler and
                        ' leaves the grid with the cleared dataset.
                        lngsitenumberMM = CLng(cmbSite.Text)

                        cmdGLManMatching.Parameters.AddWithValue("@lngSiteMMNumeric", lngsitenumberMM)
                        cmdGLManMatching.CommandText = "sp_StoredProcedure130"
                    End If
                    ' Skips the GoThere label so the filtered CommandText is not overwritten with
                    ' the unfiltered procedure.
                    GoTo GoThereOne

                End If
GoThere:

                ' Also reached by falling through when no site filter was clicked, so the
                ' unfiltered procedure runs with no parameters.
                cmdGLManMatching.CommandText = "sp_StoredProcedure92"
GoThereOne:
                daGLManMatching.SelectCommand = cmdGLManMatching
                daGLManMatching.Fill(dsGLManMatching)

                cmdbuilderGLManMatching = New SqlCommandBuilder(daGLManMatching)
                ugGLGrid.DataSource = dsGLManMatching
                ugGLGrid.DataBind()
        End Select
        ' The path is strdefaultdir, "UserDefinedReports\", the account name and
        ' "_GLManMatch.xml", so strdefaultdir must end with a separator. The filter UI provider is
        ' assigned only when such a layout is found, and only after it is loaded.
        If System.IO.File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml") Then
            ugGLGrid.DisplayLayout.LoadFromXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_GLManMatch.xml")
            ugGLGrid.DisplayLayout.Override.FilterUIProvider = UltraGridFilterUIProvider1
        End If
        Exit Sub
' Any error shows a message and exits the method, so the grid keeps whatever was bound before the
' failure.
procerr:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET.FillGLGrid " & vbCrLf & _
    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' The follow-up edit buttons are shown only for database type 2. The grids are filled before
    ''' the totals and layout are set.
    ''' </summary>
    Private Sub frmManualMatchingNET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo procerr
        Select Case intDatabase
            Case 1
                cmdForceMatch.Visible = True
                btnEditFollowUpBank.Visible = False
                btnEditFollowUpGL.Visible = False
            Case 2
                cmdForceMatch.Visible = True
                btnEditFollowUpBank.Visible = True
                btnEditFollowUpGL.Visible = True

        End Select
        FillBankGrid()

        FillGLGrid()
        PVCurrencyBank.Value = 0
        PVCurrencyDiff.Value = 0
        PVCurrencyGL.Value = 0

        ' Puts the splitter 80 pixels above the bottom of the container, leaving about that much
        ' height for the lower panel.
        SplitContainer1.SplitterDistance = SplitContainer1.Height - 80

        ' Centres the difference column at half of Panel1's width minus 70. For a width of 1000
        ' this gives 430, so the GL controls sit at 580 and the bank controls at 280. Math.Abs
        ' keeps the position at or above zero when the panel is narrower than 140: a width of 100
        ' gives 20.
        cmdMatchBanktoGL.Left = Math.Abs(SplitContainer1.Panel1.Width / 2 - 70)
        PVCurrencyDiff.Left = Math.Abs(SplitContainer1.Panel1.Width / 2 - 70)

        cmdMatchGL.Left = cmdMatchBanktoGL.Left + 150
        PVCurrencyGL.Left = PVCurrencyDiff.Left + 150

        cmdMatchBank.Left = cmdMatchBanktoGL.Left - 150
        PVCurrencyBank.Left = PVCurrencyDiff.Left - 150

        lblMatchInstructions.Text = "Select records to match, then" & vbCrLf & "click a match button to the right"

        cmdForceMatch.Left = lblMatchInstructions.Left
        cmdForceMatch.Top = lblMatchInstructions.Top + lblMatchInstructions.Height + 2

        ' The site combo sits 200 pixels right of the GL total on the same row, with the filter
        ' and clear buttons 110 and a further 35 pixels to its right.
        cmbSite.Left = PVCurrencyGL.Left + 200
        cmbSite.Top = PVCurrencyGL.Top
        cmdFilterSites.Left = cmbSite.Left + 110
        cmdFilterSites.Top = cmbSite.Top
        cmdFilterSitesClear.Top = cmbSite.Top
        cmdFilterSitesClear.Left = cmdFilterSites.Left + 35
        Exit Sub
procerr:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET.frmManualMatchingNET_Load " & vbCrLf & _
    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Opens a modal chooser of the bank grid's columns and disposes the dialog once it closes.
    ''' </summary>
    Private Sub btnToolStripUGColumnsBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolStripUGColumnsBank.Click

        'Show a column chooser of all the columns for the band...
        Dim dlg As ColumnChooserDialog
        On Error GoTo procerr

        dlg = New ColumnChooserDialog
        Dim columnChooser As UltraGridColumnChooser = dlg.ColumnChooserControl
        columnChooser.SourceGrid = ugBankGrid
        columnChooser.CurrentBand = ugBankGrid.DisplayLayout.Bands(0)
        columnChooser.Style = ColumnChooserStyle.AllColumnsWithCheckBoxes
        'nice.. with three bands, this is how to turn on multiple band support... otherwise,
        'you will get the first band when you click on a column in the first band of a 
        'multi band grid..
        columnChooser.MultipleBandSupport = MultipleBandSupport.DisplayColumnsFromAllBands

        dlg.Size = New System.Drawing.Size(195, 300)
        dlg.Text = "Bank Hide/Display Columns"
        dlg.ShowDialog()
        dlg.Dispose()

        Exit Sub
procerr:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripUGColumnsBank_Click " & vbCrLf & _
    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Exports the bank grid to Unmatched_Bank_ followed by today's date as yyyyMMdd with an .xls
    ''' extension, and opens it with the associated application. A second export on the same day
    ''' uses the same file name. The remote directory gets a "\Reports\" added, while the local
    ''' default directory is expected to end with a separator.
    ''' </summary>
    Private Sub btnToolStripExcelBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolStripExcelBank.Click
        Try

            Try
                If boluseRemoteReportsDirectories = True Then
                    UltraGridExcelExporter1.Export(ugBankGrid, strRemoteReportsDirectory & "\Reports\Unmatched_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                    Diagnostics.Process.Start(strRemoteReportsDirectory & "\Reports\Unmatched_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                Else
                    UltraGridExcelExporter1.Export(ugBankGrid, globalstrdefaultdirVB & "Reports\Unmatched_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
                    Diagnostics.Process.Start(globalstrdefaultdirVB & "Reports\Unmatched_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")

                End If

            Catch ex As Exception

                ' Inside Try/Catch, Err is filled from the caught exception. Number 5 is treated
                ' as the file being exported but unable to open, so the message gives its path.
                ' Any other number is passed to the outer handler, which reports it.
                Select Case Err.Number


                    Case 5 'could not find file - cant start
                        If boluseRemoteReportsDirectories = True Then
                            MessageBox.Show("It appears you do not have the appropriate software to open the Excel file.  Your export file can be found at: " & strRemoteReportsDirectory & "\Reports\Unmatched_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls", "Error Opening File")
                        Else
                            MessageBox.Show("It appears you do not have the appropriate software to open the Excel file.  Your export file can be found at: " & globalstrdefaultdirVB & "\Reports\Unmatched_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls", "Error Opening File")
                        End If
                    Case Else
                        Throw

                End Select

            End Try

        Catch exOuter As Exception
            ' Reports errors from the export itself and any error rethrown by the inner handler,
            ' using the Err values taken from the exception.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripExcelBank_Click " & vbCrLf & _
        Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub btnToolStripUGColumnsGL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolStripUGColumnsGL.Click
        Dim dlg As ColumnChooserDialog
        On Error GoTo procerr

        dlg = New ColumnChooserDialog
        Dim columnChooser As UltraGridColumnChooser = dlg.ColumnChooserControl
        columnChooser.SourceGrid = ugGLGrid
        columnChooser.CurrentBand = ugGLGrid.DisplayLayout.Bands(0)
        columnChooser.Style = ColumnChooserStyle.AllColumnsWithCheckBoxes
        'nice.. with three bands, this is how to turn on multiple band support... otherwise,
        'you will get the first band when you click on a column in the first band of a 
        'multi band grid..
        columnChooser.MultipleBandSupport = MultipleBandSupport.DisplayColumnsFromAllBands

        dlg.Size = New System.Drawing.Size(195, 300)
        dlg.Text = "GL Hide/Display Columns"
        dlg.ShowDialog()
        dlg.Dispose()
        Exit Sub
procerr:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET.btnToolStripUGColumnsGL_Click " & vbCrLf & _
    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub
    ''' <summary>
    ''' Keeps the bank total in step with the selection. For example, selected amounts 100 and -40
    ''' give 60, and with a GL total of 75 the difference becomes -15. No selection gives 0. The
    ''' form-level sum and counter are reset on each multi-row pass. A cell whose Amount cannot be
    ''' added raises an error and goes to the handler. EnableButtons is called last, after both
    ''' totals are set.
    ''' </summary>
    Private Sub ugBankGrid_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugBankGrid.AfterSelectChange
        Dim row As UltraGridRow
        On Error GoTo procerr
        txtSelectedCountBank.Text = ugBankGrid.Selected.Rows.Count
        If ugBankGrid.Selected.Rows.Count > 0 Then
            If ugBankGrid.Selected.Rows.Count > 1 Then
                dblBankSelectedRowAmounts = 0
                intBankSelectedRowCounter = 0
                'Loop through the selected rows to add a group amount
                While intBankSelectedRowCounter <> ugBankGrid.Selected.Rows.Count
                    row = ugBankGrid.Selected.Rows(intBankSelectedRowCounter)
                    dblBankSelectedRowAmounts = dblBankSelectedRowAmounts + row.Cells("Amount").Value
                    intBankSelectedRowCounter = intBankSelectedRowCounter + 1
                End While
                PVCurrencyBank.Value = dblBankSelectedRowAmounts
            Else
                row = ugBankGrid.Selected.Rows(0)
                PVCurrencyBank.Value = row.Cells("Amount").Value
            End If
        Else
            PVCurrencyBank.Value = 0

        End If
        PVCurrencyDiff.Value = PVCurrencyBank.Value - PVCurrencyGL.Value


        EnableButtons()
        Exit Sub
procerr:
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmManualMatchingNET.ugBankGrid_AfterSelectChange " & vbCrLf & _
    Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
    End Sub


End Class
