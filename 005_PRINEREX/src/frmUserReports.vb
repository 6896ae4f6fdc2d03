' Saves a user-defined report: the Save handler reads the existing report list, checks the
' date-range choice, moves the temporary layout file into the user reports folder, then inserts or
' updates the report's row. The shared value intDatabase picks the data path for both the lookup
' and the write: 1 uses an ADO recordset to read and an OleDb command to write, 2 uses SqlClient
' for both. The layout named by strtemplayoutpath must exist before saving. The focus and
' selection handlers keep the radio buttons in step with whichever date control the user last
' touched, and Load fills the period list from intSystemBRBAFSetting.
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

''' <summary>
''' Dialog where the user names a report layout, picks a preset period or a custom date range, and
''' saves it or cancels.
''' </summary>
Public Class frmUserReports

    ''' <summary>
    ''' Validates the input, asks before overwriting a report of the same name, stores the layout
    ''' file and writes the row. Each Exit Sub leaves the form open so the user can correct the
    ''' input. After the write, or after an error has been shown, the form closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

5:      Dim objcommand As System.Data.Oledb.Oledbcommand = JetObject(Of System.Data.Oledb.Oledbcommand)()
10:     Dim sqlcommand As New System.Data.SqlClient.SqlCommand
15:     Dim objADORecordset As New ADODB.Recordset
20:     Dim objSQLDataAdapter As New SqlClient.SqlDataAdapter
25:     Dim objSQLDataset As New DataSet
30:     Dim dtSQL As New DataTable
        ' Stays False unless the user answers Yes to an overwrite prompt; it alone chooses UPDATE
        ' over INSERT.
        Dim blnExists As Boolean
        Dim blnDateChoice As Boolean
        ' With a preset period these dates keep their default value, and that value is still
        ' written as text.
        Dim dtUserDateFrom As Date
        Dim dtUserDateTo As Date
        ' Row key of the report being overwritten; only meaningful when blnExists is True.
        Dim intReportseq As Integer
        Dim rsresults As DialogResult
        ' Preset period text, or a single space when custom dates are chosen.
        Dim strperiod As String
90:     Try


            ' The report basis comes from shared state set elsewhere, not from this form, and
            ' becomes part of the stored file name.
            Dim strreportbasis As String
            Dim structurename As String
95:         strreportbasis = strform1reportname

100:        If txtUserReport.Text = "" Then
105:            MsgBox("Please Enter a Report Name")
110:            Exit Sub
            End If
120:        structurename = txtUserReport.Text
130:        Select Case intDatabase
                ' The keyset cursor lets the loop below walk every row; the OleDb command gets its
                ' connection now but its SQL only after the file step.
                Case 1
135:                objADORecordset.Open("Select tbluserreports.sourceseq, tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath from tblUserReports", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
140:                objcommand.Connection = cnnhomebrd
                ' Fills the whole table into the first DataTable of the DataSet. For any value
                ' other than 1 or 2 no lookup or database write happens, though the layout file is
                ' still moved.
                Case 2
150:                sqlcommand.Connection = cnnhome
155:                sqlcommand.CommandText = "Select tbluserreports.sourceseq, tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath from tblUserReports"
160:                objSQLDataAdapter.SelectCommand = sqlcommand
165:                objSQLDataAdapter.Fill(objSQLDataset)
            End Select

175:        If RadioButton1.Checked = True Then
180:            If ComboBox1.Text = "" Then
185:                MessageBox.Show("Please select a System Date Range", "No Date Range Selected")
190:                Exit Sub
                End If

200:            strperiod = ComboBox1.Text
205:            blnDateChoice = False
            ElseIf RadioButton2.Checked = True Then
220:            blnDateChoice = True
225:            dtUserDateFrom = DateTimePicker1.Value
230:            dtUserDateTo = DateTimePicker2.Value
235:            strperiod = " "
            Else
245:            MsgBox("You did not select any Date Range.  Please Try Again")
250:            Exit Sub
            End If

260:        Select Case intDatabase
                ' The loop does not stop at the first match, so every row with the same name
                ' prompts again and the last one confirmed sets intReportseq. Answering No to any
                ' of them cancels the whole save.
                Case 1
265:                Do While objADORecordset.EOF = False
                        Dim ReportName As String
270:                    ReportName = objADORecordset.Fields.Item("fldReportName").Value
275:                    If structurename = ReportName Then
280:                        rsresults = MsgBox("Report Already Exists.  Do you wish to overwrite?  Click Yes to overwrite or No to stop", vbYesNo)
285:                        If rsresults = Windows.Forms.DialogResult.Yes Then
290:                            blnExists = True
295:                            intReportseq = objADORecordset.Fields.Item("sourceseq").Value
                            Else
305:                            blnExists = False
310:                            Exit Sub
                            End If
                        End If
325:                    objADORecordset.MoveNext()
                    Loop
                ' Same duplicate check over the filled rows.
                Case 2
345:                For Each dr As DataRow In objSQLDataset.Tables.Item(0).Rows
350:                    If structurename = dr("fldReportName").ToString Then
355:                        rsresults = MsgBox("Report Already Exists.  Do you wish to overwrite?  Click Yes to overwrite or No to stop", vbYesNo)
360:                        If rsresults = Windows.Forms.DialogResult.Yes Then
365:                            blnExists = True
370:                            intReportseq = dr("sourceseq")
                            Else
380:                            blnExists = False
385:                            Exit Sub
                            End If
                        End If
                    Next
            End Select

            ' 1 means custom dates were chosen, 0 means a preset period.
            Dim intblndatequestion As Integer
410:        If blnDateChoice = True Then
415:            intblndatequestion = 1
            Else
425:            intblndatequestion = 0
            End If

            ' For account A1, report Sales and basis Summary this gives strdefaultdir &
            ' "UserDefinedReports\A1_Sales_Summary.XML"; strdefaultdir must end with a separator
            ' because none is added. An existing file is deleted first because File.Copy without
            ' overwrite throws when the target exists. The temporary layout is deleted after
            ' copying, so a second save needs a new one. If it is missing, Copy throws and no row
            ' is written.
            Dim Userstrname As String
440:        Userstrname = strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_" & structurename & "_" & strreportbasis & ".XML"
445:        If IO.File.Exists(Userstrname) Then
450:            System.IO.File.Delete(Userstrname)
455:            IO.File.Copy(strtemplayoutpath, Userstrname)
460:            IO.File.Delete(strtemplayoutpath)
            Else
470:            IO.File.Copy(strtemplayoutpath, Userstrname)
475:            IO.File.Delete(strtemplayoutpath)
            End If

485:        Select Case intDatabase
                ' The OleDb path writes on the connection set during the lookup.
                Case 1
490:                If blnExists = True Then
495:                    objcommand.CommandText = "Update tbluserreports SET fldAccount = (?), fldReportName = (?), fldreportbasis = (?), fldlayoutpath = (?), flddatefrom = (?), flddateto = (?), flddaterange = (?), flddatechoice = (?) WHERE tbluserreports.sourceseq = (?) "
                        ' OleDb matches ? markers by position, not by parameter name, so the
                        ' values must follow the column order in the SQL, with the key last.
                        AddCommandParameters(objcommand, strComLineParameterAccountName, structurename, strreportbasis, Userstrname, CStr(dtUserDateFrom), CStr(dtUserDateTo), CStr(intblndatequestion), strperiod, intReportseq)
500:                    objcommand.ExecuteNonQuery()
                    Else
510:                    objcommand.CommandText = "INSERT INTO tbluserReports (fldAccount, fldReportName, fldreportbasis, fldlayoutpath, flddatefrom, flddateto, flddaterange, flddatechoice) VALUES (?, ?, ?, ?, ?, ?,?, ?)"
                        ' Eight values match the eight ? markers in the column list.
                        AddCommandParameters(objcommand, strComLineParameterAccountName, structurename, strreportbasis, Userstrname, CStr(dtUserDateFrom), CStr(dtUserDateTo), CStr(intblndatequestion), strperiod)
515:                    objcommand.ExecuteNonQuery()
                    End If
                ' SqlClient matches by name, so @p0 to @p8 in the SQL must match the names made by
                ' AddCommandParameters.
                Case 2
530:                If blnExists = True Then
535:                    sqlcommand.CommandText = "Update tbluserreports SET fldAccount = (@p0), fldReportName = (@p1), fldreportbasis = (@p2), fldlayoutpath = (@p3), flddatefrom = (@p4), flddateto = (@p5), flddaterange = (@p6), flddatechoice = (@p7) WHERE tbluserreports.sourceseq = (@p8) "
                        ' The row key is passed as text and is converted by the server for the
                        ' WHERE comparison.
                        AddCommandParameters(sqlcommand, strComLineParameterAccountName, structurename, strreportbasis, Userstrname, CStr(dtUserDateFrom), CStr(dtUserDateTo), CStr(intblndatequestion), strperiod, CStr(intReportseq))
540:                    sqlcommand.ExecuteNonQuery()
                    Else
550:                    sqlcommand.CommandText = "INSERT INTO tbluserReports (fldAccount, fldReportName, fldreportbasis, fldlayoutpath, flddatefrom, flddateto, flddaterange, flddatechoice) VALUES (@p0, @p1, @p2, @p3, @p4, @p5,@p6, @p7)"
                        AddCommandParameters(sqlcommand, strComLineParameterAccountName, structurename, strreportbasis, Userstrname, CStr(dtUserDateFrom), CStr(dtUserDateTo), CStr(intblndatequestion), strperiod)
555:                    sqlcommand.ExecuteNonQuery()
                    End If
            End Select
        Catch ex As Exception
570:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PrineRex.frmUserRepors.Save_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

        Finally
            ' The recordset is opened only on the ADO path, so this check lets the SQL Server path
            ' reach Finally without error.
            If objADORecordset.State <> ADODB.ObjectStateEnum.adStateClosed Then objADORecordset.Close()
        End Try
580:    Me.Close()

    End Sub

    ''' <summary>
    ''' Adds one parameter per value through the command's own CreateParameter, so the same routine
    ''' serves OleDbCommand and SqlCommand.
    ''' </summary>
    Private Sub AddCommandParameters(ByVal command As System.Data.Common.DbCommand, ByVal ParamArray values() As Object)
        For index As Integer = 0 To values.Length - 1
            Dim parameter As System.Data.Common.DbParameter = command.CreateParameter()
            ' The index gives @p0, @p1 and so on, matching the SqlClient placeholders; OleDb
            ' ignores the name and uses the order added.
            parameter.ParameterName = "@p" & index
            ' A Nothing value is stored as an empty string, not left null.
            parameter.Value = If(values(index), CObj(""))
            command.Parameters.Add(parameter)
        Next
    End Sub

    ''' <summary>
    ''' Starts in preset-period mode and fills the period list by the system setting; for any other
    ''' setting the list stays empty.
    ''' </summary>
    Private Sub frmUserReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
585:    Try
590:        RadioButton1.Checked = True
595:        Select Case intSystemBRBAFSetting
                ' Setting 1 offers the period-ending choices as well as the calendar ranges.
                Case 1
600:                With ComboBox1
605:                    .Items.Clear()
610:                    .Items.Add("Current Period Ending")
615:                    .Items.Add("Prior Period Ending")
620:                    .Items.Add("2 Periods Prior Ending")
625:                    .Items.Add("3 Periods Prior Ending")
630:                    .Items.Add("Last Month")
635:                    .Items.Add("Last 3 Months")
640:                    .Items.Add("Last 6 Months")
645:                    .Items.Add("Last Year")
650:                    .Items.Add("All Periods")
                    End With
                ' Setting 2 offers only the calendar ranges.
                Case 2
665:                With ComboBox1
670:                    .Items.Add("Last Month")
675:                    .Items.Add("Last 3 Months")
680:                    .Items.Add("Last 6 Months")
685:                    .Items.Add("Last Year")
690:                    .Items.Add("All Periods")
                    End With
            End Select
        Catch ex As Exception
710:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUserReports.frmUserReports_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub


    ''' <summary>
    ''' Using the period list switches to preset mode, so Save reads ComboBox1 rather than the date
    ''' pickers.
    ''' </summary>
    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus
720:    Try
725:        RadioButton1.Checked = True
        Catch ex As Exception
735:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUserReports.ComboBox1_GotFocus " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Covers a selection made without the list getting focus first.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
745:    Try
750:        RadioButton1.Checked = True
        Catch ex As Exception
760:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUserReports.ComboBox1_SelectedIndexChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Entering either date picker switches to custom-range mode, so Save uses the picker values.
    ''' </summary>
    Private Sub DateTimePicker1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.GotFocus
770:    Try
775:        RadioButton2.Checked = True
        Catch ex As Exception
785:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUserReports.DateTimePicker1_GotFocus " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub


    Private Sub DateTimePicker2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.GotFocus
795:    Try
800:        RadioButton2.Checked = True
        Catch ex As Exception
810:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUserReports.DateTimePicker2_GotFocus " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Cancel: closes the form without writing a file or a row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
820:    Try
            'Simply exit form.  No changes will be saved
825:        Me.Close()
        Catch ex As Exception
835:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmUserReports.Button2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
