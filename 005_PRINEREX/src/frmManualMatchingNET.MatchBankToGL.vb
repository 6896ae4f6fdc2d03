Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.Sql
Imports Infragistics.Win.UltraWinGrid


Partial Friend Class frmManualMatchingNET
	Inherits Form

#Region "Math Functions"

	''' <summary>
	''' Matches the selected bank rows against the selected GL rows under one new audit number. The
	''' checks that can refuse the match run before the audit counter is read: net to zero unless
	''' forcing, permissions, a selection in each grid that takes part, and archive account.
	''' PeriodMatch becomes the larger of the latest bank and latest GL period, or the current
	''' period when a force match is moved there. Example: bank rows in periods 12 and 13 and a GL
	''' row in period 14 give PeriodMatch 14.
	''' </summary>
	Private Sub cmdMatchBanktoGL_Click(sender As Object, e As EventArgs) Handles cmdMatchBanktoGL.Click

		' Index for hiding matched bank rows, walked from the last selected row down to 0.
		Dim lngContinueBankInLoop As Integer
		' Index for hiding matched GL rows, walked from the last selected row down to 0.
		Dim lngContinueGLInLoop As Integer

2625:	Try
2630:		If bolContinueForceMatch = False Then
			'Tests whether bank and GL are netted (at least at bank/GL check out amount) before Matching is allowed.
2635:			If CDec(PVCurrencyDiff.Value) <> 0 Then
2640:				MessageBox.Show("Bank and GL Amounts must net to zero before matching.")
2645:				Exit Sub
2650:			End If
2655:		End If


		'added 11/16/2016 - if using UAC security, disallow actions based on tblDisableFeature table
2660:		If bolUsingUACSecurity Then
2665:			cmdCheckPermissions.Connection = cnnhome
2670:			cmdCheckPermissions.CommandType = CommandType.Text
2675:			cmdCheckPermissions.CommandText = "SELECT * From tblDisableFeature WHERE tblDisableFeature.fldGroupName=@GroupName"
			' The command object is reused on every click. Clearing keeps a single @GroupName
			' value per query.
			cmdCheckPermissions.Parameters.Clear()
			' A null role name is sent as an empty string rather than as a null parameter. If no
			' row comes back for the group, Rows(0) below throws and the outer Catch reports it.
			cmdCheckPermissions.Parameters.AddWithValue("@GroupName", If(strVB6RoleName, ""))
2680:			daCheckPermissions.SelectCommand = cmdCheckPermissions
			dsCheckPermissions.Clear()
2685:			daCheckPermissions.Fill(dsCheckPermissions)

2690:			If dsCheckPermissions.Tables(0).Rows(0).Item("DisableFeature11") = True Then
2695:				'User is VB6-equvilant of Read-Only, do not allow access to this action
2700:				MessageBox.Show("You do not have sufficient permissions to complete this task.  Please contact your administrator.")
2705:				Exit Sub
2710:			End If

2715:		End If


2720:		If bolIsGLOnlyMatch = False Then
2725:			If ugBankGrid.Selected.Rows.Count = 0 Then
2730:				MessageBox.Show("Please first select record(s).")
2735:				Exit Sub
2740:			End If
2745:		End If

2750:		If bolIsBankOnlyMatch = False Then
2755:			If ugGLGrid.Selected.Rows.Count = 0 Then
2760:				MessageBox.Show("Please first select record(s).")
2765:				Exit Sub
2770:			End If
2775:		End If

2780:		If Strings.Left(straccountname, 8) = "_archive" Then
2785:			MessageBox.Show("You are in an archive account. Please switch accounts.")
2790:			Exit Sub
2795:		End If


2800:		roundCheck = 0
2805:		roundSite = 0
2810:		roundANSite = ""
2815:		roundTranType = ""
2820:		roundRecordType = 0

2825:		If bolPassingBankOnlyGF = True Then
2830:			lngLastBankRow = ugBankGrid.Selected.Rows(0).Index
2835:			lngLastGLRow = 0
2840:		Else
2845:			If bolPassingGLOnlyGF = True Then
2850:				lngLastBankRow = 0
2855:				lngLastGLRow = ugGLGrid.Selected.Rows(0).Index
2860:			Else
2865:				lngLastBankRow = ugBankGrid.Selected.Rows(0).Index
2870:				lngLastGLRow = ugGLGrid.Selected.Rows(0).Index
2875:			End If
2880:		End If

2885:		bolPassingBankOnlyGF = False
2890:		bolPassingGLOnlyGF = False

2895:		dbEarliestPeriodBank = 99999
2900:		dbLatestPeriodBank = 0

2905:		intManMatchCounter = 0
2910:		For intManMatchCounter = 0 To ugBankGrid.Selected.Rows.Count - 1
2915:			ugRowBank = ugBankGrid.Selected.Rows(intManMatchCounter)
			' select the record in your list corresponding to the checked record 		
2920:			If CDbl(ugRowBank.Cells("Period").Value) < dbEarliestPeriodBank Then
2925:				dbEarliestPeriodBank = ugRowBank.Cells("Period").Value
2930:			End If
2935:			If CDbl(ugRowBank.Cells("Period").Value) > dbLatestPeriodBank Then
2940:				dbLatestPeriodBank = ugRowBank.Cells("Period").Value
2945:				If bolContinueForceMatch = True Then
2950:					roundDate = ugRowBank.Cells("Date").Value
2955:					roundCheck = ugRowBank.Cells("CheckNumber").Value
2960:					roundPeriod = ugRowBank.Cells("Period").Value
2965:					rounddtPeriod = ugRowBank.Cells("dtPeriod").Value
2970:					roundSite = ugRowBank.Cells("Site").Value
2975:					If ugRowBank.Cells("SiteAN").Value Is DBNull.Value Then
2980:						roundANSite = ""
2985:					Else
2990:						roundANSite = ugRowBank.Cells("SiteAN").Value
2995:					End If

3000:					If ugRowBank.Cells("Text5").Value Is DBNull.Value Then
3005:						roundTranType = ""
3010:					Else
3015:						roundTranType = ugRowBank.Cells("Text5").Value
3020:					End If

3025:					roundRecordType = ugRowBank.Cells("RecordType").Value
3030:				End If
3035:			End If
3040:		Next

3045:		dbEarliestPeriodGL = 99999
3050:		dbLatestPeriodGL = 0


3055:		intManMatchCounter = 0
3060:		For intManMatchCounter = 0 To ugGLGrid.Selected.Rows.Count - 1
3065:			ugRowGL = ugGLGrid.Selected.Rows(intManMatchCounter)
			' select the record in your list corresponding to the checked record 		
3070:			If CDbl(ugRowGL.Cells("Period").Value) < dbEarliestPeriodGL Then
3075:				dbEarliestPeriodGL = ugRowGL.Cells("Period").Value
3080:			End If
3085:			If CDbl(ugRowGL.Cells("Period").Value) > dbLatestPeriodGL Then
3090:				dbLatestPeriodGL = ugRowGL.Cells("Period").Value
3095:				If bolContinueForceMatch = True Then
3100:					roundDate = ugRowGL.Cells("Date").Value
3105:					roundCheck = ugRowGL.Cells("CheckNumber").Value
3110:					roundPeriod = ugRowGL.Cells("Period").Value
3115:					rounddtPeriod = ugRowGL.Cells("dtPeriod").Value
3120:					roundSite = ugRowGL.Cells("Site").Value
3125:					If ugRowGL.Cells("SiteAN").Value Is DBNull.Value Then
3130:						roundANSite = ""
3135:					Else
3140:						roundANSite = ugRowGL.Cells("SiteAN").Value
3145:					End If

3150:					If ugRowGL.Cells("Text5").Value Is DBNull.Value Then
3155:						roundTranType = ""
3160:					Else
3165:						roundTranType = ugRowGL.Cells("Text5").Value
3170:					End If

3175:					roundRecordType = ugRowGL.Cells("RecordType").Value

3180:				End If
3185:			End If
3190:		Next

3195:		If dbLatestPeriodBank > dbLatestPeriodGL Then
3200:			dbLatestPeriodBOTH = dbLatestPeriodBank
3205:		Else
3210:			dbLatestPeriodBOTH = dbLatestPeriodGL
3215:		End If

		'stores the last known period to either window for the purpose of the audit counter
3220:		dbMaxPeriodBank = dbLatestPeriodBank
3225:		dbMaxPeriodGL = dbLatestPeriodGL

		If bolContinueForceMatch = True Then
3330:			If dbLatestPeriodBOTH > lngperiod Then
3335:				MessageBox.Show("The system cannot complete this match, as your current period is set to a period PRIOR to the period of the records you are attempting match.  Please change your current period." & vbCrLf & vbCrLf & "Tip:  You can change the current period at the 'Reports' sub-menu by clicking on the 'Current Period' menu option.")
3340:				Me.Cursor = Cursors.Default
3345:				Exit Sub
3350:			End If

			'***************************** Added 26Aug2014
			'Tests whether force match of out of balance records would violate an already reconciled period
3355:			dsPeriodReconcileCheck.Clear()

			' In a force match the round values come from the latest-period GL row whenever a
			' selected GL row has a period above 0. The GL loop starts its own maximum at 0 and
			' overwrites them, so the bank row's values survive only otherwise. roundPeriod sets
			' the range checked here. If any period at or after it is reconciled, the offset moves
			' into the current period, unless that period is itself reconciled or has no
			' Reconciled value. Example: offset row in period 14, period 15 reconciled, current
			' period 16 open, so the offset is written with period 16 and the period-ending date.
			With cmdPeriodReconcileCheck
3360:				.Connection = cnnhome
3365:				.CommandType = CommandType.Text
3370:				.CommandText = "Select * from tblperiods where period >= " & roundPeriod & ""
			End With

			' dsPeriodReconcileCheck was cleared just before, so the loop reads only this query's
			' periods.
			With daPeriodReconcileCheck
3375:				.SelectCommand = cmdPeriodReconcileCheck
3380:				.Fill(dsPeriodReconcileCheck)
			End With

3390:			For Each rwPeriodReconcileCheck As DataRow In dsPeriodReconcileCheck.Tables(0).Rows
				'Check for a period greater than any reconciled period.
3395:				If rwPeriodReconcileCheck.Item("Reconciled") = True Then
3400:					cmdPeriodReconcileCheck.CommandText = "Select Reconciled from tblperiods where period = " & lngperiod & ""
3405:					If cmdPeriodReconcileCheck.ExecuteScalar Is DBNull.Value Then
3410:						MessageBox.Show("An error occured during the process.  Please re-attempt the match and if this problem persists call Support at 800-555-0199.")
3415:						Me.Cursor = Cursors.Default
3420:						Exit Sub
3425:					End If
3430:					If cmdPeriodReconcileCheck.ExecuteScalar = True Then
3435:						MessageBox.Show("The system cannot complete this match as it would be in violation of a reconciled period." &
						 vbCrLf & vbCrLf & "Tip – either: " &
						 vbCrLf & "1) Change your current period to a non-reconciled period (Reports, Edit > Change Current Period) and re-attempt the out of balance match, or" &
						 vbCrLf & "2) Add an offset record (Edit > Add Record) into an unreconciled period and complete the match as an ‘in-balance’ match.", "Reconciliation period violation ")
3440:						Me.Cursor = Cursors.Default
3445:						Exit Sub
3450:					End If

					'Match was not preventedd by reconciliation violation.
					'Change the match period and dates to the current period for the insert of the force match record. 
3455:					dbLatestPeriodBOTH = lngperiod
3460:					roundDate = dtPeriodEnding
3465:					rounddtPeriod = dtPeriodEnding
3470:					roundPeriod = lngperiod
3485:				End If
3490:			Next
		End If

3230:		Select Case intDatabase
			' intDatabase picks the store. 1 works through cnnhomebrd and the BRD adapters, 2
			' through cnnhome with an explicit transaction. For any other value no new audit
			' number is taken and nothing is saved, though the grid rows are still stamped and
			' hidden. The value read becomes this match's audit number and the table is set one
			' higher. Example: with Audit at 1200 the match is stamped 1200 and the table then
			' holds 1201.
			Case 1
				'modified 11/14/2016 to add 'brd' to SQL queries and end the command using '
3235:				cmdtblAuditCounterBRD.Connection = cnnhomebrd
3240:				cmdtblAuditCounterBRD.CommandType = CommandType.Text
3245:				cmdtblAuditCounterBRD.CommandText = "SELECT Audit from tblAuditCounter"
3250:				dblLastAudit = CDbl(cmdtblAuditCounterBRD.ExecuteScalar)
3255:				cmdtblAuditCounterBRD.CommandText = "Update tblAuditCounter set Audit = '" & dblLastAudit + 1 & "'"
3260:				cmdtblAuditCounterBRD.ExecuteNonQuery()
3265:			Case 2
3270:				cmdtblAuditCounter.Connection = cnnhome
3275:				cmdtblAuditCounter.CommandType = CommandType.Text
3280:				cmdtblAuditCounter.CommandText = "BEGIN TRANSACTION; UPDATE tblAuditCounter SET Audit = Audit + 1; SELECT Audit - 1 FROM tblAuditCounter; COMMIT TRANSACTION"
3285:				dblLastAudit = CDbl(cmdtblAuditCounter.ExecuteScalar)
3300:		End Select

3305:		Me.Cursor = Cursors.WaitCursor

3310:		Dim lngmatchedbank(ugBankGrid.Selected.Rows.Count - 1) As Integer
3315:		Dim lngmatchedgl(ugGLGrid.Selected.Rows.Count - 1) As Integer

3320:		Dim strSQLinsertoffsetrecord As String = ""
3325:		If bolContinueForceMatch = True Then

			'Saves the offest record asis it may be prepared it bothersome if importing bank > moves to top > only offest records remail unmatched in bank grid. 
3495:			strSQLinsertoffsetrecord = "Insert INTO tblmasterboth (BankorGL, fldOrigin, Audit, fldStatus, Amount, MatchStatus, PeriodMatch, Date, CheckNumber, Period, dtPeriod, amountreport, description, Site, recstmtcat, levelfld, Parent, fldAbsoluteAmount, SiteAN, Text5, RecordType) VALUES ('G', 'G/L', " & dblLastAudit & ", 'Matched', " & dblRoundingAmount & ", 'R', " & dbLatestPeriodBOTH & ", '" & roundDate.Month.ToString & "/" & roundDate.Day.ToString & "/" & roundDate.Year.ToString & "', " & roundCheck & ", " & roundPeriod & ", '" & rounddtPeriod.Month.ToString & "/" & rounddtPeriod.Day.ToString & "/" & rounddtPeriod.Year.ToString & "', " & dblRoundingAmount & ", @Description, " & roundSite & ", 490, 3, 994, " & Math.Abs(dblRoundingAmount) & ", @SiteAN, @Text5, " & roundRecordType & ")"
3500:		End If

3505:		Dim strSQLinsertbankoffsetdisplayrecord As String = ""

		'Added this functional block 10/24/2014
3510:		If bolImportingOffsetRecord = True Then
			'All records in create a G/L entry needed for reconciliation should bee assumed to have passed both bank upstream and GL entry logic
			'so we are still hard-coding RecordType as 3 and 994 here.

3515:			strSQLinsertbankoffsetdisplayrecord = "Insert into tblmasterboth (BankorGL, fldOrigin, Audit, fldStatus, Amount, Date, RecStmtCat, CheckNumber, Period, dtPeriod, amountreport, amountgross, description, userdesc, Site, levelfld, Parent, fldAbsoluteAmount, SiteAN, Text5, RecordType) VALUES ('G', 'G/L', 0, 'Unmatched', " & -dblRoundingAmount & ", '" & roundDate.Month.ToString & "/" & roundDate.Day.ToString & "/" & roundDate.Year.ToString & "', 491, " & roundCheck & ", " & roundPeriod & ", '" & rounddtPeriod.Month.ToString & "/" & rounddtPeriod.Day.ToString & "/" & rounddtPeriod.Year.ToString & "', " & dblRoundingAmount & ", " & -dblRoundingAmount & ", @Description, 'Created during match (Audit #): " & dblLastAudit & "', " & roundSite & ", 3, 994, " & Math.Abs(dblRoundingAmount) & ", @SiteAN, @Text5, " & roundRecordType & ")"
3520:		End If

3525:		For intManMatchCounter = 0 To ugBankGrid.Selected.Rows.Count - 1
3530:			ugRowBank = ugBankGrid.Selected.Rows(intManMatchCounter)
3535:			ugRowBank.Cells("Audit").Value = dblLastAudit
3540:			ugRowBank.Cells("MatchStatus").Value = "M"
3545:			ugRowBank.Cells("fldStatus").Value = "Matched"
3550:			ugRowBank.Cells("PeriodMatch").Value = dbLatestPeriodBOTH
3555:			lngmatchedbank(intManMatchCounter) = ugRowBank.Cells("sourceseq").Value
3560:			ugBankGrid.UpdateData()
3565:		Next

3570:		For intManMatchCounter = 0 To ugGLGrid.Selected.Rows.Count - 1
3575:			ugRowGL = ugGLGrid.Selected.Rows(intManMatchCounter)
3580:			ugRowGL.Cells("Audit").Value = dblLastAudit
3585:			ugRowGL.Cells("MatchStatus").Value = "M"
3590:			ugRowGL.Cells("fldStatus").Value = "Matched"
3595:			ugRowGL.Cells("PeriodMatch").Value = dbLatestPeriodBOTH
3600:			lngmatchedgl(intManMatchCounter) = ugRowGL.Cells("sourceseq").Value
3605:			ugGLGrid.UpdateData()
3610:		Next

3615:		Select Case intDatabase
			' The adapters write back the rows changed in the bound datasets by the UpdateData
			' calls above. Only Case 2 writes the offset and entry-needed records and clears their
			' flags. On failure both grids are refilled from the database.
			Case 1
				' use DA command to execute this command
3620:				Try
3625:					daBankManMatchingBRD.Update(dsBankManMatching)
3630:					daGLManMatchingBRD.Update(dsGLManMatching)
3635:				Catch ex As Exception
3640:					MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
3645:					Me.Cursor = Cursors.WaitCursor
3650:					FillBankGrid()
3655:					FillGLGrid()
3660:					Me.Cursor = Cursors.Default
3665:				End Try

3670:			Case 2
				'originally, this funciton performed a line-by-line update, row by row, which causes problems. Since Implementing ugGrid(i).SetDataBinding(dsMasterBoth, "tblmasterboth")
				'on a the ugGrids, took out BeginTransaction and Begin/End Update logic below 
				'*****************************************************


3675:				Dim transaction As SqlClient.SqlTransaction
3680:				Dim command As New SqlClient.SqlCommand
3685:				command.Connection = cnnhome

3690:				transaction = cnnhome.BeginTransaction()

3695:				Try

3700:					command.Transaction = transaction
3705:					command.CommandType = CommandType.Text

3710:					For intBankLoopCounter As Integer = 0 To lngmatchedbank.Length - 1
3715:						command.CommandText = "Update tblmasterboth set Audit = '" & dblLastAudit & "', MatchStatus = 'M', fldStatus = 'Matched', PeriodMatch = '" & dbLatestPeriodBOTH & "' WHERE sourceseq = '" & lngmatchedbank(intBankLoopCounter) & "'"
3720:						command.ExecuteNonQuery()
3725:					Next

3730:					For intGLLoopCounter As Integer = 0 To lngmatchedgl.Length - 1
3735:						command.CommandText = "Update tblmasterboth set Audit = '" & dblLastAudit & "', MatchStatus = 'M', fldStatus = 'Matched', PeriodMatch = '" & dbLatestPeriodBOTH & "' WHERE sourceseq = '" & lngmatchedgl(intGLLoopCounter) & "'"
3740:						command.ExecuteNonQuery()
3745:					Next


3750:					If bolContinueForceMatch = True Then
3755:						command.CommandText = strSQLinsertoffsetrecord
						' The same command ran the parameterless updates and may run a second
						' insert with the same three names. Clearing keeps each insert to exactly
						' one value per name. The offset row is stored as Matched under this
						' match's audit number with PeriodMatch set, so it closes the
						' out-of-balance difference inside the match.
						command.Parameters.Clear()
						' The prefix marks the row as an offset in the description column.
						command.Parameters.AddWithValue("@Description", "Offset Record: " & strOffestdescription)
						' Null site code is stored as an empty string.
						command.Parameters.AddWithValue("@SiteAN", If(roundANSite, ""))
						' Null transaction type is stored as an empty string.
						command.Parameters.AddWithValue("@Text5", If(roundTranType, ""))
3760:						command.ExecuteNonQuery()
3765:						bolContinueForceMatch = False
3770:					End If

3775:					If bolImportingOffsetRecord = True Then
3780:						command.CommandText = strSQLinsertbankoffsetdisplayrecord
						' Entry-needed row: Audit 0 and Unmatched so it stays open in the GL grid.
						' It carries the opposite of the rounding amount and category 491, and
						' userdesc records the audit number it came from. Example: a rounding
						' amount of 12.50 gives an offset row of 12.50, matched, and this row of
						' -12.50, unmatched, both with fldAbsoluteAmount 12.50.
						command.Parameters.Clear()
						' The prefix marks the row as still needing a GL entry.
						command.Parameters.AddWithValue("@Description", "GL Entry Needed: " & strOffestdescription)
						' Same null handling as the offset insert.
						command.Parameters.AddWithValue("@SiteAN", If(roundANSite, ""))
						' Same null handling as the offset insert.
						command.Parameters.AddWithValue("@Text5", If(roundTranType, ""))
3785:						command.ExecuteNonQuery()
3790:						bolImportingOffsetRecord = False
3795:					End If

3800:					transaction.Commit()

3805:				Catch ex As Exception
3810:					MessageBox.Show(ex.Message.ToString)
3815:					transaction.Rollback()
3820:					MessageBox.Show("The last match was not successful.  Please re-select your records after the grids refresh")
3825:					Me.Cursor = Cursors.WaitCursor
3830:					FillBankGrid()
3835:					FillGLGrid()
3840:					Me.Cursor = Cursors.Default
3845:					bolImportingOffsetRecord = False
3850:					bolContinueForceMatch = False
3855:				End Try

				'**********************************************************************************
3860:		End Select


		' this loop will loop thru all of the selected rows present in the grid
		' on each loop, it will select each 'unique' row present in the grid
		' this is better approach as opposed to using
		' ugBankGrid.Selected.Rows(0)  and delete it prcisely because even after a
		' row is deleted from the grids selected rows collection, the rows get
		' automatically changed to a Normal state from a selected state
		' Note: looping thru the rows collection using a variable will not work
		' in situations like these

		' this loop will loop thru all of the selected rows present in the grid
		' on each loop, it will select each 'unique' row present in the grid
		' this is better approach as opposed to using
		' ugBankGrid.Selected.Rows(0)  and delete it prcisely because even after a
		' row is deleted from the grids selected rows collection, the rows get
		' automatically changed to a Normal state from a selected state
		' Note: looping thru the rows collection using a variable will not work
		' in situations like these
3870:		For lngContinueBankInLoop = ugBankGrid.Selected.Rows.Count - 1 To 0 Step -1
3875:			ugRowBank = ugBankGrid.Selected.Rows(lngContinueBankInLoop)
			' select the record in your list corresponding to the checked record 			
3880:			ugRowBank.Hidden = True
3885:		Next


3890:		For lngContinueGLInLoop = ugGLGrid.Selected.Rows.Count - 1 To 0 Step -1
3895:			ugRowGL = ugGLGrid.Selected.Rows(lngContinueGLInLoop)
			' select the record in your list corresponding to the checked record 			
3900:			ugRowGL.Hidden = True
3905:		Next

3910:		PVCurrencyBank.Value = 0
3915:		PVCurrencyGL.Value = 0
3920:		PVCurrencyDiff.Value = 0
3925:		txtSelectedCountBank.Text = 0
3930:		txtSelectedCountGL.Text = 0
3935:		ugBankGrid.Selected.Rows.Clear()
3940:		ugGLGrid.Selected.Rows.Clear()

		'boxes graphs and filters will remain the way we left them

3945:		cmdMatchBanktoGL.Enabled = False

		' additional code added to automatically
		' set focus to the Bank grid on successfully completion of the Match call

3950:		Me.Cursor = Cursors.Default
3955:		ugBankGrid.Focus()

		'Modified 4/14 - moved everything regardless of source to ugbankgrid


3960:		If lngLastBankRow <> 0 Then
3965:			ugBankGrid.ActiveRow = ugBankGrid.Rows(lngLastBankRow - 1)
3970:		End If

3975:		If lngLastGLRow <> 0 Then
3980:			ugGLGrid.ActiveRow = ugGLGrid.Rows(lngLastGLRow - 1)
3985:		End If

3990:	Catch ex As Exception
3995:		MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.cmdMatchBanktoGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
4000:	End Try

	End Sub

#End Region

End Class
