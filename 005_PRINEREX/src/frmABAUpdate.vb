' Refreshes the ABA number table shared by all accounts from a delimited TSABA.txt listing. The
' update button's handler checks the current account and the trial or registration state, finds
' the Sample account's database location, and then either downloads the listing over FTP or lets
' the user pick it. It then parses the listing and closes the form. Parsing reads the text through
' a Jet text connection into a DataTable, deletes the existing rows inside a transaction, and
' copies each row into a DataSet. It then writes the rows back through a command-builder adapter
' for the Jet or SQL Server backend that intDatabase selects. Shared counters, updated from the
' transfer and row-updated events, drive the progress bar and the three step checkboxes.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO

Public Class frmABAUpdate
    ''' <summary>
    ''' Jet backend objects, used when intDatabase is 1. The connection points at the Sample
    ''' account's database, and the command builder made later produces the INSERT commands that
    ''' daaba.Update runs.
    ''' </summary>
    Dim cnnaba As OleDbConnection = JetObject(Of OleDbConnection)()
    Dim cmdaba As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daaba As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim cmdbld As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()

    ''' <summary>
    ''' SQL Server counterparts, used when intDatabase is 2. Their connection always opens the
    ''' catalog named Sample.
    ''' </summary>
    Dim cnnabasql As New SqlClient.SqlConnection
    Dim cmdabasql As New SqlClient.SqlCommand
    Dim daabasql As New SqlClient.SqlDataAdapter
    Dim cmdbldsql As New SqlClient.SqlCommandBuilder

    ''' <summary>
    ''' Holds the target table's schema plus the new rows until Update sends them. It is replaced
    ''' after a successful run so the sent rows are not kept.
    ''' </summary>
    Dim dsaba As New DataSet
    ''' <summary>
    ''' Filled only on the Jet backend, from the Sample account's Location field, and used as the
    ''' Jet data source.
    ''' </summary>
    Dim strsamplelocation As String = ""
    Dim intcountofabalicense As Integer

    Dim cnnabalicense As New SqlClient.SqlConnection
    Dim cmdabalicense As New SqlClient.SqlCommand
    Dim dtabalicense As New Date
    Dim dtabalicensetoday As New Date
    Dim strcnnabalicense As String
    ''' <summary>
    ''' Cleared when the download fails. Button1_Click parses only while it is True.
    ''' </summary>
    Dim boloktodownload As Boolean = True
    Dim dtabaupdate As New Date
    Dim strTSABALocation As String
    Dim strTSABAParentDir As String
    ''' <summary>
    ''' Counts rows reported by the RowUpdated handlers during step 3. It is set to 1 in the
    ''' manual-file branch of ABAParseAndUpdateDB.
    ''' </summary>
    Dim intABAupdatecounter As Integer
    ''' <summary>
    ''' Rows per one percent of progress during the database update (step 3).
    ''' </summary>
    Dim intABADivisor As Integer
    Dim intABAProgDividend As Integer
    ''' <summary>
    ''' Rows per one percent of progress while copying parsed rows (step 2).
    ''' </summary>
    Dim intABAProgDivisor As Integer
    Dim intABAProgRemainder As Integer
    Dim intABADivRemResult As Integer
    Dim intABAprogcounter As Integer
    Dim dlgABAUpdateFile As System.Windows.Forms.DialogResult
    ''' <summary>
    ''' Raised with 0, "REFRESHP2" and an empty report name once the update has committed.
    ''' </summary>
    Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    ''' <summary>
    ''' Main flow. The guards run in order (not the Sample account, trial or registration, Sample
    ''' location found), then the listing is acquired and parsed. Early exits leave the form open;
    ''' every other path ends by closing it through Button2_Click.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
5:
        Try

10:
            ' The update writes into the Sample account's database or catalog, and the run is
            ' refused while the Sample account itself is current.
            If straccountnamelabel = "Sample" Then
15:
                MessageBox.Show("Please run the ABA Update routine from a user created account (not Sample)", "Run Update from Non-Sample Account")
20:
                Me.Cursor = Cursors.Default
25:
                Exit Sub
            End If


35:
            ' Proceeds while trial days remain or the copy is registered. Otherwise a browser
            ' opens on the store page and the routine stops.
            If inttrialdaysleft > 0 Then
                'Continue processing
            Else
40:
                If bolisregistered = True Then
                    'Continue processing
45:
                Else
50:
                    MessageBox.Show("Thank you for your interest in our software but your trial period has expired.", "Trial Period Expired")
55:
                    System.Diagnostics.Process.Start("iexplore.exe", "http://store.northwindledger.example/SearchResults.asp?Cat=1")
60:
                    Me.Cursor = Cursors.Default
65:
                    Exit Sub
                End If
75:
            End If


80:
            ' On the Jet backend, the Sample account's row in rstAccounts supplies the database
            ' file path. If the recordset is closed, strsamplelocation keeps its previous value.
            ' The SQL backend needs nothing here because it always uses the Sample catalog.
            Select Case intDatabase
                Case 1
85:
                    If rstAccounts.State Then
90:
                        rstAccounts.MoveFirst()
95:
                        ' Find searches forward from the first record, so EOF afterwards means no
                        ' account is named Sample.
                        rstAccounts.Find("Name='Sample'")
100:
                        If rstAccounts.EOF Then
105:
                            MessageBox.Show("Could not find the Sample Account.")
110:
                            Me.Cursor = Cursors.Default
115:
                            Exit Sub
                        End If
125:
                        strsamplelocation = rstAccounts.Fields("Location").Value
130:
135:
                    End If
140:
                Case 2
145:
            End Select


150:
            ' In automated mode the listing is fetched by FTP into the Data folder. Otherwise the
            ' user browses to a copy of it.
            If bolABAAutomated Then
155:
                ABADownloadFile()
160:
            Else
                'User selected the ABA update file to be processed.
165:
                dlgABAUpdateFile = OpenFileDialog1.ShowDialog()
170:
                If dlgABAUpdateFile = System.Windows.Forms.DialogResult.OK Then
                    'OK was pressed on the Dialog.  Proceed.
175:
                    strTSABALocation = OpenFileDialog1.FileName
180:
                    ' Only the path is checked, case-insensitively; for example, a path ending in
                    ' "tsaba.TXT" passes. The parent folder is kept because the Jet text provider
                    ' takes a folder as its data source and the file name as the table.
                    If InStr(strTSABALocation, "TSABA.txt", CompareMethod.Text) = 0 Then
185:
                        MessageBox.Show("Please select the TSABA.txt Update listing file.", "Invalid File Selected")
190:
                        Exit Sub
                    Else
                        'Continue Processing - the TSABA.txt file was selected
                    End If
200:
                    strTSABAParentDir = Directory.GetParent(strTSABALocation).ToString
205:
                Else
                    'User pressed cancel - exit routine
210:
                    Exit Sub
                End If
220:
                Me.Refresh()
225:
            End If


230:
            ' Parsing is skipped only when the download step cleared the flag.
            If boloktodownload = True Then
235:
                ABAParseAndUpdateDB()
240:
            Else
245:
            End If

250:
            ' Closes the form after parsing, and also after a failed download.
            Call Button2_Click(sender, e)
255:
        Catch ex As Exception
260:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.Button1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
265:
        End Try
    End Sub

    ''' <summary>
    ''' Button2 is hidden at load, so this mainly runs through the call at the end of Button1_Click.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
270:
        Try

275:
            Me.Close()

280:
        Catch ex As Exception
285:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.Button2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
290:
        End Try
    End Sub

    ''' <summary>
    ''' Sets the instructions and button icon according to automated mode. The progress group stays
    ''' hidden until a step starts.
    ''' </summary>
    Private Sub frmABAUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
295:
        Try


300:
            Label1.Text = "Click the Update button below to update your ABA Number listing.  This process will update the listing for all accounts." & vbNewLine & vbNewLine & "This may take a few minutes depending on your internet connection."

305:
            Button2.Visible = False

310:
            GroupBox1.Visible = False
315:

            If bolABAAutomated Then
320:
                cmdABAUpdate.Appearance.Image = My.Resources.folder_down_128
325:
            Else
330:
                Label1.Text = "Click the Update button to: " & vbNewLine & "1) Select the ABA Number listing update file received from Northwind Ledger." & vbNewLine & "2) Update the database with the current listing."
335:
                cmdABAUpdate.Appearance.Image = My.Resources.folder_128
340:
            End If


345:
        Catch ex As Exception
350:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.frmABAUpdate_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
355:
        End Try
    End Sub

    ''' <summary>
    ''' The visible update button simply runs the Button1_Click flow.
    ''' </summary>
    Private Sub cmdABAUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdABAUpdate.Click
360:
        Try
365:
            Call Button1_Click(sender, e)
370:
        Catch ex As Exception
375:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.cmdABAUpdate_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
380:
        End Try
    End Sub

    ''' <summary>
    ''' Step 1 of 3. Logs on, then saves the remote TSABA.txt into the Data folder under
    ''' globalstrdefaultdirVB, the folder the automated parse branch reads from. Ftp1_OnTransfer
    ''' drives the progress bar from 0 to 100.
    ''' </summary>
    Sub ABADownloadFile()
385:
        Try

390:
            Me.Cursor = Cursors.WaitCursor
395:
            boloktodownload = True
400:
            Label2.Text = "Download Progress"
405:
            UltraPictureBox1.Image = My.Resources.ftp_128
410:
            GroupBox1.Visible = True
415:
            GroupBox1.Text = "Step 1 of 3"
420:
            UltraProgressBar1.Minimum = 0
425:
            UltraProgressBar1.Maximum = 100
430:
            Me.Refresh()
435:
            Ftp1.RemoteHost = "ftp.northwindledger.example"
440:
            Ftp1.User = "YOUR_FTP_USER"
445:
            Ftp1.Password = "YOUR_FTP_PASSWORD"
450:
            ' A logon failure is handled here rather than by the outer Catch: the flag is cleared,
            ' the contact page opens, and nothing is downloaded.
            Try
455:
                Ftp1.Logon()
460:
            Catch ex As nsoftware.IPWorks.IPWorksFtpException
465:
                MessageBox.Show("An Error occurred while connecting to the server.  Please contact us on the webpage that opens for assistance", "FTP Connection Failure")
470:
                boloktodownload = False
                Me.Cursor = Cursors.Default
475:
                System.Diagnostics.Process.Start("iexplore.exe", "http://www.northwindledger.example/contact.aspx")
480:
                Exit Sub
            End Try

490:
            Ftp1.ListDirectoryLong()
495:
            ' Changes the process-wide current directory, which affects any other code that uses
            ' relative paths.
            Directory.SetCurrentDirectory(globalstrdefaultdirVB & "\Data")
500:
            ' FileMode.Create overwrites a listing left by an earlier run.
            Dim FStream As New FileStream(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "TSABA.txt", FileMode.Create)
505:
            Ftp1.SetDownloadStream(FStream)
510:
            Ftp1.RemoteFile = "TSABA.txt"
515:
            ' The stream is closed and the session logged off even if Download throws. The
            ' exception then reaches the outer Catch, which clears boloktodownload.
            Try
                Ftp1.Download()
            Finally
525:
                FStream.Close()
520:
                Ftp1.Logoff()
            End Try
530:
            Ftp1.Dispose()
535:
            ' Ticks the first step's checkbox once the file is saved.
            CheckBox1.Checked = True
540:
        Catch ex As Exception
            boloktodownload = False

545:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.ABADownloadFile " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
550:
        End Try
    End Sub
    ''' <summary>
    ''' Steps 2 and 3. Reads the listing, empties and refills tblabanumbers2, and stamps the update
    ''' date in tblPersistent2, all inside one transaction on the active backend. The commit happens
    ''' only after the table reload and the date stamp both succeed.
    ''' </summary>
    Sub ABAParseAndUpdateDB()
555:
        Try
            '******************************
            'Create an OLE DB Connection to the text file for processing.
560:
            Dim ocnnDatatxt As OleDbConnection
            Dim odaSelect As OleDbDataAdapter
            Dim tranaba As OleDbTransaction = Nothing
            Dim tranabasql As SqlTransaction = Nothing
565:
            If bolABAAutomated Then
570:
                ' The Jet text provider treats the folder as the database and each file as a
                ' table. HDR=Yes reads the first line of the downloaded file as column names; the
                ' manual branch uses HDR=No, so every line there is data.
                ocnnDatatxt = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & globalstrdefaultdirVB & "\Data\" & ";Extended Properties=""text;HDR=Yes;FMT=Delimited""")
575:
            Else
580:
                GroupBox1.Visible = True
585:
                CheckBox1.Enabled = False
590:
                CheckBox2.Checked = False
595:
                CheckBox3.Checked = False
600:
                UltraProgressBar1.Value = 0
605:
                Me.Refresh()
610:
                intABAupdatecounter = 1
615:
                ' Rechecks that the file still exists in the folder chosen in Button1_Click before
                ' connecting.
                If System.IO.File.Exists(strTSABAParentDir & "\" & "TSABA.txt") Then
                    'Continue Processing - the TSABA.txt file was selected
620:
                    ocnnDatatxt = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strTSABAParentDir & "\" & ";Extended Properties=""text;HDR=No;FMT=Delimited""")
625:
                Else
630:
                    MessageBox.Show("We were unable to locate the TSABA.txt file required for the ABA Update process.  Please re-select the file and try again", "File not found")
635:
                    Exit Sub
                End If
645:
            End If
650:
            odaSelect = New OleDbDataAdapter("SELECT * FROM TSABA.txt", ocnnDatatxt)
655:
            Dim miniDataTable As New DataTable
660:
            UltraPictureBox1.Image = My.Resources.relation_config_128
665:
            Label2.Text = "Formatting Progress"
670:
            GroupBox1.Text = "Step 2 of 3"
675:
            Me.Refresh()
680:
            ' Fill opens and closes ocnnDatatxt itself. Columns come from the text's field order,
            ' which the copy loop depends on.
            odaSelect.Fill(miniDataTable)

710:
            UltraProgressBar1.Value = 0
715:
            UltraProgressBar1.ResetAppearance()
720:
            UltraProgressBar1.Minimum = 0
725:
            UltraProgressBar1.Maximum = 100


730:
            Select Case intDatabase
                Case 1
735:
                    ' The data source is the Sample account's database found in Button1_Click.
                    cnnaba.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strsamplelocation & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
740:
                    cnnaba.Open()
                    ' The command must carry the transaction, because OleDb rejects commands on a
                    ' connection that has a pending local transaction.
                    tranaba = cnnaba.BeginTransaction()
745:
                    cmdaba.Connection = cnnaba
                    cmdaba.Transaction = tranaba
750:
                    ' Deleting first leaves only the new listing in the table. Because the delete
                    ' runs inside the transaction, a later failure brings the old rows back.
                    cmdaba.CommandText = "Delete * from tblAbaNumbers2"
755:
                    cmdaba.ExecuteNonQuery()
760:
                    cmdaba.CommandText = "Select * from tblabanumbers2"
765:
                    daaba.SelectCommand = cmdaba
770:
                    Me.Refresh()
775:
                    ' FillSchema gives dsaba typed columns and key information, which the command
                    ' builder needs to generate INSERTs. The following Fill returns no rows
                    ' because the delete is already visible inside the transaction.
                    daaba.FillSchema(dsaba, SchemaType.Source)
780:
                    cmdbld = New OleDbCommandBuilder(daaba)
785:
                    daaba.Fill(dsaba)
790:
                Case 2
795:
                    ' Credentials are chosen in this order: the MSDE flag uses the fixed sa login;
                    ' otherwise a stored user ID is paired with its decrypted password; an empty
                    ' user ID selects integrated security.
                    strSQLDataSource = rsttblSystemPersistent.Fields("fldSQLServername").Value & ""
800:
                    If rsttblSystemPersistent.Fields("fldSQLServer_MSDE").Value = True Then
805:
                        strSQLUserID = "sa"
810:
                        strSQLPassword = "YOUR_SQL_PASSWORD"
815:
                    Else
                        If Len(rsttblSystemPersistent.Fields("fldSQLServerID").Value) > 0 Then
                            'User ID and password combination
820:
                            strSQLUserID = rsttblSystemPersistent.Fields("fldSQLServerID").Value & ""
825:
                            Dim cryptic As New CryptKeeper
830:
                            strSQLPassword = rsttblSystemPersistent.Fields("fldServerEncryptedPassword").Value
835:
                            strSQLPassword = cryptic.Decrypt(strSQLPassword)
840:
                        Else
                            'Integrated login.
845:
                            bolsspi = True
850:
                        End If
                    End If
855:
                    If bolsspi = False Then
860:
                        ' The catalog is always Sample, matching the Jet branch's use of the
                        ' Sample account's database.
                        connstr = "Data Source=" & strSQLDataSource & ";Initial Catalog=Sample" & ";User ID=" & strSQLUserID & ";Password=" & strSQLPassword
865:
                    Else
870:
                        connstr = "Data Source=" & strSQLDataSource & ";Initial Catalog=Sample" & ";Integrated Security=SSPI"
875:
                    End If
880:
                    cnnabasql.ConnectionString = connstr
885:
                    cnnabasql.Open()
                    tranabasql = cnnabasql.BeginTransaction()
890:
                    cmdabasql.Connection = cnnabasql
                    cmdabasql.Transaction = tranabasql
895:
                    cmdabasql.CommandType = CommandType.Text

900:
                    cmdabasql.CommandText = "Delete from tblabanumbers2"
905:
                    cmdabasql.ExecuteNonQuery()
910:
                    cmdabasql.CommandText = "Select * from tblabanumbers2"
915:
                    daabasql.SelectCommand = cmdabasql
920:
                    Me.Refresh()
925:
                    ' With no FillSchema here, Fill builds the table's columns from the empty
                    ' result set.
                    cmdbldsql = New SqlCommandBuilder(daabasql)
930:
                    daabasql.Fill(dsaba)
935:
            End Select

940:
            intABAprogcounter = 1
945:
            ' Step 2 advances one percent every intABAProgDivisor rows. For example, 5,000 rows
            ' give a divisor of 50, so rows 50, 100 and onward each add 1. CInt rounds half to
            ' even, so 250 rows give 2.5, which becomes 2.
            intABAProgDividend = miniDataTable.Rows.Count
950:
            intABAProgDivisor = CInt(intABAProgDividend / 100)
955:

960:
            For Each rowitem As DataRow In miniDataTable.Rows
965:
                Dim v_target As DataRow
970:
                ' Adding an empty value array creates a row with default values in the Added
                ' state, so Update will insert it. Target column 0 is not set from the file; text
                ' fields 0 to 15 map to columns 1 to 16.
                v_target = dsaba.Tables(0).Rows.Add(New Object() {})
975:
                v_target.Item(1) = rowitem.Item(0)
980:
                v_target.Item(2) = rowitem.Item(1)
985:
                v_target.Item(3) = rowitem.Item(2)
990:
                v_target.Item(4) = rowitem.Item(3)
995:
                v_target.Item(5) = rowitem.Item(4)
1000:
                v_target.Item(6) = rowitem.Item(5)
1005:
                v_target.Item(7) = rowitem.Item(6)
1010:
                v_target.Item(8) = rowitem.Item(7)
1015:
                v_target.Item(9) = rowitem.Item(8)
1020:
                v_target.Item(10) = rowitem.Item(9)
1025:
                v_target.Item(11) = rowitem.Item(10)
1030:
                v_target.Item(12) = rowitem.Item(11)
1035:
                v_target.Item(13) = rowitem.Item(12)
1040:
                v_target.Item(14) = rowitem.Item(13)
1045:
                v_target.Item(15) = rowitem.Item(14)
1050:
                v_target.Item(16) = rowitem.Item(15)
1055:
                ' The remainder is 0 whenever the counter is an exact multiple of the divisor.
                intABADivRemResult = Math.DivRem(intABAprogcounter, intABAProgDivisor, intABAProgRemainder)
1060:
                Select Case intABAProgRemainder
                    Case 0
1065:
                        UltraProgressBar1.IncrementValue(1)
1070:
                    Case Else
1075:
                End Select
                intABAprogcounter = intABAprogcounter + 1
1080:
            Next
1085:
            CheckBox2.Checked = True
1090:
            UltraPictureBox1.Image = My.Resources.database_up_128
1095:
            GroupBox1.Text = "Step 3 of 3"
1100:
            Label2.Text = "Update Progress"
1105:
            Me.Refresh()
1110:
            UltraProgressBar1.ResetAppearance()
1115:
            UltraProgressBar1.Value = 0
1120:
            UltraProgressBar1.Minimum = 0
1125:
            UltraProgressBar1.Maximum = 100
1130:
            ' Computed from dsaba's row count, which after the delete equals the number of parsed
            ' rows.
            intABADivisor = CInt(dsaba.Tables(0).Rows.Count / 100)

1135:
            Me.Refresh()
1140:
            ' Handlers are attached to both adapters, but only the adapter for the active backend
            ' runs Update and raises the event.
            AddHandler daaba.RowUpdated, New System.Data.OleDb.OleDbRowUpdatedEventHandler(AddressOf Me.OnRowUpdated)
1145:
            AddHandler daabasql.RowUpdated, New System.Data.SqlClient.SqlRowUpdatedEventHandler(AddressOf Me.OnRowUpdatedSQL)
1150:

            Select Case intDatabase
                Case 1
1155:
                    ' Update inserts each Added row through the builder's command within the
                    ' transaction, raising RowUpdated once per row.
                    daaba.Update(dsaba)
1160:
                Case 2
1165:
                    daabasql.Update(dsaba)
1170:
            End Select

1175:
            ' Today's date is written in MM/dd/yyyy form under the invariant culture, so it does
            ' not depend on the user's regional settings. Jet delimits it with # and SQL Server
            ' with quotes.
            dtabaupdate = Date.Today

1180:
            dtabaupdate = dtabaupdate.Date

1185:
            Select Case intDatabase
                Case 1
1190:
                    cmdaba.CommandType = CommandType.Text
1195:
                    ' Only the row with sourceseq 1 holds the last-update date.
                    cmdaba.CommandText = "Update tblPersistent2 set fldabalastupdate = #" & dtabaupdate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# WHERE sourceseq = 1"
1200:
                    cmdaba.ExecuteNonQuery()
1205:
                Case 2
1210:
                    cmdabasql.CommandType = CommandType.Text
1215:
                    cmdabasql.CommandText = "Update tblPersistent2 set fldabalastupdate = '" & dtabaupdate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' WHERE sourceseq = 1"
1220:
                    cmdabasql.ExecuteNonQuery()
1225:
            End Select
            ' Only the transaction for the active backend was started, so the other variable is
            ' still Nothing.
            If tranaba IsNot Nothing Then tranaba.Commit()
            If tranabasql IsNot Nothing Then tranabasql.Commit()
1230:
            CheckBox3.Checked = True

1235:
            Label1.Text = "Update Complete"

1240:
            UltraPictureBox1.Image = My.Resources.database_ok_128

1245:
            Me.Cursor = Cursors.Default
1250:
            ' Fill normally leaves this connection closed already; the check avoids closing it
            ' twice.
            If ocnnDatatxt.State <> ConnectionState.Closed Then
1255:
                ocnnDatatxt.Close()
1260:
            End If

1265:
            If cnnaba.State <> ConnectionState.Closed Then
1270:
                cnnaba.Close()
1275:
            End If
1280:
            If cnnabasql.State <> ConnectionState.Closed Then
1285:
                cnnabasql.Close()
1290:
            End If
1295:
            ' A fresh DataSet means a later run starts with no leftover rows or schema.
            dsaba = New DataSet
1300:
            MessageBox.Show("You have successfully updated the ABA Number listing.  This update will apply to all accounts.", "ABA Update Complete")
1305:
            ' Tells listeners the shared ABA listing has changed.
            RaiseEvent frmTransmitNET2(0, "REFRESHP2", "")
1310:
        Catch ex As Exception
            ' Closing a connection rolls back any transaction still pending on it.
            If cnnaba.State <> ConnectionState.Closed Then cnnaba.Close()
            If cnnabasql.State <> ConnectionState.Closed Then cnnabasql.Close()
1315:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.ABAParseAndUpdateDB " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
1320:
        End Try
    End Sub
    ''' <summary>
    ''' PercentDone maps directly onto the 0 to 100 range set in ABADownloadFile.
    ''' </summary>
    Private Sub Ftp1_OnTransfer(ByVal sender As Object, ByVal e As nsoftware.IPWorks.FtpTransferEventArgs) Handles Ftp1.OnTransfer
1325:
        Try
1330:
            UltraProgressBar1.Value = e.PercentDone
1335:
        Catch ex As Exception
1340:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.Ftp1_OnTransfer " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
1345:
        End Try
    End Sub
    ''' <summary>
    ''' Runs after each Jet row insert. When the counter reaches the row count, the bar is set to
    ''' exactly 100; otherwise it gains one percent every intABADivisor rows. For example, 1,000
    ''' rows give a divisor of 10: counts 10 through 990 add 99 steps, and count 1,000 sets 100.
    ''' </summary>
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
1350:
        Try
            Dim intmodremainder As Integer
            Dim intmoddividend As Integer
1355:

1360:

1365:
            If intABAupdatecounter = dsaba.Tables(0).Rows.Count Then
                'we don't want to run the statement below if the counter is equivalent to the number of rows in table
1370:
                UltraProgressBar1.Value = 100
1375:
            Else
1380:
                intmoddividend = Math.DivRem(intABAupdatecounter, intABADivisor, intmodremainder)
1385:
                Select Case intmodremainder
                    Case 0
1390:
                        UltraProgressBar1.IncrementValue(1)
1395:
                    Case Else
1400:
                End Select
            End If

1405:
            intABAupdatecounter = intABAupdatecounter + 1
1410:
        Catch ex As Exception
1415:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.OnRowUpdated " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
1420:
        End Try
    End Sub
    ''' <summary>
    ''' SQL Server twin of OnRowUpdated, with the same counter and progress rules.
    ''' </summary>
    Private Sub OnRowUpdatedSQL(ByVal sender As Object, ByVal e As SqlClient.SqlRowUpdatedEventArgs)
1425:
        Try
            Dim intmodremainder As Integer
            Dim intmoddividend As Integer
1430:

1435:

1440:
            If intABAupdatecounter = dsaba.Tables(0).Rows.Count Then
                'we don't want to run the statement below if the counter is equivalent to the number of rows in table
1445:
                UltraProgressBar1.Value = 100
1450:
            Else
1455:
                intmoddividend = Math.DivRem(intABAupdatecounter, intABADivisor, intmodremainder)
1460:
                Select Case intmodremainder
                    Case 0
1465:
                        UltraProgressBar1.IncrementValue(1)
1470:
                    Case Else
1475:
                End Select
            End If

1480:
            intABAupdatecounter = intABAupdatecounter + 1
1485:
        Catch ex As Exception
1490:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmABAUpdate.OnRowUpdatedSQL " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
1495:
        End Try
    End Sub
End Class
