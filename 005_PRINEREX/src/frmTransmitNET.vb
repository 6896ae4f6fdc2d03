Imports System.Data.SqlClient
Imports System.IO
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Summary screen for records not yet transmitted. When bolTransmittingwithACHorPosPay is True it
''' shows debit, credit and pre-note totals in UltraGrid1. Otherwise it counts pending cheques for
''' the positive pay issue file and collapses the grid panel. The file itself is created by the host
''' through the events declared below.
''' </summary>
Public Class frmTransmitNET
    Dim datransmitbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim datransmitsql As New SqlDataAdapter
    Dim cmdtransmitbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim cmdtransmitsql As New SqlCommand

    Dim dstransmitbrd As New DataSet
    Dim dstransmitsql As New DataSet

    Dim dsACHgridinfo As New DataSet

    Dim daimportbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim cmdimportbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim dsimportbrd As New DataSet

    Dim damanualbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim cmdmanualbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim dsmanualbrd As New DataSet

    Dim cmdmanualall As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim damanualall As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim dsmanualall As New DataSet

    Dim daimportsql As New SqlDataAdapter
    Dim cmdimportsql As New SqlCommand
    Dim dsimportsql As New DataSet

    Dim damanualsql As New SqlDataAdapter
    Dim cmdmanualsql As New SqlCommand
    Dim dsmanualsql As New DataSet

    Dim damanualallsql As New SqlDataAdapter
    Dim cmdmanualallsql As New SqlCommand
    Dim dsmanualallsql As New DataSet

    Dim cmdBPPtransmitbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim dabpptransmitbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim dsbpptransmit As New DataSet
    Dim cmdbpptransmitsql As New SqlCommand
    Dim dabpptransmitsql As New SqlDataAdapter

    ''' <summary>
    ''' These stay at their last set values when the Min/Max query returns DBNull.
    ''' </summary>
    Dim dtbppmindate As Date
    Dim dtbppmaxdate As Date

    Dim cmdGetTransmitFile As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim cmdGetTransmitFileSQL As New SqlCommand

    ''' <summary>
    ''' Imported totals. Debit sums are positive and credit sums negative.
    ''' </summary>
    Dim DRcountimp As Integer
    Dim CRcountimp As Integer
    Dim DRsumimp As Double
    Dim CRsumimp As Double
    Dim PNcountimp As Integer

    ''' <summary>
    ''' Manual-record totals, with the same signs as the imported ones.
    ''' </summary>
    Dim DRcountman As Integer
    Dim CRcountman As Integer
    Dim DRsumman As Double
    Dim CRsumman As Double
    Dim PNcountman As Integer

    Dim dtachgridinfo As DataTable
    Dim intDecisionTreeForDates As Integer

    Dim strissuefilepath As String

    ''' <summary>
    ''' The host reads an action string. This form always passes 0 and "" for the other two
    ''' arguments. The actions raised are MODIFYSETTINGS, ADVANCEDREVERSALS, FIDELITYTRANSMIT,
    ''' CREATEACHFILE and REFRESHP.
    ''' </summary>
    Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    ''' <summary>
    ''' The key names a main view. The keys raised are ACHUNTRANS, BPPUNTRANS, HOME, HELP and
    ''' DELETEIMPORT.
    ''' </summary>
    Public Delegate Sub frmTransmitNetcallMainEventHandler(ByVal strmainrpttocall As String)

    Public Event frmTransmitNET2 As frmTransmitNET2eventhandler 'call form
    Public Event frmTransmitNETcallMAin As frmTransmitNetcallMainEventHandler

    ''' <summary>
    ''' Lays out the page for the primary screen, then builds either the ACH summary grid or the
    ''' positive pay cheque counts. It also writes the instruction text and fills the explorer bar.
    ''' The grid refresh and file location items call it again to rebuild the whole page.
    ''' </summary>
    Private Sub frmTransmitNET_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intrownum As Integer
        Dim Filler As DataColumn
        Dim DateToCol As DataColumn, DateFromCol As DataColumn
        Dim DRamountCol As DataColumn, CRamountCol As DataColumn, TotalAmountCol As DataColumn
        Dim DRcountCol As DataColumn, CRcountCol As DataColumn, PNcountCol As DataColumn, TotalCountCol As DataColumn
        Dim FldDescCol As DataColumn
        Dim Rect As Rectangle
        Dim rownum As Integer

        ' lblbbbb records the last step reached. Each step in this class sets a different value,
        ' so a debugger shows where a run stopped.
        Dim lblbbbb As Integer = 5
        Try
            lblbbbb = 10
            ' When tblPersistent is not open, or PosPayDefIssueFileName is DBNull, strissuefilepath
            ' keeps its previous value.
            If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                lblbbbb = 15
                If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is DBNull.Value Then
                    lblbbbb = 20
                Else
                    lblbbbb = 25
                    strissuefilepath = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
                    lblbbbb = 30
                End If
                lblbbbb = 35
            End If

            'Form layout based on screen resolution
            lblbbbb = 40
            Rect = Screen.PrimaryScreen.Bounds
            ' A screen exactly 600 pixels high gets the compact layout: 8.5-point fonts, 400 × 50
            ' labels at y 65 and 120, and the button at (125, 175). Heights from 601 to 767 keep
            ' the designer layout.
            If Rect.Height = 600 Then
                lblbbbb = 45
                lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                lblbbbb = 50
                lblInstructions.Width = 400
                lblbbbb = 55
                lblInstructions.Height = 50
                lblbbbb = 60
                lblTransmissionMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                lblbbbb = 65
                lblTransmissionMethod.Width = 400
                lblbbbb = 70
                lblTransmissionMethod.Height = 50
                lblbbbb = 75
                lblTransmissionMethod.Location = New Point(25, 65)
                lblbbbb = 80
                lblTransmitFileLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                lblbbbb = 85
                lblTransmitFileLocation.Width = 400
                lblbbbb = 90
                lblTransmitFileLocation.Height = 50
                lblbbbb = 95
                lblTransmitFileLocation.Location = New Point(25, 120)
                lblbbbb = 100
                UltraButton1.Location = New Point(125, 175)
                lblbbbb = 105
            End If

            lblbbbb = 110
            Rect = Screen.PrimaryScreen.Bounds
            ' 768 passes this test and the next one. The next block runs last, so at 768 the
            ' labels are stretched here and the button ends at (209, 230).
            If Rect.Height > 767 Then
                lblbbbb = 115
                lblInstructions.Width = SplitContainer2.Panel1.Width - 50
                lblbbbb = 120
                lblTransmissionMethod.Width = SplitContainer2.Panel1.Width - 50
                lblbbbb = 125
                lblTransmitFileLocation.Width = SplitContainer2.Panel1.Width - 50
                lblbbbb = 130
                ' Example: a 567-pixel Panel1 gives 283.5 − 100, so Left becomes 184 after
                ' rounding.
                UltraButton1.Left = (SplitContainer2.Panel1.Width / 2) - 100
                lblbbbb = 135
            End If
            lblbbbb = 140
            Rect = Screen.PrimaryScreen.Bounds
            If Rect.Height = 768 Then
                lblbbbb = 145
                UltraButton1.Location = New Point(209, 240)
                lblbbbb = 150
                UltraButton1.Top = 230
                lblbbbb = 155
            End If

            lblbbbb = 160
            If bolTransmittingwithACHorPosPay = True Then
                lblbbbb = 165
                lblPageHeader.Text = straccountname & ": Create ACH File"
                lblbbbb = 170
                UltraButton1.Text = "Create ACH File"
                lblbbbb = 175
                ' Index 3 of imglistTransmit, the list assigned to this button in the designer.
                UltraButton1.Appearance.Image = 3

                lblbbbb = 180
                ' Only the imported counters are reset here. PopulateGrid adds to them and resets
                ' the manual ones itself. dtachgridinfo is created anew below, so a reload does
                ' not stack rows in the grid.
                DRcountimp = 0
                lblbbbb = 185
                CRcountimp = 0
                lblbbbb = 190
                DRsumimp = 0.0
                lblbbbb = 195
                CRsumimp = 0.0
                lblbbbb = 200
                PNcountimp = 0
                lblbbbb = 205
                ' Docks the grid to fill the bottom panel again, because a reload can follow an
                ' earlier run that collapsed that panel.
                SplitContainer1.Panel2.Controls.Add(UltraGrid1)
                lblbbbb = 210
                UltraGrid1.Dock = DockStyle.Fill

                lblbbbb = 215
                dtachgridinfo = New DataTable()
                lblbbbb = 220
                FldDescCol = New DataColumn("fldDesc")
                lblbbbb = 225
                dtachgridinfo.Columns.Add(FldDescCol)
                'create  the cols
                lblbbbb = 230
                DRcountCol = New DataColumn("DRcount")
                lblbbbb = 235
                dtachgridinfo.Columns.Add(DRcountCol)
                lblbbbb = 240
                DRamountCol = New DataColumn("DRamount")
                lblbbbb = 245
                ' Type Double lets the grid's "c" currency format apply. The count columns keep
                ' the DataColumn default type of String.
                DRamountCol.DataType = System.Type.GetType("System.Double")
                lblbbbb = 250
                dtachgridinfo.Columns.Add(DRamountCol)
                lblbbbb = 255
                CRcountCol = New DataColumn("CRcount")
                lblbbbb = 260
                dtachgridinfo.Columns.Add(CRcountCol)
                lblbbbb = 265
                CRamountCol = New DataColumn("CRamount")
                lblbbbb = 270
                CRamountCol.DataType = System.Type.GetType("System.Double")
                lblbbbb = 275
                dtachgridinfo.Columns.Add(CRamountCol)
                lblbbbb = 280
                PNcountCol = New DataColumn("PNcount")
                lblbbbb = 285
                dtachgridinfo.Columns.Add(PNcountCol)
                lblbbbb = 290
                TotalCountCol = New DataColumn("TotalCount")
                lblbbbb = 295
                dtachgridinfo.Columns.Add(TotalCountCol)
                lblbbbb = 300
                TotalAmountCol = New DataColumn("TotalAmount")
                lblbbbb = 305
                TotalAmountCol.DataType = System.Type.GetType("System.Double")
                lblbbbb = 310
                dtachgridinfo.Columns.Add(TotalAmountCol)
                lblbbbb = 315
                DateFromCol = New DataColumn("DateFrom")
                lblbbbb = 320
                DateFromCol.DataType = System.Type.GetType("System.DateTime")
                lblbbbb = 325
                dtachgridinfo.Columns.Add(DateFromCol)
                lblbbbb = 330
                DateToCol = New DataColumn("DateTo")
                lblbbbb = 335
                DateToCol.DataType = System.Type.GetType("System.DateTime")
                lblbbbb = 340
                dtachgridinfo.Columns.Add(DateToCol)
                'create filler col
                lblbbbb = 345
                ' Created in every case, because UltraGrid1_InitializeLayout looks the Filler
                ' column up by key whatever the screen width.
                Filler = New DataColumn("Filler")
                lblbbbb = 350
                dtachgridinfo.Columns.Add(Filler)

                lblbbbb = 355
                ' Any value other than 1 or 2 leaves the grid with columns but no rows. The
                ' counters then stay zero and the no-records text is shown.
                Select Case intDatabase
                    Case 1
                        lblbbbb = 360
                        Call PopulateGrid("D")
                        lblbbbb = 365
                    Case 2
                        lblbbbb = 370
                        Call PopulateGrid("S")
                        lblbbbb = 375
                End Select
                lblbbbb = 380
                ' Bound only after the rows are in place. Binding fires InitializeLayout, which
                ' expects every column created above.
                UltraGrid1.DataSource = dtachgridinfo
                lblbbbb = 385
            Else
                lblbbbb = 390
                lblPageHeader.Text = straccountname & ": Create Positive Pay File"
                lblbbbb = 395
                UltraButton1.Text = "Create Issue File"
                lblbbbb = 400
                UltraButton1.Appearance.Image = 3

                lblbbbb = 405
                ' The positive pay path shows no grid; the top panel takes the whole form.
                UltraGrid1.Visible = False
                lblbbbb = 410
                Me.SplitContainer1.Panel2Collapsed = True

                lblbbbb = 415
                Select Case intDatabase
                    Case 1
                        lblbbbb = 420
                        cmdBPPtransmitbrd.Connection = cnnhomebrd
                        lblbbbb = 425
                        cmdBPPtransmitbrd.CommandType = CommandType.Text
                        lblbbbb = 430
                        ' Only the Min/Max row is read from this query. When no cheque qualifies
                        ' both values are DBNull and the two dates keep their previous values,
                        ' which is Date's default on the first load.
                        cmdBPPtransmitbrd.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate from tblmasterboth where (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0))"
                        lblbbbb = 435
                        dsbpptransmit.Clear()
                        lblbbbb = 440
                        dabpptransmitbrd.SelectCommand = cmdBPPtransmitbrd
                        lblbbbb = 445
                        dabpptransmitbrd.Fill(dsbpptransmit)
                        lblbbbb = 450
                        If dsbpptransmit.Tables(0).Rows(0).Item("MinOfDate") Is DBNull.Value Then
                            lblbbbb = 455
                        Else
                            lblbbbb = 460
                            dtbppmindate = dsbpptransmit.Tables(0).Rows(0).Item("MinOfDate")
                            lblbbbb = 465
                        End If
                        lblbbbb = 470
                        If dsbpptransmit.Tables(0).Rows(0).Item("MaxOfDate") Is DBNull.Value Then
                            lblbbbb = 475
                        Else
                            lblbbbb = 480
                            dtbppmaxdate = dsbpptransmit.Tables(0).Rows(0).Item("MaxOfDate")
                            lblbbbb = 485
                        End If
                        lblbbbb = 490
                        dsbpptransmit.Clear()
                        lblbbbb = 495
                        ' Same WHERE as the Min/Max query, so whenever this returns rows the two
                        ' dates were just set. Clear kept the schema of table 0, so Rows.Count
                        ' below counts only these cheque rows.
                        cmdBPPtransmitbrd.CommandText = "SELECT SourceSeq, fldOrigin, Date, CheckNumber, Amount, Description, Text1, Text2, Text3, userdesc, bankorgl, importno, recordtype, period, pospaylog, text4, Text5 FROM tblmasterboth WHERE (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0)) ORDER BY checknumber;"
                        lblbbbb = 500
                        dabpptransmitbrd.SelectCommand = cmdBPPtransmitbrd
                        lblbbbb = 505
                        dabpptransmitbrd.Fill(dsbpptransmit)
                        lblbbbb = 510
                    Case 2
                        lblbbbb = 515
                        dsbpptransmit.Clear()
                        lblbbbb = 520
                        cmdbpptransmitsql.Connection = cnnhome
                        lblbbbb = 525
                        cmdbpptransmitsql.CommandType = CommandType.Text
                        lblbbbb = 530
                        cmdbpptransmitsql.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate from tblmasterboth where (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0))"
                        lblbbbb = 535
                        dabpptransmitsql.SelectCommand = cmdbpptransmitsql
                        lblbbbb = 540
                        dabpptransmitsql.Fill(dsbpptransmit)
                        lblbbbb = 545
                        If dsbpptransmit.Tables(0).Rows(0).Item("MinofDate") Is DBNull.Value Then
                            lblbbbb = 550
                        Else
                            lblbbbb = 555
                            dtbppmindate = dsbpptransmit.Tables(0).Rows(0).Item("MinOfDate")
                            lblbbbb = 560
                        End If
                        lblbbbb = 565
                        If dsbpptransmit.Tables(0).Rows(0).Item("MaxofDate") Is DBNull.Value Then
                            lblbbbb = 570
                        Else
                            lblbbbb = 575
                            dtbppmaxdate = dsbpptransmit.Tables(0).Rows(0).Item("MaxOfDate")
                            lblbbbb = 580
                        End If
                        lblbbbb = 585
                        dsbpptransmit.Clear()
                        lblbbbb = 590
                        cmdbpptransmitsql.CommandText = "SELECT SourceSeq, fldOrigin, Date, CheckNumber, Amount, Description, Text1, Text2, Text3, userdesc, bankorgl, importno, recordtype, period, pospaylog, text4, Text5 FROM tblmasterboth WHERE (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0)) ORDER BY checknumber;"
                        lblbbbb = 595
                        dabpptransmitsql.SelectCommand = cmdbpptransmitsql
                        lblbbbb = 600
                        dabpptransmitsql.Fill(dsbpptransmit)
                        lblbbbb = 605
                End Select
                lblbbbb = 610
            End If

            lblbbbb = 615
            'be allowed to create a file with no data, if the fldSkipMatchingSQLStmts is true in tblPersistent2
            lblbbbb = 620
            If bolTransmittingwithACHorPosPay = True Then
                lblbbbb = 625
                ' Adds up the counters PopulateGrid filled. Zero gives the no-records text.
                intrownum = DRcountimp + CRcountimp + PNcountimp + DRcountman + CRcountman + PNcountman
                lblbbbb = 630
                If intrownum = 0 Then
                    lblbbbb = 635
                    lblInstructions.Text = straccountname & ":  There are no records to transmit at this time."
                    lblbbbb = 640
                Else
                    lblbbbb = 645
                    lblInstructions.Text = straccountname & ":  Press the 'Create ACH File' button below to create and transmit the file.  You may review the records and/or modify the settings below."
                    lblbbbb = 650
                End If
                lblbbbb = 655
            Else
                lblbbbb = 660
                rownum = dsbpptransmit.Tables(0).Rows.Count
                lblbbbb = 665
                If rownum = 0 Then
                    lblbbbb = 670
                    ' With no cheques, this flag switches the message to the BAI file text instead
                    ' of the no-records text.
                    If rsttblPersistent2.Fields("fldSkipMatchingSQLStmts").Value = True Then
                        lblbbbb = 675
                        lblInstructions.Text = "BAI File - Click the button below to create the file."
                        lblbbbb = 680
                    Else
                        lblbbbb = 685
                        lblInstructions.Text = "There are no records to transmit at this time."
                        lblbbbb = 690
                    End If
                    lblbbbb = 695
                Else
                    lblbbbb = 700
                    ' Shows the cheque count and the date range in month/day/year form.
                    lblInstructions.Text = straccountname & ":  There are " & rownum & " records to transmit at this time, ranging from " & dtbppmindate.ToString("MM/dd/yyyy") & " thru " & dtbppmaxdate.ToString("MM/dd/yyyy") & ".  Press the 'Create' button on the bottom of the page to create and transmit the file.  If you wish, you may review the records and/or modify any of the settings below"
                    lblbbbb = 705
                End If
                lblbbbb = 710
            End If
            lblbbbb = 715
            ' CustomCode 273 hides the instruction label. Its text is still built below.
            If rsttblPersistent.Fields("CustomCode").Value = 273 Then
                lblbbbb = 720
                lblInstructions.Visible = False
                lblbbbb = 725
            Else
                lblbbbb = 730
            End If

            lblbbbb = 735
            lblReviewRecords.Text = "Review Records, add manual records, and/or delete"
            lblbbbb = 740
            ' The two line breaks separate the status sentence from the transmission method line
            ' that follows. The file location is added after that.
            lblInstructions.Text &= vbCrLf & vbCrLf

            lblbbbb = 745
            ' The match is exact. A value outside these six leaves lblTransmissionMethod with its
            ' current text and adds no method line to the instructions.
            Select Case strpospaytransmitmethod
                Case "none"
                    lblbbbb = 750
                    lblTransmissionMethod.Text = "A transmission method has not been selected.  Please transmit the file manually."
                    lblbbbb = 755
                    lblInstructions.Text &= "A transmission method has not been selected.  Please transmit the file manually."
                    lblbbbb = 760
                Case "FTP"
                    lblbbbb = 765
                    lblTransmissionMethod.Text = "FTP - The file will automatically be transmitted via FTP."
                    lblbbbb = 770
                    lblInstructions.Text &= "FTP - The file will automatically be transmitted via FTP."
                    lblbbbb = 775
                Case "URL"
                    lblbbbb = 780
                    ' The URL comes straight from tblPersistent's PosPayURL field.
                    lblTransmissionMethod.Text = "Web Upload - After file creation, the system will open your internet browser to " & rsttblPersistent.Fields("PosPayURL").Value & ".  You will then perform your upload routine."
                    lblbbbb = 785
                    lblInstructions.Text &= "Web Upload - After file creation, the system will open your internet browser to " & rsttblPersistent.Fields("PosPayURL").Value & ".  You will then perform your upload routine."
                    lblbbbb = 790
                Case "email"
                    lblbbbb = 795
                    lblTransmissionMethod.Text = "After file creation, the system will send the file as an attachment to the recipient."
                    lblbbbb = 800
                    lblInstructions.Text &= "After file creation, the system will send the file as an attachment to the recipient."
                    lblbbbb = 805
                Case "other"
                    lblbbbb = 810
                    lblTransmissionMethod.Text = "Other - You have selected to transmit the file with a third party utility, such as a modem or bank proprietary software package."
                    lblbbbb = 815
                    lblInstructions.Text &= "Other - You have selected to transmit the file with a third party utility, such as a modem or bank proprietary software package."
                    lblbbbb = 820
                Case "SSH"
                    lblbbbb = 825
                    lblTransmissionMethod.Text = "SSH-FTP - The file will automatically be transmitted via SSH-FTP."
                    lblbbbb = 830
                    lblInstructions.Text &= "SSH-FTP - The file will automatically be transmitted via SSH-FTP."
                    lblbbbb = 835
            End Select

            lblbbbb = 840
            ' FillTransmitExplorerBar re-reads PosPayDefIssueFileName, so strissuefilepath is
            ' current for the location text below.
            Call FillTransmitExplorerBar()

            lblbbbb = 845
            ' + with a Nothing string gives the leading text alone, so an unset path prints an
            ' empty location.
            lblInstructions.Text &= vbCrLf & vbCrLf & "Your transmission file can be found (after pressing the button below) at - " + strissuefilepath
            lblbbbb = 850
            lblTransmitFileLocation.Text = "Your transmission file can be found (after pressing the button below) at - " + strissuefilepath
            lblbbbb = 855
            ' The explorer bar settings are applied after it is filled, on every load.
            TransmitExplorerBar.ShowDefaultContextMenu = False
            lblbbbb = 860
            TransmitExplorerBar.NavigationPaneExpansionMode = Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpansionMode.Default
            lblbbbb = 865
            TransmitExplorerBar.CreationFilter = Nothing
            lblbbbb = 870
            SplitContainer2.Panel1.BackColor = Color.White
            lblbbbb = 875
            UltraPanel1.Appearance.BackColor = Color.White
            lblbbbb = 880
            SplitContainer2.Panel1.Refresh()
            lblbbbb = 885
            UltraPanel1.Refresh()
            lblbbbb = 890

        Catch ex As Exception
            lblbbbb = 895
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.frmTransmitNET_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 900
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Imported, Manual Records and Totals rows of dtachgridinfo. "D" reads through
    ''' OleDb on cnnhomebrd and "S" through SqlClient on cnnhome. Both branches run the same four
    ''' queries. The "D" branch also sets Filler and may add an empty trailing row.
    ''' </summary>
    Private Sub PopulateGrid(ByVal strplat As String)
        Dim myrow As DataRow
        Dim myrownewImp As DataRow
        Dim myrownewMan As DataRow
        Dim myrownewTot As DataRow
        Dim myrownewtobill As DataRow
        Dim Rect As Rectangle
        Dim lblbbbb As Integer = 905 'for troubleshooting

        Try
            lblbbbb = 910
            Select Case strplat
                Case "D"
                    lblbbbb = 915
                    ' The imported and detail datasets are cleared so each call fills them fresh.
                    ' Rows(0) below then refers to this call's aggregate row.
                    dsimportbrd.Clear()
                    lblbbbb = 920
                    dstransmitbrd.Clear()
                    lblbbbb = 925
                    dsmanualbrd.Clear()
                    lblbbbb = 930
                    cmdtransmitbrd.Connection = cnnhomebrd
                    lblbbbb = 935
                    cmdtransmitbrd.CommandType = CommandType.Text
                    lblbbbb = 940
                    ' ImportMaster above 2 marks imported records and below 2 marks manual ones. A
                    ' row with ImportMaster exactly 2 falls in neither group and appears nowhere
                    ' in this grid.
                    cmdtransmitbrd.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    lblbbbb = 945
                    datransmitbrd.SelectCommand = cmdtransmitbrd
                    lblbbbb = 950
                    datransmitbrd.Fill(dstransmitbrd)
                    lblbbbb = 955
                    cmdimportbrd.Connection = cnnhomebrd
                    lblbbbb = 960
                    cmdimportbrd.CommandType = CommandType.Text
                    lblbbbb = 965
                    ' Same WHERE clause as the aggregate query above. Keep the two in step, or the
                    ' counts and the Datefrom/Dateto beside them describe different record sets.
                    cmdimportbrd.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    lblbbbb = 970
                    daimportbrd.SelectCommand = cmdimportbrd
                    lblbbbb = 975
                    daimportbrd.Fill(dsimportbrd)
                    lblbbbb = 980
                    lblbbbb = 985
                    ' These counters are added to, not set. The imported ones are zeroed in
                    ' frmTransmitNET_Load before this call, and the manual ones are zeroed further
                    ' down in this method.
                    For Each myrow In dsimportbrd.Tables("table").Rows
                        lblbbbb = 990
                        ' The sign of Amount picks the bucket: positive is a debit, exactly zero
                        ' is a pre-note, negative is a credit. Credit sums keep their minus sign,
                        ' so CRsumimp is zero or below.
                        Select Case myrow("Amount")
                            Case Is > 0
                                lblbbbb = 995
                                DRcountimp += 1
                                lblbbbb = 1000
                                DRsumimp += Math.Abs(myrow("Amount"))
                                lblbbbb = 1005
                            Case 0
                                lblbbbb = 1010
                                PNcountimp += 1
                                lblbbbb = 1015
                            Case Is < 0
                                lblbbbb = 1020
                                CRcountimp += 1
                                lblbbbb = 1025
                                CRsumimp += myrow("Amount")
                                lblbbbb = 1030
                        End Select
                    Next
                    lblbbbb = 1035

                    'create new row for imported
                    lblbbbb = 1040
                    myrownewImp = dtachgridinfo.NewRow
                    lblbbbb = 1045
                    myrownewImp("fldDesc") = "Imported"
                    lblbbbb = 1050
                    myrownewImp("DRcount") = DRcountimp
                    lblbbbb = 1055
                    myrownewImp("DRamount") = DRsumimp
                    lblbbbb = 1060
                    myrownewImp("CRcount") = CRcountimp
                    lblbbbb = 1065
                    myrownewImp("CRamount") = CRsumimp
                    lblbbbb = 1070
                    myrownewImp("PNcount") = PNcountimp
                    lblbbbb = 1075
                    myrownewImp("TotalCount") = DRcountimp + CRcountimp + PNcountimp
                    lblbbbb = 1080
                    myrownewImp("TotalAmount") = DRsumimp + CRsumimp
                    lblbbbb = 1085
                    ' With no matching records MinofDate and MaxofDate come back as DBNull, which
                    ' the DateTime column accepts, so the cell shows empty. DataRow column names
                    ' are looked up case-insensitively, so "MinofDate" finds MinOfDate and
                    ' "Datefrom" finds DateFrom.
                    myrownewImp("Datefrom") = dstransmitbrd.Tables("table").Rows(0).Item("MinofDate")
                    lblbbbb = 1090
                    myrownewImp("Dateto") = dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate")
                    lblbbbb = 1095
                    If intScreenResWidth >= 1280 Then
                        lblbbbb = 1100
                        myrownewImp("Filler") = " "
                        lblbbbb = 1105
                    End If
                    lblbbbb = 1110
                    dtachgridinfo.Rows.Add(myrownewImp)

                    lblbbbb = 1115
                    cmdmanualall.Connection = cnnhomebrd
                    lblbbbb = 1120
                    cmdmanualall.CommandType = CommandType.Text
                    lblbbbb = 1125
                    ' Manual counterpart of the imported aggregate: same filter apart from
                    ' ImportMaster below 2. It feeds the dates of the Manual Records row and the
                    ' totals row.
                    cmdmanualall.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    lblbbbb = 1130
                    damanualall.SelectCommand = cmdmanualall
                    lblbbbb = 1135
                    damanualall.Fill(dsmanualall)

                    lblbbbb = 1140
                    cmdmanualbrd.Connection = cnnhomebrd
                    lblbbbb = 1145
                    cmdmanualbrd.CommandType = CommandType.Text
                    lblbbbb = 1150
                    cmdmanualbrd.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    lblbbbb = 1155
                    damanualbrd.SelectCommand = cmdmanualbrd
                    lblbbbb = 1160
                    damanualbrd.Fill(dsmanualbrd)

                    lblbbbb = 1165
                    ' The manual counters are reset here, unlike the imported ones, which
                    ' frmTransmitNET_Load resets.
                    DRcountman = 0
                    lblbbbb = 1170
                    DRsumman = 0.0
                    lblbbbb = 1175
                    CRcountman = 0
                    lblbbbb = 1180
                    CRsumman = 0.0
                    lblbbbb = 1185
                    PNcountman = 0
                    lblbbbb = 1190

                    lblbbbb = 1195
                    For Each myrow In dsmanualbrd.Tables(0).Rows
                        lblbbbb = 1200
                        Select Case myrow("Amount")
                            Case Is > 0
                                lblbbbb = 1205
                                DRcountman += 1
                                lblbbbb = 1210
                                DRsumman += Math.Abs(myrow("Amount"))
                                lblbbbb = 1215
                            Case 0
                                lblbbbb = 1220
                                PNcountman += 1
                                lblbbbb = 1225
                            Case Is < 0
                                lblbbbb = 1230
                                CRcountman += 1
                                lblbbbb = 1235
                                ' Adds the negative amount as is, so CRsumman holds a negative
                                ' total. Example: -40 and -10 give -50.
                                CRsumman += myrow("Amount")
                                lblbbbb = 1240
                        End Select
                    Next
                    lblbbbb = 1245
                    'create new row for manual records
                    lblbbbb = 1250
                    myrownewMan = dtachgridinfo.NewRow
                    lblbbbb = 1255
                    myrownewMan("fldDesc") = "Manual Records"
                    lblbbbb = 1260
                    myrownewMan("DRcount") = DRcountman
                    lblbbbb = 1265
                    myrownewMan("DRamount") = DRsumman
                    lblbbbb = 1270
                    myrownewMan("CRcount") = CRcountman
                    lblbbbb = 1275
                    myrownewMan("CRamount") = CRsumman
                    lblbbbb = 1280
                    myrownewMan("PNcount") = PNcountman
                    lblbbbb = 1285
                    myrownewMan("TotalCount") = DRcountman + CRcountman + PNcountman
                    lblbbbb = 1290
                    myrownewMan("TotalAmount") = DRsumman + CRsumman
                    lblbbbb = 1295
                    myrownewMan("Datefrom") = dsmanualall.Tables("table").Rows(0).Item("MinofDate")
                    lblbbbb = 1300
                    myrownewMan("Dateto") = dsmanualall.Tables("table").Rows(0).Item("MaxofDate")
                    lblbbbb = 1305
                    If intScreenResWidth >= 1280 Then
                        lblbbbb = 1310
                        myrownewMan("Filler") = ""
                        lblbbbb = 1315
                    End If
                    lblbbbb = 1320
                    dtachgridinfo.Rows.Add(myrownewMan)

                    lblbbbb = 1325

                    'create new row for totals
                    lblbbbb = 1330
                    myrownewTot = dtachgridinfo.NewRow
                    lblbbbb = 1335
                    myrownewTot("FldDesc") = "Totals"
                    lblbbbb = 1340
                    myrownewTot("DRcount") = DRcountimp + DRcountman
                    lblbbbb = 1345
                    myrownewTot("DRAmount") = DRsumimp + DRsumman
                    lblbbbb = 1350
                    myrownewTot("CRcount") = CRcountimp + CRcountman
                    lblbbbb = 1355
                    myrownewTot("CrAmount") = CRsumimp + CRsumman
                    lblbbbb = 1360
                    myrownewTot("PNCount") = PNcountimp + PNcountman
                    lblbbbb = 1365
                    myrownewTot("TotalCount") = DRcountimp + CRcountimp + PNcountimp + DRcountman + CRcountman + PNcountman
                    lblbbbb = 1370
                    ' TotalAmount is a net figure because debit sums are kept positive and credit
                    ' sums negative. Example: imported amounts 100 and -40 plus manual amounts 25
                    ' and 0 give DRAmount 125, CRAmount -40, PNCount 1, TotalCount 4 and
                    ' TotalAmount 85.
                    myrownewTot("TotalAmount") = DRsumman + CRsumman + DRsumimp + CRsumimp
                    lblbbbb = 1375
                    ' Bit flags: 1 means manual rows were counted and 2 means imported rows were
                    ' counted. With 0 or 1 the totals dates stay empty. With 2 the imported range
                    ' is copied. With 3 the earlier start and the later end of the two ranges are
                    ' used. Example: imported 1 to 10 of a month and manual 25th of the month
                    ' before to 5th give the 25th to the 10th.
                    intDecisionTreeForDates = 0
                    lblbbbb = 1380
                    If DRcountman + CRcountman + PNcountman > 0 Then
                        lblbbbb = 1385
                        intDecisionTreeForDates = intDecisionTreeForDates + 1
                        lblbbbb = 1390
                    End If
                    lblbbbb = 1395
                    If DRcountimp + CRcountimp + PNcountimp > 0 Then
                        lblbbbb = 1400
                        intDecisionTreeForDates = intDecisionTreeForDates + 2
                        lblbbbb = 1405
                    End If
                    lblbbbb = 1410
                    Select Case intDecisionTreeForDates
                        Case 0
                            lblbbbb = 1415
                        Case 1
                            lblbbbb = 1420
                        Case 2
                            lblbbbb = 1425
                            myrownewTot("Datefrom") = dstransmitbrd.Tables("table").Rows(0).Item("MinofDate")
                            lblbbbb = 1430
                            myrownewTot("Dateto") = dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate")
                            lblbbbb = 1435
                        Case 3
                            lblbbbb = 1440
                            ' The earlier start wins. On a tie the manual date is taken, which is
                            ' the same value.
                            If dstransmitbrd.Tables("table").Rows(0).Item("MinofDate") < dsmanualall.Tables("table").Rows(0).Item("MinofDate") Then
                                lblbbbb = 1445
                                myrownewTot("Datefrom") = dstransmitbrd.Tables("table").Rows(0).Item("MinofDate")
                                lblbbbb = 1450
                            Else
                                lblbbbb = 1455
                                myrownewTot("Datefrom") = dsmanualall.Tables("table").Rows(0).Item("MinofDate")
                                lblbbbb = 1460
                            End If
                            lblbbbb = 1465
                            ' The later end wins. On a tie the manual date is taken.
                            If dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate") > dsmanualall.Tables("table").Rows(0).Item("MaxofDate") Then
                                lblbbbb = 1470
                                myrownewTot("Dateto") = dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate")
                                lblbbbb = 1475
                            Else
                                lblbbbb = 1480
                                myrownewTot("Dateto") = dsmanualall.Tables("table").Rows(0).Item("MaxofDate")
                                lblbbbb = 1485
                            End If
                            lblbbbb = 1490
                    End Select
                    lblbbbb = 1495
                    dtachgridinfo.Rows.Add(myrownewTot)

                    lblbbbb = 1500
                    Rect = Screen.PrimaryScreen.Bounds
                    ' Only on a primary screen wider than 1280 pixels is an empty row added under
                    ' the totals. It matches the Filler group that UltraGrid1_InitializeLayout
                    ' adds under the same condition.
                    If Rect.Width > 1280 Then
                        'if wide screen, add a filler col; else if lower resolution screen, not all columns are displayed and date horiz scroll is not needed
                        lblbbbb = 1505
                        'create  blank row
                        lblbbbb = 1510
                        myrownewtobill = dtachgridinfo.NewRow
                        lblbbbb = 1515
                        dtachgridinfo.Rows.Add(myrownewtobill)
                        lblbbbb = 1520
                    Else
                        lblbbbb = 1525
                    End If
                    lblbbbb = 1530

                Case "S"
                    lblbbbb = 1535
                    dsimportsql.Clear()
                    lblbbbb = 1540
                    dstransmitsql.Clear()
                    lblbbbb = 1545
                    dsmanualsql.Clear()
                    lblbbbb = 1550
                    cmdtransmitsql.Connection = cnnhome
                    lblbbbb = 1555
                    cmdtransmitsql.CommandType = CommandType.Text
                    lblbbbb = 1560
                    cmdtransmitsql.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    lblbbbb = 1565
                    datransmitsql.SelectCommand = cmdtransmitsql
                    lblbbbb = 1570
                    datransmitsql.Fill(dstransmitsql)
                    lblbbbb = 1575
                    cmdimportsql.Connection = cnnhome
                    lblbbbb = 1580
                    cmdimportsql.CommandType = CommandType.Text
                    lblbbbb = 1585
                    cmdimportsql.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    lblbbbb = 1590
                    daimportsql.SelectCommand = cmdimportsql
                    lblbbbb = 1595
                    daimportsql.Fill(dsimportsql)
                    lblbbbb = 1600
                    lblbbbb = 1605
                    ' Same sign rules as the OleDb branch: positive is a debit, zero is a
                    ' pre-note, negative is a credit kept negative.
                    For Each myrow In dsimportsql.Tables("table").Rows
                        lblbbbb = 1610
                        Select Case myrow("Amount")
                            Case Is > 0
                                lblbbbb = 1615
                                DRcountimp += 1
                                lblbbbb = 1620
                                DRsumimp += Math.Abs(myrow("Amount"))
                                lblbbbb = 1625
                            Case 0
                                lblbbbb = 1630
                                PNcountimp += 1
                                lblbbbb = 1635
                            Case Is < 0
                                lblbbbb = 1640
                                CRcountimp += 1
                                lblbbbb = 1645
                                CRsumimp += myrow("Amount")
                                lblbbbb = 1650
                        End Select
                    Next
                    lblbbbb = 1655
                    lblbbbb = 1660
                    myrownewImp = dtachgridinfo.NewRow
                    lblbbbb = 1665
                    myrownewImp("fldDesc") = "Imported"
                    lblbbbb = 1670
                    myrownewImp("DRcount") = DRcountimp
                    lblbbbb = 1675
                    myrownewImp("DRamount") = DRsumimp
                    lblbbbb = 1680
                    myrownewImp("CRcount") = CRcountimp
                    lblbbbb = 1685
                    myrownewImp("CRamount") = CRsumimp
                    lblbbbb = 1690
                    myrownewImp("PNcount") = PNcountimp
                    lblbbbb = 1695
                    myrownewImp("TotalCount") = DRcountimp + CRcountimp + PNcountimp
                    lblbbbb = 1700
                    myrownewImp("TotalAmount") = DRsumimp + CRsumimp
                    lblbbbb = 1705
                    myrownewImp("Datefrom") = dstransmitsql.Tables("table").Rows(0).Item("MinofDate")
                    lblbbbb = 1710
                    myrownewImp("Dateto") = dstransmitsql.Tables("table").Rows(0).Item("MaxofDate")
                    lblbbbb = 1715
                    dtachgridinfo.Rows.Add(myrownewImp)

                    lblbbbb = 1720
                    cmdmanualallsql.Connection = cnnhome
                    lblbbbb = 1725
                    cmdmanualallsql.CommandType = CommandType.Text
                    lblbbbb = 1730
                    cmdmanualallsql.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    lblbbbb = 1735
                    damanualallsql.SelectCommand = cmdmanualallsql
                    lblbbbb = 1740
                    damanualallsql.Fill(dsmanualallsql)

                    lblbbbb = 1745
                    cmdmanualsql.Connection = cnnhome
                    lblbbbb = 1750
                    cmdmanualsql.CommandType = CommandType.Text
                    lblbbbb = 1755
                    cmdmanualsql.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    lblbbbb = 1760
                    damanualsql.SelectCommand = cmdmanualsql
                    lblbbbb = 1765
                    damanualsql.Fill(dsmanualsql)
                    lblbbbb = 1770
                    DRcountman = 0
                    lblbbbb = 1775
                    DRsumman = 0.0
                    lblbbbb = 1780
                    CRcountman = 0
                    lblbbbb = 1785
                    CRsumman = 0.0
                    lblbbbb = 1790
                    PNcountman = 0
                    lblbbbb = 1795

                    lblbbbb = 1800
                    For Each myrow In dsmanualsql.Tables(0).Rows
                        lblbbbb = 1805
                        Select Case myrow("Amount")
                            Case Is > 0
                                lblbbbb = 1810
                                DRcountman += 1
                                lblbbbb = 1815
                                DRsumman += Math.Abs(myrow("Amount"))
                                lblbbbb = 1820
                            Case 0
                                lblbbbb = 1825
                                PNcountman += 1
                                lblbbbb = 1830
                            Case Is < 0
                                lblbbbb = 1835
                                CRcountman += 1
                                lblbbbb = 1840
                                CRsumman += myrow("Amount")
                                lblbbbb = 1845
                        End Select
                    Next
                    lblbbbb = 1850
                    'create new row for manual records
                    lblbbbb = 1855
                    myrownewMan = dtachgridinfo.NewRow
                    lblbbbb = 1860
                    myrownewMan("fldDesc") = "Manual Records"
                    lblbbbb = 1865
                    myrownewMan("DRcount") = DRcountman
                    lblbbbb = 1870
                    myrownewMan("DRamount") = DRsumman
                    lblbbbb = 1875
                    myrownewMan("CRcount") = CRcountman
                    lblbbbb = 1880
                    myrownewMan("CRamount") = CRsumman
                    lblbbbb = 1885
                    myrownewMan("PNcount") = PNcountman
                    lblbbbb = 1890
                    myrownewMan("TotalCount") = DRcountman + CRcountman + PNcountman
                    lblbbbb = 1895
                    myrownewMan("TotalAmount") = DRsumman + CRsumman
                    lblbbbb = 1900
                    myrownewMan("Datefrom") = dsmanualallsql.Tables("table").Rows(0).Item("MinofDate")
                    lblbbbb = 1905
                    myrownewMan("Dateto") = dsmanualallsql.Tables("table").Rows(0).Item("MaxofDate")
                    lblbbbb = 1910
                    dtachgridinfo.Rows.Add(myrownewMan)

                    lblbbbb = 1915

                    'create new row for totals
                    lblbbbb = 1920
                    myrownewTot = dtachgridinfo.NewRow
                    lblbbbb = 1925
                    myrownewTot("FldDesc") = "Totals"
                    lblbbbb = 1930
                    myrownewTot("DRcount") = DRcountimp + DRcountman
                    lblbbbb = 1935
                    myrownewTot("DRAmount") = DRsumimp + DRsumman
                    lblbbbb = 1940
                    myrownewTot("CRcount") = CRcountimp + CRcountman
                    lblbbbb = 1945
                    myrownewTot("CrAmount") = CRsumimp + CRsumman
                    lblbbbb = 1950
                    myrownewTot("PNCount") = PNcountimp + PNcountman
                    lblbbbb = 1955
                    myrownewTot("TotalCount") = DRcountimp + CRcountimp + PNcountimp + DRcountman + CRcountman + PNcountman
                    lblbbbb = 1960
                    myrownewTot("TotalAmount") = DRsumman + CRsumman + DRsumimp + CRsumimp
                    lblbbbb = 1965
                    intDecisionTreeForDates = 0
                    lblbbbb = 1970
                    If DRcountman + CRcountman + PNcountman > 0 Then
                        lblbbbb = 1975
                        intDecisionTreeForDates = intDecisionTreeForDates + 1
                        lblbbbb = 1980
                    End If
                    lblbbbb = 1985
                    If DRcountimp + CRcountimp + PNcountimp > 0 Then
                        lblbbbb = 1990
                        intDecisionTreeForDates = intDecisionTreeForDates + 2
                        lblbbbb = 1995
                    End If
                    lblbbbb = 2000
                    ' Same bit flags as the OleDb branch: 1 for manual rows, 2 for imported rows.
                    Select Case intDecisionTreeForDates
                        Case 0
                            lblbbbb = 2005
                        Case 1
                            lblbbbb = 2010
                        Case 2
                            lblbbbb = 2015
                            myrownewTot("Datefrom") = dstransmitsql.Tables("table").Rows(0).Item("MinofDate")
                            lblbbbb = 2020
                            myrownewTot("Dateto") = dstransmitsql.Tables("table").Rows(0).Item("MaxofDate")
                            lblbbbb = 2025
                        Case 3
                            lblbbbb = 2030
                            If dstransmitsql.Tables("table").Rows(0).Item("MinofDate") < dsmanualallsql.Tables("table").Rows(0).Item("MinofDate") Then
                                lblbbbb = 2035
                                myrownewTot("Datefrom") = dstransmitsql.Tables("table").Rows(0).Item("MinofDate")
                                lblbbbb = 2040
                            Else
                                lblbbbb = 2045
                                myrownewTot("Datefrom") = dsmanualallsql.Tables("table").Rows(0).Item("MinofDate")
                                lblbbbb = 2050
                            End If
                            lblbbbb = 2055
                            If dstransmitsql.Tables("table").Rows(0).Item("MaxofDate") > dsmanualallsql.Tables("table").Rows(0).Item("MaxofDate") Then
                                lblbbbb = 2060
                                myrownewTot("Dateto") = dstransmitsql.Tables("table").Rows(0).Item("MaxofDate")
                                lblbbbb = 2065
                            Else
                                lblbbbb = 2070
                                myrownewTot("Dateto") = dsmanualallsql.Tables("table").Rows(0).Item("MaxofDate")
                                lblbbbb = 2075
                            End If
                            lblbbbb = 2080
                    End Select
                    lblbbbb = 2085
                    dtachgridinfo.Rows.Add(myrownewTot)

                    lblbbbb = 2090
            End Select
            lblbbbb = 2095
            SplitContainer2.Panel1.BackColor = Color.White
            lblbbbb = 2100
            UltraPanel1.Appearance.BackColor = Color.White
            lblbbbb = 2105
            SplitContainer2.Panel1.Refresh()
            lblbbbb = 2110
            UltraPanel1.Refresh()
            lblbbbb = 2115
        Catch ex As Exception
            lblbbbb = 2120
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.PopulateGrid " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 2125
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the explorer bar with three groups: Review Records, Change File Name/Location and
    ''' Archives. The item texts depend on ACH or positive pay mode. The item keys are the ones
    ''' TransmitExplorerBar_ItemClick switches on.
    ''' </summary>
    Public Sub FillTransmitExplorerBar()
        Dim grpRecords As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim grpModify As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim grpAdvanced As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim grpSettings As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim grpHelp As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim grpArchives As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim grpTools As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim itemReviewRecs As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemFileLocation As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemAdvanced As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemSettings As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemHelp As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemViewArchive As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemRefresh As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemViewLastFile As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itemDeleteImport As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim lblbbbb As Integer = 2130
        Try
            lblbbbb = 2135
            ' Same refresh of strissuefilepath as in frmTransmitNET_Load, so calling this method
            ' alone also picks up a changed path.
            If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                lblbbbb = 2140
                If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is DBNull.Value Then
                    lblbbbb = 2145
                Else
                    lblbbbb = 2150
                    strissuefilepath = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
                    lblbbbb = 2155
                End If
                lblbbbb = 2160
            End If
            'fill explorerbar of toolbars
            lblbbbb = 2165
            ' Cleared first because every reload calls this method. Without it the groups would be
            ' duplicated.
            TransmitExplorerBar.Groups.Clear()

            lblbbbb = 2170
            grpRecords = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            lblbbbb = 2175
            itemReviewRecs = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2180
            grpModify = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            lblbbbb = 2185
            itemFileLocation = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2190
            grpAdvanced = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            lblbbbb = 2195
            itemAdvanced = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2200
            grpSettings = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            lblbbbb = 2205
            itemSettings = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2210
            grpHelp = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            lblbbbb = 2215
            itemHelp = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2220
            grpArchives = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            lblbbbb = 2225
            itemViewArchive = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2230
            grpTools = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            lblbbbb = 2235
            itemRefresh = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2240
            itemViewLastFile = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            lblbbbb = 2245
            itemDeleteImport = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem

            lblbbbb = 2250
            grpRecords.Key = "RECORDS"
            lblbbbb = 2255
            grpRecords.Text = "Review Records"
            lblbbbb = 2260
            itemReviewRecs.Key = "REVIEWRECS"
            lblbbbb = 2265
            itemReviewRecs.Text = "Review untransmitted records, add manual records, and/or delete"
            lblbbbb = 2270
            ' The item texts are long, so they wrap to up to 3 or 4 lines instead of being cut
            ' off.
            itemReviewRecs.Settings.MaxLines = 3
            lblbbbb = 2275
            grpRecords.Items.Add(itemReviewRecs)
            lblbbbb = 2280
            TransmitExplorerBar.Groups.Add(grpRecords)

            lblbbbb = 2285
            grpModify.Key = "MODIFY"
            lblbbbb = 2290
            grpModify.Text = "Change File Name/Location"
            lblbbbb = 2295
            itemFileLocation.Key = "ITEMFILELOCATION"
            lblbbbb = 2300
            If bolTransmittingwithACHorPosPay Then
                lblbbbb = 2305
                itemFileLocation.Text = "Change ACH file name/location"
                lblbbbb = 2310
            Else
                lblbbbb = 2315
                itemFileLocation.Text = "Change transmission file name/location"
                lblbbbb = 2320
            End If
            lblbbbb = 2325
            itemFileLocation.Settings.MaxLines = 4
            lblbbbb = 2330
            grpModify.Items.Add(itemFileLocation)
            lblbbbb = 2335
            TransmitExplorerBar.Groups.Add(grpModify)

            lblbbbb = 2340
            grpArchives.Key = "GRPARC"
            lblbbbb = 2345
            grpArchives.Text = "Archives"
            lblbbbb = 2350
            itemViewArchive.Key = "VIEWARCHIVE"
            lblbbbb = 2355
            If bolTransmittingwithACHorPosPay Then
                lblbbbb = 2360
                itemViewArchive.Text = "View archived ACH files"
                lblbbbb = 2365
            Else
                lblbbbb = 2370
                itemViewArchive.Text = "View archived transmission files"
                lblbbbb = 2375
            End If
            lblbbbb = 2380
            grpArchives.Items.Add(itemViewArchive)
            lblbbbb = 2385
            itemViewLastFile.Text = "View last file"
            lblbbbb = 2390
            itemViewLastFile.Key = "VIEWLASTFILE"
            lblbbbb = 2395
            grpArchives.Items.Add(itemViewLastFile)
            lblbbbb = 2400
            TransmitExplorerBar.Groups.Add(grpArchives)
            lblbbbb = 2405
            ' No item has an image, so no space is kept for one.
            TransmitExplorerBar.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False
            lblbbbb = 2410
            TransmitExplorerBar.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.False
            lblbbbb = 2415

        Catch ex As Exception
            lblbbbb = 2420
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.FillTransmitExplorerBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 2425
        End Try
    End Sub

    ''' <summary>
    ''' Runs when UltraGrid1 is bound to dtachgridinfo. It arranges the columns under the Debits,
    ''' Credits, Pre-Notes, Total and Dates headers and sizes them by screen width.
    ''' </summary>
    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
        Dim introwcnt As Integer
        Dim Rect As Rectangle
        Dim intwidth As Long
        Dim lblbbbb As Integer = 2430
        Try
            lblbbbb = 2435
            lblbbbb = 2440
            lblbbbb = 2445
            lblbbbb = 2450

            'get screen size
            Rect = Screen.PrimaryScreen.Bounds
            intwidth = Rect.Width
            lblbbbb = 2455
            Dim intscreenwidth As Long = SplitContainer1.Panel2.Width
            lblbbbb = 2460
            Dim intscreenheight As Long = SplitContainer1.Panel2.Height
            lblbbbb = 2465
            ' Grouping, editing, column moving and sizing are all turned off below, so the summary
            ' can be read but not changed.
            Me.UltraGrid1.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            lblbbbb = 2470
            Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance.Reset()
            lblbbbb = 2475
            UltraGrid1.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            lblbbbb = 2480
            Me.UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
            lblbbbb = 2485
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Clear()
            lblbbbb = 2490
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add(" ")
            lblbbbb = 2495
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups(" ").Width = 101
            lblbbbb = 2500
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Debits (Cash In)")
            lblbbbb = 2505
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)").Width = 25
            lblbbbb = 2510
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Credits (Cash out)")
            lblbbbb = 2515
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Pre-Notes")
            lblbbbb = 2520
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Total")
            lblbbbb = 2525
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Dates")
            lblbbbb = 2530
            Rect = Screen.PrimaryScreen.Bounds
            ' The Filler group depends on the primary screen width. The column widths further down
            ' depend on intScreenResWidth instead.
            If Rect.Width > 1280 Then
                'if wide screen, add a filler col; else if lower resolution screen, not all columns are displayed and date horiz scroll is not needed
                lblbbbb = 2535
                Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Filler")
                lblbbbb = 2540
                Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Filler").Header.Caption = " "
                lblbbbb = 2545
            End If
            lblbbbb = 2550
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            lblbbbb = 2555
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Credits (Cash out)").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            lblbbbb = 2560
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Pre-Notes").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            lblbbbb = 2565
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Total").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            lblbbbb = 2570
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Dates").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            lblbbbb = 2575
            ' Group keys must match the Groups.Add keys above exactly, including the single-space
            ' key of the description group.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("fldDesc").Group = UltraGrid1.DisplayLayout.Bands(0).Groups(" ")
            lblbbbb = 2580
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("flddesc").Width = 100
            lblbbbb = 2585
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)")
            lblbbbb = 2590
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Width = 50
            lblbbbb = 2595
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRamount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)")
            lblbbbb = 2600
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRamount").Width = 100
            lblbbbb = 2605
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Credits (Cash out)")
            lblbbbb = 2610
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").Width = 50
            lblbbbb = 2615
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Credits (Cash out)")
            lblbbbb = 2620
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Width = 100
            lblbbbb = 2625
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Pre-Notes")
            lblbbbb = 2630
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Width = 50
            lblbbbb = 2635
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Total")
            lblbbbb = 2640
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Width = 50
            lblbbbb = 2645
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Total")
            lblbbbb = 2650
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Width = 100
            lblbbbb = 2655
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Dates")
            lblbbbb = 2660
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Width = 75
            lblbbbb = 2665
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Dates")
            lblbbbb = 2670
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Width = 75
            lblbbbb = 2675
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("fldDesc").Header.Caption = " "
            lblbbbb = 2680
            ' Each count sits under its group header, so a plain "#" caption and a "$" caption on
            ' the amount are enough.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Header.Caption = "#"
            lblbbbb = 2685
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2690
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2695
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").Header.Caption = "$"
            lblbbbb = 2700
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2705
            ' The "c" format shows the amount in the current culture's currency. Credit amounts
            ' are negative, so they display as negative currency.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").Format = "c"
            lblbbbb = 2710
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2715
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").Header.Caption = "#"
            lblbbbb = 2720
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRCount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2725
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2730
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Header.Caption = "$"
            lblbbbb = 2735
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2740
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Format = "c"
            lblbbbb = 2745
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2750
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Header.Caption = "#"
            lblbbbb = 2755
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2760
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2765
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Header.Caption = "#"
            lblbbbb = 2770
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2775
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2780
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Header.Caption = "$"
            lblbbbb = 2785
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2790
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Format = "c"
            lblbbbb = 2795
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2800
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Header.Caption = "From"
            lblbbbb = 2805
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2810
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2815
            ' Both date columns use month/day/year. The "/" is the current culture's date
            ' separator.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Format = "MM/dd/yyyy"
            lblbbbb = 2820
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Header.Caption = "To"
            lblbbbb = 2825
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2830
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            lblbbbb = 2835
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Format = "MM/dd/yyyy"
            lblbbbb = 2840
            Me.UltraGrid1.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed
            lblbbbb = 2845
            Me.UltraGrid1.DisplayLayout.Override.AllowColSizing = AllowColSizing.None
            lblbbbb = 2850
            Me.UltraGrid1.DisplayLayout.Override.AllowGroupSwapping = AllowGroupSwapping.NotAllowed
            lblbbbb = 2855
            Me.UltraGrid1.DisplayLayout.Override.AllowGroupMoving = AllowGroupMoving.NotAllowed
            lblbbbb = 2860
            Rect = Screen.PrimaryScreen.Bounds
            If Rect.Width > 1280 Then
                'create filler for 1280 or higher screen resolutions
                lblbbbb = 2865
                ' The Filler column is attached to the Filler group only here, under the same
                ' width test that created the group.
                Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Header.Caption = " "
                lblbbbb = 2870
                Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Filler")
                lblbbbb = 2875
                UltraGrid1.Width = SplitContainer2.Panel1.Width
                lblbbbb = 2880

            End If
            lblbbbb = 2885
            ' Up to 1280 the widths are fractions of SplitContainer1.Panel2's width: four columns
            ' at 0.133, four at 0.066 and two at 0.1, which is 0.996 in all. Example: an 800-pixel
            ' panel gives about 106, 53 and 80 pixels.
            Select Case intScreenResWidth
                Case Is <= 1280
                    lblbbbb = 2890
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("flddesc").Width = intscreenwidth * 0.133
                    lblbbbb = 2895
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRAmount").Width = intscreenwidth * 0.133
                    lblbbbb = 2900
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRAmount").Width = intscreenwidth * 0.133
                    lblbbbb = 2905
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Width = intscreenwidth * 0.133
                    lblbbbb = 2910
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRCount").Width = intscreenwidth * 0.066
                    lblbbbb = 2915
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRCount").Width = intscreenwidth * 0.066
                    lblbbbb = 2920
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNCount").Width = intscreenwidth * 0.066
                    lblbbbb = 2925
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Width = intscreenwidth * 0.066
                    lblbbbb = 2930
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateFrom").Width = intscreenwidth * 0.1
                    lblbbbb = 2935
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateTo").Width = intscreenwidth * 0.1
                    lblbbbb = 2940
                    ' The Filler column exists whatever the width, because frmTransmitNET_Load
                    ' always adds it to dtachgridinfo. In this branch it is only hidden.
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Hidden = True
                    lblbbbb = 2945
                    ' Row height is a fifth of the bottom panel's height here and a sixth in the
                    ' wider case. Example: a 163-pixel panel gives 33 or 27 pixels once rounded.
                    UltraGrid1.DisplayLayout.Override.DefaultRowHeight = intscreenheight / 5
                    lblbbbb = 2950
                Case Else
                    lblbbbb = 2955
                    UltraGrid1.Width = SplitContainer2.Panel1.Width
                    lblbbbb = 2960
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("flddesc").Width = 125
                    lblbbbb = 2965
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRAmount").Width = 100
                    lblbbbb = 2970
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRAmount").Width = 100
                    lblbbbb = 2975
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Width = 100
                    lblbbbb = 2980
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRCount").Width = 65
                    lblbbbb = 2985
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRCount").Width = 65
                    lblbbbb = 2990
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNCount").Width = 65
                    lblbbbb = 2995
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Width = 65
                    lblbbbb = 3000
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateFrom").Width = 75
                    lblbbbb = 3005
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateTo").Width = 75
                    lblbbbb = 3010
                    ' The widths set just above add up to 835 (125 + 3 × 100 + 4 × 65 + 2 × 75),
                    ' so Filler takes whatever is left of Panel1's width. Example: a 1000-pixel
                    ' panel gives Filler 165. An 800-pixel panel leaves a negative remainder, so
                    ' Filler is hidden with width 0.
                    If SplitContainer2.Panel1.Width - 835 < 0 Then
                        lblbbbb = 3015
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Width = 0
                        lblbbbb = 3020
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Hidden = True
                        lblbbbb = 3025
                    Else
                        lblbbbb = 3030
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Width = SplitContainer2.Panel1.Width - 835
                        lblbbbb = 3035
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Hidden = False
                        lblbbbb = 3040
                    End If
                    lblbbbb = 3045
                    UltraGrid1.DisplayLayout.Override.DefaultRowHeight = intscreenheight / 6
                    lblbbbb = 3050
            End Select
            lblbbbb = 3055

            lblbbbb = 3060
            Dim intscreenlimit As Integer = 1
            lblbbbb = 3065
            introwcnt = UltraGrid1.Rows.Count
            lblbbbb = 3070
        Catch ex As Exception
            lblbbbb = 3075
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.UltraGrid1_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3080
        End Try

    End Sub

    Private Sub cmdmodify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lblbbbb As Integer = 3085
        Try
            lblbbbb = 3090
            RaiseEvent frmTransmitNET2(0, "MODIFYSETTINGS", "")
            lblbbbb = 3095
        Catch ex As Exception
            lblbbbb = 3100
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdmodify_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3105
        End Try
    End Sub

    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lblbbbb As Integer = 3110
        Try
            lblbbbb = 3115
            RaiseEvent frmTransmitNET2(0, "ADVANCEDREVERSALS", "")
            lblbbbb = 3120
        Catch ex As Exception
            lblbbbb = 3125
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdAdvanced_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3130
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same archive folder as the VIEWARCHIVE item, but lists only .txt files.
    ''' </summary>
    Private Sub cmdviewarchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lblbbbb As Integer = 3135
        Try
            lblbbbb = 3140
            If bolUseRemoteArchiveDirectories = True Then
                lblbbbb = 3145
                OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
                lblbbbb = 3150
            Else
                lblbbbb = 3155
                OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
                lblbbbb = 3160
            End If
            lblbbbb = 3165
            OpenFileDialog1.FileName = ""
            lblbbbb = 3170
            OpenFileDialog1.Filter = "Text Files (.TXT)|*.txt"
            lblbbbb = 3175
            OpenFileDialog1.ShowDialog()
            lblbbbb = 3180
        Catch ex As Exception
            lblbbbb = 3185
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdviewarchive_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3190
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub cmdReviewRecs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lblbbbb As Integer = 3195
        Try
            lblbbbb = 3200
            If bolTransmittingwithACHorPosPay Then
                lblbbbb = 3205
                RaiseEvent frmTransmitNETcallMAin("ACHUNTRANS")
                lblbbbb = 3210
            Else
                lblbbbb = 3215
                RaiseEvent frmTransmitNETcallMAin("BPPUNTRANS")
                lblbbbb = 3220
            End If
            lblbbbb = 3225
        Catch ex As Exception
            lblbbbb = 3230
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdReviewRecs_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3235
        End Try
    End Sub

    ''' <summary>
    ''' Opens the chosen archive file with its associated program. e.Cancel is never set, so the
    ''' dialog always closes normally.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim strfile As String
        Dim lblbbbb As Integer = 3240
        Try
            lblbbbb = 3245
            lblbbbb = 3250
            strfile = OpenFileDialog1.FileName
            lblbbbb = 3255
            System.Diagnostics.Process.Start(strfile)
            lblbbbb = 3260
        Catch ex As Exception
            lblbbbb = 3265
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.OpenFileDialog1_FileOk " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3270
        End Try
    End Sub

    ''' <summary>
    ''' RaiseEvent runs the handlers synchronously, so the wait cursor covers the whole file
    ''' creation. The host is then sent to HOME.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton1.Click
        Dim lblbbbb As Integer = 3275
        Try
            lblbbbb = 3280
            ' The 245 path returns before the wait cursor and before CREATEACHFILE, so neither
            ' applies to it.
            If rsttblPersistent.Fields("CustomCode").Value = 245 Then
                'this handles the Fidelity transfer on a custom code basis. If customcode is 245, then handle the transfer of data to fidelity FBO from pospay
                lblbbbb = 3285
                RaiseEvent frmTransmitNET2(0, "FIDELITYTRANSMIT", "")
                lblbbbb = 3290
                RaiseEvent frmTransmitNETcallMAin("HOME")
                lblbbbb = 3295
                Exit Sub
            End If
            lblbbbb = 3305
            Me.Cursor = Cursors.WaitCursor
            lblbbbb = 3310
            RaiseEvent frmTransmitNET2(0, "CREATEACHFILE", "")
            lblbbbb = 3315
            Me.Cursor = Cursors.Default
            lblbbbb = 3320
            RaiseEvent frmTransmitNETcallMAin("HOME")
            lblbbbb = 3325
        Catch ex As Exception
            lblbbbb = 3330
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.UltraButton1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3335
        End Try
    End Sub

    Private Sub cmdhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lblbbbb As Integer = 3340
        Try
            lblbbbb = 3345
            RaiseEvent frmTransmitNETcallMAin("HELP")
            lblbbbb = 3350
        Catch ex As Exception
            lblbbbb = 3355
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdhelp_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3360
        End Try
    End Sub

    Private Sub cmdrefreshgrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lblbbbb As Integer = 3365
        Try
            lblbbbb = 3370
            Call frmTransmitNET_Load(sender, e)
            lblbbbb = 3375
        Catch ex As Exception
            lblbbbb = 3380
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdrefreshgrid_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3385
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the key of the clicked item. FillTransmitExplorerBar creates only REVIEWRECS,
    ''' ITEMFILELOCATION, VIEWARCHIVE and VIEWLASTFILE. The other cases act only when items with
    ''' those keys are present.
    ''' </summary>
    Private Sub TransmitExplorerBar_ItemClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles TransmitExplorerBar.ItemClick
        Dim strActiveKey As String
        Dim strcustomiconvalue As String
        Dim lblbbbb As Integer = 3390
        Try
            lblbbbb = 3395
            lblbbbb = 3400
            strActiveKey = TransmitExplorerBar.ActiveItem.Key.ToString()
            lblbbbb = 3405
            Select Case strActiveKey
                Case "REVIEWRECS"
                    lblbbbb = 3410
                    If bolTransmittingwithACHorPosPay = True Then
                        lblbbbb = 3415
                        RaiseEvent frmTransmitNETcallMAin("ACHUNTRANS")
                        lblbbbb = 3420
                    Else
                        lblbbbb = 3425
                        RaiseEvent frmTransmitNETcallMAin("BPPUNTRANS")
                        lblbbbb = 3430
                    End If
                    lblbbbb = 3435
                Case "ADVANCEDREVERSALS"
                    lblbbbb = 3440
                    RaiseEvent frmTransmitNET2(0, "ADVANCEDREVERSALS", "")
                    lblbbbb = 3445
                Case "MODIFYSETTINGS"
                    lblbbbb = 3450
                    RaiseEvent frmTransmitNET2(0, "MODIFYSETTINGS", "")
                    lblbbbb = 3455

                Case "CUSTOMICON"
                    lblbbbb = 3460
                    lblbbbb = 3465
                    strcustomiconvalue = ""
                    lblbbbb = 3470
                    ' InputBox returns an empty string on Cancel, so Cancel and an empty entry
                    ' both leave the image unchanged. Input that is not numeric is ignored too.
                    strcustomiconvalue = InputBox("Enter the new value (single digit) for the icon desired.", "Navigate through icons")
                    lblbbbb = 3475
                    If Len(strcustomiconvalue) > 0 Then
                        lblbbbb = 3480
                        If IsNumeric(strcustomiconvalue) Then
                            lblbbbb = 3485
                            UltraButton1.Appearance.Image = strcustomiconvalue
                            lblbbbb = 3490
                        Else
                            lblbbbb = 3495
                        End If
                        lblbbbb = 3500
                    Else
                        lblbbbb = 3505
                    End If
                    lblbbbb = 3510

                Case "VIEWARCHIVE"
                    lblbbbb = 3515
                    If bolUseRemoteArchiveDirectories = True Then
                        lblbbbb = 3520
                        OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
                        lblbbbb = 3525
                    Else
                        lblbbbb = 3530
                        ' strdefaultdir is joined with no separator, so it must end with a
                        ' backslash. The remote directory gets one added.
                        OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
                        lblbbbb = 3535
                    End If
                    lblbbbb = 3540
                    OpenFileDialog1.FileName = ""
                    lblbbbb = 3545
                    ' Shows all files here. The cmdviewarchive_Click path filters to .txt. Either
                    ' way OpenFileDialog1_FileOk opens the chosen file.
                    OpenFileDialog1.Filter = "All Files (*.*)|*.*"
                    lblbbbb = 3550
                    OpenFileDialog1.ShowDialog()
                    lblbbbb = 3555
                Case "TRANSMITHELP"
                    lblbbbb = 3560
                    RaiseEvent frmTransmitNETcallMAin("HELP")
                    lblbbbb = 3565
                Case "REFRESHGRID"
                    lblbbbb = 3570
                    Call frmTransmitNET_Load(sender, e)
                    lblbbbb = 3575
                Case "DELETEANIMPORT"
                    lblbbbb = 3580
                    igalertimport.ScreenPosition = CType(5, Infragistics.Win.Misc.ScreenPosition)
                    lblbbbb = 3585
                    igalertimport.Caption = "Select the import to delete, then"
                    lblbbbb = 3590
                    igalertimport.Text = "Click the red 'X' on the report toolbar."
                    lblbbbb = 3595
                    UltraDesktopAlert1.AutoClose = Infragistics.Win.DefaultableBoolean.True
                    lblbbbb = 3600
                    ' 6000 milliseconds, so the alert closes itself after 6 seconds.
                    UltraDesktopAlert1.AutoCloseDelay = 6000
                    lblbbbb = 3605
                    UltraDesktopAlert1.Show(igalertimport)
                    lblbbbb = 3610
                    ' Show does not wait for the alert, so the host receives DELETEIMPORT while
                    ' the hint is still on screen.
                    RaiseEvent frmTransmitNETcallMAin("DELETEIMPORT")
                    lblbbbb = 3615
                Case "ITEMFILELOCATION"
                    lblbbbb = 3620
                    ' After the location changes, the whole form reloads. The path is read again
                    ' from rsttblPersistent and the labels and explorer bar are rebuilt.
                    Call cmdChangeFileLocation_Click(sender, e)
                    lblbbbb = 3625
                    Call frmTransmitNET_Load(sender, e)
                    lblbbbb = 3630
                Case "VIEWLASTFILE"
                    'Gets the Last .ach file. Would be nice to get the last unsuccessful file, but that is
                    'What the archive files are for in the first place.
                    lblbbbb = 3635
                    ' The file is opened with the program associated with its extension. If it is
                    ' missing the user gets a message and nothing is opened.
                    If IO.File.Exists(strissuefilepath) Then
                        lblbbbb = 3640
                        Process.Start(strissuefilepath)
                        lblbbbb = 3645
                    Else
                        lblbbbb = 3650
                        MessageBox.Show("The system was unable to locate the file.  Please create a file before attempting to view.", "File does not exist")
                        lblbbbb = 3655
                        Exit Sub
                    End If
                    lblbbbb = 3665
            End Select
        Catch ex As Exception
            lblbbbb = 3670
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.TransmitExplorerBar_ItemClick " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3675
        End Try
    End Sub

    ''' <summary>
    ''' Runs while the dialog is still open. It never sets e.Cancel, so any name is accepted and
    ''' only a warning is shown.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Dim strfilename As String
        Dim strextension As String
        Dim strdirectory As String
        Dim myResult As DialogResult
        Dim lblbbbb As Integer = 3680

        Try
            lblbbbb = 3685
            lblbbbb = 3690

            lblbbbb = 3695
            lblbbbb = 3700
            strfilename = Path.GetFileName(SaveFileDialog1.FileName)
            lblbbbb = 3705
            strextension = Path.GetExtension(SaveFileDialog1.FileName)
            lblbbbb = 3710
            strdirectory = Path.GetDirectoryName(SaveFileDialog1.FileName)
            lblbbbb = 3715
            Select Case strextension
                ' Path.GetExtension returns the leading dot, so the dotted forms are the ones that
                ' match. Mixed case such as ".Txt", or no extension at all, gets the warning.
                Case ".txt", "txt", ".TXT", "TXT", "ach", "ACH", ".ach", ".ACH"
                    lblbbbb = 3720
                Case Else
                    lblbbbb = 3725
                    lblbbbb = 3730
                    myResult = MessageBox.Show("You have used an extension of '" & strextension & "' which is not typical.  Most systems require an extension of 'txt'.  The system will save your entry - but please double check your requirements.", "Non-standard extension will be saved", MessageBoxButtons.OK)
                    lblbbbb = 3735
            End Select
        Catch ex As Exception
            lblbbbb = 3740
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.SaveFileDialog1_FileOk " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 3745
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a new output path and stores it in tblPersistent.PosPayDefIssueFileName.
    ''' The path is read through the command for the current database and written back through
    ''' rsttblPersistent.
    ''' </summary>
    Public Sub cmdChangeFileLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeFileLocation.Click
        Dim result As DialogResult
        Dim strfilename As String
        Dim strextension As String
        Dim strdirectory As String
        Dim strFullPathName As String
        Dim strDefaultFileName As String
        Dim lblbbbb As Integer = 3750
        Try
            lblbbbb = 3755
            strFullPathName = ""
            lblbbbb = 3760
            'first determine the pospaydeffilname and the old directory
            lblbbbb = 3765
            lblbbbb = 3770
            Select Case intDatabase
                Case 1
                    lblbbbb = 3775
                    cmdGetTransmitFile.Connection = cnnhomebrd
                    lblbbbb = 3780
                    cmdGetTransmitFile.CommandText = "Select PosPayDefIssueFileName from tblPersistent"
                    lblbbbb = 3785
                    ' Reads the stored path straight from the table rather than from
                    ' rsttblPersistent.
                    strFullPathName = cmdGetTransmitFile.ExecuteScalar
                    lblbbbb = 3790
                Case 2
                    lblbbbb = 3795
                    cmdGetTransmitFileSQL.Connection = cnnhome
                    lblbbbb = 3800
                    cmdGetTransmitFileSQL.CommandText = "Select PosPayDefIssueFileName from tblPersistent"
                    lblbbbb = 3805
                    strFullPathName = cmdGetTransmitFileSQL.ExecuteScalar
                    lblbbbb = 3810
            End Select
            ' An empty stored path ends the method here without a dialog, so no new location can
            ' be chosen until a path has been stored.
            If strFullPathName = "" Then
                lblbbbb = 3815
                strdirectory = ""
                lblbbbb = 3820
                Exit Sub
            End If
            lblbbbb = 3830
            ' The stored path is split so the dialog opens in its folder with its file name filled
            ' in. With DefaultExt "txt", a name typed without an extension gets ".txt" added.
            strdirectory = Directory.GetParent(strFullPathName).ToString
            lblbbbb = 3835
            strDefaultFileName = System.IO.Path.GetFileName(strFullPathName)
            lblbbbb = 3840

            lblbbbb = 3845
            SaveFileDialog1.InitialDirectory = strdirectory
            lblbbbb = 3850
            SaveFileDialog1.FileName = strDefaultFileName
            lblbbbb = 3855
            SaveFileDialog1.Filter = "All Files (*.*)|*.*"
            lblbbbb = 3860

            ' Call the ShowDialog method to show the dialog box.
            lblbbbb = 3865
            result = SaveFileDialog1.ShowDialog()
            lblbbbb = 3870

            ' Test result.
            lblbbbb = 3875
            lblbbbb = 3880

            lblbbbb = 3885
            strfilename = Path.GetFileName(SaveFileDialog1.FileName)
            lblbbbb = 3890
            strextension = Path.GetExtension(SaveFileDialog1.FileName)
            lblbbbb = 3895
            strdirectory = Path.GetDirectoryName(SaveFileDialog1.FileName)
            lblbbbb = 3900
            If result = DialogResult.OK Then
                lblbbbb = 3905
                Try
                    lblbbbb = 3910
                    ' Reopened with a keyset cursor and optimistic locking so the field can be
                    ' written. Any error from the close or the reopen is swallowed, and the
                    ' assignment below runs on the recordset as it stands.
                    rsttblPersistent.Close()
                    lblbbbb = 3915
                    rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    lblbbbb = 3920
                Catch ex As Exception
                    lblbbbb = 3925
                End Try
                lblbbbb = 3930
                ' Stores the full path as chosen, including a non-standard extension. The warning
                ' further down does not undo this.
                rsttblPersistent.Fields("PosPayDefIssueFileName").Value = SaveFileDialog1.FileName
                lblbbbb = 3935
                rsttblPersistent.Update()

                lblbbbb = 3940
                ' Sent only after the new path has been stored.
                RaiseEvent frmTransmitNET2(0, "REFRESHP", "")

                lblbbbb = 3945
                Me.Cursor = Cursors.WaitCursor
                lblbbbb = 3950
                ' Holds the UI thread for 2.5 seconds (2500 ms) under the wait cursor.
                System.Threading.Thread.Sleep(2500)
                lblbbbb = 3955
                Me.Cursor = Cursors.Default
                lblbbbb = 3960
            Else
                lblbbbb = 3965
                Exit Sub
            End If

            lblbbbb = 3975
            ' SaveFileDialog1_FileOk runs the same check while the dialog is open, so a
            ' non-standard extension is reported there and again here, after the path is already
            ' saved.
            Select Case strextension
                Case ".txt", "txt", ".TXT", "TXT", "ach", "ACH", ".ach", ".ACH"
                    lblbbbb = 3980
                Case Else
                    lblbbbb = 3985
                    lblbbbb = 3990
                    result = MessageBox.Show("You have used an extension of '" & strextension & "' which is not typical.  Most systems require an extension of 'txt'.  The system will save your entry - but please double check your requirements.", "Non-standard extension will be saved", MessageBoxButtons.OK)
                    lblbbbb = 3995
            End Select

            lblbbbb = 4000
            lblTransmitFileLocation.Text = "Your transmission file can be found (after pressing the button below) at - " + SaveFileDialog1.FileName
            lblbbbb = 4005
            ' strissuefilepath has to follow the stored path, because VIEWLASTFILE opens whatever
            ' this holds.
            strissuefilepath = SaveFileDialog1.FileName
            lblbbbb = 4010
        Catch ex As Exception
            lblbbbb = 4015
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdChangeFileLocation_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            lblbbbb = 4020
        End Try
    End Sub
End Class
