' Two routines of the main form that work on shared module state. RefreshListofAccounts reads the
' account master table from a Jet database file through ADODB. It fills the shared account-name
' array and counter, skips archive accounts and records the flagged default account.
' DeleteLastImport checks the role's permission row when UAC security is on, then finds the
' highest import number in the bank import log. It counts that import's records, asks for
' confirmation and deletes those records and then the log entry. intDatabase picks the connection
' and command objects for both steps (1 or 2), and errors are reported through the shared
' error-string prefix and suffix.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Math


Partial Public Class frmMainNET
    Inherits UserControl

    ''' <summary>
    ''' Rebuilds stracctnames and intacctcounter from scratch, so callers should read only entries 0
    ''' to intacctcounter-1; later slots keep whatever they held before. The array is never resized
    ''' here, so it must already hold every non-archive account. InStr compares case-sensitively by
    ''' default, which is why two spellings of "_Archive" are tested; any other casing is listed.
    ''' For rows "A", "B_Archive", "C" the result is stracctnames(0)="A", stracctnames(1)="C",
    ''' intacctcounter=2. If several rows are flagged DefaultAccount, the last one in the chosen
    ''' order sets strDefaultAccount.
    ''' </summary>
    Public Sub RefreshListofAccounts()
        ' Declared outside the Try so the Finally block can still close them after an early exit
        ' or an error.
        Dim rst3 As Recordset = Nothing
        Dim cnn3 As Connection = Nothing
        Try

            Dim bolDefaultAccount As Boolean

48545:      rst3 = New Recordset
48550:      cnn3 = New Connection

            'Open database
48555:      If cnn3.State <> ADODB.ObjectStateEnum.adStateClosed Then cnn3.Close()
48570:      If rst3.State <> ADODB.ObjectStateEnum.adStateClosed Then rst3.Close()

48585:      cnn3.Open("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Module1.straccountbrd2Global & ";" & _
                        "Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD;")

48595:      bolDefaultAccount = False

48600:      If bolSortAccountAlphabeticallyGlobal Then
                ' If the alphabetical query fails, the user sees guidance on changing the
                ' sort order, and the list is read in FieldOrderBy order.
                Try
48610:              rst3.Open("Select * from accountmaster ORDER BY [Name]", cnn3, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockBatchOptimistic)

                Catch ex As Exception
48620:              MsgBox("This computer does not support alphabetic sorting of account names.  To fix - from the main menu select File > Maintenance > List of Accounts > Edit Sort Order")
                    ' Fallback ordering is FieldOrderBy; if this query also fails, the outer Catch
                    ' reports it and the list is left unchanged.
                    rst3.Open("Select * from accountmaster ORDER BY FieldOrderBy", cnn3, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockBatchOptimistic)
                End Try
            Else
48635:          rst3.Open("Select * from accountmaster ORDER BY FieldOrderBy", cnn3, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockBatchOptimistic)
            End If

48645:      If rst3.BOF And rst3.EOF = True Then
48650:          MessageBox.Show("Error accessing account listing.  If you recently changed your account sort order, please revert back.  Otherwise, contact support.")
                ' An empty table leaves no accounts for callers, while strDefaultAccount keeps its
                ' previous value.
                intacctcounter = 0
                ' Leaving here still runs the Finally block, which closes the open recordset and
                ' connection.
                Exit Sub
            End If

48665:      rst3.MoveFirst()
48670:      intacctcounter = 0
            'Fill Intacctnumber lists
48675:      While Not rst3.EOF
48680:          If InStr(rst3.Fields("Name").Value, "_Archive") = 0 Then
48685:              If InStr(rst3.Fields("Name").Value, "_archive") = 0 Then
48690:                  stracctnames(intacctcounter) = rst3.Fields("Name").Value
48695:                  If rst3.Fields("DefaultAccount").Value = True Then
48700:                      strDefaultAccount = rst3.Fields("Name").Value
                        End If
48710:                  intacctcounter = intacctcounter + 1
48715:                  rst3.MoveNext()
                    Else
48725:                  rst3.MoveNext()
                    End If
                Else
48740:              rst3.MoveNext()
                End If
            End While

48755:      rst3.Close()
48760:      cnn3.Close()
        Catch ex As Exception
48770:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.RefreshListofAccounts " & vbNewLine & Err.Description _
               & vbNewLine & "Error Number: " & Err.Number _
               & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        Finally
            ' State 0 is adStateClosed, so this skips objects the normal path already closed and
            ' only closes those left open by an early exit or an error.
            If rst3 IsNot Nothing AndAlso rst3.State <> 0 Then rst3.Close()
            If cnn3 IsNot Nothing AndAlso cnn3.State <> 0 Then cnn3.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Only the import with the highest ImportNo is ever a target, so repeated calls remove imports
    ''' newest first. The role name has its quotes doubled before it goes into the SQL literal. If
    ''' the role has no row in tbldisablefeature, Rows(0) raises an error that the Catch reports,
    ''' and nothing is deleted.
    ''' </summary>
    Public Sub DeleteLastImport()
        Try
            Dim intimportcount As Integer
            ' Fetched once and reused in the count, select and both delete statements of the
            ' branch, so all of them refer to the same import.
            Dim lngMaxImportNo As Long
            Dim lngCount As Long
48800:      If bolUsingUACSecurity = True Then
48805:          Select Case intDatabase
                    ' A false disablefeature5 value denies the delete. Branch 1 uses the BRD
                    ' connection, command and adapter, and branch 2 uses the cnnhome set. Any
                    ' other intDatabase value skips the check, and the later Select then does
                    ' nothing.
                    Case 1
48810:                  dsCheckSecurityPermissions.Clear()
48815:                  cmdCheckSecurityBRD.Connection = cnnhomebrd
48820:                  cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
48825:                  daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
48830:                  daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
48835:                  If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
48840:                      MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied")
48845:                      Exit Sub
                        End If
48860:                  GoTo AllowEdit

                    Case 2
48865:                  dsCheckSecurityPermissions.Clear()
48870:                  cmdCheckSecurityPermissions.Connection = cnnhome
48875:                  cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
48880:                  daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
48885:                  daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
48890:                  If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature5") = False Then
48895:                      MessageBox.Show("You do not have appropriate permission to delete an import.", "Permission Denied")
48900:                      Exit Sub
                        End If
48915:                  GoTo AllowEdit
                End Select
            End If

' Reached by both permitted branches, and directly when UAC security is off.
AllowEdit:

            'Delete Last Import
48920:      Select Case intDatabase
                ' Steps run in a fixed order: the log must have entries, the newest import must
                ' own rows in tblmasterboth, and the user must confirm. Detail rows are deleted
                ' before their log entry. Example: log holds imports 7, 8 and 9, and import 9 owns
                ' 120 rows; the prompt reports 120 records, and OK removes those rows and log
                ' entry 9, so the next call targets 8. If the newest import owns no rows, its log
                ' entry stays, and later calls keep stopping at that same import.
                Case 1
48925:              commandbrd.Connection = cnnhomebrd
48930:              commandbrd.CommandText = "Select count(ImportNo) from tblImportLogBank"
48935:              intimportcount = commandbrd.ExecuteScalar()

48940:              If intimportcount = 0 Then
48945:                  MessageBox.Show("There are no Imports to delete", "No Imports Found")
48950:                  Exit Sub
                    End If

48960:              commandbrd.CommandText = "Select max(ImportNo) from tblImportLogBank"
48965:              lngMaxImportNo = commandbrd.ExecuteScalar


48970:              commandbrd.CommandText = "Select count(sourceseq) from tblmasterboth where importno = " & lngMaxImportNo & ""
48975:              lngCount = commandbrd.ExecuteScalar

48980:              If lngCount = 0 Then
48985:                  MessageBox.Show("There were no records to delete", "No Records Found")
48990:                  Exit Sub
                    End If

                    ' Cancel exits with both tables untouched.
                    Dim dr As DialogResult
49005:              dr = MessageBox.Show("You are about to delete " & lngCount & " records.  Click OK to Continue, Cancel to Exit", "Confirm Delete", MessageBoxButtons.OKCancel)

49010:              If dr = Windows.Forms.DialogResult.OK Then
49015:                  commandbrd.CommandText = "Delete from tblmasterboth where importno = " & lngMaxImportNo & ""
49020:                  commandbrd.ExecuteNonQuery()
49025:                  commandbrd.CommandText = "Delete from tblImportLogBank where importno = " & lngMaxImportNo & ""
49030:                  commandbrd.ExecuteNonQuery()

                    Else
49040:                  Exit Sub
                    End If

                ' Same sequence as branch 1, with one added rule: an import is refused if any of
                ' its records were transmitted.
                Case 2
49055:              command2.Connection = cnnhome
49060:              command2.CommandType = CommandType.Text

49065:              command2.CommandText = "Select count(ImportNo) from tblImportLogBank"
49070:              intimportcount = command2.ExecuteScalar
49075:              If intimportcount = 0 Then
49080:                  MessageBox.Show("There are no Imports to delete", "No Imports Found")
                        Exit Sub
                    End If

49090:              command2.CommandText = "Select max(ImportNo) from tblImportLogBank"
49095:              lngMaxImportNo = command2.ExecuteScalar
49100:              command2.CommandText = "Select count(sourceseq) from tblmasterboth where importno = " & lngMaxImportNo & ""
49105:              lngCount = command2.ExecuteScalar
49110:              If lngCount = 0 Then
49115:                  MessageBox.Show("There were no records to delete", "No Records Found")
49120:                  Exit Sub
                    End If

                    ' Only OK leads on to the transmitted-record check and the deletes.
                    Dim dr As DialogResult
49135:              dr = MessageBox.Show("You are about to delete " & lngCount & " records.  Click OK to Continue, Cancel to Exit", "Confirm Delete", MessageBoxButtons.OKCancel)

49140:              If dr = Windows.Forms.DialogResult.OK Then
                        'Don't delete imports with some of the transactions transmitted
49145:                  command2.CommandType = CommandType.Text
49150:                  command2.CommandText = "Select sourceseq, ACH_Log, importno from tblmasterboth where importno = " & lngMaxImportNo & ""
49155:                  dsRecords = New DataSet
49160:                  daRecords.SelectCommand = command2
49165:                  daRecords.FillSchema(dsRecords, SchemaType.Source)
49170:                  daRecords.Fill(dsRecords)

                        ' FillSchema loads the source schema before Fill, and the rows land in the
                        ' adapter's default table name "Table". Any row with ACH_Log above zero
                        ' stops the whole delete unless the persistent record's UFileNameGL equals
                        ' the fixed value compared below. The check runs before either delete
                        ' statement, so a blocked import leaves both tables as they were.
                        Dim intcount As Integer
49180:                  intcount = dsRecords.Tables("Table").Rows.Count

49185:                  For Each row As DataRow In dsRecords.Tables("Table").Rows
49190:                      If row.Item("ACH_Log") > 0 Then
49195:                          If rsttblPersistent.Fields("UFileNameGL").Value & "" = "ALLOWDELETE45256" Then
                                Else
49205:                              MessageBox.Show("You have selected an import which has records that have been transmitted.  This import cannot be deleted")
49210:                              Exit Sub
                                End If
                            Else
                            End If
                        Next

49235:                  command2.CommandText = "Delete from tblmasterboth where importno = " & lngMaxImportNo & ""
49240:                  command2.ExecuteNonQuery()
49245:                  command2.CommandText = "Delete from tblImportLogBank where importno = " & lngMaxImportNo & ""
49250:                  command2.ExecuteNonQuery()

                    Else
49260:                  Exit Sub
                    End If

            End Select

        Catch ex As Exception
49275:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.DeleteLastImport " & vbNewLine & Err.Description _
               & vbNewLine & "Error Number: " & Err.Number _
               & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
