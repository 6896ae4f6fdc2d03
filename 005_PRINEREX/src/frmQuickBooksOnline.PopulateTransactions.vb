' Refreshes the transaction grid from tblHoldingGLIntegration, first running a marking pass unless
' bolSkipMarkingProcess is set. In ACH mode (intBR1_BPP2_ACH3 = 3) the pass matches each holding
' row's Description against the active profiles in tblACHCEV and copies their routing and account
' numbers. It creates profiles for names with no match, then checks each routing number's format,
' prefix range and check digit, leaving NotOnFile_Invalid set on rows that fail. In every mode it
' then flags rows whose Text7 already appears in tblmasterboth as prior and not to be imported.
' Each step has two paths chosen by intDatabase: 1 runs Jet SQL through cnnhomebrd and the OleDb
' adapters, and 2 runs SQL Server SQL through cnnhome and the SqlClient adapters, with boolean
' literals rewritten to 1 and 0. Finally the grid is rebound, totals are recomputed and any new
' profile names are reported to the user.
Imports System.IO
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports nsoftware.IPWorks
Imports nsoftware.IPWorksZip
Imports System.Runtime.InteropServices

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works through form-level state: it reads intDatabase, intBR1_BPP2_ACH3,
    ''' bolSkipMarkingProcess, straccountname and rsttblACH, reuses the shared commands, adapters
    ''' and connections, and leaves dsQPRecords and dtableRecords pointing at the rows bound to the
    ''' grid. Rows are written back one at a time, so an error partway through leaves the earlier
    ''' rows already saved when control passes to ErrorHandler.
    ''' </summary>
    Private Sub cmdPopulateTransactions()

        On Error GoTo ErrorHandler
        Dim strProfileNotification As String
        Dim intnumberofprofiles As String
        Dim dtstart As Date
        Dim dtend As Date
        Dim bolAddNewProfiles As Boolean
        Dim drNewRowProfile As DataRow
        Dim bolskipblank As Boolean
        Dim bolBankFeeds As Boolean
        Dim bolBankPAL As Boolean
        Dim bolACHProfiles As Boolean

        ' The wait cursor covers the database work; it is set back to the default before each
        ' message box and at the end.
        Windows.Forms.Cursor.Current = Cursors.WaitCursor


        bolskipblank = True

        'First, before displaying in the grid, update the NotOnFile_Invalid column to TRUE
        'Then, update the NotOnFile_Invalid column to FALSE, where Description is an active entry in tblACHCEV

        bolBankFeeds = False
        bolBankPAL = False
        bolACHProfiles = False
        bolAddNewProfiles = True
        ' strProfileNotification collects the names of new profiles for the closing message and
        ' intnumberofprofiles counts them; both are cleared again just before the profile pass.
        strProfileNotification = ""
        intnumberofprofiles = 0
        dtstart = dtQBOEStart.Value
        dtend = dtQBOEEnd.Value

        ' When bolSkipMarkingProcess is True, all marking and validation is skipped and only the
        ' grid reload at the end runs, so the flags already stored in tblHoldingGLIntegration are
        ' shown as they are.
        If bolSkipMarkingProcess = False Then   'FOR ACH and BP only
            ' Profile matching and routing validation run only in ACH mode; the prior-transaction
            ' marking after this block runs in every mode.
            If intBR1_BPP2_ACH3 = 3 Then            'ACH

                ' Step one sets NotOnFile_Invalid on every holding row. The join update after it
                ' clears the flag on rows whose Description equals an active profile's, so a True
                ' flag afterwards means the row has no exact active-profile match.
                Select Case intDatabase
                    Case 1
                        strSQL = "UPDATE tblHoldingGLIntegration SET " _
                        & "tblHoldingGLIntegration.NotOnFile_Invalid = True"
                    Case 2
                        strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = True"
                End Select


                ' For intDatabase 2 the whole statement is lowercased and true/false become 1/0,
                ' because the SQL Server text uses bit values; every identifier and literal in the
                ' statement is therefore sent in lower case as well.
                Select Case intDatabase
                    Case 1
                    Case 2
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        strSQL = Replace(LCase(strSQL), "true", 1)
                End Select

                ' intDatabase 1 executes on the Jet connection cnnhomebrd; any other value uses
                ' the SQL Server connection cnnhome.
                If intDatabase = 1 Then
                    commandbrd.Connection = cnnhomebrd
                    commandbrd.CommandText = strSQL
                    commandbrd.ExecuteNonQuery()
                Else
                    command2.CommandType = Data.CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandText = strSQL
                    command2.ExecuteNonQuery()
                End If


                ' Jet accepts UPDATE with an INNER JOIN before SET, while SQL Server needs UPDATE
                ' ... SET ... FROM with the join. The two texts differ in shape, but both copy the
                ' profile's routing and account numbers and clear NotOnFile_Invalid and
                ' DoNotImport on matched rows.
                Select Case intDatabase
                    Case 1
                        strSQL = "UPDATE tblHoldingGLIntegration INNER JOIN tblACHCEV ON " _
                        & "tblHoldingGLIntegration.Description = tblACHCEV.Description SET " _
                       & "tblHoldingGLIntegration.NotOnFile_Invalid = False, " _
                       & "tblHoldingGLIntegration.DoNotImport = False, " _
                       & "tblHoldingGLIntegration.ACH_Routing_ABA = tblACHCEV.ACH_Routing_ABA, " _
                       & "tblHoldingGLIntegration.ACH_Account = tblACHCEV.ACH_Account WHERE fldActive=True;"
                    Case 2
                        strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = 0, " _
                        & "tblHoldingGLIntegration.DoNotImport = 0, " _
                       & "tblHoldingGLIntegration.ACH_Routing_ABA = tblACHCEV.ACH_Routing_ABA, " _
                       & "tblHoldingGLIntegration.ACH_Account = tblACHCEV.ACH_Account " _
                   & "FROM tblACHCEV INNER JOIN tblHoldingGLIntegration ON " _
                   & "tblHoldingGLIntegration.Description = tblACHCEV.Description " _
                   & "WHERE fldActive = 1"
                End Select

                Select Case intDatabase
                    Case 1
                    Case 2
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        strSQL = Replace(LCase(strSQL), "true", 1)
                End Select


                If intDatabase = 1 Then
                    commandbrd.Connection = cnnhomebrd
                    commandbrd.CommandText = strSQL
                    commandbrd.ExecuteNonQuery()
                Else
                    command2.CommandType = Data.CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandText = strSQL
                    command2.ExecuteNonQuery()
                End If

                'Load the active profiles
                Dim objProfileBuilder As OleDb.OleDbCommandBuilder
                Dim commandProfile As OleDb.OleDbCommand = JetObject(Of OleDb.OleDbCommand)()
                Dim daQBOEProfile As OleDb.OleDbDataAdapter = JetObject(Of OleDb.OleDbDataAdapter)()
                Dim daQBOEProfileSS As New SqlClient.SqlDataAdapter

                ' Only active profiles are loaded into dtACHCEV. The column order matters, because
                ' the matching loops read rows(zzz)(1) and rows(zzz)(2) as ACH_Routing_ABA and
                ' ACH_Account.
                strSQL = "SELECT Description, ACH_Routing_ABA, ACH_Account, fldActive, sourceseq, Account4 FROM tblACHCEV WHERE fldActive = True"
                Select Case intDatabase
                    Case 1
                    Case 2
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        strSQL = Replace(LCase(strSQL), "true", 1)
                End Select

                Dim objProfileBuilderSS As SqlClient.SqlCommandBuilder
                ' The command builder made from each profile adapter supplies the insert command
                ' used when a new profile row is added and the adapter's Update is called.
                If intDatabase = 1 Then
                    commandProfile.Connection = cnnhomebrd
                    commandProfile.CommandType = CommandType.Text
                    commandProfile.CommandText = strSQL
                    daQBOEProfile.SelectCommand = commandProfile
                    ' dtACHCEV is replaced with a new table on each run, so lookups below see only
                    ' the profiles active now plus those the loop adds.
                    dtACHCEV = New DataTable
                    daQBOEProfile.Fill(dtACHCEV)
                    objProfileBuilder = New OleDb.OleDbCommandBuilder(daQBOEProfile)
                Else
                    commandProfilesSQL.Connection = cnnhome
                    commandProfilesSQL.CommandType = CommandType.Text
                    commandProfilesSQL.CommandText = strSQL
                    dtACHCEV = New DataTable
                    daQBOEProfileSS.SelectCommand = commandProfilesSQL
                    ' FillSchema before Fill copies the source table's key and column definitions
                    ' into dtACHCEV, so rows made with NewRow carry the table's columns and
                    ' constraints when they are sent back.
                    daQBOEProfileSS.FillSchema(dtACHCEV, SchemaType.Source)
                    daQBOEProfileSS.Fill(dtACHCEV)
                    objProfileBuilderSS = New SqlClient.SqlCommandBuilder(daQBOEProfileSS)
                End If

                Dim stringtofind As String
                Dim strRowNameCompare As String
                Dim rows() As DataRow
                Dim zzz As Integer
                Dim cbRecordsSS As SqlClient.SqlCommandBuilder
                Dim cbRecords As OleDb.OleDbCommandBuilder
                Dim commandRecordsSS As New SqlClient.SqlCommand

                ' The cached holding rows are cleared and then rebuilt with the Description and
                ' banking columns that the profile pass edits and writes back through daRecordsbrd
                ' or daRecords.
                dsrecordsbrd.Clear()
                dsRecords.Clear()
                strSQL = "Select Description, ACH_Routing_ABA, ACH_Account, DoNotImport, NotOnFile_Invalid, Text13, Sourceseq From tblHoldingGLIntegration"
                If intDatabase = 1 Then
                    commandbrd.Connection = cnnhomebrd
                    commandbrd.CommandType = CommandType.Text
                    commandbrd.CommandText = strSQL
                    dsrecordsbrd = New DataSet
                    daRecordsbrd.SelectCommand = commandbrd
                    daRecordsbrd.Fill(dsrecordsbrd)
                    cbRecords = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                Else
                    commandRecordsSS.Connection = cnnhome
                    commandRecordsSS.CommandType = CommandType.Text
                    commandRecordsSS.CommandText = strSQL
                    dsRecords = New DataSet
                    daRecords.SelectCommand = commandRecordsSS
                    daRecords.FillSchema(dsRecords, SchemaType.Source)
                    daRecords.Fill(dsRecords)
                    cbRecordsSS = New SqlClient.SqlCommandBuilder(daRecords)
                End If
                ' Reset here; it is set True whenever a profile row is created below.
                bolAddNewProfiles = False

                Dim drRecord As DataRow
                Dim drRecordSS As DataRow
                Dim intInteger As Integer
                Dim bolMarkUncategorized As Boolean
                Dim bolNameCheckValid As Boolean = False

                bolMarkUncategorized = False
                ' In the account named sample (compared case-insensitively), new profiles and
                ' invalid routing values receive fixed sample routing and account numbers instead
                ' of being left blank.
                If LCase(straccountname) = "sample" Then
                    bolIncludeSampleABA_AccountNumbers = True
                Else
                    bolIncludeSampleABA_AccountNumbers = False
                End If

                Dim intABAFirst3 As Integer
                Dim bolValidABA As Boolean
                Dim strcheckdigit As String
                Dim strfirst8 As String
                ' iMultiRouting holds the weighted routing digits at indexes 1 to 8.
                Dim iMultiRouting(8) As Integer

                strProfileNotification = ""
                intnumberofprofiles = 0

                Dim dblMultiRoutingTotal As Double
                Dim iCheckSum As Integer
                Dim strChecksum As String
                Dim bolInvalidRouting As Boolean
                Dim bolInvalidABA As Boolean
                Dim strABAtocheck As String
                Dim commandResetInvalid As OleDb.OleDbCommand
                Dim commandResetInvalidSS As SqlClient.SqlCommand

                ' For intDatabase 2 this branch does nothing and execution falls through to the
                ' SQL Server loop. For Jet, the loop here runs and then jumps past that loop.
                If intDatabase = 2 Then
                Else
                    ' Walks every holding row, but only rows still flagged NotOnFile_Invalid are
                    ' handled. The other rows keep the banking numbers copied by the join update.
                    For Each drRecord In dsrecordsbrd.Tables("table").Rows
                        bolNameCheckValid = False
                        If drRecord("NotOnFile_Invalid") = True Then
                            ' A row with a null or empty Description cannot match any profile, so
                            ' it is excluded from import and saved at once.
                            If Len(drRecord("Description") & "") < 1 Then
                                drRecord("DoNotImport") = True
                                If intDatabase = 1 Then
                                    ' Update on the whole dataset sends only rows whose RowState
                                    ' changed, so calling it after each edit writes that one row
                                    ' right away.
                                    daRecordsbrd.Update(dsrecordsbrd)
                                Else
                                End If
                            Else
                                intInteger = 0
                                ' strNameNoApostrophe is a form-level field, so the error handler
                                ' can report the name being processed when a failure occurs.
                                strNameNoApostrophe = drRecord("Description")

                                '04/29/2022
                                'Strip "#", "$", "%", "^", "&", "*", "(", ")", "@" and "!" from the name
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "#", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "$", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "%", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "^", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "&", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "*", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "(", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "@", "")
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "!", "")

                                ' Names containing an apostrophe are looked up with the
                                ' apostrophes removed, because DataTable.Select delimits string
                                ' values with single quotes and an embedded one would end the
                                ' literal early. For example, A&B Plumbers' Supply becomes AB
                                ' Plumbers Supply after the stripping above.
                                intInteger = InStr(strNameNoApostrophe, "'")
                                If intInteger > 0 Then
                                    strNameNoApostrophe = Replace(strNameNoApostrophe, "'", "")
                                    strRowNameCompare = "'" & strNameNoApostrophe & "'"
                                    stringtofind = "Description = " & strRowNameCompare
                                    ' Select returns the matching profile rows as an array. A
                                    ' GetUpperBound(0) of -1 means the array is empty, so no
                                    ' profile has this cleaned name.
                                    rows = dtACHCEV.Select(stringtofind)
                                    If rows.GetUpperBound(0) = -1 Then
                                        bolNameCheckValid = True
                                    Else
                                        ' For each matching profile the row takes that profile's
                                        ' routing and account numbers, loses its flag and is
                                        ' renamed to the cleaned name in both Description and
                                        ' Text13. When several profiles share the name, the last
                                        ' one's numbers remain.
                                        For zzz = 0 To rows.GetUpperBound(0)
                                            drRecord("ACH_Routing_ABA") = rows(zzz)(1)
                                            drRecord("ACH_Account") = rows(zzz)(2)
                                            drRecord("NotOnFile_Invalid") = False
                                            drRecord("Text13") = strNameNoApostrophe
                                            drRecord("Description") = strNameNoApostrophe
                                            bolMarkUncategorized = True
                                        Next
                                        If intDatabase = 1 Then
                                            daRecordsbrd.Update(dsrecordsbrd)
                                        Else
                                        End If
                                    End If
                                Else
                                    ' The stored Description is reloaded here, so for names
                                    ' without an apostrophe the special-character stripping above
                                    ' is discarded. Both the lookup and any new profile use the
                                    ' name exactly as stored.
                                    strNameNoApostrophe = drRecord("Description")
                                    strRowNameCompare = "'" & strNameNoApostrophe & "'"
                                    stringtofind = "Description = " & strRowNameCompare
                                    rows = dtACHCEV.Select(stringtofind)
                                    ' When a profile with this exact name exists, no new profile
                                    ' is made and the row only goes through the sample-account
                                    ' repair below.
                                    If rows.GetUpperBound(0) = -1 Then
                                        bolNameCheckValid = True
                                    Else
                                        bolNameCheckValid = False
                                    End If
                                End If
                                ' The new profile comes from dtACHCEV.NewRow, so it has the
                                ' profile table's columns. It is active from the start and,
                                ' outside the sample account, has no banking numbers until they
                                ' are entered on the Profiles tab.
                                If bolNameCheckValid = True Then    'The name has no profile yet
                                    If intDatabase = 1 Then
                                        drNewRowProfile = dtACHCEV.NewRow()
                                    Else
                                    End If

                                    bolAddNewProfiles = True
                                    drNewRowProfile("Description") = strNameNoApostrophe
                                    drNewRowProfile("fldActive") = True

                                    ' Only the first five new names go into the notification text,
                                    ' while the count keeps growing. For example, seven new
                                    ' profiles give a message that says 7 and lists five names.
                                    If intnumberofprofiles < 5 Then
                                        strProfileNotification = strProfileNotification & strNameNoApostrophe & vbCrLf
                                    End If
                                    intnumberofprofiles = intnumberofprofiles + 1

                                    If bolIncludeSampleABA_AccountNumbers = True Then
                                        drNewRowProfile("ACH_Routing_ABA") = "021583315"
                                        drNewRowProfile("ACH_Account") = "12345678"
                                        ' Account4 receives the last four characters of the sample
                                        ' account number.
                                        drNewRowProfile("Account4") = "5678"
                                    End If

                                    If intDatabase = 1 Then
                                        dtACHCEV.Rows.Add(drNewRowProfile)
                                        ' Adding the row and calling Update inserts the profile
                                        ' immediately. Because dtACHCEV now contains it, a later
                                        ' holding row with the same name finds it and does not
                                        ' create a second profile.
                                        daQBOEProfile.Update(dtACHCEV)
                                    Else
                                    End If

                                    ' In the sample account the holding row itself also gets the
                                    ' sample numbers, so it carries the same values as its new
                                    ' profile.
                                    If bolIncludeSampleABA_AccountNumbers = True Then
                                        drRecord("Description") = strNameNoApostrophe
                                        drRecord("ACH_Routing_ABA") = "021583315"
                                        drRecord("ACH_Account") = "12345678"
                                        If intDatabase = 1 Then
                                            daRecordsbrd.Update(dsrecordsbrd)
                                        Else
                                        End If
                                    End If
                                Else
                                    ' For an existing profile in the sample account, a routing
                                    ' value that is not exactly nine digits after trimming is
                                    ' replaced with the sample numbers. The Like pattern of nine #
                                    ' characters matches exactly nine digits.
                                    If bolIncludeSampleABA_AccountNumbers = True Then
                                        bolInvalidABA = False
                                        strcheckdigit = Trim(drRecord("ACH_Routing_ABA") & "")
                                        If Len(Trim(strcheckdigit)) <> 9 Then
                                            bolInvalidABA = True
                                        Else
                                            If strcheckdigit Like "#########" Then
                                            Else
                                                bolInvalidABA = True
                                            End If
                                        End If
                                        strABAtocheck = drRecord("ACH_Routing_ABA") & ""
                                        If Len(Trim(strABAtocheck)) < 4 Then
                                            bolInvalidABA = True
                                        End If
                                        If bolInvalidABA = True Then
                                            drRecord("Description") = strNameNoApostrophe
                                            drRecord("ACH_Routing_ABA") = "021583315"
                                            drRecord("ACH_Account") = "12345678"
                                            If intDatabase = 1 Then
                                                daRecordsbrd.Update(dsrecordsbrd)
                                            Else
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                        End If
                    Next

                    ' For Jet, the connection to the account file at strdeskaccountpath is closed
                    ' and opened again before the next statements, and the SQL Server loop is
                    ' bypassed.
                    If intDatabase = 1 Then
                        cnnhomebrd.Close()
                        connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD;"
                        If cnnhomebrd.State <> ConnectionState.Closed Then   'open
                            cnnhomebrd.Close()
                        End If
                        cnnhomebrd.ConnectionString = connstrbrd
                        cnnhomebrd.Open()
                        GoTo SkipSQLServerProfiles
                    End If
                End If

                ' SQL Server counterpart of the loop above, using dsRecords, daRecords and
                ' daQBOEProfileSS. It runs only when intDatabase is not 1, since the Jet path
                ' jumps past it.
                For Each drRecordSS In dsRecords.Tables("table").Rows
                    bolNameCheckValid = False
                    If drRecordSS("NotOnFile_Invalid") = True Then
                        If Len(drRecordSS("Description") & "") < 1 Then
                            drRecordSS("DoNotImport") = True
                            If intDatabase = 1 Then
                            Else
                                daRecords.Update(dsRecords)
                            End If
                        Else
                            intInteger = 0
                            strNameNoApostrophe = drRecordSS("Description")

                            'Strip "#", "$", "%", "^", "&", "*", "(", ")", "@" and "!" from the name
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "#", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "$", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "%", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "^", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "&", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "*", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "(", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, ")", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "@", "")
                            strNameNoApostrophe = Replace(strNameNoApostrophe, "!", "")

                            intInteger = InStr(strNameNoApostrophe, "'")
                            If intInteger > 0 Then
                                strNameNoApostrophe = Replace(strNameNoApostrophe, "'", "")
                                strRowNameCompare = "'" & strNameNoApostrophe & "'"
                                stringtofind = "Description = " & strRowNameCompare
                                rows = dtACHCEV.Select(stringtofind)
                                If rows.GetUpperBound(0) = -1 Then
                                    bolNameCheckValid = True
                                Else
                                    For zzz = 0 To rows.GetUpperBound(0)
                                        drRecordSS("ACH_Routing_ABA") = rows(zzz)(1)
                                        drRecordSS("ACH_Account") = rows(zzz)(2)
                                        drRecordSS("NotOnFile_Invalid") = False
                                        drRecordSS("Text13") = strNameNoApostrophe
                                        drRecordSS("Description") = strNameNoApostrophe
                                        bolMarkUncategorized = True
                                    Next
                                    If intDatabase = 1 Then
                                    Else
                                        daRecords.Update(dsRecords)
                                    End If
                                End If
                            Else
                                strNameNoApostrophe = drRecordSS("Description")
                                strRowNameCompare = "'" & strNameNoApostrophe & "'"
                                stringtofind = "Description = " & strRowNameCompare
                                rows = dtACHCEV.Select(stringtofind)
                                If rows.GetUpperBound(0) = -1 Then
                                    bolNameCheckValid = True
                                Else
                                    bolNameCheckValid = False
                                End If
                            End If
                            If bolNameCheckValid = True Then    'The name has no profile yet
                                If intDatabase = 1 Then
                                Else
                                    ' On this path NewRow is taken from dtACHCEV, and the row is
                                    ' inserted through daQBOEProfileSS, whose command builder was
                                    ' created from the active-profile query.
                                    drNewRowProfile = dtACHCEV.NewRow()
                                End If

                                bolAddNewProfiles = True
                                drNewRowProfile("Description") = strNameNoApostrophe
                                drNewRowProfile("fldActive") = True

                                If intnumberofprofiles < 5 Then
                                    strProfileNotification = strProfileNotification & strNameNoApostrophe & vbCrLf
                                End If
                                intnumberofprofiles = intnumberofprofiles + 1

                                If bolIncludeSampleABA_AccountNumbers = True Then
                                    drNewRowProfile("ACH_Routing_ABA") = "021583315"
                                    drNewRowProfile("ACH_Account") = "12345678"
                                    drNewRowProfile("Account4") = "5678"
                                End If

                                If intDatabase = 1 Then
                                Else
                                    dtACHCEV.Rows.Add(drNewRowProfile)
                                    daQBOEProfileSS.Update(dtACHCEV)
                                End If

                                If bolIncludeSampleABA_AccountNumbers = True Then
                                    drRecordSS("Description") = strNameNoApostrophe
                                    drRecordSS("ACH_Routing_ABA") = "021583315"
                                    drRecordSS("ACH_Account") = "12345678"
                                    If intDatabase = 1 Then
                                    Else
                                        daRecords.Update(dsRecords)
                                    End If
                                End If
                            Else
                                If bolIncludeSampleABA_AccountNumbers = True Then
                                    bolInvalidABA = False
                                    strcheckdigit = Trim(drRecordSS("ACH_Routing_ABA") & "")
                                    If Len(Trim(strcheckdigit)) <> 9 Then
                                        bolInvalidABA = True
                                    Else
                                        If strcheckdigit Like "#########" Then
                                        Else
                                            bolInvalidABA = True
                                        End If
                                    End If
                                    strABAtocheck = drRecordSS("ACH_Routing_ABA") & ""
                                    If Len(Trim(strABAtocheck)) < 4 Then
                                        bolInvalidABA = True
                                    End If
                                    If bolInvalidABA = True Then
                                        drRecordSS("Description") = strNameNoApostrophe
                                        drRecordSS("ACH_Routing_ABA") = "021583315"
                                        drRecordSS("ACH_Account") = "12345678"
                                        If intDatabase = 1 Then
                                        Else
                                            daRecords.Update(dsRecords)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                    End If
                Next

' Clears NotOnFile_Invalid on every holding row. Up to here the flag meant no matching profile;
' from here on the validation pass reuses it to mark excluded rows and invalid routing numbers. If
' validation is skipped, every row ends with the flag cleared.
SkipSQLServerProfiles:
                Select Case intDatabase
                    Case 1
                        strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = False"
                    Case 2
                        strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.NotOnFile_Invalid = False"
                End Select

                Select Case intDatabase
                    Case 1
                    Case 2
                        strSQL = Replace(LCase(strSQL), "false", 0)
                        strSQL = Replace(LCase(strSQL), "true", 1)
                End Select

                commandResetInvalid = JetObject(Of OleDb.OleDbCommand)()
                commandResetInvalidSS = New SqlClient.SqlCommand
                If intDatabase = 1 Then
                    commandResetInvalid.Connection = cnnhomebrd
                    commandResetInvalid.CommandText = strSQL
                    commandResetInvalid.ExecuteNonQuery()
                Else
                    commandResetInvalidSS.CommandType = Data.CommandType.Text
                    commandResetInvalidSS.Connection = cnnhome
                    commandResetInvalidSS.CommandText = strSQL
                    commandResetInvalidSS.ExecuteNonQuery()
                End If

                'Check the bank header information
                bolDisplaylblMissingHeaderInfo = False
                ' bolDisplaylblMissingHeaderInfo is set when any of the four bank header fields in
                ' rsttblACH is null, empty or the text OPEN ITEM. The sample account never shows
                ' this warning.
                If LCase(straccountname) = "sample" Then
                    bolDisplaylblMissingHeaderInfo = False
                Else
                    If rsttblACH.Fields("fldImmediateDestination").Value Is DBNull.Value Then
                        bolDisplaylblMissingHeaderInfo = True
                    Else
                        If Len(rsttblACH.Fields("fldImmediateDestination").Value & "") < 1 Or rsttblACH.Fields("fldImmediateDestination").Value = "OPEN ITEM" Then
                            bolDisplaylblMissingHeaderInfo = True
                        End If
                    End If
                    If rsttblACH.Fields("fldDestination").Value Is DBNull.Value Then
                        bolDisplaylblMissingHeaderInfo = True
                    Else
                        If Len(rsttblACH.Fields("fldDestination").Value & "") < 1 Or rsttblACH.Fields("fldDestination").Value = "OPEN ITEM" Then
                            bolDisplaylblMissingHeaderInfo = True
                        End If
                    End If
                    If rsttblACH.Fields("fldImmediateOriginNumber").Value Is DBNull.Value Then
                        bolDisplaylblMissingHeaderInfo = True
                    Else
                        If Len(rsttblACH.Fields("fldImmediateOriginNumber").Value & "") < 1 Or rsttblACH.Fields("fldImmediateOriginNumber").Value = "OPEN ITEM" Then
                            bolDisplaylblMissingHeaderInfo = True
                        End If
                    End If
                    If rsttblACH.Fields("fldImmediateOriginName").Value Is DBNull.Value Then
                        bolDisplaylblMissingHeaderInfo = True
                    Else
                        If Len(rsttblACH.Fields("fldImmediateOriginName").Value & "") < 1 Or rsttblACH.Fields("fldImmediateOriginName").Value = "OPEN ITEM" Then
                            bolDisplaylblMissingHeaderInfo = True
                        End If
                    End If
                End If

                'Validate the routing numbers
                bolInvalidRouting = False
                ' Routing validation is skipped when fldtblACHBoolean42 is True or
                ' fldtblACHNumber1 equals 1; a null fldtblACHNumber1 does not skip it. The jump
                ' target still lies before the final Jet reconnect.
                If rsttblACH.Fields("fldtblACHBoolean42").Value = True Then
                Else
                    If rsttblACH.Fields("fldtblACHNumber1").Value Is DBNull.Value Then
                    Else
                        If rsttblACH.Fields("fldtblACHNumber1").Value = 1 Then
                            GoTo SkipRoutingValidation
                        End If
                    End If
                    If intDatabase = 1 Then
                        cnnhomebrd.Close()
                        connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD;"
                        If cnnhomebrd.State <> ConnectionState.Closed Then   'open
                            cnnhomebrd.Close()
                        End If
                        cnnhomebrd.ConnectionString = connstrbrd
                        cnnhomebrd.Open()
                    End If
                    ' The holding rows are reloaded after the reset, so the validation loops see
                    ' the flags and numbers now stored in the table.
                    strSQL = "Select Description, ACH_Routing_ABA, ACH_Account, DoNotImport, NotOnFile_Invalid, Text13, Sourceseq From tblHoldingGLIntegration"
                    If intDatabase = 1 Then
                        commandbrd.Connection = cnnhomebrd
                        commandbrd.CommandType = CommandType.Text
                        commandbrd.CommandText = strSQL
                        dsrecordsbrd = New DataSet
                        daRecordsbrd.SelectCommand = commandbrd
                        daRecordsbrd.Fill(dsrecordsbrd)
                        cbRecords = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    Else
                        command2.Connection = cnnhome
                        command2.CommandType = CommandType.Text
                        command2.CommandText = strSQL
                        dsRecords = New DataSet
                        daRecords.SelectCommand = command2
                        daRecords.FillSchema(dsRecords, SchemaType.Source)
                        daRecords.Fill(dsRecords)
                        cbRecordsSS = New SqlClient.SqlCommandBuilder(daRecords)
                    End If
                    If intDatabase = 2 Then
                    Else
                        For Each drRecord In dsrecordsbrd.Tables("table").Rows
                            bolInvalidRouting = False
                            ' Rows already excluded from import are flagged NotOnFile_Invalid too,
                            ' so excluded rows also carry the flag, and their routing numbers are
                            ' not checked.
                            If drRecord("DoNotImport") = True Then
                                drRecord("NotOnFile_Invalid") = True
                                If intDatabase = 1 Then
                                    daRecordsbrd.Update(dsrecordsbrd)
                                Else
                                End If
                            Else
                                ' A routing number must be exactly nine characters after trimming,
                                ' all digits. For example, 12345678 (eight digits) and 12345678X
                                ' both fail.
                                strcheckdigit = Trim(drRecord("ACH_Routing_ABA") & "")
                                If Len(Trim(strcheckdigit)) <> 9 Then
                                    bolInvalidRouting = True
                                Else
                                    If strcheckdigit Like "#########" Then
                                    Else
                                        bolInvalidRouting = True
                                    End If
                                End If
                                strNameNoApostrophe = drRecord("Description") & ""
                                strABAtocheck = drRecord("ACH_Routing_ABA") & ""
                                If Len(Trim(strABAtocheck)) < 4 Then
                                    bolInvalidRouting = True
                                End If
                                If bolInvalidRouting = True Then
                                    drRecord("NotOnFile_Invalid") = True
                                    If intDatabase = 1 Then
                                        daRecordsbrd.Update(dsrecordsbrd)
                                    Else
                                    End If
                                Else
                                    bolValidABA = True
                                    ' The first eight digits feed the checksum, and the ninth is
                                    ' the check digit it must equal.
                                    strfirst8 = Strings.Left(strcheckdigit, 8)
                                    strChecksum = Strings.Right(strcheckdigit, 1)
                                    ' Assigning the three-character prefix to an Integer drops
                                    ' leading zeros, so 021 becomes 21. Select Case tries its
                                    ' cases in order: 0 to 125 and 211 to 325 pass, 126 to 210
                                    ' fail, 655 passes, and any other prefix fails. For example,
                                    ' 300 passes and 650 fails.
                                    intABAFirst3 = Strings.Left(strfirst8, 3)
                                    Select Case intABAFirst3
                                        Case Is < 126
                                            bolValidABA = True
                                        Case Is < 211
                                            bolValidABA = False
                                        Case Is < 326
                                            bolValidABA = True
                                        Case 655
                                            bolValidABA = True
                                        Case Else
                                            bolValidABA = False
                                    End Select
                                    If bolValidABA = False Then
                                        drRecord("NotOnFile_Invalid") = True
                                        If intDatabase = 1 Then
                                            daRecordsbrd.Update(dsrecordsbrd)
                                        Else
                                        End If
                                    Else
                                        ' Each of the first eight digits is converted to an
                                        ' integer and weighted 3, 7, 1, 3, 7, 1, 3, 7 in turn.
                                        For i = 1 To 8
                                            iMultiRouting(i) = Mid(strfirst8, i, 1)
                                        Next
                                        iMultiRouting(1) = iMultiRouting(1) * 3
                                        iMultiRouting(2) = iMultiRouting(2) * 7
                                        iMultiRouting(3) = iMultiRouting(3) * 1
                                        iMultiRouting(4) = iMultiRouting(4) * 3
                                        iMultiRouting(5) = iMultiRouting(5) * 7
                                        iMultiRouting(6) = iMultiRouting(6) * 1
                                        iMultiRouting(7) = iMultiRouting(7) * 3
                                        iMultiRouting(8) = iMultiRouting(8) * 7
                                        dblMultiRoutingTotal = 0
                                        For i = 1 To 8
                                            dblMultiRoutingTotal = dblMultiRoutingTotal + iMultiRouting(i)
                                        Next
                                        ' The check digit is the amount that brings the weighted
                                        ' sum up to the next multiple of ten, or 0 when the sum
                                        ' already is one. For 123456780:
                                        ' 1*3+2*7+3*1+4*3+5*7+6*1+7*3+8*7 = 150, and 150 Mod 10 =
                                        ' 0, so the expected digit is 0 and the row passes. A
                                        ' total of 147 would expect 3.
                                        iCheckSum = dblMultiRoutingTotal Mod 10
                                        If iCheckSum <> 0 Then
                                            iCheckSum = 10 - iCheckSum
                                        Else
                                        End If
                                        ' The computed integer is compared with the one-character
                                        ' check digit string through VB's implicit conversion. A
                                        ' mismatch flags the row and saves it.
                                        If iCheckSum <> strChecksum Then
                                            drRecord("NotOnFile_Invalid") = True
                                            If intDatabase = 1 Then
                                                daRecordsbrd.Update(dsrecordsbrd)
                                            Else
                                            End If
                                        Else
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' The Jet path is finished here and skips the SQL Server validation loop
                    ' below, which repeats the same checks through dsRecords and daRecords.
                    If intDatabase = 1 Then
                        GoTo SkipSQLServerValidation
                    End If
                    For Each drRecordSS In dsRecords.Tables("table").Rows
                        bolInvalidRouting = False
                        If drRecordSS("DoNotImport") = True Then
                            drRecordSS("NotOnFile_Invalid") = True
                            If intDatabase = 1 Then
                            Else
                                daRecords.Update(dsRecords)
                            End If
                        Else
                            strcheckdigit = Trim(drRecordSS("ACH_Routing_ABA") & "")
                            If Len(Trim(strcheckdigit)) <> 9 Then
                                bolInvalidRouting = True
                            Else
                                If strcheckdigit Like "#########" Then
                                Else
                                    bolInvalidRouting = True
                                End If
                            End If
                            strNameNoApostrophe = drRecordSS("Description") & ""
                            strABAtocheck = drRecordSS("ACH_Routing_ABA") & ""
                            If Len(Trim(strABAtocheck)) < 4 Then
                                bolInvalidRouting = True
                            End If
                            If bolInvalidRouting = True Then
                                drRecordSS("NotOnFile_Invalid") = True
                                If intDatabase = 1 Then
                                Else
                                    daRecords.Update(dsRecords)
                                End If
                            Else
                                bolValidABA = True
                                strfirst8 = Strings.Left(strcheckdigit, 8)
                                strChecksum = Strings.Right(strcheckdigit, 1)
                                intABAFirst3 = Strings.Left(strfirst8, 3)
                                Select Case intABAFirst3
                                    Case Is < 126
                                        bolValidABA = True
                                    Case Is < 211
                                        bolValidABA = False
                                    Case Is < 326
                                        bolValidABA = True
                                    Case 655
                                        bolValidABA = True
                                    Case Else
                                        bolValidABA = False
                                End Select
                                If bolValidABA = False Then
                                    drRecordSS("NotOnFile_Invalid") = True
                                    If intDatabase = 1 Then
                                    Else
                                        daRecords.Update(dsRecords)
                                    End If
                                Else
                                    For i = 1 To 8
                                        iMultiRouting(i) = Mid(strfirst8, i, 1)
                                    Next
                                    iMultiRouting(1) = iMultiRouting(1) * 3
                                    iMultiRouting(2) = iMultiRouting(2) * 7
                                    iMultiRouting(3) = iMultiRouting(3) * 1
                                    iMultiRouting(4) = iMultiRouting(4) * 3
                                    iMultiRouting(5) = iMultiRouting(5) * 7
                                    iMultiRouting(6) = iMultiRouting(6) * 1
                                    iMultiRouting(7) = iMultiRouting(7) * 3
                                    iMultiRouting(8) = iMultiRouting(8) * 7
                                    dblMultiRoutingTotal = 0
                                    For i = 1 To 8
                                        dblMultiRoutingTotal = dblMultiRoutingTotal + iMultiRouting(i)
                                    Next
                                    iCheckSum = dblMultiRoutingTotal Mod 10
                                    If iCheckSum <> 0 Then
                                        iCheckSum = 10 - iCheckSum
                                    Else
                                    End If
                                    If iCheckSum <> strChecksum Then
                                        drRecordSS("NotOnFile_Invalid") = True
                                        If intDatabase = 1 Then
                                        Else
                                            daRecords.Update(dsRecords)
                                        End If
                                    Else
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
SkipRoutingValidation:
SkipSQLServerValidation:
                ' Every path out of the ACH block reaches this point, so for Jet the connection is
                ' reopened once more before the prior-transaction update.
                If intDatabase = 1 Then
                    cnnhomebrd.Close()
                    connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD;"
                    If cnnhomebrd.State <> ConnectionState.Closed Then   'open
                        cnnhomebrd.Close()
                    End If
                    cnnhomebrd.ConnectionString = connstrbrd
                    cnnhomebrd.Open()
                End If

            End If

            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'Mark the transactions that were already processed
            Select Case intDatabase
                Case 1
                    ' Any holding row whose Text7 matches a row in tblmasterboth is marked
                    ' PriorInvalid and excluded from import. This statement only sets the flags;
                    ' it never clears them on rows that no longer match.
                    strSQL = "UPDATE tblHoldingGLIntegration INNER JOIN tblmasterboth ON " _
                    & "tblHoldingGLIntegration.Text7 = tblmasterboth.Text7 SET " _
                    & "tblHoldingGLIntegration.PriorInvalid = True, tblHoldingGLIntegration.DoNotImport = True;"
                Case 2
                    ' The T-SQL form expresses the same Text7 join with UPDATE ... SET ... FROM.
                    strSQL = "UPDATE tblHoldingGLIntegration SET tblHoldingGLIntegration.PriorInvalid = True, " _
                    & "tblHoldingGLIntegration.DoNotImport = True " _
                    & "FROM tblmasterboth INNER JOIN tblHoldingGLIntegration ON " _
                    & "tblHoldingGLIntegration.Text7 = tblmasterboth.Text7 "
            End Select

            Select Case intDatabase
                Case 1
                Case 2
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
            End Select

            If intDatabase = 1 Then
                commandbrd.Connection = cnnhomebrd

                commandbrd.CommandText = strSQL
                commandbrd.ExecuteNonQuery()
            Else
                command2.CommandType = Data.CommandType.Text
                command2.Connection = cnnhome
                command2.CommandText = strSQL

                command2.ExecuteNonQuery()
            End If
        End If


        ' With chkHideProcessedTransactions checked, the grid shows only rows still set to import,
        ' which hides the rows excluded above. Otherwise every row is listed. Both queries order
        ' by DateUse, then CheckNumber.
        If (chkHideProcessedTransactions.Checked = True) Then
            strSQL = "SELECT DateUse, CheckNumber, NotOnFile_Invalid, " _
            & "Amount, Description, DebitUse, CreditUse, " _
            & "Text5, DoNotImport, PriorInvalid, text9, text8, " _
            & "BAIInvalid, sourceseq, AmountUse, Text7 " _
            & "FROM tblHoldingGLIntegration WHERE DoNotImport = False " _
            & "ORDER BY DateUse, CheckNumber"
        Else
            strSQL = "SELECT DateUse, CheckNumber, NotOnFile_Invalid, " _
            & "Amount, Description, DebitUse, CreditUse, " _
            & "Text5, DoNotImport, PriorInvalid, text9, text8, " _
            & "BAIInvalid, sourceseq, AmountUse, Text7 " _
            & "FROM tblHoldingGLIntegration " _
            & "ORDER BY DateUse, CheckNumber"
        End If

        Select Case intDatabase
            Case 1
            Case 2
                strSQL = Replace(LCase(strSQL), "false", 0)
                strSQL = Replace(LCase(strSQL), "true", 1)
        End Select

        Select Case intDatabase
            Case 1
                commandbrd.CommandType = Data.CommandType.Text
                commandbrd.CommandText = strSQL
            Case 2
                command2.CommandType = Data.CommandType.Text
                command2.CommandText = strSQL
        End Select

        ' A fresh dataset is bound on each call, so the grid shows only the rows from this fill.
        dsQPRecords = New DataSet

        Select Case intDatabase
            Case 1
                commandbrd.Connection = cnnhomebrd
                daRecordsbrd.SelectCommand = commandbrd
                ' FillSchema before Fill gives the table its key and column types. The command
                ' builder attached to the adapter lets it generate update commands for these rows.
                daRecordsbrd.FillSchema(dsQPRecords, SchemaType.Source)
                Dim daBuilder As New OleDb.OleDbCommandBuilder(daRecordsbrd)
                daRecordsbrd.Fill(dsQPRecords)
                Me.ugQBOEMain.DataSource = dsQPRecords
                Me.ugQBOEMain.DataBind()
                Me.ugQBOEMain.Refresh()
                dtableRecords = dsQPRecords.Tables("Table")

            Case 2
                ' The SQL Server connection is opened here if it is closed, and the query runs
                ' with intcommandtimeout.
                If cnnhome.State = ConnectionState.Closed Then
                    cnnhome.Open()
                End If
                command2.CommandType = Data.CommandType.Text
                command2.Connection = cnnhome
                command2.CommandTimeout = intcommandtimeout
                daRecords.SelectCommand = command2
                daRecords.FillSchema(dsQPRecords, SchemaType.Source)
                daRecords.Fill(dsQPRecords)

                Dim dsBuilder As New SqlClient.SqlCommandBuilder(daRecords)

                ' Group-by columns are cleared and the data source is set to Nothing before
                ' rebinding, so the grid rebuilds its layout for the new dataset.
                Me.ugQBOEMain.DisplayLayout.ClearGroupByColumns()
                Me.ugQBOEMain.DataSource = Nothing
                Me.ugQBOEMain.DataSource = dsQPRecords
                Me.ugQBOEMain.DataBind()
                Me.ugQBOEMain.Refresh()
                ' dtableRecords keeps a reference to the bound table, which the adapter names
                ' Table.
                dtableRecords = dsQPRecords.Tables("Table")

        End Select


        ' Totals are recomputed from the freshly loaded rows; both database paths call the same
        ' routine.
        If intDatabase = 1 Then
            UpdateTotals_Desktop()
        Else
            UpdateTotals_Desktop()
        End If

        ' bolApologizeForRefreshing works as a one-shot flag: the message appears once and the
        ' flag is cleared.
        If bolApologizeForRefreshing = True Then
            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("The system had to resync the records, please re-select (sorry).")
            bolApologizeForRefreshing = False
        End If

        If intBR1_BPP2_ACH3 = 3 Then
            Windows.Forms.Cursor.Current = Cursors.Default
            ' No message appears when no profile was created, because the notification text is
            ' then empty. Each added name is followed by a line break, so its length is at least
            ' 2.
            If Len(strProfileNotification) < 2 Then
            Else
                If LCase(straccountname) = "sample" Then
                    MessageBox.Show("The system has created profiles, such as:" & vbCrLf & strProfileNotification _
                                & vbCrLf & "As you are in the Sample account, the system has added sample ABA and account numbers to your profiles (see Profiles tab), to save you time in testing." _
                                & vbCrLf & vbCrLf & "Do NOT use this sample account to create files for your bank." & vbCrLf _
                                & vbCrLf & "Create a new account (File > New Account) for use with your bank – you can then add ABA and account numbers for your profiles.")
                Else
                    ' The wording switches between singular and plural on the profile count.
                    If intnumberofprofiles = 1 Then
                        MessageBox.Show("The system has added " & intnumberofprofiles & " new profile." & vbCrLf & vbCrLf & "Enter the banking information for the following:" & vbCrLf & strProfileNotification _
                                    & vbCrLf & vbCrLf & "Click the Profiles tab to enter ABA and account numbers")
                    Else
                        MessageBox.Show("The system has added " & intnumberofprofiles & " new profiles." & vbCrLf & vbCrLf & "Enter the banking information for the following, such as:" & vbCrLf & strProfileNotification _
                                    & vbCrLf & vbCrLf & "Click the Profiles tab to enter ABA and account numbers")
                    End If
                End If
            End If
        End If

        Windows.Forms.Cursor.Current = Cursors.Default

        ' Exit Sub keeps the normal path from running into ErrorHandler.
        Exit Sub

' Reached through On Error GoTo on any runtime error. It shows the error number, description, the
' value of Err.Erl and the last name held in strNameNoApostrophe, then leaves the sub.
ErrorHandler:
        MsgBox(strGlobalErrorString & vbCrLf _
           & "Procedure: frmQuickBooksOnline.cmdPopulateTransactions " & vbCrLf _
           & Err.Description _
           & vbCrLf & "Error Number: " & Err.Number _
           & vbCrLf & "Line #: " & Err.Erl _
           & vbCrLf & "Record name:" & strNameNoApostrophe & vbCrLf & strGlobalErrorStringEnd)
    End Sub
End Class
