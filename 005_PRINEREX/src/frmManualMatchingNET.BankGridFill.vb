' Loads unaudited bank-side records into the bank grid for manual matching and lets a button close
' the form. FillBankGrid clears the shared dataset, then chooses inline OLE DB SQL or a SQL Server
' stored procedure based on intDatabase. It fills the dataset through the matching adapter, builds
' a command builder over that adapter, and binds the grid. The site combo box decides between
' alphanumeric, numeric and all-sites procedures. A saved per-account layout is applied after
' binding, and errors are reported in a message box naming the procedure.
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Documents
Imports Infragistics.Documents.Excel
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports System.IO
Imports System.IO.File
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Data.Sql
Imports PRINEREX.dsManualMatchingNET
Imports System.Drawing.Printing

Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Err.Erl in the handler reads this method's numeric line labels, so the message can show
    ''' which labelled step failed.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

5:      Try
10:         Me.Close()
15:     Catch ex As Exception
20:         MsgBox(strGlobalErrorString & vbCrLf & _
                    "Procedure: " & "PRINEREX.frmManualMatchingNET.Button1_Click " & vbCrLf & _
                    Err.Description & vbCrLf & _
                    "Error Number: " & Err.Number & vbCrLf & _
                    "Line #: " & Err.Erl & vbCrLf & _
                    vbCrLf & strGlobalErrorStringEnd)
25:     End Try
    End Sub
    Sub FillBankGrid()
        On Error GoTo ErrorHandler
        ' Clearing first stops a refill from appending rows to the previous load.
        dsBankManMatching.Clear()

        ' A value of 1 uses the OLE DB connection with inline SQL, and 2 uses SQL Server
        ' procedures. Any other value fills nothing, but the saved layout below is still applied.
        Select Case intDatabase
            Case 1
                cmdBankManMatchingBRD.Connection = cnnhomebrd
                cmdBankManMatchingBRD.CommandType = CommandType.Text
                ' Only rows with Audit 0 and BANKORGL 'b' are loaded, ordered by date and then
                ' check number.
                cmdBankManMatchingBRD.CommandText = "SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, " & _
                                        "Description, Text1, Text2, Text3, BAI, bankorgl, Audit, MatchStatus, Period, " & _
                                        "PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo, Date2, " & _
                                        "userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo " & _
                                        "From tblMasterBoth " & _
                                        "WHERE ((Audit)=0) AND ((BANKORGL)='b') " & _
                                        "Order By Date, CheckNumber"

                daBankManMatchingBRD.SelectCommand = cmdBankManMatchingBRD
                daBankManMatchingBRD.Fill(dsBankManMatching)
                ' The command builder generates update commands from this select, so saving grid
                ' edits through the adapter relies on it.
                cmdbuilderBankManMatchingBRD = New OleDb.OleDbCommandBuilder(daBankManMatchingBRD)
                ugBankGrid.DataSource = dsBankManMatching
                ugBankGrid.DataBind()
            Case 2
                cmdBankManMatching.Connection = cnnhome
                cmdBankManMatching.CommandType = CommandType.StoredProcedure
                ' The same command object is reused on every refill, so old parameters are removed
                ' before a new site parameter is added.
                cmdBankManMatching.Parameters.Clear()
                ' When site filtering is on, bolSiteAN_orNUM True passes the site as text and
                ' False passes it as a number. Empty or unusable site text jumps to proc_no_sites.
                If bolSiteClicked = True Then
                    If bolSiteAN_orNUM = True Then
                        If Len(cmbSite.Text) < 1 Then
                            GoTo proc_no_sites
                        End If
                        Dim strSiteMMAlphanumeric As String
                        strSiteMMAlphanumeric = cmbSite.Text
                        cmdBankManMatching.Parameters.AddWithValue("@strSiteMMAlphanumeric", strSiteMMAlphanumeric)
                        cmdBankManMatching.CommandText = "sp_StoredProcedure131"
                    Else
                        If Len(cmbSite.Text) < 1 Then
                            GoTo proc_no_sites
                        End If

                        ' For example, "12A" fails IsNumeric and loads all sites instead of
                        ' raising an error in CLng.
                        If IsNumeric(cmbSite.Text) Then Else GoTo proc_no_sites

                        Dim lngSiteMMNumeric As Long
                        lngSiteMMNumeric = CLng(cmbSite.Text)
                        cmdBankManMatching.Parameters.AddWithValue("@lngSiteMMNumeric", lngSiteMMNumeric)
                        cmdBankManMatching.CommandText = "sp_StoredProcedure129"
                    End If
                    GoTo Skip_Sites
                End If
' Reached when site filtering is off or the site text is unusable; no parameter has been added on
' either path.
proc_no_sites:
                cmdBankManMatching.CommandText = "sp_StoredProcedure91"
Skip_Sites:
                daBankManMatching.SelectCommand = cmdBankManMatching
                daBankManMatching.Fill(dsBankManMatching)
                cmdbuilderBankManMatching = New SqlClient.SqlCommandBuilder(daBankManMatching)
                ugBankGrid.DataSource = dsBankManMatching
                ugBankGrid.DataBind()

        End Select

        ' The layout file is named by account and replaces the bound grid's layout, and its filter
        ' UI provider is set as well. Without the file, the default layout stays.
        If File.Exists(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml") = True Then
            ugBankGrid.DisplayLayout.LoadFromXml(strdefaultdir & "UserDefinedReports\" & strComLineParameterAccountName & "_BankManMatch.xml")
            ugBankGrid.DisplayLayout.Override.FilterUIProvider = UltraGridFilterUIProvider2
        Else
        End If

Exit_Handler:
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf & _
        "Procedure: " & "PRINEREX.frmManualMatchingNET.FillBankGrid " & vbCrLf & _
        Err.Description & vbCrLf & _
        "Error Number: " & Err.Number & vbCrLf & _
        "Line #: " & Err.Erl & vbCrLf & _
        vbCrLf & strGlobalErrorStringEnd)
        ' After an error, the dataset may be left cleared or only partly filled.
        Resume Exit_Handler
    End Sub


End Class
