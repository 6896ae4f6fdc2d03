''' <summary>
''' 	Purpose:      Allows the user to change the current period (time frame used for report screens)
''' </summary>
Public Class frmChangePeriod

    ''' <summary>
    ''' Holds the date picked in DateTimePicker1, cut to its date part by the round trip through the
    ''' short-date string. After a successful lookup it is replaced by the Month of the row found by
    ''' Period, and only then copied to dtPeriodEnding. If the click stops at a validation message,
    ''' it keeps the picked date.
    ''' </summary>
    Public dtPeriodEnding2 As Date

    ''' <summary>
    ''' Checks the picked date against tblPeriods, then sets the current period and the three before
    ''' it. It takes the first period whose Month is on or after the picked date, and that Month
    ''' must equal the picked date, so only a stored period ending date is accepted. Earlier periods
    ''' are the rows before the found one in Month order. Each begins the day after the previous
    ''' row's Month. Where rows run out, a period copies the dates of the later one. For example,
    ''' with rows Jan 31, Feb 28 and Mar 31, picking Mar 31 gives current Mar 1 to Mar 31 and minus
    ''' 1 Feb 1 to Feb 28. Minus 2 and minus 3 copy Feb 1 to Feb 28. Picking Jan 31 gives current
    ''' Jan 31 to Jan 31. dtPeriodEnding is set and the form closed only after the save; on an error
    ''' the message shows and the form stays open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Integer copy of lngUsePeriod used to build the update statements. A Period value beyond
        ' the Integer range makes CInt throw, which lands in the Catch and leaves the saved period
        ' unchanged.
        Dim intPeriod As Integer
        ' Opened over all of tblPeriods in Month order, unlike rstPeriodNumber, which only holds
        ' rows from the picked date on, so that MovePrevious can step back to earlier periods. A
        ' new instance is made on each click and closed before the update.
        Dim rstPeriods As ADODB.Recordset
5:      Try
10:         dtPeriodEnding2 = CDate(FormatDateTime(DateTimePicker1.Value, DateFormat.ShortDate))
15:         FormatDateTime(dtPeriodEnding2, DateFormat.ShortDate)
20:         Select Case intDatabase
                ' The first branch builds an Access-style literal between # signs, always month,
                ' then day, then four-digit year through the invariant culture, so the local date
                ' setting cannot swap day and month. The second branch sends the short-date
                ' string, and when bolisnotUSdate is set, convert style 103 reads it as
                ' day/month/year. An intDatabase other than 1 or 2 leaves strSQL as it was last
                ' set elsewhere.
                Case 1
25:                 strSQL = "SELECT * From tblPeriods Where (((tblPeriods.Month) >= #" & dtPeriodEnding2.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "#)) ORDER BY tblPeriods.Month;"
30:             Case 2
35:                 If bolisnotUSdate Then
40:                     strSQL = "Select * from tblPeriods Where (tblPeriods.Month) >= convert(datetime,'" & FormatDateTime(dtPeriodEnding2, DateFormat.ShortDate) & "',103) ORDER BY tblPeriods.Month"
45:                 Else
50:                     strSQL = "SELECT * From tblPeriods Where (((tblPeriods.Month) >= '" & FormatDateTime(dtPeriodEnding2, DateFormat.ShortDate) & "')) ORDER BY tblPeriods.Month;"
55:                 End If
60:         End Select
65:         rstPeriodNumber.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
70:         If rstPeriodNumber.BOF And rstPeriodNumber.EOF Then
75:             MsgBox("You have selected a date which is after the range of periods for this account.  If appropriate, close this Advanced Reporting Window, and add new periods at 'Maintenance', then 'Periods'.", MsgBoxStyle.OkOnly)
80:             rstPeriodNumber.Close()
85:             Exit Sub
90:         End If
95:         rstPeriodNumber.MoveFirst()
100:
105:        If dtPeriodEnding2 <> rstPeriodNumber.Fields("Month").Value Then
110:            MsgBox("You have selected a date which is not a period ending date.  Please reselect.", MsgBoxStyle.OkOnly)
115:            rstPeriodNumber.Close()
120:            Exit Sub
125:        End If
130:        lngUsePeriod = CLng(rstPeriodNumber.Fields("Period").Value)
135:        dtUseMonth = CDate(rstPeriodNumber.Fields("Month").Value)
140:        rstPeriodNumber.Close()
145:        lngperiod = lngUsePeriod
150:        dtMonth = dtUseMonth
155:        rstPeriods = New ADODB.Recordset
160:        If rstPeriods.State <> ADODB.ObjectStateEnum.adStateClosed Then
165:            rstPeriods.Close()
170:        End If
175:        rstPeriods.Open("SELECT * FROM tblPeriods ORDER BY tblPeriods.Month", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
180:        rstPeriods.Find("period=" & lngperiod, 0, ADODB.SearchDirectionEnum.adSearchForward)
185:        If rstPeriods.EOF Then
                ' Find searches forward from the first row, so if several rows share the same
                ' Period it stops at the earliest by Month. When none matches, this message is the
                ' only action: datefrom, dateto and the minus periods keep their earlier values,
                ' and the code after this block still runs.
                MsgBox("Reselect an ending period. DaldaLix #4001", MsgBoxStyle.OkOnly)
190:        Else
195:            dtPeriodEnding2 = CDate(rstPeriods.Fields("Month").Value)
200:            dateto = CDate(rstPeriods.Fields("Month").Value)
205:            rstPeriods.MovePrevious()
210:            If rstPeriods.BOF Then
215:                dtPeriodBeginning = dtPeriodEnding2
220:                datefrom = dtPeriodBeginning
225:            Else
230:                dtPeriodBeginning = CDate(rstPeriods.Fields("Month").Value)
235:                dtPeriodBeginning = DateAdd(DateInterval.Day, 1, dtPeriodBeginning)
240:                datefrom = dtPeriodBeginning
245:            End If
250:            If rstPeriods.BOF Then
255:                dtPeriodMinus1Ending = dtPeriodBeginning
260:                dtPeriodMinus1Beginning = dtPeriodBeginning
265:            Else
270:                dtPeriodMinus1Ending = CDate(rstPeriods.Fields("Month").Value)
275:                rstPeriods.MovePrevious()
280:                If rstPeriods.BOF Then
285:                    dtPeriodMinus1Ending = dtPeriodBeginning
290:                    dtPeriodMinus1Beginning = dtPeriodBeginning
295:                Else
300:                    dtPeriodMinus1Beginning = CDate(rstPeriods.Fields("Month").Value)
305:                    dtPeriodMinus1Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus1Beginning)
310:                End If
315:            End If
320:            If rstPeriods.BOF Then
325:                dtPeriodMinus2Ending = dtPeriodMinus1Ending
330:                dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
335:            Else
340:                dtPeriodMinus2Ending = CDate(rstPeriods.Fields("Month").Value)
345:                rstPeriods.MovePrevious()
350:                If rstPeriods.BOF Then
355:                    dtPeriodMinus2Ending = dtPeriodMinus1Ending
360:                    dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
365:                Else
370:                    dtPeriodMinus2Beginning = CDate(rstPeriods.Fields("Month").Value)
375:                    dtPeriodMinus2Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus2Beginning)
380:                End If
385:            End If
390:            If rstPeriods.BOF Then
395:                dtPeriodMinus3Ending = dtPeriodMinus2Ending
400:                dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
405:            Else
410:                dtPeriodMinus3Ending = CDate(rstPeriods.Fields("Month").Value)
415:                rstPeriods.MovePrevious()
420:                If rstPeriods.BOF Then
425:                    dtPeriodMinus3Ending = dtPeriodMinus2Ending
430:                    dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
435:                Else
440:                    dtPeriodMinus3Beginning = CDate(rstPeriods.Fields("Month").Value)
445:                    dtPeriodMinus3Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus3Beginning)
450:                End If
455:            End If
460:        End If
465:        rstPeriods.Close()
470:
475:        intPeriod = CInt(lngUsePeriod)
480:        Select Case intDatabase
                ' The statement has no WHERE clause, so every row of tbllngperiod receives the new
                ' period number, quoted as text, and the month. The month uses the same invariant
                ' month/day/year literal between # signs as the lookup.
                Case 1
                    ' The command is given its connection on each save, so it runs on cnnhomebrd
                    ' whatever connection it held before.
                    cmdGetPeriodBRD.Connection = cnnhomebrd
485:                cmdGetPeriodBRD.CommandText = "Update tbllngperiod set fldlngperiod = '" & intPeriod & "', fldmonth = #" & dtMonth.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "#"
490:                cmdGetPeriodBRD.ExecuteNonQuery()
495:            Case 2
                    ' The non-US branch writes dtPeriodEnding2 through convert style 103, while
                    ' the US branch writes dtMonth by plain string conversion. Both hold the Month
                    ' of the same row when Period values are unique, since the picked date had to
                    ' equal that Month.
                    cmdGetPeriodSQL.Connection = cnnhome
500:                If bolisnotUSdate Then
505:                    cmdGetPeriodSQL.CommandText = "Update tbllngperiod set fldlngperiod = '" & intPeriod & "', fldMonth = convert(datetime,'" & FormatDateTime(dtPeriodEnding2, DateFormat.ShortDate) & "',103)"
510:                Else
515:                    cmdGetPeriodSQL.CommandText = "Update tbllngperiod set fldlngperiod = '" & intPeriod & "', fldMonth = '" & dtMonth & "'"
520:                End If
525:                cmdGetPeriodSQL.ExecuteNonQuery()
530:        End Select
535:        dtPeriodEnding = dtPeriodEnding2
540:        Me.Close()
545:    Catch ex As Exception
550:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmChangePeriod.Button1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd, MsgBoxStyle.OkOnly)
555:    End Try
    End Sub

    ''' <summary>
    ''' Shows the current period's Month in the picker when the form opens, so pressing Button1
    ''' without a change reselects the same period. A value outside the picker's allowed range
    ''' throws and ends in the message below.
    ''' </summary>
    Private Sub frmChangePeriod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
560:    Try
565:        DateTimePicker1.Value = dtMonth
570:    Catch ex As Exception
575:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmChangePeriod.frmChangePeriod_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd, MsgBoxStyle.OkOnly)
580:    End Try
    End Sub

    Private Sub btnchangesaveperiod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnchangesaveperiod.CheckedChanged

    End Sub

    Private Sub btnchangeperiod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnchangeperiod.CheckedChanged

    End Sub

    ''' <summary>
    ''' Closes without touching dtPeriodEnding, lngperiod or tbllngperiod, so the current period
    ''' stays as it was.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
585:    Try
590:        Me.Close()
595:    Catch ex As Exception
600:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmChangePeriod.Button2_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Erl() & vbCrLf & strGlobalErrorStringEnd, MsgBoxStyle.OkOnly)
605:    End Try
    End Sub
End Class
