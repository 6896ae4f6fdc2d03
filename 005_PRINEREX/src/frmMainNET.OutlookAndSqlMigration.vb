' Sends two kinds of Outlook mail, using settings stored in tblPersistent and tblPersistent2, and
' switches the stored database configuration to SQL Server. actionfromvb6TwoStrings is the mail
' entry point: it puts the body text in the shared field strPassBodyofEmail and then calls the
' matching sender, which reads the recipient and subject from tblPersistent2. StartSQLMigration
' shows the configuration dialog, whose event runs frmSQLConfigurationEventHandler; that handler
' rewrites the server settings in the Jet database at straccountsbrd, prunes AccountMaster and
' sets the security level. Every method catches its own errors and shows a message box, so callers
' never see an exception.
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Mails the archived file named in the current row of tblPersistent to the address in
    ''' fldPers2Text41, with subject fldPers2Text42, and body strPassBodyofEmail, which must already
    ''' be set. An empty table leaves the recordset at EOF, so the field read throws and the outer
    ''' Catch handles it. The inner Try catches only Outlook failures, so the recordsets are still
    ''' closed after a failed send.
    ''' </summary>
    Public Sub ByOutlookTransmitFile()
        ' Opened on tblPersistent and used only for the attachment file name.
        Dim rsmail As ADODB.Recordset
        ' Opened on tblPersistent2; supplies the recipient and subject, and the address shown in
        ' the error message.
        Dim rsmail2 As ADODB.Recordset
        ' Built as strdefaultdir & "Archive\" & file name. For example, a directory "C:\App\" and
        ' a name "out.txt" give "C:\App\Archive\out.txt". Appending empty text turns the field
        ' value into a string.
        Dim strAttach As String

        ' A new Outlook Application object is created on each call, so every message starts a
        ' fresh session.
        Dim MyOutlook As Microsoft.Office.Interop.Outlook.Application
        Dim myns As Microsoft.Office.Interop.Outlook.NameSpace
        Dim mapiFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim vmsg As Microsoft.Office.Interop.Outlook.MailItem

50915:  Try

50920:      rsmail = New ADODB.Recordset

50925:      rsmail2 = New ADODB.Recordset

50935:      If rsmail.State <> ADODB.ObjectStateEnum.adStateClosed Then rsmail.Close()
50950:      If rsmail2.State <> ADODB.ObjectStateEnum.adStateClosed Then rsmail2.Close()
50965:      rsmail.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdText)
50970:      rsmail2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdText)

50975:      strAttach = strdefaultdir & "Archive\" & rsmail.Fields!emailAttachedFileName.Value & ""

50980:      Try
                'BEGIN EMAIL CODE - automatically sends email
50985:          MyOutlook = New Microsoft.Office.Interop.Outlook.Application

50995:          myns = MyOutlook.GetNamespace("MAPI")
51000:          mapiFolder = myns.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)

51005:          vmsg = MyOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)

51010:          vmsg.To = rsmail2.Fields("fldPers2Text41").Value & ""

51015:          vmsg.Subject = rsmail2.Fields("fldPers2Text42").Value & ""

51020:          vmsg.Body = strPassBodyofEmail

51025:          vmsg.Attachments.Add(strAttach)
51030:          vmsg.Send()
                'END OF EMAIL CODE-user has to physically send the message by hitting the Send/Receive toolbar button in Outlook
            Catch ex As Exception
51040:          MessageBox.Show("Outlook Integration Initialization" & vbNewLine & vbNewLine & "On the first use - your email may not be visible until you click 'Send/Receive' in Outlook (Transmit File)." & vbNewLine & vbNewLine & "If you receive this message more than once, please confirm access to Outlook and that there are NO commas in between multiple email addresses (only use ;)" & vbNewLine & Err.Description & vbNewLine & "Email: " & rsmail2.Fields("fldPers2Text41").Value & vbNewLine & "Error Number:" & Err.Number & " Line #: " & Err.Erl & " " & strGlobalErrorStringEnd)
            End Try

51050:      rsmail.Close()
51055:      rsmail2.Close()

        Catch ex As System.Exception
51065:      MsgBox((strGlobalErrorString & vbNewLine & _
                "Procedure: " & _
                "PRINEREX.frmMainNET.ByOutlookTransmitFile " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd))
            ' A State of 0 means closed. The recordset is Nothing if the failure came before it
            ' was created, and still open if the failure came after Open, so both checks are
            ' needed here.
            If rsmail IsNot Nothing AndAlso rsmail.State <> 0 Then rsmail.Close()
            If rsmail2 IsNot Nothing AndAlso rsmail2.State <> 0 Then rsmail2.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as ByOutlookTransmitFile but sends to fldPers2Text43 with subject
    ''' fldPers2Text44 and adds no attachment. tblPersistent is opened and closed but none of its
    ''' fields are read.
    ''' </summary>
    Public Sub ByOutlookNotifyofTransmission()
        ' Opened on tblPersistent and closed again, but none of its fields are used in this
        ' method.
        Dim rsmail As ADODB.Recordset
        ' Supplies the recipient, the subject and the address shown if sending fails.
        Dim rsmail2 As ADODB.Recordset

        Dim MyOutlook As Microsoft.Office.Interop.Outlook.Application
        Dim myns As Microsoft.Office.Interop.Outlook.NameSpace
        Dim mapiFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim vmsg As Microsoft.Office.Interop.Outlook.MailItem

51075:  Try

51080:      rsmail = New ADODB.Recordset

51085:      rsmail2 = New ADODB.Recordset

51090:      If rsmail.State <> ADODB.ObjectStateEnum.adStateClosed Then rsmail.Close()
51105:      If rsmail2.State <> ADODB.ObjectStateEnum.adStateClosed Then rsmail2.Close()
51120:      rsmail.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdText)
51125:      rsmail2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdText)

51130:      Try
                'BEGIN EMAIL CODE - automatically Sends Email
51135:          MyOutlook = New Microsoft.Office.Interop.Outlook.Application

51145:          myns = MyOutlook.GetNamespace("MAPI")
51150:          mapiFolder = myns.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)

51155:          vmsg = MyOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)

51160:          vmsg.To = rsmail2.Fields("fldPers2Text43").Value & ""

51165:          vmsg.Subject = rsmail2.Fields("fldPers2Text44").Value & ""

51170:          vmsg.Body = strPassBodyofEmail

51175:          vmsg.Send()
                'END OF EMAIL CODE
            Catch ex As Exception
51185:          MessageBox.Show("Outlook Integration Initialization" & vbNewLine & vbNewLine & "On the first use - your email may not be visible until you click 'Send/Receive' in Outlook (Notification)." & vbNewLine & vbNewLine & "If you receive this message more than once, please confirm access to Outlook and that there are NO commas in between multiple email addresses (only use ;)" & vbNewLine & Err.Description & vbNewLine & "Email: " & rsmail2.Fields("fldPers2Text43").Value & vbNewLine & "Error Number:" & Err.Number & " Line #: " & Err.Erl & " " & strGlobalErrorStringEnd)
            End Try
51195:      rsmail.Close()
51200:      rsmail2.Close()

        Catch ex As System.Exception
51210:      MsgBox((strGlobalErrorString & vbNewLine & _
                "Procedure: " & _
                "PRINEREX.frmMainNET.ByOutlookNotifyofTransmission " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd))

        End Try

    End Sub

    ''' <summary>
    ''' Passes a body text from the caller into the Outlook senders through the shared field
    ''' strPassBodyofEmail, because the senders take no parameters. For example, ("OutlookNotify",
    ''' "Files sent") sets the body to "Files sent" and sends the notification. Any other straction
    ''' value matches no Case and does nothing.
    ''' </summary>
    Public Sub actionfromvb6TwoStrings(ByVal straction As String, ByVal straction2 As String)
51220:  Try

51225:      Select Case straction
                ' The body is stored before the call because ByOutlookTransmitFile reads it from
                ' the shared field.
                Case "OutlookTransmissionFile"
51230:              strPassBodyofEmail = straction2
51235:              Call ByOutlookTransmitFile()
                ' Sets the body in the same way before ByOutlookNotifyofTransmission reads it.
                Case "OutlookNotify"
51245:              strPassBodyofEmail = straction2
51250:              Call ByOutlookNotifyofTransmission()

            End Select

        Catch ex As System.Exception
51265:      MsgBox((strGlobalErrorString & vbNewLine & _
                "Procedure: " & _
                "PRINEREX.frmMainNET.actionfromvb6TwoStrings " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd))

        End Try

    End Sub

    ''' <summary>
    ''' Runs when the configuration dialog raises its event. It sets intDatabase to 2 in memory,
    ''' then writes the choice to every row of tblSystemPersistent, since the UPDATE has no WHERE.
    ''' bolIsMSDE is checked first, so it wins when both flags are True. It then deletes the
    ''' non-demo accounts and sets SecurityLevel to 2 for MSDE or SQL authentication, and to 1
    ''' otherwise. No transaction wraps these statements, so any that ran before an error stay
    ''' applied.
    ''' </summary>
    Private Sub frmSQLConfigurationEventHandler(ByVal intSQLDatabase As Integer, ByVal strSQLServer As String, ByVal strSQLUserID As String, ByVal strSQLPwd As String, ByVal bolIsMSDE As Boolean, ByVal bolIsSQLAuth As Boolean) Handles frmSQLConfigurationNET2.frmSQLConfigurationNET
        Dim strSQL As String
        Dim strPassword2 As String
        Dim cmdSQL As System.Data.OleDb.OleDbCommand
        ' Connection to the Jet database at straccountsbrd, which holds tblSystemPersistent,
        ' AccountMaster and KeyNumbers.
        Dim cnnSysRprts As System.Data.OleDb.OleDbConnection

51275:  Try

51280:      intDatabase = 2

51285:      cmdSQL = New System.Data.OleDb.OleDbCommand
51290:      cnnSysRprts = New System.Data.OleDb.OleDbConnection

51300:      cnnSysRprts.ConnectionString = "provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountsbrd & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
51305:      cnnSysRprts.Open()

            'pass what they chose in their respective boxes to tblSystemPersistent
51310:      If bolIsMSDE Then
51315:          strSQL = "UPDATE tblSystemPersistent Set fldintdatabase = 2, fldSQLServerName = ?, fldSQLServerID = ?, fldServerEncryptedPassword = '', fldSQLServer_MSDE = True"
                ' OLE DB matches ? placeholders by position, not by name, so parameters must be
                ' added in the same order as the placeholders.
                cmdSQL.Parameters.AddWithValue("@ServerName", strSQLServer & "")
                ' Fills the second placeholder, fldSQLServerID; the MSDE branch stores an empty
                ' password.
                cmdSQL.Parameters.AddWithValue("@ServerID", strSQLUserID & "")
            ElseIf bolIsSQLAuth Then
51335:          Dim crypt2 As New CryptKeeper
51340:          strPassword2 = crypt2.Encrypt(strSQLPwd)
51345:          strSQL = "UPDATE tblSystemPersistent Set fldintdatabase = 2, fldSQLServerName = ?, fldSQLServerID = ?, fldServerEncryptedPassword = ?, fldSQLServer_MSDE = False"
                ' For SQL authentication the three values fill the three placeholders in order:
                ' server, user ID and encrypted password.
                cmdSQL.Parameters.AddWithValue("@ServerName", strSQLServer & "")
                cmdSQL.Parameters.AddWithValue("@ServerID", strSQLUserID & "")
                ' The password is saved in its CryptKeeper-encrypted form, never as the text the
                ' user typed.
                cmdSQL.Parameters.AddWithValue("@EncryptedPassword", strPassword2 & "")
            Else
51355:          strSQL = "UPDATE tblSystemPersistent Set fldintdatabase = 2, fldSQLServerName = ?, fldSQLServerID = '', fldServerEncryptedPassword = '', fldSQLServer_MSDE = False"
                ' Without SQL authentication only the server name is bound; the SQL text itself
                ' blanks the user ID and the password.
                cmdSQL.Parameters.AddWithValue("@ServerName", strSQLServer & "")
            End If

51370:      cmdSQL.Connection = cnnSysRprts

51375:      cmdSQL.CommandText = strSQL

51380:      cmdSQL.ExecuteNonQuery()
            ' Clears the parameters so the statements that follow, which have no placeholders,
            ' reuse the command without the server values attached.
            cmdSQL.Parameters.Clear()

            'code added to clean out AccountMaster if user is moving from SQLBase to SQL so that testing only has "Sample" account
51385:      cmdSQL.CommandText = "DELETE from AccountMaster WHERE Demo = False"
51390:      cmdSQL.ExecuteNonQuery()

51395:      cmdSQL.CommandText = "UPDATE AccountMaster set Location = 'Sample' WHERE Demo = True"
51400:      cmdSQL.ExecuteNonQuery()

            'code added because going to SQL requires SecurityLevel to be upped from 1 to 2 which removes all blank passwords from being able to log in at all
51405:      If bolIsMSDE Then 'it also increases the security level for an MSDE install 
51410:          cmdSQL.CommandText = "UPDATE KeyNumbers set SecurityLevel = 2"
            ElseIf bolIsSQLAuth Then
51425:          cmdSQL.CommandText = "UPDATE KeyNumbers set SecurityLevel = 2"
            Else
51435:          cmdSQL.CommandText = "UPDATE KeyNumbers set SecurityLevel = 1"
            End If
51450:      cmdSQL.ExecuteNonQuery()

51455:      cnnSysRprts.Close()
51460:      cnnSysRprts.Dispose()

        Catch ex As System.Exception
51470:      MsgBox((strGlobalErrorString & vbNewLine & _
                "Procedure: " & _
                "PRINEREX.frmMainNET.frmSQLConfigurationEventHandler " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd))
            ' Releases the Jet connection when an error ends the run early; the statements already
            ' executed are not rolled back.
            If cnnSysRprts IsNot Nothing Then cnnSysRprts.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Shows the configuration form modally. The settings are saved through its
    ''' frmSQLConfigurationNET event while the dialog is open, not after it returns.
    ''' </summary>
    Public Sub StartSQLMigration()
51480:  Try

51485:      frmSQLConfigurationNET2.ShowDialog()

        Catch ex As System.Exception
51495:      MsgBox((strGlobalErrorString & vbNewLine & _
                "Procedure: " & _
                "PRINEREX.frmMainNET.StartSQLMigration " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd))

        End Try

    End Sub


End Class
