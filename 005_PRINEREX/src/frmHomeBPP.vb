' Builds and drives a home panel whose actions are mostly handled by the hosting form, which
' receives them through the frmTransmitNET2 event with an action string. Loading the form clears
' both datasets and calls BPPFILLEXPLORERBAR. That method reads global state (account loaded,
' registration, trial uses left, database kind) and rebuilds every group of the Infragistics
' explorer bar from scratch. For a loaded, registered account it queries tblimportlogbank and
' tblPositivePayLog for their newest rows and caches the file names, dates, counts and amounts in
' fields. BPPExplorerBAr_ItemClick then dispatches on the clicked item's key, opening those cached
' files, launching web pages or raising further actions, so it depends on a fill having run first.
' Every handler catches all exceptions and shows one message built from the global prefix and
' suffix strings plus the Err details.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO
Imports ADODB
Imports Infragistics.Win


Public Class frmHomeBPP

    ''' <summary>
    ''' These fields come in command, adapter and dataset pairs. The OleDb objects run when
    ''' intDatabase is 1 (connection cnnhomebrd) and the SqlClient objects when it is 2 (cnnhome).
    ''' The import and transmit lookups each keep their own dataset, so the two results never share
    ''' a table.
    ''' </summary>
    Private cmdbppbrdimport As OleDbCommand = JetObject(Of OleDbCommand)()
    Private cmdbppsqlimport As New SqlCommand
    Private cmdbppbrdtransmit As OleDbCommand = JetObject(Of OleDbCommand)()
    Private cmdbppsqltransmit As New SqlCommand
    Private dabppbrdimport As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private dabppsqlimport As New SqlDataAdapter
    Private dabppbrdtransmit As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private dabppsqltransmit As New SqlDataAdapter
    Private dsbppimport As New DataSet
    Private dsbpptransmit As New DataSet

    ''' <summary>
    ''' These hold the highest log numbers found by the last explorer bar fill, and each one feeds
    ''' the follow-up query that fetches the full log row.
    ''' </summary>
    Private intbppimportno As Integer
    Private intbpptransmitno As Integer

    ''' <summary>
    ''' These cache the newest import row from BPPFILLEXPLORERBAR for display. strbppimportfile is
    ''' also the path the BPPIMPORTFILE item opens when clicked, so it reflects whichever fill ran
    ''' last.
    ''' </summary>
    Private strbppimportfile As String
    Private strbppimportfilestamp As String
    Private strbppimportdate As String
    Private intbppimportcount As Integer
    Private dblbppimportamt As Double

    ''' <summary>
    ''' These cache the newest tblPositivePayLog row. strbpptransmitfile is the path opened by the
    ''' BPPTRANSFILE item.
    ''' </summary>
    Private strbpptransmitfile As String
    Private strbpptransmitdate As String
    Private intbpptransmitcount As Integer
    Private dblbpptransmitamt As Double

    ''' <summary>
    ''' The fill sets these flags to record whether a detail row was loaded for each log. The
    ''' display blocks that read row 0 of the detail table run only when the matching flag is True.
    ''' </summary>
    Private bolbppcontinueimport As Boolean
    Private bolbppcontinuetransmit As Boolean

    Public Event frmhomeBPPbutton(ByVal strBPPbuttonclicked As String)
    ''' <summary>
    ''' The hosting form handles this event. Every raise in this class passes 0 as the sequence and
    ''' an empty report name, so only the action string varies.
    ''' </summary>
    Public Event frmTransmitNET2 As frmTransmitNET2eventhandler

    Private Sub cmdBPPImport_Click(sender As Object, e As EventArgs) Handles cmdBPPImport.Click
5:
        Try
10:
            ' bolisaccountloaded is global state. Import needs a loaded account and otherwise only
            ' warns; the actual import is done by whatever handles the BPPIMPORTGL action.
            If bolisaccountloaded = False Then
15:
                MessageBox.Show("Please Select an Account")
20:
                Exit Sub
            Else '---account is loaded
30:
                RaiseEvent frmTransmitNET2(0, "BPPIMPORTGL", "")
35:
            End If
40:

        Catch ex As Exception
45:
            ' Err.Erl gives the last numeric label passed before the failure, which is why each
            ' statement is preceded by a label. The global prefix and suffix strings frame the
            ' message.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.cmdBPPImport_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
50:
        End Try
    End Sub

    Private Sub cmdBPPTransmit_Click(sender As Object, e As EventArgs) Handles cmdBPPTransmit.Click
55:
        Try
60:

            ' This uses the same guard as import but forwards BPPTRANSMIT instead.
            If bolisaccountloaded = False Then
65:
                MessageBox.Show("Please Select an Account")
70:
                Exit Sub
            Else
80:
                RaiseEvent frmTransmitNET2(0, "BPPTRANSMIT", "")
85:
            End If
90:
        Catch ex As Exception
95:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.cmdBPPTransmit_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
100:
        End Try
    End Sub


    ''' <summary>
    ''' The method is public so other code can refresh the panel. Clearing the groups first means a
    ''' repeated call replaces the groups rather than duplicating them.
    ''' </summary>
    Public Sub BPPFILLEXPLORERBAR()
105:
        Try
110:
            BPPExplorerBAr.Groups.Clear()
115:
            ' Items show no default image and reserve no image space, so their text can use the
            ' full width of the bar.
            BPPExplorerBAr.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.[False]
120:
            BPPExplorerBAr.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.[False]
125:
            ' Registered users take the empty branch, so they never get the trial or test groups.
            If bolisregistered Then
130:
            Else
135:



                '******************************START: Trial Days Left Indicator and "Order** Item


                If bolisaccountloaded Then
140:
                    Dim ebgTRIALUSES As New UltraWinExplorerBar.UltraExplorerBarGroup
145:
                    ebgTRIALUSES.Key = "TRIALUSES"
150:
                    ' Worked cases for inttrialdaysleft: 5 shows "5 uses left" plus the purchase
                    ' item. 2 shows "2 uses left" with the discount item. -1 shows the expired
                    ' text and, because -1 is not above 2, also the discount item.
                    If inttrialdaysleft < 0 Then
155:
                        ebgTRIALUSES.Text = "The trial license has expired."
160:
                    Else
165:
                        ebgTRIALUSES.Text = CStr(inttrialdaysleft) & " uses left in trial period."
170:
                    End If
175:
                    Dim ebiTRIALUSESinfo As New UltraWinExplorerBar.UltraExplorerBarItem
180:
                    ' The test is strictly greater than 2, so at 2 or fewer uses the purchase item
                    ' is replaced by the discount item. That item's longer two-part text needs
                    ' MaxLines 4.
                    If inttrialdaysleft > 2 Then
185:
                        ebiTRIALUSESinfo = New UltraWinExplorerBar.UltraExplorerBarItem
190:
                        ebiTRIALUSESinfo.Key = "ORDER"
195:
                        ebiTRIALUSESinfo.Text = "Click here to purchase"
200:
                        ebgTRIALUSES.Items.Add(ebiTRIALUSESinfo)
205:
                    Else
210:
                        ebiTRIALUSESinfo = New UltraWinExplorerBar.UltraExplorerBarItem
215:
                        ebiTRIALUSESinfo.Settings.MaxLines = 4
220:
                        ebiTRIALUSESinfo.Key = "DISCOUNT"
225:
                        ebiTRIALUSESinfo.Text = "**** Click here for a trial discount ****" & vbNewLine & "Thank you. We appreciate and respect your time - and hope we've earned your trust."
230:
                        ebgTRIALUSES.Items.Add(ebiTRIALUSESinfo)
235:
                    End If
240:
                    ' The trial group is added before the test group, so it appears at the top of
                    ' the bar.
                    BPPExplorerBAr.Groups.Add(ebgTRIALUSES)


                    '*************************************END Trial Days Left Indicator and "Order** Item


                    '---Start: Create A Test With You're Bank Group
245:
                    ' These four numbered items walk a trial user through making a test file.
                    ' Their keys are matched in BPPExplorerBAr_ItemClick, so renaming a key here
                    ' silently breaks its click action.
                    Dim ebgTestWithYourBank As New UltraWinExplorerBar.UltraExplorerBarGroup
250:

                    Dim ebiTestFileInfoItems As New UltraWinExplorerBar.UltraExplorerBarItem
255:
                    ebgTestWithYourBank.Key = "TEST_WITH_YOUR_BANK_GROUP"
260:
                    ebgTestWithYourBank.Text = "Create a test file for your Bank"
265:
                    ebiTestFileInfoItems.Key = "BANK_EXPRESS_CODE"
270:
                    ebiTestFileInfoItems.Text = "1. Enter/obtain a Bank Express Code for your bank's file format"
275:
                    ebiTestFileInfoItems.Settings.MaxLines = 2
280:
                    ebgTestWithYourBank.Items.Add(ebiTestFileInfoItems)
285:

                    ebiTestFileInfoItems = New UltraWinExplorerBar.UltraExplorerBarItem
290:
                    ebiTestFileInfoItems.Key = "CREATE_ACCOUNT"
295:
                    ebiTestFileInfoItems.Text = "2. Create a new account"
300:
                    ebiTestFileInfoItems.Settings.MaxLines = 2
305:
                    ebgTestWithYourBank.Items.Add(ebiTestFileInfoItems)
310:

                    ebiTestFileInfoItems = New UltraWinExplorerBar.UltraExplorerBarItem
315:
                    ebiTestFileInfoItems.Key = "IMPORT_DATA"
320:
                    ebiTestFileInfoItems.Text = "3. Import transactions from Excel, Comma Delimited or other source" & vbNewLine & "(QuickBooks users use the 'QuickBooks' icon)."
325:
                    ebiTestFileInfoItems.Settings.MaxLines = 4
330:
                    ebgTestWithYourBank.Items.Add(ebiTestFileInfoItems)
335:

                    ebiTestFileInfoItems = New UltraWinExplorerBar.UltraExplorerBarItem
340:
                    ebiTestFileInfoItems.Key = "CREATE_FILE"
345:
                    ebiTestFileInfoItems.Text = "4. Create a file to test with your bank"
350:
                    ebiTestFileInfoItems.Settings.MaxLines = 2
355:
                    ebgTestWithYourBank.Items.Add(ebiTestFileInfoItems)
360:

                    BPPExplorerBAr.Groups.Add(ebgTestWithYourBank)
365:

                    '---End: Create A Test With You're Bank Group


                Else
370:

                End If
375:
            End If

380:

            ' This ties the last-file groups to registration: an unregistered user sees the
            ' guidance groups, while a registered user sees the log summaries.
            bolShowBPPLastFilesInRightExplorer = bolisregistered
385:

            ' The last-file groups need both a loaded account and registration. Only intDatabase
            ' values 1 and 2 run a query below.
            If bolisaccountloaded = True And bolShowBPPLastFilesInRightExplorer Then
390:
                Dim ebgbppimport As New UltraWinExplorerBar.UltraExplorerBarGroup
395:
                Dim ebibppimportinfo As New UltraWinExplorerBar.UltraExplorerBarItem
400:
                ' Both datasets are cleared so that row 0 of "Table" comes from this refresh and
                ' not from an earlier fill.
                dsbppimport.Clear()
405:
                dsbpptransmit.Clear()
410:
                ebgbppimport.Key = "BPPIMPORT"
415:
                ebgbppimport.Text = "Last File Imported"
420:
                Select Case intDatabase
                    Case 1
425:
                        cmdbppbrdimport.Connection = cnnhomebrd
430:
                        cmdbppbrdimport.CommandType = CommandType.Text
435:

                        ' MAX over no qualifying rows returns NULL, and only import numbers above
                        ' 3 qualify. A log whose import numbers are all 3 or lower is therefore
                        ' shown as "No Files Imported".
                        cmdbppbrdimport.CommandText = "Select max(importno) as importnum from tblimportlogbank where importno > 3"
440:
                        dabppbrdimport.SelectCommand = cmdbppbrdimport
445:
                        ' Fill without a table name creates or reuses the table named "Table",
                        ' which is the name every read below uses.
                        dabppbrdimport.Fill(dsbppimport)
450:
                        ' DBNull here means the empty case. The group is added at once with a
                        ' single item, and the flag set to False stops the detail block from
                        ' reading columns that were never loaded.
                        If dsbppimport.Tables("Table").Rows(0).Item("importnum") Is System.DBNull.Value Then
455:
                            ebibppimportinfo.Key = "NOBPPIMPORTS"
460:
                            ebibppimportinfo.Text = "No Files Imported"
465:
                            ebgbppimport.Items.Add(ebibppimportinfo)
470:
                            BPPExplorerBAr.Groups.Add(ebgbppimport)
475:
                            bolbppcontinueimport = False
480:
                        Else
485:
                            ' MAX returned a number, which is kept so the next query can select
                            ' that one full row.
                            intbppimportno = dsbppimport.Tables("Table").Rows(0).Item("importnum")
490:
                            ' The clear before the second Fill matters because the detail query
                            ' reuses "Table". Without it, row 0 would still be the MAX row. For
                            ' example, with import numbers 4 and 9 logged, the MAX row holds 9; it
                            ' is cleared, and row 0 then becomes the full row for import 9.
                            dsbppimport.Clear()
495:
                            cmdbppbrdimport.CommandText = "Select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = " & intbppimportno & ""
500:
                            dabppbrdimport.SelectCommand = cmdbppbrdimport
505:
                            dabppbrdimport.Fill(dsbppimport)
510:
                            bolbppcontinueimport = True
515:
                        End If
520:
                    ' The SqlClient branch mirrors the OleDb branch step for step, so a change to
                    ' either query should be made in both.
                    Case 2
525:
                        cmdbppsqlimport.Connection = cnnhome
530:
                        cmdbppsqlimport.CommandType = CommandType.Text
535:
                        cmdbppsqlimport.CommandText = "Select max(importno) as importnum from tblimportlogbank where importno > 3"
540:
                        dabppsqlimport.SelectCommand = cmdbppsqlimport
545:
                        dabppsqlimport.Fill(dsbppimport)
550:
                        If dsbppimport.Tables("Table").Rows(0).Item("importnum") Is System.DBNull.Value Then
555:
                            ebibppimportinfo.Key = "NOBPPIMPORTS"
560:
                            ebibppimportinfo.Text = "No Files Imported"
565:
                            ebgbppimport.Items.Add(ebibppimportinfo)
570:
                            BPPExplorerBAr.Groups.Add(ebgbppimport)
575:
                            bolbppcontinueimport = False
580:
                        Else
585:
                            intbppimportno = dsbppimport.Tables("Table").Rows(0).Item("importnum")
590:
                            dsbppimport.Clear()
595:
                            cmdbppsqlimport.CommandText = "Select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = " & intbppimportno & ""
600:
                            dabppsqlimport.SelectCommand = cmdbppsqlimport
605:
                            dabppsqlimport.Fill(dsbppimport)
610:
                            bolbppcontinueimport = True
615:
                        End If
620:
                End Select
625:
                If bolbppcontinueimport = True Then
630:

                    ' Text fields go through ToString, so their captions show whatever the column
                    ' holds. Count and amount are converted straight from the column values into
                    ' the typed fields.
                    strbppimportfile = dsbppimport.Tables("Table").Rows(0).Item("FileName").ToString
635:
                    strbppimportfilestamp = dsbppimport.Tables("Table").Rows(0).Item("fldFileDateTimeStamp").ToString
640:
                    strbppimportdate = dsbppimport.Tables("Table").Rows(0).Item("Date").ToString
645:
                    intbppimportcount = dsbppimport.Tables("Table").Rows(0).Item("ImportCount")
650:
                    dblbppimportamt = dsbppimport.Tables("Table").Rows(0).Item("ImportAmount")
655:

                    ebibppimportinfo.Key = "BPPIMPORTFILE"
660:
                    ebibppimportinfo.Text = "Filename: " & strbppimportfile
665:
                    ' A file path can be long, so this item allows up to three lines of text.
                    ebibppimportinfo.Settings.MaxLines = 3
670:
                    ebgbppimport.Items.Add(ebibppimportinfo)
675:
                    ebibppimportinfo = New UltraWinExplorerBar.UltraExplorerBarItem
680:
                    ebibppimportinfo.Key = "IMPORTSTAMP"
685:
                    ebibppimportinfo.Text = "File Date/Time Stamp: " & strbppimportfilestamp
690:
                    ebgbppimport.Items.Add(ebibppimportinfo)
695:
                    ebibppimportinfo = New UltraWinExplorerBar.UltraExplorerBarItem
700:
                    ebibppimportinfo.Key = "IMPORTDATE"
705:
                    ebibppimportinfo.Text = "Imported on: " & strbppimportdate
710:
                    ebgbppimport.Items.Add(ebibppimportinfo)
715:
                    ebibppimportinfo = New UltraWinExplorerBar.UltraExplorerBarItem
720:
                    ebibppimportinfo.Key = "IMPORTCOUNT"
725:
                    ebibppimportinfo.Text = "# Records Imported: " & intbppimportcount
730:
                    ebgbppimport.Items.Add(ebibppimportinfo)
735:
                    ebibppimportinfo = New UltraWinExplorerBar.UltraExplorerBarItem
740:
                    ebibppimportinfo.Key = "IMPORTAMT"
745:

                    ' The format "#,###.00" groups thousands and forces two decimals. For example,
                    ' 1234.5 shows as "$1,234.50", while 0.5 shows as "$.50" because # does not
                    ' force a leading zero.
                    ebibppimportinfo.Text = "Sum of Records: $" & dblbppimportamt.ToString("#,###.00")
750:
                    ebgbppimport.Items.Add(ebibppimportinfo)
755:
                    BPPExplorerBAr.Groups.Add(ebgbppimport)
760:
                Else
765:
                End If
770:

                ' This transmit lookup repeats the import pattern against tblPositivePayLog: find
                ' the highest number, then load that one row.
                Dim ebgBPPtransmit As New UltraWinExplorerBar.UltraExplorerBarGroup
775:

                Dim ebiBPPtransmitinfo As New UltraWinExplorerBar.UltraExplorerBarItem
780:
                ebgBPPtransmit.Key = "BPPTRANSMIT"
785:
                ebgBPPtransmit.Text = "Last File Created"
790:
                Select Case intDatabase
                    Case 1
795:
                        cmdbppbrdtransmit.Connection = cnnhomebrd
800:
                        cmdbppbrdtransmit.CommandType = CommandType.Text
805:
                        ' Unlike the import query there is no lower bound, so any log number
                        ' counts. An empty log gives NULL and the "No Files Created" item.
                        cmdbppbrdtransmit.CommandText = "Select max(pospayno) as pospaynum from tblPositivePayLog"
810:
                        dabppbrdtransmit.SelectCommand = cmdbppbrdtransmit
815:
                        dabppbrdtransmit.Fill(dsbpptransmit)
820:
                        If dsbpptransmit.Tables("Table").Rows(0).Item("pospaynum") Is System.DBNull.Value Then
825:
                            ebiBPPtransmitinfo.Key = "NOTRANS"
830:
                            ebiBPPtransmitinfo.Text = "No Files Created"
835:
                            ebgBPPtransmit.Items.Add(ebiBPPtransmitinfo)
840:
                            BPPExplorerBAr.Groups.Add(ebgBPPtransmit)
845:
                            bolbppcontinuetransmit = False
850:
                        Else
855:
                            intbpptransmitno = dsbpptransmit.Tables("Table").Rows(0).Item("pospaynum")
860:
                            ' The same clear-then-refill step as the import lookup makes row 0 the
                            ' row for the newest log number.
                            dsbpptransmit.Clear()
865:
                            cmdbppbrdtransmit.CommandText = "SELECT pospayno, creationdate, mindate, maxdate, minchecknumber, maxchecknumber, pospaycount, pospayamount, pospayvoids, filename FROM tblPositivePayLog where pospayno = " & intbpptransmitno & ""
870:
                            dabppbrdtransmit.SelectCommand = cmdbppbrdtransmit
875:
                            dabppbrdtransmit.Fill(dsbpptransmit)
880:
                            bolbppcontinuetransmit = True
885:
                        End If
890:
                    Case 2
895:
                        cmdbppsqltransmit.Connection = cnnhome
900:
                        cmdbppsqltransmit.CommandType = CommandType.Text
905:
                        cmdbppsqltransmit.CommandText = "Select max(pospayno) as pospaynum from tblPositivePayLog"
910:
                        dabppsqltransmit.SelectCommand = cmdbppsqltransmit
915:
                        dabppsqltransmit.Fill(dsbpptransmit)
920:
                        If dsbpptransmit.Tables("Table").Rows(0).Item("pospaynum") Is System.DBNull.Value Then
925:
                            ebiBPPtransmitinfo.Key = "NOTRANS"
930:
                            ebiBPPtransmitinfo.Text = "No Files Created"
935:
                            ebgBPPtransmit.Items.Add(ebiBPPtransmitinfo)
940:
                            BPPExplorerBAr.Groups.Add(ebgBPPtransmit)
945:
                            bolbppcontinuetransmit = False
950:
                        Else
955:
                            intbpptransmitno = dsbpptransmit.Tables("Table").Rows(0).Item("pospaynum")
960:
                            dsbpptransmit.Clear()
965:
                            cmdbppsqltransmit.CommandText = "SELECT pospayno, creationdate, mindate, maxdate, minchecknumber, maxchecknumber, pospaycount, pospayamount, pospayvoids, filename FROM tblPositivePayLog where pospayno = " & intbpptransmitno & ""
970:
                            dabppsqltransmit.SelectCommand = cmdbppsqltransmit
975:
                            dabppsqltransmit.Fill(dsbpptransmit)
980:
                            bolbppcontinuetransmit = True
985:
                        End If
990:

                End Select
995:

                If bolbppcontinuetransmit = True Then
1000:

                    ' The cached filename is what the BPPTRANSFILE item opens later, so the click
                    ' finds the file only if File.Exists can resolve this stored path.
                    strbpptransmitfile = dsbpptransmit.Tables("Table").Rows(0).Item("filename").ToString
1005:
                    strbpptransmitdate = dsbpptransmit.Tables("Table").Rows(0).Item("creationdate").ToString
1010:
                    intbpptransmitcount = dsbpptransmit.Tables("Table").Rows(0).Item("pospaycount").ToString
1015:
                    dblbpptransmitamt = dsbpptransmit.Tables("Table").Rows(0).Item("pospayamount").ToString
1020:
                    ebiBPPtransmitinfo.Key = "BPPTRANSFILE"
1025:
                    ebiBPPtransmitinfo.Text = "Filename: " & strbpptransmitfile
1030:
                    ebiBPPtransmitinfo.Settings.MaxLines = 3
1035:
                    ebgBPPtransmit.Items.Add(ebiBPPtransmitinfo)
1040:
                    ebiBPPtransmitinfo = New UltraWinExplorerBar.UltraExplorerBarItem
1045:
                    ebiBPPtransmitinfo.Key = "BPPTRANSDATE"
1050:
                    ebiBPPtransmitinfo.Text = "Creation Date: " & strbpptransmitdate
1055:
                    ebgBPPtransmit.Items.Add(ebiBPPtransmitinfo)
1060:
                    ebiBPPtransmitinfo = New UltraWinExplorerBar.UltraExplorerBarItem
1065:
                    ebiBPPtransmitinfo.Key = "TRANSRECS"
1070:
                    ebiBPPtransmitinfo.Text = "# of Checks (excluding voids): " & intbpptransmitcount
1075:
                    ebgBPPtransmit.Items.Add(ebiBPPtransmitinfo)
1080:
                    ebiBPPtransmitinfo = New UltraWinExplorerBar.UltraExplorerBarItem
1085:
                    ebiBPPtransmitinfo.Key = "TRANSAMT"
1090:
                    ' This uses the same "#,###.00" format as the import amount, so 0 shows as
                    ' "$.00".
                    ebiBPPtransmitinfo.Text = "Sum of Checks (excluding voids): $" & dblbpptransmitamt.ToString("#,###.00")
1095:
                    ebgBPPtransmit.Items.Add(ebiBPPtransmitinfo)
1100:
                    BPPExplorerBAr.Groups.Add(ebgBPPtransmit)
1105:
                Else
1110:
                End If
1115:
            Else
1120:
            End If
1125:
            ' The FAQ group is added for any loaded account, registered or not. It is added last,
            ' so it sits below every other group.
            If bolisaccountloaded = True Then
1130:

                Dim ebgQuickLinks As New UltraWinExplorerBar.UltraExplorerBarGroup
                Dim ebiQuickLinksItem As UltraWinExplorerBar.UltraExplorerBarItem
1135:
                ebgQuickLinks.Text = "FAQ's"
1140:
                ebgQuickLinks.Key = "QUICKLINKS"
1145:

                ebiQuickLinksItem = New UltraWinExplorerBar.UltraExplorerBarItem
1150:
                ebiQuickLinksItem.Settings.MaxLines = 2
1155:
                ebiQuickLinksItem.Key = "CHANGELOCATION"
1160:
                ' The keys CHANGELOCATION, LASTACH and ARCHIVE are matched in
                ' BPPExplorerBAr_ItemClick.
                ebiQuickLinksItem.Text = "How do I change where the transmission file is created?"
1165:
                ebgQuickLinks.Items.Add(ebiQuickLinksItem)
1170:

                ebiQuickLinksItem = New UltraWinExplorerBar.UltraExplorerBarItem
1175:
                ebiQuickLinksItem.Settings.MaxLines = 2
1180:
                ebiQuickLinksItem.Key = "LASTACH"
1185:
                ebiQuickLinksItem.Text = "Can you show the last transmission file created?"
1190:
                ebgQuickLinks.Items.Add(ebiQuickLinksItem)
1195:

                ebiQuickLinksItem = New UltraWinExplorerBar.UltraExplorerBarItem
1200:
                ebiQuickLinksItem.Settings.MaxLines = 2
1205:
                ebiQuickLinksItem.Key = "ARCHIVE"
1210:
                ebiQuickLinksItem.Text = "Where are all of the transmission files archived?"
1215:
                ebgQuickLinks.Items.Add(ebiQuickLinksItem)
1220:

                BPPExplorerBAr.Groups.Add(ebgQuickLinks)
1225:

            End If
1230:
        Catch ex As Exception
1235:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.BPPFILLEXPLORERBAR " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1240:
        End Try
    End Sub

    Private Sub frmHomeBPP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
1245:
        Try
1250:
            ' This clears the cached query results before the first fill. BPPFILLEXPLORERBAR
            ' clears them again itself whenever it queries.
            dsbppimport.Clear()
1255:
            dsbpptransmit.Clear()
1260:
            BPPFILLEXPLORERBAR()
1265:
        Catch ex As Exception
1270:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.frmHomeBPP_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1275:
        End Try
    End Sub

    ''' <summary>
    ''' The handler dispatches on the key of the bar's active item, using the keys assigned in
    ''' BPPFILLEXPLORERBAR. Most branches hand the work to the hosting form through frmTransmitNET2.
    ''' </summary>
    Private Sub BPPExplorerBAr_ItemClick(sender As Object, e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles BPPExplorerBAr.ItemClick
1280:
        Try
1285:
1290:
            Dim stritemkey As String = BPPExplorerBAr.ActiveItem.Key.ToString
1295:
            Select Case stritemkey
                Case "BPPTRANSFILE"
1300:
                    ' The path comes from the most recent fill. Process.Start on a document path
                    ' opens it with the application associated with its extension, and a failure
                    ' there lands in the catch below.
                    If File.Exists(strbpptransmitfile) Then
1305:
                        Process.Start(strbpptransmitfile)
1310:
                    Else
1315:
                        MessageBox.Show("File could not be found")
1320:
                        Exit Sub
                    End If
1330:
                Case "BPPIMPORTFILE"
1335:
                    ' This mirrors the transmit case, opening the cached path of the newest import
                    ' instead.
                    If File.Exists(strbppimportfile) Then
1340:
                        Process.Start(strbppimportfile)
1345:
                    Else
1350:
                        MessageBox.Show("File could not be found")
1355:
                        Exit Sub
                    End If
1365:

                Case "BPPNEWACCOUNT"
1370:
                Case "TRANSMITTOBANK"
1375:
                Case "BPPAMTSIGN"
1380:
                Case "MANUALADDS"
1385:
                Case "FIRSTSTEPS"
1390:
                Case "ORDER"
1395:
                    ' ADODB state 0 means closed, so any other state means the recordset is open.
                    ' Closing it first lets Open be called again without an already-open error.
                    If rstGF_ORDER_tblSystemPersistent.State <> 0 Then
1400:
                        rstGF_ORDER_tblSystemPersistent.Close()
1405:
                    End If
1410:
                    rstGF_ORDER_tblSystemPersistent.Open("SELECT * FROM tblSystemPersistent", cnnAccounts, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
1415:
                    intGFBankCode = rsttblSystemPersistent.Fields("fldbankcode").Value
1420:
                    rstGF_ORDER_tblSystemPersistent.Close()
1425:
                    ' Bank code 0 and any unlisted code open the same store page. Codes 875 and
                    ' 877 open a different page.
                    Select Case intGFBankCode
                        Case 0 'Direct to the online store
1430:
                            Process.Start("http://store.softwarevendor.example/SearchResults.asp?Cat=2")
1435:
                        Case 875, 877
1440:
                            Process.Start("http://www.softwarevendor.example/zserver87514649352491113.aspx")
1445:
                        Case Else
1450:
                            Process.Start("http://store.softwarevendor.example/SearchResults.asp?Cat=2")
1455:
                    End Select
1460:

                Case "START_HERE_ITEM"
1465:
                    ' strURLVideo is shared state and is set before SHOWBPPVIDEO is raised, so it
                    ' is already in place when that action is handled.
                    strURLVideo = "http://www.softwarevendor.example/videos/BPP-Overview/BPPOverview.html"
1470:
                    RaiseEvent frmTransmitNET2(0, "SHOWBPPVIDEO", "")
1475:
                Case "BANK_EXPRESS_CODE"
1480:
                    RaiseEvent frmTransmitNET2(0, "BANKEXPRESSCODE", "")
1485:

                Case "CREATE_ACCOUNT"
1490:
                    ' RaiseEvent runs its handlers synchronously. The new-account action therefore
                    ' finishes before bolisnewaccount is set and the accounts list is repopulated.
                    RaiseEvent frmTransmitNET2(0, "MNUFILENEWACCOUNT", "")
1495:
                    bolisnewaccount = True
1500:
                    RaiseEvent frmTransmitNET2(0, "GF_POPULATE_ACCOUNTS", "")
1505:
                Case "IMPORT_DATA"
1510:
                    RaiseEvent frmTransmitNET2(0, "MNUIMPORTGLDATA", "")
1515:
                Case "CREATE_FILE"
1520:
                    RaiseEvent frmTransmitNET2(0, "SHOW_TRANSMIT", "")
1525:

                Case "CHANGELOCATION"
1530:
                    RaiseEvent frmTransmitNET2(0, "CHANGELOCATION", "")
1535:
                Case "LASTACH"
1540:
                    RaiseEvent frmTransmitNET2(0, "LASTFILECREATED", "")
1545:

                Case "ARCHIVE"
1550:
                    ' The remote path gets a backslash before "archive" but the default path does
                    ' not, so strdefaultdir is expected to end with a separator. For example,
                    ' "C:\Data\" gives "C:\Data\archive".
                    If bolUseRemoteArchiveDirectories Then
1555:
                        OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
1560:
                    Else
1565:
                        OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
1570:
                    End If
1575:
                    ' Resetting FileName keeps an earlier selection from being prefilled, and the
                    ' filter lists only .txt files.
                    OpenFileDialog1.FileName = ""
1580:
                    OpenFileDialog1.Filter = "Text Files (.TXT)|*.txt"
1585:
                    OpenFileDialog1.ShowDialog()
1590:

                Case "DISCOUNT"
1595:
                    ' MsgBox is modal, so the discount text is shown first and the store page
                    ' opens only after the box is dismissed.
                    MsgBox("Please use code TRY27 for a 5% discount at our online store." & vbNewLine & vbNewLine & "Not ready to make the leap?" & vbNewLine & "--Subscriptions starting at $19.95/month," & vbNewLine & "--100% money-back, 30 day guarantee," & vbNewLine & "--Month-to-month (no contract or commitment).", MsgBoxStyle.OkOnly, "Thank you discount")
1600:
                    Process.Start("http://store.softwarevendor.example/SearchResults.asp?Cat=2")
1605:

            End Select

        Catch ex As Exception
1610:
1615:

            Dim strtestfile As String = "An error occurred when trying to open the file.  Either: " & vbNewLine & "1: A File with an unknown extension was selected or " & vbNewLine & "2: You do not have the correct software to open the selected file" & vbNewLine & vbNewLine & "Please open the file manually."
1620:
            ' Error number 5 is treated as a failure to open the selected file and gets the
            ' explanatory message. Any other error gets the standard error box.
            If Err.Number = 5 Then
1625:
                MessageBox.Show(strtestfile, "Unable to open the selected file")
1630:
            Else
1635:
                MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.BPPExplorerBAr_ItemClick " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1640:
            End If
1645:
        End Try
    End Sub

    ''' <summary>
    ''' IsDBNull is tested first and AndAlso short-circuits, so a NULL CustomCode never reaches the
    ''' comparison with 273. Accounts with that code are told to use the import menu instead of
    ''' having the BPPADDRECORD action raised.
    ''' </summary>
    Private Sub cmdBPPAddRecord_Click(sender As Object, e As EventArgs) Handles cmdBPPAddRecord.Click
1650:
        Try
1655:
            '------------------------------------------------------------------------CUSTOM CODE 273 STARTS HERE
            If Not IsDBNull(rsttblPersistent.Fields("CustomCode").Value) AndAlso rsttblPersistent.Fields("CustomCode").Value = 273 Then
1660:
                MessageBox.Show("To add a record: off the top menu, select Import > Tran 073 File Format.", "Use Import > Tran 073 File Format")
1665:

            Else
1670:
                RaiseEvent frmTransmitNET2(0, "BPPADDRECORD", "")
1675:
            End If
            '----------------------------------------------------------------------- CUSTOM CODE 273 ENDS HERE
1680:
        Catch ex As Exception
1685:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.cmdBPPAddRecord_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1690:
        End Try

    End Sub

    ''' <summary>
    ''' BPPSETUP is forwarded unconditionally; unlike import and transmit, it does not require a
    ''' loaded account.
    ''' </summary>
    Private Sub cmdBPPSetup_Click(sender As Object, e As EventArgs) Handles cmdBPPSetup.Click
1695:
        Try
1700:
            RaiseEvent frmTransmitNET2(0, "BPPSETUP", "")
1705:
        Catch ex As Exception
1710:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmHomeBPP.cmdBPPSetup_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1715:
        End Try
    End Sub

    ''' <summary>
    ''' This is the signature the frmTransmitNET2 event uses: a sequence number, an action name
    ''' string and a report name string.
    ''' </summary>
    Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Int32, ByVal stractionfromNET As String, ByVal strNETreportname As String)
End Class
