' Sets up a QuickBooks Online processing form. On load it resets the layout and flags, reopens the
' ADO recordsets for the ACH and persistent settings tables, and picks one of three modes (bank
' rec, positive pay or ACH) from shared settings. It then relabels the form for that mode and, in
' ACH mode only, fills the profiles grid. The stored company ID and bank account are copied into
' text boxes; if either is null or shorter than four characters, the Settings tab is shown and
' loading stops. The authenticate button gets an OAuth token and secret through the CData provider
' and puts them in text boxes, which the run button later reads with the company ID to run the
' typed query into a grid.
Imports ADODB
Imports System.Data.OleDb
Imports Microsoft.InteropFormTools
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.Data.SqlClient
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management.Smo.RegisteredServers
Imports Infragistics.Win
Imports PRINEREX.BAI
Imports System.Data.CData.QuickBooksOnline
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

#Region "Variables"


#End Region

#Region "Authentication"
    ''' <summary>
    ''' Gets OAuth Access Token
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>twxf 7557</remarks>
    Private Sub cmdAuthenticate_Click(sender As System.Object, e As System.EventArgs)
10:
        ' Any exception in the block is shown in the shared error message box, and the Finally
        ' restores the cursor whether or not the call succeeded.
        Try

12:
            Dim oQuickBooksOnlineBuilder As New QuickBooksOnlineConnectionStringBuilder
14:
            oQuickBooksOnlineBuilder.OAuthClientId = OAuthClientId
16:
            oQuickBooksOnlineBuilder.OAuthClientSecret = OAuthClientSecret
18:
            ' OAuth version 1.0 is also set in cmdRun_Click; keep the two in step, because the
            ' token obtained here is fed back through that method.
            oQuickBooksOnlineBuilder.OAuthVersion = "1.0"
20:
            ' Offline is switched off so the provider talks to the service directly.
            oQuickBooksOnlineBuilder.Offline = False
22:
            Me.Cursor = Cursors.WaitCursor
24:
            Using connection As New QuickBooksOnlineConnection(oQuickBooksOnlineBuilder.ToString())
26:
                ' GetOAuthAccessToken runs as a provider stored procedure (CommandType is set
                ' below), with @Authmode set to APP.
                Using command As New QuickBooksOnlineCommand("GetOAuthAccessToken", connection)
28:
                    command.Parameters.Add(New QuickBooksOnlineParameter("@Authmode", "APP"))
30:
                    command.CommandType = CommandType.StoredProcedure
32:
                    Using dr As QuickBooksOnlineDataReader = command.ExecuteReader
34:
                        ' Only the first row is read; an empty result shows the message box and
                        ' leaves both text boxes unchanged.
                        If dr.Read Then
36:
                            txtOAuthAccessToken.Text = dr("OAuthAccessToken")
38:
                            ' The secret is kept both in the field and in its text box;
                            ' cmdRun_Click reads the text box, so anything typed there over it is
                            ' what gets sent.
                            oauthAccessTokenSecret = dr("OAuthAccessTokenSecret")
40:
                            txtauthAccessTokenSecret.Text = dr("OAuthAccessTokenSecret")
42:
                        Else
44:
                            MessageBox.Show("Execute the stored procedure 'GetOAuthAccessToken' failed.")
46:
                        End If
48:
                    End Using
50:
                End Using
52:
            End Using
54:

        Catch ex As Exception
56:
            ' Err.Description and Err.Number come from the VB error object filled by the caught
            ' exception; Err.Erl gives the most recent numeric label reached before the failure,
            ' which points to the failing step.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmQuickBooksOnline.cmdAuthenticate_click " & vbCrLf & _
                    Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & _
                        strGlobalErrorStringEnd)
58:
        Finally
60:
            Me.Cursor = Cursors.Default
62:

        End Try
    End Sub
#End Region

#Region "RUN"
    ''' <summary>
    ''' Run a query or open a table using the QuickBooks Online Connection and parameters. Display results in a datagrid.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdRun_Click(sender As System.Object, e As System.EventArgs)
64:
        Try
66:
            ' A fresh connection string is built on each run. The tokens come from the two text
            ' boxes filled by cmdAuthenticate_Click or typed by hand, so whatever the boxes hold
            ' is sent.
            Dim oQuickBooksOnlineBuilder As New QuickBooksOnlineConnectionStringBuilder
68:
            oQuickBooksOnlineBuilder.Offline = False
70:
            oQuickBooksOnlineBuilder.OAuthAccessToken = txtOAuthAccessToken.Text
72:
            oQuickBooksOnlineBuilder.OAuthAccessTokenSecret = txtauthAccessTokenSecret.Text
74:
            oQuickBooksOnlineBuilder.OAuthClientId = OAuthClientId
76:
            oQuickBooksOnlineBuilder.OAuthClientSecret = OAuthClientSecret
78:
            oQuickBooksOnlineBuilder.OAuthVersion = "1.0"
80:
            ' txtCompanyID is filled by the form load only when the stored value is at least four
            ' characters long.
            oQuickBooksOnlineBuilder.CompanyId = txtCompanyID.Text
82:
            Cursor.Current = Cursors.WaitCursor
84:
            ' The adapter opens the connection for Fill and the Using block disposes it; the
            ' DataTable outlives the block because the grid keeps a reference to it.
            Using connection As New QuickBooksOnlineConnection(oQuickBooksOnlineBuilder.ToString())
86:
                Dim table As New DataTable
88:
                ' txtQuery is passed as typed, so any statement the provider accepts can run; a
                ' bad one is caught below and shown.
                Using adapter As New QuickBooksOnlineDataAdapter(txtQuery.Text, connection)
90:
                    adapter.Fill(table)
92:
                    ugQBOE.DataSource = table
94:
                End Using
96:
            End Using
98:
        Catch ex As Exception
100:
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmQuickBooksOnline.cmdRun_Click " & vbCrLf & _
                   Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & _
                       strGlobalErrorStringEnd)
102:
        Finally
104:
            Cursor.Current = Cursors.Default
106:
        End Try
    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' Validate the selections are that need to be made (from setup), and the query will query based on the business type (BR1, BPP2, ACH3).
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmQuickBooksOnline_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
108:
        ' Each early Exit Sub further down skips the remaining setup, so the order matters:
        ' layout, recordsets and mode labels come first, and the settings checks come last.
        Try

110:
            bolQBOEProcess = False
112:
            dbNumberofDaysBack = 30

114:
            ' The pickers span dbNumberofDaysBack days on either side of today: with 30, the start
            ' is 30 days before today and the end 30 days after, a 60-day window.
            dtQBOEStart.Value = DateAdd(DateInterval.Day, -dbNumberofDaysBack, Date.Today)
116:
            dtQBOEEnd.Value = DateAdd(DateInterval.Day, dbNumberofDaysBack, Date.Today)
118:
            Me.Height = 600
120:
            Me.Width = 900
122:
            SplitContainer1.SplitterDistance = 100
124:
            SplitContainer8.SplitterDistance = 100
126:
            SplitContainer2.SplitterDistance = 30
128:
            SplitContainer9.SplitterDistance = 30

130:
            bolSkipMarkingProcess = False
132:
            ToolStrip1.Visible = False
134:
            ugQBOEMain.Visible = False
136:
            pnlBottom.Visible = False

138:
            bolDisplaylblMissingProfiles = False
140:
            lblDoNOTusethisaccount.Visible = False
142:
            ' Puts the splitter 90 pixels above the bottom edge, so the lower pane keeps roughly
            ' that height whatever the container size.
            SplitContainer7.SplitterDistance = SplitContainer7.Height - 90 'tab 1
144:
            SplitContainer10.SplitterDistance = SplitContainer10.Height - 90 'tab 2 (setup)

146:
            lblAddProfiles.Text = "" & _
                    "This page enables you to easily add profiles into ACH Universal" & vbCrLf & vbCrLf & _
                    "Profiles hold the bank account number, ABA/Routing number - and other banking information for each customer, employee and vendor." & vbCrLf & vbCrLf & _
                    "When clicking the 'Add' button below, it will create a profile with that entity's name from QuickBooks." & vbCrLf & _
                    "Note: Names with apostrophes and other special characters may be removed by the system." & vbCrLf & _
                    "You can then enter their banking information."
148:
            lblACHFileSetup.Text = "You can skip for in-house testing - required when transmitting to your bank."
150:
            lblMultAccts.Text = "" & _
                    "You can work with multiple bank accounts within the same QuickBooks Online Company ID." & vbCrLf & vbCrLf & _
                    "To do so, create a new account within Quillmark Systems for each bank account, by selecting File > New Account." & vbCrLf & _
                    "This will be a one to one relationship - between the bank account in QuickBooks Online and the account within Quillmark Systems." & vbCrLf & vbCrLf & _
                    "Note: Each account will create its’ own transmission file." & vbCrLf & vbCrLf & _
                    "A future edition of our Processor edition for QuickBooks Online Edition will include advanced capabilities to work with accounts in different Company ID’s as well as consolidating bank accounts within a Quillmark Systems account."

152:
            lblOriginID.Text = "Your Origin ID" & vbCrLf & "Typically '1' and your Fed ID#"

154:
            lblHeaderMoreInfoABA.Text = "Immediate Destination ID, positions 4-13" & vbCrLf & "(9 digits, see the bottom of your checks)"
156:
            lblHeaderMoreInfoOriginID.Text = "Immediate Origin ID, positions 14-23" & vbCrLf & "(10 digits total, no dashes)"

158:
            ' Cleared first so the box stays empty if a settings check below exits early.
            txtBankAccount.Text = ""

            'get company id from setup table.
160:
            ' Decides which ADO source supplies the company ID. When the account name is 'sample'
            ' (any letter case), bolUsecnnSample becomes False and the home recordset is used. For
            ' every other account, the Sample database is opened and its tblPersistent3 is read
            ' instead.
            If LCase(straccountname) = "sample" Then
162:
                bolUsecnnSample = False
164:
            Else
166:
                bolUsecnnSample = True
168:
                ' The connection is closed before being reopened with a new connection string,
                ' since ADO will not open an already open connection.
                If cnnSampleADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
170:
                    cnnSampleADODB.Close()
172:
                End If

174:
                Select Case intDatabase
                    ' Database type 1 opens the Sample database as a Jet file in the Data folder
                    ' under strdefaultdir.
                    Case 1
176:

178:
                        Dim cnn44Str As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & strdefaultdir & "Data\Sample.brd;" & "Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
180:
                        cnnSampleADODB.Open(cnn44Str)
182:
                    ' Database type 2 opens the Sample catalog on the SQL Server named in the
                    ' persistent system record. It signs in with the stored sample login unless
                    ' bolsspi selects Windows integrated security. Any other type leaves
                    ' cnnSampleADODB closed.
                    Case 2
184:

                        cnnSampleADODB.Provider = "SQLOLEDB"
186:
                        cnnSampleADODB.Properties("Data Source").Value = rsttblSystemPersistent.Fields("fldSQLServername").Value
188:
                        cnnSampleADODB.Properties("Initial Catalog").Value = "Sample"
190:
                        If bolsspi = False Then
192:
                            cnnSampleADODB.Properties("User Id").Value = strSQLUserIDSample
194:
                            cnnSampleADODB.Properties("Password").Value = strSQLPasswordSample
196:
                        Else
198:
                            cnnSampleADODB.Properties("Integrated Security").Value = "SSPI"
200:
                        End If
202:
                        cnnSampleADODB.Open()
204:
                End Select

206:
                If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then
208:
                    rstSample.Close()
210:
                End If
212:
                ' The keyset cursor with optimistic locking gives a scrollable, updatable
                ' recordset on its first row, and that row's fldPers3Text42 is checked below.
                rstSample.Open("SELECT * FROM tblPersistent3", cnnSampleADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
214:
            End If

216:
            ' tblACH and tblPersistent3 are reopened on the home connection on each load so they
            ' reflect the latest saved setup; each is closed first because ADO will not open an
            ' open recordset.
            If rsttblACH.State <> ADODB.ObjectStateEnum.adStateClosed Then
218:
                rsttblACH.Close()
220:
            End If
222:
            rsttblACH.Open("SELECT * FROM tblACH", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
224:
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
226:
                rsttblPersistent3.Close()
228:
            End If
230:
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
232:
            lblProfilesSubText.Text = "Click 'Edit' to enter account numbers and ABA Routing numbers for your Customers, Employees and Vendors."

234:
            ' Maps the system setting to a mode: 1 gives 1; 2 gives 3 when
            ' bolTransmittingwithACHorPosPay is set and 2 otherwise; any other value gives 3. For
            ' example, a setting of 2 with the flag False yields mode 2 and the positive pay
            ' labels below.
            Select Case intSystemBRBAFSetting
                Case 1
236:
                    intBR1_BPP2_ACH3 = 1
238:
                Case 2
240:
                    If bolTransmittingwithACHorPosPay Then
242:
                        intBR1_BPP2_ACH3 = 3
244:
                    Else
246:
                        intBR1_BPP2_ACH3 = 2
248:
                    End If
250:
                Case Else
252:
                    intBR1_BPP2_ACH3 = 3
254:
            End Select

256:
            ' For the sample account, the first mode seen is remembered (0 means none yet). A
            ' later load in a different mode sets GlobalSampleQBOE_SwitchedSampleProducts without
            ' overwriting the remembered mode, and this code never clears the flag, so it stays
            ' set even after switching back.
            If LCase(straccountname) = "sample" Then
258:
                If GlobalSampleQBOEStartup_intBR1_BPP2_ACH3 = 0 Then
260:
                    GlobalSampleQBOEStartup_intBR1_BPP2_ACH3 = intBR1_BPP2_ACH3
262:
                Else
264:
                    If GlobalSampleQBOEStartup_intBR1_BPP2_ACH3 = intBR1_BPP2_ACH3 Then
                        'do nothing
266:
                    Else
268:
                        GlobalSampleQBOE_SwitchedSampleProducts = True
270:
                    End If
272:
                End If
274:
            End If

276:
            If LCase(straccountname) = "sample" Then
278:
                lblDoNotUseSampleAccount_ProfilesTab.Visible = True
280:
                lblDoNotUseSampleAccount_Setup.Visible = True
282:
            Else
284:
                lblDoNotUseSampleAccount_ProfilesTab.Visible = False
286:
                lblDoNotUseSampleAccount_Setup.Visible = False
288:
            End If
290:
            ' Retitles the form for the mode. Only ACH mode shows the Profiles and ACH File Setup
            ' tabs. Bank rec and positive pay hide Profiles, positive pay also hides ACH File
            ' Setup, and bank rec leaves that tab's visibility as it was.
            Select Case intBR1_BPP2_ACH3
                Case 1
                    ''BR
292:
                    UltraGroupBox1.Text = "This window displays transactions in QuickBooks Online that need to be sent to Bank Rec G/L"
294:
                    cmdProcess.Text = "Populate to Bank Rec"
296:
                    UltraTabControl1.Tabs("Profiles").Visible = False
298:
                    lblSummaryDebit.Text = "Debit"
300:
                    lblSummaryCredit.Text = "Credit"
302:
                Case 2
                    ''BPP
304:
                    UltraGroupBox1.Text = "This window displays transactions in QuickBooks Online that need to be sent to Bank Positive Pay"
306:
                    cmdProcess.Text = "Create Positive Pay file"
308:
                    UltraTabControl1.Tabs("Profiles").Visible = False
310:
                    UltraTabControl2.Tabs("ACH File Setup").Visible = False
312:
                    lblSummaryDebit.Text = "Debit/Void"
314:
                    lblSummaryCredit.Text = "Credit/Issue"
316:
                Case 3
                    ''ACH
318:
                    UltraGroupBox1.Text = "This window displays transactions in QuickBooks Online that need to be sent to ACH Universal"
320:
                    cmdProcess.Text = "Create ACH file"
322:
                    UltraTabControl1.Tabs("Profiles").Visible = True
324:
                    UltraTabControl2.Tabs("ACH File Setup").Visible = True
326:
                    lblSummaryDebit.Text = "Debit/Collect"
328:
                    lblSummaryCredit.Text = "Credit/Pay out"
330:
                ' Any other value leaves titles and tabs unchanged, though the mapping above only
                ' yields 1, 2 or 3.
                Case Else
332:
            End Select

334:
            ' Only ACH mode loads the profiles grid and the ACH header text boxes.
            If intBR1_BPP2_ACH3 = 3 Then
336:
                ' Lists active profiles with internal status 0, tax format 0 and a CEV type below
                ' 5, ordered by Description.
                strSQL = "SELECT tblACHCEV.sourceseq, tblACHCEV.Description, tblACHCEV.ACH_Routing_ABA, tblACHCEV.ACH_Account, tblACHCEV.Account4, tblACHCEV.CHK_SAV, tblACHCEV.fldActive, tblACHCEV.fldInternalStatus, tblACHCEV.fldtaxformat, tblACHCEV.fldCEV_type FROM tblACHCEV WHERE (((tblACHCEV.fldActive)=True) And ((tblACHCEV.fldInternalStatus)=0) And tblACHCEV.fldtaxformat = 0 And tblACHCEV.fldCEV_type < 5) ORDER BY tblACHCEV.Description"

338:
                Select Case intDatabase
                    Case 1
340:
                    Case 2
342:
                        ' SQL Server takes 1 and 0 instead of True and False. LCase lowercases the
                        ' whole statement so Replace catches 'True' as written: 'fldActive)=True'
                        ' becomes 'fldactive)=1'.
                        strSQL = Replace(LCase(strSQL), "false", 0)
344:
                        strSQL = Replace(LCase(strSQL), "true", 1)
346:
                End Select

348:
                Select Case intDatabase
                    Case 1
350:
                        commandbrd12.CommandType = CommandType.Text
352:
                        commandbrd12.CommandText = strSQL
354:
                    Case 2
356:
                        command12.CommandType = CommandType.Text
358:
                        command12.CommandText = strSQL
360:
                End Select
362:
                ' A new DataSet is made on each load so the grid and dtableRecords12 never keep
                ' rows from an earlier load.
                dsQBOE12 = New DataSet
364:
                Select Case intDatabase
                    Case 1
366:
                        commandbrd12.Connection = cnnhomebrd
368:
                        daRecordsbrd12.SelectCommand = commandbrd12
370:
                        ' FillSchema copies the source columns and key into the DataSet before
                        ' Fill, so the table carries its primary key and column constraints.
                        daRecordsbrd12.FillSchema(dsQBOE12, SchemaType.Source)
372:
                        ' The builder attaches to the adapter and generates insert, update and
                        ' delete statements from its SELECT when Update is called; cb is not used
                        ' again here.
                        Dim cb As New OleDbCommandBuilder(daRecordsbrd12)
374:
                        daRecordsbrd12.Fill(dsQBOE12)
376:
                        ugProfiles4.DataSource = dsQBOE12
378:
                        ugProfiles4.DataBind()
380:
                        ugProfiles4.Refresh()
382:
                        ' Fill names its first table 'Table' by default, which is the name looked
                        ' up here.
                        dtableRecords12 = dsQBOE12.Tables("Table")
384:
                    Case 2
386:
                        ' The SQL connection is opened only if closed and is left open afterwards.
                        If cnnhome.State = ConnectionState.Closed Then
388:
                            cnnhome.Open()
390:
                        End If
392:
                        command12.CommandType = CommandType.Text
394:
                        command12.Connection = cnnhome
396:
                        ' The shared timeout applies only on SQL Server; the Jet branch keeps the
                        ' command's default.
                        command12.CommandTimeout = intcommandtimeout
398:
                        daRecords12.SelectCommand = command12
400:
                        daRecords12.FillSchema(dsQBOE12, SchemaType.Source)
402:
                        daRecords12.Fill(dsQBOE12)
404:
                        Dim cb As New SqlCommandBuilder(daRecords12)
406:
                        ' Grouping and the old data source are cleared before rebinding, so the
                        ' grid builds its layout from the new DataSet.
                        ugProfiles4.DisplayLayout.ClearGroupByColumns()
408:
                        ugProfiles4.DataSource = Nothing
410:
                        ugProfiles4.DataSource = dsQBOE12
412:
                        ugProfiles4.DataBind()
414:
                        ugProfiles4.Refresh()
416:
                        dtableRecords12 = dsQBOE12.Tables("Table")
418:
                End Select

420:
                ' Appending an empty string turns a null field into empty text. The values come
                ' from the current row of tblACH, opened just above.
                txtImmediateDestination.Text = rsttblACH.Fields("fldImmediateDestination").Value & ""
422:
                txtDestination.Text = rsttblACH.Fields("fldDestination").Value & ""
424:
                txtImmediateOriginNumber.Text = rsttblACH.Fields("fldImmediateOriginNumber").Value & ""
426:
                txtImmediateOriginName.Text = rsttblACH.Fields("fldImmediateOriginName").Value & ""
428:
            End If


            ''get company id from setup table.
430:
            ' The company ID must be non-null and at least four characters long. Otherwise
            ' Settings > Account Settings is selected and loading stops, leaving txtCompanyID as
            ' it was and the bank account check skipped. The null test comes first so Len never
            ' receives DBNull.
            If bolUsecnnSample = True Then
432:
                If rstSample.Fields("fldPers3Text42").Value Is System.DBNull.Value Then
434:
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
436:
                    UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
438:
                    Exit Sub
                End If
442:
                If Len(rstSample.Fields("fldPers3Text42").Value) < 4 Then
444:
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
446:
                    UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
448:
                    Exit Sub
                Else
452:
                    txtCompanyID.Text = rstSample.Fields("fldPers3Text42").Value
454:
                End If
            Else
456:
                If rsttblPersistent3.Fields("fldPers3Text42").Value Is System.DBNull.Value Then
458:
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
460:
                    UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
462:
                    Exit Sub
                End If
466:
                If Len(rsttblPersistent3.Fields("fldPers3Text42").Value) < 4 Then
468:
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
470:
                    UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
472:
                    Exit Sub
                Else
476:
                    txtCompanyID.Text = rsttblPersistent3.Fields("fldPers3Text42").Value
478:
                End If
            End If
480:
            ' The bank account is always read from the home tblPersistent3 row, whichever source
            ' gave the company ID, and follows the same rule. For example, a three-character value
            ' opens Account Settings and txtBankAccount stays empty as cleared earlier.
            If rsttblPersistent3.Fields("fldPers3Text46").Value Is System.DBNull.Value Then
482:
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
484:
                UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
486:
                Exit Sub
            End If
490:
            If Len(rsttblPersistent3.Fields("fldPers3Text46").Value) < 4 Then
492:
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
494:
                UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("Account Settings")
496:
                Exit Sub
            Else
500:
                txtBankAccount.Text = rsttblPersistent3.Fields("fldPers3Text46").Value
502:
            End If

        Catch ex As Exception
504:
            ' Load errors are reported, but the form still opens with whatever setup finished
            ' before the failure.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmQuickBooksOnline.Load " & vbCrLf & _
                    Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & _
                        strGlobalErrorStringEnd)
506:
        End Try
    End Sub


#End Region


#Region "Module object events"

#End Region



End Class
