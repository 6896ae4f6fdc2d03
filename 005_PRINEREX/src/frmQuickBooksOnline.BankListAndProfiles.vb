' Fills the bank-account list from QuickBooks Online and manages the payee profiles kept in
' tblACHCEV. The account refresh reads the setup row of tblPersistent3, from the sample connection
' when bolUsecnnSample is True and from cnnhomeADODB otherwise. It then decrypts two stored token
' fields and queries Accounts through the CData provider. Profile creation and the profiles grid
' pick their path by intDatabase: 1 uses the OleDb (Jet) commands and adapters, 2 the SqlClient
' ones, and both share form-level adapters, datasets and strSQL. Closing the form releases its
' recordsets and, for Jet, reopens the shared home connections and recordsets.
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic
Imports System.Threading
Imports ADODB
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form
    ' *********** Declarations **********
    ' Profiles Tab
    ' Get
    ' Insert

    Private Sub cmdTabTest_Click(sender As Object, e As EventArgs) Handles cmdTabTest.Click
        ' Switches UltraTabControl1 to the tab keyed "Settings".
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
    End Sub

    ''' <summary>
    ''' Contacts QuickBooks Online only when the setup row's fldPers3Text42 is non-null and at least
    ''' four characters long, so "123" is rejected with a prompt and "1234" goes on. That value
    ''' becomes CompanyId, while fldPers3Text44 and fldPers3Text45 are decrypted with CryptKeeper
    ''' into the OAuth access token and secret; appending "" first turns a null field into an empty
    ''' string. The recordset is reopened on each click so the current stored values are read.
    ''' Because the early exits sit inside Try, Finally still restores the default cursor.
    ''' </summary>
    Private Sub cmdRefreshList4_Click(sender As Object, e As EventArgs) Handles cmdRefreshList4.Click
        ' Counts only rows whose AccountType is "Bank"; a count above six shows
        ' lblDisplayScrollBarsinAcctListing, so seven bank accounts show it and six hide it.
        Dim intCount As Integer
4976:   Try

4978:
4980:       intCount = 0

4982:       System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

4984:       If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
4986:           rsttblPersistent3.Close()        'holds current
4988:       End If

4990:       rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

4992:       If bolUsecnnSample = True Then
4994:           If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then
4996:               rstSample.Close()        'holds current
4998:           End If

5000:           rstSample.Open("SELECT * FROM tblPersistent3", cnnSampleADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

5002:       End If


5004:       If bolUsecnnSample = True Then

5006:           If rstSample.Fields("fldPers3Text42").Value Is System.DBNull.Value Then
5008:               MessageBox.Show("Please complete setup first.")
5010:               Exit Sub
5012:           End If

5014:           If Len(rstSample.Fields("fldPers3Text42").Value) < 4 Then
5016:               MessageBox.Show("Please complete setup first.")
5018:               Exit Sub
5020:           End If
5022:       Else
5024:           If rsttblPersistent3.Fields("fldPers3Text42").Value Is System.DBNull.Value Then
5026:               MessageBox.Show("Please complete setup first.")
5028:               Exit Sub
5030:           End If

5032:           If Len(rsttblPersistent3.Fields("fldPers3Text42").Value) < 4 Then
5034:               MessageBox.Show("Please complete setup first.")
5036:               Exit Sub
5038:           End If

5040:       End If

5042:       Dim csb As QuickBooksOnlineConnectionStringBuilder = New QuickBooksOnlineConnectionStringBuilder()
5044:       csb.Offline = False

5046:       Dim cryptKC As CryptKeeper = New CryptKeeper
5048:       If bolUsecnnSample = True Then
5050:           strEncryption3Text44 = rstSample.Fields("fldPers3Text44").Value & ""
5052:           strEncryption3Text45 = rstSample.Fields("fldPers3Text45").Value & ""



5054:           csb.OAuthAccessToken = cryptKC.Decrypt(strEncryption3Text44)
5056:           csb.OAuthAccessTokenSecret = cryptKC.Decrypt(strEncryption3Text45)
5058:           csb.CompanyId = rstSample.Fields("fldPers3Text42").Value
5060:       Else
5062:           strEncryption3Text44 = rsttblPersistent3.Fields("fldPers3Text44").Value & ""
5064:           strEncryption3Text45 = rsttblPersistent3.Fields("fldPers3Text45").Value & ""



5066:           csb.OAuthAccessToken = cryptKC.Decrypt(strEncryption3Text44)
5068:           csb.OAuthAccessTokenSecret = cryptKC.Decrypt(strEncryption3Text45)
5070:           csb.CompanyId = rsttblPersistent3.Fields("fldPers3Text42").Value
5072:       End If
5074:       csb.OAuthClientId = OAuthClientId
5076:       csb.OAuthClientSecret = OAuthClientSecret
5078:       csb.OAuthVersion = "1.0"


            ' All accounts come back in one query and are filtered locally, each "Bank" row
            ' becoming a list item of Name with Id in the second column. A failed Fill is caught
            ' inside the Using block and shows the company-ID message. It leaves dtAccount empty,
            ' so the loop still runs, the list ends up cleared and the count stays zero, hiding
            ' the scroll-bar label.
            Dim dtAccount As DataTable

5080:       Using conn As New QuickBooksOnlineConnection(csb.ToString())

5082:           dtAccount = New DataTable()
5084:           Using dataAdapter As New QuickBooksOnlineDataAdapter("SELECT * FROM Accounts", conn)
5086:               Try
5088:                   dataAdapter.Fill(dtAccount)
5090:               Catch ex As Exception
5092:                   MessageBox.Show("Unable to connect to the Company ID entered" _
                            & vbCrLf & vbCrLf & "Please verify your Company ID and QuickBooks Online login credentials." _
                            & vbCrLf + vbCrLf + "Procedure: PrineRex.frmQuickBooksOnline" + vbCrLf + Err.Description _
                            & vbCrLf & "Error Number: " & Err.Number _
                            & vbCrLf & "Line #: " & Err.Erl _
                            & vbCrLf & strGlobalErrorStringEnd)

5094:               End Try
5096:           End Using
5098:
5100:
5102:           ListViewBankAccounts.Items.Clear()
5104:           For Each dr As DataRow In dtAccount.Rows
5106:               Dim strType As String = ""
                    ' Accounts
5108:               strType = dr("AccountType")
5110:               If strType = "Bank" Then
5112:                   ListViewBankAccounts.Items.Add(New ListViewItem(New String() {dr("Name"), dr("Id")}))
5114:                   intCount = intCount + 1
5116:               End If

5118:           Next

5120:       End Using

5122:       If intCount > 6 Then
5124:           lblDisplayScrollBarsinAcctListing.Visible = True
5126:       Else
5128:           lblDisplayScrollBarsinAcctListing.Visible = False
5130:       End If

5132:   Catch ex As Exception
5134:       MsgBox(strGlobalErrorString _
                   & vbCrLf + "Procedure: frmQuickBooksOnline.cmdRefreshList4" + vbCrLf + Err.Description _
                   & vbCrLf & "Error Number: " & Err.Number _
                   & vbCrLf & "Line #: " & Err.Erl _
                   & vbCrLf & strGlobalErrorStringEnd)
5136:   Finally
5138:       System.Windows.Forms.Cursor.Current = Cursors.Default


5140:   End Try
    End Sub

    ''' <summary>
    ''' Runs the same refresh as the button; that handler ignores sender and e, so Nothing and
    ''' EventArgs.Empty suffice.
    ''' </summary>
    Private Sub cmdCallTest2_Click(sender As Object, e As EventArgs) Handles cmdCallTest2.Click
        cmdRefreshList4_Click(Nothing, System.EventArgs.Empty)


    End Sub

    ''' <summary>
    ''' Closes the sample recordset and connection when the sample database is in use, then
    ''' tblPersistent3. For Jet (intDatabase 1) it rebuilds the connection string from
    ''' strdeskaccountpath and reopens cnnhomebrd and cnnhomeADODB with it. It then reopens tblACH,
    ''' tblPersistent, tblPersistent2 and tblPersistent3 as keyset, optimistic-lock recordsets, so
    ''' those shared objects are open again after the form closes. Errors are shown in a message
    ''' box, and the one-second sleep runs only when none was raised.
    ''' </summary>
    Private Sub frmQuickBooksOnline_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
5144:   Try
5146:       If bolUsecnnSample = True Then
5148:           If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then
5150:               rstSample.Close()        'holds current
5152:           End If
5154:           If cnnSampleADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
5156:               cnnSampleADODB.Close()        'holds current
5158:           End If
5160:       End If

5162:       If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
5164:           rsttblPersistent3.Close()        'holds current
5166:       End If

5168:       If intDatabase = 1 Then
5170:           cnnhomebrd.Close()        'holds current
5172:           connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strdeskaccountpath + ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
5174:           If cnnhomebrd.State <> ConnectionState.Closed Then
5176:               cnnhomebrd.Close()        'holds current
5178:           End If
5180:           cnnhomebrd.ConnectionString = connstrbrd
5182:           cnnhomebrd.Open()
5184:       End If

5186:       If intDatabase = 1 Then
5188:           If rsttblACH.State <> ADODB.ObjectStateEnum.adStateClosed Then
5190:               rsttblACH.Close()        'holds current
5192:           End If

5194:           connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strdeskaccountpath + ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
5196:           If cnnhomeADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
5198:               cnnhomeADODB.Close()        'holds current
5200:           End If

5202:           cnnhomeADODB.ConnectionString = connstrbrd
5204:           cnnhomeADODB.Open()

5206:           rsttblACH.Open("SELECT * FROM tblACH", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
5208:           rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
5210:           rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
5212:           rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
5214:       End If

5216:       Thread.Sleep(1000)
5218:   Catch ex As Exception
5220:       MsgBox(strGlobalErrorString _
                   & vbCrLf + "Procedure: PrineRex.frmQuickBooksOnline.frmQuickBooksOnline_FormClosed" + vbCrLf + Err.Description _
                   & vbCrLf & "Error Number: " & Err.Number _
                   & vbCrLf & "Line #: " & Err.Erl _
                   & vbCrLf & strGlobalErrorStringEnd)
5222:   End Try

    End Sub

    ''' <summary>
    ''' Loads active profiles through the Jet adapter and shows, for each profile whose Description
    ''' equals one fixed name, its Description and ACH_Routing_ABA.
    ''' </summary>
    Private Sub cmdTestProfilesFind_Click(sender As Object, e As EventArgs) Handles cmdTestProfilesFind.Click
        strSQL = "SELECT Description, ACH_Routing_ABA, ACH_Account, fldActive, sourceseq FROM tblACHCEV WHERE fldActive = True"

        ' cmdAddProfiles_Click also uses commandbrd and keeps whatever Connection it already
        ' holds.
        commandbrd.Connection = cnnhomebrd
        commandbrd.CommandType = CommandType.Text
        commandbrd.CommandText = strSQL

        daRecordsbrd.SelectCommand = commandbrd

        ' A fresh table each time, so repeated clicks do not add to earlier results.
        dtrecordsbrd = New DataTable
        daRecordsbrd.Fill(dtrecordsbrd)

        Dim cobv As New OleDb.OleDbCommandBuilder(daRecordsbrd)


        Dim drow() As DataRow
        Dim expr As String

        Dim strFind As String = "'Maple Ridge Commons'"

        ' Select expressions need string values in single quotes, which strFind already carries;
        ' an apostrophe inside a name would have to be doubled.
        expr = "Description = " & strFind

        drow = dtrecordsbrd.Select(expr)
        ' GetUpperBound is -1 when nothing matches, so the loop is skipped and only "Done"
        ' appears.
        For i As Integer = 0 To drow.GetUpperBound(0)
            MessageBox.Show(drow(i)(0) & " " & drow(i)(1))


        Next


        MessageBox.Show("Done")


    End Sub


    ''' <summary>
    ''' Adds a tblACHCEV row, filling only Description, for each distinct non-empty Description in
    ''' tblHoldingGLIntegration that has no profile yet. Since the query returns only missing names,
    ''' a second run adds nothing. In the sample account a message is shown first and bolTestSample
    ''' is set.
    ''' </summary>
    Private Sub cmdAddProfiles_Click(sender As Object, e As EventArgs) Handles cmdAddProfiles.Click
5266:   Try
5268:
5270:       Dim bolTestSample As Boolean

5272:       If LCase(straccountname) = "sample" Then
5274:           MessageBox.Show("As you are in the Sample account, the system will add sample ABA and account numbers to each profile - to save you time in testing." & vbCrLf & vbCrLf & "Of course in non-sample accounts, when you create a profile - it can only populate the 'name' field.  You can then add the ABA and account numbers.")
5276:           bolTestSample = True
5278:       Else
5280:           bolTestSample = False
5282:       End If

            ' The downloaded payees that have no profile, and the profiles table the loop adds them to.
5284:       strSQL = "SELECT DISTINCT Description FROM tblHoldingGLIntegration WHERE Description <> '' AND Description NOT IN (SELECT Description FROM tblACHCEV)"
5286:       dsAddProfiles = New DataSet
5288:       If intDatabase = 1 Then
                ' On Jet the command first fills dsAddProfiles with the missing names. Its text is
                ' then switched so daRecordsbrd fills dsrecordsbrd with the existing profiles that
                ' new rows join.
                commandbrd.CommandText = strSQL
                daRecordsbrd.SelectCommand = commandbrd
                daRecordsbrd.Fill(dsAddProfiles)
                commandbrd.CommandText = "SELECT Description FROM tblACHCEV"
                dsrecordsbrd = New DataSet
                daRecordsbrd.Fill(dsrecordsbrd)
                ' Made after both fills, the builder derives its INSERT from the current
                ' SelectCommand text, SELECT Description FROM tblACHCEV, which the Update calls in
                ' the loop use.
                Dim cbProfilesbrd As New OleDb.OleDbCommandBuilder(daRecordsbrd)
            Else
                command2.CommandText = strSQL
                daRecords.SelectCommand = command2
                ' Fill names the result table "Table"; the loop finds it as "table" because
                ' DataSet table lookup ignores case when only one name matches.
                daRecords.Fill(dsAddProfiles)
                command2.CommandText = "SELECT Description FROM tblACHCEV"
                dsRecords = New DataSet
                daRecords.Fill(dsRecords)
                Dim cbProfiles As New SqlClient.SqlCommandBuilder(daRecords)
            End If
5290:       For Each dr As DataRow In dsAddProfiles.Tables("table").Rows

                ' Each missing name becomes a new row and is written by an Update at once. Update
                ' accepts the rows it sends, so each later call sends only the newest row, and the
                ' call after the loop sends anything still pending. For Jet, cnnhomebrd is then
                ' closed and reopened with a string rebuilt from strdeskaccountpath.
                Dim trecords_row As DataRow

5292:           If intDatabase = 1 Then
5294:               trecords_row = dsrecordsbrd.Tables(0).NewRow
5296:           Else
5298:               trecords_row = dsRecords.Tables(0).NewRow
5300:           End If

5302:           trecords_row.Item("Description") = dr.Item("Description")

5304:           If bolTestSample = True Then

5306:           End If


5308:           If intDatabase = 1 Then

5310:               dsrecordsbrd.Tables(0).Rows.Add(trecords_row)

5312:               daRecordsbrd.Update(dsrecordsbrd)

5314:           Else


5316:               dsRecords.Tables(0).Rows.Add(trecords_row)

5318:               daRecords.Update(dsRecords)


5320:           End If
5322:       Next dr

5324:       If intDatabase = 1 Then
5326:           daRecordsbrd.Update(dsrecordsbrd)
5328:       Else
5330:           daRecords.Update(dsRecords)
5332:       End If


5334:       If intDatabase = 1 Then
5336:           cnnhomebrd.Close()
5338:           connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
5340:           If cnnhomebrd.State <> ConnectionState.Closed Then
5342:               cnnhomebrd.Close()        'holds current
5344:           End If
5346:           cnnhomebrd.ConnectionString = connstrbrd
5348:           cnnhomebrd.Open()
5350:       End If

5352:   Catch ex As Exception
5354:       MsgBox(strGlobalErrorString _
                   & vbCrLf + "Procedure: PrineRex.frmQuickBooksOnline.cmdAddProfiles_Click" + vbCrLf + Err.Description _
                   & vbCrLf & "Error Number: " & Err.Number _
                   & vbCrLf & "Line #: " & Err.Erl _
                   & vbCrLf & strGlobalErrorStringEnd)

5356:   End Try

    End Sub


    Private Sub UltraButton4_Click(sender As Object, e As EventArgs)

    End Sub


    Private Sub cmdEditProfile4_Click(sender As Object, e As EventArgs)
        MessageBox.Show("Click")
        Dim strFldCEV_Type As String
        Dim strSourceSeq As Integer
        Dim urowCEV As Infragistics.Win.UltraWinGrid.UltraGridRow
        ' Raises frmTransmitNET2 with 8, "CEV" and an empty string to any attached handlers.
        RaiseEvent frmTransmitNET2(8, "CEV", "")


    End Sub

    ''' <summary>
    ''' Binds ugProfiles4 to active profiles with fldInternalStatus 0, fldtaxformat 0 and
    ''' fldCEV_type below 5, ordered by Description. The query is written in Jet form with True. For
    ''' SQL Server (intDatabase 2) the whole text is lowercased and every "false" and "true" becomes
    ''' 0 and 1; the last Replace argument is the start position, not a count. So
    ''' "(tblACHCEV.fldActive)=True" becomes "(tblachcev.fldactive)=1". The table "Table" is kept in
    ''' dtableRecords12.
    ''' </summary>
    Private Sub cmdPopProfiles4_Click(sender As Object, e As EventArgs)
5368:   Try
5370:       strSQL = "SELECT tblACHCEV.sourceseq, tblACHCEV.Description, tblACHCEV.ACH_Routing_ABA, tblACHCEV.ACH_Account, tblACHCEV.Account4, tblACHCEV.CHK_SAV, tblACHCEV.fldActive, tblACHCEV.fldInternalStatus, tblACHCEV.fldtaxformat, tblACHCEV.fldCEV_type FROM tblACHCEV WHERE (((tblACHCEV.fldActive)=True) And ((tblACHCEV.fldInternalStatus)=0) And tblACHCEV.fldtaxformat = 0 And tblACHCEV.fldCEV_type < 5) ORDER BY tblACHCEV.Description"
5372:       Select Case intDatabase
                ' Jet accepts True as written, so its text is left unchanged.
                Case 1      ' Brd
5374:           Case 2      ' SQL
5376:               strSQL = (Replace(LCase(strSQL), "false", 0, 1))
5378:               strSQL = (Replace(LCase(strSQL), "true", 1, 1))
5380:       End Select

5382:       Select Case intDatabase
                Case 1      'Brd
5384:               commandbrd12.CommandType = CommandType.Text
5386:               commandbrd12.CommandText = strSQL
5388:           Case 2      ' SQL
5390:               command12.CommandType = CommandType.Text
5392:               command12.CommandText = strSQL
5394:       End Select
5396:       dsQBOE12 = New DataSet

5398:       Select Case intDatabase
                ' FillSchema runs before Fill so dsQBOE12 carries the source's column types and
                ' key information, which lets the attached command builder produce commands when
                ' Update is called on the adapter. The SQL Server branch also opens cnnhome if
                ' closed, applies intcommandtimeout, clears group-by columns and sets DataSource
                ' to Nothing before rebinding.
                Case 1       'Brd
5400:               commandbrd12.Connection = cnnhomebrd
5402:               daRecordsbrd12.SelectCommand = commandbrd12
5404:               daRecordsbrd12.FillSchema(dsQBOE12, SchemaType.Source)
5406:               Dim cobv As New OleDb.OleDbCommandBuilder(daRecordsbrd12)
5408:               daRecordsbrd12.Fill(dsQBOE12)
5410:               ugProfiles4.DataSource = dsQBOE12
5412:               ugProfiles4.DataBind()
5414:               ugProfiles4.Refresh()
5416:               dtableRecords12 = dsQBOE12.Tables("Table")
5418:           Case 2       'SQL
5420:               If cnnhome.State = ConnectionState.Closed Then
5422:                   cnnhome.Open()
5424:               End If
5426:               command12.CommandType = CommandType.Text
5428:               command12.Connection = cnnhome
5430:               command12.CommandTimeout = intcommandtimeout
5432:               daRecords12.SelectCommand = command12
5434:               daRecords12.FillSchema(dsQBOE12, SchemaType.Source)
5436:               daRecords12.Fill(dsQBOE12)

5438:               Dim cobv As New SqlClient.SqlCommandBuilder(daRecords12)

5440:               ugProfiles4.DisplayLayout.ClearGroupByColumns()
5442:               ugProfiles4.DataSource = Nothing
5444:               ugProfiles4.DataSource = dsQBOE12
5446:               ugProfiles4.DataBind()

5448:               ugProfiles4.Refresh()

5450:               dtableRecords12 = dsQBOE12.Tables("Table")

5452:       End Select
5454:   Catch ex As Exception
5456:       MsgBox(strGlobalErrorString _
                   & vbCrLf + "Procedure: PrineRex.frmQuickBooksOnline.cmdAddProfiles_Click" + vbCrLf + Err.Description _
                   & vbCrLf & "Error Number: " & Err.Number _
                   & vbCrLf & "Line #: " & Err.Erl _
                   & vbCrLf & strGlobalErrorStringEnd)

5458:   End Try
    End Sub

End Class
