' Handles the Delete button of a report grid. It checks the rows selected in UltraGrid1 against
' rules that depend on the chosen report, then removes them from the database, archives some of
' them first, or deletes a whole import. Two back ends are served side by side and picked by
' intDatabase: 1 works through OleDb objects on cnnhomebrd, and 2 works through SqlClient objects
' on cnnhome. ADODB commands on cnnhomeADODB carry the import-unmatch steps. Each branch either
' runs its own SQL deletes, refreshes through cmdRun_Click and exits, or falls through to the
' shared zdeletelogsection tail. Class-level flags such as bolRanReport, bolimportlog,
' bolAllowDelete and the stored import number carry state from the checks into that tail.
Imports Infragistics.Win.UltraWinGrid
Imports System.IO


Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' The order of work is fixed: report freshness (bolRanReport), then group-by rows, then the
    ''' reconciled-period guard for setting 1, then the branch for the report. Every guard shows a
    ''' message and leaves with Exit Sub, so the database is not changed until all guards for the
    ''' chosen report have passed. With an empty selection the guards run over nothing, and only 'No
    ''' Records Selected' is shown. Any exception lands in the Catch block, which reports
    ''' Err.Description, Err.Number and Err.Erl between the two global error strings.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
37210:  Try
37215:      Dim intSelectedCount As Integer = UltraGrid1.Selected.Rows.Count
37220:      Dim bolUserNotPurged As Boolean
37225:      Dim I3 As Integer

            ' cmdDeleteBrd and cmdDeleteSql carry the archive-and-delete statements of the
            ' setting-2 import deletion in the tail. cmdDeleteBrd serves the Jet back end and
            ' cmdDeleteSql the SQL Server back end. Both are created on every click, whether or
            ' not a branch reaches them.
            Dim cmdDeleteBrd As OleDb.OleDbCommand
            Dim cmdDeleteSql As SqlClient.SqlCommand
            ' command (Jet) and cmdSQl (SQL Server) each run only the query for the highest
            ' reconciled period, one per back end.
            Dim command As OleDb.OleDbCommand
            Dim cmdSQl As SqlClient.SqlCommand
            ' cmd2 runs the chain of stored procedures that deletes an import on back end 2 for
            ' settings 1 and 3. strselect, built next, lists the same columns in the same order on
            ' both sides of INSERT ... SELECT, so each archived row in TBLDELETEDRECORDS is a
            ' column-for-column copy of a TBLMASTERBOTH row. A column added to one list must go in
            ' the same position in the other. The text ends with a space so that callers can
            ' append a WHERE SOURCESEQ clause directly.
            Dim cmd2 As SqlClient.SqlCommand
37230:      cmdDeleteBrd = JetObject(Of OleDb.OleDbCommand)()
37235:      cmdDeleteSql = New SqlClient.SqlCommand
37240:      command = JetObject(Of OleDb.OleDbCommand)()
37245:      cmdSQl = New SqlClient.SqlCommand
37250:      cmd2 = New SqlClient.SqlCommand
37255:      Dim strselect As String
37260:      strselect = "INSERT INTO TBLDELETEDRECORDS (Summary,BankorGL,Audit,CheckNumber,RecStmtCat,[Date],Description,Amount,BAI,Site,Text1,Text2,Text3,Text4,Text5,ImportNo,col1,ImportSequence,RecordType,MatchStatus,MatchTo,Period,PeriodMatch,RecRunLog,Currentcode,AmountReport,AmountBankPos,AmountGross,Levelfld,Parent,CurrentEntryNeeded,userdesc,PrintSortOnSub,ImportMaster,PosPayLog,CustomImportSequence,CustomImportJournalNumber,ErrorSequence,dtPeriod,fldOrigin,fldStatus,Amount2,MatchStatus2,PeriodMatch2,RecRunLog2,Audit2,recstmtcat2,fldStatus2,fldOwner,ACH_Routing_ABA,ACH_Account,ACH_CheckingorSavings,ACH_Log,ACH_Batch,ACH_PersonalorCorporate,ACH_PreNoteDRCR,ACH_Status,ACHCEV_Lookup,fldACHDescription,fldOriginationAccountText,fldImportSourceSeq,Descriptive_Date,Class_3_Letters,Bank_Disc_Data,Trace_Resend,Comp_Name_Resend,Comp_Disc_Resend,Comp_ID_Resend,Comp_Entry_Desc_Resend,Batch_Resend,Orig_DFI_Resend,Batch_2XX_Resend,ReturnNOC_Code,Corrected_Data_Resend,Settle_Date_Julian_Resend,fldComputerName,fldLastModifiedDateTime,Email_Status,Email_DateTime,Email_Log,Date2,col2,SiteAN,CHK_SAV,Text6,Text7,Text8,Text9,Text10,Text11,Text12,Text13,Text14,Text15,Text16,Text17,Text18,Text19,Text20,fldACHDetailSequenceNumber,fldACHDetailSeqNumFromReturn7,fldCreateRecord_Date,fldCreateRecord_UserName,fldCreateRecord_Computername,fldLastModify_Date,fldLastModify_UserName,fldLastModify_Computername,fldXmit_Date,fldXmit_UserName,fldXmit_Computername,fldACHResubmissionStatus,Memo_Field,Account4,Amount3,fldDaystoClear,fldMasterBothBool1,fldMasterBothNumber1,fldMasterBothDate1,Text21,Text22,Text23,Text24,Text25) SELECT Summary,BankorGL,Audit,CheckNumber,RecStmtCat,Date,Description,Amount,BAI,Site,Text1,Text2,Text3,Text4,Text5,ImportNo,col1,ImportSequence,RecordType,MatchStatus,MatchTo,Period,PeriodMatch,RecRunLog,Currentcode,AmountReport,AmountBankPos,AmountGross,Levelfld,Parent,CurrentEntryNeeded,userdesc,PrintSortOnSub,ImportMaster,PosPayLog,CustomImportSequence,CustomImportJournalNumber,ErrorSequence,dtPeriod,fldOrigin,fldStatus,Amount2,MatchStatus2,PeriodMatch2,RecRunLog2,Audit2,recstmtcat2,fldStatus2,fldOwner,ACH_Routing_ABA,ACH_Account,ACH_CheckingorSavings,ACH_Log,ACH_Batch,ACH_PersonalorCorporate,ACH_PreNoteDRCR,ACH_Status,ACHCEV_Lookup,fldACHDescription,fldOriginationAccountText,fldImportSourceSeq,Descriptive_Date,Class_3_Letters,Bank_Disc_Data,Trace_Resend,Comp_Name_Resend,Comp_Disc_Resend,Comp_ID_Resend,Comp_Entry_Desc_Resend,Batch_Resend,Orig_DFI_Resend,Batch_2XX_Resend,ReturnNOC_Code,Corrected_Data_Resend,Settle_Date_Julian_Resend,fldComputerName,fldLastModifiedDateTime,Email_Status,Email_DateTime,Email_Log,Date2,col2,SiteAN,CHK_SAV,Text6,Text7,Text8,Text9,Text10,Text11,Text12,Text13,Text14,Text15,Text16,Text17,Text18,Text19,Text20,fldACHDetailSequenceNumber,fldACHDetailSeqNumFromReturn7,fldCreateRecord_Date,fldCreateRecord_UserName,fldCreateRecord_Computername,fldLastModify_Date,fldLastModify_UserName,fldLastModify_Computername,fldXmit_Date,fldXmit_UserName,fldXmit_Computername,fldACHResubmissionStatus,Memo_Field,Account4,Amount3,fldDaystoClear,fldMasterBothBool1,fldMasterBothNumber1,fldMasterBothDate1,Text21,Text22,Text23,Text24,Text25 FROM TBLMASTERBOTH "

37265:      bolimportlog = False

37270:      If bolRanReport = False Then

37275:          MsgBox("Please first click 'Run Report' to delete a record." + vbCrLf + vbCrLf + "Note: You may have run the report and then re-selected a report.  Please click 'Run Report' to make sure you have the latest data.", MsgBoxStyle.OkOnly, "Please run the report first")

37280:          Exit Sub
            End If
37290:      Dim urow As UltraGridRow
37295:      For Each urow In UltraGrid1.Selected.Rows
37300:          If TypeOf urow Is UltraGridGroupByRow Then
37305:              MessageBox.Show("Please remove the group by row from your selection and try again", "Group by row detected")
37310:              Exit Sub
                End If
            Next


            ' strrepname selects the branch below. It is the report title shown in Combo1, except
            ' when bolreportdelete is set. In that case it becomes 'Manage User Layouts', so the
            ' layout-file branch runs whatever the combo shows.
            Dim strrepname As String
37330:      strrepname = Combo1.Text
37335:      If bolreportdelete = True Then
37340:          strrepname = "Manage User Layouts"
            End If

37355:      If UltraGrid1.Selected.Rows.Count > 0 Then

37360:          Select Case intSystemBRBAFSetting
                    ' For setting 1, most reports check their rows against the latest reconciled
                    ' period before any report branch runs. When no period is reconciled, MAX
                    ' returns NULL and lngMaxPeriodReconciled becomes 0, so only rows with a
                    ' Period of 0 or less are refused. Example: with periods 1 to 5 reconciled, a
                    ' selected row with Period 5 stops the whole delete, and a row with Period 6
                    ' passes.
                    Case 1 'Brd
37365:                  Select Case strrepname

                            ' These four reports skip the reconciled-period check and go straight
                            ' to the report branches.
                            Case "Suspect Records", "Merchant Numbers", "Site Information", "Site Listing"

                            ' For every other report, the highest reconciled period is read first.
                            ' Each selected row that has a Period cell is then compared with it.
                            ' Rows without that cell pass unchecked.
                            Case Else

37375:                          Select Case intDatabase
                                    ' Jet stores Reconciled as a Boolean, so the filter compares
                                    ' it with True. ExecuteScalar runs the query once to test for
                                    ' DBNull and again to read the number.
                                    Case 1
37380:                                  command.Connection = cnnhomebrd
37385:                                  command.CommandType = CommandType.Text
37390:                                  command.CommandText = "Select MAX(Period) as MaxPeriod from tblPeriods WHERE Reconciled = True"

37395:                                  If command.ExecuteScalar Is DBNull.Value Then
37400:                                      lngMaxPeriodReconciled = 0
                                        Else
37410:                                      lngMaxPeriodReconciled = command.ExecuteScalar
                                        End If

                                    ' This is the SQL Server form of the same query. The flag is
                                    ' compared with 1 instead of True.
                                    Case 2
37425:                                  cmdSQl.Connection = cnnhome
37430:                                  cmdSQl.CommandType = CommandType.Text
37435:                                  cmdSQl.CommandText = "Select MAX(Period) as MaxPeriod from tblPeriods WHERE Reconciled = 1"


37440:                                  If cmdSQl.ExecuteScalar Is DBNull.Value Then
37445:                                      lngMaxPeriodReconciled = 0
                                        Else
37455:                                      lngMaxPeriodReconciled = cmdSQl.ExecuteScalar
                                        End If

                                End Select

37470:                          For Each rows In UltraGrid1.Selected.Rows
37475:                              If rows.Cells.Exists("Period") Then

37480:                                  If rows.Cells("Period").Value <= lngMaxPeriodReconciled Then
37485:                                      Dim strReconcilingPeriods As String
37490:                                      strReconcilingPeriods = "Records supporting a reconciled period cannot be deleted.  This includes all records in, and prior to, any reconciled period." + vbCrLf + vbCrLf + "If you are sure you want to delete these records - first unmark the period and all subsequent periods as reconciled from the 'Periods' report."
37495:                                      MessageBox.Show(strReconcilingPeriods)
37500:                                      Exit Sub
                                        End If

                                    End If
                                Next


                        End Select


                    ' Setting 2 has no reconciled-period check, so its rows go straight to the
                    ' report branches.
                    Case 2
                End Select

37535:          Select Case strrepname
                    ' Unmatched reports delete directly. After one OK/Cancel question, each
                    ' selected row's sourceseq goes into a DELETE on TBLMASTERBOTH, run through
                    ' commandbrd or command2, which are both prepared outside this method. The
                    ' count shown is the number of rows looped over, not a count of affected rows
                    ' returned by the database. The report is rerun with cmdRun_Click and the
                    ' method exits, so the shared tail never runs here; Cancel also just exits.
                    Case "Unmatched Items thru current", "Unmatched Items (period sensitive)", "Unmatched without OS Checks"

37545:                  If MessageBox.Show("You are about to delete " & UltraGrid1.Selected.Rows.Count & " record(s).  Click OK to confirm, or Cancel to cancel.", "Confirm Delete", MessageBoxButtons.OKCancel) = DialogResult.OK Then

37555:                      Dim counter As Integer = 0
37565:                      For Each row As UltraGridRow In UltraGrid1.Selected.Rows
37570:                          Dim I2 As Integer

37575:                          I2 = row.Cells("sourceseq").Value

37580:                          Dim DeleteSQL As String
37585:                          DeleteSQL = "DELETE FROM TBLMASTERBOTH WHERE SOURCESEQ = " & I2 & ""

37590:                          Select Case intDatabase
                                    ' Only CommandText is assigned here, so commandbrd must
                                    ' already hold its Jet connection and a text command type from
                                    ' earlier use.
                                    Case 1

37595:                                  commandbrd.CommandText = DeleteSQL
37600:                                  commandbrd.ExecuteNonQuery()
                                    ' command2 is set to text here before each statement; its
                                    ' connection also comes from outside this method.
                                    Case 2
37610:                                  command2.CommandType = CommandType.Text
37615:                                  command2.CommandText = DeleteSQL
37620:                                  command2.ExecuteNonQuery()

                                End Select

37630:                          counter = counter + 1
                            Next
37640:                      bolAllowDelete = False
37645:                      MessageBox.Show(CStr(counter) & " row(s) deleted.", "Delete successful")

37650:                      cmdRun_Click(sender, e)

37655:                      Exit Sub
                        Else

37665:                      Exit Sub
                        End If
                    ' For profile reports with UAC security on, the role in strVB6RoleName is
                    ' looked up in tbldisablefeature, and its disablefeature23 column must be True
                    ' for the delete to go on. Passing the check does not delete anything itself.
                    ' Control reaches the shared tail, which asks for confirmation and removes the
                    ' grid rows.
                    Case "All Profiles", "Customers", "Vendors", "Employees", "Internal", "TXP - Government Agencies", "Tax Forms (TXP)", "Profiles – Information Missing", "Recurring & Pre-note Transactions"

37680:                  If bolUsingUACSecurity = True Then
37685:                      Select Case intDatabase
                                ' Single quotes in the role name are doubled before it goes into
                                ' the SQL text. Tables(0).Rows(0) expects a row for the role; if
                                ' there is none, an exception goes to the Catch block before
                                ' anything is deleted.
                                Case 1
37690:                              dsCheckSecurityPermissions.Clear()
37695:                              cmdCheckSecurityBRD.Connection = cnnhomebrd
37700:                              cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
37705:                              daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD

37710:                              daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
37715:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature23") = False Then
37720:                                  MessageBox.Show("You do not have appropriate permissions to delete profiles.", "Permission Denied")
37725:                                  Exit Sub
                                    End If
                                ' The SQL Server lookup uses its own command and adapter but
                                ' shares dsCheckSecurityPermissions. Clear empties that dataset
                                ' first, so Rows(0) cannot be a row left by an earlier lookup.
                                Case 2
37740:                              dsCheckSecurityPermissions.Clear()
37745:                              cmdCheckSecurityPermissions.Connection = cnnhome
37750:                              cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
37755:                              daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

37760:                              daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
37765:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature23") = False Then
37770:                                  MessageBox.Show("You do not have appropriate permissions to delete profiles.", "Permission Denied")
37775:                                  Exit Sub
                                    End If
                            End Select

                        End If

                    ' This uses the same permission pattern as the profile reports, but the flag
                    ' read is disablefeature73. Without UAC security, the branch does nothing and
                    ' the shared tail handles the delete.
                    Case "Multiple Origination Accounts"

37795:                  If bolUsingUACSecurity = True Then
37800:                      Select Case intDatabase
                                ' The Jet lookup goes through cmdCheckSecurityBRD and
                                ' daCheckSecurityBRD on cnnhomebrd.
                                Case 1
37805:                              dsCheckSecurityPermissions.Clear()
37810:                              cmdCheckSecurityBRD.Connection = cnnhomebrd
37815:                              cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
37820:                              daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD

37825:                              daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
37830:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature73") = False Then
37835:                                  MessageBox.Show("You do not have appropriate permissions to delete Multiple Origination Accounts.", "Permission Denied")
37840:                                  Exit Sub
                                    End If
                                ' Only the connection, command and adapter differ from the Jet
                                ' variant above; the flag and message are the same.
                                Case 2
37855:                              dsCheckSecurityPermissions.Clear()
37860:                              cmdCheckSecurityPermissions.Connection = cnnhome
37865:                              cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
37870:                              daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

37875:                              daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
37880:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature73") = False Then
37885:                                  MessageBox.Show("You do not have appropriate permissions to delete Multiple Origination Accounts.", "Permission Denied")
37890:                                  Exit Sub
                                    End If
                            End Select

                        End If

                    ' For this report the delete is handed off: CEVEvent is raised with the code
                    ' SHOWFIDELITYRELATIONSHIPS, and the method exits without touching any row.
                    ' What follows depends on whatever handles the event.
                    Case "Users-Accounts"

37910:                  RaiseEvent CEVEvent(0, "SHOWFIDELITYRELATIONSHIPS", "")
37915:                  Exit Sub


                    ' If any selected user has a True fldAdministrator cell, the whole delete is
                    ' blocked. bolUserNotPurged starts as False and only ever turns True. The cell
                    ' is read through UltraGrid1.Rows at the selected row's Index. If no
                    ' administrator is selected, the grid rows are deleted and the dataset is
                    ' saved at once, and the shared tail below then still runs.
                    Case "Security - Users"
37925:                  bolCellValue = False
37930:                  For Each rows In UltraGrid1.Selected.Rows
37935:                      intRow = rows.Index
37940:                      bolCellValue = UltraGrid1.Rows(intRow).Cells("fldAdministrator").Value
37945:                      If bolCellValue = True Then
37950:                          bolUserNotPurged = True
                            End If
                        Next
37965:                  If bolUserNotPurged = True Then
37970:                      MsgBox("A user with 'Admin' rights cannot be deleted.  To delete the user, first change their settings.")
37975:                      Exit Sub
                        Else

37985:                      Select Case intDatabase
                                ' DeleteSelectedRows removes the rows from the grid, and
                                ' daRecordsbrd.Update then writes the deletions pending in
                                ' dsrecordsbrd's 'table' to the Jet database.
                                Case 1
37990:                              UltraGrid1.DeleteSelectedRows()
37995:                              daRecordsbrd.Update(dsrecordsbrd, "table")
                                ' The SQL Server counterpart saves ds2 through da2 instead.
                                Case 2
38005:                              UltraGrid1.DeleteSelectedRows()
38010:                              da2.Update(ds2, "table")

                            End Select
                        End If

                    ' A role cannot be deleted while any row of ztblPPSampleData names it in
                    ' fldRole. Each selected row's fldGroupName is compared with every recordset
                    ' row, and MoveFirst rewinds the recordset for each selected row. The cost is
                    ' therefore the number of selected rows times the number of recordset rows. An
                    ' empty recordset (BOF and EOF both true) skips the comparison. With no clash,
                    ' the rows are deleted and saved as for users.
                    Case "Security - Roles"



38030:                  Dim rstldapRolesAssociatedToUsers As New ADODB.Recordset
38035:                  Dim strRole As String

38040:                  If rstldapRolesAssociatedToUsers.State <> ADODB.ObjectStateEnum.adStateClosed Then
38045:                      rstldapRolesAssociatedToUsers.Close()
                        End If

38055:                  rstldapRolesAssociatedToUsers.Open("SELECT ztblPPSampleData.fldRole FROM ztblPPSampleData", cnnhomeADODB,
                                            ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
38060:                  If rstldapRolesAssociatedToUsers.BOF And rstldapRolesAssociatedToUsers.EOF Then
                        Else
38070:                      For Each rows In UltraGrid1.Selected.Rows 'Start of UserRole Check
38075:                          intRow = rows.Index
38080:                          strCellValue = UltraGrid1.Rows(intRow).Cells("fldGroupName").Value

38085:                          rstldapRolesAssociatedToUsers.MoveFirst()
38090:                          Do Until rstldapRolesAssociatedToUsers.EOF
38095:                              strRole = rstldapRolesAssociatedToUsers.Fields("fldRole").Value
38100:                              If strCellValue = strRole Then
38105:                                  MsgBox("Cannot delete a role in use ('" & strRole & "').  Change the user's role in the 'Security - Users' report.")
                                        ' The recordset is closed before the early exit, so its
                                        ' keyset cursor on cnnhomeADODB does not stay open.
                                        rstldapRolesAssociatedToUsers.Close()
38110:                                  Exit Sub
                                    End If
38120:                              rstldapRolesAssociatedToUsers.MoveNext()
                                Loop
                            Next 'End Role Check
                        End If
                        ' The normal path closes the recordset here, before the grid rows are
                        ' deleted and saved.
                        rstldapRolesAssociatedToUsers.Close()

38140:                  UltraGrid1.DeleteSelectedRows()
38145:                  Select Case intDatabase
                            ' Jet saves through daRecordsbrd, as the users report does.
                            Case 1
38150:                          daRecordsbrd.Update(dsrecordsbrd, "table")
                            ' SQL Server saves through da2.
                            Case 2
38160:                          da2.Update(ds2, "table")
                        End Select

                    ' Rows that belong to a match carry a nonzero Audit number. Any such row in
                    ' the selection refuses the whole delete; otherwise the shared tail deletes
                    ' the rows.
                    Case "General Ledger Only", "Bank Only"

38175:                  For Each rows In UltraGrid1.Selected.Rows
38180:                      If rows.Cells("Audit").Value <> 0 Then
38185:                          MessageBox.Show("Your selection includes matched records.  The system is unable to delete matched records." + vbCrLf + vbCrLf + "Please either: " + vbCrLf + "--Re-select only unmatched records, or" + vbCrLf + "--First unmatch (Actions>Unmatch Record) any matched records prior to deleting.", "Matched Records Selected")
38190:                          Exit Sub
                            End If
                        Next
                    ' General record reports first get the disablefeature6 permission check when
                    ' UAC is on, then a rule chosen by intSystemBRBAFSetting. Settings 1 and 3
                    ' refuse matched rows (Audit not 0) and leave the deletion to the shared tail.
                    ' Setting 2 with bolTransmittingwithACHorPosPay set does one of two things. It
                    ' either refuses transmitted ACH rows and falls through to the tail, or, when
                    ' that check is off, it archives and deletes the rows itself and exits.
                    Case "All Records", "All Records (All Text Fields)", "Issued Checks", "Stale Checks", "Stop Payments", "Matched Only", "Manually Added Records"

38215:                  If bolUsingUACSecurity = True Then
38220:                      Select Case intDatabase
                                ' The permission lookup for Jet works as in the profile branch,
                                ' but tests disablefeature6.
                                Case 1
38225:                              dsCheckSecurityPermissions.Clear()
38230:                              cmdCheckSecurityBRD.Connection = cnnhomebrd
38235:                              cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
38240:                              daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD

38245:                              daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
38250:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
38255:                                  MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied")
38260:                                  Exit Sub
                                    End If
                                ' The same disablefeature6 test runs on the SQL Server connection.
                                Case 2
38280:                              dsCheckSecurityPermissions.Clear()
38285:                              cmdCheckSecurityPermissions.Connection = cnnhome
38290:                              cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
38295:                              daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

38300:                              daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
38305:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
38310:                                  MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied")
38315:                                  Exit Sub
                                    End If
                            End Select

                        End If

38335:                  Select Case intSystemBRBAFSetting
                            ' Setting 1 applies the same matched-record rule as 'General Ledger
                            ' Only' and 'Bank Only'.
                            Case 1 'BRD
38340:                          For Each rows In UltraGrid1.Selected.Rows
38345:                              If rows.Cells("Audit").Value <> 0 Then
38350:                                  MessageBox.Show("Your selection includes matched records.  The system is unable to delete matched records." + vbCrLf + vbCrLf + "Please either: " + vbCrLf + "--Re-select only unmatched records, or" + vbCrLf + "--First unmatch (Actions>Unmatch Record) any matched records prior to deleting.", "Matched Records Selected")
38355:                                  Exit Sub
                                    End If
                                Next

                            ' If bolTransmittingwithACHorPosPay is False, setting 2 checks nothing
                            ' further and the shared tail deletes the rows.
                            Case 2
38380:                          If bolTransmittingwithACHorPosPay = True Then

38385:                              Dim bolACHdownloadcheck As Boolean

38390:                              Select Case intDatabase
                                        ' On back end 1 the transmitted-ACH check is always off,
                                        ' so Jet users always take the confirm, archive and delete
                                        ' path below.
                                        Case 1
38395:                                      bolACHdownloadcheck = False
                                        ' On back end 2 the check is on unless rsttblPersistent's
                                        ' UFileNameGL holds exactly ALLOWDELETE45256. A NULL there
                                        ' also turns it on. Example: a NULL or any other text
                                        ' gives True, and a selection with an ACH_Log above 0 is
                                        ' refused.
                                        Case 2
38405:                                      If rsttblPersistent.Fields("UFileNameGL").Value Is DBNull.Value Then
38410:                                          bolACHdownloadcheck = True
                                            Else
38420:                                          If rsttblPersistent.Fields("UFileNameGL").Value <> "ALLOWDELETE45256" Then
38425:                                              bolACHdownloadcheck = True
                                                Else
38435:                                              bolACHdownloadcheck = False
                                                End If
                                            End If
                                    End Select

38455:                              If bolACHdownloadcheck = True Then

38465:                                  For Each achRow As UltraGridRow In UltraGrid1.Selected.Rows
38470:                                      If achRow.Cells("ACH_Log").Value > 0 Then


38475:                                          MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted")
38480:                                          Exit Sub


                                            End If
                                        Next


                                    Else
38505:                                  Dim strdelete As DialogResult
38510:                                  strdelete = MessageBox.Show("You have selected " & UltraGrid1.Selected.Rows.Count & " records to delete.  Are you sure?", "Confirm Delete", MessageBoxButtons.YesNo)
38515:                                  If strdelete = DialogResult.No Then
38520:                                      MessageBox.Show("Delete Cancelled")
38525:                                      Exit Sub
                                        Else


38545:                                      For Each row As UltraGridRow In UltraGrid1.Selected.Rows

38550:                                          If row.Cells("ACH_LOG").Value <> 0 Then

                                                    ' Rows with a nonzero ACH_LOG are archived before
                                                    ' removal. strselect copies the row into
                                                    ' tbldeletedrecords, and the highest sourceseq there
                                                    ' is taken as the key of that new copy. The copy is
                                                    ' then stamped with the time, user name and machine
                                                    ' name, and only after that is the master row
                                                    ' deleted. The MAX lookup counts on the copy holding
                                                    ' the largest sourceseq, so the insert and the
                                                    ' lookup must stay next to each other.
                                                    Dim luimportsourceseq As Long 'importsource seq
38555:                                              luimportsourceseq = CLng(row.Cells("sourceseq").Value)
38560:                                              Dim lusourceseq As Long
38565:                                              Select Case intDatabase
                                                        ' Access/Jet needs the date as a #...# literal.
                                                        ' Date.Now is written month-first with the
                                                        ' invariant culture.
                                                        Case 1

38570:                                                      commandbrd.CommandType = CommandType.Text
38575:                                                      commandbrd.CommandText = strselect & "WHERE SOURCESEQ = " & luimportsourceseq & ";"
38580:                                                      commandbrd.ExecuteNonQuery()

38585:                                                      commandbrd.CommandText = "Select max(sourceseq) from tbldeletedrecords"
38590:                                                      lusourceseq = CLng(commandbrd.ExecuteScalar)

38595:                                                      commandbrd.CommandText = "Update tbldeletedrecords set fldLastModify_Date = #" & Date.Now.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#,fldLastModify_UserName = '" & Replace(Environment.UserName, "'", "''") & "' ,fldLastModify_Computername = '" & Environment.MachineName & "' where sourceseq = " & lusourceseq & ";"
38600:                                                      commandbrd.ExecuteNonQuery()

38605:                                                      commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & luimportsourceseq & ";"
38610:                                                      commandbrd.ExecuteNonQuery()


                                                        ' SQL Server gets the time as a quoted ISO 8601 text
                                                        ' (yyyy-MM-ddTHH:mm:ss, invariant culture), which
                                                        ' the server reads the same whatever date format the
                                                        ' session uses. The user name has its quotes
                                                        ' doubled, and the machine name is inserted as it
                                                        ' is.
                                                        Case 2
38620:                                                      command2.CommandType = CommandType.Text
38625:                                                      command2.CommandText = strselect & "WHERE SOURCESEQ = " & luimportsourceseq & ""
38630:                                                      command2.ExecuteNonQuery()

38635:                                                      command2.CommandText = "Select max(sourceseq) from tbldeletedrecords"
38640:                                                      lusourceseq = CLng(command2.ExecuteScalar)

38645:                                                      command2.CommandText = "Update tbldeletedrecords set fldLastModify_Date = '" & Date.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',fldLastModify_UserName = '" & Replace(Environment.UserName, "'", "''") & "' ,fldLastModify_Computername = '" & Environment.MachineName & "' where sourceseq = " & lusourceseq & ""
38650:                                                      command2.ExecuteNonQuery()

38655:                                                      command2.CommandText = "Delete from tblmasterboth where sourceseq = " & luimportsourceseq & ""
38660:                                                      command2.ExecuteNonQuery()

                                                    End Select

                                                Else

                                                    ' Rows never sent by ACH (ACH_LOG of 0) are deleted
                                                    ' outright, with no archive copy.
                                                    Dim lumastersourceseq As Long
38675:                                              lumastersourceseq = CLng(row.Cells("sourceseq").Value)
38680:                                              Select Case intDatabase
                                                        ' Jet deletes the master row by its sourceseq.
                                                        Case 1
38685:                                                      commandbrd.CommandType = CommandType.Text
38690:                                                      commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & lumastersourceseq & ";"
38695:                                                      commandbrd.ExecuteNonQuery()

                                                        ' SQL Server runs the same delete, and it accepts
                                                        ' the trailing semicolon as well.
                                                        Case 2
38705:                                                      command2.CommandType = CommandType.Text
38710:                                                      command2.CommandText = "Delete from tblmasterboth where sourceseq = " & lumastersourceseq & ";"
38715:                                                      command2.ExecuteNonQuery()
                                                    End Select

                                                End If

                                            Next

38735:                                      MessageBox.Show(UltraGrid1.Selected.Rows.Count & " record(s) have been deleted.", "Delete Successful")
38740:                                      cmdRun_Click(sender, e)

38745:                                      Exit Sub
                                        End If

                                    End If
                                Else

                                End If
                            ' Setting 3 uses the matched-record rule of setting 1 and has none of
                            ' the transmission logic of setting 2.
                            Case 3 'INV

38770:                          For Each rows In UltraGrid1.Selected.Rows
38775:                              If rows.Cells("Audit").Value <> 0 Then
38780:                                  MessageBox.Show("Your selection includes matched records.  The system is unable to delete matched records." + vbCrLf + vbCrLf + "Please either: " + vbCrLf + "--Re-select only unmatched records, or" + vbCrLf + "--First unmatch (Actions>Unmatch Record) any matched records prior to deleting.", "Matched Records Selected")
38785:                                  Exit Sub
                                    End If
                                Next
                        End Select
                    ' Layout deletion handles one row at a time. The row's fldlayoutpath is kept
                    ' in strrptpath. If that file is missing, Yes drops the entry anyway, and No
                    ' or Cancel stops. The file is removed only at the end of the method, after
                    ' the shared confirmation and only if it still exists, and ManageUserRpts then
                    ' reloads the list. When bolreportdelete is off, this branch checks nothing.
                    Case "Manage User Layouts"
38815:                  If bolreportdelete Then

38820:                      If UltraGrid1.Selected.Rows.Count > 1 Then
38825:                          MsgBox("Please only select one report to delete at a time.")
38830:                          Exit Sub
                            End If
38840:                      strrptpath = UltraGrid1.Selected.Rows(0).Cells("fldlayoutpath").Value.ToString()
                            'Confirm the file exists, if it does not, remove from system, but ask.
38845:                      If File.Exists(strrptpath) = False Then
38855:                          Dim strDelete As DialogResult
38860:                          strDelete = MsgBox("File not found.  Do you wish to remove the report from the list?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, "File Not Found")
38865:                          If strDelete = DialogResult.No Then
38870:                              MsgBox("Report Not Deleted.")
38875:                              Exit Sub
                                ElseIf strDelete = DialogResult.Cancel Then
38885:                              Exit Sub
                                End If
                            End If
                        End If
                    ' The untransmitted ACH report runs the disablefeature6 check first. After
                    ' that, only a row whose ACH_Log equals exactly 1 refuses the delete, and any
                    ' other value passes to the shared tail.
                    Case "Untransmitted ACH Records"

38910:                  If bolUsingUACSecurity = True Then
38915:                      Select Case intDatabase
                                ' The Jet permission lookup here is the same as in the general
                                ' record branch.
                                Case 1
38920:                              dsCheckSecurityPermissions.Clear()
38925:                              cmdCheckSecurityBRD.Connection = cnnhomebrd
38930:                              cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
38935:                              daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD

38940:                              daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
38945:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
38950:                                  MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied")
38955:                                  Exit Sub
                                    End If
                                ' The SQL Server permission lookup here is the same as in the
                                ' general record branch.
                                Case 2
38975:                              dsCheckSecurityPermissions.Clear()
38980:                              cmdCheckSecurityPermissions.Connection = cnnhome
38985:                              cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
38990:                              daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

38995:                              daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
39000:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
39005:                                  MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied")
39010:                                  Exit Sub
                                    End If
                            End Select

                        End If

39035:                  For Each achRow As UltraGridRow In UltraGrid1.Selected.Rows
39040:                      If achRow.Cells("ACH_Log").Value = 1 Then


39045:                          MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted")
39050:                          Exit Sub

                            End If
                        Next


                    ' CTX records are deleted directly after one Yes/No question. For each row,
                    ' the master row is deleted by its sourceseq cell, and its detail rows in
                    ' tblachctx_detail_permanent are deleted by the row's sourcesq cell. The
                    ' report is then rerun and the method exits, so the shared tail is skipped.
                    ' fldImportSourceseq is read into I3 but does not take part in these two
                    ' deletes.
                    Case "Untransmitted CTX Records"
39075:                  Dim strdelete As DialogResult
39080:                  strdelete = MessageBox.Show("You have selected " & UltraGrid1.Selected.Rows.Count & " records to delete.  Are you sure?", "Confirm Delete", MessageBoxButtons.YesNo)
39085:                  If strdelete = DialogResult.No Then
39090:                      MessageBox.Show("Delete Cancelled")
39095:                      Exit Sub
                        Else
39105:                      Dim intcounter As Integer

                            ' VARSCount stores the selection size before the loop, and the final
                            ' message reports it.
                            Dim VARSCount As Integer


39110:                      intcounter = 0
39115:                      VARSCount = UltraGrid1.Selected.Rows.Count


                            ' This pre-pass tests every selected row before any delete runs. A
                            ' transmitted row late in the selection therefore stops the delete
                            ' before earlier rows are removed.
                            For Each chkRow As UltraGridRow In UltraGrid1.Selected.Rows
                                If chkRow.Cells("ACH_Log").Value = 1 Then
                                    MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted")
                                    Exit Sub
                                End If
                            Next

39125:                      For Each ctxRow As UltraGridRow In UltraGrid1.Selected.Rows
39130:                          If ctxRow.Cells("ACH_Log").Value = 1 Then
39135:                              MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted")
39140:                              Exit Sub
                                End If


39150:                          Dim I1 As Integer = 0
39155:                          Dim I2 As Integer = 0


39160:                          I2 = ctxRow.Cells("sourceseq").Value
39165:                          I1 = ctxRow.Cells("sourcesq").Value
39170:                          I3 = ctxRow.Cells("fldImportSourceseq").Value
39175:                          Dim strSQL2, strSQLdelete As String

39180:                          strSQL2 = "Delete From tblmasterboth where sourceseq = " & I2 & ""

39190:                          strSQLdelete = "Delete from tblachctx_detail_permanent where sourcesq = " & I1 & ""
39195:                          Select Case intDatabase
                                    ' The master row is deleted first and its CTX detail rows
                                    ' second, both through commandbrd.
                                    Case 1
                                        'With the line below, delete the ctx records in the tblmasterboth
39200:                                  commandbrd.CommandType = CommandType.Text
39205:                                  commandbrd.CommandText = strSQL2
39210:                                  commandbrd.ExecuteNonQuery()
39215:                                  commandbrd.CommandText = strSQLdelete
39220:                                  commandbrd.ExecuteNonQuery()
                                    ' SQL Server runs the same two deletes in the same order
                                    ' through command2.
                                    Case 2
39230:                                  command2.CommandType = CommandType.Text
39235:                                  command2.CommandText = strSQL2
39240:                                  command2.ExecuteNonQuery()
39245:                                  command2.CommandType = CommandType.Text
39250:                                  command2.CommandText = strSQLdelete
39255:                                  command2.ExecuteNonQuery()

                                End Select
                            Next


39275:                      MessageBox.Show("" & VARSCount & " records have been deleted")
39280:                      cmdRun_Click(sender, e)

39285:                      Exit Sub
                        End If

                    ' This report deletes directly, like the setting-2 path of the general record
                    ' reports. After one Yes/No question, rows with a nonzero ACH_LOG are archived
                    ' into tbldeletedrecords and stamped before the master row is removed, and the
                    ' other rows are simply deleted. The report is rerun and the method exits, so
                    ' the shared tail is skipped. The count in the message is read from the grid
                    ' selection after the database deletes.
                    Case "Delete Records"
39295:                  Dim strdelete As DialogResult
39300:                  strdelete = MessageBox.Show("You have selected " & UltraGrid1.Selected.Rows.Count & " records to delete.  Are you sure?", "Confirm Delete", MessageBoxButtons.YesNo)
39305:                  If strdelete = DialogResult.No Then
39310:                      MessageBox.Show("Delete Cancelled")
39315:                      Exit Sub
                        Else

39335:                      For Each row As UltraGridRow In UltraGrid1.Selected.Rows

39340:                          If row.Cells("ACH_LOG").Value <> 0 Then

                                    ' lumastersourceseq is the key of the master row;
                                    ' luACHsourceseq receives the key of its archived copy.
                                    Dim lumastersourceseq As Long
                                    Dim luACHsourceseq As Long
39345:                              lumastersourceseq = CLng(row.Cells("sourceseq").Value)


39355:                              Select Case intDatabase
                                        ' On Jet, the steps run in this order: insert the copy,
                                        ' read MAX(sourceseq) of tbldeletedrecords as its key,
                                        ' stamp it with a #...# date, and then delete the master
                                        ' row.
                                        Case 1

39360:                                      commandbrd.CommandType = CommandType.Text
39365:                                      commandbrd.CommandText = strselect & "WHERE SOURCESEQ = " & lumastersourceseq & ";"
39370:                                      commandbrd.ExecuteNonQuery()

39375:                                      commandbrd.CommandText = "Select max(sourceseq) from tbldeletedrecords"
39380:                                      luACHsourceseq = CLng(commandbrd.ExecuteScalar)

39385:                                      commandbrd.CommandText = "Update tbldeletedrecords set fldLastModify_Date = #" & Date.Now.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#,fldLastModify_UserName = '" & Replace(Environment.UserName, "'", "''") & "' ,fldLastModify_Computername = '" & Environment.MachineName & "' where sourceseq = " & luACHsourceseq & ";"
39390:                                      commandbrd.ExecuteNonQuery()

39395:                                      commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & lumastersourceseq & ";"
39400:                                      commandbrd.ExecuteNonQuery()


                                        ' The SQL Server steps run in the same order, with the
                                        ' date as quoted ISO text.
                                        Case 2

39410:                                      command2.CommandType = CommandType.Text
39415:                                      command2.CommandText = strselect & "WHERE SOURCESEQ = " & lumastersourceseq & ""
39420:                                      command2.ExecuteNonQuery()

39425:                                      command2.CommandText = "Select max(sourceseq) from tbldeletedrecords"
39430:                                      luACHsourceseq = CLng(command2.ExecuteScalar)

39435:                                      command2.CommandText = "Update tbldeletedrecords set fldLastModify_Date = '" & Date.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',fldLastModify_UserName = '" & Replace(Environment.UserName, "'", "''") & "' ,fldLastModify_Computername = '" & Environment.MachineName & "' where sourceseq = " & luACHsourceseq & ""
39440:                                      command2.ExecuteNonQuery()

39445:                                      command2.CommandText = "Delete from tblmasterboth where sourceseq = " & lumastersourceseq & ""
39450:                                      command2.ExecuteNonQuery()
                                    End Select
                                Else

                                    ' Rows without an ACH_LOG entry are deleted by sourceseq
                                    ' alone, with no archive copy.
                                    Dim lumastersourceseq As Long
39465:                              lumastersourceseq = CLng(row.Cells("sourceseq").Value)
39470:                              Select Case intDatabase
                                        ' Only CommandText is set, so commandbrd keeps the text
                                        ' command type from earlier statements.
                                        Case 1


39475:                                      commandbrd.CommandText = "Delete from tblmasterboth where sourceseq = " & lumastersourceseq & ";"
39480:                                      commandbrd.ExecuteNonQuery()

                                        ' The SQL Server counterpart also sets only CommandText.
                                        Case 2
39490:                                      command2.CommandText = "Delete from tblmasterboth where sourceseq = " & lumastersourceseq & ";"
39495:                                      command2.ExecuteNonQuery()

                                    End Select

                                End If

                            Next

39515:                      MessageBox.Show(UltraGrid1.Selected.Rows.Count & " record(s) have been deleted.", "Delete Successful")

39520:                      cmdRun_Click(sender, e)

39525:                      Exit Sub
                        End If

                    ' Import deletion needs disablefeature5 under UAC. Settings 1 and 3 accept one
                    ' selected import and set bolimportlog. They store its importno in
                    ' ImportNumberToDelete and its fldorigin in strImportCategory, then jump to
                    ' the tail, which deletes the import in the database. Setting 2 stores the
                    ' number in intimport instead. With transmission on, it first loads the
                    ' import's rows and may refuse the delete.
                    Case "Import Logs"
39535:                  If bolUsingUACSecurity = True Then
39540:                      Select Case intDatabase
                                ' The Jet lookup tests disablefeature5.
                                Case 1
39545:                              dsCheckSecurityPermissions.Clear()
39550:                              cmdCheckSecurityBRD.Connection = cnnhomebrd
39555:                              cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
39560:                              daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD

39565:                              daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
39570:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
39575:                                  MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied")
39580:                                  Exit Sub
                                    End If
                                ' The SQL Server lookup tests the same disablefeature5 column.
                                Case 2
39600:                              dsCheckSecurityPermissions.Clear()
39605:                              cmdCheckSecurityPermissions.Connection = cnnhome
39610:                              cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
39615:                              daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

39620:                              daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
39625:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
39630:                                  MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied")
39635:                                  Exit Sub
                                    End If
                            End Select

                        End If
39655:                  Select Case intSystemBRBAFSetting
                            ' For settings 1 and 3, the tail's import deletion uses
                            ' ImportNumberToDelete, not intimport.
                            Case 1, 3 ' BRD & INV
39660:                          If UltraGrid1.Selected.Rows.Count > 1 Then
39665:                              MsgBox("Please only select one import at a time")
39670:                              Exit Sub

                                Else
39680:                              bolimportlog = True
39685:                              ImportNumberToDelete = UltraGrid1.Selected.Rows(0).Cells("importno").Value
39690:                              strImportCategory = UltraGrid1.Selected.Rows(0).Cells("fldorigin").Value

39695:                              GoTo zdeletelogsection
                                End If
                            ' For setting 2 with transmission on, one import is required. On back
                            ' end 2, any of its rows with ACH_Log above 0 refuses the delete
                            ' unless UFileNameGL is ALLOWDELETE45256. Without transmission, the
                            ' import number is stored and control jumps to the tail.
                            Case 2 'BAF
39705:                          If bolTransmittingwithACHorPosPay = True Then
39710:                              If UltraGrid1.Selected.Rows.Count > 1 Then
39715:                                  MsgBox("Please only select one import")
39720:                                  Exit Sub
                                    End If

39730:                              intimport = UltraGrid1.Selected.Rows(0).Cells("Importno").Value
39735:                              bolimportlog = True
39740:                              Select Case intDatabase
                                        ' The import's rows are loaded into a new dsrecordsbrd
                                        ' together with their schema. An OleDbCommandBuilder is
                                        ' attached to daRecordsbrd, so later Update calls on that
                                        ' adapter get generated commands.
                                        Case 1
39745:                                      commandbrd.CommandType = CommandType.Text
39750:                                      commandbrd.CommandText = "Select sourceseq, ACH_Log, importno from tblmasterboth where importno = " & intimport & ""
39755:                                      dsrecordsbrd = New DataSet
39760:                                      daRecordsbrd.SelectCommand = commandbrd
39765:                                      daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source)
39770:                                      daRecordsbrd.Fill(dsrecordsbrd)
39775:                                      cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)

                                            Dim row As DataRow
                                            ' On back end 1, numcount and the ACH_Log test in this
                                            ' loop lead to no refusal.
                                            Dim numcount As Integer
39785:                                      numcount = dsrecordsbrd.Tables("Table").Rows.Count
39790:                                      For Each row In dsrecordsbrd.Tables("Table").Rows

39795:                                          If row.Item("ACH_Log") > 0 Then
                                                Else
                                                End If
                                            Next

                                        ' On SQL Server, appending an empty string turns a NULL
                                        ' UFileNameGL into empty text before it is compared with
                                        ' ALLOWDELETE45256. So a NULL value, like any other text,
                                        ' means transmitted rows refuse the import.
                                        Case 2
39820:                                      command2.CommandType = CommandType.Text
39825:                                      command2.CommandText = "Select sourceseq, ACH_Log, importno from tblmasterboth where importno = " & intimport & ""
39830:                                      dsRecords = New DataSet
39835:                                      daRecords.SelectCommand = command2
39840:                                      daRecords.FillSchema(dsRecords, SchemaType.Source)
39845:                                      daRecords.Fill(dsRecords)
39850:                                      cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)

                                            Dim row As DataRow
                                            ' numcount receives the row count and is not read
                                            ' again in this method.
                                            Dim numcount As Integer
39860:                                      numcount = dsRecords.Tables("Table").Rows.Count
39865:                                      For Each row In dsRecords.Tables("Table").Rows

39870:                                          If row.Item("ACH_Log") > 0 Then
39875:                                              If rsttblPersistent.Fields("UFileNameGL").Value & "" = "ALLOWDELETE45256" Then

                                                    Else
39885:                                                  MessageBox.Show("You have selected an import which has records that have been transmitted.  This import cannot be deleted")
39890:                                                  Exit Sub

                                                    End If
                                                Else
                                                End If
                                            Next
                                    End Select

                                Else
39930:                              If UltraGrid1.Selected.Rows.Count > 1 Then
39935:                                  MsgBox("Please only select one import")
39940:                                  Exit Sub
                                    Else
39950:                                  intimport = UltraGrid1.Selected.Rows(0).Cells("Importno").Value
39955:                                  bolimportlog = True
39960:                                  GoTo zdeletelogsection
                                    End If
                                End If

                        End Select

                    Case "All Records"
39980:                  If bolUsingUACSecurity = True Then
39985:                      Select Case intDatabase
                                Case 1
39990:                              dsCheckSecurityPermissions.Clear()
39995:                              cmdCheckSecurityBRD.Connection = cnnhomebrd
40000:                              cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
40005:                              daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD

40010:                              daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
40015:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
40020:                                  MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied")
40025:                                  Exit Sub
                                    End If
                                Case 2
40045:                              dsCheckSecurityPermissions.Clear()
40050:                              cmdCheckSecurityPermissions.Connection = cnnhome
40055:                              cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
40060:                              daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

40065:                              daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
40070:                              If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature6") = False Then
40075:                                  MessageBox.Show("You do not have appropriate permission to delete a record.", "Permission Denied")
40080:                                  Exit Sub
                                    End If
                            End Select

                        End If
40100:                  If bolTransmittingwithACHorPosPay = True Then

40110:                      For Each achRow As UltraGridRow In UltraGrid1.Selected.Rows
40115:                          If achRow.Cells("ACH_Log").Value = 1 Then


40120:                              MsgBox("You have selected an ACH Record that has been transmitted.  These records cannot be deleted")
40125:                              Exit Sub

                                End If
                            Next
                        Else

                        End If
                    ' Rows of this report are deleted from the grid and saved at once through the
                    ' adapter of the active back end. The method then exits without the shared
                    ' confirmation.
                    Case "In process - integration only"
40160:                  UltraGrid1.DeleteSelectedRows()
40165:                  Select Case intDatabase
                            ' Jet saves dsrecordsbrd's Table through daRecordsbrd.
                            Case 1

40170:                          daRecordsbrd.Update(dsrecordsbrd, "Table")
40175:                          Exit Sub

                            ' SQL Server saves ds2's Table through da2.
                            Case 2

40185:                          da2.Update(ds2, "Table")
40190:                          Exit Sub

                        End Select
                End Select

' Shared tail for every branch that did not exit on its own: the report checks above only reject,
' and the deletion happens here. It is also the GoTo target of the "Import Logs" branch.
' The grid first asks, as it does before it deletes rows: a Yes sets bolUGdelselectedrows and
' bolAllowDelete, and DeleteSelectedRows removes the rows from the grid; No ends here. Database
' work for imports and the final dataset save then also require bolAllowDelete. bolimportlog, cleared at the top of every click, is the only
' switch between deleting a whole import and saving plain row deletions.
zdeletelogsection:
            ' The row count in the question is read before DeleteSelectedRows, so it is the size
            ' of the selection the user made.
            bolUGdelselectedrows = MessageBox.Show("You have selected " & UltraGrid1.Selected.Rows.Count & " row(s) for deletion." & vbCrLf & "Choose Yes to delete the row(s) or No to exit.", "Delete Rows", MessageBoxButtons.YesNo) = DialogResult.Yes
            bolAllowDelete = bolUGdelselectedrows
            If bolUGdelselectedrows = False Then Exit Sub
40205:          UltraGrid1.DeleteSelectedRows()

40210:          If bolUGdelselectedrows = False Then
40215:              Exit Sub
                End If
40230:          If bolAllowDelete = True Then

40235:              Select Case intSystemBRBAFSetting

                        ' Settings 1 and 3 delete an import in the database only when the 'Import
                        ' Logs' branch has set bolimportlog. Otherwise only the adapter update at
                        ' the end saves the grid deletion.
                        Case 1, 3 'BRD and INV
40240:                      If bolimportlog = True Then
40245:                          Select Case intDatabase
                                    ' On Jet, ADODB commands on cnnhomeADODB run in a fixed order.
                                    ' First col2 is cleared everywhere and the import's rows are
                                    ' flagged with col2. Then tblTemp is rebuilt with the Audit
                                    ' numbers of the flagged matched rows. Next, every row that
                                    ' shares one of those numbers is unmatched, and finally the
                                    ' flagged rows are deleted. Example: a row of import 7 with
                                    ' Audit 42 is matched to a row of import 3; that import-3 row
                                    ' gets Audit 0 and status Unmatched, and then the import-7
                                    ' rows go.
                                    Case 1
40250:                                  Select Case intDatabase
                                            ' Jet writes the col2 flag as True/False.
                                            Case 1
40255:                                          strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = False WHERE ((tblmasterboth.col2)=True)"
                                            ' The SQL Server form writes the flag as 1/0.
                                            Case 2
40265:                                          strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = 0 WHERE ((tblmasterboth.col2)=1)"
                                        End Select

40275:                                  cmdadodb.ActiveConnection = Nothing
40280:                                  cmdadodb = New ADODB.Command
40285:                                  cmdadodb.ActiveConnection = cnnhomeADODB
40290:                                  cmdadodb.CommandText = strSQL
40295:                                  cmdadodb.Execute()

40300:                                  Select Case intDatabase
                                            ' After the clear above, only the rows of
                                            ' ImportNumberToDelete end up with col2 set.
                                            Case 1
40305:                                          strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = True WHERE (((tblmasterboth.ImportNo)= " & ImportNumberToDelete & "));"
                                            ' The SQL Server form flags the rows with 1.
                                            Case 2
40315:                                          strSQL = "UPDATE tblmasterboth SET tblmasterboth.col2 = 1 WHERE (((tblmasterboth.ImportNo)= " & ImportNumberToDelete & "))"
                                        End Select

                                        'Update records to col2 = True based on the import number
40325:                                  cmdadodb.ActiveConnection = Nothing
40330:                                  cmdadodb = New ADODB.Command
40335:                                  cmdadodb.Name = "AppendTemp"
40340:                                  cmdadodb.ActiveConnection = cnnhomeADODB
40345:                                  cmdadodb.CommandText = strSQL
40350:                                  cmdadodb.Execute()

40355:                                  cmdadodb.ActiveConnection = Nothing
40360:                                  Select Case intDatabase
                                            ' tblTemp is emptied, so Audit numbers from an earlier
                                            ' import deletion cannot unmatch unrelated rows.
                                            Case 1
40365:                                          strSQL = "DELETE tblTemp.* FROM tblTemp;"
                                            ' SQL Server uses plain DELETE FROM, with no column
                                            ' list.
                                            Case 2
40375:                                          strSQL = "DELETE FROM tblTemp"

                                        End Select

40385:                                  cmdadodb = New ADODB.Command
40390:                                  cmdadodb.Name = "DeleteTemp"
40395:                                  cmdadodb.ActiveConnection = cnnhomeADODB
40400:                                  cmdadodb.CommandText = strSQL
40405:                                  cmdadodb.Execute()

40410:                                  cmdadodb.ActiveConnection = Nothing
40415:                                  Select Case intDatabase
                                            ' GROUP BY on Audit together with the col2 filter puts
                                            ' each nonzero Audit number of the flagged rows into
                                            ' tblTemp once. This keeps the unmatch join below from
                                            ' matching a row several times.
                                            Case 1
40420:                                          strSQL = "INSERT INTO tblTemp ( Audit ) SELECT tblmasterboth.Audit From tblmasterboth GROUP BY tblmasterboth.Audit, tblmasterboth.col2 HAVING (((tblmasterboth.col2)=True) AND ((tblmasterboth.Audit)<>0));"
                                            ' On SQL Server, col2 is converted to int for the
                                            ' grouping and the filter, and the result is the same
                                            ' set of distinct Audit numbers.
                                            Case 2
40430:                                          strSQL = "INSERT INTO tblTemp ( Audit ) SELECT tblmasterboth.Audit From tblmasterboth GROUP BY tblmasterboth.Audit, convert(int, tblmasterboth.col2)HAVING (convert(int, tblmasterboth.col2)=1 AND tblmasterboth.Audit <> 0)"
                                        End Select

40440:                                  cmdadodb = New ADODB.Command
40445:                                  With cmdadodb
40450:                                      .Name = "AppendAudittoTemp"
40455:                                      .ActiveConnection = cnnhomeADODB
40460:                                      .CommandText = strSQL
40465:                                      .Execute()

                                        End With

40475:                                  cmdadodb.ActiveConnection = Nothing
40480:                                  Select Case intDatabase
                                            ' Every row whose Audit is in tblTemp is reset. Audit,
                                            ' PeriodMatch, RecRunLog and RecStmtCat become 0,
                                            ' MatchStatus becomes NULL, and fldStatus becomes
                                            ' 'Unmatched'. This includes the flagged rows, which
                                            ' the next statement deletes.
                                            Case 1
40485:                                          strSQL = "UPDATE tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit SET tblmasterboth.Audit = 0, tblmasterboth.PeriodMatch = 0, tblmasterboth.RecRunLog = 0, tblmasterboth.RecStmtCat = 0, tblmasterboth.MatchStatus = Null, tblmasterboth.fldStatus = 'Unmatched';"

                                            ' SQL Server takes the join in an UPDATE ... FROM
                                            ' clause, while Jet puts INNER JOIN before SET.
                                            Case 2
40495:                                          strSQL = "UPDATE tblmasterboth SET tblmasterboth.Audit = 0, tblmasterboth.PeriodMatch = 0, tblmasterboth.RecRunLog = 0, tblmasterboth.RecStmtCat = 0, tblmasterboth.MatchStatus = Null, tblmasterboth.fldStatus = 'Unmatched' FROM tblmasterboth INNER JOIN tblTemp ON tblmasterboth.audit = tblTemp.audit"

                                        End Select

40505:                                  cmdadodb = New ADODB.Command
40510:                                  With cmdadodb
40515:                                      .Name = "Unmatch"
40520:                                      .ActiveConnection = cnnhomeADODB
40525:                                      .CommandText = strSQL
40530:                                      .Execute()

                                        End With

40540:                                  cmdadodb.ActiveConnection = Nothing
40545:                                  Select Case intDatabase
                                            ' This deletes the flagged rows. Jet's DELETE form
                                            ' names the table's fields.
                                            Case 1
40550:                                          strSQL = "DELETE tblmasterboth.*, tblmasterboth.col2 From tblmasterboth WHERE (((tblmasterboth.col2)=True));"
                                            ' SQL Server names only the table.
                                            Case 2
40560:                                          strSQL = "DELETE From tblmasterboth WHERE (((tblmasterboth.col2)=1));"
                                        End Select

40570:                                  cmdadodb = New ADODB.Command
40575:                                  With cmdadodb
40580:                                      .Name = "Delete"
40585:                                      .ActiveConnection = cnnhomeADODB
40590:                                      .CommandText = strSQL
40595:                                      .Execute()

                                        End With

40600:                                  cmdadodb.ActiveConnection = Nothing
                                    ' Back end 2 hands the import deletion to stored procedures
                                    ' run in order on cnnhome with intcommandtimeout. Only
                                    ' sp_netsp2 gets a parameter, the import number.
                                    ' Parameters.Clear after it keeps the later procedures from
                                    ' receiving that parameter. If rsttblPersistent's Text1 equals
                                    ' FENVIVIKMASTER, CEVEvent is raised first with the import
                                    ' number and DELETEIMPORT321, and its handlers run before the
                                    ' procedures.
                                    Case 2


40610:                                  Dim stgtext As String
40615:                                  stgtext = rsttblPersistent.Fields("Text1").Value & ""
40620:                                  If Len(stgtext) < 1 Then
                                        Else

40630:                                      If stgtext = "FENVIVIKMASTER" Then
40635:                                          RaiseEvent CEVEvent(ImportNumberToDelete, "DELETEIMPORT321", "")
                                            End If
                                        End If

40650:                                  cmd2.Connection = cnnhome
40655:                                  cmd2.CommandType = CommandType.StoredProcedure
40660:                                  cmd2.CommandTimeout = intcommandtimeout
40665:                                  cmd2.CommandText = "sp_netSP1"
40670:                                  cmd2.ExecuteNonQuery()
40675:                                  cmd2.CommandText = "sp_netsp2"


40680:                                  cmd2.Parameters.AddWithValue("@intimportnumber", ImportNumberToDelete)
40685:                                  cmd2.ExecuteNonQuery()
40690:                                  cmd2.Parameters.Clear()

40695:                                  cmd2.CommandText = "sp_netsp3"
40700:                                  cmd2.ExecuteNonQuery()

40705:                                  cmd2.CommandText = "sp_netsp4"
40710:                                  cmd2.ExecuteNonQuery()

40715:                                  cmd2.CommandText = "sp_netsp5"
40720:                                  cmd2.ExecuteNonQuery()

40725:                                  cmd2.CommandText = "sp_netsp6"
40730:                                  cmd2.ExecuteNonQuery()

                                End Select
                            End If
                        ' Setting 2 deletes the import row by row through datasets. With
                        ' transmission on, rows with ACH_Log above 0 are archived into
                        ' tbldeletedrecords and stamped first. CTX rows (Class_3_Letters = 'CTX')
                        ' first lose their detail rows in tblACHCTX_Detail_Permanent. All
                        ' master-row deletions are saved with one Update, and then the import's
                        ' tblimportlogbank row is deleted.
                        Case 2 'BAF
40755:                      If bolTransmittingwithACHorPosPay = True Then

40760:                          If bolimportlog = True Then
40765:                              Select Case intDatabase
                                        ' FillSchema before Fill gives the table its key from the
                                        ' database, which the command builder needs to generate
                                        ' the DELETE that Update uses.
                                        Case 1

40770:                                      commandbrd.CommandText = "Select sourceseq, ACH_Log, fldImportSourceSeq, Class_3_Letters, importno from tblmasterboth where importno = " & intimport & ""
40775:                                      dsrecordsbrd = New DataSet
40780:                                      daRecordsbrd.SelectCommand = commandbrd
40785:                                      daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source)
40790:                                      daRecordsbrd.Fill(dsrecordsbrd)
40795:                                      cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)

                                            ' Delete only marks each filled row as Deleted, so the
                                            ' Rows collection keeps its size during the For Each.
                                            ' The rows leave the database at the
                                            ' daRecordsbrd.Update after the loop.
                                            Dim rowbrd As DataRow
                                            Dim numcountbrd As Integer
40805:                                      numcountbrd = dsrecordsbrd.Tables("Table").Rows.Count

40810:                                      For Each rowbrd In dsrecordsbrd.Tables("Table").Rows

40815:                                          If rowbrd.Item("ACH_Log") > 0 Then

                                                    ' luACHsourceseq is the master row's key;
                                                    ' ludeletedsourceseq receives the archived copy's
                                                    ' key, read as MAX(sourceseq) just after the insert.
                                                    Dim luACHsourceseq As Long
                                                    Dim ludeletedsourceseq As Long
40820:                                              luACHsourceseq = rowbrd.Item("sourceseq")


40830:                                              cmdDeleteBrd.Connection = cnnhomebrd
40835:                                              cmdDeleteBrd.CommandType = CommandType.Text
40840:                                              cmdDeleteBrd.CommandText = strselect & "WHERE SOURCESEQ = " & luACHsourceseq & ";"
40845:                                              cmdDeleteBrd.ExecuteNonQuery()

40850:                                              cmdDeleteBrd.CommandText = "Select max(sourceseq) from tbldeletedrecords"
40855:                                              ludeletedsourceseq = CLng(cmdDeleteBrd.ExecuteScalar)

40860:                                              cmdDeleteBrd.CommandText = "Update tbldeletedrecords set fldLastModify_Date = #" & Date.Now.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#,fldLastModify_UserName = '" & Replace(Environment.UserName, "'", "''") & "' ,fldLastModify_Computername = '" & Environment.MachineName & "' where sourceseq = " & ludeletedsourceseq & ";"
40865:                                              cmdDeleteBrd.ExecuteNonQuery()

40870:                                              rowbrd.Delete()


                                                Else
40880:                                              If rowbrd.Item("Class_3_Letters") Is DBNull.Value = True Then
                                                    Else
40890:                                                  If rowbrd.Item("Class_3_Letters") = "CTX" Then

40895:                                                      I3 = rowbrd.Item("fldImportSourceSeq")
40900:                                                      cmdDeleteBrd.Connection = cnnhomebrd
40905:                                                      cmdDeleteBrd.CommandText = "Delete from tblACHCTX_Detail_Permanent where fldimportsourceseq = " & I3 & ""
40910:                                                      cmdDeleteBrd.ExecuteNonQuery()

                                                        Else

                                                        End If
                                                    End If

40930:                                              rowbrd.Delete()
                                                End If
                                            Next

40945:                                      daRecordsbrd.Update(dsrecordsbrd, "Table")
40950:                                      commandbrd.CommandText = "Select * from tblimportlogbank where importno = " & intimport & ""
40955:                                      dsrecordsbrd = New DataSet
40960:                                      daRecordsbrd.SelectCommand = commandbrd
40965:                                      daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source)
40970:                                      daRecordsbrd.Fill(dsrecordsbrd)
40975:                                      cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
40980:                                      dsrecordsbrd.Tables("table").Rows(0).Delete()
40985:                                      daRecordsbrd.Update(dsrecordsbrd, "table")

                                        ' The SQL Server path runs the same archive, CTX cleanup
                                        ' and delete steps through cmdDeleteSql on cnnhome, with
                                        ' ISO dates. Rows(0) of tblimportlogbank expects a log row
                                        ' for intimport; with none, an exception reaches the Catch
                                        ' block after the master rows have been saved.
                                        Case 2
40995:                                      command2.CommandType = CommandType.Text
41000:                                      command2.CommandText = "Select sourceseq, ACH_Log, fldImportSourceSeq, Class_3_Letters, importno from tblmasterboth where importno = " & intimport & ""
41005:                                      dsRecords = New DataSet
41010:                                      daRecords.SelectCommand = command2
41015:                                      daRecords.FillSchema(dsRecords, SchemaType.Source)
41020:                                      daRecords.Fill(dsRecords)
41025:                                      cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)

                                            ' A null Class_3_Letters skips the CTX cleanup, and
                                            ' the row is still deleted.
                                            Dim row As DataRow
41035:                                      cmdDeleteSql.Connection = cnnhome

41040:                                      For Each row In dsRecords.Tables("Table").Rows

41045:                                          If row.Item("ACH_Log") > 0 Then

                                                    Dim luACHsourceseq As Long
                                                    Dim ludeletedsourceseq As Long
41050:                                              luACHsourceseq = row.Item("sourceseq")
41060:                                              cmdDeleteSql.Connection = cnnhome
41065:                                              cmdDeleteSql.CommandType = CommandType.Text
41070:                                              cmdDeleteSql.CommandText = strselect & "WHERE SOURCESEQ = " & luACHsourceseq & ""
41075:                                              cmdDeleteSql.ExecuteNonQuery()

41080:                                              cmdDeleteSql.CommandText = "Select max(sourceseq) from tbldeletedrecords"
41085:                                              ludeletedsourceseq = CLng(cmdDeleteSql.ExecuteScalar)

41090:                                              cmdDeleteSql.CommandText = "Update tbldeletedrecords set fldLastModify_Date = '" & Date.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',fldLastModify_UserName = '" & Replace(Environment.UserName, "'", "''") & "' ,fldLastModify_Computername = '" & Environment.MachineName & "' where sourceseq = " & ludeletedsourceseq & ""
41095:                                              cmdDeleteSql.ExecuteNonQuery()

41100:                                              row.Delete()


                                                Else
41110:                                              If row.Item("Class_3_Letters") Is DBNull.Value = True Then
                                                    Else
41120:                                                  If row.Item("Class_3_Letters") = "CTX" Then

41125:                                                      I3 = row.Item("fldImportSourceSeq")
41130:                                                      cmdDeleteSql.CommandText = "Delete from tblACHCTX_Detail_Permanent where fldimportsourceseq = " & I3 & ""
41135:                                                      cmdDeleteSql.ExecuteNonQuery()

                                                        Else

                                                        End If
                                                    End If

41155:                                              row.Delete()

                                                End If

                                            Next

41170:                                      daRecords.Update(dsRecords, "Table")
41175:                                      command2.CommandText = "Select * from tblimportlogbank where importno = " & intimport & ""
41180:                                      dsRecords = New DataSet
41185:                                      daRecords.SelectCommand = command2
41190:                                      daRecords.FillSchema(dsRecords, SchemaType.Source)
41195:                                      daRecords.Fill(dsRecords)
41200:                                      cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)
41205:                                      dsRecords.Tables("table").Rows(0).Delete()
41210:                                      daRecords.Update(dsRecords, "table")

                                    End Select
                                End If

                            Else

41230:                          If bolimportlog = True Then
41235:                              Select Case intDatabase
                                        ' Without transmission, every master row of the import is
                                        ' marked deleted and saved, and then its tblimportlogbank
                                        ' row is deleted. This path makes no archive copy and does
                                        ' no CTX cleanup.
                                        Case 1
41240:                                      commandbrd.CommandType = CommandType.Text
41245:                                      commandbrd.CommandText = "Select sourceseq, importno from tblmasterboth where importno = " & intimport & ""
41250:                                      dsrecordsbrd = New DataSet
41255:                                      daRecordsbrd.SelectCommand = commandbrd
41260:                                      daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source)
41265:                                      daRecordsbrd.Fill(dsrecordsbrd)
41270:                                      cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)

                                            ' Each filled row is only marked for deletion, so
                                            ' deleting inside the For Each is allowed.
                                            Dim rowbrd As DataRow
41280:                                      For Each rowbrd In dsrecordsbrd.Tables("table").Rows
41285:                                          rowbrd.Delete()
                                            Next
41295:                                      daRecordsbrd.Update(dsrecordsbrd, "table")
41300:                                      commandbrd.CommandText = "select * from tblimportlogbank where importno = " & intimport & ""
41305:                                      dsrecordsbrd = New DataSet
41310:                                      daRecordsbrd.SelectCommand = commandbrd
41315:                                      daRecordsbrd.FillSchema(dsrecordsbrd, SchemaType.Source)
41320:                                      daRecordsbrd.Fill(dsrecordsbrd)
41325:                                      cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
41330:                                      dsrecordsbrd.Tables("table").Rows(0).Delete()
41335:                                      daRecordsbrd.Update(dsrecordsbrd, "table")

                                        ' SQL Server makes the same two saves through daRecords
                                        ' and a SqlCommandBuilder.
                                        Case 2
41345:                                      command2.CommandType = CommandType.Text
41350:                                      command2.CommandText = "Select sourceseq, importno from tblmasterboth where importno = " & intimport & ""
41355:                                      dsRecords = New DataSet
41360:                                      daRecords.SelectCommand = command2
41365:                                      daRecords.FillSchema(dsRecords, SchemaType.Source)
41370:                                      daRecords.Fill(dsRecords)
41375:                                      cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)

                                            Dim row As DataRow
                                            ' numcount is filled and not read again.
                                            Dim numcount As Integer
41385:                                      numcount = dsRecords.Tables("Table").Rows.Count

41390:                                      For Each row In dsRecords.Tables("table").Rows
41395:                                          row.Delete()
                                            Next
41405:                                      daRecords.Update(dsRecords, "table")
41410:                                      command2.CommandText = "Select * from tblimportlogbank where importno = " & intimport & ""
41415:                                      dsRecords = New DataSet
41420:                                      daRecords.SelectCommand = command2
41425:                                      daRecords.FillSchema(dsRecords, SchemaType.Source)
41430:                                      daRecords.Fill(dsRecords)
41435:                                      cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)
41440:                                      dsRecords.Tables("table").Rows(0).Delete()
41445:                                      daRecords.Update(dsRecords, "table")

                                    End Select

                                End If
                            End If

                    End Select

41470:              Select Case intDatabase
                        ' This is the last database step for every path that reaches the tail: the
                        ' adapter saves whatever deletions are pending in the dataset's Table.
                        ' After a setting-2 import deletion, that dataset has just been refilled
                        ' and saved, so no changes are left for this call.
                        Case 1
41475:                      Select Case intSystemBRBAFSetting
                                Case 1 ' BRD
                                Case 2 'BAF
41485:                              If bolTransmittingwithACHorPosPay = True Then
                                    Else
                                    End If
                            End Select

41505:                      cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
41510:                      daRecordsbrd.Update(dsrecordsbrd.Tables("Table"))


                        ' Back end 2 saves the Table of dsRecords through daRecords.
                        Case 2
41520:                      daRecords.Update(dsRecords, "Table")
                    End Select
                End If
41535:          If bolreportdelete = True And bolUGdelselectedrows = True Then
41540:              If File.Exists(strrptpath) Then

41545:                  File.Delete(strrptpath)
41550:                  ManageUserRpts(sender, e)
                    End If
                End If
            Else
41570:          MsgBox("No Records Selected")
            End If

        Catch ex As Exception
41585:      MsgBox(strGlobalErrorString & vbCrLf _
                            & "Procedure: " & "PRINEREX.InteropUserControl.btnDelete_Click" & " " & vbCrLf _
                            & Err.Description & vbCrLf _
                            & "Error Number: " & CStr(Err.Number) & vbCrLf _
                            & "Line #: " & CStr(Err.Erl) & vbCrLf _
                            & strGlobalErrorStringEnd, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
