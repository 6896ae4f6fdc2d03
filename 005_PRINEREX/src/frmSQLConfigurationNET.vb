' Runs a four-step tab wizard that collects a SQL Server or SQL Express connection choice and
' hands it to subscribers through an event. The Next and Back handlers move between tabs by index,
' treating 0 to 3 as Start, SelectServer, Credentials and Finish. The tab-change handler fills the
' server list through SMO whenever SelectServer is entered. On the Express path the typed server
' is forced onto a fixed instance name, a connection is tested with a built-in login, and the
' Credentials tab is skipped; otherwise the user must pass a login test on Credentials before
' reaching Finish. Fields carry the chosen server, login and mode between steps, and Finished
' raises the event and closes the form.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Infragistics.Win.UltraWinTabControl
Public Class frmSQLConfigurationNET

    'This form was created to allow users to easily migrate their data from desktop to SQL
    Public Delegate Sub frmSQLConfigurationeventhandler(ByVal intSQLDatabase As Integer, ByVal strSQLServer As String, ByVal strSQLUserID As String, ByVal strSQLPwd As String, ByVal bolIsMSDE As Boolean, ByVal bolIsSQLAuth As Boolean)
    ''' <summary>
    ''' Raised only from Finished. Handlers run synchronously, before the restart message appears,
    ''' and receive the fixed mode value 2, the normalized server name, the login and password, the
    ''' Express flag and whether SQL authentication was chosen.
    ''' </summary>
    Public Event frmSQLConfigurationNET As frmSQLConfigurationeventhandler

    ''' <summary>
    ''' Read by the tab-change handler when SelectServer is entered, so it must be set before that
    ''' tab is selected. The default True means the server list is enumerated unless the Start tab's
    ''' checkbox is cleared.
    ''' </summary>
    Private bolAutoSearch As Boolean = True
    ''' <summary>
    ''' Chooses the path through the wizard. When True, the Credentials tab is skipped on both Next
    ''' and Back, and the value is passed to subscribers as the Express flag.
    ''' </summary>
    Private bolUseSQLExpress As Boolean = False
    Private intPreviousTabIndex As Integer
    ''' <summary>
    ''' Server name after normalization in cmdNext_Click. The login test and the event both use this
    ''' value rather than the combo box text, so it is only current after Next has been clicked on
    ''' SelectServer.
    ''' </summary>
    Private strSQLServerSelected As String = ""
    ''' <summary>
    ''' Login handed to subscribers. It is set to sa after a successful Express test, or copied from
    ''' the Credentials text box when leaving that tab.
    ''' </summary>
    Private strSQLSeverConfigID As String
    ''' <summary>
    ''' Password handed to subscribers. Only the Credentials path assigns it, so on the Express path
    ''' it keeps whatever it held before.
    ''' </summary>
    Private strSQLServerConfigPWD As String

    ''' <summary>
    ''' True only after a connection opened in cmdTestLogin_Click. cmdBack_Click clears it on every
    ''' Back click, so returning to Credentials forces a new test before Next moves on.
    ''' </summary>
    Private bolTestedConnection As Boolean = False
    Private bolGoodConnection As Boolean = True

    ''' <summary>
    ''' Advances the wizard one step based on the key of the current tab, validating and storing
    ''' that step's input before switching tabs; an early Exit Sub leaves the user on the same tab.
    ''' Any runtime error jumps to ErrorRoutine and is shown in a message box instead of
    ''' propagating.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        On Error GoTo ErrorRoutine
Dim intStep As Integer = 5
        Dim strSelectedTab As String
        Dim bolIsSQLExpress As Boolean

intStep = 10
        strSelectedTab = UltraTabControl1.SelectedTab.Key
        If strSelectedTab = "Start" Then
intStep = 15
            If chkAutoSearch.Checked Then
intStep = 20
                bolAutoSearch = True
intStep = 25
            Else
intStep = 30
                bolAutoSearch = False
intStep = 35
            End If

' Storing the flag before this switch matters because selecting tab 1 raises SelectedTabChanged
' immediately, and that handler reads bolAutoSearch to decide whether to enumerate servers.
intStep = 40
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(1)
intStep = 45
            cmdBack.Enabled = True
intStep = 50
        ElseIf strSelectedTab = "SelectServer" Then
intStep = 55
            ' InStr returns the match position, so any nonzero result counts as True. The
            ' lowercased text is searched for the placeholder phrase anywhere in it, which blocks
            ' Next until a real name is picked or typed.
            If InStr(LCase(cmbSelectServer.Text), "select server", CompareMethod.Text) Then
intStep = 60
                MessageBox.Show("Please select a server." & vbNewLine & vbNewLine & "If you do not see your server listed, you can simply type in the name.")
intStep = 65
                Exit Sub
            End If
intStep = 75

            'Set the SQL Express to True for database integrity
            If chkIsSQLExpress.Checked Then
intStep = 80
                bolUseSQLExpress = True
intStep = 85
            Else
intStep = 90
                bolUseSQLExpress = False


intStep = 95
                ' When the box is unchecked but the typed name contains the fixed instance name,
                ' the user is asked to confirm Express. Yes also ticks the checkbox so the screen
                ' matches the path taken, while No keeps the full SQL Server path.
                If InStr(LCase(cmbSelectServer.Text), "dalrerex", CompareMethod.Text) Then
intStep = 100

                    Dim result As DialogResult
intStep = 105
                    result = MessageBox.Show("It appears you are connecting to a SQL Express Server.  Is this correct?", "SQL Express?", MessageBoxButtons.YesNo)
intStep = 110
                    If result = DialogResult.Yes Then
intStep = 115
                        bolUseSQLExpress = True
intStep = 120
                        chkIsSQLExpress.Checked = True
intStep = 125
                    Else
intStep = 130
                        bolUseSQLExpress = False
intStep = 135
                    End If
intStep = 140
                End If
intStep = 145
            End If

            'Strip the leading back slashes in case somebody enters "\\servername\configuration"
intStep = 150
            ' Worked example: "\\AcctServer\Config" has length 19, so Mid from position 3 for 17
            ' characters yields "AcctServer\Config". Names without the prefix are kept unchanged.
            If Strings.Left(cmbSelectServer.Text, 2) = "\\" Then
intStep = 155
                strSQLServerSelected = Mid(cmbSelectServer.Text, 3, Len(cmbSelectServer.Text) - 2) & ""
intStep = 160
            Else
intStep = 165
                strSQLServerSelected = cmbSelectServer.Text & ""
intStep = 170
            End If

intStep = 175
            If bolUseSQLExpress Then
intStep = 180
                Me.Cursor = Cursors.WaitCursor
                'We just want to make sure that if the user leaves off "\dalrerex" it forces the entry into SQLExpress
intStep = 185
                ' The last 8 characters are compared, case-insensitively, with the 8-letter
                ' instance name. "AcctServer" becomes "AcctServer\DALREREX". "AcctServer\dalrerex"
                ' is kept as typed, and so is any name that merely ends in those letters.
                If LCase(Strings.Right(strSQLServerSelected, 8)) <> "dalrerex" Then
intStep = 190
                    strSQLServerSelected = strSQLServerSelected & "\DALREREX"
intStep = 195
                End If

intStep = 200

intStep = 205
                ' On failure the method exits and leaves the user on SelectServer. The next click
                ' recomputes the name from the combo box before testing again.
                bolIsSQLExpress = TestSQLExpressConnection(strSQLServerSelected)
intStep = 210
                If bolIsSQLExpress Then
intStep = 215
                    Me.Cursor = Cursors.Default
intStep = 220
                    MessageBox.Show("Connection Successful")
intStep = 225
                Else
intStep = 230
                    Me.Cursor = Cursors.Default
intStep = 235
                    MessageBox.Show("Connection Failed")
intStep = 240
                    Exit Sub
                End If

intStep = 250
                ' The Express path never visits Credentials, so the login is set here and the
                ' wizard jumps straight to the Finish tab at index 3.
                strSQLSeverConfigID = "sa"
intStep = 255
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(3)
intStep = 260
            Else
intStep = 265
                ' A full SQL Server goes to Credentials at index 2, where a login must be entered
                ' and tested.
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(2)
intStep = 270
            End If

intStep = 275
            ' On the Express path the Finish tab is now showing, so the Finish button appears and
            ' Next is disabled, making cmdFinish the only way forward. On Credentials the Finish
            ' button stays hidden.
            If bolUseSQLExpress Then
intStep = 280
                cmdFinish.Visible = True
intStep = 285
                cmdBack.Enabled = True
intStep = 290
                cmdNext.Enabled = False
intStep = 295
            Else
intStep = 300
                cmdFinish.Visible = False
intStep = 305
                cmdBack.Enabled = True
intStep = 310
            End If

intStep = 315
        ElseIf strSelectedTab = "Credentials" Then
intStep = 320
            'Check to see if testing worked
            If bolTestedConnection = False Then
intStep = 325
                ' Calling the button handler directly runs the same test and message boxes as
                ' clicking it. bolTestedConnection is checked again afterwards because the handler
                ' reports its outcome only through that field.
                cmdTestLogin_Click(sender, e)
intStep = 330
                If bolTestedConnection = False Then
intStep = 335
                    MessageBox.Show("Please re-enter your credential information prior to continuing the Wizard", "Unable to make connection")
intStep = 340
                    ' Reselecting index 2 keeps the user on Credentials so the entries can be
                    ' corrected.
                    UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(2)
intStep = 345
                    Exit Sub
                End If
intStep = 355
            Else
'No need to run another login test this time then
intStep = 360
            End If

intStep = 365
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(3)

intStep = 370
            ' Credentials are copied only here, after a passing test, so Finished sends whatever
            ' was typed when Next was clicked on this tab.
            strSQLSeverConfigID = txtSQLID.Text
intStep = 375
            strSQLServerConfigPWD = txtSQLPWD.Text
intStep = 380
            cmdFinish.Visible = True
intStep = 385
            cmdNext.Enabled = False
intStep = 390
            cmdBack.Enabled = True
intStep = 395
        ElseIf strSelectedTab = "Finish" Then
intStep = 400
            ' Both paths into the Finish tab disable Next, so Finished is normally reached through
            ' cmdFinish_Click instead.
            Finished()
intStep = 405
        End If

intStep = 410
        Exit Sub
ErrorRoutine:
intStep = 415
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdNext_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 420
    End Sub

    ''' <summary>
    ''' Runs before Shown. It puts the wizard on the Start tab, clears both connection flags and
    ''' fills in the welcome text.
    ''' </summary>
    Private Sub frmSQLConfigurationNET_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorRoutine
Dim intStep As Integer = 425

intStep = 430
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(0)
intStep = 435
        bolTestedConnection = False
intStep = 440
        bolGoodConnection = False
intStep = 445
        Me.lblWelcome2.Text = "This Wizard will assist you in migrating your program's 'mode' from desktop to Microsoft SQL Server or SQL Express." & vbNewLine & vbNewLine & _
            "By storing your data on SQL, you enjoy all of its benefits, including: concurrent multi-user access, enhanced security and increased volume capacity."
intStep = 450
        Exit Sub
ErrorRoutine:
intStep = 455
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.frmSQLConfigurationNET_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 460
    End Sub

    ''' <summary>
    ''' Fires on every tab change, including Back moves and tab selections made in code, so the
    ''' server list is rebuilt each time SelectServer is entered. "(local)" always heads the list,
    ''' followed by the servers SMO reports in the order returned.
    ''' </summary>
    Private Sub UltraTabControl1_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles UltraTabControl1.SelectedTabChanged
        On Error GoTo ErrorRoutine
Dim intStep As Integer = 465

        Dim strSelectedTab As String

intStep = 470
        strSelectedTab = e.Tab.Key.ToString
        If strSelectedTab = "SelectServer" Then
intStep = 475
                ' With auto search off, the list is only emptied and the user has to type a server
                ' name.
                If bolAutoSearch Then
intStep = 480
                    Me.Cursor = Cursors.WaitCursor
intStep = 485
                    cmbSelectServer.Items.Clear()
intStep = 490
                    cmbSelectServer.Items.Add("(local)")
intStep = 495
                    Dim sqlApp As New SmoApplication
intStep = 500
                    Dim srvName As String
intStep = 505
                    srvName = String.Empty

intStep = 510
                    ' Passing False asks SMO to search the network rather than only this machine.
                    ' The call blocks the UI thread while it runs, which is why the wait cursor is
                    ' shown around it.
                    Dim table As DataTable = SmoApplication.EnumAvailableSqlServers(False)
intStep = 515
                    For Each row As DataRow In table.Rows
intStep = 520
                        cmbSelectServer.Items.Add(row("Name"))
intStep = 525
                    Next row
intStep = 530
                    Me.Cursor = Cursors.Default
intStep = 535
                Else
intStep = 540
                    cmbSelectServer.Items.Clear()
intStep = 545
                End If
intStep = 550
        End If
        Exit Sub
ErrorRoutine:
intStep = 555
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.UltraTabControl1_SelectedTabChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 560
    End Sub


    ''' <summary>
    ''' Closing here raises no event, so subscribers are not given any new settings.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrorRoutine
Dim intStep As Integer = 565
intStep = 570
        Me.Close()
intStep = 575
        Exit Sub
ErrorRoutine:
intStep = 580
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdCancel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 585
    End Sub

    ''' <summary>
    ''' Moves one tab back, and always clears bolTestedConnection first so that the next pass
    ''' through Credentials runs the login test again. The Start branch does nothing because Back is
    ''' disabled on that tab.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        On Error GoTo ErrorRoutine
        Dim intStep As Integer = 590
        Dim strSelectedTab As String

intStep = 595

        strSelectedTab = UltraTabControl1.SelectedTab.Key
        bolTestedConnection = False
        If strSelectedTab = "Start" Then
intStep = 600
        ElseIf strSelectedTab = "SelectServer" Then
intStep = 605
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(0)
intStep = 610
            ' There is no tab before Start, so Back is disabled here; leaving Start through Next
            ' enables it again.
            cmdBack.Enabled = False
intStep = 615
        ElseIf strSelectedTab = "Credentials" Then
intStep = 620
            ' Returning to index 1 raises SelectedTabChanged again, which re-enumerates or clears
            ' the server list.
            UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(1)
intStep = 625
        ElseIf strSelectedTab = "Finish" Then
intStep = 630
            ' Mirrors the forward path: Express skipped Credentials, so Back from Finish returns
            ' to SelectServer; otherwise it returns to Credentials. Next is enabled and Finish
            ' hidden again because both were changed on the way in.
            If bolUseSQLExpress = True Then
intStep = 635
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(1)
intStep = 640
            Else
intStep = 645
                UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(2)
intStep = 650
            End If

intStep = 655
            cmdFinish.Visible = False
intStep = 660
            cmdNext.Enabled = True
intStep = 665
        End If
intStep = 670
        Exit Sub
ErrorRoutine:
intStep = 675
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdBack_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 680
    End Sub

    ''' <summary>
    ''' Keeps the two radio buttons mutually exclusive in code and enables the login boxes only for
    ''' SQL authentication. Setting the other button fires its handler, which assigns this button
    ''' the value it already has. Because assigning an unchanged Checked value raises no
    ''' CheckedChanged, the exchange stops after one round.
    ''' </summary>
    Private Sub rdIntegrated_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIntegrated.CheckedChanged
        On Error GoTo ErrorRoutine
        Dim intStep As Integer = 685

intStep = 690
        If rdIntegrated.Checked Then
intStep = 695
            txtSQLID.Enabled = False
intStep = 700
            txtSQLPWD.Enabled = False

            'Make the other radio button false
intStep = 705
            rdSQLSecurity.Checked = False
intStep = 710
        Else
intStep = 715
            txtSQLID.Enabled = True
intStep = 720
            txtSQLPWD.Enabled = True

            'Make the other radio button true
intStep = 725
            rdSQLSecurity.Checked = True
intStep = 730
        End If
intStep = 735
        Exit Sub
ErrorRoutine:
intStep = 740
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.rdIntegrated_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 745
    End Sub

    ''' <summary>
    ''' The same logic as the integrated handler, seen from the other button. The two must stay in
    ''' step, or the boxes' enabled state will disagree with the selected mode.
    ''' </summary>
    Private Sub rdSQLSecurity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdSQLSecurity.CheckedChanged
        On Error GoTo ErrorRoutine
        Dim intStep As Integer = 750

intStep = 755
        If rdSQLSecurity.Checked Then
intStep = 760
            txtSQLID.Enabled = True
intStep = 765
            txtSQLPWD.Enabled = True

            'Make the other radio button false
intStep = 770
            rdIntegrated.Checked = False
intStep = 775
        Else
intStep = 780
            txtSQLID.Enabled = False
intStep = 785
            txtSQLPWD.Enabled = False

            'Make the other radio button true
intStep = 790
            rdIntegrated.Checked = True
intStep = 795
        End If
intStep = 800
        Exit Sub
ErrorRoutine:
intStep = 805
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.rdSQLSecurity_CheckedChanged " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 810
    End Sub

    ''' <summary>
    ''' cmdNext_Click also calls this directly and then reads bolTestedConnection. The test connects
    ''' to strSQLServerSelected, not the combo text, so it uses the name as normalized when Next was
    ''' clicked on SelectServer.
    ''' </summary>
    Sub cmdTestLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestLogin.Click
Dim intStep As Integer = 815
        Try
            Dim sqlConn As SqlClient.SqlConnection
            Dim strConnection As String

intStep = 820
            sqlConn = New SqlConnection
intStep = 825
            strConnection = ""

intStep = 830
            ' Guards only against the exact placeholder text or an empty box. This plain equality
            ' test differs from the lowercased InStr check in cmdNext_Click.
            If cmbSelectServer.Text = "Select Server" Or cmbSelectServer.Text = "" Then
intStep = 835
                MessageBox.Show("Please select a server on the previous screen prior to testing the connection", "No Server Selected")
intStep = 840
                Exit Sub
            End If

intStep = 850
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
intStep = 855
            ' Integrated security connects as the Windows account running the program. For SQL
            ' authentication the builder escapes the user ID and password, so characters such as a
            ' semicolon cannot break the connection string.
            If rdIntegrated.Checked Then
intStep = 860
                strConnection = "Data Source=" & strSQLServerSelected & ";Integrated Security=SSPI"
intStep = 865
            Else
intStep = 870
                Dim csbLogin As New SqlConnectionStringBuilder()
                csbLogin.DataSource = strSQLServerSelected
                csbLogin.UserID = txtSQLID.Text
                csbLogin.Password = txtSQLPWD.Text
                strConnection = csbLogin.ConnectionString
intStep = 875
            End If
intStep = 880
            Try
intStep = 885
                sqlConn.ConnectionString = strConnection
intStep = 890
                sqlConn.Open()
intStep = 895
                System.Windows.Forms.Cursor.Current = Cursors.Default
intStep = 900
                ' The flags are set only when the connection reports Open. A failed Open throws
                ' instead and lands in the Catch below.
                If sqlConn.State = ConnectionState.Open Then
intStep = 905
                    MessageBox.Show("Success.  Click OK to continue", "Connection Successful")
intStep = 910
                    bolTestedConnection = True
intStep = 915
                    bolGoodConnection = True
intStep = 920
                End If
intStep = 925
                sqlConn.Close()
intStep = 930
            Catch ex As System.Data.SqlClient.SqlException
intStep = 935
                System.Windows.Forms.Cursor.Current = Cursors.Default
intStep = 940
                ' For a SqlException with this ErrorCode, the message text decides the wording:
                ' one beginning with "Login" is treated as bad credentials, and anything else as
                ' an unreachable server. Every failure branch clears both flags and exits.
                If ex.ErrorCode = -2146232060 Then
intStep = 945
                    If Strings.Left(ex.Message.ToString, 5) = "Login" Then
intStep = 950
                        MessageBox.Show("Either the username or password was entered incorrectly.  Please check and try again." & vbNewLine & vbNewLine & _
                                                                ex.Message.ToString, "Login Failed")
intStep = 955
                        bolTestedConnection = False
intStep = 960
                        bolGoodConnection = False
intStep = 965
                        sqlConn.Close()
intStep = 970
                        Exit Sub
                    Else
intStep = 980
                        MessageBox.Show("Connection error to the Server specified.  Please check the selection and try again." & vbNewLine & vbNewLine & _
                                                            ex.Message.ToString, "Server not found")
intStep = 985
                        bolTestedConnection = False
intStep = 990
                        bolGoodConnection = False
intStep = 995
                        Exit Sub
                    End If
                Else
intStep = 1015
                    MessageBox.Show("We were unable to connect to the server." & vbNewLine & vbNewLine & "Please check the server name and/or login credentials entered: " & vbNewLine & vbNewLine & _
                                   ex.Message.ToString, "Error Occurred")
intStep = 1020
                    bolTestedConnection = False
intStep = 1025
                    bolGoodConnection = False
intStep = 1030
                    sqlConn.Close()
intStep = 1035
                    Exit Sub
                End If
            End Try

intStep = 1055
            sqlConn.Dispose()
intStep = 1060
        Catch exError As Exception
intStep = 1065
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdTestLogin_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 1070
        End Try
    End Sub
    ''' <summary>
    ''' Hands the collected settings to subscribers, then tells the user to restart and closes the
    ''' form. The authentication flag is read from the radio button even on the Express path, where
    ''' the Credentials tab was skipped.
    ''' </summary>
    Sub Finished()
        On Error GoTo ErrorRoutine
Dim intStep As Integer = 1075

intStep = 1080
        RaiseEvent frmSQLConfigurationNET(2, Me.strSQLServerSelected, Me.strSQLSeverConfigID, Me.strSQLServerConfigPWD, bolUseSQLExpress, Me.rdSQLSecurity.Checked)
intStep = 1085
        MessageBox.Show("Please exit the program and then re-start the program to finish the changes", "Success")
intStep = 1090
        Me.Close()
intStep = 1095
        Exit Sub
ErrorRoutine:
intStep = 1100
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.Finished " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 1105
    End Sub

    ''' <summary>
    ''' Declared without a return type, so the Boolean comes back as Object and is converted when
    ''' cmdNext_Click assigns it. It returns True only when Open succeeds with the login built into
    ''' the connection string. A SqlException gives False, while any other exception propagates to
    ''' the caller's error routine.
    ''' </summary>
    Function TestSQLExpressConnection(ByVal strSQLExpressServer As String)
Dim intStep As Integer = 1110

        Dim bolTempValue As Boolean = False
intStep = 1115
        Dim sqlConn As SqlClient.SqlConnection = New SqlConnection
intStep = 1120
        Dim strConnection As String
intStep = 1125
        strConnection = "Data Source=" & strSQLExpressServer & ";User ID=sa;Password=YOUR_SA_PASSWORD"
intStep = 1130
        sqlConn.ConnectionString = strConnection
intStep = 1135
        Try
intStep = 1140
            sqlConn.Open()
intStep = 1145
            sqlConn.Close()
intStep = 1150
            sqlConn.Dispose()
intStep = 1155
            bolTempValue = True
intStep = 1160
        Catch ex As System.Data.SqlClient.SqlException
intStep = 1165
            bolTempValue = False
intStep = 1170
            sqlConn.Close()
intStep = 1175
            sqlConn.Dispose()
intStep = 1180
        End Try

intStep = 1185
        Return bolTempValue
    End Function

    ''' <summary>
    ''' The Finish button is visible only on the Finish tab, and its handler delegates to Finished.
    ''' </summary>
    Private Sub cmdFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFinish.Click
        On Error GoTo ErrorRoutine
Dim intStep As Integer = 1190

intStep = 1195
        Finished()
intStep = 1200
        Exit Sub
ErrorRoutine:
intStep = 1205
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdFinish_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 1210
    End Sub

    ''' <summary>
    ''' Runs after Load when the form is first displayed. It sets the button state for the Start
    ''' tab: Next and Cancel enabled, Back disabled and Finish hidden.
    ''' </summary>
    Private Sub frmSQLConfigurationNET_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        On Error GoTo ErrorRoutine
        Dim intStep As Integer = 1215
intStep = 1220
        Me.cmdNext.Enabled = True
intStep = 1225
        Me.cmdCancel.Enabled = True
intStep = 1230
        Me.cmdBack.Enabled = False
intStep = 1235
        Me.cmdFinish.Visible = False

intStep = 1240
        UltraTabControl1.SelectedTab = UltraTabControl1.Tabs(0)

intStep = 1245
        Exit Sub
ErrorRoutine:
intStep = 1250
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.frmSQLConfigurationNET_Shown " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 1255
    End Sub

    Private Sub cmbSelectServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectServer.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Confirms install rights before opening a download; on No it explains why and stops. The
    ''' operating system check then chooses between two installers.
    ''' </summary>
    Private Sub cmdSQLExpress2005_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdSQLExpress2005.LinkClicked
        On Error GoTo ErrorRoutine
        Dim intStep As Integer = 1260

intStep = 1265
        Dim Result As System.Windows.Forms.DialogResult
intStep = 1270
        Result = MessageBox.Show("Do you have administrative rights to install?", "Do you have rights to install?", MessageBoxButtons.YesNo)
intStep = 1275
        If Result = DialogResult.Yes Then
intStep = 1280
                'Do nothing and move forward
        Else
intStep = 1285
            MessageBox.Show("You will need rights to install SQL Express.  Please contact your system administrator.")
intStep = 1290
            Exit Sub
        End If

intStep = 1300
        Dim bolWin8OrMore As Boolean = False
intStep = 1305
        ' Worked examples: Win32NT with version 6.1 gives False and opens the older installer,
        ' while 6.2 or 10.0 gives True and opens the newer one. Any platform not listed in the
        ' cases, such as Unix, also counts as True.
        Select Case Environment.OSVersion.Platform
            Case PlatformID.WinCE ' e.g. Windows CE
intStep = 1310
                bolWin8OrMore = False
intStep = 1315
            Case PlatformID.Win32S ' Win32s on Windows 3.1
intStep = 1320
                bolWin8OrMore = False
intStep = 1325
            Case PlatformID.Win32Windows ' 95-98-Me
intStep = 1330
                bolWin8OrMore = False
intStep = 1335
            Case PlatformID.Win32NT ' NT, XP, Server 2003, Vista...
intStep = 1340
                Select Case Environment.OSVersion.Version.Major
                    Case 3
intStep = 1345
                        bolWin8OrMore = False
intStep = 1350
                    Case 4
intStep = 1355
                        bolWin8OrMore = False
intStep = 1360
                    Case 5
intStep = 1365
                        bolWin8OrMore = False
intStep = 1370
                    Case 6
intStep = 1375
                        If Environment.OSVersion.Version.Minor <= 1 Then
intStep = 1380
                            bolWin8OrMore = False
intStep = 1385
                        Else
intStep = 1390
                            bolWin8OrMore = True
intStep = 1395
                        End If
intStep = 1400
                    Case Else
intStep = 1405
                        bolWin8OrMore = True
intStep = 1410
                End Select
            Case Else
intStep = 1415
                bolWin8OrMore = True
intStep = 1420
        End Select

intStep = 1425
        If Not bolWin8OrMore Then
intStep = 1430
            ' Process.Start with an address lets the shell open it with the default handler, which
            ' starts the installer download.
            Process.Start("http://daldalix.com/Setup/SQLExpressHost.exe") ' this opens the URL
intStep = 1435
        Else
intStep = 1440
            Process.Start("http://www.daldalix.com/Setup/Setup_SQL_Express_Host_2012.exe")
intStep = 1445
        End If

intStep = 1450
        Exit Sub
ErrorRoutine:
intStep = 1455
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdSQLExpress2005_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 1460
    End Sub

    ''' <summary>
    ''' Asks the same rights question as the other link but always opens the newer installer,
    ''' whatever the operating system version. A No answer exits without a message.
    ''' </summary>
    Private Sub cmdSQLExpress2012_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles cmdSQLExpress2012.LinkClicked
        On Error GoTo ErrorRoutine
        Dim intStep As Integer = 1465

intStep = 1470
        Dim Result As System.Windows.Forms.DialogResult
intStep = 1475
        Result = MessageBox.Show("Do you have administrative rights to install?", "Do you have rights to install?", MessageBoxButtons.YesNo)
intStep = 1480
        If Result = DialogResult.Yes Then
intStep = 1485
                'Do nothing and move forward
        Else
intStep = 1490
            Exit Sub
        End If

intStep = 1500
        Process.Start("http://www.daldalix.com/Setup/Setup_SQL_Express_Host_2012.exe")
intStep = 1505
        Exit Sub
ErrorRoutine:
intStep = 1510
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSQLConfigurationNET.cmdSQLExpress2012_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl() & vbNewLine & strGlobalErrorStringEnd)
intStep = 1515
    End Sub
End Class
