' Builds and runs the ACH home panel: an Infragistics explorer bar plus four buttons. Which groups
' the bar shows depends on registration, whether an account is loaded, the trial uses left, the
' account-name command-line parameter and the database mode. FillExplorerBar builds the bar. On
' the OleDb path (intDatabase 1) or the SqlClient path (2), it reads the newest import-log and
' ACH-log rows and keeps their fields in form fields for later clicks. The item-click handler and
' the buttons do no work themselves: they turn a chosen item key or button into an action string
' and raise frmTransmitNET2 for the hosting form to handle. The shared flags must be set before
' FillExplorerBar runs, since the bar only reflects them as of its last rebuild.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.IO
Public Class frmHomeACH
    Dim rstchecktrialdays As New Recordset
    Dim inttrialuses As Integer
    ''' <summary>
    ''' Command and adapter pair for the import-log lookup: the OleDb objects serve intDatabase 1
    ''' and the SqlClient ones serve 2. They live as long as the form and are set up again on each
    ''' rebuild, so their state carries over between calls.
    ''' </summary>
    Dim commandbrdimport As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim commandsqlimport As New SqlClient.SqlCommand
    Dim dabrdimport As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim dasqlimport As New SqlDataAdapter
    ''' <summary>
    ''' Same pairing for the ACH-log lookup that fills the Last File Created group, with results
    ''' landing in dstransmit.
    ''' </summary>
    Dim commandbrdtransmit As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim commandsqltransmit As New SqlClient.SqlCommand
    Dim dabrdtransmit As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim dasqltransmit As New SqlDataAdapter
    Dim dstransmit As New DataSet
    ''' <summary>
    ''' Set only on the two import paths. True means dsimport now holds a detail row for the latest
    ''' import; False means the 'No Files Imported' item was shown instead and the detail items are
    ''' skipped.
    ''' </summary>
    Dim bolcontinuewithitems As Boolean
    Dim dsimport As New DataSet
    ''' <summary>
    ''' Holds the highest importno found above 3, then serves as the key of the detail query.
    ''' </summary>
    Dim intimportlookupno As Integer
    Dim inttransmitlookupno As Integer
    Dim strdateimported As String
    ''' <summary>
    ''' Filled by FillExplorerBar and opened later by the FILENAME item. It keeps its earlier value
    ''' when no import detail is read.
    ''' </summary>
    Dim strimportfilename As String
    Dim strimportfilestamp As String
    Dim intimportrecordcount As Integer
    Dim dblimportrecordamt As Double
    ''' <summary>
    ''' Plays the same role for the ACH file shown under Last File Created and opened by the
    ''' TRANSFILENAME item.
    ''' </summary>
    Dim strachfilename As String
    Dim strachfiledate As String
    Dim intachfilecreditcount As Integer
    Dim dblachfilecreditamt As Double
    Dim intachfiledebitcount As Integer
    Dim dblachfiledebitamt As Double

    Public Event frmACHbutton(strbuttonclicked As String)
    ''' <summary>
    ''' Clears both data sets, builds the bar and then sets its interaction options. Any exception
    ''' is reported in a message box and the form still opens.
    ''' </summary>
    Private Sub frmHomeACH_Load(sender As Object, e As EventArgs) Handles MyBase.Load
5:
        Try
10:
            dsimport.Clear()
15:
            dstransmit.Clear()
20:
            FillExplorerBar()
25:
            ACHEXPLORERBAR.Focus()
30:
            cmdACHADD.Refresh()
35:
            cmdACHCREATEFILE.Refresh()
40:
            cmdACHImport.Refresh()
45:
            cmdACHSetup.Refresh()
50:
            ACHEXPLORERBAR.ShowDefaultContextMenu = False
55:
            ACHEXPLORERBAR.NavigationPaneExpansionMode = Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpansionMode.OnButtonClick
60:
            ' Removing the creation filter lets the control build its UI elements without custom
            ' interception.
            ACHEXPLORERBAR.CreationFilter = Nothing
65:

        Catch ex As Exception

            Dim ExceptionString As String
70:
            ' The report combines the shared header and footer, the procedure name, the error
            ' description and number, and Err.Erl, which is the last numbered label passed before
            ' the failure.
            ExceptionString = strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeACH.frmHomeACH_Load " _
                            & vbCrLf & Err.Description & vbCrLf & "Error Number: " _
                            & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd

            MsgBox(ExceptionString)

75:

        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the key of the clicked item, not its text. The keys are assigned in
    ''' FillExplorerBar, and most cases only forward an action string through frmTransmitNET2.
    ''' </summary>
    Private Sub ACHEXPLORERBAR_ItemClick(sender As Object, e As ItemEventArgs) Handles ACHEXPLORERBAR.ItemClick
80:
        Try
            'render menu according to  pick that was made in the pick menu
            Dim strselecteditem As String
85:
90:
            ' The key is read from ACHEXPLORERBAR.ActiveItem rather than from e.Item.
            strselecteditem = ACHEXPLORERBAR.ActiveItem.Key.ToString
95:
            Select Case strselecteditem
                Case "CHANGELOCATION"
100:
                    RaiseEvent frmTransmitNET2(0, "CHANGELOCATION", "")
105:
                Case "LASTACH"
110:
                    RaiseEvent frmTransmitNET2(0, "LASTFILECREATED", "")
115:
                Case "ARCHIVE"
120:
                    ' In remote mode the folder name is appended with its own backslash. In local
                    ' mode 'archive' is appended directly, so strdefaultdir is expected to end
                    ' with a separator; for example, C:\Data\ gives C:\Data\archive.
                    If bolUseRemoteArchiveDirectories Then
125:
                        OpenFileDialog1.InitialDirectory = strRemoteArchiveDirectory & "\archive"
130:
                    Else
135:
                        OpenFileDialog1.InitialDirectory = strdefaultdir & "archive"
140:
                    End If
145:
                    OpenFileDialog1.FileName = ""
150:
                    OpenFileDialog1.Filter = "Text Files (.TXT)|*.txt"
155:
                    ' The dialog only lets the user browse the archive; the file chosen there is
                    ' not read here.
                    OpenFileDialog1.ShowDialog()
160:
                Case "ORDER"
165:
                    ' Process.Start with a web address opens the store page through the shell in
                    ' the default browser.
                    Process.Start("http://store.achvendor.example/SearchResults.asp?Cat=1")
170:
                Case "DISCOUNT"
175:
                    ' Shown only for the DISCOUNT item, which FillExplorerBar adds when two or
                    ' fewer trial uses remain. The store page opens after the message box is
                    ' closed.
                    MsgBox("Please use code TRY27 for a 5% discount at our online store." & vbCrLf & vbCrLf & "Not ready to make the leap?" & vbCrLf & "--Subscriptions starting at $19.95/month," _
                           & vbCrLf & "--100% money-back, 30 day guarantee," & vbCrLf & "--Month-to-month (no contract or commitment).", , "Thank you discount")
180:
                    Process.Start("http://store.achvendor.example/SearchResults.asp?Cat=1")
185:
                ' This key, the other empty cases below, and any key not listed, such as those on
                ' the informational history rows, fall through with no action.
                Case "ACHCOLMAPOVERVIEW"
190:
                Case "CREATEACCOUNT"
195:
                Case "DELIMPORT"
200:
                Case "FILENAME"
205:
                    ' Uses the path cached at the last rebuild. Process.Start passes it to the
                    ' shell to open with the program associated with its file type.
                    If System.IO.File.Exists(strimportfilename) Then
210:
                        Process.Start(strimportfilename)
215:
                    Else
220:
                        MessageBox.Show("The import file could not be found.")
225:
                    End If
230:
                Case "TRANSFILENAME"
235:
                    ' Same check-then-open pattern for the ACH file path cached from the ACH log.
                    If System.IO.File.Exists(strachfilename) Then
240:
                        Process.Start(strachfilename)
245:
                    Else
250:
                        MessageBox.Show("The ACH file could not be found.")
255:
                    End If
260:

                Case "FIRSTSTEPS"
265:
                Case "PAYROLL"
270:
                    RaiseEvent frmTransmitNET2(0, "CIMSelection1", "")
275:
                Case "VENDORS"
280:
                    RaiseEvent frmTransmitNET2(0, "CIMSelection3", "")
285:
                Case "CUSTOMERS"
290:
                    RaiseEvent frmTransmitNET2(0, "CIMSelection5", "")
295:
                Case "INTERNATIONALIAT"
300:
                    RaiseEvent frmTransmitNET2(0, "CIMSelection18", "")
305:
                Case "INTERNATIONALADDMANUAL"
310:
                    RaiseEvent frmTransmitNET2(0, "MNUACHADDINTERNATIONAL", "")
315:
                Case "START_HERE_ITEM"
320:
                    ' The address is stored in the shared strURLVideo before the event is raised.
                    ' Handlers run synchronously inside RaiseEvent, so the SHOWACHVIDEO handler
                    ' sees the new value.
                    strURLVideo = "http://www.achvendor.example/Videos/ACH/Start-Here/embedded-ACH-QuickStart.html"
325:
                    RaiseEvent frmTransmitNET2(0, "SHOWACHVIDEO", "")
330:
                Case "CREATE_ACCOUNT"
335:
                    ' RaiseEvent returns only after its handlers finish. This means
                    ' bolisnewaccount is set after the new-account action and before the account
                    ' list is repopulated.
                    RaiseEvent frmTransmitNET2(0, "MNUFILENEWACCOUNT", "")
340:
                    bolisnewaccount = True
345:
                    RaiseEvent frmTransmitNET2(0, "GF_POPULATE_ACCOUNTS", "")
350:
                Case "SETUP_ACH"
355:
                    RaiseEvent frmTransmitNET2(0, "MNUFILEACHSETUP", "")
360:
                Case "IMPORT_DATA"
365:
                    RaiseEvent frmTransmitNET2(0, "MNUIMPORTGLDATA", "")
370:
                Case "CREATE_FILE"
375:
                    RaiseEvent frmTransmitNET2(0, "SHOW_TRANSMIT", "")
380:
                Case "TASKS_PROFILES"
385:
                    RaiseEvent frmTransmitNET2(0, "CIMSelection2", "")
390:
                Case "TASKS_ACH"
395:
                    RaiseEvent frmTransmitNET2(0, "MNUIMPORTACHFILEACHFILE", "")
400:
                Case "TASKS_ACH2EXCEL"
405:
                    RaiseEvent frmTransmitNET2(0, "MNUFILEACHFILECONVERSION", "")
410:
                Case "TASKS_RETURN"
415:
                    RaiseEvent frmTransmitNET2(0, "MNUIMPORTACHFILERETURN", "")
420:
                Case "TASKS_TXP"
425:
                    RaiseEvent frmTransmitNET2(0, "CIMSelection8", "")
430:
                Case "TASKS_ABA"
435:
                    RaiseEvent frmTransmitNET2(0, "ABALISTING", "")
440:
            End Select
        Catch ex As Exception
            Dim ExceptionString As String
445:
            ' Error number 5 gets a plain message about lacking software to open the chosen file;
            ' every other failure gets the full diagnostic report.
            If Err.Number = 5 Then
450:
                MessageBox.Show("You have selected a file to open, but do not have the correct software to open it.")
455:
            Else

460:
                ExceptionString = strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeACH.ACHEXPLORERBAR_ItemClick " _
                                & vbCrLf & Err.Description & vbCrLf & "Error Number: " _
                                & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd

                MsgBox(ExceptionString)
465:
            End If
470:
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds every group from scratch in a fixed order. The trial group and 'Test with your
    ''' Bank' appear for unregistered installs with an account loaded. Sample tasks appear with an
    ''' account loaded and the sample parameter. Last File Imported and Last File Created appear for
    ''' registered installs with an account loaded, and the FAQ group whenever an account is loaded.
    ''' With no account loaded, the bar is left empty apart from the style settings applied at the
    ''' end.
    ''' </summary>
    Sub FillExplorerBar()
475:
        Try
480:
            ' Tables.Clear drops the tables themselves, not just their rows, so each first Fill
            ' below starts with a fresh table schema.
            dstransmit.Tables.Clear()
485:
            dsimport.Tables.Clear()
490:
            ACHEXPLORERBAR.Groups.Clear()

495:
            ACHEXPLORERBAR.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False
500:
            ACHEXPLORERBAR.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.False
505:
            ' Registered installs skip the trial group; unregistered ones show it only once an
            ' account is loaded.
            If bolisregistered = True Then
510:
            Else
515:
                If bolisaccountloaded = True Then
520:
                    Dim trialuses As New UltraExplorerBarGroup
525:
                    trialuses.Key = "TRIALUSES"
530:
                    ' For example, inttrialdaysleft 5 shows '5 uses left' with the purchase item,
                    ' and 2 shows '2 uses left' with the discount item. A value of -1 shows the
                    ' expired text with the discount item, because only values above 2 get the
                    ' purchase item.
                    If inttrialdaysleft < 0 Then
535:
                        trialuses.Text = "The trial license has expired."
540:
                    Else
545:
                        trialuses.Text = inttrialdaysleft & " uses left in trial period."
550:
                    End If
555:
                    Dim trialpuses As New UltraExplorerBarItem
560:
                    If inttrialdaysleft > 2 Then
565:
                        trialpuses = New UltraExplorerBarItem
570:
                        trialpuses.Key = "ORDER"
575:
                        trialpuses.Text = "Click here to purchase"
580:
                        trialuses.Items.Add(trialpuses)
585:
                    Else
590:
                        trialpuses = New UltraExplorerBarItem
595:
                        ' Four lines leave room for the two-part discount text, which is split by
                        ' vbCrLf and then wraps.
                        trialpuses.Settings.MaxLines = 4
600:
                        trialpuses.Key = "DISCOUNT"
605:
                        trialpuses.Text = "**** Click here for a trial discount ****" & vbCrLf & "Thank you. We appreciate and respect your time - and hope we've earned your trust."
610:
                        trialuses.Items.Add(trialpuses)
615:
                    End If
620:
                    ACHEXPLORERBAR.Groups.Add(trialuses)
625:
                Else
630:
                End If
635:
            End If
640:
            If bolisaccountloaded = True Then

645:
                ' The step numbers exist only in the item text. The keys route to CREATE_ACCOUNT,
                ' SETUP_ACH, IMPORT_DATA and CREATE_FILE in the click handler.
                If bolisregistered = False Then
650:
                    Dim TEST_WITH_YOUR_BANK_group As New UltraExplorerBarGroup
655:
                    Dim TEST_WITH_YOUR_BANK_item As New UltraExplorerBarItem
660:
                    TEST_WITH_YOUR_BANK_group.Key = "TEST_WITH_YOUR_BANK_GROUP"
665:
                    TEST_WITH_YOUR_BANK_group.Text = "Test with your Bank"
670:
                    TEST_WITH_YOUR_BANK_item = New UltraExplorerBarItem
675:
                    TEST_WITH_YOUR_BANK_item.Key = "CREATE_ACCOUNT"
680:
                    TEST_WITH_YOUR_BANK_item.Text = "1. Create a new account"
685:
                    TEST_WITH_YOUR_BANK_item.Settings.MaxLines = 2
690:
                    TEST_WITH_YOUR_BANK_group.Items.Add(TEST_WITH_YOUR_BANK_item)
695:
                    TEST_WITH_YOUR_BANK_item = New UltraExplorerBarItem
700:
                    TEST_WITH_YOUR_BANK_item.Key = "SETUP_ACH"
705:
                    TEST_WITH_YOUR_BANK_item.Text = "2. ACH Setup - Enter the information your bank gave you (optional - can be done later)"
710:
                    TEST_WITH_YOUR_BANK_item.Settings.MaxLines = 2
715:
                    TEST_WITH_YOUR_BANK_group.Items.Add(TEST_WITH_YOUR_BANK_item)
720:
                    TEST_WITH_YOUR_BANK_item = New UltraExplorerBarItem
725:
                    TEST_WITH_YOUR_BANK_item.Key = "IMPORT_DATA"
730:
                    TEST_WITH_YOUR_BANK_item.Text = "3. Import transactions from Excel, Comma Delimited or other source" & vbCrLf & "(QuickBooks users use the 'QuickBooks' tab)."
735:
                    TEST_WITH_YOUR_BANK_item.Settings.MaxLines = 4
740:
                    TEST_WITH_YOUR_BANK_group.Items.Add(TEST_WITH_YOUR_BANK_item)
745:
                    TEST_WITH_YOUR_BANK_item = New UltraExplorerBarItem
750:
                    TEST_WITH_YOUR_BANK_item.Key = "CREATE_FILE"
755:
                    TEST_WITH_YOUR_BANK_item.Text = "4. Create a file to test with your bank."
760:
                    TEST_WITH_YOUR_BANK_item.Settings.MaxLines = 2
765:
                    TEST_WITH_YOUR_BANK_group.Items.Add(TEST_WITH_YOUR_BANK_item)
770:
                    ACHEXPLORERBAR.Groups.Add(TEST_WITH_YOUR_BANK_group)
775:
                End If


780:
                ' Only the exact spellings 'sample' and 'Sample' match; 'SAMPLE' or any other
                ' casing does not add this group.
                If strComLineParameterAccountName = "sample" Or strComLineParameterAccountName = "Sample" Then
785:
                    Dim CIM_SAMPLE As New UltraExplorerBarGroup
                    Dim CIM_SAMPLE_item As UltraExplorerBarItem
790:
                    CIM_SAMPLE.Text = "Popular tasks (more in 'Samples' tab)"
795:
                    CIM_SAMPLE.Key = "CIMSAMPLE"
800:
                    CIM_SAMPLE_item = New UltraExplorerBarItem
805:
                    CIM_SAMPLE_item.Key = "PAYROLL"
810:
                    CIM_SAMPLE_item.Text = "Pay employees - Direct Deposit"
815:
                    CIM_SAMPLE.Items.Add(CIM_SAMPLE_item)
820:
                    CIM_SAMPLE_item = New UltraExplorerBarItem
825:
                    CIM_SAMPLE_item.Key = "CUSTOMERS"
830:
                    CIM_SAMPLE_item.Text = "Collect From Customers"
835:
                    CIM_SAMPLE.Items.Add(CIM_SAMPLE_item)
840:
                    CIM_SAMPLE_item = New UltraExplorerBarItem
845:
                    CIM_SAMPLE_item.Key = "VENDORS"
850:
                    CIM_SAMPLE_item.Text = "Pay Vendors"
855:
                    CIM_SAMPLE.Items.Add(CIM_SAMPLE_item)
860:
                    ACHEXPLORERBAR.Groups.Add(CIM_SAMPLE)
865:
                End If
870:

            End If
875:
            ' Both history groups require a loaded, registered account. intDatabase picks the
            ' OleDb branch (1) or the SqlClient branch (2).
            If bolisaccountloaded = True And bolisregistered = True Then
880:
                Dim LASTIMPORTEDGROUP As New UltraExplorerBarGroup
885:
                LASTIMPORTEDGROUP.Text = "Last File Imported"
890:
                LASTIMPORTEDGROUP.Key = "LASTIMPORTED"
895:
                Dim lastibrdimported As New UltraExplorerBarItem
900:
                Select Case intDatabase
                    Case 1
905:
                        commandbrdimport.Connection = cnnhomebrd
910:
                        commandbrdimport.CommandType = CommandType.Text
915:
                        ' The first step finds the newest import number, skipping importno values
                        ' of 3 and below. MAX over no rows still returns one row holding DBNull,
                        ' which is what the empty-log test below checks.
                        commandbrdimport.CommandText = "select max(importno) as Importnum from tblimportlogbank where importno > 3"
                        ' The command is a form field reused on every rebuild. Clearing its
                        ' parameters here keeps the later AddWithValue from stacking a second
                        ' @importno on the next rebuild.
                        commandbrdimport.Parameters.Clear()
920:
                        dabrdimport.SelectCommand = commandbrdimport
925:
                        ' Fill names its first result table 'Table'. The lookups by 'table' still
                        ' find it because DataSet name matching ignores case when only one table
                        ' fits.
                        dabrdimport.Fill(dsimport)
930:
                        If dsimport.Tables("table").Rows(0).Item("Importnum") Is System.DBNull.Value Then
935:
                            lastibrdimported.Key = "NOIMPORTS"
940:
                            lastibrdimported.Text = "No Files Imported"
945:
                            LASTIMPORTEDGROUP.Items.Add(lastibrdimported)
950:
                            ACHEXPLORERBAR.Groups.Add(LASTIMPORTEDGROUP)
955:
                            bolcontinuewithitems = False
960:
                        Else
965:
                            intimportlookupno = dsimport.Tables("table").Rows(0).Item("Importnum")
970:
                            ' Clear empties the rows but keeps the table and its Importnum column.
                            ' The next Fill adds the detail columns to that same table, so Rows(0)
                            ' afterwards is the detail row.
                            dsimport.Clear()
975:
                            commandbrdimport.CommandText = "select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = ?"
                            ' OleDb binds '?' placeholders by position, so the parameter name here
                            ' is only a label.
                            commandbrdimport.Parameters.AddWithValue("@importno", intimportlookupno)
980:
                            dabrdimport.SelectCommand = commandbrdimport
985:
                            dabrdimport.Fill(dsimport)
990:
                            bolcontinuewithitems = True
995:
                        End If
1000:
                    Case 2
1005:
                        commandsqlimport.Connection = cnnhome
1010:
                        commandsqlimport.CommandType = CommandType.Text
1015:
                        ' Mirrors the OleDb branch on the SQL Server connection. The detail query
                        ' below binds @importno by name.
                        commandsqlimport.CommandText = "select max(importno) as Importnum from tblimportlogbank where importno > 3"
                        commandsqlimport.Parameters.Clear()
1020:
                        dasqlimport.SelectCommand = commandsqlimport
1025:
                        dasqlimport.Fill(dsimport)
1030:
                        If dsimport.Tables("table").Rows(0).Item("Importnum") Is System.DBNull.Value Then
1035:
                            lastibrdimported.Key = "NOIMPORTS"
1040:
                            lastibrdimported.Text = "No Files Imported"
1045:
                            LASTIMPORTEDGROUP.Items.Add(lastibrdimported)
1050:
                            ACHEXPLORERBAR.Groups.Add(LASTIMPORTEDGROUP)
1055:
                            bolcontinuewithitems = False
1060:
                        Else
1065:
                            intimportlookupno = dsimport.Tables("table").Rows(0).Item("Importnum")
1070:
                            dsimport.Clear()
1075:
                            commandsqlimport.CommandText = "select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = @importno"
                            commandsqlimport.Parameters.AddWithValue("@importno", intimportlookupno)
1080:
                            dasqlimport.SelectCommand = commandsqlimport
1085:
                            dasqlimport.Fill(dsimport)
1090:
                            bolcontinuewithitems = True
1095:
                        End If
1100:
                End Select
1105:
                If bolcontinuewithitems = True Then
1110:
                    ' All five values come from the single detail row. Names such as
                    ' 'fldfiledatetimestamp' and 'importcount' differ in case from the selected
                    ' columns, which DataRow column lookup accepts.
                    strimportfilename = dsimport.Tables("table").Rows(0).Item("FileName")
1115:
                    strimportfilestamp = dsimport.Tables("table").Rows(0).Item("fldfiledatetimestamp").ToString
1120:
                    strdateimported = dsimport.Tables("table").Rows(0).Item("Date").ToString
1125:
                    intimportrecordcount = dsimport.Tables("table").Rows(0).Item("importcount")
1130:
                    dblimportrecordamt = dsimport.Tables("table").Rows(0).Item("importamount")
1135:
                    lastibrdimported.Key = "FILENAME"
1140:
                    lastibrdimported.Text = "Filename: " & strimportfilename
1145:
                    lastibrdimported.Settings.MaxLines = 3
1150:
                    LASTIMPORTEDGROUP.Items.Add(lastibrdimported)
1155:
                    lastibrdimported = New UltraExplorerBarItem
1160:
                    lastibrdimported.Key = "FileDate"
1165:
                    lastibrdimported.Text = "File Date/Time Stamp: " & strimportfilestamp
1170:
                    LASTIMPORTEDGROUP.Items.Add(lastibrdimported)
1175:
                    lastibrdimported = New UltraExplorerBarItem
1180:
                    lastibrdimported.Key = "DTIMPORTED"
1185:
                    lastibrdimported.Text = "Imported on: " & strdateimported
1190:
                    LASTIMPORTEDGROUP.Items.Add(lastibrdimported)
1195:
                    lastibrdimported = New UltraExplorerBarItem
1200:
                    lastibrdimported.Key = "RECORDCOUNT"
1205:
                    lastibrdimported.Text = "# of Records: " & intimportrecordcount
1210:
                    LASTIMPORTEDGROUP.Items.Add(lastibrdimported)
1215:
                    lastibrdimported = New UltraExplorerBarItem
1220:
                    lastibrdimported.Key = "RECORDAMT"
1225:
                    ' The format '#,###.00' groups thousands and forces two decimals: 1234.5
                    ' becomes 1,234.50. An amount of 0.5 becomes .50, because the integer part has
                    ' no forced digit.
                    lastibrdimported.Text = "Net Amount (Debit +, Credit -): $" & dblimportrecordamt.ToString("#,###.00")
1230:
                    LASTIMPORTEDGROUP.Items.Add(lastibrdimported)
1235:
                    ACHEXPLORERBAR.Groups.Add(LASTIMPORTEDGROUP)
1240:
                Else
1245:
                End If
1250:
                Dim LASTEDITEDGROUP As New UltraExplorerBarGroup
1255:
                LASTEDITEDGROUP.Text = "Last File Created"
1260:
                LASTEDITEDGROUP.Key = "LASTTRANSMIT"
1265:
                Dim lastibrdtransmitted As New UltraExplorerBarItem
1270:
                ' Case 0 jumps straight to SKIPTRANSMIT and leaves this group out. An empty ACH
                ' log also jumps there, right after adding the 'No ACH Files' item.
                Select Case intDatabase
                    Case 0
1275:
                        GoTo SKIPTRANSMIT
                    Case 1
1285:
                        commandbrdtransmit.Connection = cnnhomebrd
1290:
                        commandbrdtransmit.CommandType = CommandType.Text
1295:
                        ' Uses the same two-step lookup as for imports, but MAX(achlogno) covers
                        ' the whole log with no lower bound.
                        commandbrdtransmit.CommandText = "Select max (achlogno) as achlognum from tblachlog"
                        commandbrdtransmit.Parameters.Clear()
1300:
                        dabrdtransmit.SelectCommand = commandbrdtransmit
1305:
                        dabrdtransmit.Fill(dstransmit)
1310:
                        If dstransmit.Tables("table").Rows(0).Item("achlognum") Is System.DBNull.Value Then
1315:
                            lastibrdtransmitted.Key = "NORECS"
1320:
                            lastibrdtransmitted.Text = "No ACH Files have been created"
1325:
                            LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1330:
                            ACHEXPLORERBAR.Groups.Add(LASTEDITEDGROUP)
1335:
                            GoTo SKIPTRANSMIT
                        End If
1345:
                        inttransmitlookupno = dstransmit.Tables("table").Rows(0).Item("achlognum")
1350:
                        'ACH sub lookup
1355:
                        ' As with imports, the table keeps its achlognum column and gains the
                        ' detail columns, so Rows(0) holds the ACH log record.
                        dstransmit.Clear()
1360:
                        commandbrdtransmit.CommandText = "select ACHLogNo, CreationDate, ACHDebitCount, ACHCreditCount, ACHDebitAmount, ACHCreditAmount, fldUsername, fldComputerName, filename FROM tblACHLog where achlogno = ?"
                        ' The placeholder is positional again; the SqlClient branch below binds
                        ' @achlogno by name.
                        commandbrdtransmit.Parameters.AddWithValue("@achlogno", inttransmitlookupno)
1365:
                        dabrdtransmit.SelectCommand = commandbrdtransmit
1370:
                        dabrdtransmit.Fill(dstransmit)
1375:
                    Case 2
1380:
                        commandsqltransmit.Connection = cnnhome
1385:
                        commandsqltransmit.CommandType = CommandType.Text
1390:
                        commandsqltransmit.CommandText = "Select max (achlogno) as achlognum from tblachlog"
                        commandsqltransmit.Parameters.Clear()
1395:
                        dasqltransmit.SelectCommand = commandsqltransmit
1400:
                        dasqltransmit.Fill(dstransmit)
1405:
                        If dstransmit.Tables("table").Rows(0).Item("achlognum") Is System.DBNull.Value Then
1410:
                            lastibrdtransmitted.Key = "NORECS"
1415:
                            lastibrdtransmitted.Text = "No ACH Files have been created"
1420:
                            LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1425:
                            ACHEXPLORERBAR.Groups.Add(LASTEDITEDGROUP)
1430:
                            GoTo SKIPTRANSMIT
                        End If
1440:
                        inttransmitlookupno = dstransmit.Tables("table").Rows(0).Item("achlognum")
1445:
                        'ACH sub lookup
1450:
                        dstransmit.Clear()
1455:
                        commandsqltransmit.CommandText = "select ACHLogNo, CreationDate, ACHDebitCount, ACHCreditCount, ACHDebitAmount, ACHCreditAmount, fldUsername, fldComputerName, filename FROM tblACHLog where achlogno = @achlogno"
                        commandsqltransmit.Parameters.AddWithValue("@achlogno", inttransmitlookupno)
1460:
                        dasqltransmit.SelectCommand = commandsqltransmit
1465:
                        dasqltransmit.Fill(dstransmit)
1470:
                End Select
1475:
                ' Counts and amounts are kept separately for debits and credits. Each amount uses
                ' the same two-decimal format as the import total, so 980 shows as $980.00.
                strachfilename = dstransmit.Tables("table").Rows(0).Item("filename")
1480:
                strachfiledate = dstransmit.Tables("table").Rows(0).Item("creationdate").ToString
1485:
                intachfiledebitcount = dstransmit.Tables("table").Rows(0).Item("achdebitcount")
1490:
                dblachfiledebitamt = dstransmit.Tables("table").Rows(0).Item("achdebitamount")
1495:
                intachfilecreditcount = dstransmit.Tables("table").Rows(0).Item("achcreditcount")
1500:
                dblachfilecreditamt = dstransmit.Tables("table").Rows(0).Item("achcreditamount")
1505:
                lastibrdtransmitted.Key = "TRANSFILENAME"
1510:
                lastibrdtransmitted.Text = "File Name: " & strachfilename
1515:
                lastibrdtransmitted.Settings.MaxLines = 3
1520:
                LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1525:
                lastibrdtransmitted = New UltraExplorerBarItem
1530:
                lastibrdtransmitted.Key = "TRANSDATE"
1535:
                lastibrdtransmitted.Text = "Creation Date: " & strachfiledate
1540:
                LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1545:
                lastibrdtransmitted = New UltraExplorerBarItem
1550:
                lastibrdtransmitted.Key = "DEBITCOUNT"
1555:
                lastibrdtransmitted.Text = "Count of Debits: " & intachfiledebitcount
1560:
                LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1565:
                lastibrdtransmitted = New UltraExplorerBarItem
1570:
                lastibrdtransmitted.Key = "DEBITAMT"
1575:
                lastibrdtransmitted.Text = "Amount of Debits: $" & dblachfiledebitamt.ToString("#,###.00")
1580:
                LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1585:
                lastibrdtransmitted = New UltraExplorerBarItem
1590:
                lastibrdtransmitted.Key = "CREDITCOUNT"
1595:
                lastibrdtransmitted.Text = "Count of Credits: " & intachfilecreditcount
1600:
                LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1605:
                lastibrdtransmitted = New UltraExplorerBarItem
1610:
                lastibrdtransmitted.Key = "CREDITAMT"
1615:
                lastibrdtransmitted.Text = "Amount of Credits: $" & dblachfilecreditamt.ToString("#,###.00")
1620:
                LASTEDITEDGROUP.Items.Add(lastibrdtransmitted)
1625:
                ACHEXPLORERBAR.Groups.Add(LASTEDITEDGROUP)
1630:
            Else
1635:
            End If
' Target of the early jumps above. Everything from here on runs whether or not the Last File
' Created group was added.
SKIPTRANSMIT:

            'if account is loaded
1640:
            If bolisaccountloaded = True Then
                'associated reports
1645:
                ' The group text reads FAQ's. Its three item keys are handled in the click
                ' handler, either by raising actions or by opening the archive dialog.
                Dim associatedreportsGroup As New UltraExplorerBarGroup
1650:
                associatedreportsGroup.Text = "FAQ's"
1655:
                associatedreportsGroup.Key = "QUICKLINKS"
1660:
                Dim associatedreports As New UltraExplorerBarItem
1665:
                associatedreports.Settings.MaxLines = 2
1670:
                associatedreports.Key = "CHANGELOCATION"
1675:
                associatedreports.Text = "How do I change the name and/or location of the ACH file?"
1680:
                associatedreportsGroup.Items.Add(associatedreports)
1685:
                associatedreports = New UltraExplorerBarItem
1690:
                associatedreports.Settings.MaxLines = 2
1695:
                associatedreports.Key = "LASTACH"
1700:
                associatedreports.Text = "Can you show the last ACH file created?"
1705:
                associatedreportsGroup.Items.Add(associatedreports)
1710:
                associatedreports = New UltraExplorerBarItem
1715:
                associatedreports.Settings.MaxLines = 2
1720:
                associatedreports.Key = "ARCHIVE"
1725:
                associatedreports.Text = "Where are all of the ACH files archived?"
1730:
                associatedreportsGroup.Items.Add(associatedreports)
1735:
                ACHEXPLORERBAR.Groups.Add(associatedreportsGroup)
1740:
            End If
1745:
            ' Style and theme settings are applied after every group has been added.
            ACHEXPLORERBAR.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.ExplorerBar
1750:
            ACHEXPLORERBAR.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
1755:
        Catch ex As Exception

            Dim ExceptionString As String
1760:
            ExceptionString = strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeACH.FillExplorerBar " _
                            & vbCrLf & Err.Description & vbCrLf & "Error Number: " _
                            & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd

            MsgBox(ExceptionString)

1765:

        End Try
    End Sub

    ''' <summary>
    ''' Each button first requires a loaded account. This one picks the CTX or the standard
    ''' add-records action from the fldCTX_EDI_Import field of the current rsttblPersistent record.
    ''' </summary>
    Private Sub cmdACHADD_Click(sender As Object, e As EventArgs) Handles cmdACHADD.Click
1770:
        Try
1775:
            If bolisaccountloaded = False Then
1780:
                MessageBox.Show("Please Select an Account")
1785:
                Exit Sub
            End If
1795:
            If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
                'peform ctx variant
1800:
                RaiseEvent frmTransmitNET2(0, "UNTRANSCTXRECSA", "")
1805:
            Else
1810:
                RaiseEvent frmTransmitNET2(0, "UNTRANSACHRECSA", "")
1815:
            End If
1820:
1825:
        Catch ex As Exception

            Dim ExceptionString As String
1830:
            ExceptionString = strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeACH.cmdACHADD_Click " _
                            & vbCrLf & Err.Description & vbCrLf & "Error Number: " _
                            & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd

            MsgBox(ExceptionString)

1835:
        End Try
    End Sub

    ''' <summary>
    ''' The same account check and the same field pick the CTX import action or the standard import
    ''' action.
    ''' </summary>
    Private Sub cmdACHImport_Click(sender As Object, e As EventArgs) Handles cmdACHImport.Click
1840:
        Try
1845:
            If bolisaccountloaded = False Then
1850:
                MessageBox.Show("Please Select an Account")
1855:
                Exit Sub
            End If
1865:
            If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
                'peform ctx variant
1870:
                RaiseEvent frmTransmitNET2(0, "MNUIMPORTTRANSACTIONSCTX", "")
1875:
            Else
1880:
                RaiseEvent frmTransmitNET2(0, "ACHIMPORT", "")
1885:
            End If
1890:
1895:
        Catch ex As Exception

            Dim ExceptionString As String
1900:
            ExceptionString = strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeACH.cmdACHImport_Click " _
                            & vbCrLf & Err.Description & vbCrLf & "Error Number: " _
                            & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd

            MsgBox(ExceptionString)

1905:
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same account check. Once past it, the handler raises ACHTRANS with no further
    ''' branching.
    ''' </summary>
    Private Sub cmdACHCREATEFILE_Click(sender As Object, e As EventArgs) Handles cmdACHCREATEFILE.Click
1910:
        Try
1915:
            If bolisaccountloaded = False Then
1920:
                MessageBox.Show("Please Select an Account")
1925:
                Exit Sub
            End If
1935:
            RaiseEvent frmTransmitNET2(0, "ACHTRANS", "")
1940:
1945:

        Catch ex As Exception

            Dim ExceptionString As String
1950:
            ExceptionString = strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeACH.cmdACHCREATEFILE_Click " _
                            & vbCrLf & Err.Description & vbCrLf & "Error Number: " _
                            & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd

            MsgBox(ExceptionString)

1955:
        End Try
    End Sub

    ''' <summary>
    ''' Raises the same MNUFILEACHSETUP action as the SETUP_ACH explorer item, but only when an
    ''' account is loaded.
    ''' </summary>
    Private Sub cmdACHSetup_Click(sender As Object, e As EventArgs) Handles cmdACHSetup.Click
1960:
        Try
1965:
            If bolisaccountloaded = False Then
1970:
                MessageBox.Show("Please Select an Account")
1975:
                Exit Sub
            End If
1985:
            RaiseEvent frmTransmitNET2(0, "MNUFILEACHSETUP", "")
1990:
1995:
        Catch ex As Exception

            Dim ExceptionString As String
2000:
            ExceptionString = strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeACH.cmdACHSetup_Click " _
                            & vbCrLf & Err.Description & vbCrLf & "Error Number: " _
                            & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd

            MsgBox(ExceptionString)

2005:
        End Try
    End Sub
    ''' <summary>
    ''' Every raise in this form passes 0 as the sequence number and an empty report name, so the
    ''' hosting form tells actions apart by the action string alone.
    ''' </summary>
    Public Event frmTransmitNET2 As frmTransmitNET2eventhandler
    Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
End Class
