' Sends one Outlook email per pending payment record in tblmasterboth and records the outcome on
' each record. A single settings row in tblPersistent2 switches the feature on. It supplies the
' sender, subject, CC, BCC and three body templates, and decides whether only records with a
' positive ACH_Log are sent. Each run takes the next batch number from tblCounterEmailLog, fills
' the chosen template's bracketed placeholders from the record, splits the record's Text3 into a
' To address and extra CC addresses, and sends through Outlook. Records move from status 1 to 3, 6
' or 4 and are stamped with a time and the batch number, then one summary row goes to each of two
' log tables on two connections. When intcustomcode is 268, the subject and CC come from the
' record itself, and matching status-268 rows are updated after each send.
Imports ADODB
Imports Microsoft.Office.Interop

Partial Public Class frmMainNET
    Inherits UserControl

    ''' <summary>
    ''' Runs as one pass with no arguments and no return value. Each early exit closes what it has
    ''' opened, and an unhandled error ends the pass with a message box while rows already updated
    ''' keep their changes.
    ''' </summary>
    Sub SendEmails()

        Dim rsCount As New ADODB.Recordset
        Dim rsMasterBoth As New ADODB.Recordset
        Dim rsDetail As New ADODB.Recordset
        ' Starts as Nothing so the Finally block can tell whether the settings recordset was ever
        ' created.
        Dim rsEmail_ACH_Recipients As ADODB.Recordset = Nothing

        Try

            Dim cmdmaster As ADODB.Command

            Dim imasterbothcountemail As Double
            Dim strSendTo As String
            Dim strSendbcc As String
            Dim strSendCC As String
            Dim strSubject As String
            Dim strstatus As String
            Dim Outlook_App As Outlook.Application
            Dim Outlook_Email As Outlook.MailItem
            Dim Outlook_Namespace As Outlook.NameSpace
            Dim Outlook_Draft As Outlook.MAPIFolder

            Dim strSendFrom As String

            Dim strRecipientName As String

            Dim strSelect As String
            Dim strSelect2 As String

            Dim intCommaAdd As Int16
            Dim intSemiColonAdd As Int16

            Dim intFinalPosition As Int16
            Dim intLenEmail As Int16

            Dim strEmailTo As String
            Dim strPosTo As String
            Dim strSendToPost As String
            Dim strCopyTo As String
            Dim strCheckingOrSavings As String
            Dim strCopyToMessage As String
            Dim strBCCMessage As String
            Dim strCCMessage As String
            Dim strEmailBody As String
            Dim strSendToMessage As String
            Dim strMessageSending As String
            Dim strPayee As String
            Dim strItem As String

            Dim dtStart As Date
            Dim lngLog As Double
            Dim lngEmailedSent As Double
            Dim blnEmailFailed As Boolean

            rsEmail_ACH_Recipients = New ADODB.Recordset

            If rsEmail_ACH_Recipients.State <> ADODB.ObjectStateEnum.adStateClosed Then rsEmail_ACH_Recipients.Close()
            ' Only the first row of tblPersistent2 is read. All settings below come from it, and
            ' it stays open until the Finally block.
            rsEmail_ACH_Recipients.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdText)
            ' When the active flag is anything but True, the method leaves before any count or
            ' send, so nothing is marked or logged.
            If rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Active").Value = True Then
                'do nothing

            Else
                rsEmail_ACH_Recipients.Close()
                Exit Sub
            End If


            Dim blnSendOnlyPaid As Boolean
            blnSendOnlyPaid = False
            If IsDBNull(rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Send_Only_Processed").Value) Then


            Else
                ' The paid-only filter, which requires ACH_Log > 0, is on when the flag is present
                ' and True. A null flag leaves it off.
                If rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Send_Only_Processed").Value <> True Then

                Else
                    blnSendOnlyPaid = True


                End If

            End If

            If blnSendOnlyPaid = True Then
                strSQL = "SELECT Count(tblmasterboth.Email_Status) AS CountOfEmail_Status From tblmasterboth WHERE (((tblmasterboth.Email_Status)=1) AND ((tblmasterboth.ACH_Log)>0));"


            Else
                strSQL = "SELECT Count(tblmasterboth.Email_Status) AS CountOfEmail_Status From tblmasterboth WHERE (((tblmasterboth.Email_Status)=1));"

            End If
            ' The count only acts as a gate: the send query below repeats the same filter, and its
            ' own rows drive the loop.
            rsCount.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdText)
            If rsCount.BOF And rsCount.EOF Then
                rsCount.Close()
                rsEmail_ACH_Recipients.Close()
                Exit Sub
            End If

            ' No row, a null, an empty value or zero all end the run here, before any batch number
            ' is taken.
            If IsDBNull(rsCount.Fields("CountOfEmail_Status").Value) Or (Len(rsCount.Fields("CountOfEmail_Status").Value) < 1) Or rsCount.Fields("CountOfEmail_Status").Value = 0 Then

                rsCount.Close()
                rsEmail_ACH_Recipients.Close()
                Exit Sub


            Else


            End If


            If rsCount.Fields("CountOfEmail_Status").Value > 0 Then
                imasterbothcountemail = rsCount.Fields("CountOfEmail_Status").Value

            Else

                imasterbothcountemail = 0
                rsCount.Close()
                rsEmail_ACH_Recipients.Close()
                Exit Sub


            End If

            rsCount.Close()

            If blnSendOnlyPaid = True Then
                strSQL = "SELECT * From tblmasterboth WHERE (((tblmasterboth.Email_Status)=1) AND ((tblmasterboth.ACH_Log)>0));"

            Else
                strSQL = "SELECT * From tblmasterboth WHERE (((tblmasterboth.Email_Status)=1));"

            End If



            ' The keyset cursor with optimistic locking lets the loop write status, time and batch
            ' number back to each row through Update.
            rsMasterBoth.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdText)

            ' With a display name set, the sender is the display text followed directly by the
            ' address in angle brackets, with no space between; otherwise the bare address is
            ' used. This value is also the recipient when a record has no Text3.
            If IsDBNull(rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_From_Display").Value) Or Len(rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_From_Display").Value) < 1 Then
                strSendFrom = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_From").Value & ""

            Else
                strSendFrom = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_From_Display").Value & "<" & rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_From").Value & ">"

            End If

            If intcustomcode = 268 Then
                If rsDetail.State <> ADODB.ObjectStateEnum.adStateClosed Then rsDetail.Close()
                strSQL = "SELECT [tblmasterboth].[Date], tblmasterboth.Description, tblmasterboth.Amount, tblmasterboth.Text1, tblmasterboth.Text2, tblmasterboth.Text3, tblmasterboth.Text4, tblmasterboth.Text5, tblmasterboth.Text7, tblmasterboth.ACH_Routing_ABA, tblmasterboth.ACH_Account, tblmasterboth.ACH_CheckingorSavings, tblmasterboth.fldACHDescription, tblmasterboth.fldOriginationAccountText, tblmasterboth.Descriptive_Date, tblmasterboth.Email_Status, tblmasterboth.Email_DateTime, tblmasterboth.Email_Log, tblmasterboth.Text20, tblmasterboth.Text8, tblmasterboth.Text9, tblmasterboth.Text10, tblmasterboth.Text11, tblmasterboth.Amount2 From tblmasterboth Where (((tblmasterboth.Email_Status) = 268)) ORDER BY tblmasterboth.Text1;"

                ' For client 268 the status-268 detail rows, sorted by Text1, are opened here, and
                ' the Finally block closes them.
                rsDetail.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdText)
            End If


            ' These settings are read once per run. strSubject is overwritten on each record for
            ' client 268, and strSendCC is reloaded for each record inside the loop.
            strSubject = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Subject").Value & ""

            strSendCC = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_CC").Value & ""

            strSendbcc = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_BCC").Value & ""

            ' strstatus, strSelect and strSelect2 hold the standard, CREDIT and PRENOTE body
            ' templates, and the loop picks one by the sign of Amount.
            strstatus = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Message").Value & ""

            strRecipientName = rsEmail_ACH_Recipients.Fields("emailMailServer").Value & ""

            strstatus = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Message").Value & ""

            strSelect = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Message_CREDIT").Value & ""

            strSelect2 = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_Message_PRENOTE").Value & ""


            Dim rsx As New ADODB.Recordset

            If rsx.State <> ADODB.ObjectStateEnum.adStateClosed Then rsx.Close()
            rsx.Open("SELECT * FROM tblCounterEmailLog", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdText)

            ' The batch number comes from a counter row. An empty table gives this batch 100 and
            ' creates the row with 101, and a null stored value also gives 100. Otherwise the stored
            ' value is used and one more is saved, so a stored 105 gives this batch 105 and leaves 106.
            If rsx.BOF And rsx.EOF Then
                rsx.AddNew()
                rsx.Fields("EmailLog").Value = 101
                lngLog = 100

                rsx.Update()
                rsx.Close()

            Else

                If IsDBNull(rsx.Fields("EmailLog").Value) Or Len(rsx.Fields("EmailLog").Value) < 1 Then
                    lngLog = 100
                Else
                    lngLog = rsx.Fields("EmailLog").Value
                End If
                ' The incremented counter is saved before any email goes out, so a run that stops
                ' midway has still used up its number.
                rsx.Fields("EmailLog").Value = lngLog + 1

                rsx.Update()
                rsx.Close()

            End If

            ' dtStart and lngEmailedSent feed the two log rows written after the loop.
            dtStart = Now
            lngEmailedSent = 0

            ' Each record is updated in place through the keyset cursor, with status 3 for sent
            ' (6 for a sent prenote) and 4 for failed. Only status 1 rows are selected, so a record is never picked up by
            ' a later batch.
            Do While Not rsMasterBoth.EOF

                ' A zero amount is marked 6 before sending. A successful send keeps that 6 because
                ' the success branch only sets 3 for nonzero amounts, while a failure replaces it
                ' with 4.
                If rsMasterBoth.Fields("Amount").Value = 0 Then
                    rsMasterBoth.Fields("Email_Status").Value = 6


                End If


                ' A positive amount uses the standard message template, a zero amount uses the
                ' PRENOTE template, and a negative amount uses the CREDIT template.
                If rsMasterBoth.Fields("Amount").Value > 0 Then
                    strSendTo = strstatus
                ElseIf rsMasterBoth.Fields("Amount").Value = 0 Then
                    strSendTo = strSelect2
                Else
                    strSendTo = strSelect
                End If

                ' An ACH_CheckingorSavings of 0 reads as Checking, and any other value reads as
                ' Saving.
                If rsMasterBoth.Fields("ACH_CheckingorSavings").Value = 0 Then
                    strCheckingOrSavings = "Checking"
                Else
                    strCheckingOrSavings = "Saving"
                End If

                ' Placeholders are replaced one at a time in this order. Replacing [ID] first
                ' cannot alter [ID_LAST4], because the longer tag has no closing bracket after ID.
                strSendTo = Replace(strSendTo, "[DATE]", rsMasterBoth.Fields("Date").Value)
                ' Math.Abs makes a credit show as a positive sum, so an Amount of -125.5 is
                ' printed as 125.5 in the machine's currency format.
                strSendTo = Replace(strSendTo, "[AMOUNT]", FormatCurrency(Math.Abs(rsMasterBoth.Fields("Amount").Value)))
                strSendTo = Replace(strSendTo, "[CHECKNUMBER]", rsMasterBoth.Fields("CheckNumber").Value & "")
                strSendTo = Replace(strSendTo, "[NAME]", rsMasterBoth.Fields("Description").Value & "")
                strSendTo = Replace(strSendTo, "[ID]", rsMasterBoth.Fields("Text1").Value & "")
                ' Appending an empty string turns a null into text, and Right returns the whole
                ' value when it is shorter than four characters, so an ID of 12 gives 12 and 98765
                ' gives 8765.
                strSendTo = Replace(strSendTo, "[ID_LAST4]", Strings.Right(rsMasterBoth.Fields("Text1").Value & "", 4))

                ' Both [ACCOUNT] and [ACCOUNT_LAST4] receive only the last four characters of
                ' ACH_Account.
                strSendTo = Replace(strSendTo, "[ACCOUNT]", Strings.Right(rsMasterBoth.Fields("ACH_Account").Value & "", 4))
                strSendTo = Replace(strSendTo, "[ACCOUNT_LAST4]", Strings.Right(rsMasterBoth.Fields("ACH_Account").Value & "", 4))
                strSendTo = Replace(strSendTo, "[ABA]", rsMasterBoth.Fields("ACH_Routing_ABA").Value & "")
                strSendTo = Replace(strSendTo, "[BATCH_DESCRIPTION]", rsMasterBoth.Fields("fldACHDescription").Value & "")
                strSendTo = Replace(strSendTo, "[DESCRIPTIVE_DATE]", rsMasterBoth.Fields("Descriptive_Date").Value & "")

                strSendTo = Replace(strSendTo, "[ACH_CHECKINGORSAVINGS]", strCheckingOrSavings)

                strSendTo = Replace(strSendTo, "[ADDENDA]", rsMasterBoth.Fields("Text2").Value & "")
                strSendTo = Replace(strSendTo, "[EMAIL]", rsMasterBoth.Fields("Text3").Value & "")
                strSendTo = Replace(strSendTo, "[INVOICE]", rsMasterBoth.Fields("Text7").Value & "")
                ' [QB_REF] and [CHECKNUMBER] both take CheckNumber, and [MEMO] and [CHECK_STUB]
                ' both take Memo_Field.
                strSendTo = Replace(strSendTo, "[QB_REF]", rsMasterBoth.Fields("CheckNumber").Value & "")
                strSendTo = Replace(strSendTo, "[MEMO]", rsMasterBoth.Fields("Memo_Field").Value & "")
                strSendTo = Replace(strSendTo, "[CHECK_STUB]", rsMasterBoth.Fields("Memo_Field").Value & "")

                ' The split state is cleared for every record so positions from the previous Text3
                ' cannot carry into this one.
                strPosTo = ""
                strSendToPost = ""
                strCopyTo = ""
                intCommaAdd = 0
                intSemiColonAdd = 0
                intFinalPosition = 0
                intLenEmail = 0
                ' CC is reset to the configured value for every record so that one payee's extra
                ' addresses never carry over to the next payee.
                strSendCC = rsEmail_ACH_Recipients.Fields("fldEmail_ACH_Recipients_CC").Value & ""

                ' An empty Text3 sends the message to the sender string built before the loop.
                If IsDBNull(rsMasterBoth.Fields("Text3").Value) Or (Len(rsMasterBoth.Fields("Text3").Value) < 1) Then

                    strSendToPost = strSendFrom & ""

                Else
                    strPosTo = rsMasterBoth.Fields("Text3").Value & ""

                    ' InStr is 1-based and returns 0 when the separator is absent, so zero for
                    ' both means Text3 holds a single address.
                    intCommaAdd = InStr(strPosTo, ",")

                    intSemiColonAdd = InStr(strPosTo, ";")

                    intLenEmail = Len(strPosTo)

                    If intCommaAdd = 0 And intSemiColonAdd = 0 Then

                        strSendToPost = strPosTo

                    Else

                        If intCommaAdd > 0 And intSemiColonAdd = 0 Then
                            intFinalPosition = intCommaAdd

                        End If

                        If intCommaAdd = 0 And intSemiColonAdd > 0 Then
                            intFinalPosition = intSemiColonAdd

                        End If

                        ' With both separators present, whichever comes first marks the split.
                        If intCommaAdd > 0 And intSemiColonAdd > 0 Then
                            If intCommaAdd > intSemiColonAdd Then
                                intFinalPosition = intSemiColonAdd
                            Else
                                intFinalPosition = intCommaAdd
                            End If
                        End If

                        ' Text before the first separator becomes To, and everything after it
                        ' replaces the configured CC, with commas turned into semicolons. For
                        ' example, a Text3 of A; B, C gives To A and CC B; C.
                        strSendToPost = Trim(Mid(strPosTo, 1, intFinalPosition - 1))
                        strSendCC = Trim(Mid(strPosTo, intFinalPosition + 1, intLenEmail))
                        strSendCC = Replace(strSendCC, ",", ";")

                    End If

                End If

                strEmailTo = ""
                strCopyToMessage = ""
                strBCCMessage = ""
                strCCMessage = ""
                strEmailBody = ""
                strSendToMessage = ""

                strEmailTo = strSendToPost

                strMessageSending = ""

                ' For client 268 the subject is rebuilt from Text1 on each record. CC is assembled
                ' from Text16, Text17 and Text18, skipping blank ones and joining the rest with
                ' commas, so a blank Text16 with X in Text17 and Y in Text18 gives X,Y.
                If intcustomcode = 268 Then

                    strPayee = rsMasterBoth.Fields("Text1").Value & ""
                    strSubject = "CALTAVIA Activity - " & strPayee

                    strMessageSending = ""

                    If IsDBNull(rsMasterBoth.Fields("Text16").Value) Or (Len(rsMasterBoth.Fields("Text16").Value) < 1) Then

                    Else
                        strMessageSending = rsMasterBoth.Fields("Text16").Value

                    End If

                    If IsDBNull(rsMasterBoth.Fields("Text17").Value) Or (Len(rsMasterBoth.Fields("Text17").Value) < 1) Then

                    Else
                        If Len(strMessageSending) < 1 Then
                            strMessageSending = rsMasterBoth.Fields("Text17").Value


                        Else
                            strMessageSending = strMessageSending & "," & rsMasterBoth.Fields("Text17").Value


                        End If

                    End If

                    If IsDBNull(rsMasterBoth.Fields("Text18").Value) Or (Len(rsMasterBoth.Fields("Text18").Value) < 1) Then

                    Else
                        If Len(strMessageSending) < 1 Then
                            strMessageSending = rsMasterBoth.Fields("Text18").Value


                        Else
                            strMessageSending = strMessageSending & "," & rsMasterBoth.Fields("Text18").Value

                        End If

                    End If

                End If


                ' Client 268 uses only the Text16 to Text18 list as CC, so addresses split from
                ' Text3 after the first are not copied. Other clients use strSendCC when it has at
                ' least two characters. strCopyTo was cleared above, so a shorter value leaves CC
                ' empty.
                If intcustomcode = 268 Then
                    If Len(strMessageSending) < 1 Then

                    Else
                        strCopyToMessage = strMessageSending


                    End If


                Else
                    If IsDBNull(strSendCC) Or Len(strSendCC) < 2 Then
                        If Len(strCopyTo) < 1 Then

                        Else
                            strCopyToMessage = strCopyTo
                        End If
                    Else
                        strCopyToMessage = strSendCC
                    End If

                End If


                ' BCC follows the same two-character threshold and is the same for every record.
                If IsDBNull(strSendbcc) Or Len(strSendbcc) < 2 Then

                Else

                    strBCCMessage = strSendbcc
                End If


                strSendToMessage = strSendFrom & ""

                ' strCCMessage carries the subject, and the Body below is set from strSendTo, the
                ' filled template.
                strCCMessage = strSubject & ""
                strEmailBody = strSendTo & ""

                'new email 

                blnEmailFailed = False

                ' An exception from starting Outlook, building the item or sending is caught here,
                ' so the record is marked failed and the loop goes on to the next record.
                Try

                    ' A new Outlook.Application is requested for every record.
                    Outlook_App = New Outlook.Application

                    Outlook_Namespace = Outlook_App.GetNamespace("MAPI")
                    Outlook_Draft = Outlook_Namespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
                    Outlook_Email = Outlook_App.CreateItem(Outlook.OlItemType.olMailItem)

                    Outlook_Email.Subject = strCCMessage
                    Outlook_Email.To = strEmailTo
                    Outlook_Email.CC = strCopyToMessage
                    Outlook_Email.BCC = strBCCMessage
                    Outlook_Email.Body = strSendTo
                    Outlook_Email.Send()

                Catch ex As Exception

                    blnEmailFailed = True
                    ' The message box blocks the loop until it is dismissed. It appears once per
                    ' failed record and shows the payee name and addresses so the record can be
                    ' identified.
                    MessageBox.Show("Outlook Integration Initialization" & vbCrLf & vbCrLf & "On the first use - your email may not be visible until you click 'Send/Receive' in Outlook." & vbCrLf & vbCrLf & "If you receive this message more than once, please confirm access to Outlook and contact support with the following information:" & vbCrLf & Err.Description & vbCrLf & "Name: " & rsMasterBoth.Fields("Description").Value & vbCrLf & "To: " & strEmailTo & vbCrLf & "CC: " & strCopyToMessage & vbCrLf & "Error Number:" & Err.Number & " Line #: " & Err.Erl & " " & strGlobalErrorStringEnd)

                End Try

                If blnEmailFailed Then

                    Err.Clear()
                    ' A failure always sets status 4, replacing the 6 set for a zero amount.
                    rsMasterBoth.Fields("Email_Status").Value = 4
                    'email failed


                Else

                    If rsMasterBoth.Fields("Amount").Value <> 0 Then rsMasterBoth.Fields("Email_Status").Value = 3


                End If

                ' The counter also goes up for failed sends, so Emails_Sent in the logs counts
                ' records processed, not messages delivered.
                lngEmailedSent = lngEmailedSent + 1

                ' The time and batch number are stamped whatever the outcome, and Update writes
                ' status, time and batch number to the database before the cursor moves on.
                rsMasterBoth.Fields("Email_DateTime").Value = Now
                rsMasterBoth.Fields("Email_Log").Value = lngLog
                rsMasterBoth.Update()



                'update legacy control with 3 
                If intcustomcode = 268 Then
                    ' For client 268, detail rows with status 268 that share this record's Text20
                    ' move to status 3, or to 4 when the send failed. This runs after every master
                    ' record.
                    strItem = rsMasterBoth.Fields("Text20").Value & ""
                    ' Only the status value is built into the SQL text. Text20 is passed as the ?
                    ' parameter.
                    strSQL = "UPDATE tblmasterboth SET tblmasterboth.Email_Status = " & If(blnEmailFailed, "4", "3") & " WHERE (((tblmasterboth.Email_Status)=268) AND ((tblmasterboth.Text20)=?));"

                    cmdmaster = New ADODB.Command
                    With cmdmaster
                        .Name = "UpdateDetail268s"
                        .ActiveConnection = cnnhomeADODB
                        .CommandText = strSQL
                        ' Math.Max keeps the parameter size at 1 or more even for an empty Text20.
                        ' Under SQL equality, an empty Text20 then matches only detail rows whose
                        ' Text20 is an empty string, not null ones.
                        .Parameters.Append(.CreateParameter("Text20", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(Len(strItem), 1), strItem))
                        .Execute()
                    End With

                    cmdmaster = Nothing
                End If

                rsMasterBoth.MoveNext()

            Loop

            rsMasterBoth.Close()

            'log 
            Dim rsLOG As New ADODB.Recordset
            Dim rsDbLog As New ADODB.Recordset

            If rsLOG.State <> ADODB.ObjectStateEnum.adStateClosed Then rsLOG.Close()
            ' The Log = 1 filter only limits which rows are loaded. The recordset is opened so
            ' that AddNew can append one summary row for this run on cnnAccounts.
            rsLOG.Open("SELECT * FROM Email_Log_Workstation WHERE Email_Log_Workstation.Log = 1", cnnAccounts, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdText)


            With rsLOG
                .AddNew()
                .Fields("Account_Name").Value = straccountname
                .Fields("Log").Value = lngLog
                .Fields("Start_Date").Value = dtStart
                .Fields("Emails_Sent").Value = lngEmailedSent
                ' End_DateTime is written as a general-date string, while Start_Date takes the
                ' Date value directly.
                .Fields("End_DateTime").Value = FormatDateTime(Now, DateFormat.GeneralDate)
                .Update()
                .Close()
            End With


            If rsDbLog.State <> ADODB.ObjectStateEnum.adStateClosed Then rsDbLog.Close()
            ' The same summary row is then appended to tblEmail_Log_Account on cnnhomeADODB.
            rsDbLog.Open("SELECT * FROM tblEmail_Log_Account WHERE tblEmail_Log_Account.Log = 1", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, CommandTypeEnum.adCmdText)

            With rsDbLog
                .AddNew()
                .Fields("Account_Name").Value = straccountname
                .Fields("Log").Value = lngLog
                .Fields("Start_Date").Value = dtStart
                .Fields("Emails_Sent").Value = lngEmailedSent
                .Fields("End_DateTime").Value = FormatDateTime(Now, DateFormat.GeneralDate)
                .Update()
                .Close()
            End With

        Catch ex As Exception
            ' An error outside the inner Try stops the loop. Rows already updated keep their new
            ' status, and the log rows are not written if the error came before them.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SendEmails " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        Finally
            ' A State of 0 is adStateClosed, so each recordset is closed only if it is still open.
            If rsCount.State <> 0 Then rsCount.Close()
            If rsMasterBoth.State <> 0 Then rsMasterBoth.Close()
            If rsDetail.State <> 0 Then rsDetail.Close()
            ' The Nothing check covers an exception raised before the settings recordset was
            ' created.
            If rsEmail_ACH_Recipients IsNot Nothing AndAlso rsEmail_ACH_Recipients.State <> 0 Then rsEmail_ACH_Recipients.Close()
        End Try

    End Sub

End Class
