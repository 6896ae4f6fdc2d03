''' <summary>
''' Edits one record of tblmasterboth, chosen by lngEditSourceseq, against either an OleDb (BRD) or
''' a SQL Server (HO) connection; intDatabase picks the branch in every method. Load reads the row
''' into dsEditRecord, fills the controls, fills the card-type list when ForensicGL is on, and
''' enables or locks fields from shared flags (bolUnmatchedfromRecPeriod, intSystemBRBAFSetting,
''' bolTransmittingwithACHorPosPay, bolBPPTransmittedRecord). Save copies the controls back into
''' that same row, finds the period for the chosen date, and writes the row. BRD saves use a
''' hand-built UPDATE with positional parameters, and HO saves use daEditRecord.Update. The form
''' closes only when a save reaches its end or Cancel is pressed; a failed validation or an error
''' keeps it open with the user's edits.
''' </summary>
Public Class frmEditRecord

    ''' <summary>
    ''' SqlClient objects serve the HO database and the OleDb objects below serve BRD; each Select
    ''' on intDatabase uses only one set.
    ''' </summary>
    Dim cmdEditRecord As New SqlClient.SqlCommand
    Dim cmdEditRecordBRD As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim daEditRecord As New SqlClient.SqlDataAdapter
    Dim daEditRecordBRD As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    ''' <summary>
    ''' Holds the single loaded record; Tables(0).Rows(0) is the working copy that Load reads from
    ''' and cmdSave_Click writes into before saving.
    ''' </summary>
    Dim dsEditRecord As New DataSet
    ''' <summary>
    ''' Replaced in Load by a builder bound to daEditRecord, which supplies the UPDATE that
    ''' daEditRecord.Update runs in HO saves.
    ''' </summary>
    Dim cmdbuilderEdit As New SqlClient.SqlCommandBuilder
    Dim cmdbuilderEditBRD As OleDb.OleDbCommandBuilder = JetObject(Of OleDb.OleDbCommandBuilder)()

    ''' <summary>
    ''' Reused in each save for two scalar lookups in turn: the first period whose month is on or
    ''' after the chosen date, then that period's month.
    ''' </summary>
    Dim cmdCheckPeriodDate As New SqlClient.SqlCommand
    Dim cmdCheckPeriodDateBRD As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()

    Dim cmdGetCCList As New SqlClient.SqlCommand
    Dim daGetCCList As New SqlClient.SqlDataAdapter
    Dim cmdGetCCListBRD As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim daGetCCListBRD As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    ''' <summary>
    ''' Receives tblCreditCardTypes in Load; its rows feed the ddCardType list.
    ''' </summary>
    Dim dsGetCCList As New DataSet
    Dim lngnewPeriodNum As Long
    ''' <summary>
    ''' Set by the period lookups in cmdSave_Click and read later in the same save when the UPDATE
    ''' text is built, so the lookup must run first.
    ''' </summary>
    Dim dtperiodedit As Date
    Dim dtnewperioddate As Date
    Dim lngperiodedit As Long
    Dim drcclistitem As DataRow

    ''' <summary>
    ''' UPDATE text for BRD saves in BPP mode, built from row values plus positional parameters.
    ''' </summary>
    Dim strUpdateDesk As String
    ''' <summary>
    ''' Captured at the start of every save and stamped into the fldlastmodify columns.
    ''' </summary>
    Dim strEditUserName As String
    Dim strEditPCName As String
    Dim dtEditDate As Date

    ''' <summary>
    ''' Loads the record and configures the form. The later enable and visibility blocks override
    ''' earlier ones, so their order sets the final state of each control. Any error, including a
    ''' missing row, is reported by the Catch and the form stays open.
    ''' </summary>
    Private Sub frmEditRecord_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
5:
        Try

10:

            ' When intDatabase is neither type, dsEditRecord is still the empty DataSet from the
            ' field, so Tables(0) below throws into the Catch.
            Select Case intDatabase

                Case RecordsetDatabaseType.BRD
15:

                    cmdEditRecordBRD.Connection = cnnhomebrd

20:

                    ' sourceseq is concatenated as an unquoted number, and Date is bracketed for
                    ' the OleDb provider.
                    cmdEditRecordBRD.CommandText = "Select sourceseq, Amount, site, checknumber, description, text1, text2, text3, text4, text5, RecordType, [Date], period, dtperiod, userdesc, fldlastmodify_Date, fldlastModify_Username, fldlastmodify_ComputerName, fldAbsoluteAmount, SiteAN from tblmasterboth where sourceseq = " & lngEditSourceseq & ""

25:

                    daEditRecordBRD.SelectCommand = cmdEditRecordBRD

30:

                    dsEditRecord = New DataSet

35:

                    ' FillSchema gives the table the source's column definitions before Fill loads
                    ' the row.
                    daEditRecordBRD.FillSchema(dsEditRecord, SchemaType.Source)

40:

                    daEditRecordBRD.Fill(dsEditRecord)

45:

                    cmdbuilderEditBRD = New OleDb.OleDbCommandBuilder(daEditRecordBRD)

50:

                Case RecordsetDatabaseType.HO

55:

                    cmdEditRecord.Connection = cnnhome

60:

                    ' Same column list as BRD, but sourceseq is compared as a quoted literal.
                    cmdEditRecord.CommandText = "Select sourceseq, Amount, site, checknumber, description, text1, text2, text3, text4, text5, RecordType, Date, period, dtperiod, userdesc, fldlastmodify_Date, fldlastModify_Username, fldlastmodify_ComputerName, fldAbsoluteAmount, SiteAN from tblmasterboth where sourceseq = '" & lngEditSourceseq & "'"

65:

                    daEditRecord.SelectCommand = cmdEditRecord

70:

                    dsEditRecord = New DataSet

75:

                    daEditRecord.Fill(dsEditRecord)

80:

                    ' The builder generates its UPDATE from this adapter's SELECT; the HO saves
                    ' rely on it through daEditRecord.Update.
                    cmdbuilderEdit = New SqlClient.SqlCommandBuilder(daEditRecord)

85:

            End Select

90:

            ' Every read uses row 0. If the sourceseq matched no row, this throws and the controls
            ' stay blank.
            AmountEditor.Value = dsEditRecord.Tables(0).Rows(0).Item("Amount")

95:

            dtDateEdit.Value = dsEditRecord.Tables(0).Rows(0).Item("Date")

100:

            txtDescription.Text = dsEditRecord.Tables(0).Rows(0).Item("description").ToString

105:

            chknumeditor.Value = dsEditRecord.Tables(0).Rows(0).Item("checknumber")

110:

            txtText1.Text = dsEditRecord.Tables(0).Rows(0).Item("Text1").ToString

115:

            txtText2.Text = dsEditRecord.Tables(0).Rows(0).Item("Text2").ToString

120:

            txtText3.Text = dsEditRecord.Tables(0).Rows(0).Item("Text3").ToString

125:

            txtText4.Text = dsEditRecord.Tables(0).Rows(0).Item("Text4").ToString

130:

            txtText5.Text = dsEditRecord.Tables(0).Rows(0).Item("Text5").ToString

135:

            txtFollowUp.Text = dsEditRecord.Tables(0).Rows(0).Item("userdesc").ToString

140:

            ' For a record from a reconciled period or an earlier one, Amount and Date are locked
            ' here; cmdSave_Click reads dtDateEdit.Enabled to decide whether the stored period is
            ' kept.
            If bolUnmatchedfromRecPeriod = True Then
145:
                UltraLabel12.Text = "Edit the desired values and click Save when completed.  Click Cancel to return to the Reporting Grid." & vbNewLine & vbNewLine & "The Record you selected to edit is either from a Reconciled Period or a Period prior to a reconciled period.  The Amount and Date cannot be edited for this record."
150:
                dtDateEdit.Enabled = False
155:
                AmountEditor.Enabled = False
160:
            Else
165:
                UltraLabel12.Text = "Edit the desired values and click Save when completed.  Click Cancel to return to the Reporting Grid."
170:
                dtDateEdit.Enabled = True
175:
                AmountEditor.Enabled = True
180:
            End If

185:

            ' With fldOnSite on, fldSiteAN_orNUM chooses which site box is shown: the alphanumeric
            ' SiteAN box when True, the numeric Site box when False. With fldOnSite off, both are
            ' hidden.
            If rsttblPersistent.Fields("fldOnSite").Value = True Then
190:

                If rsttblPersistent.Fields("fldSiteAN_orNUM").Value = True Then
195:

                    UltraLabel10.Visible = False
200:
                    txtSite.Visible = False

205:
                    UltraLabel14.Visible = True
210:
                    txtSiteAN.Visible = True
215:
                    txtSiteAN.Text = dsEditRecord.Tables(0).Rows(0).Item("SiteAN").ToString
220:

                Else
225:
                    UltraLabel10.Visible = True
230:
                    txtSite.Visible = True
235:
                    UltraLabel14.Visible = False
240:
                    txtSiteAN.Visible = False
245:
                    txtSite.Text = dsEditRecord.Tables(0).Rows(0).Item("Site").ToString
250:
                End If

255:

            Else
260:
                UltraLabel10.Visible = False
265:
                txtSite.Visible = False
270:
                UltraLabel14.Visible = False
275:
                txtSiteAN.Visible = False
280:
            End If

285:

            ' This check comes after the site block and hides both site boxes again when
            ' ForensicGL is False, so ForensicGL has the final say on site visibility.
            If rsttblPersistent.Fields("ForensicGL").Value = False Then
290:
                UltraLabel11.Visible = False
295:
                UltraLabel10.Visible = False
300:
                txtSite.Visible = False
305:
                ddCardType.Visible = False
310:
                UltraLabel14.Visible = False
315:
                txtSiteAN.Visible = False
320:
            Else
325:
                UltraLabel11.Visible = True
330:
                ddCardType.Visible = True
335:

                ' The card-type list is read fresh from tblCreditCardTypes on whichever database
                ' is active.
                Select Case intDatabase
                    Case RecordsetDatabaseType.BRD
340:
                        cmdGetCCListBRD.Connection = cnnhomebrd
345:
                        cmdGetCCListBRD.CommandText = "SELECT sourceseq, RecordType, CardName from tblCreditCardTypes"
350:
                        daGetCCListBRD.SelectCommand = cmdGetCCListBRD
355:

                        dsGetCCList = New DataSet
360:
                        daGetCCListBRD.Fill(dsGetCCList)
365:
                    Case RecordsetDatabaseType.HO
370:
                        cmdGetCCList.Connection = cnnhome
375:
                        cmdGetCCList.CommandText = "SELECT sourceseq, RecordType, CardName from tblCreditCardTypes"
380:
                        daGetCCList.SelectCommand = cmdGetCCList
385:

                        dsGetCCList = New DataSet
390:
                        daGetCCList.Fill(dsGetCCList)
395:

                End Select

400:

                ' Cleared before filling so the list holds only this load's items.
                ddCardType.Items.Clear()

405:

                ' A row is skipped when the list already reports containing its RecordType.
                ' Otherwise RecordType becomes the item's value and CardName its shown text.
                For Each drcclistitem In dsGetCCList.Tables(0).Rows
410:
                    If ddCardType.Items.Contains(drcclistitem.Item("Recordtype")) = True Then
415:
                    Else
420:
                        ddCardType.Items.Add(drcclistitem.Item("recordtype"), drcclistitem.Item("cardname"))

425:

                    End If

430:
                Next

435:
                ' Selects the item whose value equals the record's RecordType. Text5 is locked so
                ' that it only follows the card-type choice.
                ddCardType.Value = dsEditRecord.Tables(0).Rows(0).Item("recordtype")
440:
                txtText5.Enabled = False
445:
                ' If the record's RecordType matches no item, SelectedIndex is -1 and Text5 keeps
                ' the record's own value, so the rest of Load, including the AC locks below, runs.
                If ddCardType.SelectedIndex <> -1 Then txtText5.Text = ddCardType.Items(ddCardType.SelectedIndex).DisplayText
450:

            End If

455:

            ' Runs after all earlier enable settings, so AC locks take precedence over them.
            Select Case intSystemBRBAFSetting
                Case SystemBRBAFSetting.BPP
460:
                    'Database is a BPP System Database - fields can be edited 
                    'as the integrity is maintained by the system operating programs (Desk/EDM/BKG/WEB).
                    'No additional locks are needed.
                Case SystemBRBAFSetting.AC
465:
                    'Database is the Accounting/CashRecon Bank Account database only and SHOULD BE TRANSITIONED TO BPP.
                    'Editing records in this database is problematic outside the BPP Operating System.  
                    If bolTransmittingwithACHorPosPay = False Then
470:
                        ' A record already transmitted through BPP has check number, amount, date
                        ' and description locked; the save's AC branch still writes these
                        ' controls' values, which are then the loaded ones.
                        If bolBPPTransmittedRecord = True Then
475:
                            chknumeditor.Enabled = False
480:
                            AmountEditor.Enabled = False
485:
                            dtDateEdit.Enabled = False
490:
                            txtDescription.Enabled = False
495:
                        Else 'record selected NOT BPP transmitted
500:
                            chknumeditor.Enabled = True
505:
                            ' Unlocked only when the record is not from a reconciled period, which
                            ' keeps the lock applied earlier.
                            AmountEditor.Enabled = Not bolUnmatchedfromRecPeriod
510:
                            ' Amount and Date keep the lock of a reconciled-period record set
                            ' above, since the AC save writes them without a period check.
                            dtDateEdit.Enabled = Not bolUnmatchedfromRecPeriod
515:
                            txtDescription.Enabled = True
520:
                        End If 'Is record BPP tranmitted?
525:
                    End If 'Are checks being transmitted via ACH/PosPay?
530:
            End Select




        Catch ex As Exception
535:
            ' Shared error report: the global header and footer strings surround the procedure
            ' name, the error description and the error number.
            MsgBox(strGlobalErrorString & vbNewLine _
                     & "Procedure: PRINEREX.frmEditRecord.frmEditRecord_Load " & vbNewLine _
                     & Err.Description & vbNewLine _
                     & "Error Number: " & Err.Number & vbNewLine _
                     & "Line #: " & Err.Erl & vbNewLine _
                     & strGlobalErrorStringEnd)
540:
        End Try

    End Sub

    ''' <summary>
    ''' Writes the edits. Branches first on intSystemBRBAFSetting and then on intDatabase. BPP saves
    ''' validate the period, check number and site before writing; AC saves write without those
    ''' checks.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

545:
        Try
550:
            ' Stamp values are taken once, so every column in this save gets the same user,
            ' machine and time.
            strEditUserName = System.Environment.UserName
555:
            strEditPCName = System.Environment.MachineName
560:
            dtEditDate = DateAndTime.Now()
565:


            ' When the setting is neither BPP nor AC, nothing is written and the form still closes
            ' below.
            Select Case intSystemBRBAFSetting
                Case SystemBRBAFSetting.BPP
570:
                    '=========================================================================================
                    ' FIELDS CAN BE UPDATED/EDITED FREELY
                    '=========================================================================================
                    'Database is a BPP System Database and all the integrity checks are included in BPP Operating System RSW applications.
                    Select Case intDatabase
                        Case RecordsetDatabaseType.BRD
575:
                            ' fldAbsoluteAmount mirrors Amount without its sign, e.g. -125.50
                            ' stores 125.50.
                            dsEditRecord.Tables(0).Rows(0).Item("Amount") = AmountEditor.Value
580:
                            dsEditRecord.Tables(0).Rows(0).Item("fldAbsoluteAmount") = Math.Abs(AmountEditor.Value)

585:
                            dtperiodedit = dtDateEdit.Value

590:
                            cmdCheckPeriodDateBRD.Connection = cnnhomebrd
595:
                            ' Finds the earliest period whose month is on or after the chosen
                            ' date, with the date written as an invariant MM/dd/yyyy literal
                            ' between # signs. For example, a date of 03/15/2024 matches the first
                            ' period with Month >= #03/15/2024#.
                            cmdCheckPeriodDateBRD.CommandText = "select Min(Period) as Period from tblperiods WHERE tblPeriods.Month >= " & "#" & dtperiodedit.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "#"
600:

                            ' If no period month is on or after the date, the scalar is DBNull,
                            ' the conversion to Long fails, and the Catch reports it.
                            lngperiodedit = cmdCheckPeriodDateBRD.ExecuteScalar

605:

                            ' lngMaxperiodEditCheck is compared with the chosen period. With a
                            ' value of 12, period 12 is refused here, period 10 is refused by the
                            ' next branch, and period 13 falls through to the Else branch and is
                            ' accepted.
                            If lngMaxperiodEditCheck = lngperiodedit Then
610:

                                ' An enabled date editor means the user could have picked this
                                ' date, so the save is refused and the form stays open. A disabled
                                ' editor means a locked reconciled record, and its stored period
                                ' is kept.
                                If dtDateEdit.Enabled = True Then
615:

                                    MessageBox.Show("You have selected a date for this record from a period that has been reconciled.  " & _
                                      "Records cannot be added or removed from a period that has been reconciled.", "New Date in Reconciled Period")

620:
                                    Exit Sub
                                Else

                                    'LEAVE THEM THE SAME - THEY SHOULD NOT BE ALLOWED TO CHANGE A RECORD SEQ FOR A RECONCILED PERIOD RECORD

                                End If

630:

635:

                            ElseIf lngMaxperiodEditCheck > lngperiodedit Then
640:

                                If dtDateEdit.Enabled = True Then
645:

                                    MessageBox.Show("You have selected a date for this record from a period that has s subsequent period reconciled.  " & _
                                      "Records cannot be added or removed from a period that has a subsequent period reconciled.", "Subsequent Reconciled Period Found")

650:
                                    Exit Sub
                                Else

                                    'LEAVE THEM THE SAME - THEY SHOULD NOT BE ALLOWED TO CHANGE A RECORD SEQ FOR A RECONCILED PERIOD RECORD

                                End If

660:

665:


                            Else
670:

                                ' Open period: Date, Period and dtperiod are updated together,
                                ' with dtperiod looked up as the Month of the new period.
                                dsEditRecord.Tables(0).Rows(0).Item("Date") = dtDateEdit.Value
675:
                                dsEditRecord.Tables(0).Rows(0).Item("Period") = lngperiodedit
680:
                                cmdCheckPeriodDateBRD.CommandText = "select month from tblperiods where period = " & lngperiodedit & ""
685:
                                dtnewperioddate = cmdCheckPeriodDateBRD.ExecuteScalar
690:

                                dsEditRecord.Tables(0).Rows(0).Item("dtperiod") = dtnewperioddate
695:
                            End If

700:

                            ' Check number must be numeric; otherwise the save stops with the
                            ' earlier row changes kept only in memory.
                            If IsNumeric(chknumeditor.Value) Then
705:
                                dsEditRecord.Tables(0).Rows(0).Item("CheckNumber") = chknumeditor.Value
710:
                            Else
715:

                                MessageBox.Show("Please only enter numeric values for the Check Number.", "Non-Numeric Check Number")
720:
                                Exit Sub
                            End If

730:
                            dsEditRecord.Tables(0).Rows(0).Item("Description") = txtDescription.Text
735:
                            dsEditRecord.Tables(0).Rows(0).Item("Text1") = txtText1.Text
740:
                            dsEditRecord.Tables(0).Rows(0).Item("Text2") = txtText2.Text
745:
                            dsEditRecord.Tables(0).Rows(0).Item("Text3") = txtText3.Text
750:
                            dsEditRecord.Tables(0).Rows(0).Item("Text4") = txtText4.Text
755:
                            dsEditRecord.Tables(0).Rows(0).Item("Text5") = txtText5.Text
760:
                            dsEditRecord.Tables(0).Rows(0).Item("userdesc") = txtFollowUp.Text

765:

                            dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_date") = dtEditDate
770:
                            dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_username") = strEditUserName
775:
                            dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_computername") = strEditPCName

780:

                            ' Site accepts digits or blank. For example, "12" is stored as is, ""
                            ' is stored as 0, and "A1" stops the save.
                            If IsNumeric(txtSite.Text) Then
785:
                                dsEditRecord.Tables(0).Rows(0).Item("Site") = txtSite.Text
790:
                            Else
795:
                                If txtSite.Text = "" Then
800:
                                    dsEditRecord.Tables(0).Rows(0).Item("Site") = 0
805:
                                Else
810:

                                    MessageBox.Show("Please only enter numeric values for the Site.", "Non-Numeric character detected")
815:
                                    Exit Sub
                                End If


825:
                            End If

830:
                            ' SiteAN is copied whether or not its box is visible.
                            dsEditRecord.Tables(0).Rows(0).Item("SiteAN") = txtSiteAN.Text

835:

                            ' The card type is written only when the ForensicGL list was loaded in
                            ' Load.
                            If rsttblPersistent.Fields("ForensicGL").Value = False Then
840:

                            Else
845:
                                dsEditRecord.Tables(0).Rows(0).Item("recordtype") = ddCardType.Value
850:
                            End If

855:

                            ' Reaching this point with the date editor enabled means the period
                            ' check passed, so lngperiodedit and dtnewperioddate hold the new
                            ' period and its month.
                            If dtDateEdit.Enabled = True Then
860:
                                strUpdateDesk = "Update tblmasterboth set Amount = '" & dsEditRecord.Tables(0).Rows(0).Item("Amount") & "', [Date] = #" & dsEditRecord.Tables(0).Rows(0).Item("Date") & "#, Description = ?, CheckNumber = '" & dsEditRecord.Tables(0).Rows(0).Item("CheckNumber") & "', Period = " & lngperiodedit & ", dtperiod = #" & dtnewperioddate & "#, Site = '" & dsEditRecord.Tables(0).Rows(0).Item("Site") & "', Text1 = ?, Text2 = ?, Text3 = ?, userdesc = ?, Text4 = ?, Text5 = ?, fldlastmodify_date = #" & dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_date") & "#, fldlastmodify_UserName = ?, fldlastmodify_computername = ?, fldAbsoluteAmount = '" & dsEditRecord.Tables(0).Rows(0).Item("fldAbsoluteAmount") & "', SiteAN = ?, recordtype = '" & dsEditRecord.Tables(0).Rows(0).Item("recordtype") & "' WHERE sourceseq = " & lngEditSourceseq & ""
865:
                            Else
870:
                                ' The date editor is locked for a reconciled-period record: Period and dtperiod
                                ' are written from the row (as loaded, or as set above for an open period),
                                ' since dtnewperioddate is looked up only for an open period.
                                strUpdateDesk = "Update tblmasterboth set Amount = '" & dsEditRecord.Tables(0).Rows(0).Item("Amount") & "', [Date] = #" & dsEditRecord.Tables(0).Rows(0).Item("Date") & "#, Description = ?, CheckNumber = '" & dsEditRecord.Tables(0).Rows(0).Item("CheckNumber") & "', Period = " & dsEditRecord.Tables(0).Rows(0).Item("Period") & ", dtperiod = #" & dsEditRecord.Tables(0).Rows(0).Item("dtperiod") & "#, Site = '" & dsEditRecord.Tables(0).Rows(0).Item("Site") & "', Text1 = ?, Text2 = ?, Text3 = ?, userdesc = ?, Text4 = ?, Text5 = ?, fldlastmodify_date = #" & dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_date") & "#, fldlastmodify_UserName = ?, fldlastmodify_computername = ?, fldAbsoluteAmount = '" & dsEditRecord.Tables(0).Rows(0).Item("fldAbsoluteAmount") & "', SiteAN = ?, recordtype = '" & dsEditRecord.Tables(0).Rows(0).Item("recordtype") & "' WHERE sourceseq = " & lngEditSourceseq & ""
875:
                            End If

880:

                            ' OleDb matches ? markers by position, not by name. The ten parameters
                            ' below must stay in the same order as the markers in strUpdateDesk:
                            ' Description, Text1 to Text3, userdesc, Text4, Text5, user name,
                            ' computer name, SiteAN.
                            cmdEditRecordBRD.CommandText = strUpdateDesk
                            cmdEditRecordBRD.Parameters.Clear()
                            cmdEditRecordBRD.Parameters.AddWithValue("@Description", dsEditRecord.Tables(0).Rows(0).Item("Description").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@Text1", dsEditRecord.Tables(0).Rows(0).Item("Text1").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@Text2", dsEditRecord.Tables(0).Rows(0).Item("Text2").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@Text3", dsEditRecord.Tables(0).Rows(0).Item("Text3").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@userdesc", dsEditRecord.Tables(0).Rows(0).Item("userdesc").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@Text4", dsEditRecord.Tables(0).Rows(0).Item("Text4").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@Text5", dsEditRecord.Tables(0).Rows(0).Item("Text5").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@UserName", dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_username").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@ComputerName", dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_computername").ToString)
                            cmdEditRecordBRD.Parameters.AddWithValue("@SiteAN", dsEditRecord.Tables(0).Rows(0).Item("SiteAN").ToString)
885:
                            ' Only this statement writes to the BRD database; dsEditRecord itself
                            ' is not saved back through its adapter.
                            cmdEditRecordBRD.ExecuteNonQuery()
890:


                        Case RecordsetDatabaseType.HO
895:
                            dsEditRecord.Tables(0).Rows(0).Item("Amount") = AmountEditor.Value
900:
                            dsEditRecord.Tables(0).Rows(0).Item("fldAbsoluteAmount") = Math.Abs(AmountEditor.Value)
905:
                            dtperiodedit = dtDateEdit.Value

910:
                            cmdCheckPeriodDate.Connection = cnnhome
915:
                            ' HO uses a quoted date string for SQL Server to compare against
                            ' Month.
                            cmdCheckPeriodDate.CommandText = "select Min(Period) as Period from tblperiods WHERE tblPeriods.Month >= " & "'" & dtperiodedit.ToString("MM/dd/yyyy") & "'"
920:

                            lngperiodedit = cmdCheckPeriodDate.ExecuteScalar

925:

                            ' HO uses one >= test, so a reconciled period and a period before one
                            ' get the same message. With a maximum of 12, periods 12 and 10 are
                            ' both refused here.
                            If lngMaxperiodEditCheck >= lngperiodedit Then
930:

                                If dtDateEdit.Enabled = True Then
935:

                                    MessageBox.Show("You have selected a date for this record from a period that has been reconciled.  Records cannot be added or removed from a period that has been reconciled.", "New Date in Reconciled Period")

940:
                                    Exit Sub
                                Else

                                    'LEAVE THEM THE SAME - THEY SHOULD NOT BE ALLOWED TO CHANGE A RECORD SEQ FOR A RECONCILED PERIOD RECORD

                                End If

950:

955:

                            Else
960:

                                ' Open period on HO: the row takes the new date, period and the
                                ' period's month.
                                dsEditRecord.Tables(0).Rows(0).Item("Date") = dtDateEdit.Value
965:
                                dsEditRecord.Tables(0).Rows(0).Item("Period") = lngperiodedit
970:
                                cmdCheckPeriodDate.CommandText = "select month from tblperiods where period = " & lngperiodedit & ""
975:
                                dtnewperioddate = cmdCheckPeriodDate.ExecuteScalar
980:

                                dsEditRecord.Tables(0).Rows(0).Item("dtperiod") = dtnewperioddate
985:
                            End If
990:

                            If IsNumeric(chknumeditor.Value) Then
995:
                                dsEditRecord.Tables(0).Rows(0).Item("CheckNumber") = chknumeditor.Value
1000:
                            Else
1005:

                                MessageBox.Show("Please only enter numeric values for the Check Number.", "Non-Numeric Check Number")
1010:
                                Exit Sub
                            End If
1020:
                            dsEditRecord.Tables(0).Rows(0).Item("Description") = txtDescription.Text
1025:
                            dsEditRecord.Tables(0).Rows(0).Item("Text1") = txtText1.Text
1030:
                            dsEditRecord.Tables(0).Rows(0).Item("Text2") = txtText2.Text
1035:
                            dsEditRecord.Tables(0).Rows(0).Item("Text3") = txtText3.Text
1040:
                            dsEditRecord.Tables(0).Rows(0).Item("Text4") = txtText4.Text
1045:
                            dsEditRecord.Tables(0).Rows(0).Item("Text5") = txtText5.Text
1050:
                            dsEditRecord.Tables(0).Rows(0).Item("userdesc") = txtFollowUp.Text

1055:
                            dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_date") = dtEditDate
1060:
                            dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_username") = strEditUserName
1065:
                            dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_computername") = strEditPCName

1070:

                            ' Same site rule as BRD: numeric text is stored, blank becomes 0, and
                            ' anything else stops the save.
                            If IsNumeric(txtSite.Text) Then
1075:
                                dsEditRecord.Tables(0).Rows(0).Item("Site") = txtSite.Text
1080:

                            Else
1085:
                                If txtSite.Text = "" Then
1090:
                                    dsEditRecord.Tables(0).Rows(0).Item("Site") = 0

1095:
                                Else
1100:

                                    MessageBox.Show("Please only enter numeric values for the Site.", "Non-Numeric character detected")
1105:
                                    Exit Sub
                                End If

1115:
                            End If
1120:
                            dsEditRecord.Tables(0).Rows(0).Item("SiteAN") = txtSiteAN.Text

1125:

                            If rsttblPersistent.Fields("ForensicGL").Value = False Then
1130:
                            Else
1135:

                                dsEditRecord.Tables(0).Rows(0).Item("recordtype") = ddCardType.Value
1140:
                            End If
1145:
                            ' Sends the row's changed columns through the UPDATE that
                            ' cmdbuilderEdit generated from Load's SELECT.
                            daEditRecord.Update(dsEditRecord)
1150:
                    End Select
                Case SystemBRBAFSetting.AC
1155:
                    '=========================================================================================================================================================
                    'BANK ACCOUNT DATABASE UPDATING ONLY - ONLY FIELDS CASHREC USER HAS EDITING RIGHTS TO CAN BE MADE TO THIS DATABASE
                    '=========================================================================================================================================================
                    If bolTransmittingwithACHorPosPay = False Then
1160:

                        Select Case intDatabase
                            Case RecordsetDatabaseType.BRD
1165:
                                ' AC BRD runs no reconciled-period check and no numeric check on
                                ' the check number; the locks set in Load are what keep those
                                ' values unchanged.
                                dsEditRecord.Tables(0).Rows(0).Item("Amount") = AmountEditor.Value
1170:
                                dsEditRecord.Tables(0).Rows(0).Item("CheckNumber") = chknumeditor.Value
1175:
                                dtperiodedit = dtDateEdit.Value
1180:
                                cmdCheckPeriodDateBRD.Connection = cnnhomebrd
1185:
                                cmdCheckPeriodDateBRD.CommandText = "select Min(Period) as Period from tblperiods WHERE tblPeriods.Month >= " & "#" & dtperiodedit.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "#"
1190:

                                lngperiodedit = cmdCheckPeriodDateBRD.ExecuteScalar
1195:
                                ' The period's month is looked up right after the period, so
                                ' dtperiod always matches the period written below.
                                cmdCheckPeriodDateBRD.CommandText = "select month from tblperiods where period = " & lngperiodedit & ""
1200:
                                dtnewperioddate = cmdCheckPeriodDateBRD.ExecuteScalar
1205:
                                dsEditRecord.Tables(0).Rows(0).Item("Date") = dtDateEdit.Value
1210:
                                dsEditRecord.Tables(0).Rows(0).Item("Description") = txtDescription.Value
1215:
                                dsEditRecord.Tables(0).Rows(0).Item("Text1") = txtText1.Value
1220:
                                dsEditRecord.Tables(0).Rows(0).Item("Text2") = txtText2.Value
1225:
                                dsEditRecord.Tables(0).Rows(0).Item("Text3") = txtText3.Value
1230:
                                dsEditRecord.Tables(0).Rows(0).Item("Text4") = txtText4.Value
1235:
                                dsEditRecord.Tables(0).Rows(0).Item("Text5") = txtText5.Value
1240:
                                dsEditRecord.Tables(0).Rows(0).Item("userdesc") = txtFollowUp.Value
1245:
                                dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_date") = dtEditDate
1250:
                                dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_username") = strEditUserName
1255:
                                dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_computername") = strEditPCName
1260:
                                Try
1265:

                                    ' Site is written from the row as loaded, since AC saves never
                                    ' copy txtSite into the row.
                                    cmdEditRecordBRD.CommandText = "Update tblmasterboth set Amount = '" & dsEditRecord.Tables(0).Rows(0).Item("Amount") & "', [Date] = #" & dsEditRecord.Tables(0).Rows(0).Item("Date") & "#, Description = ?, CheckNumber = '" & dsEditRecord.Tables(0).Rows(0).Item("CheckNumber") & "', Period = " & lngperiodedit & ", dtperiod = #" & dtnewperioddate & "#, Site = '" & dsEditRecord.Tables(0).Rows(0).Item("Site") & "', Text1 = ?, Text2 = ?, Text3 = ?, Text4 = ?, Text5 = ?, userdesc = ?, fldlastmodify_date = #" & dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_date") & "#, fldlastmodify_UserName = ?, fldlastmodify_computername = ?  WHERE sourceseq = " & lngEditSourceseq & ""
                                    ' Parameter order must follow the ? markers above:
                                    ' Description, Text1 to Text5, userdesc, user name, computer
                                    ' name.
                                    cmdEditRecordBRD.Parameters.Clear()
                                    cmdEditRecordBRD.Parameters.AddWithValue("@Description", dsEditRecord.Tables(0).Rows(0).Item("Description").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@Text1", dsEditRecord.Tables(0).Rows(0).Item("Text1").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@Text2", dsEditRecord.Tables(0).Rows(0).Item("Text2").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@Text3", dsEditRecord.Tables(0).Rows(0).Item("Text3").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@Text4", dsEditRecord.Tables(0).Rows(0).Item("Text4").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@Text5", dsEditRecord.Tables(0).Rows(0).Item("Text5").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@userdesc", dsEditRecord.Tables(0).Rows(0).Item("userdesc").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@UserName", dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_username").ToString)
                                    cmdEditRecordBRD.Parameters.AddWithValue("@ComputerName", dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_computername").ToString)


1270:
                                    cmdEditRecordBRD.ExecuteNonQuery()
1275:
                                Catch ex As Exception
1280:
                                    ' Passed on to the outer Catch, which reports it and keeps the
                                    ' form open with the edits, as the HO save's errors are.
                                    Throw
                                End Try
1285:

                            Case RecordsetDatabaseType.HO
1290:
                                ' AC HO sets the same columns in the row and lets the command
                                ' builder write them, again without a reconciled-period check.
                                dsEditRecord.Tables(0).Rows(0).Item("Amount") = AmountEditor.Value
1295:
                                dsEditRecord.Tables(0).Rows(0).Item("CheckNumber") = chknumeditor.Value
1300:
                                dsEditRecord.Tables(0).Rows(0).Item("Date") = dtDateEdit.Value

1305:
                                dtperiodedit = dtDateEdit.Value

1310:
                                cmdCheckPeriodDate.Connection = cnnhome

1315:
                                cmdCheckPeriodDate.CommandText = "select Min(Period) as Period from tblperiods WHERE tblPeriods.Month >= " & "'" & dtperiodedit.ToString("MM/dd/yyyy") & "'"
1320:

                                lngperiodedit = cmdCheckPeriodDate.ExecuteScalar

1325:
                                cmdCheckPeriodDate.CommandText = "select month from tblperiods where period = " & lngperiodedit & ""
1330:
                                dtnewperioddate = cmdCheckPeriodDate.ExecuteScalar
1335:

                                ' Period and dtperiod come from the two lookups, so the stored
                                ' date, period and period month agree.
                                dsEditRecord.Tables(0).Rows(0).Item("dtperiod") = dtnewperioddate
1340:
                                dsEditRecord.Tables(0).Rows(0).Item("period") = lngperiodedit
1345:
                                dsEditRecord.Tables(0).Rows(0).Item("Description") = txtDescription.Value
1350:
                                dsEditRecord.Tables(0).Rows(0).Item("Text1") = txtText1.Value
1355:
                                dsEditRecord.Tables(0).Rows(0).Item("Text2") = txtText2.Value
1360:
                                dsEditRecord.Tables(0).Rows(0).Item("Text3") = txtText3.Value
1365:
                                dsEditRecord.Tables(0).Rows(0).Item("Text4") = txtText4.Value
1370:
                                dsEditRecord.Tables(0).Rows(0).Item("Text5") = txtText5.Value
1375:
                                dsEditRecord.Tables(0).Rows(0).Item("userdesc") = txtFollowUp.Value
1380:
                                dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_date") = dtEditDate
1385:
                                dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_username") = strEditUserName
1390:
                                dsEditRecord.Tables(0).Rows(0).Item("fldlastmodify_computername") = strEditPCName
1395:
                                daEditRecord.Update(dsEditRecord)
1400:
                        End Select
1405:
                    End If
1410:
            End Select
1415:
            ' Reached only when no validation exited early and nothing threw.
            Me.Close()
1420:
        Catch ex As Exception
1425:
            MsgBox(strGlobalErrorString & vbNewLine _
                     & "Procedure: PRINEREX.frmEditRecord.cmdSave_Click " & vbNewLine _
                     & Err.Description & vbNewLine _
                     & "Error Number: " & Err.Number & vbNewLine _
                     & "Line #: " & Err.Erl & vbNewLine _
                     & strGlobalErrorStringEnd)
1430:
        End Try
    End Sub

    ''' <summary>
    ''' Closes without writing; the edits exist only in dsEditRecord and are not saved.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
1435:

        Try
1440:
            Me.Close()
1445:
        Catch ex As Exception
1450:
            MsgBox(strGlobalErrorString & vbNewLine _
                     & "Procedure: PRINEREX.frmEditRecord.cmdCancel_Click " & vbNewLine _
                     & Err.Description & vbNewLine _
                     & "Error Number: " & Err.Number & vbNewLine _
                     & "Line #: " & Err.Erl & vbNewLine _
                     & strGlobalErrorStringEnd)
1455:
        End Try
    End Sub


    ''' <summary>
    ''' Keeps Text5 equal to the shown name of the selected card type.
    ''' </summary>
    Private Sub ddCardType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddCardType.ValueChanged
1460:
        Try
1465:
            ' With nothing selected, SelectedIndex is -1, Items(-1) throws, and the Catch reports
            ' it.
            txtText5.Text = ddCardType.Items(ddCardType.SelectedIndex).DisplayText
1470:
        Catch ex As Exception
1475:
            MsgBox(strGlobalErrorString & vbNewLine _
                     & "Procedure: PRINEREX.frmEditRecord.ddCardType_ValueChanged " & vbNewLine _
                     & Err.Description & vbNewLine _
                     & "Error Number: " & Err.Number & vbNewLine _
                     & "Line #: " & Err.Erl & vbNewLine _
                     & strGlobalErrorStringEnd)
1480:
        End Try
    End Sub


End Class
