''' <summary>
''' Lets the user tick accounts and hand them to an external backup program, and holds a separate
''' routine that detaches one SQL Server database, zips its files and reattaches it. On load,
''' account names other than 'Sample' come from a Jet connection, or from the program's ADO
''' connection when that connection is Nothing. A Boolean Backup column is then added and the table
''' is bound to the grid, and the SQL server name is read from the system persistent table. The
''' backup button checks the folder, joins the ticked names with commas, starts TSBackup.exe and
''' closes the form. BackupAndCompress runs on shared fields (strdbtobackup, strbackuppath and an
''' already open cnnSqlExpressBackup) and records its outcome in bolBackupSuccess. The Jet
''' connection opened at load stays open until FormClosing.
''' </summary>
Public Class frmBackupRestore
    ''' <summary>
    ''' Created through JetObject instead of New. Load and FormClosing both treat Nothing here as
    ''' having no Jet access: Load takes the ADO path and FormClosing skips the close.
    ''' </summary>
    Dim cnnGetAccountListing As OleDb.OleDbConnection = JetObject(Of OleDb.OleDbConnection)()
    Dim cmdGetAccountListing As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Dim daGetAccountListing As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    ''' <summary>
    ''' Table 0 holds the Name column from the query plus the Boolean Backup column added in Load,
    ''' and is the grid's data source.
    ''' </summary>
    Dim dsGetAccountListing As New DataSet
    Dim cmdGetSqlExpressName As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    ''' <summary>
    ''' Filled during Load through whichever data path is active.
    ''' </summary>
    Dim strSqlExpressName As String
    ''' <summary>
    ''' Every command in BackupAndCompress executes directly on this connection, so it must already
    ''' be open before that method runs.
    ''' </summary>
    Dim cnnSqlExpressBackup As New SqlClient.SqlConnection
    Dim cmdSqlExpressBackup As New SqlClient.SqlCommand
    Dim daSqlExpressBackup As New SqlClient.SqlDataAdapter
    Dim dsSqlExpressBackup As New DataSet
    Dim strsqlexpressconn As String
    ''' <summary>
    ''' Set only by the browse button. Load copies the dialog path to TextBox1 but not to this
    ''' field.
    ''' </summary>
    Dim strbackuppath As String
    ''' <summary>
    ''' The database BackupAndCompress works on. The backup button leaves it holding the name of the
    ''' last ticked row.
    ''' </summary>
    Dim strdbtobackup As String
    ''' <summary>
    ''' Server-side path of the data file, read from sysdatabases. The log path in
    ''' strLdfFileLocation is built from it.
    ''' </summary>
    Dim strMdfFileLocation As String
    Dim strLdfFileLocation As String
    Dim strsqlsaid As String
    Dim strsqlsapwd As String
    Dim boluseSSPI As Boolean

    ''' <summary>
    ''' True only after a run reattaches the database and restores Multi_User without error. Every
    ''' early exit and the outer Catch set it False.
    ''' </summary>
    Dim bolBackupSuccess As Boolean
    Dim dlgotherusers As DialogResult

    Private Sub frmBackupRestore_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim interrorlinenum As Integer = 5
        Try

            interrorlinenum = 10
            ' The Nothing check covers the case where no Jet connection was created. The SQL
            ' connection is built with New, so only its state needs checking.
            If cnnGetAccountListing IsNot Nothing AndAlso cnnGetAccountListing.State <> ConnectionState.Closed Then
                interrorlinenum = 15
                cnnGetAccountListing.Close()
                interrorlinenum = 20
            End If
            interrorlinenum = 25
            If cnnSqlExpressBackup.State <> ConnectionState.Closed Then
                interrorlinenum = 30
                cnnSqlExpressBackup.Close()
                interrorlinenum = 35

            End If
            interrorlinenum = 40
        Catch ex As Exception

            interrorlinenum = 45
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.frmBackupRestore_FormClosing " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            interrorlinenum = 50
        End Try
    End Sub

    Private Sub frmBackupRestore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim interrorlinenum As Integer = 55
        Try

            interrorlinenum = 60
            ' Shows the dialog's current SelectedPath as the starting folder before the user
            ' browses.
            TextBox1.Text = FolderBrowserDialog1.SelectedPath.ToString
            interrorlinenum = 65

            interrorlinenum = 70
            If cnnGetAccountListing Is Nothing Then
                ' Where no Jet provider exists (Mono), the same accounts.brd query runs through the program's ADO connection.
                Dim rstAccounts As New ADODB.Recordset
                rstAccounts.Open("Select Name from AccountMaster Where Name <> 'Sample'", cnnAccounts, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                dsGetAccountListing.Tables.Add().Columns.Add("Name")
                Do Until rstAccounts.EOF
                    dsGetAccountListing.Tables(0).Rows.Add(rstAccounts.Fields("Name").Value)
                    rstAccounts.MoveNext()
                Loop
                rstAccounts.Close()
                strSqlExpressName = rsttblSystemPersistent.Fields("fldSQLServerName").Value & ""
            Else
            ' Opens accounts.brd (path in straccountsbrd) through Jet. The connection is left open
            ' for the scalar query further down and closed only in FormClosing.
            cnnGetAccountListing.ConnectionString = "provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountsbrd & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
            interrorlinenum = 75
            cnnGetAccountListing.Open()
            interrorlinenum = 80
            cmdGetAccountListing.Connection = cnnGetAccountListing
            interrorlinenum = 85
            cmdGetAccountListing.CommandType = CommandType.Text
            interrorlinenum = 90
            ' Same filter as the ADO branch, so the Sample account is left out on both paths.
            cmdGetAccountListing.CommandText = "Select Name from AccountMaster Where Name <> 'Sample'"
            interrorlinenum = 95
            daGetAccountListing.SelectCommand = cmdGetAccountListing
            interrorlinenum = 100
            daGetAccountListing.Fill(dsGetAccountListing)
            interrorlinenum = 105
            End If

            ' Added after filling so both branches end with the same two columns. DefaultValue
            ' False leaves every account unticked, and the backup button skips unticked rows.
            Dim NewColumn As New DataColumn("Backup", GetType(System.Boolean), "")
            interrorlinenum = 110
            NewColumn.DefaultValue = False
            interrorlinenum = 115
            dsGetAccountListing.Tables(0).Columns.Add(NewColumn)
            interrorlinenum = 120
            UltraGrid1.DataSource = dsGetAccountListing

            interrorlinenum = 125
            ' The ADO branch has already read the server name from rsttblSystemPersistent, so it
            ' stops here. The command below needs the Jet connection.
            If cnnGetAccountListing Is Nothing Then Exit Sub
            cmdGetSqlExpressName.Connection = cnnGetAccountListing
            interrorlinenum = 130
            cmdGetSqlExpressName.CommandText = "Select fldSqlServerName from tblsystempersistent"
            interrorlinenum = 135
            ' ExecuteScalar returns the first column of the first row of tblsystempersistent.
            strSqlExpressName = cmdGetSqlExpressName.ExecuteScalar
            interrorlinenum = 140
        Catch ex As Exception

            interrorlinenum = 145
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.frmBackupRestore_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            interrorlinenum = 150
        End Try
    End Sub


    Private Sub UltraButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraButton1.Click
        Dim interrorlinenum As Integer = 155
        Try

            interrorlinenum = 160
            ' The dialog result is not checked. On Cancel, SelectedPath keeps its earlier value,
            ' and that value is still copied to strbackuppath and the text box.
            FolderBrowserDialog1.ShowDialog()
            interrorlinenum = 165
            strbackuppath = FolderBrowserDialog1.SelectedPath.ToString
            interrorlinenum = 170
            TextBox1.Text = strbackuppath
            interrorlinenum = 175
        Catch ex As Exception

            interrorlinenum = 180
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.UltraButton1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            interrorlinenum = 185
        End Try


    End Sub

    Private Sub UltraButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraButton2.Click
        Dim interrorlinenum As Integer = 190
        Try

            interrorlinenum = 195

            ' The first check rejects an empty box. The second treats any path shorter than four
            ' characters as a drive root: "C:\" (three) is refused, while "D:\B" (four) passes.
            If Len(TextBox1.Text) < 1 Then
                interrorlinenum = 200

                MessageBox.Show("Please select a location for the backup files.", "No Location specified")
                interrorlinenum = 205

                Exit Sub
            End If

            interrorlinenum = 215
            If Len(TextBox1.Text) < 4 Then
                interrorlinenum = 220

                MessageBox.Show("Cannot save to the root folder, please select another location.", "Cannot save to the root")
                interrorlinenum = 225

                Exit Sub
            End If

            interrorlinenum = 235

            interrorlinenum = 240
            ' This local list shadows the field of the same name, so the loop writes the field
            ' through Me. Once the loop ends, the field holds the last ticked name.
            Dim strdbtobackup As New List(Of String)
            interrorlinenum = 245
            Dim strdbstobackup As String = ""
            interrorlinenum = 250
            For Each element As Infragistics.Win.UltraWinGrid.UltraGridRow In UltraGrid1.Rows
                interrorlinenum = 255
                ' Rows nobody ticked keep the column's default of False and are not collected.
                If element.Cells.Item("Backup").Value = True Then
                    interrorlinenum = 260

                    Me.strdbtobackup = element.Cells.Item("Name").Value.ToString
                    interrorlinenum = 265

                    strdbtobackup.Add(Me.strdbtobackup)
                    interrorlinenum = 270

                End If
                interrorlinenum = 275

            Next
            interrorlinenum = 280

            ' Adds a comma after every name except the last, so ticked A, B and C give "A,B,C".
            For i As Integer = 0 To strdbtobackup.Count - 1
                interrorlinenum = 285

                strdbstobackup = strdbstobackup & strdbtobackup.Item(i)
                interrorlinenum = 290

                If i = strdbtobackup.Count - 1 Then
                    interrorlinenum = 295

                Else
                    interrorlinenum = 300

                    strdbstobackup = strdbstobackup & ","
                    interrorlinenum = 305

                End If
                interrorlinenum = 310

            Next
            interrorlinenum = 315

            MessageBox.Show("This form will close as the backup runs." & vbCrLf & vbCrLf & _
                            "When the process is complete, a notification will appear in your taskbar." & vbCrLf & vbCrLf & _
                            "Press OK to continue....", _
                            "Form will close during processing")
            interrorlinenum = 320
            Cursor = Cursors.WaitCursor
            interrorlinenum = 325

            ' Runs TSBackup.exe from the application folder with three quoted arguments: the
            ' folder, the comma list and "Y", for example "C:\Backups" "A,B" "Y". The quotes keep
            ' a folder with spaces as one argument. Process.Start returns once the process has
            ' started, so the cursor resets and the form closes while the backup runs on its own.
            System.Diagnostics.Process.Start(strapppath & "\TSBackup.exe", """" & TextBox1.Text & """ """ & strdbstobackup & """ " & """Y""")

            interrorlinenum = 330

            Cursor = Cursors.Default
            interrorlinenum = 335
            Me.Close()
            interrorlinenum = 340
        Catch ex As Exception

            interrorlinenum = 345
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.UltraButton2_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            interrorlinenum = 350

        End Try
    End Sub

    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
        Dim interrorlinenum As Integer = 355
        Try
            interrorlinenum = 360
            ' Runs when Load binds the data source. It depends on Load adding the Backup column
            ' before binding, and it puts the checkbox column to the left of the names.
            UltraGrid1.DisplayLayout.Bands(0).Columns.Item("Backup").Header.VisiblePosition = 0
            interrorlinenum = 365
            UltraGrid1.DisplayLayout.Bands(0).Columns.Item("Name").Header.VisiblePosition = 1
            interrorlinenum = 370
            UltraGrid1.DisplayLayout.Bands(0).Columns.Item("Name").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand

            interrorlinenum = 375
            ' AutoSizeMode sets how the column sizes to cell contents. This width only sets its
            ' starting size.
            UltraGrid1.DisplayLayout.Bands(0).Columns.Item("Name").Width = 350

            interrorlinenum = 380

        Catch ex As Exception
            interrorlinenum = 385
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.UltraGrid1_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            interrorlinenum = 390
        End Try

    End Sub

    ''' <summary>
    ''' Needs strdbtobackup, strbackuppath and an open cnnSqlExpressBackup set beforehand. Sequence:
    ''' Single_User, read the file path, detach, zip the .mdf and .ldf, reattach, then Multi_User.
    ''' Every exit after the detach tries to reattach, so the database is not left detached.
    ''' </summary>
    Public Sub BackupAndCompress(ByVal strdatabasebackup As String)
        Dim inttime As String
        Dim intdate As String
        Dim bolDetached As Boolean = False
        Dim interrorlinenum As Integer = 395
        Try
            interrorlinenum = 400
            ' Clears files and settings from an earlier run so they do not carry into this
            ' archive.
            Zip1.Files.Clear()
            interrorlinenum = 405
            Zip1.Reset()
            interrorlinenum = 410
            cmdSqlExpressBackup.Connection = cnnSqlExpressBackup
            interrorlinenum = 415
            ' AddWithValue appends, so parameters are cleared whenever the command text changes.
            ' Otherwise a leftover @dbname would be sent with the next command.
            cmdSqlExpressBackup.Parameters.Clear()
            interrorlinenum = 420
            dsSqlExpressBackup.Clear()
            interrorlinenum = 425
            ' A fresh DataSet makes Tables(0) below hold this call's sysdatabases result and not
            ' rows from a previous call.
            dsSqlExpressBackup = New DataSet
            interrorlinenum = 430
            Try
                interrorlinenum = 435
                cmdSqlExpressBackup.CommandType = CommandType.Text
                interrorlinenum = 440
                ' Rollback Immediate disconnects other sessions and rolls back their open
                ' transactions so the detach can go ahead. Each "]" is doubled, so a name A]B
                ' becomes [A]]B].
                cmdSqlExpressBackup.CommandText = "Alter Database [" & Replace(strdbtobackup, "]", "]]") & "] SET Single_User with Rollback Immediate"
                interrorlinenum = 445
                cmdSqlExpressBackup.ExecuteNonQuery()
                interrorlinenum = 450
            Catch exdb As SqlClient.SqlException
                interrorlinenum = 455
                ' Only error 5011 stops the run. Any other SqlException from this step is ignored,
                ' and the steps carry on.
                If exdb.Number = 5011 Then
                    interrorlinenum = 460
                    MessageBox.Show("The credentials used to connect to the SQL Database do not have the appropriate permission to complete the backup.  System Administrator rights to the Database(s) are required to continue.  Please try the backup again", "Permission Denied")
                    interrorlinenum = 465
                    bolBackupSuccess = False
                    interrorlinenum = 470
                    Exit Sub
                End If
                interrorlinenum = 480
            End Try
            interrorlinenum = 485

            ' The name goes in as a parameter, so it is never quoted into the SQL text.
            cmdSqlExpressBackup.CommandText = "Select Name, filename from sysdatabases where Name = @dbname"
            cmdSqlExpressBackup.Parameters.AddWithValue("@dbname", strdbtobackup)
            interrorlinenum = 490
            daSqlExpressBackup.SelectCommand = cmdSqlExpressBackup
            interrorlinenum = 495
            daSqlExpressBackup.Fill(dsSqlExpressBackup)
            interrorlinenum = 500

            ' Reads the first row's file name, which assumes sysdatabases returned a row for this
            ' name. If no row came back, control goes to the outer Catch, which sets the database
            ' back to Multi_User.
            strMdfFileLocation = dsSqlExpressBackup.Tables(0).Rows(0).Item("filename").ToString
            interrorlinenum = 505
            ' The log path is built from the data file path, so C:\Data\Acme.mdf gives
            ' C:\Data\Acme_log.ldf. The comparison ignores case, so ".MDF" is rewritten as
            ' well.
            strLdfFileLocation = Replace(strMdfFileLocation, ".mdf", "_log.ldf", 1, -1, CompareMethod.Text)
            interrorlinenum = 510

            cmdSqlExpressBackup.Parameters.Clear()
            interrorlinenum = 515
            cmdSqlExpressBackup.CommandType = CommandType.StoredProcedure
            interrorlinenum = 520
            ' Detaching releases the data and log files so they can be read into the archive.
            ' bolDetached is set right after so the outer Catch reattaches only when the detach
            ' actually happened.
            cmdSqlExpressBackup.CommandText = "sp_detach_db"
            interrorlinenum = 525
            cmdSqlExpressBackup.Parameters.AddWithValue("@dbname", strdbtobackup)
            interrorlinenum = 530
            cmdSqlExpressBackup.ExecuteNonQuery()
            bolDetached = True
            interrorlinenum = 535

            interrorlinenum = 540


            interrorlinenum = 545
            ' Archive name pattern is name_yyyyMMdd_HHmmss.zip, so a run at 14:05:09 gets a time
            ' part of 140509.
            intdate = Format(Date.Today, "yyyyMMdd")
            interrorlinenum = 550
            inttime = Format(Date.Now, "HHmmss")
            interrorlinenum = 555
            ' The path came from the server, but File.Exists checks it as this process sees it.
            ' That is why the failure message points to running on the host PC with elevated
            ' rights.
            If IO.File.Exists(strMdfFileLocation) Then
                interrorlinenum = 560
                Try
                    interrorlinenum = 565
                    Zip1.ArchiveFile = strbackuppath & "\" & strdbtobackup & "_" & intdate & "_" & inttime & ".zip"
                    interrorlinenum = 570
                    ' Both files go into one IncludeFiles call, joined by " | ".
                    Zip1.IncludeFiles(strMdfFileLocation & " | " & strLdfFileLocation)
                    interrorlinenum = 575
                    Zip1.Compress()
                    interrorlinenum = 580
                Catch ex As nsoftware.IPWorksZip.IPWorksZipException
                    interrorlinenum = 585
                    ' Only code 112 gets the message and the early reattach. Any other zip error
                    ' is passed on to the outer Catch, which reattaches the database.
                    If ex.Code = 112 Then
                        interrorlinenum = 590
                        MessageBox.Show("Unable to save the backup file to the specified location.  Please check you permissions to the directory and try again.  The backup was not completed." & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.BackupAndCompress " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd, "Permission Denied")
                        interrorlinenum = 595
                        ' Reattaches and restores Multi_User before returning so the database is
                        ' not left detached. Exit Sub leaves without reaching the outer Catch, so
                        ' that reattach does not run again.
                        cmdSqlExpressBackup.Parameters.Clear()
                        interrorlinenum = 600
                        cmdSqlExpressBackup.CommandType = CommandType.StoredProcedure
                        interrorlinenum = 605
                        cmdSqlExpressBackup.CommandText = "sp_attach_db"
                        interrorlinenum = 610
                        cmdSqlExpressBackup.Parameters.AddWithValue("@dbname", strdbtobackup)
                        interrorlinenum = 615
                        cmdSqlExpressBackup.Parameters.AddWithValue("@filename1", strMdfFileLocation)
                        interrorlinenum = 620
                        cmdSqlExpressBackup.Parameters.AddWithValue("@filename2", strLdfFileLocation)
                        interrorlinenum = 625
                        cmdSqlExpressBackup.ExecuteNonQuery()
                        interrorlinenum = 630
                        cmdSqlExpressBackup.Parameters.Clear()
                        interrorlinenum = 635
                        cmdSqlExpressBackup.CommandType = CommandType.Text
                        interrorlinenum = 640
                        cmdSqlExpressBackup.CommandText = "Alter Database [" & Replace(strdbtobackup, "]", "]]") & "] set Multi_User"
                        interrorlinenum = 645
                        cmdSqlExpressBackup.ExecuteNonQuery()
                        interrorlinenum = 650
                        bolBackupSuccess = False
                        interrorlinenum = 655
                        Exit Sub
                    End If
                    Throw
                    interrorlinenum = 665
                End Try
                interrorlinenum = 670

            Else
                interrorlinenum = 675
                MessageBox.Show("The backup was unsuccessful." & vbCrLf & vbCrLf & _
                                "First, verify that you are running this backup from the HOST PC." & vbCrLf & vbCrLf & "If you are running from the HOST PC and are still failing, exit Ledgerline.  To re-start, right click on the Ledgerline icon (or shortcut, menu selection) – this will display a pop-up menu. " & vbCrLf & _
                                "Select ‘Run as Administrator’ – and then re-perform the backup.  Note: This is a function of UAC (User Access Control, and is independent of your Windows Login ID being possibly an administrator). " & vbCrLf & vbCrLf & "Note: The data file is " & strMdfFileLocation & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.BackupAndCompress " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd, _
                                "Failed - Not on Host PC or need to over-ride UAC ")

                interrorlinenum = 680
                ' Same reattach and Multi_User pair as the success path. sp_attach_db needs both
                ' file paths because the database was detached.
                cmdSqlExpressBackup.Parameters.Clear()
                interrorlinenum = 685
                cmdSqlExpressBackup.CommandType = CommandType.StoredProcedure
                interrorlinenum = 690
                cmdSqlExpressBackup.CommandText = "sp_attach_db"
                interrorlinenum = 695
                cmdSqlExpressBackup.Parameters.AddWithValue("@dbname", strdbtobackup)
                interrorlinenum = 700
                cmdSqlExpressBackup.Parameters.AddWithValue("@filename1", strMdfFileLocation)
                interrorlinenum = 705
                cmdSqlExpressBackup.Parameters.AddWithValue("@filename2", strLdfFileLocation)
                interrorlinenum = 710
                cmdSqlExpressBackup.ExecuteNonQuery()
                interrorlinenum = 715
                cmdSqlExpressBackup.Parameters.Clear()
                interrorlinenum = 720
                cmdSqlExpressBackup.CommandType = CommandType.Text
                interrorlinenum = 725
                cmdSqlExpressBackup.CommandText = "Alter Database [" & Replace(strdbtobackup, "]", "]]") & "] set Multi_User"
                interrorlinenum = 730
                cmdSqlExpressBackup.ExecuteNonQuery()
                interrorlinenum = 735
                bolBackupSuccess = False
                interrorlinenum = 740
                Exit Sub
            End If

            interrorlinenum = 750

            ' Success path: reattach from the same two paths, then Multi_User lets other sessions
            ' connect again. Only this path sets bolBackupSuccess True.
            cmdSqlExpressBackup.Parameters.Clear()
            interrorlinenum = 755
            cmdSqlExpressBackup.CommandType = CommandType.StoredProcedure
            interrorlinenum = 760
            cmdSqlExpressBackup.CommandText = "sp_attach_db"
            interrorlinenum = 765
            cmdSqlExpressBackup.Parameters.AddWithValue("@dbname", strdbtobackup)
            interrorlinenum = 770
            cmdSqlExpressBackup.Parameters.AddWithValue("@filename1", strMdfFileLocation)
            interrorlinenum = 775
            cmdSqlExpressBackup.Parameters.AddWithValue("@filename2", strLdfFileLocation)
            interrorlinenum = 780
            cmdSqlExpressBackup.ExecuteNonQuery()
            interrorlinenum = 785

            cmdSqlExpressBackup.Parameters.Clear()
            interrorlinenum = 790
            cmdSqlExpressBackup.CommandType = CommandType.Text
            interrorlinenum = 795
            cmdSqlExpressBackup.CommandText = "Alter Database [" & Replace(strdbtobackup, "]", "]]") & "] set Multi_User"
            interrorlinenum = 800
            cmdSqlExpressBackup.ExecuteNonQuery()
            interrorlinenum = 805
            bolBackupSuccess = True
            interrorlinenum = 810


        Catch ex As Exception
            interrorlinenum = 815
            ' Reached by any unhandled error, including zip errors other than 112 that the inner
            ' Catch rethrows.
            bolBackupSuccess = False
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmBackupRestore.BackupAndCompress " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            interrorlinenum = 820
            ' Reattaches only if the detach had succeeded. Errors here are swallowed so the
            ' Multi_User attempt below still runs.
            If bolDetached Then
                Try
                    cmdSqlExpressBackup.Parameters.Clear()
                    cmdSqlExpressBackup.CommandType = CommandType.StoredProcedure
                    cmdSqlExpressBackup.CommandText = "sp_attach_db"
                    cmdSqlExpressBackup.Parameters.AddWithValue("@dbname", strdbtobackup)
                    cmdSqlExpressBackup.Parameters.AddWithValue("@filename1", strMdfFileLocation)
                    cmdSqlExpressBackup.Parameters.AddWithValue("@filename2", strLdfFileLocation)
                    cmdSqlExpressBackup.ExecuteNonQuery()
                Catch
                End Try
            End If
            ' Runs even when the failure came before Single_User was set, for example in
            ' Zip1.Reset. Any error from it is ignored.
            Try
                cmdSqlExpressBackup.Parameters.Clear()
                cmdSqlExpressBackup.CommandType = CommandType.Text
                cmdSqlExpressBackup.CommandText = "Alter Database [" & Replace(strdbtobackup, "]", "]]") & "] set Multi_User"
                cmdSqlExpressBackup.ExecuteNonQuery()
            Catch
            End Try
        End Try
    End Sub
End Class
