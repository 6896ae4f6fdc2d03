' Authorizes the form's QuickBooks Online link when the button is clicked. The user's role may
' first be checked for permission. The Company ID text is then cleaned and saved into the first
' row of tblPersistent3. The CData provider is called for an OAuth access token and secret, and
' both are stored encrypted in the same row. The whole flow runs inside one Try, where intStep
' records progress so the error box can report how far it got. After a completed exchange, the
' list is refreshed.
Imports System.Data.CData.QuickBooksOnline
Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads and updates the shared recordsets rsttblPersistent3 and rstSample, and sets
    ''' strEncryption3Text44, strEncryption3Text45 and oauthAccessTokenSecret, which the form's
    ''' other code can then use.
    ''' </summary>
    Private Sub cmdAuthenticate2_Click_1(sender As System.Object, e As System.EventArgs) Handles cmdAuthenticate2.Click
        Dim intStep As Integer
        ' Each intStep value marks a point reached, and the Catch prints the last one as "Line #".
        ' When adding steps, assign a new value so reports stay traceable.
        intStep = 890
        Try


            intStep = 892
            ' The permission check runs only when the UAC security flag is on. intDatabase picks
            ' the connection: 1 uses cnnhomebrd with the BRD command and adapter, and 2 uses
            ' cnnhome. Any other value skips the check.
            If bolUsingUACSecurity = True Then
                intStep = 894
                Select Case intDatabase
                    Case 1
                        intStep = 896
                        dsCheckSecurityPermissions.Clear()
                        intStep = 898
                        cmdCheckSecurityBRD.Connection = cnnhomebrd
                        intStep = 900
                        ' Single quotes in the role name are doubled so the name stays a valid SQL
                        ' string literal.
                        cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                        intStep = 902
                        daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
                        intStep = 904
                        daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
                        intStep = 906
                        ' This needs at least one row for the role. With none, Rows(0) throws and
                        ' the Catch shows the error. A False value in disablefeature40 denies the
                        ' update.
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
                            intStep = 908
                            MessageBox.Show("You do not have appropriate permissions to update the Company ID." & vbCrLf & "(Ledgerwise Access Control - located in the Settings tab)", "Permission Denied")
                            intStep = 910
                            Exit Sub
                        Else
                            intStep = 914
                        End If
                        intStep = 916
                    Case 2
                        intStep = 918
                        dsCheckSecurityPermissions.Clear()
                        intStep = 920
                        cmdCheckSecurityPermissions.Connection = cnnhome
                        intStep = 922
                        cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
                        intStep = 924
                        daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
                        intStep = 926
                        daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
                        intStep = 928
                        If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
                            intStep = 930
                            MessageBox.Show("You do not have appropriate permission to update Company ID." & vbCrLf & "(Ledgerwise Access Control - located in the Settings tab)", "Permission Denied")
                            intStep = 932
                            Exit Sub
                        Else
                            intStep = 936
                        End If
                        intStep = 938
                End Select
            End If
            intStep = 940
            ' An ADODB recordset cannot be opened while it is already open, so an open one is
            ' closed before being reopened. This lets the button be clicked repeatedly.
            If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
                intStep = 942
                rsttblPersistent3.Close()
                intStep = 944
            End If
            intStep = 946
            ' A keyset cursor with optimistic locking allows the later Fields(...).Value plus
            ' Update calls to write the current row, which is the first row after Open.
            rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            intStep = 948
            ' With bolUsecnnSample set, the same table is also opened through the sample
            ' connection, and writes below go there instead.
            If bolUsecnnSample = True Then
                intStep = 950
                If rstSample.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    intStep = 952
                    rstSample.Close()
                    intStep = 954
                End If
                intStep = 956
                rstSample.Open("SELECT * FROM tblPersistent3", cnnSampleADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                intStep = 958
            End If
            intStep = 960
            ' The length is tested before spaces are removed. For example, "12 3" passes this
            ' check and becomes "123".
            If Len(txtCompanyID.Text) < 4 Then
                intStep = 962
                MessageBox.Show("Please enter your Company ID")
                intStep = 964
                Exit Sub
            End If
            intStep = 968
            txtCompanyID.Text = Replace(txtCompanyID.Text, " ", "")
            intStep = 970

            intStep = 972
            intStep = 974
            intStep = 976


            intStep = 978
            Dim input As String
            Dim intlength As Integer
            Dim i As Integer = 0
            Dim strCheckLetter As String
            intStep = 980
            input = txtCompanyID.Text
            intStep = 982
            intlength = Len(input)
            intStep = 984
            ' The loop copies the ID up to, but not including, the first non-digit. Setting i to
            ' intlength ends it. For example, "1234AB56" stops at i=5 and keeps Left(input, 4) =
            ' "1234". Because input was captured before the loop, Left always works on the
            ' unshortened text.
            While i <> intlength
                intStep = 986
                i = i + 1
                intStep = 988
                strCheckLetter = Mid(input, i, 1)
                intStep = 990
                If IsNumeric(strCheckLetter) Then
                    intStep = 992
                Else
                    intStep = 994
                    txtCompanyID.Text = Microsoft.VisualBasic.Left(input, i - 1)
                    intStep = 996
                    i = intlength
                    intStep = 998
                End If
                intStep = 1000
            End While

            intStep = 1002


            ' The cleaned ID is written to fldPers3Text42 of the current row in exactly one of the
            ' two recordsets.
            If bolUsecnnSample = True Then
                intStep = 1004
                rstSample.Fields("fldPers3Text42").Value = Trim(txtCompanyID.Text)
                intStep = 1006
                rstSample.Update()
                intStep = 1008
            Else
                intStep = 1010
                rsttblPersistent3.Fields("fldPers3Text42").Value = Trim(txtCompanyID.Text)
                intStep = 1012
                rsttblPersistent3.Update()
                intStep = 1014
            End If
            intStep = 1016




            ' The connection string is built from the stored client ID and secret, online mode and
            ' the cleaned Company ID.
            Dim connStringBuilder As New QuickBooksOnlineConnectionStringBuilder()
            intStep = 1018
            connStringBuilder.OAuthClientId = OAuthClientId
            intStep = 1020
            connStringBuilder.OAuthClientSecret = OAuthClientSecret
            intStep = 1022
            connStringBuilder.OAuthVersion = "1.0"
            intStep = 1024
            connStringBuilder.Offline = False
            intStep = 1026

            connStringBuilder.CompanyId = Trim(txtCompanyID.Text)
            intStep = 1028
            ' This code gets and stores the OAuth values.

            Me.Cursor = Cursors.WaitCursor
            intStep = 1030
            ' The Using blocks dispose of the reader, command and connection in reverse order,
            ' even when an exception is thrown.
            Using conn As New QuickBooksOnlineConnection(connStringBuilder.ToString())
                intStep = 1032
                Using cmd As New QuickBooksOnlineCommand("GetOAuthAccessToken", conn)
                    intStep = 1034
                    ' GetOAuthAccessToken is run as a stored procedure with Authmode "APP".
                    cmd.Parameters.Add(New QuickBooksOnlineParameter("@Authmode", "APP"))
                    intStep = 1036
                    cmd.CommandType = CommandType.StoredProcedure
                    intStep = 1038
                    Using rdr As QuickBooksOnlineDataReader = cmd.ExecuteReader()
                        intStep = 1040
                        ' Only the first result row is read. If there is none, a failure message
                        ' is shown and nothing is stored.
                        If rdr.Read() Then
                            intStep = 1042
                            ' The token and secret are kept in plain form in strEncryption3Text44
                            ' and strEncryption3Text45. CryptKeeper.Encrypt output is what gets
                            ' written to fldPers3Text44 and fldPers3Text45 of the same recordset
                            ' that received the Company ID.
                            Dim cryptKeeper As New CryptKeeper
                            intStep = 1044
                            If bolUsecnnSample = True Then
                                intStep = 1046
                                strEncryption3Text44 = rdr("OAuthAccessToken")
                                intStep = 1048
                                strEncryption3Text45 = rdr("OAuthAccessTokenSecret")

                                intStep = 1050
                                rstSample.Fields("fldPers3Text44").Value = cryptKeeper.Encrypt(strEncryption3Text44)
                                intStep = 1052
                                rstSample.Fields("fldPers3Text45").Value = cryptKeeper.Encrypt(strEncryption3Text45)
                                intStep = 1054
                                rstSample.Update()
                                intStep = 1056
                            Else
                                intStep = 1058
                                strEncryption3Text44 = rdr("OAuthAccessToken")
                                intStep = 1060
                                strEncryption3Text45 = rdr("OAuthAccessTokenSecret")

                                intStep = 1062
                                rsttblPersistent3.Fields("fldPers3Text44").Value = cryptKeeper.Encrypt(strEncryption3Text44)
                                intStep = 1064
                                rsttblPersistent3.Fields("fldPers3Text45").Value = cryptKeeper.Encrypt(strEncryption3Text45)
                                intStep = 1066
                                rsttblPersistent3.Update()
                                intStep = 1068
                            End If
                            intStep = 1070
                            ' The secret is also copied unencrypted into oauthAccessTokenSecret.
                            oauthAccessTokenSecret = rdr("OAuthAccessTokenSecret")
                            intStep = 1072
                        Else
                            intStep = 1074
                            MessageBox.Show("Connection failed.  Please check your credentials and your Company ID")
                            intStep = 1076
                        End If
                        intStep = 1078
                    End Using
                    intStep = 1080
                End Using
                intStep = 1082
            End Using
            intStep = 1084
            ' The list refresh runs after both success and the "Connection failed" branch, but not
            ' when an exception was thrown.
            cmdRefreshList4_Click(Nothing, EventArgs.Empty)
            intStep = 1086
        Catch ex As Exception
            intStep = 1088
            ' VB fills Err from the caught exception, so Err.Description and Err.Number describe
            ' ex here.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "frmQuickBooksOnline.cmdAuthenticate2_Click_1 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & intStep & vbCrLf & strGlobalErrorStringEnd)
            intStep = 1090

        Finally
            intStep = 1092
            ' Finally also runs on each Exit Sub inside the Try, so the cursor is restored on
            ' every exit path.
            Me.Cursor = Cursors.Default
            intStep = 1094
        End Try
    End Sub

End Class
