' Builds the screen from which a user creates either an ACH file or a positive pay issue file,
' chosen by the global flag bolTransmittingwithACHorPosPay. On load it sizes the labels to the
' primary screen height. In ACH mode it tallies untransmitted rows of tblmasterboth into a summary
' table, fills it through PopulateGrid and binds it to the grid, which then raises
' UltraGrid1_InitializeLayout. In positive pay mode it reads the untransmitted check rows and
' their date range instead. Queries go through OleDb when intDatabase is 1 and SqlClient when it
' is 2, and the file work itself is handed to listeners of the two events as action strings.
Imports System.Data.SqlClient
Imports System.IO
Imports Infragistics.Win.UltraWinGrid

Public Class frmTransmitNET
    ''' <summary>
    ''' Works with cmdtransmitbrd and dstransmitbrd on the OleDb path. Together they return one
    ''' aggregate row (earliest and latest Date, sum and count of Amount) for imported ACH rows. Its
    ''' MinOfDate and MaxOfDate feed the Imported row's dates and can also feed the Totals row's
    ''' dates.
    ''' </summary>
    Dim datransmitbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    ''' <summary>
    ''' The SqlClient counterpart of datransmitbrd. It fills dstransmitsql with the same aggregate
    ''' row for imported ACH rows when intDatabase is 2.
    ''' </summary>
    Dim datransmitsql As New SqlDataAdapter
    Dim cmdtransmitbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim cmdtransmitsql As New SqlCommand

    Dim dstransmitbrd As New DataSet
    Dim dstransmitsql As New DataSet

    Dim dsACHgridinfo As New DataSet

    ''' <summary>
    ''' Detail query for imported ACH rows (ImportMaster above 2) that returns only Amount.
    ''' PopulateGrid walks these rows one by one and splits them into debit, credit and pre-note
    ''' tallies.
    ''' </summary>
    Dim daimportbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim cmdimportbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim dsimportbrd As New DataSet

    ''' <summary>
    ''' Detail query for manual ACH rows (ImportMaster below 2) that returns only Amount. It is
    ''' tallied the same way as the imported rows, but into the *man counters.
    ''' </summary>
    Dim damanualbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim cmdmanualbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim dsmanualbrd As New DataSet

    ''' <summary>
    ''' Aggregate query for manual ACH rows. Only its MinOfDate and MaxOfDate are read, to date the
    ''' Manual Records row and to choose the Totals row's range.
    ''' </summary>
    Dim cmdmanualall As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim damanualall As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim dsmanualall As New DataSet

    ''' <summary>
    ''' SqlClient versions of the import, manual detail and manual aggregate queries. PopulateGrid
    ''' uses them in its "S" branch with the same WHERE clauses as the OleDb objects.
    ''' </summary>
    Dim daimportsql As New SqlDataAdapter
    Dim cmdimportsql As New SqlCommand
    Dim dsimportsql As New DataSet

    Dim damanualsql As New SqlDataAdapter
    Dim cmdmanualsql As New SqlCommand
    Dim dsmanualsql As New DataSet

    Dim damanualallsql As New SqlDataAdapter
    Dim cmdmanualallsql As New SqlCommand
    Dim dsmanualallsql As New DataSet

    ''' <summary>
    ''' Serves both positive pay queries in turn: first the min/max date aggregate, then the detail
    ''' select. The form load rewrites CommandText between the two Fill calls.
    ''' </summary>
    Dim cmdBPPtransmitbrd As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim dabpptransmitbrd As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Dim dsbpptransmit As New DataSet
    Dim cmdbpptransmitsql As New SqlCommand
    Dim dabpptransmitsql As New SqlDataAdapter

    ''' <summary>
    ''' Date range of untransmitted positive pay rows, shown in the instructions text. They are
    ''' assigned only when the aggregate returns non-null values. With no matching rows they keep
    ''' what they held before, which on first use is Date's default value.
    ''' </summary>
    Dim dtbppmindate As Date
    Dim dtbppmaxdate As Date

    ''' <summary>
    ''' Used only by cmdChangeFileLocation_Click to read PosPayDefIssueFileName from tblPersistent
    ''' with ExecuteScalar, one command per database type.
    ''' </summary>
    Dim cmdGetTransmitFile As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim cmdGetTransmitFileSQL As New SqlCommand

    ''' <summary>
    ''' Form-level tallies for imported ACH rows. PopulateGrid only adds to them, so they must be
    ''' zeroed before each fill; the load's ACH branch does this. DRsumimp holds positive amounts,
    ''' while CRsumimp keeps the negative sign of credits.
    ''' </summary>
    Dim DRcountimp As Integer
    Dim CRcountimp As Integer
    Dim DRsumimp As Double
    Dim CRsumimp As Double
    Dim PNcountimp As Integer

    ''' <summary>
    ''' Form-level tallies for manual ACH rows. Unlike the imported ones, PopulateGrid zeroes these
    ''' itself just before its manual loop. The load's record count also adds them.
    ''' </summary>
    Dim DRcountman As Integer
    Dim CRcountman As Integer
    Dim DRsumman As Double
    Dim CRsumman As Double
    Dim PNcountman As Integer

    ''' <summary>
    ''' Summary table bound to UltraGrid1 in ACH mode. It is recreated on every load and filled by
    ''' PopulateGrid with Imported, Manual Records and Totals rows, plus one blank row on wide
    ''' screens in the OleDb branch.
    ''' </summary>
    Dim dtachgridinfo As DataTable
    ''' <summary>
    ''' Two-bit code used to choose the Totals row's dates. 1 is added when manual rows exist and 2
    ''' when imported rows exist, giving 0 to 3.
    ''' </summary>
    Dim intDecisionTreeForDates As Integer

    ''' <summary>
    ''' In-memory copy of tblPersistent.PosPayDefIssueFileName. It is shown in the file-location
    ''' labels and opened by the view-last-file item. The load, FillTransmitExplorerBar and
    ''' cmdChangeFileLocation_Click all rewrite it.
    ''' </summary>
    Dim strissuefilepath As String

    ''' <summary>
    ''' Signature for requests to a listening form: a source sequence number, an action string such
    ''' as "CREATEACHFILE" or "MODIFYSETTINGS", and a report name. Every raise in this class passes
    ''' 0 and an empty report name.
    ''' </summary>
    Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    ''' <summary>
    ''' Signature for requests that name a main-screen target by key, such as "HOME", "HELP",
    ''' "ACHUNTRANS" or "BPPUNTRANS".
    ''' </summary>
    Public Delegate Sub frmTransmitNetcallMainEventHandler(ByVal strmainrpttocall As String)

    ''' <summary>
    ''' Neither event is acted on here. Because RaiseEvent runs the handlers synchronously, code
    ''' after a raise runs only once the listener returns.
    ''' </summary>
    Public Event frmTransmitNET2 As frmTransmitNET2eventhandler 'call form
    Public Event frmTransmitNETcallMAin As frmTransmitNetcallMainEventHandler

    ''' <summary>
    ''' Runs on form load, and is called again to refresh the screen after a grid refresh or a
    ''' file-location change. Each call rebuilds the labels, the summary table or positive pay data,
    ''' and the explorer bar from current database state.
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

        ' intLastStep records the last step reached. Each step in this class sets a different value,
        ' so a debugger shows where a run stopped.
        Dim intLastStep As Integer = 5
        Try
            intLastStep = 10
            ' When tblPersistent is not open, or PosPayDefIssueFileName is DBNull, strissuefilepath
            ' keeps its previous value.
            If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                intLastStep = 15
                If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is DBNull.Value Then
                    intLastStep = 20
                Else
                    intLastStep = 25
                    strissuefilepath = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
                    intLastStep = 30
                End If
                intLastStep = 35
            End If

            'Form layout based on screen resolution
            intLastStep = 40
            ' At a 600-pixel screen height the three labels get a smaller font and fixed sizes and
            ' positions. The create button is also moved so all fit in the shorter panel.
            Rect = Screen.PrimaryScreen.Bounds
            If Rect.Height = 600 Then
                intLastStep = 45
                lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                intLastStep = 50
                lblInstructions.Width = 400
                intLastStep = 55
                lblInstructions.Height = 50
                intLastStep = 60
                lblTransmissionMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                intLastStep = 65
                lblTransmissionMethod.Width = 400
                intLastStep = 70
                lblTransmissionMethod.Height = 50
                intLastStep = 75
                lblTransmissionMethod.Location = New Point(25, 65)
                intLastStep = 80
                lblTransmitFileLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                intLastStep = 85
                lblTransmitFileLocation.Width = 400
                intLastStep = 90
                lblTransmitFileLocation.Height = 50
                intLastStep = 95
                lblTransmitFileLocation.Location = New Point(25, 120)
                intLastStep = 100
                UltraButton1.Location = New Point(125, 175)
                intLastStep = 105
            End If

            intLastStep = 110
            Rect = Screen.PrimaryScreen.Bounds
            ' This block also runs for a 768-pixel height, because 768 is greater than 767. The
            ' next block then overrides the button's position, so the two checks must stay in this
            ' order for the 768 layout to win.
            If Rect.Height > 767 Then
                intLastStep = 115
                lblInstructions.Width = SplitContainer2.Panel1.Width - 50
                intLastStep = 120
                lblTransmissionMethod.Width = SplitContainer2.Panel1.Width - 50
                intLastStep = 125
                lblTransmitFileLocation.Width = SplitContainer2.Panel1.Width - 50
                intLastStep = 130
                UltraButton1.Left = (SplitContainer2.Panel1.Width / 2) - 100
                intLastStep = 135
            End If
            intLastStep = 140
            Rect = Screen.PrimaryScreen.Bounds
            ' At exactly 768 pixels the button is placed at a fixed point and then moved to Top
            ' 230. This replaces the centred Left set just above.
            If Rect.Height = 768 Then
                intLastStep = 145
                UltraButton1.Location = New Point(209, 240)
                intLastStep = 150
                UltraButton1.Top = 230
                intLastStep = 155
            End If

            intLastStep = 160
            ' ACH mode. Sets the header and button text, zeroes the imported counters and builds
            ' the summary table before filling it. Positive pay mode, in the Else part, hides the
            ' grid and loads check rows instead.
            If bolTransmittingwithACHorPosPay = True Then
                intLastStep = 165
                lblPageHeader.Text = straccountname & ": Create ACH File"
                intLastStep = 170
                UltraButton1.Text = "Create ACH File"
                intLastStep = 175
                UltraButton1.Appearance.Image = 3

                intLastStep = 180
                ' PopulateGrid adds to these counters without resetting them. Zeroing them here
                ' keeps a refresh from doubling the Imported and Totals figures.
                DRcountimp = 0
                intLastStep = 185
                CRcountimp = 0
                intLastStep = 190
                DRsumimp = 0.0
                intLastStep = 195
                CRsumimp = 0.0
                intLastStep = 200
                PNcountimp = 0
                intLastStep = 205
                ' Moves the grid into the lower split panel and docks it to fill it. This takes
                ' place before the table is bound, so layout sizes later read from that panel.
                SplitContainer1.Panel2.Controls.Add(UltraGrid1)
                intLastStep = 210
                UltraGrid1.Dock = DockStyle.Fill

                intLastStep = 215
                ' A fresh table on every load keeps old summary rows from piling up on refresh.
                ' Its column names must match those that PopulateGrid writes and
                ' UltraGrid1_InitializeLayout looks up.
                dtachgridinfo = New DataTable()
                intLastStep = 220
                FldDescCol = New DataColumn("fldDesc")
                intLastStep = 225
                dtachgridinfo.Columns.Add(FldDescCol)
                'create  the cols
                intLastStep = 230
                ' Count columns get no DataType and so default to String. Only the amount and date
                ' columns are typed as Double and DateTime.
                DRcountCol = New DataColumn("DRcount")
                intLastStep = 235
                dtachgridinfo.Columns.Add(DRcountCol)
                intLastStep = 240
                DRamountCol = New DataColumn("DRamount")
                intLastStep = 245
                DRamountCol.DataType = System.Type.GetType("System.Double")
                intLastStep = 250
                dtachgridinfo.Columns.Add(DRamountCol)
                intLastStep = 255
                CRcountCol = New DataColumn("CRcount")
                intLastStep = 260
                dtachgridinfo.Columns.Add(CRcountCol)
                intLastStep = 265
                CRamountCol = New DataColumn("CRamount")
                intLastStep = 270
                CRamountCol.DataType = System.Type.GetType("System.Double")
                intLastStep = 275
                dtachgridinfo.Columns.Add(CRamountCol)
                intLastStep = 280
                PNcountCol = New DataColumn("PNcount")
                intLastStep = 285
                dtachgridinfo.Columns.Add(PNcountCol)
                intLastStep = 290
                TotalCountCol = New DataColumn("TotalCount")
                intLastStep = 295
                dtachgridinfo.Columns.Add(TotalCountCol)
                intLastStep = 300
                TotalAmountCol = New DataColumn("TotalAmount")
                intLastStep = 305
                TotalAmountCol.DataType = System.Type.GetType("System.Double")
                intLastStep = 310
                dtachgridinfo.Columns.Add(TotalAmountCol)
                intLastStep = 315
                DateFromCol = New DataColumn("DateFrom")
                intLastStep = 320
                DateFromCol.DataType = System.Type.GetType("System.DateTime")
                intLastStep = 325
                dtachgridinfo.Columns.Add(DateFromCol)
                intLastStep = 330
                DateToCol = New DataColumn("DateTo")
                intLastStep = 335
                DateToCol.DataType = System.Type.GetType("System.DateTime")
                intLastStep = 340
                dtachgridinfo.Columns.Add(DateToCol)
                'create filler col
                intLastStep = 345
                ' The Filler column is always created. UltraGrid1_InitializeLayout decides whether
                ' it is shown and how wide it is.
                Filler = New DataColumn("Filler")
                intLastStep = 350
                dtachgridinfo.Columns.Add(Filler)

                intLastStep = 355
                ' PopulateGrid picks its branch by provider letter. An intDatabase other than 1 or
                ' 2 leaves the table empty, and the record count below then stays at the old
                ' manual tallies plus zero imported rows.
                Select Case intDatabase
                    Case 1
                        intLastStep = 360
                        Call PopulateGrid("D")
                        intLastStep = 365
                    Case 2
                        intLastStep = 370
                        Call PopulateGrid("S")
                        intLastStep = 375
                End Select
                intLastStep = 380
                ' Binding after the rows are added raises UltraGrid1_InitializeLayout. That
                ' handler groups, formats and sizes the columns by name.
                UltraGrid1.DataSource = dtachgridinfo
                intLastStep = 385
            Else
                intLastStep = 390
                lblPageHeader.Text = straccountname & ": Create Positive Pay File"
                intLastStep = 395
                UltraButton1.Text = "Create Issue File"
                intLastStep = 400
                UltraButton1.Appearance.Image = 3

                intLastStep = 405
                ' Positive pay mode shows no summary grid, so the lower panel is collapsed and the
                ' instruction labels take the space.
                UltraGrid1.Visible = False
                intLastStep = 410
                Me.SplitContainer1.Panel2Collapsed = True

                intLastStep = 415
                Select Case intDatabase
                    Case 1
                        intLastStep = 420
                        cmdBPPtransmitbrd.Connection = cnnhomebrd
                        intLastStep = 425
                        cmdBPPtransmitbrd.CommandType = CommandType.Text
                        intLastStep = 430
                        ' Selects the date range of general-ledger rows that have a check number
                        ' and are not yet logged for positive pay (PosPayLog 0, BankorGL 'G',
                        ' CheckNumber above 0).
                        cmdBPPtransmitbrd.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate from tblmasterboth where (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0))"
                        intLastStep = 435
                        ' Fill adds rows to an existing DataSet, so it is cleared first so that
                        ' Rows(0) is this query's aggregate row.
                        dsbpptransmit.Clear()
                        intLastStep = 440
                        dabpptransmitbrd.SelectCommand = cmdBPPtransmitbrd
                        intLastStep = 445
                        dabpptransmitbrd.Fill(dsbpptransmit)
                        intLastStep = 450
                        ' An aggregate over no rows still returns one row, with nulls. That is why
                        ' Rows(0) exists here and only the values need a DBNull check.
                        If dsbpptransmit.Tables(0).Rows(0).Item("MinOfDate") Is DBNull.Value Then
                            intLastStep = 455
                        Else
                            intLastStep = 460
                            dtbppmindate = dsbpptransmit.Tables(0).Rows(0).Item("MinOfDate")
                            intLastStep = 465
                        End If
                        intLastStep = 470
                        If dsbpptransmit.Tables(0).Rows(0).Item("MaxOfDate") Is DBNull.Value Then
                            intLastStep = 475
                        Else
                            intLastStep = 480
                            dtbppmaxdate = dsbpptransmit.Tables(0).Rows(0).Item("MaxOfDate")
                            intLastStep = 485
                        End If
                        intLastStep = 490
                        ' Clearing removes the aggregate row before the detail Fill. The row count
                        ' shown in the instructions then counts only the detail rows that the
                        ' second query adds to the same first table.
                        dsbpptransmit.Clear()
                        intLastStep = 495
                        ' Same filter as the aggregate, returning the full rows in check number
                        ' order.
                        cmdBPPtransmitbrd.CommandText = "SELECT SourceSeq, fldOrigin, Date, CheckNumber, Amount, Description, Text1, Text2, Text3, userdesc, bankorgl, importno, recordtype, period, pospaylog, text4, Text5 FROM tblmasterboth WHERE (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0)) ORDER BY checknumber;"
                        intLastStep = 500
                        dabpptransmitbrd.SelectCommand = cmdBPPtransmitbrd
                        intLastStep = 505
                        dabpptransmitbrd.Fill(dsbpptransmit)
                        intLastStep = 510
                    Case 2
                        intLastStep = 515
                        ' SqlClient path with the same two-query sequence. The "MinofDate" and
                        ' "MaxofDate" spellings still resolve, because DataRow lookups by name
                        ' fall back to a case-insensitive match.
                        dsbpptransmit.Clear()
                        intLastStep = 520
                        cmdbpptransmitsql.Connection = cnnhome
                        intLastStep = 525
                        cmdbpptransmitsql.CommandType = CommandType.Text
                        intLastStep = 530
                        cmdbpptransmitsql.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate from tblmasterboth where (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0))"
                        intLastStep = 535
                        dabpptransmitsql.SelectCommand = cmdbpptransmitsql
                        intLastStep = 540
                        dabpptransmitsql.Fill(dsbpptransmit)
                        intLastStep = 545
                        If dsbpptransmit.Tables(0).Rows(0).Item("MinofDate") Is DBNull.Value Then
                            intLastStep = 550
                        Else
                            intLastStep = 555
                            dtbppmindate = dsbpptransmit.Tables(0).Rows(0).Item("MinOfDate")
                            intLastStep = 560
                        End If
                        intLastStep = 565
                        If dsbpptransmit.Tables(0).Rows(0).Item("MaxofDate") Is DBNull.Value Then
                            intLastStep = 570
                        Else
                            intLastStep = 575
                            dtbppmaxdate = dsbpptransmit.Tables(0).Rows(0).Item("MaxOfDate")
                            intLastStep = 580
                        End If
                        intLastStep = 585
                        dsbpptransmit.Clear()
                        intLastStep = 590
                        cmdbpptransmitsql.CommandText = "SELECT SourceSeq, fldOrigin, Date, CheckNumber, Amount, Description, Text1, Text2, Text3, userdesc, bankorgl, importno, recordtype, period, pospaylog, text4, Text5 FROM tblmasterboth WHERE (((PosPayLog)=0) AND ((BankorGL)='G') AND ((CheckNumber)>0)) ORDER BY checknumber;"
                        intLastStep = 595
                        dabpptransmitsql.SelectCommand = cmdbpptransmitsql
                        intLastStep = 600
                        dabpptransmitsql.Fill(dsbpptransmit)
                        intLastStep = 605
                End Select
                intLastStep = 610
            End If

            intLastStep = 615
            'be allowed to create a file with no data, if the fldSkipMatchingSQLStmts is true in tblPersistent2
            intLastStep = 620
            If bolTransmittingwithACHorPosPay = True Then
                intLastStep = 625
                ' ACH record total across imported and manual rows. For example, 3 imported
                ' debits, 1 imported pre-note and 2 manual credits give 6, which selects the
                ' "press the button" text; 0 selects the nothing-to-transmit text.
                intrownum = DRcountimp + CRcountimp + PNcountimp + DRcountman + CRcountman + PNcountman
                intLastStep = 630
                If intrownum = 0 Then
                    intLastStep = 635
                    lblInstructions.Text = straccountname & ":  There are no records to transmit at this time."
                    intLastStep = 640
                Else
                    intLastStep = 645
                    lblInstructions.Text = straccountname & ":  Press the 'Create ACH File' button below to create and transmit the file.  You may review the records and/or modify the settings below."
                    intLastStep = 650
                End If
                intLastStep = 655
            Else
                intLastStep = 660
                ' In positive pay mode the record count is the number of detail rows loaded above.
                rownum = dsbpptransmit.Tables(0).Rows.Count
                intLastStep = 665
                If rownum = 0 Then
                    intLastStep = 670
                    ' With no check rows, the instructions depend on fldSkipMatchingSQLStmts in
                    ' tblPersistent2. When it is True the user is still told to create the file;
                    ' otherwise the user is told there is nothing to transmit.
                    If rsttblPersistent2.Fields("fldSkipMatchingSQLStmts").Value = True Then
                        intLastStep = 675
                        lblInstructions.Text = "BAI File - Click the button below to create the file."
                        intLastStep = 680
                    Else
                        intLastStep = 685
                        lblInstructions.Text = "There are no records to transmit at this time."
                        intLastStep = 690
                    End If
                    intLastStep = 695
                Else
                    intLastStep = 700
                    ' The range uses dtbppmindate and dtbppmaxdate as set above, formatted as
                    ' month, day and four-digit year.
                    lblInstructions.Text = straccountname & ":  There are " & rownum & " records to transmit at this time, ranging from " & dtbppmindate.ToString("MM/dd/yyyy") & " thru " & dtbppmaxdate.ToString("MM/dd/yyyy") & ".  Press the 'Create' button on the bottom of the page to create and transmit the file.  If you wish, you may review the records and/or modify any of the settings below"
                    intLastStep = 705
                End If
                intLastStep = 710
            End If
            intLastStep = 715
            ' AndAlso stops the numeric comparison when CustomCode is DBNull. When the value is
            ' 273 the instructions label is hidden, although its text is still built below.
            If Not IsDBNull(rsttblPersistent.Fields("CustomCode").Value) AndAlso rsttblPersistent.Fields("CustomCode").Value = 273 Then
                intLastStep = 720
                lblInstructions.Visible = False
                intLastStep = 725
            Else
                intLastStep = 730
            End If

            intLastStep = 735
            lblReviewRecords.Text = "Review Records, add manual records, and/or delete"
            intLastStep = 740
            ' Two line breaks separate the record message from the transmission-method sentence
            ' added next.
            lblInstructions.Text &= vbCrLf & vbCrLf

            intLastStep = 745
            ' Each known method sets both the method label and the same sentence in the
            ' instructions. A value not listed here adds nothing and leaves lblTransmissionMethod
            ' with its existing text.
            Select Case strpospaytransmitmethod
                Case "none"
                    intLastStep = 750
                    lblTransmissionMethod.Text = "A transmission method has not been selected.  Please transmit the file manually."
                    intLastStep = 755
                    lblInstructions.Text &= "A transmission method has not been selected.  Please transmit the file manually."
                    intLastStep = 760
                Case "FTP"
                    intLastStep = 765
                    lblTransmissionMethod.Text = "FTP - The file will automatically be transmitted via FTP."
                    intLastStep = 770
                    lblInstructions.Text &= "FTP - The file will automatically be transmitted via FTP."
                    intLastStep = 775
                Case "URL"
                    intLastStep = 780
                    ' The web-upload text includes the PosPayURL value from tblPersistent as
                    ' stored.
                    lblTransmissionMethod.Text = "Web Upload - After file creation, the system will open your internet browser to " & rsttblPersistent.Fields("PosPayURL").Value & ".  You will then perform your upload routine."
                    intLastStep = 785
                    lblInstructions.Text &= "Web Upload - After file creation, the system will open your internet browser to " & rsttblPersistent.Fields("PosPayURL").Value & ".  You will then perform your upload routine."
                    intLastStep = 790
                Case "email"
                    intLastStep = 795
                    lblTransmissionMethod.Text = "After file creation, the system will send the file as an attachment to the recipient."
                    intLastStep = 800
                    lblInstructions.Text &= "After file creation, the system will send the file as an attachment to the recipient."
                    intLastStep = 805
                Case "other"
                    intLastStep = 810
                    lblTransmissionMethod.Text = "Other - You have selected to transmit the file with a third party utility, such as a modem or bank proprietary software package."
                    intLastStep = 815
                    lblInstructions.Text &= "Other - You have selected to transmit the file with a third party utility, such as a modem or bank proprietary software package."
                    intLastStep = 820
                Case "SSH"
                    intLastStep = 825
                    lblTransmissionMethod.Text = "SSH-FTP - The file will automatically be transmitted via SSH-FTP."
                    intLastStep = 830
                    lblInstructions.Text &= "SSH-FTP - The file will automatically be transmitted via SSH-FTP."
                    intLastStep = 835
            End Select

            intLastStep = 840
            ' Rebuilds the explorer bar. It also rereads PosPayDefIssueFileName, so the path
            ' appended next reflects tblPersistent at this moment.
            Call FillTransmitExplorerBar()

            intLastStep = 845
            ' Both the instructions and the file-location label end with the current issue-file
            ' path, so both change when the path is changed and the form reloads.
            lblInstructions.Text &= vbCrLf & vbCrLf & "Your transmission file can be found (after pressing the button below) at - " + strissuefilepath
            intLastStep = 850
            lblTransmitFileLocation.Text = "Your transmission file can be found (after pressing the button below) at - " + strissuefilepath
            intLastStep = 855
            ' Turns off the explorer bar's default context menu and creation filter, and sets
            ' default expansion for its groups.
            TransmitExplorerBar.ShowDefaultContextMenu = False
            intLastStep = 860
            TransmitExplorerBar.NavigationPaneExpansionMode = Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpansionMode.Default
            intLastStep = 865
            TransmitExplorerBar.CreationFilter = Nothing
            intLastStep = 870
            SplitContainer2.Panel1.BackColor = Color.White
            intLastStep = 875
            UltraPanel1.Appearance.BackColor = Color.White
            intLastStep = 880
            SplitContainer2.Panel1.Refresh()
            intLastStep = 885
            UltraPanel1.Refresh()
            intLastStep = 890

        Catch ex As Exception
            intLastStep = 895
            ' Any failure ends the load at that point. The message names the procedure and gives
            ' Err's description and number, and the form stays open with whatever was set before
            ' the failure.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.frmTransmitNET_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 900
        End Try
    End Sub

    ''' <summary>
    ''' Fills dtachgridinfo for ACH mode. "D" uses the OleDb objects on cnnhomebrd and "S" uses
    ''' SqlClient on cnnhome. It expects the table's columns to exist and the imported counters to
    ''' be zeroed, both of which the load does beforehand. Any other letter adds no rows and only
    ''' recolours the panels.
    ''' </summary>
    Private Sub PopulateGrid(ByVal strplat As String)
        Dim myrow As DataRow
        Dim myrownewImp As DataRow
        Dim myrownewMan As DataRow
        Dim myrownewTot As DataRow
        Dim myrownewtobill As DataRow
        Dim Rect As Rectangle
        Dim intLastStep As Integer = 905 'for troubleshooting

        Try
            intLastStep = 910
            Select Case strplat
                Case "D"
                    intLastStep = 915
                    ' All four DataSets are cleared so that a repeated call does not append a
                    ' second copy of the results to earlier ones.
                    dsimportbrd.Clear()
                    intLastStep = 920
                    dstransmitbrd.Clear()
                    intLastStep = 925
                    dsmanualbrd.Clear()
                    dsmanualall.Clear()
                    intLastStep = 930
                    cmdtransmitbrd.Connection = cnnhomebrd
                    intLastStep = 935
                    cmdtransmitbrd.CommandType = CommandType.Text
                    intLastStep = 940
                    ' Imported ACH rows are those with ACH_Status 1, ACH_Log 0 and ImportMaster
                    ' above 2. Only the dates of this aggregate are read; the sums shown come from
                    ' the detail loop below.
                    cmdtransmitbrd.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    intLastStep = 945
                    datransmitbrd.SelectCommand = cmdtransmitbrd
                    intLastStep = 950
                    datransmitbrd.Fill(dstransmitbrd)
                    intLastStep = 955
                    cmdimportbrd.Connection = cnnhomebrd
                    intLastStep = 960
                    cmdimportbrd.CommandType = CommandType.Text
                    intLastStep = 965
                    cmdimportbrd.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    intLastStep = 970
                    daimportbrd.SelectCommand = cmdimportbrd
                    intLastStep = 975
                    daimportbrd.Fill(dsimportbrd)
                    intLastStep = 980
                    intLastStep = 985
                    ' Each amount goes to exactly one bucket. For example, 100, -40 and 0 give
                    ' DRcountimp 1 with DRsumimp 100, CRcountimp 1 with CRsumimp -40, and
                    ' PNcountimp 1.
                    For Each myrow In dsimportbrd.Tables("table").Rows
                        intLastStep = 990
                        Select Case myrow("Amount")
                            Case Is > 0
                                intLastStep = 995
                                DRcountimp += 1
                                intLastStep = 1000
                                ' The value is already positive in this case, so Math.Abs leaves
                                ' it unchanged and DRsumimp stays a positive total.
                                DRsumimp += Math.Abs(myrow("Amount"))
                                intLastStep = 1005
                            Case 0
                                intLastStep = 1010
                                PNcountimp += 1
                                intLastStep = 1015
                            Case Is < 0
                                intLastStep = 1020
                                CRcountimp += 1
                                intLastStep = 1025
                                ' Credits are added with their sign, so CRsumimp ends negative.
                                ' For example, -40 and -10 give -50.
                                CRsumimp += myrow("Amount")
                                intLastStep = 1030
                        End Select
                    Next
                    intLastStep = 1035

                    'create new row for imported
                    intLastStep = 1040
                    ' The Imported summary row. Its TotalAmount is a net figure because credits
                    ' are negative: with the example above it is 100 + (-40) = 60, next to a
                    ' TotalCount of 3.
                    myrownewImp = dtachgridinfo.NewRow
                    intLastStep = 1045
                    myrownewImp("fldDesc") = "Imported"
                    intLastStep = 1050
                    myrownewImp("DRcount") = DRcountimp
                    intLastStep = 1055
                    myrownewImp("DRamount") = DRsumimp
                    intLastStep = 1060
                    myrownewImp("CRcount") = CRcountimp
                    intLastStep = 1065
                    myrownewImp("CRamount") = CRsumimp
                    intLastStep = 1070
                    myrownewImp("PNcount") = PNcountimp
                    intLastStep = 1075
                    myrownewImp("TotalCount") = DRcountimp + CRcountimp + PNcountimp
                    intLastStep = 1080
                    myrownewImp("TotalAmount") = DRsumimp + CRsumimp
                    intLastStep = 1085
                    ' Dates come from the imported aggregate. With no imported rows both are
                    ' DBNull and the cells stay empty.
                    myrownewImp("Datefrom") = dstransmitbrd.Tables("table").Rows(0).Item("MinofDate")
                    intLastStep = 1090
                    myrownewImp("Dateto") = dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate")
                    intLastStep = 1095
                    ' On screens at least 1280 wide the Filler cell gets a single space rather
                    ' than staying null.
                    If intScreenResWidth >= 1280 Then
                        intLastStep = 1100
                        myrownewImp("Filler") = " "
                        intLastStep = 1105
                    End If
                    intLastStep = 1110
                    dtachgridinfo.Rows.Add(myrownewImp)

                    intLastStep = 1115
                    cmdmanualall.Connection = cnnhomebrd
                    intLastStep = 1120
                    cmdmanualall.CommandType = CommandType.Text
                    intLastStep = 1125
                    ' Manual rows are those with ImportMaster below 2. Rows with ImportMaster
                    ' exactly 2 match neither this query nor the imported one, so they appear in
                    ' no summary row.
                    cmdmanualall.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    intLastStep = 1130
                    damanualall.SelectCommand = cmdmanualall
                    intLastStep = 1135
                    damanualall.Fill(dsmanualall)

                    intLastStep = 1140
                    cmdmanualbrd.Connection = cnnhomebrd
                    intLastStep = 1145
                    cmdmanualbrd.CommandType = CommandType.Text
                    intLastStep = 1150
                    cmdmanualbrd.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    intLastStep = 1155
                    damanualbrd.SelectCommand = cmdmanualbrd
                    intLastStep = 1160
                    damanualbrd.Fill(dsmanualbrd)

                    intLastStep = 1165
                    ' The manual counters are zeroed here, unlike the imported ones, so this part
                    ' gives the same result however many times it runs.
                    DRcountman = 0
                    intLastStep = 1170
                    DRsumman = 0.0
                    intLastStep = 1175
                    CRcountman = 0
                    intLastStep = 1180
                    CRsumman = 0.0
                    intLastStep = 1185
                    PNcountman = 0
                    intLastStep = 1190

                    intLastStep = 1195
                    For Each myrow In dsmanualbrd.Tables(0).Rows
                        intLastStep = 1200
                        Select Case myrow("Amount")
                            Case Is > 0
                                intLastStep = 1205
                                DRcountman += 1
                                intLastStep = 1210
                                DRsumman += Math.Abs(myrow("Amount"))
                                intLastStep = 1215
                            Case 0
                                intLastStep = 1220
                                PNcountman += 1
                                intLastStep = 1225
                            Case Is < 0
                                intLastStep = 1230
                                CRcountman += 1
                                intLastStep = 1235
                                CRsumman += myrow("Amount")
                                intLastStep = 1240
                        End Select
                    Next
                    intLastStep = 1245
                    'create new row for manual records
                    intLastStep = 1250
                    myrownewMan = dtachgridinfo.NewRow
                    intLastStep = 1255
                    myrownewMan("fldDesc") = "Manual Records"
                    intLastStep = 1260
                    myrownewMan("DRcount") = DRcountman
                    intLastStep = 1265
                    myrownewMan("DRamount") = DRsumman
                    intLastStep = 1270
                    myrownewMan("CRcount") = CRcountman
                    intLastStep = 1275
                    myrownewMan("CRamount") = CRsumman
                    intLastStep = 1280
                    myrownewMan("PNcount") = PNcountman
                    intLastStep = 1285
                    myrownewMan("TotalCount") = DRcountman + CRcountman + PNcountman
                    intLastStep = 1290
                    ' Net manual amount, calculated the same way as the Imported row: positive
                    ' debit total plus negative credit total.
                    myrownewMan("TotalAmount") = DRsumman + CRsumman
                    intLastStep = 1295
                    ' The Manual Records dates come from the manual aggregate, and are DBNull when
                    ' there are no manual rows.
                    myrownewMan("Datefrom") = dsmanualall.Tables("table").Rows(0).Item("MinofDate")
                    intLastStep = 1300
                    myrownewMan("Dateto") = dsmanualall.Tables("table").Rows(0).Item("MaxofDate")
                    intLastStep = 1305
                    If intScreenResWidth >= 1280 Then
                        intLastStep = 1310
                        myrownewMan("Filler") = ""
                        intLastStep = 1315
                    End If
                    intLastStep = 1320
                    dtachgridinfo.Rows.Add(myrownewMan)

                    intLastStep = 1325

                    'create new row for totals
                    intLastStep = 1330
                    ' The Totals row adds the imported and manual tallies field by field. For
                    ' example, imported debits 100 and manual debits 25 give a DRAmount of 125.
                    myrownewTot = dtachgridinfo.NewRow
                    intLastStep = 1335
                    myrownewTot("FldDesc") = "Totals"
                    intLastStep = 1340
                    myrownewTot("DRcount") = DRcountimp + DRcountman
                    intLastStep = 1345
                    myrownewTot("DRAmount") = DRsumimp + DRsumman
                    intLastStep = 1350
                    myrownewTot("CRcount") = CRcountimp + CRcountman
                    intLastStep = 1355
                    myrownewTot("CrAmount") = CRsumimp + CRsumman
                    intLastStep = 1360
                    myrownewTot("PNCount") = PNcountimp + PNcountman
                    intLastStep = 1365
                    myrownewTot("TotalCount") = DRcountimp + CRcountimp + PNcountimp + DRcountman + CRcountman + PNcountman
                    intLastStep = 1370
                    myrownewTot("TotalAmount") = DRsumman + CRsumman + DRsumimp + CRsumimp
                    intLastStep = 1375
                    ' Builds the date-choice code. For example, 2 manual rows and 0 imported rows
                    ' give 1; rows of both kinds give 3.
                    intDecisionTreeForDates = 0
                    intLastStep = 1380
                    If DRcountman + CRcountman + PNcountman > 0 Then
                        intLastStep = 1385
                        intDecisionTreeForDates = intDecisionTreeForDates + 1
                        intLastStep = 1390
                    End If
                    intLastStep = 1395
                    If DRcountimp + CRcountimp + PNcountimp > 0 Then
                        intLastStep = 1400
                        intDecisionTreeForDates = intDecisionTreeForDates + 2
                        intLastStep = 1405
                    End If
                    intLastStep = 1410
                    Select Case intDecisionTreeForDates
                        ' Codes 0 and 1 leave the Totals dates empty, so when only manual rows
                        ' exist the Totals row shows no range.
                        Case 0
                            intLastStep = 1415
                        Case 1
                            intLastStep = 1420
                        Case 2
                            intLastStep = 1425
                            ' With only imported rows, the Totals range is the imported
                            ' aggregate's range.
                            myrownewTot("Datefrom") = dstransmitbrd.Tables("table").Rows(0).Item("MinofDate")
                            intLastStep = 1430
                            myrownewTot("Dateto") = dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate")
                            intLastStep = 1435
                        Case 3
                            intLastStep = 1440
                            ' With both kinds, the earlier start and the later end are taken. For
                            ' example, imported 3 to 10 and manual 1 to 8 give 1 to 10.
                            If dstransmitbrd.Tables("table").Rows(0).Item("MinofDate") < dsmanualall.Tables("table").Rows(0).Item("MinofDate") Then
                                intLastStep = 1445
                                myrownewTot("Datefrom") = dstransmitbrd.Tables("table").Rows(0).Item("MinofDate")
                                intLastStep = 1450
                            Else
                                intLastStep = 1455
                                myrownewTot("Datefrom") = dsmanualall.Tables("table").Rows(0).Item("MinofDate")
                                intLastStep = 1460
                            End If
                            intLastStep = 1465
                            If dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate") > dsmanualall.Tables("table").Rows(0).Item("MaxofDate") Then
                                intLastStep = 1470
                                myrownewTot("Dateto") = dstransmitbrd.Tables("table").Rows(0).Item("MaxofDate")
                                intLastStep = 1475
                            Else
                                intLastStep = 1480
                                myrownewTot("Dateto") = dsmanualall.Tables("table").Rows(0).Item("MaxofDate")
                                intLastStep = 1485
                            End If
                            intLastStep = 1490
                    End Select
                    intLastStep = 1495
                    dtachgridinfo.Rows.Add(myrownewTot)

                    intLastStep = 1500
                    Rect = Screen.PrimaryScreen.Bounds
                    ' On screens wider than 1280 an empty row is added below Totals. Its cells are
                    ' all null.
                    If Rect.Width > 1280 Then
                        'if wide screen, add a filler col; else if lower resolution screen, not all columns are displayed and date horiz scroll is not needed
                        intLastStep = 1505
                        'create  blank row
                        intLastStep = 1510
                        myrownewtobill = dtachgridinfo.NewRow
                        intLastStep = 1515
                        dtachgridinfo.Rows.Add(myrownewtobill)
                        intLastStep = 1520
                    Else
                        intLastStep = 1525
                    End If
                    intLastStep = 1530

                ' SqlClient branch. It uses the same queries, tallies and date choice as "D", but
                ' sets no Filler value and adds no blank row.
                Case "S"
                    intLastStep = 1535
                    dsimportsql.Clear()
                    intLastStep = 1540
                    dstransmitsql.Clear()
                    intLastStep = 1545
                    dsmanualsql.Clear()
                    dsmanualallsql.Clear()
                    intLastStep = 1550
                    cmdtransmitsql.Connection = cnnhome
                    intLastStep = 1555
                    cmdtransmitsql.CommandType = CommandType.Text
                    intLastStep = 1560
                    cmdtransmitsql.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    intLastStep = 1565
                    datransmitsql.SelectCommand = cmdtransmitsql
                    intLastStep = 1570
                    datransmitsql.Fill(dstransmitsql)
                    intLastStep = 1575
                    cmdimportsql.Connection = cnnhome
                    intLastStep = 1580
                    cmdimportsql.CommandType = CommandType.Text
                    intLastStep = 1585
                    cmdimportsql.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)>2))"
                    intLastStep = 1590
                    daimportsql.SelectCommand = cmdimportsql
                    intLastStep = 1595
                    daimportsql.Fill(dsimportsql)
                    intLastStep = 1600
                    intLastStep = 1605
                    For Each myrow In dsimportsql.Tables("table").Rows
                        intLastStep = 1610
                        Select Case myrow("Amount")
                            Case Is > 0
                                intLastStep = 1615
                                DRcountimp += 1
                                intLastStep = 1620
                                DRsumimp += Math.Abs(myrow("Amount"))
                                intLastStep = 1625
                            Case 0
                                intLastStep = 1630
                                PNcountimp += 1
                                intLastStep = 1635
                            Case Is < 0
                                intLastStep = 1640
                                CRcountimp += 1
                                intLastStep = 1645
                                CRsumimp += myrow("Amount")
                                intLastStep = 1650
                        End Select
                    Next
                    intLastStep = 1655
                    intLastStep = 1660
                    myrownewImp = dtachgridinfo.NewRow
                    intLastStep = 1665
                    myrownewImp("fldDesc") = "Imported"
                    intLastStep = 1670
                    myrownewImp("DRcount") = DRcountimp
                    intLastStep = 1675
                    myrownewImp("DRamount") = DRsumimp
                    intLastStep = 1680
                    myrownewImp("CRcount") = CRcountimp
                    intLastStep = 1685
                    myrownewImp("CRamount") = CRsumimp
                    intLastStep = 1690
                    myrownewImp("PNcount") = PNcountimp
                    intLastStep = 1695
                    myrownewImp("TotalCount") = DRcountimp + CRcountimp + PNcountimp
                    intLastStep = 1700
                    myrownewImp("TotalAmount") = DRsumimp + CRsumimp
                    intLastStep = 1705
                    ' The imported dates come from dstransmitsql here, through the same
                    ' case-insensitive table and column lookups.
                    myrownewImp("Datefrom") = dstransmitsql.Tables("table").Rows(0).Item("MinofDate")
                    intLastStep = 1710
                    myrownewImp("Dateto") = dstransmitsql.Tables("table").Rows(0).Item("MaxofDate")
                    intLastStep = 1715
                    dtachgridinfo.Rows.Add(myrownewImp)

                    intLastStep = 1720
                    cmdmanualallsql.Connection = cnnhome
                    intLastStep = 1725
                    cmdmanualallsql.CommandType = CommandType.Text
                    intLastStep = 1730
                    cmdmanualallsql.CommandText = "SELECT Min(tblmasterboth.Date) AS MinOfDate, Max(tblmasterboth.Date) AS MaxOfDate, Sum(tblmasterboth.Amount) AS SumOfAmount, Count(tblmasterboth.Amount) AS CountOfAmount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    intLastStep = 1735
                    damanualallsql.SelectCommand = cmdmanualallsql
                    intLastStep = 1740
                    damanualallsql.Fill(dsmanualallsql)

                    intLastStep = 1745
                    cmdmanualsql.Connection = cnnhome
                    intLastStep = 1750
                    cmdmanualsql.CommandType = CommandType.Text
                    intLastStep = 1755
                    cmdmanualsql.CommandText = "SELECT tblmasterboth.Amount FROM tblmasterboth WHERE (((tblmasterboth.ACH_Status)=1) AND ((tblmasterboth.ACH_Log)=0) AND ((tblmasterboth.ImportMaster)<2))"
                    intLastStep = 1760
                    damanualsql.SelectCommand = cmdmanualsql
                    intLastStep = 1765
                    damanualsql.Fill(dsmanualsql)
                    intLastStep = 1770
                    DRcountman = 0
                    intLastStep = 1775
                    DRsumman = 0.0
                    intLastStep = 1780
                    CRcountman = 0
                    intLastStep = 1785
                    CRsumman = 0.0
                    intLastStep = 1790
                    PNcountman = 0
                    intLastStep = 1795

                    intLastStep = 1800
                    For Each myrow In dsmanualsql.Tables(0).Rows
                        intLastStep = 1805
                        Select Case myrow("Amount")
                            Case Is > 0
                                intLastStep = 1810
                                DRcountman += 1
                                intLastStep = 1815
                                DRsumman += Math.Abs(myrow("Amount"))
                                intLastStep = 1820
                            Case 0
                                intLastStep = 1825
                                PNcountman += 1
                                intLastStep = 1830
                            Case Is < 0
                                intLastStep = 1835
                                CRcountman += 1
                                intLastStep = 1840
                                CRsumman += myrow("Amount")
                                intLastStep = 1845
                        End Select
                    Next
                    intLastStep = 1850
                    'create new row for manual records
                    intLastStep = 1855
                    myrownewMan = dtachgridinfo.NewRow
                    intLastStep = 1860
                    myrownewMan("fldDesc") = "Manual Records"
                    intLastStep = 1865
                    myrownewMan("DRcount") = DRcountman
                    intLastStep = 1870
                    myrownewMan("DRamount") = DRsumman
                    intLastStep = 1875
                    myrownewMan("CRcount") = CRcountman
                    intLastStep = 1880
                    myrownewMan("CRamount") = CRsumman
                    intLastStep = 1885
                    myrownewMan("PNcount") = PNcountman
                    intLastStep = 1890
                    myrownewMan("TotalCount") = DRcountman + CRcountman + PNcountman
                    intLastStep = 1895
                    myrownewMan("TotalAmount") = DRsumman + CRsumman
                    intLastStep = 1900
                    myrownewMan("Datefrom") = dsmanualallsql.Tables("table").Rows(0).Item("MinofDate")
                    intLastStep = 1905
                    myrownewMan("Dateto") = dsmanualallsql.Tables("table").Rows(0).Item("MaxofDate")
                    intLastStep = 1910
                    dtachgridinfo.Rows.Add(myrownewMan)

                    intLastStep = 1915

                    'create new row for totals
                    intLastStep = 1920
                    myrownewTot = dtachgridinfo.NewRow
                    intLastStep = 1925
                    myrownewTot("FldDesc") = "Totals"
                    intLastStep = 1930
                    myrownewTot("DRcount") = DRcountimp + DRcountman
                    intLastStep = 1935
                    myrownewTot("DRAmount") = DRsumimp + DRsumman
                    intLastStep = 1940
                    myrownewTot("CRcount") = CRcountimp + CRcountman
                    intLastStep = 1945
                    myrownewTot("CrAmount") = CRsumimp + CRsumman
                    intLastStep = 1950
                    myrownewTot("PNCount") = PNcountimp + PNcountman
                    intLastStep = 1955
                    myrownewTot("TotalCount") = DRcountimp + CRcountimp + PNcountimp + DRcountman + CRcountman + PNcountman
                    intLastStep = 1960
                    myrownewTot("TotalAmount") = DRsumman + CRsumman + DRsumimp + CRsumimp
                    intLastStep = 1965
                    intDecisionTreeForDates = 0
                    intLastStep = 1970
                    If DRcountman + CRcountman + PNcountman > 0 Then
                        intLastStep = 1975
                        intDecisionTreeForDates = intDecisionTreeForDates + 1
                        intLastStep = 1980
                    End If
                    intLastStep = 1985
                    If DRcountimp + CRcountimp + PNcountimp > 0 Then
                        intLastStep = 1990
                        intDecisionTreeForDates = intDecisionTreeForDates + 2
                        intLastStep = 1995
                    End If
                    intLastStep = 2000
                    ' Same date choice as the OleDb branch, with the SqlClient aggregates: 2 takes
                    ' the imported range, 3 takes the wider of the two ranges.
                    Select Case intDecisionTreeForDates
                        Case 0
                            intLastStep = 2005
                        Case 1
                            intLastStep = 2010
                        Case 2
                            intLastStep = 2015
                            myrownewTot("Datefrom") = dstransmitsql.Tables("table").Rows(0).Item("MinofDate")
                            intLastStep = 2020
                            myrownewTot("Dateto") = dstransmitsql.Tables("table").Rows(0).Item("MaxofDate")
                            intLastStep = 2025
                        Case 3
                            intLastStep = 2030
                            If dstransmitsql.Tables("table").Rows(0).Item("MinofDate") < dsmanualallsql.Tables("table").Rows(0).Item("MinofDate") Then
                                intLastStep = 2035
                                myrownewTot("Datefrom") = dstransmitsql.Tables("table").Rows(0).Item("MinofDate")
                                intLastStep = 2040
                            Else
                                intLastStep = 2045
                                myrownewTot("Datefrom") = dsmanualallsql.Tables("table").Rows(0).Item("MinofDate")
                                intLastStep = 2050
                            End If
                            intLastStep = 2055
                            If dstransmitsql.Tables("table").Rows(0).Item("MaxofDate") > dsmanualallsql.Tables("table").Rows(0).Item("MaxofDate") Then
                                intLastStep = 2060
                                myrownewTot("Dateto") = dstransmitsql.Tables("table").Rows(0).Item("MaxofDate")
                                intLastStep = 2065
                            Else
                                intLastStep = 2070
                                myrownewTot("Dateto") = dsmanualallsql.Tables("table").Rows(0).Item("MaxofDate")
                                intLastStep = 2075
                            End If
                            intLastStep = 2080
                    End Select
                    intLastStep = 2085
                    dtachgridinfo.Rows.Add(myrownewTot)

                    intLastStep = 2090
            End Select
            intLastStep = 2095
            ' After either branch the panel colours are reset to white and both panels are
            ' redrawn.
            SplitContainer2.Panel1.BackColor = Color.White
            intLastStep = 2100
            UltraPanel1.Appearance.BackColor = Color.White
            intLastStep = 2105
            SplitContainer2.Panel1.Refresh()
            intLastStep = 2110
            UltraPanel1.Refresh()
            intLastStep = 2115
        Catch ex As Exception
            intLastStep = 2120
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.PopulateGrid " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 2125
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the explorer bar with three groups and four items. The item keys set here are the
    ''' ones TransmitExplorerBar_ItemClick dispatches on. The method also refreshes strissuefilepath
    ''' from tblPersistent when that recordset is open.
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
        Dim intLastStep As Integer = 2130
        Try
            intLastStep = 2135
            If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                intLastStep = 2140
                If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is DBNull.Value Then
                    intLastStep = 2145
                Else
                    intLastStep = 2150
                    strissuefilepath = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
                    intLastStep = 2155
                End If
                intLastStep = 2160
            End If
            'fill explorerbar of toolbars
            intLastStep = 2165
            ' Clearing first keeps each reload from adding a second set of groups.
            TransmitExplorerBar.Groups.Clear()

            intLastStep = 2170
            grpRecords = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intLastStep = 2175
            itemReviewRecs = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2180
            grpModify = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intLastStep = 2185
            itemFileLocation = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2190
            grpAdvanced = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intLastStep = 2195
            itemAdvanced = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2200
            grpSettings = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intLastStep = 2205
            itemSettings = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2210
            grpHelp = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intLastStep = 2215
            itemHelp = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2220
            grpArchives = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intLastStep = 2225
            itemViewArchive = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2230
            grpTools = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intLastStep = 2235
            itemRefresh = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2240
            itemViewLastFile = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intLastStep = 2245
            itemDeleteImport = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem

            intLastStep = 2250
            ' Keys identify groups and items in code; Text is what the user sees.
            grpRecords.Key = "RECORDS"
            intLastStep = 2255
            grpRecords.Text = "Review Records"
            intLastStep = 2260
            itemReviewRecs.Key = "REVIEWRECS"
            intLastStep = 2265
            itemReviewRecs.Text = "Review untransmitted records, add manual records, and/or delete"
            intLastStep = 2270
            ' Lets the long review caption wrap over up to three lines instead of being cut off.
            itemReviewRecs.Settings.MaxLines = 3
            intLastStep = 2275
            grpRecords.Items.Add(itemReviewRecs)
            intLastStep = 2280
            TransmitExplorerBar.Groups.Add(grpRecords)

            intLastStep = 2285
            grpModify.Key = "MODIFY"
            intLastStep = 2290
            grpModify.Text = "Change File Name/Location"
            intLastStep = 2295
            itemFileLocation.Key = "ITEMFILELOCATION"
            intLastStep = 2300
            ' The item wording follows the mode: ACH wording in ACH mode and transmission-file
            ' wording for positive pay. The same applies to the archive item below.
            If bolTransmittingwithACHorPosPay Then
                intLastStep = 2305
                itemFileLocation.Text = "Change ACH file name/location"
                intLastStep = 2310
            Else
                intLastStep = 2315
                itemFileLocation.Text = "Change transmission file name/location"
                intLastStep = 2320
            End If
            intLastStep = 2325
            itemFileLocation.Settings.MaxLines = 4
            intLastStep = 2330
            grpModify.Items.Add(itemFileLocation)
            intLastStep = 2335
            TransmitExplorerBar.Groups.Add(grpModify)

            intLastStep = 2340
            grpArchives.Key = "GRPARC"
            intLastStep = 2345
            grpArchives.Text = "Archives"
            intLastStep = 2350
            itemViewArchive.Key = "VIEWARCHIVE"
            intLastStep = 2355
            If bolTransmittingwithACHorPosPay Then
                intLastStep = 2360
                itemViewArchive.Text = "View archived ACH files"
                intLastStep = 2365
            Else
                intLastStep = 2370
                itemViewArchive.Text = "View archived transmission files"
                intLastStep = 2375
            End If
            intLastStep = 2380
            grpArchives.Items.Add(itemViewArchive)
            intLastStep = 2385
            ' This item opens whatever file strissuefilepath names; see the VIEWLASTFILE case.
            itemViewLastFile.Text = "View last file"
            intLastStep = 2390
            itemViewLastFile.Key = "VIEWLASTFILE"
            intLastStep = 2395
            grpArchives.Items.Add(itemViewLastFile)
            intLastStep = 2400
            TransmitExplorerBar.Groups.Add(grpArchives)
            intLastStep = 2405
            ' Items are shown without default images and without space kept for them, so the text
            ' starts at the left edge.
            TransmitExplorerBar.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False
            intLastStep = 2410
            TransmitExplorerBar.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.False
            intLastStep = 2415

        Catch ex As Exception
            intLastStep = 2420
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.FillTransmitExplorerBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 2425
        End Try
    End Sub

    ''' <summary>
    ''' Raised when dtachgridinfo is bound to the grid. It makes the grid read-only and groups the
    ''' columns under Debits, Credits, Pre-Notes, Total and Dates headers. It then sizes columns
    ''' either in proportion to the panel or with fixed widths plus a filler.
    ''' </summary>
    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
        Dim introwcnt As Integer
        Dim Rect As Rectangle
        Dim intwidth As Long
        Dim intLastStep As Integer = 2430
        Try
            intLastStep = 2435
            intLastStep = 2440
            intLastStep = 2445
            intLastStep = 2450

            'get screen size
            Rect = Screen.PrimaryScreen.Bounds
            intwidth = Rect.Width
            intLastStep = 2455
            Dim intscreenwidth As Long = SplitContainer1.Panel2.Width
            intLastStep = 2460
            Dim intscreenheight As Long = SplitContainer1.Panel2.Height
            intLastStep = 2465
            ' Turns off grouping and editing, so the summary cannot be changed from the grid.
            Me.UltraGrid1.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            intLastStep = 2470
            Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance.Reset()
            intLastStep = 2475
            UltraGrid1.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            intLastStep = 2480
            Me.UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
            intLastStep = 2485
            ' Groups are cleared before they are added, so rebinding does not fail on duplicate
            ' group keys. Each key also serves as its header caption.
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Clear()
            intLastStep = 2490
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add(" ")
            intLastStep = 2495
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups(" ").Width = 101
            intLastStep = 2500
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Debits (Cash In)")
            intLastStep = 2505
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)").Width = 25
            intLastStep = 2510
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Credits (Cash out)")
            intLastStep = 2515
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Pre-Notes")
            intLastStep = 2520
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Total")
            intLastStep = 2525
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Dates")
            intLastStep = 2530
            Rect = Screen.PrimaryScreen.Bounds
            ' The Filler group exists only on screens wider than 1280, matching the later code
            ' that places the Filler column in it.
            If Rect.Width > 1280 Then
                'if wide screen, add a filler col; else if lower resolution screen, not all columns are displayed and date horiz scroll is not needed
                intLastStep = 2535
                Me.UltraGrid1.DisplayLayout.Bands(0).Groups.Add("Filler")
                intLastStep = 2540
                Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Filler").Header.Caption = " "
                intLastStep = 2545
            End If
            intLastStep = 2550
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            intLastStep = 2555
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Credits (Cash out)").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            intLastStep = 2560
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Pre-Notes").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            intLastStep = 2565
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Total").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            intLastStep = 2570
            Me.UltraGrid1.DisplayLayout.Bands(0).Groups("Dates").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            intLastStep = 2575
            ' Each column is placed in its group and given a starting width. The resolution-based
            ' sizing further down then replaces these widths.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("fldDesc").Group = UltraGrid1.DisplayLayout.Bands(0).Groups(" ")
            intLastStep = 2580
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("flddesc").Width = 100
            intLastStep = 2585
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)")
            intLastStep = 2590
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Width = 50
            intLastStep = 2595
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRamount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Debits (Cash In)")
            intLastStep = 2600
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRamount").Width = 100
            intLastStep = 2605
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Credits (Cash out)")
            intLastStep = 2610
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").Width = 50
            intLastStep = 2615
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Credits (Cash out)")
            intLastStep = 2620
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Width = 100
            intLastStep = 2625
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Pre-Notes")
            intLastStep = 2630
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Width = 50
            intLastStep = 2635
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Total")
            intLastStep = 2640
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Width = 50
            intLastStep = 2645
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Total")
            intLastStep = 2650
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Width = 100
            intLastStep = 2655
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Dates")
            intLastStep = 2660
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Width = 75
            intLastStep = 2665
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Dates")
            intLastStep = 2670
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Width = 75
            intLastStep = 2675
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("fldDesc").Header.Caption = " "
            intLastStep = 2680
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Header.Caption = "#"
            intLastStep = 2685
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2690
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRcount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2695
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").Header.Caption = "$"
            intLastStep = 2700
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2705
            ' The "c" format shows amounts as currency in the current culture. Credit amounts
            ' therefore display as negative currency.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").Format = "c"
            intLastStep = 2710
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dramount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2715
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").Header.Caption = "#"
            intLastStep = 2720
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRCount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2725
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRcount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2730
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Header.Caption = "$"
            intLastStep = 2735
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2740
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").Format = "c"
            intLastStep = 2745
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRamount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2750
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Header.Caption = "#"
            intLastStep = 2755
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2760
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNcount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2765
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Header.Caption = "#"
            intLastStep = 2770
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2775
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2780
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Header.Caption = "$"
            intLastStep = 2785
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2790
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Format = "c"
            intLastStep = 2795
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2800
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Header.Caption = "From"
            intLastStep = 2805
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2810
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2815
            ' Dates display as month, day and four-digit year, the same format used in the
            ' positive pay instructions.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Datefrom").Format = "MM/dd/yyyy"
            intLastStep = 2820
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Header.Caption = "To"
            intLastStep = 2825
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2830
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            intLastStep = 2835
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Dateto").Format = "MM/dd/yyyy"
            intLastStep = 2840
            ' Columns and groups cannot be moved, resized or swapped, which keeps the widths set
            ' here in place.
            Me.UltraGrid1.DisplayLayout.Override.AllowColMoving = AllowColMoving.NotAllowed
            intLastStep = 2845
            Me.UltraGrid1.DisplayLayout.Override.AllowColSizing = AllowColSizing.None
            intLastStep = 2850
            Me.UltraGrid1.DisplayLayout.Override.AllowGroupSwapping = AllowGroupSwapping.NotAllowed
            intLastStep = 2855
            Me.UltraGrid1.DisplayLayout.Override.AllowGroupMoving = AllowGroupMoving.NotAllowed
            intLastStep = 2860
            Rect = Screen.PrimaryScreen.Bounds
            If Rect.Width > 1280 Then
                'create filler for 1280 or higher screen resolutions
                intLastStep = 2865
                Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Header.Caption = " "
                intLastStep = 2870
                Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Group = UltraGrid1.DisplayLayout.Bands(0).Groups("Filler")
                intLastStep = 2875
                ' On wide screens the grid is stretched to the width of the upper split panel.
                UltraGrid1.Width = SplitContainer2.Panel1.Width
                intLastStep = 2880

            End If
            intLastStep = 2885
            ' Up to 1280 wide, widths are fractions of the lower panel. For example, a 900-pixel
            ' panel gives 120 for the description and amount columns (900 × 0.133 ≈ 119.7), 59 for
            ' counts and 90 for dates.
            Select Case intScreenResWidth
                Case Is <= 1280
                    intLastStep = 2890
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("flddesc").Width = intscreenwidth * 0.133
                    intLastStep = 2895
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRAmount").Width = intscreenwidth * 0.133
                    intLastStep = 2900
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRAmount").Width = intscreenwidth * 0.133
                    intLastStep = 2905
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Width = intscreenwidth * 0.133
                    intLastStep = 2910
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRCount").Width = intscreenwidth * 0.066
                    intLastStep = 2915
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRCount").Width = intscreenwidth * 0.066
                    intLastStep = 2920
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNCount").Width = intscreenwidth * 0.066
                    intLastStep = 2925
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Width = intscreenwidth * 0.066
                    intLastStep = 2930
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateFrom").Width = intscreenwidth * 0.1
                    intLastStep = 2935
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateTo").Width = intscreenwidth * 0.1
                    intLastStep = 2940
                    ' The Filler column is hidden at these resolutions, so the fractional widths
                    ' share the panel between the real columns.
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Hidden = True
                    intLastStep = 2945
                    ' Row height is a fifth of the lower panel's height. For example, 300 pixels
                    ' give 60-pixel rows.
                    UltraGrid1.DisplayLayout.Override.DefaultRowHeight = intscreenheight / 5
                    intLastStep = 2950
                ' Above 1280 the fixed widths add up to 835 (125, three amounts of 100, four
                ' counts of 65, two dates of 75). The Filler column takes up any width left in the
                ' panel.
                Case Else
                    intLastStep = 2955
                    UltraGrid1.Width = SplitContainer2.Panel1.Width
                    intLastStep = 2960
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("flddesc").Width = 125
                    intLastStep = 2965
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRAmount").Width = 100
                    intLastStep = 2970
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRAmount").Width = 100
                    intLastStep = 2975
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalAmount").Width = 100
                    intLastStep = 2980
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DRCount").Width = 65
                    intLastStep = 2985
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("CRCount").Width = 65
                    intLastStep = 2990
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("PNCount").Width = 65
                    intLastStep = 2995
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("TotalCount").Width = 65
                    intLastStep = 3000
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateFrom").Width = 75
                    intLastStep = 3005
                    Me.UltraGrid1.DisplayLayout.Bands(0).Columns("DateTo").Width = 75
                    intLastStep = 3010
                    ' For example, a panel 1000 wide gives the Filler column 165. A panel narrower
                    ' than 835 gives it zero width and hides it, since a negative width cannot be
                    ' set.
                    If SplitContainer2.Panel1.Width - 835 < 0 Then
                        intLastStep = 3015
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Width = 0
                        intLastStep = 3020
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Hidden = True
                        intLastStep = 3025
                    Else
                        intLastStep = 3030
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Width = SplitContainer2.Panel1.Width - 835
                        intLastStep = 3035
                        Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Filler").Hidden = False
                        intLastStep = 3040
                    End If
                    intLastStep = 3045
                    ' Row height is a sixth of the lower panel's height, so rows are shorter than
                    ' at lower resolutions.
                    UltraGrid1.DisplayLayout.Override.DefaultRowHeight = intscreenheight / 6
                    intLastStep = 3050
            End Select
            intLastStep = 3055

            intLastStep = 3060
            Dim intscreenlimit As Integer = 1
            intLastStep = 3065
            introwcnt = UltraGrid1.Rows.Count
            intLastStep = 3070
        Catch ex As Exception
            intLastStep = 3075
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.UltraGrid1_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3080
        End Try

    End Sub

    ''' <summary>
    ''' Passes the MODIFYSETTINGS action to frmTransmitNET2's listener, with a zero sequence and no
    ''' report name.
    ''' </summary>
    Private Sub cmdmodify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intLastStep As Integer = 3085
        Try
            intLastStep = 3090
            RaiseEvent frmTransmitNET2(0, "MODIFYSETTINGS", "")
            intLastStep = 3095
        Catch ex As Exception
            intLastStep = 3100
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdmodify_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3105
        End Try
    End Sub

    ''' <summary>
    ''' Passes the ADVANCEDREVERSALS action to frmTransmitNET2's listener.
    ''' </summary>
    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intLastStep As Integer = 3110
        Try
            intLastStep = 3115
            RaiseEvent frmTransmitNET2(0, "ADVANCEDREVERSALS", "")
            intLastStep = 3120
        Catch ex As Exception
            intLastStep = 3125
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdAdvanced_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3130
        End Try
    End Sub

    ''' <summary>
    ''' Opens the archive folder in a file dialog that lists text files only. The local path adds
    ''' "archive" with no separator, so strdefaultdir must end with one; the remote path adds its
    ''' own backslash.
    ''' </summary>
    Private Sub cmdviewarchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intLastStep As Integer = 3135
        Try
            intLastStep = 3140
            If bolUseRemoteArchiveDirectories = True Then
                intLastStep = 3145
                OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
                intLastStep = 3150
            Else
                intLastStep = 3155
                OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
                intLastStep = 3160
            End If
            intLastStep = 3165
            OpenFileDialog1.FileName = ""
            intLastStep = 3170
            OpenFileDialog1.Filter = "Text Files (.TXT)|*.txt"
            intLastStep = 3175
            OpenFileDialog1.ShowDialog()
            intLastStep = 3180
        Catch ex As Exception
            intLastStep = 3185
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdviewarchive_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3190
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Asks the main form to show untransmitted records: the ACH list in ACH mode, the positive pay
    ''' list otherwise.
    ''' </summary>
    Private Sub cmdReviewRecs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intLastStep As Integer = 3195
        Try
            intLastStep = 3200
            If bolTransmittingwithACHorPosPay Then
                intLastStep = 3205
                RaiseEvent frmTransmitNETcallMAin("ACHUNTRANS")
                intLastStep = 3210
            Else
                intLastStep = 3215
                RaiseEvent frmTransmitNETcallMAin("BPPUNTRANS")
                intLastStep = 3220
            End If
            intLastStep = 3225
        Catch ex As Exception
            intLastStep = 3230
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdReviewRecs_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3235
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the user confirms a file in OpenFileDialog1. Process.Start opens the file with the
    ''' program the shell associates with its extension.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim strfile As String
        Dim intLastStep As Integer = 3240
        Try
            intLastStep = 3245
            intLastStep = 3250
            strfile = OpenFileDialog1.FileName
            intLastStep = 3255
            System.Diagnostics.Process.Start(strfile)
            intLastStep = 3260
        Catch ex As Exception
            intLastStep = 3265
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.OpenFileDialog1_FileOk " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3270
        End Try
    End Sub

    ''' <summary>
    ''' Create button. It hands the create action to the listener and then asks the main form to
    ''' return home.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton1.Click
        Dim intLastStep As Integer = 3275
        Try
            intLastStep = 3280
            ' AndAlso keeps a DBNull CustomCode from reaching the comparison. With the value 245 a
            ' different transmit action is raised, the main form is sent home, and the wait cursor
            ' and create action below are skipped.
            If Not IsDBNull(rsttblPersistent.Fields("CustomCode").Value) AndAlso rsttblPersistent.Fields("CustomCode").Value = 245 Then
                'this handles the Fidelity transfer on a custom code basis. If customcode is 245, then handle the transfer of data to fidelity FBO from pospay
                intLastStep = 3285
                RaiseEvent frmTransmitNET2(0, "FIDELITYTRANSMIT", "")
                intLastStep = 3290
                RaiseEvent frmTransmitNETcallMAin("HOME")
                intLastStep = 3295
                Exit Sub
            End If
            intLastStep = 3305
            ' The wait cursor covers the listener's work, because the RaiseEvent below returns
            ' only after its handlers finish.
            Me.Cursor = Cursors.WaitCursor
            intLastStep = 3310
            RaiseEvent frmTransmitNET2(0, "CREATEACHFILE", "")
            intLastStep = 3315
            Me.Cursor = Cursors.Default
            intLastStep = 3320
            RaiseEvent frmTransmitNETcallMAin("HOME")
            intLastStep = 3325
        Catch ex As Exception
            intLastStep = 3330
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.UltraButton1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3335
        End Try
    End Sub

    ''' <summary>
    ''' Asks the main form to show help.
    ''' </summary>
    Private Sub cmdhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intLastStep As Integer = 3340
        Try
            intLastStep = 3345
            RaiseEvent frmTransmitNETcallMAin("HELP")
            intLastStep = 3350
        Catch ex As Exception
            intLastStep = 3355
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdhelp_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3360
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes by running the whole load again, which rebuilds the summary table, labels and
    ''' explorer bar.
    ''' </summary>
    Private Sub cmdrefreshgrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intLastStep As Integer = 3365
        Try
            intLastStep = 3370
            Call frmTransmitNET_Load(sender, e)
            intLastStep = 3375
        Catch ex As Exception
            intLastStep = 3380
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdrefreshgrid_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3385
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches explorer-bar clicks by the active item's key. Keys with no case here do nothing.
    ''' The same key decides between a listener event, a dialog and a reload.
    ''' </summary>
    Private Sub TransmitExplorerBar_ItemClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles TransmitExplorerBar.ItemClick
        Dim strActiveKey As String
        Dim strcustomiconvalue As String
        Dim intLastStep As Integer = 3390
        Try
            intLastStep = 3395
            intLastStep = 3400
            ' The key is read from ActiveItem rather than from the event arguments, so it relies
            ' on the clicked item having become active.
            strActiveKey = TransmitExplorerBar.ActiveItem.Key.ToString()
            intLastStep = 3405
            Select Case strActiveKey
                Case "REVIEWRECS"
                    intLastStep = 3410
                    If bolTransmittingwithACHorPosPay = True Then
                        intLastStep = 3415
                        RaiseEvent frmTransmitNETcallMAin("ACHUNTRANS")
                        intLastStep = 3420
                    Else
                        intLastStep = 3425
                        RaiseEvent frmTransmitNETcallMAin("BPPUNTRANS")
                        intLastStep = 3430
                    End If
                    intLastStep = 3435
                Case "ADVANCEDREVERSALS"
                    intLastStep = 3440
                    RaiseEvent frmTransmitNET2(0, "ADVANCEDREVERSALS", "")
                    intLastStep = 3445
                Case "MODIFYSETTINGS"
                    intLastStep = 3450
                    RaiseEvent frmTransmitNET2(0, "MODIFYSETTINGS", "")
                    intLastStep = 3455

                Case "CUSTOMICON"
                    intLastStep = 3460
                    intLastStep = 3465
                    strcustomiconvalue = ""
                    intLastStep = 3470
                    ' InputBox returns an empty string on Cancel. Only a non-empty numeric entry
                    ' is assigned to the button's image.
                    strcustomiconvalue = InputBox("Enter the new value (single digit) for the icon desired.", "Navigate through icons")
                    intLastStep = 3475
                    If Len(strcustomiconvalue) > 0 Then
                        intLastStep = 3480
                        If IsNumeric(strcustomiconvalue) Then
                            intLastStep = 3485
                            UltraButton1.Appearance.Image = strcustomiconvalue
                            intLastStep = 3490
                        Else
                            intLastStep = 3495
                        End If
                        intLastStep = 3500
                    Else
                        intLastStep = 3505
                    End If
                    intLastStep = 3510

                ' Same folder choice as cmdviewarchive_Click, but with an all-files filter. The
                ' chosen file is opened by OpenFileDialog1_FileOk.
                Case "VIEWARCHIVE"
                    intLastStep = 3515
                    If bolUseRemoteArchiveDirectories = True Then
                        intLastStep = 3520
                        OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
                        intLastStep = 3525
                    Else
                        intLastStep = 3530
                        OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
                        intLastStep = 3535
                    End If
                    intLastStep = 3540
                    OpenFileDialog1.FileName = ""
                    intLastStep = 3545
                    OpenFileDialog1.Filter = "All Files (*.*)|*.*"
                    intLastStep = 3550
                    OpenFileDialog1.ShowDialog()
                    intLastStep = 3555
                Case "TRANSMITHELP"
                    intLastStep = 3560
                    RaiseEvent frmTransmitNETcallMAin("HELP")
                    intLastStep = 3565
                ' Reruns the load, just like cmdrefreshgrid_Click.
                Case "REFRESHGRID"
                    intLastStep = 3570
                    Call frmTransmitNET_Load(sender, e)
                    intLastStep = 3575
                ' Shows a desktop alert that closes by itself after 6000 ms (six seconds), then
                ' asks the main form for its delete-import view.
                Case "DELETEANIMPORT"
                    intLastStep = 3580
                    igalertimport.ScreenPosition = CType(5, Infragistics.Win.Misc.ScreenPosition)
                    intLastStep = 3585
                    igalertimport.Caption = "Select the import to delete, then"
                    intLastStep = 3590
                    igalertimport.Text = "Click the red 'X' on the report toolbar."
                    intLastStep = 3595
                    UltraDesktopAlert1.AutoClose = Infragistics.Win.DefaultableBoolean.True
                    intLastStep = 3600
                    UltraDesktopAlert1.AutoCloseDelay = 6000
                    intLastStep = 3605
                    UltraDesktopAlert1.Show(igalertimport)
                    intLastStep = 3610
                    RaiseEvent frmTransmitNETcallMAin("DELETEIMPORT")
                    intLastStep = 3615
                Case "ITEMFILELOCATION"
                    intLastStep = 3620
                    ' After the path dialog, the load runs again so the instructions text shows
                    ' the new path as well as the file-location label.
                    Call cmdChangeFileLocation_Click(sender, e)
                    intLastStep = 3625
                    Call frmTransmitNET_Load(sender, e)
                    intLastStep = 3630
                Case "VIEWLASTFILE"
                    'Gets the Last .ach file. Would be nice to get the last unsuccessful file, but that is
                    'What the archive files are for in the first place.
                    intLastStep = 3635
                    ' Opens the current issue file with its associated program. A missing file
                    ' gets a message and the handler returns.
                    If IO.File.Exists(strissuefilepath) Then
                        intLastStep = 3640
                        Process.Start(strissuefilepath)
                        intLastStep = 3645
                    Else
                        intLastStep = 3650
                        MessageBox.Show("The system was unable to locate the file.  Please create a file before attempting to view.", "File does not exist")
                        intLastStep = 3655
                        Exit Sub
                    End If
                    intLastStep = 3665
            End Select
        Catch ex As Exception
            intLastStep = 3670
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.TransmitExplorerBar_ItemClick " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3675
        End Try
    End Sub

    ''' <summary>
    ''' Runs while the save dialog is still open, once the user confirms a name. The extension test
    ''' is case-exact: ".txt" and ".TXT" pass, but ".Txt" gets the warning. The dialog still closes
    ''' because e.Cancel is not set.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Dim strfilename As String
        Dim strextension As String
        Dim strdirectory As String
        Dim myResult As DialogResult
        Dim intLastStep As Integer = 3680

        Try
            intLastStep = 3685
            intLastStep = 3690

            intLastStep = 3695
            intLastStep = 3700
            strfilename = Path.GetFileName(SaveFileDialog1.FileName)
            intLastStep = 3705
            strextension = Path.GetExtension(SaveFileDialog1.FileName)
            intLastStep = 3710
            strdirectory = Path.GetDirectoryName(SaveFileDialog1.FileName)
            intLastStep = 3715
            Select Case strextension
                Case ".txt", "txt", ".TXT", "TXT", "ach", "ACH", ".ach", ".ACH"
                    intLastStep = 3720
                Case Else
                    intLastStep = 3725
                    intLastStep = 3730
                    myResult = MessageBox.Show("You have used an extension of '" & strextension & "' which is not typical.  Most systems require an extension of 'txt'.  The system will save your entry - but please double check your requirements.", "Non-standard extension will be saved", MessageBoxButtons.OK)
                    intLastStep = 3735
            End Select
        Catch ex As Exception
            intLastStep = 3740
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.SaveFileDialog1_FileOk " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 3745
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user move or rename the issue file. It reads the stored path, shows a save dialog
    ''' starting there, and on OK writes the chosen name back to tblPersistent. It then asks the
    ''' listener to refresh and updates the label and strissuefilepath.
    ''' </summary>
    Public Sub cmdChangeFileLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeFileLocation.Click
        Dim result As DialogResult
        Dim strfilename As String
        Dim strextension As String
        Dim strdirectory As String
        Dim strFullPathName As String
        Dim strDefaultFileName As String
        Dim intLastStep As Integer = 3750
        Try
            intLastStep = 3755
            strFullPathName = ""
            intLastStep = 3760
            'first determine the pospaydeffilname and the old directory
            intLastStep = 3765
            intLastStep = 3770
            ' The stored path is read with ExecuteScalar from tblPersistent, using the command for
            ' the active database type.
            Select Case intDatabase
                Case 1
                    intLastStep = 3775
                    cmdGetTransmitFile.Connection = cnnhomebrd
                    intLastStep = 3780
                    cmdGetTransmitFile.CommandText = "Select PosPayDefIssueFileName from tblPersistent"
                    intLastStep = 3785
                    strFullPathName = cmdGetTransmitFile.ExecuteScalar
                    intLastStep = 3790
                Case 2
                    intLastStep = 3795
                    cmdGetTransmitFileSQL.Connection = cnnhome
                    intLastStep = 3800
                    cmdGetTransmitFileSQL.CommandText = "Select PosPayDefIssueFileName from tblPersistent"
                    intLastStep = 3805
                    strFullPathName = cmdGetTransmitFileSQL.ExecuteScalar
                    intLastStep = 3810
            End Select
            ' With no stored path the handler returns before any dialog appears, so a first path
            ' cannot be chosen from here.
            If strFullPathName = "" Then
                intLastStep = 3815
                strdirectory = ""
                intLastStep = 3820
                Exit Sub
            End If
            intLastStep = 3830
            ' The stored path is split into its parent folder and file name to start the dialog
            ' there. For example, C:\files\issue.txt gives C:\files and issue.txt.
            strdirectory = Directory.GetParent(strFullPathName).ToString
            intLastStep = 3835
            strDefaultFileName = System.IO.Path.GetFileName(strFullPathName)
            intLastStep = 3840

            intLastStep = 3845
            SaveFileDialog1.InitialDirectory = strdirectory
            intLastStep = 3850
            SaveFileDialog1.FileName = strDefaultFileName
            intLastStep = 3855
            SaveFileDialog1.Filter = "All Files (*.*)|*.*"
            intLastStep = 3860

            ' Call the ShowDialog method to show the dialog box.
            intLastStep = 3865
            ' ShowDialog blocks until the user closes it. SaveFileDialog1_FileOk runs before it
            ' returns when the user confirms a name.
            result = SaveFileDialog1.ShowDialog()
            intLastStep = 3870

            ' Test result.
            intLastStep = 3875
            intLastStep = 3880

            intLastStep = 3885
            ' The name parts are taken before the result is checked. They are used only on the OK
            ' path.
            strfilename = Path.GetFileName(SaveFileDialog1.FileName)
            intLastStep = 3890
            strextension = Path.GetExtension(SaveFileDialog1.FileName)
            intLastStep = 3895
            strdirectory = Path.GetDirectoryName(SaveFileDialog1.FileName)
            intLastStep = 3900
            If result = DialogResult.OK Then
                intLastStep = 3905
                Try
                    intLastStep = 3910
                    ' The recordset is reopened with a keyset cursor and optimistic locking so the
                    ' field can be written. An error while reopening is ignored, and the write
                    ' below runs on the recordset as it then stands.
                    rsttblPersistent.Close()
                    intLastStep = 3915
                    rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    intLastStep = 3920
                Catch ex As Exception
                    intLastStep = 3925
                End Try
                intLastStep = 3930
                rsttblPersistent.Fields("PosPayDefIssueFileName").Value = SaveFileDialog1.FileName
                intLastStep = 3935
                rsttblPersistent.Update()

                intLastStep = 3940
                ' REFRESHP goes to the listener after the update. The wait cursor is then shown
                ' during a 2.5-second sleep on the UI thread, so the form does not respond during
                ' that time.
                RaiseEvent frmTransmitNET2(0, "REFRESHP", "")

                intLastStep = 3945
                Me.Cursor = Cursors.WaitCursor
                intLastStep = 3950
                System.Threading.Thread.Sleep(2500)
                intLastStep = 3955
                Me.Cursor = Cursors.Default
                intLastStep = 3960
            Else
                intLastStep = 3965
                ' On Cancel, nothing is saved and the label and strissuefilepath keep their old
                ' values.
                Exit Sub
            End If

            intLastStep = 3975
            ' The same extension check as SaveFileDialog1_FileOk is repeated after saving. The
            ' path has already been stored in either case.
            Select Case strextension
                Case ".txt", "txt", ".TXT", "TXT", "ach", "ACH", ".ach", ".ACH"
                    intLastStep = 3980
                Case Else
                    intLastStep = 3985
                    intLastStep = 3990
                    result = MessageBox.Show("You have used an extension of '" & strextension & "' which is not typical.  Most systems require an extension of 'txt'.  The system will save your entry - but please double check your requirements.", "Non-standard extension will be saved", MessageBoxButtons.OK)
                    intLastStep = 3995
            End Select

            intLastStep = 4000
            ' The label and strissuefilepath take the new path. The instructions text changes only
            ' when the form reloads, as the ITEMFILELOCATION item does.
            lblTransmitFileLocation.Text = "Your transmission file can be found (after pressing the button below) at - " + SaveFileDialog1.FileName
            intLastStep = 4005
            strissuefilepath = SaveFileDialog1.FileName
            intLastStep = 4010
        Catch ex As Exception
            intLastStep = 4015
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmTransmitNET.cmdChangeFileLocation_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            intLastStep = 4020
        End Try
    End Sub
End Class
