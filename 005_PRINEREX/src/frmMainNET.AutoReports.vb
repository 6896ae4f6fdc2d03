' Runs saved report definitions without user interaction by driving the frmrpts report form. Each
' routine reads its settings from the backend chosen by intDatabase: 1 uses the OleDb connection
' cnnhomebrd and 2 uses the SqlClient connection cnnhome. It then fills frmrpts' combo boxes and
' date editors, calls its cmdRun_Click handler, optionally loads a saved grid layout, and exports
' UltraGrid1 to .xls or .csv. AutoReportCIM takes its settings from the
' tblcustomimportmenuselections row for a menu selection, while AutoExportUnimportable uses the
' tblPersistent2 row and a caller-supplied import number range. Both routines raise the shared
' bolRunningAutomatedReports flag while they run and lower it in Finally, so other code can tell
' that an automated run is in progress.
Imports System.IO
Imports System.ComponentModel
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "Automated Reports"

    ''' <summary>
    ''' Runs the automated report configured for menu selection intactivemenu. It returns quietly
    ''' when no settings row exists, and only the first matching row is used.
    ''' </summary>
    Public Sub AutoReportCIM(ByVal intactivemenu As Integer)
        Try


            Dim bolUseUniqueFilename As Boolean
            Dim bolUseRelativeDate As Boolean
            Dim dtmDateFrom As Date
            Dim dtmDateTo As Date
            Dim dtmTimeStart As DateTime
            Dim strReportName As String
            Dim strReportType As String
            Dim strFileDirectory As String
            Dim strFileName As String
            Dim strFileUniqueType As String
            Dim strFileUniqueTime As String
            Dim cmdImportDef1 As New SqlClient.SqlCommand
            Dim dadImportDef1 As New SqlClient.SqlDataAdapter
            Dim cmdOLEDB1 As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
            Dim dadOLEDB1 As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
            Dim rsPersistent As New DataSet
            Dim dtrPersistent As DataRow
            Dim strLayoutPath As String
            Dim intExportOption As Integer
            Dim cmdOLEDBImportID As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
            Dim cmdSQLImportID As New SqlClient.SqlCommand
            Dim eventargs As New EventArgs
            Dim intGlobalActiveMenu As Integer


            ' Captured once, so the unique file name suffix reflects when the run started rather
            ' than when the export happened.
            dtmTimeStart = Now()

            intGlobalActiveMenu = intactivemenu

            ' Set before any query so the flag stays up for the whole run. Finally clears it on
            ' every exit path, including the early Exit Sub below.
            bolRunningAutomatedReports = True

            ' Runs the same query against either backend, with the menu value concatenated into
            ' the SQL text as a number. Any other intDatabase value leaves the DataSet without a
            ' table, so the Tables(0) access below throws into the Catch.
            Select Case intDatabase

                Case 1
                    cmdOLEDB1.Connection = cnnhomebrd
                    cmdOLEDB1.CommandText = "Select * from tblcustomimportmenuselections where fldselection = " & intGlobalActiveMenu & ""
                    dadOLEDB1.SelectCommand = cmdOLEDB1
                    dadOLEDB1.Fill(rsPersistent)

                Case 2
                    cmdImportDef1.Connection = cnnhome
                    cmdImportDef1.CommandText = "Select * from tblcustomimportmenuselections where fldselection = " & intGlobalActiveMenu & ""
                    dadImportDef1.SelectCommand = cmdImportDef1
                    dadImportDef1.Fill(rsPersistent)
            End Select


            ' No configuration for this menu selection means there is nothing to run; Finally
            ' still resets the flag.
            If rsPersistent.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If


            dtrPersistent = rsPersistent.Tables(0).Rows(0)

            ' In shrink-wrap mode, fldAutoReportShrinkWrapName picks the report, and the grid
            ' layout file path is looked up in tbluserreports by the custom report name. Item
            ' values go through implicit conversion, so a DBNull in any of these columns throws
            ' into the Catch.
            Dim bolShrinkwrap As Boolean = dtrPersistent.Item("fldAutoReportCustom_ShrinkWrap")
            Dim strReportLayoutPath As String

            If bolShrinkwrap Then
                strLayoutPath = dtrPersistent.Item("fldAutoReportShrinkWrapName")
                strReportType = dtrPersistent.Item("fldAutoReportCustomName")

                Select Case intDatabase
                    Case 1
                        cmdOLEDBImportID.Connection = cnnhomebrd
                        cmdOLEDBImportID.CommandText = "select fldlayoutpath from tbluserreports where fldreportname = ?"
                        cmdOLEDBImportID.Parameters.AddWithValue("@fldreportname", strReportType)
                        ' ExecuteScalar returns the first column of the first row, or Nothing when
                        ' no report matches. File.Exists later treats Nothing as a missing layout.
                        strReportLayoutPath = cmdOLEDBImportID.ExecuteScalar
                    Case 2
                        cmdSQLImportID.Connection = cnnhome
                        cmdSQLImportID.CommandText = "select fldlayoutpath from tbluserreports where fldreportname = @fldreportname"
                        cmdSQLImportID.Parameters.AddWithValue("@fldreportname", strReportType)
                        strReportLayoutPath = cmdSQLImportID.ExecuteScalar
                    Case Else
                        strReportLayoutPath = ""
                End Select


            Else
                ' Without shrink-wrap no layout is loaded, but strLayoutPath still comes from the
                ' same column and selects the report to run.
                strReportType = ""
                strReportLayoutPath = ""
                strLayoutPath = dtrPersistent.Item("fldAutoReportShrinkWrapName")

            End If

            intExportOption = dtrPersistent.Item("fldAutoReportExportonOff")
            strFileDirectory = dtrPersistent.Item("fldAutoReportExportDirectory")
            strFileName = dtrPersistent.Item("fldAutoReportExportFileName")

            ' The unique suffix is dtmTimeStart formatted as yyyyMMdd_HHmmss, so runs in different
            ' seconds get different files. For example, directory C:\Out and name Sales export to
            ' C:\Out\Sales_<yyyyMMdd>_<HHmmss>.xls.
            If dtrPersistent.Item("fldAutoReportExportFileUniqueOn_Off") = True Then
                bolUseUniqueFilename = True
                strFileUniqueType = dtrPersistent.Item("fldAutoReportExportFileUniqueFormat")
                strFileUniqueTime = Format(dtmTimeStart, "yyyyMMdd")
                strFileUniqueTime = strFileUniqueTime & "_" & Format(dtmTimeStart, "HHmmss")
            Else
                bolUseUniqueFilename = False
                strFileUniqueTime = ""
            End If

            ' Relative mode passes only the named range to Combo2. Absolute mode uses a fixed
            ' label and fills both date editors from the stored dates.
            If dtrPersistent.Item("fldAutoReportDateRelativeorAbsolute") = True Then
                bolUseRelativeDate = True
                strReportName = dtrPersistent.Item("fldAutoReportDateRelativeName")
            Else
                bolUseRelativeDate = False
                strReportName = "User Defined Date Range"
                dtmDateFrom = CDate(dtrPersistent.Item("fldAutoReportDateAbsoluteFrom"))
                dtmDateTo = CDate(dtrPersistent.Item("fldAutoReportDateAbsoluteTo"))
            End If


            ' frmrpts reads these controls when cmdRun_Click runs, so they must be set before that
            ' call.
            frmrpts.Combo1.Text = strLayoutPath
            If bolUseRelativeDate = True Then
                frmrpts.Combo2.Text = strReportName
            Else
                frmrpts.Combo2.Text = strReportName
                frmrpts.UltraDateTimeEditorFrom.Value = dtmDateFrom
                frmrpts.UltraDateTimeEditorTo.Value = dtmDateTo
            End If

            ' Invokes the run handler directly, as if the button had been clicked. The grid must
            ' be populated before a layout is applied or an export is written.
            frmrpts.cmdRun_Click(New Object, eventargs)


            ' The layout is applied after the run so that it shapes the grid being exported. A
            ' missing file only shows an alert, and the export continues with the grid as it
            ' stands.
            If bolShrinkwrap Then
                If System.IO.File.Exists(strReportLayoutPath) Then
                    frmrpts.UltraGrid1.DisplayLayout.LoadFromXml(strReportLayoutPath)
                Else
                    Dim UGAlertgeneric As New Infragistics.Win.Misc.UltraDesktopAlertShowWindowInfo("Layout not found", "Custom layouts are workstation specific.  The layout selected could not be found.")
                    UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.SecondaryScreen
                    UGAlert.AutoCloseDelay = 3000
                    UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.True
                    UGAlert.ImageSize = New Size(0, 0)
                    UGAlert.Show(UGAlertgeneric)
                End If
            Else

            End If

            ' fldAutoReportExportonOff value 1 writes Excel through UltraGridExcelExporter1, and 2
            ' writes CSV through ExportCSVVisbile. Any other value exports nothing.
            Select Case intExportOption
                Case 1
                    If bolUseUniqueFilename Then
                        frmrpts.UltraGridExcelExporter1.Export(frmrpts.UltraGrid1, strFileDirectory & "\" & strFileName & "_" & strFileUniqueTime & ".xls")
                    Else
                        frmrpts.UltraGridExcelExporter1.Export(frmrpts.UltraGrid1, strFileDirectory & "\" & strFileName & ".xls")
                    End If
                Case 2
                    If bolUseUniqueFilename Then
                        frmrpts.ExportCSVVisbile(strFileDirectory & "\" & strFileName & "_" & strFileUniqueTime & ".csv", eventargs)
                    Else
                        frmrpts.ExportCSVVisbile(strFileDirectory & "\" & strFileName & ".csv", eventargs)
                    End If
                Case Else

            End Select


            bolRunningAutomatedReports = False


        Catch ex As Exception
            Dim intEL As Integer
            intEL = Erl()
            ' Errors are shown in a message box rather than rethrown, so the caller carries on
            ' after a failed run.
            MsgBox(strGlobalErrorString & (vbNewLine & "Procedure: PRINEREX.frmMainNET.AutoReportCIM ") & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        Finally
            ' Runs on success, early exit and error alike, so the flag never stays set after this
            ' routine returns.
            bolRunningAutomatedReports = False
        End Try
    End Sub

    ''' <summary>
    ''' Exports unimportable records for import numbers intStartImportNo through intEndImportNo
    ''' using the tblPersistent2 settings row. It can then open the file or raise an email request.
    ''' </summary>
    Public Sub AutoExportUnimportable(ByVal intStartImportNo As Integer, ByVal intEndImportNo As Integer)

        Try
            Dim bolUseuniqueFilename As Boolean
            Dim bolOpenCSVStatus As Boolean
            Dim bolReportStatus As Boolean
            Dim intImportnumber As Integer
            Dim strReportDrop As String
            Dim strFileName As String
            Dim strFileDirectory As String
            Dim strGridLayoutPath As String
            Dim strFileUniqueType As String
            Dim cmdAutoreportExport1 As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
            Dim cmdAutoreportExport3 As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
            Dim cmdAutoreportExportMain1 As New SqlClient.SqlCommand
            Dim cmdAutoreportExportMain As New SqlClient.SqlCommand
            Dim dadAutoreportExport2 As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
            Dim dadAutoreportExportMain2 As New SqlClient.SqlDataAdapter
            Dim rstAutoexport2 As New DataSet
            Dim rstAutoExportMain1 As New DataSet
            Dim eventargs As New EventArgs


            bolRunningAutomatedReports = True

            ' The alert and the 4 second Sleep happen only while the control is visible. Sleep
            ' blocks the calling thread for the whole delay before any query runs.
            If Visible Then
                UGAlertgeneric.Caption = "Generating Unimportable Report"
                UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.SecondaryScreen
                UGAlertgeneric.Text = "Please wait a few moments while the system generates the Unimportable Records Export."

                UGAlert.AutoCloseDelay = 4000
                UGAlert.ImageSize = New Size(0, 0)
                UGAlert.Show(UGAlertgeneric)

                Threading.Thread.Sleep(4000)
            End If


            Select Case intDatabase
                Case 1
                    cmdAutoreportExport1.Connection = cnnhomebrd
                    cmdAutoreportExport1.CommandText = "Select * from tblPersistent2"
                    dadAutoreportExport2.SelectCommand = cmdAutoreportExport1
                    dadAutoreportExport2.Fill(rstAutoexport2)
                Case 2
                    cmdAutoreportExportMain1.Connection = cnnhome
                    cmdAutoreportExportMain1.CommandText = "Select * from tblPersistent2"
                    dadAutoreportExportMain2.SelectCommand = cmdAutoreportExportMain1
                    dadAutoreportExportMain2.Fill(rstAutoexport2)
            End Select
            ' Exactly one settings row is required; zero rows or several rows end the run with
            ' nothing exported.
            If rstAutoexport2.Tables(0).Rows.Count <> 1 Then
                Exit Sub
            End If


            ' Column roles, as used below: fldPers2bool5 enables loading a saved layout and
            ' fldPers2Text16 serves as both report name and file name part. fldPers2Text17 is the
            ' directory, fldPers2Long1 picks the export format, fldPers2bool6 opens the file
            ' afterward, and fldPers2bool7 raises the email event.
            bolReportStatus = rstAutoexport2.Tables(0).Rows(0).Item("fldPers2bool5")
            strFileName = rstAutoexport2.Tables(0).Rows(0).Item("fldPers2Text16")
            strFileDirectory = rstAutoexport2.Tables(0).Rows(0).Item("fldPers2Text17")
            strFileUniqueType = rstAutoexport2.Tables(0).Rows(0).Item("fldPers2Text18")
            intImportnumber = rstAutoexport2.Tables(0).Rows(0).Item("fldPers2Long1")
            bolOpenCSVStatus = rstAutoexport2.Tables(0).Rows(0).Item("fldPers2bool6")
            bolUseuniqueFilename = rstAutoexport2.Tables(0).Rows(0).Item("fldPers2bool7")


            ' The range is stored in shared fields before the run, and the same fields supply the
            ' range part of the file name below.
            lngMaxImportNumberUnimportable = intEndImportNo
            lngMinImportNumberUnimportable = intStartImportNo

            frmrpts.Combo1.Text = "Unimportable Records - Range"

            ' The report name in Combo1 must be set before this call, because the handler runs
            ' whatever report is selected.
            frmrpts.cmdRun_Click(New Object, eventargs)

            ' Looks up the report named by fldPers2Text16. If no tbluserreports row matches,
            ' Rows(0) throws into the Catch and nothing is exported.
            If bolReportStatus Then

                Select Case intDatabase
                Case 1
                        cmdAutoreportExport3.Connection = cnnhomebrd
                        cmdAutoreportExport3.CommandText = "Select fldreportbasis, fldlayoutpath from tbluserreports where fldreportname = ?"
                        cmdAutoreportExport3.Parameters.AddWithValue("@fldreportname", strFileName)
                        dadAutoreportExport2.SelectCommand = cmdAutoreportExport3
                        dadAutoreportExport2.Fill(rstAutoExportMain1)

                Case 2
                        cmdAutoreportExportMain.Connection = cnnhome
                        cmdAutoreportExportMain.CommandText = "Select fldreportbasis, fldlayoutpath from tbluserreports where fldreportname = @fldreportname"
                        cmdAutoreportExportMain.Parameters.AddWithValue("@fldreportname", strFileName)
                        dadAutoreportExportMain2.SelectCommand = cmdAutoreportExportMain
                        dadAutoreportExportMain2.Fill(rstAutoExportMain1)
                End Select

                strGridLayoutPath = rstAutoExportMain1.Tables(0).Rows(0).Item("fldlayoutpath")
                strReportDrop = rstAutoExportMain1.Tables(0).Rows(0).Item("fldreportbasis")
                frmrpts.UltraGrid1.DisplayLayout.LoadFromXml(strGridLayoutPath)
            Else

            End If

            ' For example, directory C:\Out, account Acct, name Unimp and range 100 to 250 give
            ' C:\Out\Acct_Unimp_100_250_<MMddyyyy_HHmmss>.xls for value 0 and
            ' C:\Out\Acct_Unimp_100_250.csv for value 1. Because the CSV name has no timestamp,
            ' repeated runs over the same range reuse the same path.
            Select Case intImportnumber
                Case 0
                    strFileName = strFileDirectory & "\" & strComLineParameterAccountName & "_" & strFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & "_" & Format(Now(), "MMddyyyy_HHmmss").ToString & ".xls"
                    frmrpts.UltraGridExcelExporter1.Export(frmrpts.UltraGrid1, strFileName)

                Case 1
                    Select Case intDatabase
                        Case 1
                            strFileName = strFileDirectory & "\" & strComLineParameterAccountName & "_" & strFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & ".csv"
                            frmrpts.ExportCSVVisbile(strFileName, eventargs)

                        Case 2
                            strFileName = strFileDirectory & "\" & strComLineParameterAccountName & "_" & strFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & ".csv"
                            frmrpts.ExportCSVVisbile(strFileName, eventargs)
                        Case Else
                            strFileName = strFileDirectory & "\" & strComLineParameterAccountName & "_" & strFileName & "_" & lngMinImportNumberUnimportable & "_" & lngMaxImportNumberUnimportable & ".csv"
                    End Select

                Case Else
                    strFileName = strFileDirectory & "\" & strComLineParameterAccountName & "_" & strFileName & "_" & lngMaxImportNumberUnimportable & "_" & Format(Now(), "MMddyyyy_HHmmss").ToString & ".csv"

            End Select
            ' Process.Start opens the exported file with the shell's associated application. Only
            ' values 0 and 1, the branches that wrote a file, are opened.
            If bolOpenCSVStatus Then
                Select Case intImportnumber
                    Case 0
                        System.Diagnostics.Process.Start(strFileName)

                    Case 1
                        System.Diagnostics.Process.Start(strFileName)

                    Case Else


                End Select

            Else

            End If
            ' Passes the full built path to whatever handles frmMainEvent2, tagged with the
            ' EMAILUNIMPORTABLE code.
            If bolUseuniqueFilename Then

                RaiseEvent frmMainEvent2(0, "EMAILUNIMPORTABLE", strFileName)
            Else

            End If

            bolRunningAutomatedReports = False

        Catch ex As Exception
            Dim intEL As Integer
            intEL = Erl()
            MsgBox(strGlobalErrorString & (vbNewLine & "Procedure: PRINEREX.frmMainNET.AutoExportUnimportable ") & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        Finally
            ' Clears the flag on the early Exit Sub paths and after errors as well as after a
            ' normal finish.
            bolRunningAutomatedReports = False
        End Try
    End Sub
#End Region

End Class
