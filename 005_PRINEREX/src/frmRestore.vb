' Restores a SQL Server database from a zip holding its primary data file and log file, on the
' machine that hosts the server. Load reads the server instance name from the local accounts
' database, and the file button stores the chosen zip path. The Restore button then picks a login,
' checks the archive, derives the database name from it and calls RestoreSQLDB. RestoreSQLDB finds
' the server's data directory and copies the zip there. It then either attaches a database the
' server does not yet have, or replaces an existing one by setting it single-user, detaching it,
' extracting the zip over its files and attaching it again. These steps share state only through
' the form's fields, so Load and a file choice must both happen before a restore.
Imports ADODB
Imports System.IO
Imports nsoftware.IPWorksZip

Public Class frmRestore
    ''' <summary>
    ''' Jet objects for reading the instance name; Load and the closing code test this connection
    ''' for Nothing before using it.
    ''' </summary>
    Private cnngetaccountlisting2 As OleDb.OleDbConnection = JetObject(Of OleDb.OleDbConnection)()
    Private cmdGetAccountListing2 As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    Private daGetAccountListing2 As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
    Private dsGetAccountListing2 As New DataSet
    ''' <summary>
    ''' One SQL Server connection and one command are reused for every statement of a restore, so
    ''' the command's parameters, type and text are reset before each new statement; otherwise they
    ''' would carry over from the previous one.
    ''' </summary>
    Private cnnSQLExpressRestore As New SqlClient.SqlConnection
    Private cmdSQLExpressRestore As New SqlClient.SqlCommand
    Private daSQLExpressRestore As New SqlClient.SqlDataAdapter
    Private cmdGetSQLInstancename As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
    ''' <summary>
    ''' Server or instance name read in Load; every connection string built in UltraButton1_Click
    ''' starts from it.
    ''' </summary>
    Private strSQLInstanceName As String
    ''' <summary>
    ''' Database name taken from the zip's .mdf entry with the extension removed; it is also the
    ''' base of the copy name and of both file names passed to sp_attach_db.
    ''' </summary>
    Private strSQLDBToRestore As String
    ''' <summary>
    ''' Primary file path that sysdatabases reports for the database being restored or, when that
    ''' database is absent, for master; only its parent directory is used, except in the recovery
    ''' attach.
    ''' </summary>
    Private strMDFFiletoRestore As String
    Private strMDFParentDirectory As String
    ''' <summary>
    ''' Full path of the zip chosen in the file dialog; it stays Nothing until a file is chosen.
    ''' </summary>
    Private strSQLZipBackup As String
    Private strSQLExpressRestoreConn As String
    Private strSQLSAID As String
    Private strSQLSAPWD As String
    ''' <summary>
    ''' True when the server has no database of the restored name, so the files are attached without
    ''' detaching anything first.
    ''' </summary>
    Private bolMigrateDB As Boolean
    ''' <summary>
    ''' File name of the zip's copy in the data directory, which is deleted again after a successful
    ''' restore.
    ''' </summary>
    Private strSQLCopyName As String
    Private bolUseSSPI As Boolean
    ''' <summary>
    ''' Outcome of RestoreSQLDB, which returns no value; UltraButton1_Click reads this field once
    ''' the call ends.
    ''' </summary>
    Private bolRestoreSuccess As Boolean

    ''' <summary>
    ''' Closes whichever connections are still open when the form closes, which covers a Load that
    ''' opened the Jet connection with no restore after it. intFileNum records the step reached,
    ''' while the message itself reports Err.Description, Err.Number and Err.Erl.
    ''' </summary>
    Private Sub frmRestore_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim intFileNum As Integer = 5
        Try
            intFileNum = 10
            If cnngetaccountlisting2 IsNot Nothing AndAlso cnngetaccountlisting2.State <> ConnectionState.Closed Then
                intFileNum = 15
                cnngetaccountlisting2.Close()
                intFileNum = 20
            End If
            intFileNum = 25
            If cnnSQLExpressRestore.State <> ConnectionState.Closed Then
                intFileNum = 30
                cnnSQLExpressRestore.Close()
                intFileNum = 35
            End If
            intFileNum = 40
        Catch ex As Exception
            intFileNum = 45
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
                   "PRINEREX.frmRestore.frmRestore_FormClosing " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intFileNum = 50
        End Try
    End Sub

    ''' <summary>
    ''' Shows the instructions, then stores the instance name that UltraButton1_Click builds its
    ''' connection strings from.
    ''' </summary>
    Private Sub frmRestore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim intFileNum As Integer = 55
        Try
            intFileNum = 60
            Label1.Text = "The BRCOM.exe can be found at " + strapppath + "\BRCOM.exe." + vbNewLine + vbNewLine + "Click the 'Select Backup File' button to select the backup file (zip), and then click the 'Restore' button."
            intFileNum = 65
            lblReminder.Visible = False
            intFileNum = 70
            ' Where no Jet provider exists (Mono), the server name is the same accounts.brd field, as read at start.
            If cnngetaccountlisting2 Is Nothing Then strSQLInstanceName = rsttblSystemPersistent.Fields("fldSQLServerName").Value & "" : Exit Sub
            ' The Jet connection stays open after Load and is closed by UltraButton1_Click or
            ' FormClosing.
            cnngetaccountlisting2.ConnectionString = "provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + straccountsbrd + ";Jet OLEDB:Database Password=<DATABASE_PASSWORD>;"
            intFileNum = 75
            cnngetaccountlisting2.Open()
            intFileNum = 80
            cmdGetSQLInstancename.Connection = cnngetaccountlisting2
            intFileNum = 85
            cmdGetSQLInstancename.CommandType = CommandType.Text
            intFileNum = 90
            cmdGetSQLInstancename.CommandText = "Select fldSqlServerName from tblsystempersistent"
            intFileNum = 95
            ' ExecuteScalar returns the first column of the first row, so if tblsystempersistent
            ' has several rows, only the first row's name is used.
            strSQLInstanceName = cmdGetSQLInstancename.ExecuteScalar
            intFileNum = 100
        Catch ex As Exception
            intFileNum = 105
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
                   "PRINEREX.frmRestore.frmRestore_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intFileNum = 110
        End Try
    End Sub

    ''' <summary>
    ''' Validates the selection, builds the connection string, asks for confirmation, checks the
    ''' archive, derives the database name, calls RestoreSQLDB and closes the form. Each failed
    ''' check restores the default cursor, shows a message and returns before anything on the server
    ''' changes.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton1.Click
        Dim dlgContinue As DialogResult
        Dim intCounter As Integer
        Dim strFileArray As String
        Dim intFileNum As Integer = 115
        Try
            intFileNum = 120
            ' Len of Nothing is 0, so this catches both a file that was never chosen and an empty
            ' file name.
            If Len(strSQLZipBackup) < 1 Then
                intFileNum = 125
                MessageBox.Show("Please select a backup file before proceeding.", "No Backup file selected")
                intFileNum = 130
                Exit Sub
            End If
            intFileNum = 140
            intFileNum = 145
            Cursor.Current = Cursors.WaitCursor
            intFileNum = 150
            ' The path may have been typed or chosen earlier, so the file is checked again here
            ' before any prompt.
            If File.Exists(strSQLZipBackup) Then
                intFileNum = 155
            Else
                intFileNum = 160
                Cursor.Current = Cursors.Default
                intFileNum = 165
                MessageBox.Show("We were unable to located the file seletced.  Please try again.", "File not found")
                intFileNum = 170
                Exit Sub
            End If
            intFileNum = 180
            ' Three login modes are checked in order: the fixed sa login when fldSQLServer_MSDE is
            ' True, a prompted admin login when fldSQLServerID holds text, and Windows
            ' authentication otherwise.
            If rsttblSystemPersistent.Fields("fldSQLServer_MSDE").Value = True Then
                intFileNum = 185
                strSQLExpressRestoreConn = "Data Source=" + strSQLInstanceName + ";User ID=sa;Password=<SA_PASSWORD>"
                intFileNum = 190
            ElseIf Len(rsttblSystemPersistent.Fields("fldSQLServerID").Value) > 0 Then
                intFileNum = 195
                bolUseSSPI = False
                intFileNum = 200
                Cursor.Current = Cursors.Default
                intFileNum = 205
                ' The wait cursor is cleared before the prompts. A cancelled InputBox returns an
                ' empty string, which goes into the builder as it is.
                strSQLSAID = InputBox("System Administrator rights are required to backup SQL Databases.  Please enter the SQL ID of an account with System Admin rights.", "SA Rights Needed", "", -1, -1)
                intFileNum = 210
                strSQLSAPWD = InputBox("Please enter the password for the account with System Admin rights", "Password", "", -1, -1)
                intFileNum = 215
                ' The builder quotes the ID and password where needed, so a ';' inside either
                ' cannot split the connection string.
                Dim csbRestore As New SqlClient.SqlConnectionStringBuilder
                csbRestore.DataSource = strSQLInstanceName
                csbRestore.UserID = strSQLSAID
                csbRestore.Password = strSQLSAPWD
                strSQLExpressRestoreConn = csbRestore.ConnectionString
                intFileNum = 220
            Else
                intFileNum = 225
                bolUseSSPI = True
                intFileNum = 230
                ' Windows authentication logs in as the current Windows user, so nothing is
                ' prompted.
                strSQLExpressRestoreConn = "Data Source=" + strSQLInstanceName + ";Integrated Security=SSPI"
                intFileNum = 235
            End If
            intFileNum = 240
            Cursor.Current = Cursors.Default
            intFileNum = 245

            intFileNum = 250
            ' Only OK goes on. Cancel ends the handler with nothing changed on the server.
            dlgContinue = MessageBox.Show("Completing the Restore process will overwrite any existing databases during the process.  It is highly recomended that you have a current backup prior to completing this procedure.  Do you wish to continue?  Click OK To continue, Cancel to Cancel", "Continue with Restore?", MessageBoxButtons.OKCancel)
            intFileNum = 255
            If dlgContinue = DialogResult.OK Then
                intFileNum = 260
            Else
                intFileNum = 265
                MessageBox.Show("Restore Process Cancelled", "Cancelled")
                intFileNum = 270
                Exit Sub
            End If
            intFileNum = 280
            Cursor.Current = Cursors.WaitCursor
            intFileNum = 285

            intFileNum = 290
            intCounter = 0
            intFileNum = 295
            '***********************************
            'Now verify the zip file contents
            intFileNum = 300
            Try
                intFileNum = 305
                ' Scan reads the archive's directory without extracting anything, and fills
                ' Zip1.Files for the count check and the name loop below.
                Zip1.ArchiveFile = strSQLZipBackup
                intFileNum = 310
                Zip1.Scan()
                intFileNum = 315
                ' Only a two-entry zip passes this check, because the attach needs both the .mdf
                ' and the _log.ldf.
                If Zip1.Files.Count > 2 Or Zip1.Files.Count = 1 Then
                    'One file or more than 2 files - 1 is the MDF, the other is the LDF - this indicates an invalid file.
                    intFileNum = 320
                    Cursor.Current = Cursors.Default
                    intFileNum = 325
                    MessageBox.Show("The file selected is not a valid Contoso backup file.", "Invalid File")
                    intFileNum = 330
                    Exit Sub
                Else
                    If Zip1.Files.Count = 0 Then
                        intFileNum = 340
                        Cursor.Current = Cursors.Default
                        intFileNum = 345
                        MessageBox.Show("There are no files in the ZIP directory.  Please select a valid backup file", "Invalid File Selected")
                        intFileNum = 350
                        Exit Sub
                    End If
                End If
                intFileNum = 360
            Catch Ex1 As IPWorksZipException
                intFileNum = 365
                ' Codes 101 and 111 end the handler with their own messages. Any other code leaves
                ' this Try, and the name loop runs on whatever Zip1.Files holds.
                Select Case Ex1.Code
                    Case 101
                        intFileNum = 370
                        Cursor.Current = Cursors.Default
                        intFileNum = 375
                        MessageBox.Show("Please select a valid Backup File (.ZIP)", "Invalid File Selected")
                        intFileNum = 380
                        Exit Sub
                    Case 111
                        intFileNum = 390
                        Cursor.Current = Cursors.Default
                        intFileNum = 395
                        MessageBox.Show("We were unable to open the selected file.  Please verify your permissions to the directory and/or file.", "Unable to open file")
                        intFileNum = 400
                        Exit Sub
                    Case Else
                        intFileNum = 410
                        Exit Try
                End Select
            End Try
            intFileNum = 415
            Cursor.Current = Cursors.WaitCursor
            '***********************************

            intFileNum = 420
            ' Keeps the name of an entry ending in 'mdf'; if several entries match, the last one
            ' wins. For entries Books.mdf and Books_log.ldf the name becomes Books, because
            ' Replace removes each '.mdf' it finds.
            While intCounter <> Zip1.Files.Count
                intFileNum = 425
                strFileArray = Zip1.Files(intCounter).CompressedName
                intFileNum = 430
                If Strings.Right(strFileArray, 3) = "mdf" Then
                    intFileNum = 435
                    strSQLDBToRestore = strFileArray
                    intFileNum = 440
                    strSQLDBToRestore = Replace(strSQLDBToRestore, ".mdf", "")
                    intFileNum = 445
                Else
                    intFileNum = 450
                    strFileArray = ""
                    intFileNum = 455
                End If
                intFileNum = 460
                intCounter = intCounter + 1
                intFileNum = 465
            End While
            intFileNum = 470
            ' No entry ended in 'mdf', so there is no database name to restore.
            If Len(strSQLDBToRestore) < 1 Then
                intFileNum = 475
                Cursor.Current = Cursors.Default
                intFileNum = 480
                MessageBox.Show("The backup file selected does not have the required files.  Please verify you have selected the correct file", "No SQL Data files found")
                intFileNum = 485
                Exit Sub
            End If
            intFileNum = 495
            ' Disabled so a second click cannot start another restore while this one runs;
            ' UltraButton2_Click enables it again.
            UltraButton1.Enabled = False

            intFileNum = 500
            RestoreSQLDB()
            intFileNum = 505
            If bolRestoreSuccess = True Then
                intFileNum = 510
                Cursor.Current = Cursors.Default
                intFileNum = 515
                lblReminder.Visible = True

                intFileNum = 520
                MessageBox.Show("Restore Completed.  Exit and Restart the software for the change to take effect." + vbNewLine + vbNewLine + "Reminder: File > New Account to add access after you restart.")
                intFileNum = 525
                ' Deletes the copy of the zip that RestoreSQLDB left in the data directory. The
                ' extracted .mdf and .ldf stay, because the attached database now uses them.
                If File.Exists(strMDFParentDirectory + "\" + strSQLCopyName) Then
                    intFileNum = 530
                    File.Delete(strMDFParentDirectory + "\" + strSQLCopyName)
                    intFileNum = 535
                Else
                    intFileNum = 540
                End If
                intFileNum = 545
            Else
                intFileNum = 550
                Cursor.Current = Cursors.Default
                intFileNum = 555
                MessageBox.Show("Restore was not successful.", "Restore Failed")
                intFileNum = 560
            End If
            intFileNum = 565
            ' RestoreSQLDB closes and disposes the SQL connection only on success, so these checks
            ' matter after a failed or abandoned restore.
            If cnngetaccountlisting2 IsNot Nothing AndAlso cnngetaccountlisting2.State = ConnectionState.Open Then
                intFileNum = 570
                cnngetaccountlisting2.Close()
                intFileNum = 575
                cnngetaccountlisting2.Dispose()
                intFileNum = 580
            End If
            intFileNum = 585
            If cnnSQLExpressRestore.State = ConnectionState.Open Then
                intFileNum = 590
                cnnSQLExpressRestore.Close()
                intFileNum = 595
                cnnSQLExpressRestore.Dispose()
                intFileNum = 600
            End If
            intFileNum = 605
            ' The form closes whether or not the restore succeeded.
            Me.Close()
            intFileNum = 610
        Catch ex As Exception
            intFileNum = 615
            Cursor.Current = Cursors.Default
            intFileNum = 620
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
                   "PRINEREX.frmRestore.UltraButton1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intFileNum = 625
        End Try
    End Sub

    ''' <summary>
    ''' Carries out the server side of the restore, using the fields that UltraButton1_Click has
    ''' set: strSQLDBToRestore, strSQLExpressRestoreConn and strSQLZipBackup. It reports the outcome
    ''' in bolRestoreSuccess. If an exception occurs, it uses bolDetached and bolSingleUser to undo
    ''' a detach or a single-user switch.
    ''' </summary>
    Public Sub RestoreSQLDB()
        Dim intFileNum As Integer = 630
        ' Each flag is set right after its change succeeds on the server, so the handler undoes
        ' only changes that actually happened.
        Dim bolDetached As Boolean = False
        Dim bolSingleUser As Boolean = False
        Try
            intFileNum = 635
            Cursor.Current = Cursors.WaitCursor
            intFileNum = 640
            ' For database Books, the copy is named Books_RESTORE.zip.
            strSQLCopyName = strSQLDBToRestore + "_RESTORE.zip"
            intFileNum = 645
            cnnSQLExpressRestore.ConnectionString = strSQLExpressRestoreConn
            intFileNum = 650
            cnnSQLExpressRestore.Open()
            intFileNum = 655
            cmdSQLExpressRestore.Connection = cnnSQLExpressRestore
            intFileNum = 660
            cmdSQLExpressRestore.CommandType = CommandType.Text
            intFileNum = 665
            cmdSQLExpressRestore.Parameters.Clear()
            ' Parameterised lookup of the database's primary file path. If there is no row, the
            ' result is Nothing, which becomes an empty string; a NULL file name raises the cast
            ' error handled below.
            cmdSQLExpressRestore.CommandText = "Select Filename from sysdatabases where Name = @dbname"
            cmdSQLExpressRestore.Parameters.AddWithValue("@dbname", strSQLDBToRestore)
            intFileNum = 670
            Try
                intFileNum = 675
                strMDFFiletoRestore = cmdSQLExpressRestore.ExecuteScalar
                intFileNum = 680
            Catch invalidCastEx As InvalidCastException
                intFileNum = 685
                ' A NULL file name is taken to mean the login lacks the rights to see it. Any
                ' other cast failure falls through and leaves strMDFFiletoRestore unchanged.
                If invalidCastEx.Message = "Conversion from type 'DBNull' to type 'String' is not valid." Then
                    intFileNum = 690
                    Cursor.Current = Cursors.Default
                    intFileNum = 695
                    MessageBox.Show("The credentials used do not have the appropriate permissions to Restore a Database.  Please use System Administator credentials and try again.", "Permission Denied")
                    intFileNum = 700
                    bolRestoreSuccess = False
                    intFileNum = 705
                    Exit Sub
                Else
                    intFileNum = 715
                End If
            End Try
            intFileNum = 720
            Cursor.Current = Cursors.WaitCursor
            intFileNum = 725
            ' An empty result means the server has no database of this name, so its files are
            ' attached fresh instead of replacing an existing database.
            If Len(strMDFFiletoRestore) < 1 Then
                intFileNum = 730
                bolMigrateDB = True
                intFileNum = 735
            Else
                intFileNum = 740
                bolMigrateDB = False
                intFileNum = 745
            End If
            intFileNum = 750
            If bolMigrateDB = True Then
                intFileNum = 755
                ' master's primary file gives a directory where the server keeps data files; for
                ' example, C:\Data\master.mdf yields C:\Data below. @dbname stays on the command,
                ' but this text does not use it.
                cmdSQLExpressRestore.CommandText = "Select Filename from sysdatabases where Name = 'master'"
                intFileNum = 760
                strMDFFiletoRestore = cmdSQLExpressRestore.ExecuteScalar
                intFileNum = 765
            Else
                intFileNum = 770
            End If
            intFileNum = 775
            Cursor.Current = Cursors.WaitCursor
            intFileNum = 780
            ' sysdatabases reports paths as the server sees them. If that directory is not present
            ' on this machine, the form is not running on the server's host.
            strMDFParentDirectory = Directory.GetParent(strMDFFiletoRestore).ToString
            intFileNum = 785
            If Directory.Exists(strMDFParentDirectory) Then
                intFileNum = 790
            Else
                intFileNum = 795
                Cursor.Current = Cursors.Default
                intFileNum = 800
                MessageBox.Show("The Restore routine must be run from the HOST PC.", "Data directory not found")
                intFileNum = 805
                bolRestoreSuccess = False
                intFileNum = 810
                Exit Sub
            End If
            intFileNum = 820
            Cursor.Current = Cursors.WaitCursor
            intFileNum = 825
            If File.Exists(strSQLZipBackup) Then
                intFileNum = 830
                Try
                    intFileNum = 835
                    ' The zip is copied next to the database files and extracted from there; True
                    ' overwrites an earlier copy of the same name.
                    File.Copy(strSQLZipBackup, strMDFParentDirectory + "\" + strSQLCopyName, True)
                    intFileNum = 840
                Catch exFile As Exception
                    intFileNum = 845
                    intFileNum = 850
                    Dim strExceptionType As String = exFile.GetType.Name.ToString
                    intFileNum = 855
                    ' An UnauthorizedAccessException gets its own message here. Other copy
                    ' exceptions are passed on to the outer handler, which reports them.
                    If strExceptionType = "UnauthorizedAccessException" Then
                        intFileNum = 860
                        Cursor.Current = Cursors.Default
                        intFileNum = 865
                        MessageBox.Show("Permission Denied to the Restore location: " + strMDFParentDirectory + "\.  Write Permissions are needed to this directory to Restore a database.  Please contact your IT Department for assistance", "Permission Denied")
                        intFileNum = 870
                        bolRestoreSuccess = False
                        intFileNum = 875
                        Exit Sub
                    Else
                        intFileNum = 885
                        bolRestoreSuccess = False
                        Throw
                    End If
                End Try
                intFileNum = 890
            End If
            intFileNum = 895
            Cursor.Current = Cursors.WaitCursor
            intFileNum = 900
            ' New database: extract both files and attach them under the derived names, so the zip
            ' entries must be named <name>.mdf and <name>_log.ldf for the attach to find them.
            If bolMigrateDB = True Then
                intFileNum = 905
                Zip1.ArchiveFile = strMDFParentDirectory + "\" + strSQLCopyName
                intFileNum = 910
                Zip1.ExtractToPath = strMDFParentDirectory
                intFileNum = 915
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 920
                Zip1.ExtractAll()
                intFileNum = 925
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 930
                cmdSQLExpressRestore.Parameters.Clear()
                intFileNum = 935
                cmdSQLExpressRestore.CommandType = CommandType.StoredProcedure
                intFileNum = 940
                cmdSQLExpressRestore.CommandText = "sp_attach_db"
                intFileNum = 945
                cmdSQLExpressRestore.Parameters.AddWithValue("@dbname", strSQLDBToRestore)
                intFileNum = 950
                cmdSQLExpressRestore.Parameters.AddWithValue("@filename1", strMDFParentDirectory + "\" + strSQLDBToRestore + ".mdf")
                intFileNum = 955
                cmdSQLExpressRestore.Parameters.AddWithValue("@filename2", strMDFParentDirectory + "\" + strSQLDBToRestore + "_log.ldf")
                intFileNum = 960
                ' 300 seconds instead of the default 30, so a slow attach is not cut off.
                cmdSQLExpressRestore.CommandTimeout = 300
                intFileNum = 965
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 970
                cmdSQLExpressRestore.ExecuteNonQuery()
                intFileNum = 975
                bolRestoreSuccess = True
                intFileNum = 980
            Else
                intFileNum = 985
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 990
                cmdSQLExpressRestore.Parameters.Clear()
                intFileNum = 995
                cmdSQLExpressRestore.CommandType = CommandType.Text
                intFileNum = 1000
                ' Single-user mode with immediate rollback ends other sessions and rolls back
                ' their open transactions, which sp_detach_db needs. Each ']' in the name is
                ' doubled so the bracketed identifier stays whole.
                cmdSQLExpressRestore.CommandText = "Alter Database [" + Replace(strSQLDBToRestore, "]", "]]") + "] SET Single_User with Rollback Immediate"
                intFileNum = 1005
                cmdSQLExpressRestore.CommandTimeout = 300
                intFileNum = 1010
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 1015
                cmdSQLExpressRestore.ExecuteNonQuery()
                bolSingleUser = True
                intFileNum = 1020
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 1025
                cmdSQLExpressRestore.Parameters.Clear()
                intFileNum = 1030
                cmdSQLExpressRestore.CommandType = CommandType.StoredProcedure
                intFileNum = 1035
                cmdSQLExpressRestore.CommandText = "sp_detach_db"
                intFileNum = 1040
                cmdSQLExpressRestore.Parameters.AddWithValue("@dbname", strSQLDBToRestore)
                intFileNum = 1045
                cmdSQLExpressRestore.CommandTimeout = 300
                intFileNum = 1050
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 1055
                ' Once the database is detached, the server no longer holds its files open, so
                ' ExtractAll can write the backup's files over them.
                cmdSQLExpressRestore.ExecuteNonQuery()
                bolDetached = True
                intFileNum = 1060
                Zip1.ArchiveFile = strMDFParentDirectory + "\" + strSQLCopyName
                intFileNum = 1065
                Zip1.ExtractToPath = strMDFParentDirectory
                intFileNum = 1070
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 1075
                Zip1.ExtractAll()
                intFileNum = 1080
                cmdSQLExpressRestore.Parameters.Clear()
                intFileNum = 1085
                cmdSQLExpressRestore.CommandType = CommandType.StoredProcedure
                intFileNum = 1090
                cmdSQLExpressRestore.CommandText = "sp_attach_db"
                intFileNum = 1095
                cmdSQLExpressRestore.Parameters.AddWithValue("@dbname", strSQLDBToRestore)
                intFileNum = 1100
                cmdSQLExpressRestore.Parameters.AddWithValue("@filename1", strMDFParentDirectory + "\" + strSQLDBToRestore + ".mdf")
                intFileNum = 1105
                cmdSQLExpressRestore.Parameters.AddWithValue("@filename2", strMDFParentDirectory + "\" + strSQLDBToRestore + "_log.ldf")
                intFileNum = 1110
                cmdSQLExpressRestore.CommandTimeout = 300
                intFileNum = 1115
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 1120
                ' The database comes back from the freshly extracted files. bolDetached is cleared
                ' only after this attach succeeds, so a failure here still triggers the reattach
                ' in the handler.
                cmdSQLExpressRestore.ExecuteNonQuery()
                bolDetached = False
                intFileNum = 1125
                cmdSQLExpressRestore.Parameters.Clear()
                intFileNum = 1130
                cmdSQLExpressRestore.CommandType = CommandType.Text
                intFileNum = 1135
                ' The attached database keeps its single-user setting, so access is opened to all
                ' users again.
                cmdSQLExpressRestore.CommandText = "Alter Database [" + Replace(strSQLDBToRestore, "]", "]]") + "] set Multi_User"
                intFileNum = 1140
                cmdSQLExpressRestore.CommandTimeout = 300
                intFileNum = 1145
                Cursor.Current = Cursors.WaitCursor
                intFileNum = 1150
                cmdSQLExpressRestore.ExecuteNonQuery()
                bolSingleUser = False
                intFileNum = 1155
                bolRestoreSuccess = True
                intFileNum = 1160
            End If
            intFileNum = 1165
            ' Reached only on the success paths. Early returns leave the connection open for
            ' UltraButton1_Click or FormClosing to close.
            If cnnSQLExpressRestore.State = ConnectionState.Open Then
                intFileNum = 1170
                cnnSQLExpressRestore.Close()
                intFileNum = 1175
                cnnSQLExpressRestore.Dispose()
                intFileNum = 1180
            End If
            intFileNum = 1185
        Catch ex As Exception
            intFileNum = 1190
            Cursor.Current = Cursors.Default
            intFileNum = 1195
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
                   "PRINEREX.frmRestore.RestoreSQLDB " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            ' A database detached above is attached again from its original primary file, and
            ' returned to multi-user access.
            If bolDetached Then
                Try
                    cmdSQLExpressRestore.Parameters.Clear()
                    cmdSQLExpressRestore.CommandType = CommandType.StoredProcedure
                    cmdSQLExpressRestore.CommandText = "sp_attach_db"
                    cmdSQLExpressRestore.Parameters.AddWithValue("@dbname", strSQLDBToRestore)
                    cmdSQLExpressRestore.Parameters.AddWithValue("@filename1", strMDFFiletoRestore)
                    cmdSQLExpressRestore.ExecuteNonQuery()
                    bolDetached = False
                Catch exAttach As Exception
                    ' A failed reattach leaves bolDetached True, which skips the multi-user step
                    ' below, because there is no attached database to alter.
                    MessageBox.Show("The database " + strSQLDBToRestore + " could not be attached again.  Its files remain in " + strMDFParentDirectory + "\.", "Database not attached")
                End Try
            End If
            ' Runs when the database was left single-user but is still attached, whether the
            ' failure came before the detach or after a successful reattach.
            If bolSingleUser And Not bolDetached Then
                Try
                    cmdSQLExpressRestore.Parameters.Clear()
                    cmdSQLExpressRestore.CommandType = CommandType.Text
                    cmdSQLExpressRestore.CommandText = "Alter Database [" + Replace(strSQLDBToRestore, "]", "]]") + "] set Multi_User"
                    cmdSQLExpressRestore.ExecuteNonQuery()
                Catch exMulti As Exception
                    MessageBox.Show("The database " + strSQLDBToRestore + " could not be returned to multi-user access.", "Database in single-user mode")
                End Try
            End If
            intFileNum = 1200
        End Try
    End Sub

    ''' <summary>
    ''' Stores the path from the file dialog for UltraButton1_Click and shows it in the text box.
    ''' UltraButton1_Click checks the path for emptiness and existence before using it.
    ''' </summary>
    Private Sub UltraButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton2.Click
        Dim intFileNum As Integer = 1205
        Try
            intFileNum = 1210
            OpenFileDialog1.ShowDialog()
            intFileNum = 1215
            strSQLZipBackup = OpenFileDialog1.FileName
            intFileNum = 1220
            TextBox1.Text = strSQLZipBackup
            intFileNum = 1225
            UltraButton1.Enabled = True
            intFileNum = 1230
        Catch ex As Exception
            intFileNum = 1235
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
                   "PRINEREX.frmRestore.UltraButton2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intFileNum = 1240
        End Try
    End Sub

End Class
