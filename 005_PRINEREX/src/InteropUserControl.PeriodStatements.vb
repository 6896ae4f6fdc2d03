' Writes a period's statement balance rows into tblmasterboth and, when asked, refreshes
' tblPeriodStmtBank. An intDatabase of 1 selects OleDb and 2 selects SqlClient. The current
' period's rows with RecStmtCat above 979 are loaded into dsBRPeriodStmt. For each category that
' the bank or GL flag asks for, the first matching row is changed and saved through the adapter,
' or a new row is inserted by SQL when none exists. The prior period is then reloaded for its 980
' and 990 rows, and the summary sums are written last. Any exception ends the run in a message
' box, and writes already made stay in place.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class InteropUserControl
    Inherits UserControl


    ''' <summary>
    ''' Recomputes the period statement's balance rows (RecStmtCat 980 to 1005 in tblmasterboth) and, for the summary,
    ''' tblPeriodStmtBank. Joined to no report run: the grid holds no period statement report (its Bank/GL Statement
    ''' reports only list these tables), and what this needs first (the statement balances ReportsBank and ReportsGL with
    ''' their prior, calculated and difference values, ReportsDate, lngPeriodPRIORRecords, bolRunPeriodStatementBank/GL,
    ''' bolisSummaryReport) is set nowhere in the program: run as it stands it would write balances of 0 for the period.
    ''' </summary>
    Public Sub PeriodStatements()

48845:  Try
48850:      Dim intRows As Integer
48855:      Dim row As Integer = 0
48860:      Dim introw As Integer = Nothing
48865:      Dim bolAmtrecordfound As Boolean = False
48870:      Dim bolDiffBankamtrecordfound As Boolean = False
48875:      Dim bolBankAmtrecordfound As Boolean = False
48880:      Dim bolGenAmtrecordfound As Boolean = False
48885:      Dim bolDiffGLAmtrecordfound As Boolean = False
48890:      Dim bolGLAmtrecordfound As Boolean = False
48895:      Dim bolPRIORBankAmtrecordfound As Boolean = False
48900:      Dim bolPastRecord As Boolean = False
48905:      Dim curAmount As Double
48910:      Dim LngAmount As Double
48915:      Dim bolSummary As Boolean
48920:      Dim dtmRecDate As Date
48925:      Dim strbankgl As String
48930:      Dim lngOrigin As Integer
48935:      Dim lngRecordType As Integer
48940:      Dim lngLevel As Integer
48945:      Dim lngParent As Integer
48950:      Dim lngRecStmtCat As Integer
48955:      Dim lngPeriodMatch As Long
48960:      Dim lngThisPeriod As Long
48965:      Dim strDescription As Double

48970:      dsBRPeriodStmt.Clear()
48975:      dsBRPeriodStmt = New DataSet

48980:      Select Case intDatabase

            ' An intDatabase of 1 runs the query over OleDb on cnnhomebrd, and 2 runs it over
            ' SqlClient on cnnhome. Any other value fills nothing, so a later Tables(0) lookup has
            ' no table to return and lands in the Catch. FillSchema runs before Fill so the table
            ' carries the source key and column types, which the command builder needs to generate
            ' the UPDATE used by the later Update calls. The ORDER BY makes the searches below
            ' meet rows in category order, from 980 to 1005, so if a category appears twice, the
            ' earliest row returned is the one found.
            Case 1

48985:          cmdBRPeriodStmt.Connection = cnnhomebrd
48990:          cmdBRPeriodStmt.CommandType = CommandType.Text
48995:          cmdBRPeriodStmt.CommandText = "SELECT sourceseq, " & _
                                    "Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "Date, " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "description, " & _
                                    "fldOrigin, " & _
                                    "recordtype " & _
                                    "From tblMasterBoth " & _
                                    "WHERE (((Period)=" & lngperiod & ") AND ((RecStmtCat)>979)) " & _
                                    "ORDER BY RecStmtCat"
49000:          daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
49005:          daBRPeriodStmt.FillSchema(dsBRPeriodStmt, SchemaType.Source)
49010:          cmdbuilderbrd2 = New OleDbCommandBuilder(daBRPeriodStmt)
49015:          daBRPeriodStmt.Fill(dsBRPeriodStmt)

49020:      Case 2

49025:          cmdBRPeriodStmtSQL.Connection = cnnhome
49030:          cmdBRPeriodStmtSQL.CommandType = CommandType.Text
49035:          cmdBRPeriodStmtSQL.CommandText = "SELECT sourceseq, " & _
                                    "Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "Date, " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "description, " & _
                                    "fldOrigin, " & _
                                    "recordtype " & _
                                    "From tblMasterBoth " & _
                                    "WHERE (((Period)=" & lngperiod & ") AND ((RecStmtCat)>979)) " & _
                                    "ORDER BY RecStmtCat"

49040:          cmdBRPeriodStmtSQL.CommandTimeout = intcommandtimeout
49045:          daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
49050:          daBRPeriodStmtSQL.FillSchema(dsBRPeriodStmt, SchemaType.Source)
49055:          cmdbuilder = New SqlCommandBuilder(daBRPeriodStmtSQL)
49060:          daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)

49065:      End Select

49070:      If bolRunPeriodStatementBank = True Then
49075:          intRows = dsBRPeriodStmt.Tables(0).Rows.Count

49080:          While row <> intRows
49085:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 980 Then
49090:                  introw = row
49095:                  bolBankAmtrecordfound = True
49100:                  Exit While
49105:              Else
49110:                  bolBankAmtrecordfound = False
49115:              End If
49120:              row = row + 1
49125:          End While

49130:          If bolBankAmtrecordfound = False Then

49135:              lngRecStmtCat = 980
49140:              lngParent = 980
49145:              lngPeriodMatch = lngperiod
49150:              lngThisPeriod = lngperiod
49155:              bolSummary = True
49160:              dtmRecDate = ReportsDate
49165:              strbankgl = "Bank"
49170:              lngOrigin = 2
49175:              lngLevel = 997
49180:              LngAmount = ReportsBank
49185:              curAmount = ReportsBank
49190:              strDescription = ReportsBank
49195:              lngRecordType = 5

49200:              If bolisnotUSdate = True Then
49205:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
49210:              Else
49215:              End If

49220:              Select Case intDatabase

                    ' This runs when the search found no 980 row, including when the period has no
                    ' rows at all, because an empty table skips the loop. The row goes straight to
                    ' the database by SQL and is never added to dsBRPeriodStmt, so no later Update
                    ' resends it. For Access, the date is written as #yyyy-MM-dd HH:mm:ss# using
                    ' the invariant culture, so regional settings cannot swap day and month. Under
                    ' bolisnotUSdate, the date was first passed through a short date and back into
                    ' a Date, which drops the time of day: 14:30 on a day becomes midnight of that
                    ' day.
                    Case 1

49225:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date]" & ", " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49230:                  cmdBRPeriodStmt.ExecuteNonQuery()

49235:              Case 2

49240:                  If bolisnotUSdate = True Then

49245:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "Date, " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ", 1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49250:                  Else

49255:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "Date, " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ", 1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49260:                  End If

49265:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

49270:              End Select

49275:          Else

49280:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = ReportsBank
49285:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = ReportsBank
49290:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = ReportsBank
49295:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("RecordType") = 5

49300:              Select Case intDatabase

                    ' The found row is changed in memory and then saved. The builder's UPDATE,
                    ' keyed on the primary key loaded by FillSchema, sends only rows in the
                    ' Modified state, so only this row reaches the database. Update also accepts
                    ' the change, so the next Update on the same dataset does not send it again.
                    ' RecordType is forced back to 5 whatever it held, and columns not assigned
                    ' here, such as the date, keep their stored values. If the source returns no
                    ' key column, the builder cannot generate the UPDATE and the call throws into
                    ' the Catch.
                    Case 1

49305:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

49310:              Case 2

49315:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

49320:              End Select

49325:          End If

49330:          row = 0
49335:          introw = 0

49340:          While row <> dsBRPeriodStmt.Tables(0).Rows.Count
49345:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 1002 Then
49350:                  introw = row
49355:                  bolAmtrecordfound = True
49360:                  Exit While
49365:              Else
49370:                  bolAmtrecordfound = False
49375:              End If
49380:              row = row + 1
49385:          End While

49390:          If bolAmtrecordfound = False Then

49395:              lngRecStmtCat = 1002
49400:              lngParent = 1002
49405:              lngPeriodMatch = lngperiod
49410:              lngThisPeriod = lngperiod
49415:              bolSummary = True
49420:              dtmRecDate = ReportsDate
49425:              strbankgl = "Bank"
49430:              lngOrigin = 7
49435:              lngLevel = 1002
49440:              LngAmount = curReportsCalcSumBank
49445:              curAmount = curReportsCalcSumBank
49450:              strDescription = curReportsCalcSumBank
49455:              lngRecordType = 4

49460:              If bolisnotUSdate = True Then
49465:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
49470:              Else
49475:              End If

49480:              Select Case intDatabase

                    ' This runs when no 1002 row exists, and the row carries curReportsCalcSumBank
                    ' with record type 4 and origin 7. This search compares against a fresh
                    ' Rows.Count while the others use intRows; both give the same count because
                    ' SQL inserts never add rows to dsBRPeriodStmt. The SQL Server branches send
                    ' the date in one of two ways. Under bolisnotUSdate it goes as
                    ' convert(datetime, short date, 103), where style 103 reads the text as
                    ' day/month/year. Otherwise it goes as a quoted string from VB's default
                    ' Date-to-String conversion, which follows the machine's culture and leaves
                    ' parsing to the server's date settings.
                    Case 1

49485:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49490:                  cmdBRPeriodStmt.ExecuteNonQuery()

49495:              Case 2

49500:                  If bolisnotUSdate = True Then

49505:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ", 1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49510:                  Else
49515:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ", 1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49520:                  End If

49525:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

49530:              End Select

49535:          Else

49540:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = curReportsCalcSumBank
49545:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = curReportsCalcSumBank
49550:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = curReportsCalcSumBank
49555:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("recordtype") = 4

49560:              Select Case intDatabase

                    ' Same pattern as the 980 update: amount, amountreport and amountbankpos all
                    ' take curReportsCalcSumBank, and recordtype is forced to 4. Because the
                    ' earlier Update already accepted its own change, the dataset now holds only
                    ' this one modified row, so only it is written. For example, suppose the 980
                    ' row was updated earlier and this 1002 row's amount goes from 100 to 250.
                    ' Then this call sends one UPDATE, for the 1002 row alone.
                    Case 1

49565:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

49570:              Case 2

49575:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

49580:              End Select

49585:          End If

49590:          row = 0
49595:          introw = 0

49600:          While row <> intRows
49605:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 1004 Then
49610:                  introw = row
49615:                  bolDiffBankamtrecordfound = True
49620:                  Exit While
49625:              Else
49630:                  bolDiffBankamtrecordfound = False
49635:              End If
49640:              row = row + 1
49645:          End While

49650:          If bolDiffBankamtrecordfound = False Then

49655:              lngRecStmtCat = 1004
49660:              lngParent = 1004
49665:              lngPeriodMatch = lngperiod
49670:              lngThisPeriod = lngperiod
49675:              bolSummary = True
49680:              dtmRecDate = ReportsDate
49685:              strbankgl = "Bank"
49690:              lngOrigin = 7
49695:              lngLevel = 1004
49700:              LngAmount = curReportsDiffBank
49705:              curAmount = curReportsDiffBank
49710:              strDescription = curReportsDiffBank
49715:              lngRecordType = 6

49720:              If bolisnotUSdate = True Then
49725:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
49730:              Else
49735:              End If

49740:              Select Case intDatabase

                    ' This runs when no 1004 row exists, and the row records the bank difference
                    ' curReportsDiffBank with record type 6 and origin 7. Here lngLevel, lngParent
                    ' and lngRecStmtCat all take the category number 1004, whereas the ending
                    ' balance row used 980 with level 997. Every one of the variables written is
                    ' assigned again before each insert, so no block depends on values left by the
                    ' block before it. bolSummary is True in every block; the Access text sends it
                    ' as True, and the SQL Server text writes a literal 1 in its place, since
                    ' T-SQL has no True keyword.
                    Case 1

49745:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49750:                  cmdBRPeriodStmt.ExecuteNonQuery()

49755:              Case 2

49760:                  If bolisnotUSdate = True Then

49765:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ", 1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49770:                  Else

49775:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ", 1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
49780:                  End If

49785:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

49790:              End Select

49795:          Else

49800:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = curReportsDiffBank
49805:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = curReportsDiffBank
49810:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = curReportsDiffBank
49815:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("recordtype") = 6

49820:              Select Case intDatabase

                    ' The found 1004 row gets curReportsDiffBank in all three amount columns and
                    ' recordtype 6, and is then saved. This ends the bank part for the current
                    ' period. Each of 980, 1002 and 1004 has exactly one row touched: an existing
                    ' row updated or a new row inserted, never both. When
                    ' bolRunPeriodStatementBank is False, the whole bank part is skipped and those
                    ' rows stay as they were in the database.
                    Case 1

49825:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

49830:              Case 2

49835:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

49840:              End Select

49845:          End If

49850:      Else
49855:      End If
        'end bank records


49860:      row = 0
49865:      introw = 0

49870:      If bolRunPeriodStatementGL = True Then
49875:          intRows = dsBRPeriodStmt.Tables(0).Rows.Count

49880:          While row <> intRows
49885:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 990 Then
49890:                  introw = row
49895:                  bolGLAmtrecordfound = True
49900:                  Exit While
49905:              Else

49910:                  bolGLAmtrecordfound = False
49915:              End If
49920:              row = row + 1
49925:          End While

49930:          If bolGLAmtrecordfound = False Then

49935:              lngRecStmtCat = 990
49940:              lngParent = 990
49945:              lngPeriodMatch = lngperiod
49950:              lngThisPeriod = lngperiod
49955:              bolSummary = True
49960:              dtmRecDate = ReportsDate
49965:              strbankgl = "G/L"
49970:              lngOrigin = 2
49975:              lngLevel = 998
49980:              LngAmount = ReportsGL
49985:              curAmount = ReportsGL
49990:              strDescription = ReportsGL
49995:              lngRecordType = 5

50000:              If bolisnotUSdate = True Then
50005:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
50010:              Else
50015:              End If

50020:              Select Case intDatabase

                    ' The GL part reuses the dataset loaded for the current period. Rows the bank
                    ' part inserted by SQL are absent from it, which does not matter because this
                    ' part looks only for categories 990, 1003 and 1005. intRows is read again
                    ' first, since a skipped bank part would leave it at 0 and the search would
                    ' find nothing. A missing 990 row is written from ReportsGL and ReportsDate,
                    ' with level 998, origin 2, record type 5 and the text G/L where the bank rows
                    ' used Bank.
                    Case 1

50025:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50030:                  cmdBRPeriodStmt.ExecuteNonQuery()

50035:              Case 2

50040:                  If bolisnotUSdate = True Then

50045:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50050:                  Else

50055:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50060:                  End If

50065:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

50070:              End Select

50075:          Else

50080:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = ReportsGL
50085:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = ReportsGL
50090:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = ReportsGL
50095:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("recordtype") = 5

50100:              Select Case intDatabase

                    ' ReportsGL goes into the found 990 row's three amount columns, and recordtype
                    ' is forced to 5. row and introw were reset to 0 before this search, and the
                    ' search stops at the first match, so whenever this branch runs, introw points
                    ' at a row holding 990. The builder's UPDATE compares the original column
                    ' values. If the stored row was changed or removed since the fill, no row is
                    ' affected and Update raises a concurrency exception, which ends the run in
                    ' the Catch.
                    Case 1

50105:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

50110:              Case 2

50115:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

50120:              End Select

50125:          End If

50130:          row = 0
50135:          introw = 0

50140:          While row <> intRows
50145:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 1003 Then
50150:                  introw = row
50155:                  bolGenAmtrecordfound = True
50160:                  Exit While
50165:              Else

50170:                  bolGenAmtrecordfound = False
50175:              End If
50180:              row = row + 1
50185:          End While

50190:          If bolGenAmtrecordfound = False Then

50195:              lngRecStmtCat = 1003
50200:              lngParent = 1003
50205:              lngPeriodMatch = lngperiod
50210:              lngThisPeriod = lngperiod
50215:              bolSummary = True
50220:              dtmRecDate = ReportsDate
50225:              strbankgl = "G/L"
50230:              lngOrigin = 7
50235:              lngLevel = 1003
50240:              LngAmount = curReportsCalcSumGL
50245:              curAmount = curReportsCalcSumGL
50250:              strDescription = curReportsCalcSumGL
50255:              lngRecordType = 4

50260:              If bolisnotUSdate = True Then
50265:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
50270:              Else
50275:              End If

50280:              Select Case intDatabase

                    ' This runs when no 1003 row exists, and the row carries curReportsCalcSumGL
                    ' with record type 4 and origin 7, matching the bank's 1002 row. Each
                    ' ExecuteNonQuery here runs on the connection the command already holds. The
                    ' method never opens it, so the connection must be open before this method is
                    ' called. Fill and Update can open a closed connection on their own, but
                    ' ExecuteNonQuery cannot.
                    Case 1

50285:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50290:                  cmdBRPeriodStmt.ExecuteNonQuery()

50295:              Case 2

50300:                  If bolisnotUSdate = True Then

50305:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50310:                  Else

50315:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50320:                  End If

50325:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

50330:              End Select

50335:          Else

50340:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = curReportsCalcSumGL
50345:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = curReportsCalcSumGL
50350:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = curReportsCalcSumGL
50355:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("recordtype") = 4

50360:              Select Case intDatabase

                    ' curReportsCalcSumGL goes into the found 1003 row, recordtype is set to 4,
                    ' and the row is saved. Worked case: the period holds only rows 980, 990 and
                    ' 1003, in that order. The GL search finds 990 at index 1 and 1003 at index 2,
                    ' so those two are updated in place. The 1005 search runs through all three
                    ' rows without a match, so the next block inserts 1005.
                    Case 1

50365:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

50370:              Case 2

50375:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

50380:              End Select

50385:          End If

50390:          row = 0
50395:          introw = 0

50400:          While row <> intRows
50405:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 1005 Then
50410:                  introw = row
50415:                  bolDiffGLAmtrecordfound = True
50420:                  Exit While
50425:              Else
50430:                  bolDiffGLAmtrecordfound = False
50435:              End If
50440:              row = row + 1
50445:          End While

50450:          If bolDiffGLAmtrecordfound = False Then

50455:              lngRecStmtCat = 1005
50460:              lngParent = 1005
50465:              lngPeriodMatch = lngperiod
50470:              lngThisPeriod = lngperiod
50475:              bolSummary = True
50480:              dtmRecDate = ReportsDate
50485:              strbankgl = "G/L"
50490:              lngOrigin = 7
50495:              lngLevel = 1005
50500:              LngAmount = curReportsDiffGL
50505:              curAmount = curReportsDiffGL
50510:              strDescription = curReportsDiffGL
50515:              lngRecordType = 6

50520:              If bolisnotUSdate = True Then
50525:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
50530:              Else
50535:              End If

50540:              Select Case intDatabase

                    ' This runs when no 1005 row exists, and the row stores curReportsDiffGL with
                    ' record type 6 and origin 7. The date always comes from ReportsDate, so every
                    ' row inserted for the current period carries the same date and differs only
                    ' in category, amounts, level, origin and type. A Date value of zero is still
                    ' formatted and sent as a real date, because nothing here checks it.
                    Case 1

50545:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50550:                  cmdBRPeriodStmt.ExecuteNonQuery()

50555:              Case 2

50560:                  If bolisnotUSdate = True Then

50565:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50570:                  Else

50575:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50580:                  End If

50585:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

50590:              End Select

50595:          Else

50600:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = curReportsDiffGL
50605:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = curReportsDiffGL
50610:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = curReportsDiffGL
50615:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("recordtype") = 6

50620:              Select Case intDatabase

                    ' curReportsDiffGL and recordtype 6 go into the found 1005 row, which is then
                    ' saved. The current period is now done. If neither flag is True, no dataset
                    ' row was changed, nothing was inserted, and the method moves straight on to
                    ' the prior period reload below.
                    Case 1

50625:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

50630:              Case 2

50635:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

50640:              End Select

50645:          End If
50650:      End If
        'end GL records


50655:      dsBRPeriodStmt.Clear()
50660:      dsBRPeriodStmt = New DataSet
50665:      row = 0
50670:      introw = 0

50675:      Select Case intDatabase

            ' This loads the rows of period lngPeriodPRIORRecords with RecStmtCat above 979,
            ' replacing the dataset. New adapters are built so that the new command builders bind
            ' to fresh adapter objects. The commands are reused and keep the connections from the
            ' first load, and the SQL command also keeps its CommandTimeout. Only categories 980
            ' and 990 are revisited for this period; the calculated and difference rows are left
            ' alone. If lngPeriodPRIORRecords equals lngperiod, the 980 and 990 rows just written
            ' are found again and take the prior values.
            Case 1

50680:          cmdBRPeriodStmt.CommandType = CommandType.Text
50685:          cmdBRPeriodStmt.CommandText = "SELECT sourceseq, " & _
                                    "Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "Date, " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "description, " & _
                                    "fldOrigin, " & _
                                    "recordtype " & _
                                    "From tblMasterBoth WHERE (((Period)=" & lngPeriodPRIORRecords & ") AND ((RecStmtCat)>979)) ORDER BY RecStmtCat"
50690:          daBRPeriodStmt = New OleDbDataAdapter
50695:          daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
50700:          daBRPeriodStmt.FillSchema(dsBRPeriodStmt, SchemaType.Source)
50705:          cmdbuilderbrd2 = New OleDbCommandBuilder(daBRPeriodStmt)
50710:          daBRPeriodStmt.Fill(dsBRPeriodStmt)

50715:      Case 2

50720:          cmdBRPeriodStmtSQL.CommandType = CommandType.Text
50725:          cmdBRPeriodStmtSQL.CommandText = "SELECT sourceseq, " & _
                                    "Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "Date, " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "description, " & _
                                    "fldOrigin, " & _
                                    "recordtype " & _
                                    "From tblMasterBoth WHERE (((Period)=" & lngPeriodPRIORRecords & ") AND ((RecStmtCat)>979)) ORDER BY RecStmtCat"
50730:          daBRPeriodStmtSQL = New SqlDataAdapter
50735:          daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
50740:          daBRPeriodStmtSQL.FillSchema(dsBRPeriodStmt, SchemaType.Source)
50745:          cmdbuilder = New SqlCommandBuilder(daBRPeriodStmtSQL)
50750:          daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)

50755:      End Select

50760:      If bolRunPeriodStatementBank = True Then
50765:          intRows = dsBRPeriodStmt.Tables(0).Rows.Count

50770:          While row <> intRows
50775:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 980 Then
50780:                  introw = row
50785:                  bolPRIORBankAmtrecordfound = True
50790:                  Exit While
50795:              Else
50800:                  bolPRIORBankAmtrecordfound = False
50805:              End If
50810:              row = row + 1
50815:          End While

50820:          If bolPRIORBankAmtrecordfound = False Then

50825:              lngRecStmtCat = 980
50830:              lngParent = 980
50835:              lngPeriodMatch = lngPeriodPRIORRecords
50840:              lngThisPeriod = lngPeriodPRIORRecords
50845:              bolSummary = True
50850:              dtmRecDate = ReportsPRIORDate
50855:              strbankgl = "Bank"
50860:              lngOrigin = 2
50865:              lngLevel = 997
50870:              LngAmount = ReportsPRIORBank
50875:              curAmount = ReportsPRIORBank
50880:              strDescription = ReportsPRIORBank
50885:              lngRecordType = 0

50890:              If bolisnotUSdate = True Then
50895:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
50900:              Else
50905:              End If

50910:              Select Case intDatabase

                    ' This runs when the prior period has no 980 row. It is written with
                    ' ReportsPRIORBank and ReportsPRIORDate, record type 0 instead of 5, and
                    ' lngPeriodPRIORRecords in both period values. Level 997 and origin 2 match
                    ' the current period's 980 row. The date handling is the same as before: under
                    ' bolisnotUSdate the time of day is dropped first, then the Access, style 103,
                    ' or default string form is chosen.
                    Case 1

50915:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date]" & ", " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50920:                  cmdBRPeriodStmt.ExecuteNonQuery()

50925:              Case 2

50930:                  If bolisnotUSdate = True Then

50935:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50940:                  Else

50945:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
50950:                  End If

50955:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

50960:              End Select

50965:          Else

50970:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = ReportsPRIORBank
50975:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = ReportsPRIORBank
50980:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = ReportsPRIORBank
50985:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("recordtype") = 0

50990:              Select Case intDatabase

                    ' The found prior 980 row gets ReportsPRIORBank in its three amount columns
                    ' and recordtype 0, and is saved through the new adapter. When both periods
                    ' are the same, this rewrites the row the current-period part has just set to
                    ' type 5. It ends up with 0 and the prior amount, because this step comes
                    ' later.
                    Case 1

50995:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

51000:              Case 2

51005:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

51010:              End Select

51015:          End If

51020:      End If
        'end bank records

51025:      row = 0
51030:      introw = 0

51035:      If bolRunPeriodStatementGL = True Then
51040:          intRows = dsBRPeriodStmt.Tables(0).Rows.Count

51045:          While row <> intRows
51050:              If dsBRPeriodStmt.Tables(0).Rows(row).Item("RecStmtCat") = 990 Then
51055:                  introw = row
51060:                  bolPastRecord = True
51065:                  Exit While
51070:              Else

51075:                  bolPastRecord = False
51080:              End If
51085:              row = row + 1
51090:          End While

51095:          If bolPastRecord = False Then

51100:              lngRecStmtCat = 990
51105:              lngParent = 990
51110:              lngPeriodMatch = lngPeriodPRIORRecords
51115:              lngThisPeriod = lngPeriodPRIORRecords
51120:              bolSummary = True
51125:              dtmRecDate = ReportsPRIORDate
51130:              strbankgl = "G/L"
51135:              lngOrigin = 2
51140:              lngLevel = 998
51145:              LngAmount = ReportsPRIORGL
51150:              curAmount = ReportsPRIORGL
51155:              strDescription = ReportsPRIORGL
51160:              lngRecordType = 0

51165:              If bolisnotUSdate = True Then
51170:                  dtmRecDate = FormatDateTime(dtmRecDate, vbShortDate)
51175:              Else
51180:              End If

51185:              Select Case intDatabase

                    ' This inserts the prior GL row when the prior period lacks a 990 row, using
                    ' ReportsPRIORGL, ReportsPRIORDate, level 998 and record type 0. Its search
                    ' flag is bolPastRecord. As with the other flags, it is set on every pass of
                    ' the loop, so after the loop it is True only if the loop ended on a match. It
                    ' stays False when the table is empty, which leads to an insert.
                    Case 1

51190:                  cmdBRPeriodStmt.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", #" & _
                                    dtmRecDate.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#, " & _
                                    curAmount & ", " & _
                                    strDescription & ", " & _
                                    bolSummary & ", '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
51195:                  cmdBRPeriodStmt.ExecuteNonQuery()

51200:              Case 2

51205:                  If bolisnotUSdate = True Then

51210:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ",convert(datetime,'" & _
                                    FormatDateTime(dtmRecDate, vbShortDate) & "',103), " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
51215:                  Else

51220:                      cmdBRPeriodStmtSQL.CommandText = "INSERT INTO tblmasterboth " & _
                                    "(Currentcode, " & _
                                    "RecStmtCat, " & _
                                    "Parent, " & _
                                    "levelfld, " & _
                                    "Period, " & _
                                    "Periodmatch, " & _
                                    "Amount, " & _
                                    "[Date], " & _
                                    "AmountReport, " & _
                                    "AmountBankPos, " & _
                                    "Summary, " & _
                                    "fldOrigin, " & _
                                    "recordtype) " & _
                                    "VALUES (" & lngParent & ", " & _
                                    lngRecStmtCat & ", " & _
                                    lngLevel & ", " & _
                                    lngOrigin & ", " & _
                                    lngThisPeriod & ", " & _
                                    lngPeriodMatch & ", " & _
                                    LngAmount & ", '" & _
                                    dtmRecDate & "', " & _
                                    curAmount & ", " & _
                                    strDescription & ",1, '" & _
                                    strbankgl & "', " & _
                                    lngRecordType & ") "
51225:                  End If

51230:                  cmdBRPeriodStmtSQL.ExecuteNonQuery()

51235:              End Select

51240:          Else

51245:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amount") = ReportsPRIORGL
51250:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountreport") = ReportsPRIORGL
51255:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("amountbankpos") = ReportsPRIORGL
51260:              dsBRPeriodStmt.Tables(0).Rows(introw).Item("recordtype") = 0

51265:              Select Case intDatabase

                    ' ReportsPRIORGL and recordtype 0 go into the found row, which is then saved.
                    ' Both prior blocks depend on the same bank and GL flags as the current
                    ' period, so a bank-only run leaves the prior 990 row untouched, and a GL-only
                    ' run leaves the prior 980 row untouched.
                    Case 1

51270:                  daBRPeriodStmt.Update(dsBRPeriodStmt)

51275:              Case 2

51280:                  daBRPeriodStmtSQL.Update(dsBRPeriodStmt)

51285:              End Select

51290:          End If
51295:      End If
        'end gl record


51300:      dsBRPeriodStmt.Clear()
51305:      dsBRPeriodStmt = New DataSet
51310:      dsperiodstmtupdate.Clear()
51315:      dsperiodstmtupdate = New DataSet

51320:      If bolisSummaryReport = True Then

51325:          If bolRunPeriodStatementBank = True Then

                '****BANK****

51330:              Select Case intDatabase

                    ' This runs only with bolisSummaryReport, and the bank branch is taken
                    ' whenever bolRunPeriodStatementBank is True. The first query sums Amount for
                    ' each RecordType over the period's non-summary bank rows, BankorGL 'b'.
                    ' Access tests Summary = False, while SQL Server tests Summary = 0 for its bit
                    ' column. That result is only read, so it gets no schema or builder. All of
                    ' tblPeriodStmtBank is then loaded with schema and a builder so that its rows
                    ' can be edited and written back.
                    Case 1

51335:                  cmdBRPeriodStmt.CommandType = CommandType.Text
51340:                  cmdBRPeriodStmt.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecordType From tblmasterboth " & _
                                "Where (((Summary) = False) And ((BankorGL) = 'b') And ((Period) =  " & lngperiod & " )) " & _
                                "GROUP BY RecordType ORDER BY RecordType"
51345:                  daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
51350:                  daBRPeriodStmt.Fill(dsBRPeriodStmt)

51355:                  cmdPeriodStmtUpdatebrd.Connection = cnnhomebrd
51360:                  cmdPeriodStmtUpdatebrd.CommandType = CommandType.Text
51365:                  cmdPeriodStmtUpdatebrd.CommandText = "Select * from tblPeriodStmtBank"
51370:                  daperiodstmtupdatebrd.SelectCommand = cmdPeriodStmtUpdatebrd
51375:                  daperiodstmtupdatebrd.FillSchema(dsperiodstmtupdate, SchemaType.Source)
51380:                  cmdbuilderbrd2 = New OleDbCommandBuilder(daperiodstmtupdatebrd)
51385:                  daperiodstmtupdatebrd.Fill(dsperiodstmtupdate)

51390:              Case 2

51395:                  cmdBRPeriodStmtSQL.CommandType = CommandType.Text
51400:                  cmdBRPeriodStmtSQL.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecordType From tblmasterboth " & _
                                "Where (((Summary) = 0) And ((BankorGL) = 'b') And ((Period) =  " & lngperiod & " )) " & _
                                "GROUP BY RecordType ORDER BY RecordType"
51405:                  daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
51410:                  daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)

51415:                  cmdPeriodStmtUpdatesql.Connection = cnnhome
51420:                  cmdPeriodStmtUpdatesql.CommandType = CommandType.Text
51425:                  cmdPeriodStmtUpdatesql.CommandText = "Select * from tblPeriodStmtBank"
51430:                  cmdPeriodStmtUpdatesql.CommandTimeout = intcommandtimeout
51435:                  daPeriodStmtUpdatesql.SelectCommand = cmdPeriodStmtUpdatesql
51440:                  daPeriodStmtUpdatesql.FillSchema(dsperiodstmtupdate, SchemaType.Source)
51445:                  cmdbuilder = New SqlCommandBuilder(daPeriodStmtUpdatesql)
51450:                  daPeriodStmtUpdatesql.Fill(dsperiodstmtupdate)

51455:              End Select

51460:              dblBankStmtCheck = 0
51465:              dblBankStmtDeposit = 0
51470:              dblBankstmtOther = 0
51475:
51480:              If dsBRPeriodStmt.Tables(0).Rows.Count <> 0 Then

51485:                  For Each rowdstmtPeriod As DataRow In dsBRPeriodStmt.Tables(0).Rows


51490:                      If rowdstmtPeriod.Item("Recordtype") = 1 Then

51495:                          If rowdstmtPeriod.Item("SumOfAmount") Is System.DBNull.Value Then
51500:                              dblBankStmtCheck = 0
51505:                          Else
51510:                              dblBankStmtCheck = rowdstmtPeriod.Item("SumOfAmount")
51515:                          End If

51520:                      ElseIf rowdstmtPeriod.Item("Recordtype") = 2 Then

51525:                          If rowdstmtPeriod.Item("SumOfAmount") Is System.DBNull.Value Then
51530:                              dblBankStmtDeposit = 0
51535:                          Else
51540:                              dblBankStmtDeposit = rowdstmtPeriod.Item("SumOfAmount")
51545:                          End If

51550:                      ElseIf rowdstmtPeriod.Item("Recordtype") = 3 Then

51555:                          If rowdstmtPeriod.Item("SumOfAmount") Is System.DBNull.Value Then
51560:                              dblBankstmtOther = 0
51565:                          Else
51570:                              dblBankstmtOther = rowdstmtPeriod.Item("SumOfAmount")
51575:                          End If

51580:                      End If

51585:                  Next

51590:              End If
51595:
51600:              For Each rowdsstmtUpdate As DataRow In dsperiodstmtupdate.Tables(0).Rows

51605:                  If rowdsstmtUpdate.Item("recordtype") = 5 Then

51610:                      rowdsstmtUpdate.Item("Amount") = ReportsPRIORBank

51615:                  ElseIf rowdsstmtUpdate.Item("recordtype") = 2 Then

51620:                      rowdsstmtUpdate.Item("Amount") = dblBankStmtDeposit


51625:                  ElseIf rowdsstmtUpdate.Item("recordtype") = 1 Then

51630:                      rowdsstmtUpdate.Item("Amount") = dblBankStmtCheck

51635:                  ElseIf rowdsstmtUpdate.Item("recordtype") = 3 Then

51640:                      rowdsstmtUpdate.Item("Amount") = dblBankstmtOther

51645:                  ElseIf rowdsstmtUpdate.Item("recordtype") = 6 Then

51650:                      rowdsstmtUpdate.Item("Amount") = curReportsCalcSumBank

51655:                  ElseIf rowdsstmtUpdate.Item("recordtype") = 7 Then

51660:                      rowdsstmtUpdate.Item("Amount") = ReportsBank

51665:                  ElseIf rowdsstmtUpdate.Item("recordtype") = 8 Then

51670:                      rowdsstmtUpdate.Item("Amount") = curReportsDiffBank

51675:                  End If

51680:              Next

51685:              Select Case intDatabase

                    ' Each row of tblPeriodStmtBank was set according to its recordtype alone,
                    ' whatever else it holds. Type 5 took ReportsPRIORBank; 1, 2 and 3 the check,
                    ' deposit and other sums; 6 curReportsCalcSumBank; 7 ReportsBank; 8
                    ' curReportsDiffBank. Other types are left alone. Example: aggregate rows of
                    ' (1, -250) and (2, 1000) with no type 3 give a check of -250, deposit 1000
                    ' and other 0. The three totals were reset before the loop, so a missing or
                    ' NULL sum leaves 0.
                    Case 1

51690:                  daperiodstmtupdatebrd.Update(dsperiodstmtupdate)

51695:              Case 2

51700:                  daPeriodStmtUpdatesql.Update(dsperiodstmtupdate)

51705:              End Select

51710:          Else

                '****GL****

51715:              Select Case intDatabase

                    ' This branch is taken only when bolRunPeriodStatementBank is False, so a run
                    ' with both flags True refreshes the summary table with bank figures only. It
                    ' mirrors the bank branch with BankorGL 'g' and writes into the same
                    ' tblPeriodStmtBank table. The Access query names that table in lower case,
                    ' which Jet treats the same. Unlike the bank branch, the SQL command here sets
                    ' no CommandTimeout, so it runs with whatever value the command object last
                    ' held.
                    Case 1

51720:                  cmdBRPeriodStmt.CommandType = CommandType.Text
51725:                  cmdBRPeriodStmt.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecordType From tblmasterboth " & _
                                "Where (((Summary) = False) And ((BankorGL) = 'g') And ((Period) =  " & lngperiod & " )) " & _
                                "GROUP BY RecordType ORDER BY RecordType"
51730:                  daBRPeriodStmt.SelectCommand = cmdBRPeriodStmt
51735:                  daBRPeriodStmt.Fill(dsBRPeriodStmt)

51740:                  cmdPeriodStmtUpdatebrd.Connection = cnnhomebrd
51745:                  cmdPeriodStmtUpdatebrd.CommandType = CommandType.Text
51750:                  cmdPeriodStmtUpdatebrd.CommandText = "Select * from tblperiodstmtbank"
51755:                  daperiodstmtupdatebrd.SelectCommand = cmdPeriodStmtUpdatebrd
51760:                  daperiodstmtupdatebrd.FillSchema(dsperiodstmtupdate, SchemaType.Source)
51765:                  cmdbuilderbrd2 = New OleDbCommandBuilder(daperiodstmtupdatebrd)
51770:                  daperiodstmtupdatebrd.Fill(dsperiodstmtupdate)


51775:              Case 2

51780:                  cmdBRPeriodStmtSQL.CommandType = CommandType.Text
51785:                  cmdBRPeriodStmtSQL.CommandText = "SELECT Sum(Amount) AS SumOfAmount, RecordType From tblmasterboth " & _
                                "Where (((Summary) = 0) And ((BankorGL) = 'g') And ((Period) =  " & lngperiod & " )) " & _
                                "GROUP BY RecordType ORDER BY RecordType"
51790:                  daBRPeriodStmtSQL.SelectCommand = cmdBRPeriodStmtSQL
51795:                  daBRPeriodStmtSQL.Fill(dsBRPeriodStmt)

51800:                  cmdPeriodStmtUpdatesql.Connection = cnnhome
51805:                  cmdPeriodStmtUpdatesql.CommandType = CommandType.Text
51810:                  cmdPeriodStmtUpdatesql.CommandText = "Select * from tblPeriodStmtBank"
51815:                  daPeriodStmtUpdatesql.SelectCommand = cmdPeriodStmtUpdatesql
51820:                  daPeriodStmtUpdatesql.FillSchema(dsperiodstmtupdate, SchemaType.Source)
51825:                  cmdbuilder = New SqlCommandBuilder(daPeriodStmtUpdatesql)
51830:                  daPeriodStmtUpdatesql.Fill(dsperiodstmtupdate)

51835:              End Select

51840:              dblGLStmtCheck = 0
51845:              dblGLStmtDeposit = 0
51850:              dblGLstmtOther = 0
51855:
51860:              If dsBRPeriodStmt.Tables(0).Rows.Count <> 0 Then

51865:                  For Each rowdstmtPeriod As DataRow In dsBRPeriodStmt.Tables(0).Rows


51870:                      If rowdstmtPeriod.Item("Recordtype") = 1 Then

51875:                          If rowdstmtPeriod.Item("SumOfAmount") Is System.DBNull.Value Then
51880:                              dblGLStmtCheck = 0
51885:                          Else
51890:                              dblGLStmtCheck = rowdstmtPeriod.Item("SumOfAmount")
51895:                          End If

51900:                      ElseIf rowdstmtPeriod.Item("Recordtype") = 2 Then

51905:                          If rowdstmtPeriod.Item("SumOfAmount") Is System.DBNull.Value Then
51910:                              dblGLStmtDeposit = 0
51915:                          Else
51920:                              dblGLStmtDeposit = rowdstmtPeriod.Item("SumOfAmount")
51925:                          End If

51930:                      ElseIf rowdstmtPeriod.Item("Recordtype") = 3 Then

51935:                          If rowdstmtPeriod.Item("SumOfAmount") Is System.DBNull.Value Then
51940:                              dblGLstmtOther = 0
51945:                          Else
51950:                              dblGLstmtOther = rowdstmtPeriod.Item("SumOfAmount")
51955:                          End If

51960:                      End If

51965:                  Next

51970:              End If
51975:
51980:              For Each rowdsstmtupdateGL As DataRow In dsperiodstmtupdate.Tables(0).Rows

51985:                  If rowdsstmtupdateGL.Item("recordtype") = 5 Then

51990:                      rowdsstmtupdateGL.Item("Amount") = ReportsPRIORGL

51995:                  ElseIf rowdsstmtupdateGL.Item("recordtype") = 2 Then

52000:                      rowdsstmtupdateGL.Item("Amount") = dblGLStmtDeposit

52005:                  ElseIf rowdsstmtupdateGL.Item("recordtype") = 1 Then

52010:                      rowdsstmtupdateGL.Item("Amount") = dblGLStmtCheck

52015:                  ElseIf rowdsstmtupdateGL.Item("recordtype") = 3 Then

52020:                      rowdsstmtupdateGL.Item("Amount") = dblGLstmtOther

52025:                  ElseIf rowdsstmtupdateGL.Item("recordtype") = 6 Then

52030:                      rowdsstmtupdateGL.Item("Amount") = curReportsCalcSumGL

52035:                  ElseIf rowdsstmtupdateGL.Item("recordtype") = 7 Then

52040:                      rowdsstmtupdateGL.Item("Amount") = ReportsGL

52045:                  ElseIf rowdsstmtupdateGL.Item("recordtype") = 8 Then

52050:                      rowdsstmtupdateGL.Item("Amount") = curReportsDiffGL

52055:                  End If

52060:              Next

52065:              Select Case intDatabase

                    ' Rows of type 5 took ReportsPRIORGL; 1 to 3 the GL sums; 6
                    ' curReportsCalcSumGL; 7 ReportsGL; and 8 curReportsDiffGL. So with GL sums of
                    ' -40 for type 1 and nothing for types 2 and 3, those three rows end at -40, 0
                    ' and 0. The adapter then writes the edited rows through the UPDATE its
                    ' builder derived from the schema loaded above. As with every step here, a
                    ' failure goes to the Catch, and earlier writes are not undone.
                    Case 1

52070:                  daperiodstmtupdatebrd.Update(dsperiodstmtupdate)

52075:              Case 2

52080:                  daPeriodStmtUpdatesql.Update(dsperiodstmtupdate)

52085:              End Select

52090:          End If

52095:      End If

52100:  Catch ex As Exception

52105:      MsgBox(strGlobalErrorString & vbCrLf & _
                "Procedure: " & "PRINEREX.InteropUserControl.PeriodStatements " & vbCrLf & _
                Err.Description & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Line #: " & Err.Erl & vbCrLf & _
                strGlobalErrorStringEnd)
52110:  End Try

    End Sub

End Class
