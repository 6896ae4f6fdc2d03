' Lets the user pick a saved report from tblUserReports and copies that report's settings into
' shared variables before closing the form. On load, the combo box gets two fixed entries and then
' every report name. The names come through an ADODB recordset when intDatabase is 1, or through a
' SqlClient data adapter when it is 2. Button1 looks up the chosen name with a parameterized
' query, stores its name, basis, date settings and layout flag, and closes. Button2 only clears
' the layout flag and closes.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data

Public Class frmLoadUserReport

    Dim commandrpt As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim sqlcommandrpt As New SqlCommand
    ''' <summary>
    ''' Opened in Load and closed in Load's Finally block.
    ''' </summary>
    Dim rstCheckReportName As New ADODB.Recordset
    Dim dareports As New SqlDataAdapter
    ''' <summary>
    ''' Load fills this with every report row, and Button1 clears it before its own lookup fill.
    ''' </summary>
    Dim dsreports As New DataSet
    Dim daolereports As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim strreportname As String
    Dim strreportname2 As String
    Dim strrpt1 As String
    Dim strrpt2 As String
    ''' <summary>
    ''' Holds fldDateRange on the SQL Server path only; the ADODB path reads the field directly.
    ''' </summary>
    Dim boldatechoice As Boolean

    ''' <summary>
    ''' Validates the selection, fetches the matching row and sets the shared report variables. If
    ''' SelectedItem is Nothing, the ToString call throws and the Catch shows the error box instead.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim rsttest As ADODB.Recordset = Nothing
        Dim cmdrpt As ADODB.Command
        Dim intstartline As Integer = 5
        Try
            intstartline = 10
            strreportname2 = ComboBox1.SelectedItem.ToString
            intstartline = 15
            ' Rejects the two fixed entries that Load puts at the top of the list, the blank one
            ' and the placeholder.
            If strreportname2 = "" Then
                intstartline = 20
                MsgBox("Please Select a Report")
                intstartline = 25
                Exit Sub
            ElseIf strreportname2 = "Select a Report to Load" Then
                intstartline = 35
                MsgBox("Please Select a Report")
                intstartline = 40
                Exit Sub
            End If
            intstartline = 50
            ' A value of 1 uses cnnhomeADODB with a positional ? parameter, and 2 uses cnnhome
            ' with a named one. Any other value runs neither branch and simply closes the form.
            Select Case intDatabase
                Case 1
                    intstartline = 55
                    rsttest = New ADODB.Recordset
                    intstartline = 60
                    cmdrpt = New ADODB.Command
                    cmdrpt.ActiveConnection = cnnhomeADODB
                    cmdrpt.CommandText = "Select tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath, tbluserreports.flddatefrom, tbluserreports.flddateto, tbluserreports.flddaterange, tbluserreports.flddatechoice from tblUserReports WHERE fldReportName = ?"
                    ' Sets the parameter size to the name's length, so a name such as Monthly
                    ' gives a size of 7.
                    cmdrpt.Parameters.Append(cmdrpt.CreateParameter("reportname", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(strreportname2), strreportname2))
                    ' If no row matches, the recordset is at EOF and reading Fields raises an
                    ' error, which the Catch reports.
                    rsttest.Open(cmdrpt, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    intstartline = 65
                    strrpt1 = CStr(rsttest.Fields("fldReportName").Value)
                    intstartline = 70
                    strrpt2 = CStr(rsttest.Fields("fldreportbasis").Value)
                    intstartline = 75
                    struserrpt2 = strrpt2
                    intstartline = 80
                    struserrpt1 = strrpt1
                    intstartline = 85
                    ' A False fldDateRange means a named date choice goes into strflddatechoice.
                    ' True means fixed from and to dates are copied instead. bolloaduserrptdate
                    ' records which of the two applies.
                    If rsttest.Fields("flddaterange").Value = False Then
                        intstartline = 90
                        strflddatechoice = rsttest.Fields("fldDateChoice").Value
                        bolloaduserrptdate = False
                        intstartline = 95
                    Else
                        intstartline = 100
                        datefrom = rsttest.Fields("fldDatefrom").Value
                        intstartline = 105
                        dateto = rsttest.Fields("fldDateto").Value
                        bolloaduserrptdate = True
                        intstartline = 110
                    End If
                    intstartline = 115
                    ' Uses the report name as the layout name; bolisuserlayout True marks that a
                    ' user layout was loaded.
                    struserlayoutname = strrpt1
                    intstartline = 120
                    bolisuserlayout = True
                    intstartline = 125
                Case 2 'SQLSERVER
                    intstartline = 130
                    ' Without this Clear, Fill would append to the rows Load already put in the
                    ' table. Rows(0) would then be the first listed report, not the selected one.
                    dsreports.Clear()
                    intstartline = 135
                    sqlcommandrpt.Connection = cnnhome
                    intstartline = 140
                    'Note: The field names need to be identical.
                    sqlcommandrpt.CommandText = "Select tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath, tbluserreports.flddatefrom, tbluserreports.flddateto, tbluserreports.flddaterange, tbluserreports.flddatechoice from tblUserReports WHERE fldReportName = @reportname"
                    sqlcommandrpt.Parameters.Clear()
                    sqlcommandrpt.Parameters.AddWithValue("@reportname", strreportname2)
                    intstartline = 145
                    dareports.SelectCommand = sqlcommandrpt
                    intstartline = 150
                    dareports.Fill(dsreports)
                    intstartline = 155
                    ' Assumes at least one row came back; with zero rows, indexing Rows(0) throws
                    ' and the Catch reports it.
                    strrpt1 = dsreports.Tables(0).Rows(0).Item("fldReportName").ToString()
                    intstartline = 160
                    struserrpt1 = strrpt1
                    intstartline = 165
                    struserrpt2 = dsreports.Tables(0).Rows(0).Item("fldreportbasis").ToString()
                    intstartline = 170
                    ' Converts the field object to Boolean implicitly, so a non-Boolean value
                    ' makes the conversion fail.
                    boldatechoice = dsreports.Tables(0).Rows(0).Item("fldDateRange")
                    intstartline = 175
                    If boldatechoice = False Then
                        intstartline = 180
                        strflddatechoice = dsreports.Tables(0).Rows(0).Item("fldDateChoice").ToString()
                        intstartline = 185
                        bolloaduserrptdate = False
                        intstartline = 190
                    Else
                        intstartline = 195
                        datefrom = dsreports.Tables(0).Rows(0).Item("flddatefrom")
                        intstartline = 200
                        dateto = dsreports.Tables(0).Rows(0).Item("flddateto")
                        intstartline = 205
                        bolloaduserrptdate = True
                        intstartline = 210
                    End If
                    intstartline = 215
                    struserlayoutname = strrpt1
                    intstartline = 220
                    bolisuserlayout = True
                    intstartline = 225
            End Select
            intstartline = 230
            ' Reached only when no exception occurred; after an error the message is shown and the
            ' form stays open.
            Me.Close()
            intstartline = 235
        Catch ex As Exception
            intstartline = 240
            ' Builds the message from the Err object's description and number, placed between the
            ' global prefix and suffix strings.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.FrmLoadUserReport.cmdLoadUserReport_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstartline = 245
        Finally
            ' rsttest stays Nothing on the SQL Server path, and this check stops a Close on a
            ' recordset that was never created.
            If rsttest IsNot Nothing AndAlso rsttest.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsttest.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the combo box and then appends one entry per row of tblUserReports, in the order the
    ''' query returns them.
    ''' </summary>
    Private Sub frmLoadUserReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dr As DataRow
        Dim intstartline As Integer = 250
        Try
            intstartline = 255
            With ComboBox1
                intstartline = 260
                .Items.Add("Select a Report to Load")
                intstartline = 265
                .Items.Add("")
                intstartline = 270
                ' Preselecting the placeholder makes Button1 refuse a click until the user picks a
                ' real report.
                .SelectedItem = "Select a Report to Load"
                intstartline = 275
            End With
            intstartline = 280
            Select Case intDatabase
                Case 1
                    intstartline = 285
                    rstCheckReportName.Open("Select tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath from tblUserReports", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    intstartline = 290
                    ' Walks the keyset recordset until EOF and adds each fldReportName as it goes.
                    Do While rstCheckReportName.EOF = False
                        intstartline = 295
                        strreportname = CStr(rstCheckReportName.Fields("fldReportName").Value)
                        intstartline = 300
                        With ComboBox1
                            intstartline = 305
                            .Items.Add(strreportname)
                            intstartline = 310
                        End With
                        rstCheckReportName.MoveNext()
                        intstartline = 315
                    Loop
                    intstartline = 320
                Case 2
                    intstartline = 325
                    sqlcommandrpt.Connection = cnnhome
                    'Note: The field names need to be identical.
                    intstartline = 330
                    sqlcommandrpt.CommandText = "Select tbluserreports.fldreportname, tbluserreports.fldaccount, tbluserreports.fldreportbasis, tbluserreports.fldlayoutpath from tblUserReports"
                    intstartline = 335
                    dareports.SelectCommand = sqlcommandrpt
                    intstartline = 340
                    ' Fills dsreports, whose table Button1 clears before it reuses the same
                    ' adapter and command.
                    dareports.Fill(dsreports)
                    intstartline = 345
                    intstartline = 350
                    For Each dr In dsreports.Tables(0).Rows
                        intstartline = 355
                        strreportname = dr.Item("fldReportName").ToString()
                        intstartline = 360
                        With ComboBox1
                            intstartline = 365
                            .Items.Add(strreportname)
                            intstartline = 370
                        End With
                    Next
                    intstartline = 375
            End Select
        Catch ex As Exception
            intstartline = 380
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmLoadUserReport.frmLoadUserReport_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstartline = 385
        Finally
            ' rstCheckReportName is created with New and so is never Nothing; only its state is
            ' checked, and it stays closed on the SQL Server path.
            If rstCheckReportName.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rstCheckReportName.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets bolisuserlayout to False and closes without changing any other report variable.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim intstartline As Integer = 390
        Try
            intstartline = 395
            bolisuserlayout = False
            intstartline = 400
            Me.Close()
            intstartline = 405
        Catch ex As Exception
            intstartline = 410
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmLoadUserReport.Button2_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstartline = 415
        End Try
    End Sub
End Class
