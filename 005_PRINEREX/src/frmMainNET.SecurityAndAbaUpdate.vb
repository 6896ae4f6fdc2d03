' Menu handlers for the main control: they open dialogs for SSH key generation and transmission,
' start the ABA updater, run the security login and password-change flows, add columns to
' tblholdingglunimported, and wrap CryptKeeper encryption and decryption. The dialogs and this
' control share state through global flags such as bolPassedLogin, bolfailedloginattempts and
' bolTSChangePWDFailed. Each flag is read only after the modal ShowDialog call returns, so the
' dialog has already set it. Requests to exit or consolidate are not handled here; they go to the
' host as frmMainEvent2 events with a command string. Most procedures use On Error GoTo with
' numbered statements, so the error message can report Erl for the statement that failed.
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.MessageBoxIcon
Imports System.Drawing
Imports ADODB
Imports System.Data
Imports Microsoft
Imports Microsoft.Win32

Partial Public Class frmMainNET

    Inherits System.Windows.Forms.UserControl


#Region "All Form events for frmMainNET"

    ' Public Property Enabled As Boolean   (built once: the property is kept in frmMainNET.InteropAndLoad.vb)

#End Region


#Region "All Form events for frmMainNET"
#End Region



    ''' <summary>
    ''' Passes the fixed argument 1 to AutoReportCIM; an error raised inside it that it does not
    ''' trap itself comes back to the handler below.
    ''' </summary>
    Private Sub AUTOREPORTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AUTOREPORTToolStripMenuItem.Click
19550:  On Error GoTo AUTOREPORTToolStripMenuItem_Click_error

19555:  AutoReportCIM(1)

19560:  Exit Sub

' Same handler shape as the rest of the file: it builds one message from strGlobalErrorString, the
' procedure name, Err.Description, Err.Number, Erl and strGlobalErrorStringEnd, then leaves
' without retrying.
AUTOREPORTToolStripMenuItem_Click_error:

19565:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AUTOREPORTToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)

19570:  Exit Sub

    End Sub

    ''' <summary>
    ''' Each click builds a new key-generation form, shows it modally and disposes it once the user
    ''' closes it, so no state carries over between clicks.
    ''' </summary>
    Private Sub SSHGENToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SSHGENToolStripMenuItem.Click
19575:  On Error GoTo SSHGENToolStripMenuItem_Click_error

        Dim SSHKEYGEN As frmSSHKeyGen

19580:  SSHKEYGEN = New frmSSHKeyGen

19585:  SSHKEYGEN.ShowDialog()

19590:  SSHKEYGEN.Dispose()

19595:  Exit Sub
SSHGENToolStripMenuItem_Click_error:

19600:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SSHGENToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)

19605:  Exit Sub
    End Sub

    ''' <summary>
    ''' Uses the same create, show modally, dispose pattern as the key-generation handler, with the
    ''' transmit form.
    ''' </summary>
    Private Sub SSHTRANSMITToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SSHTRANSMITToolStripMenuItem.Click
19610:  On Error GoTo SSHTRANSMITToolStripMenuItem_Click_error

        Dim SSHTRANSMIT As frmSSHTransmit

19615:  SSHTRANSMIT = New frmSSHTransmit

19620:  SSHTRANSMIT.ShowDialog()

19625:  SSHTRANSMIT.Dispose()

19630:  Exit Sub
SSHTRANSMITToolStripMenuItem_Click_error:

19635:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SSHTRANSMITToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)

19640:  Exit Sub
    End Sub

    ''' <summary>
    ''' Adds the columns Text6 to Text20 to tblholdingglunimported when intDatabase is 2, using
    ''' cnnhome. Only Text6 is checked, and all fifteen columns are added in one ALTER. Once Text6
    ''' exists, every later call does nothing. NOT NULL DEFAULT ('') fills existing rows with empty
    ''' strings, so old rows pass the constraint.
    ''' </summary>
    Sub UpdatetblHoldingGLUnimported()
19645:  On Error GoTo UpdatetblHoldingGLUnimported_error
19650:  Dim cmd2slipinfo As New SqlClient.SqlCommand


19655:  Select Case intDatabase


            ' Case 1 leaves without touching the schema, and any intDatabase value other than 1 or
            ' 2 matches no case and also does nothing.
            Case 1
19660:          Exit Sub
19665:      Case 2
                'SQL is default
                'MAIN sql


19670:          cmd2slipinfo.Connection = cnnhome

19675:          cmd2slipinfo.CommandType = CommandType.Text

                'add these columns onto the unimported table
19680:          cmd2slipinfo.CommandText = "IF NOT EXISTS (Select * from [information_schema].[columns] Where table_name = 'tblholdingglunimported' AND column_name = 'Text6') Begin Alter table tblholdingglunimported Add Text6 nvarchar(255) NOT NULL DEFAULT ('')," & _
                "Text7 nvarchar(255) NOT NULL DEFAULT ('')," & _
                "Text8 nvarchar(255) NOT NULL DEFAULT (''),Text9 nvarchar(255) NOT NULL DEFAULT (''),Text10 nvarchar(255) NOT NULL DEFAULT ('')," & _
                "Text11 nvarchar(255) NOT NULL DEFAULT (''),Text12 nvarchar(255) NOT NULL DEFAULT (''),Text13 nvarchar(255) NOT NULL DEFAULT ('')," & _
                "Text14 nvarchar(255) NOT NULL DEFAULT (''),Text15 nvarchar(255) NOT NULL DEFAULT (''),Text16 nvarchar(255) NOT NULL DEFAULT (''),Text17 nvarchar(255) NOT NULL DEFAULT (''),Text18 nvarchar(255) NOT NULL DEFAULT (''),Text19 nvarchar(255) NOT NULL DEFAULT (''),Text20 nvarchar(255) NOT NULL DEFAULT ('') End"

19685:          cmd2slipinfo.ExecuteNonQuery()

                'now dispose of the command
19690:          cmd2slipinfo.Dispose()

19695:  End Select

        ' Needed so the normal path does not fall into the error handler below.
        Exit Sub

' The handler shows the message and then reaches End Sub; it has no Exit Sub of its own.
UpdatetblHoldingGLUnimported_error:

19700:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.UpdatetblHoldingGLUnimported " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)
    End Sub

    ''' <summary>
    ''' Starts ABAupdate.exe from the application folder and does not wait for it. The alert is
    ''' shown at once, while the update runs as a separate process. If Process.Start raises, for
    ''' example because the file is missing, the alert is skipped and the handler reports the error.
    ''' </summary>
    Private Sub DownloadAndUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadAndUpdateToolStripMenuItem.Click
19710:  On Error GoTo DownloadandupdateToolStripMenuItem_Click_Error
19715:  System.Diagnostics.Process.Start(Application.StartupPath & "\ABAupdate.exe")


19720:  UGAlertgeneric.Caption = "ABA Update in progress"
19725:  UGAlertgeneric.ScreenPosition = CType(4, Infragistics.Win.Misc.ScreenPosition)
19730:  UGAlertgeneric.Text = "The ABA Update has been started.  This typically takes 2-4 minutes depending on your internet connection speed"

19735:  UGAlert.AutoCloseDelay = 10000
19740:  UGAlert.ImageSize = New Size(0, 0)
19745:  UGAlert.Show(UGAlertgeneric)


19750:  Exit Sub

' Errors from both the process launch and the alert setup arrive here.
DownloadandupdateToolStripMenuItem_Click_Error:
19755:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.DownloadandupdateToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)

19760:  Exit Sub
    End Sub

    ''' <summary>
    ''' Sets bolABAAutomated to False before showing the default frmabaupdate2 instance modally, so
    ''' the dialog sees the flag as non-automated while it runs.
    ''' </summary>
    Private Sub ManualUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualUpdateToolStripMenuItem.Click
19765:  On Error GoTo ManualUpdateToolStripMenuItem_Click_Error

19770:  bolABAAutomated = False
19775:  frmabaupdate2.ShowDialog()
19780:  Exit Sub

' This handler shows no message, so any error in this procedure is dropped without notice.
ManualUpdateToolStripMenuItem_Click_Error:
19785:  Exit Sub
    End Sub

    Private Sub ClassicHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClassicHelpToolStripMenuItem.Click
19790:  On Error GoTo ClassicHelpToolStripMenuItem_Click_Error
19795:  Exit Sub
ClassicHelpToolStripMenuItem_Click_Error:
19800:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ClassicHelpToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)
19805:  Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the login form modally and then reads bolPassedLogin, which the shown code does not
    ''' set. Only a true value opens frmSecurity2. The failed-attempts check is separate and comes
    ''' after it, so a failed login raises MNUFILEEXIT for the host to act on.
    ''' </summary>
    Private Sub JKSecurityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JKSecurityToolStripMenuItem.Click
19810:  On Error GoTo ViewJKSecurityToolStripMenuItem_Click_Error

        Dim objLogin As frmSecurityLogin
19815:  objLogin = New frmSecurityLogin
19820:  objLogin.ShowDialog()

19825:  If bolPassedLogin = True Then
19830:      frmSecurity2.ShowDialog()
19835:  Else

19840:  End If

        ''If user cant pass login after 3 attempts, then close this app.
19845:  If bolfailedloginattempts = True Then
19850:      RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
19855:  End If
19860:  Exit Sub

' Reports errors from the login form, the security form or the event raise.
ViewJKSecurityToolStripMenuItem_Click_Error:
19865:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.JKSecurityToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)
19870:  Exit Sub
    End Sub

    ''' <summary>
    ''' Public entry that stores the given name in strTSSecurityLoginName; it does not check the
    ''' value, so an empty string is stored as is.
    ''' </summary>
    Public Sub LoginName(ByVal strloginas As String)
19875:  On Error GoTo LoginName_Error
19880:  strTSSecurityLoginName = strloginas

19885:  Exit Sub
LoginName_Error:

19890:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.LoginName " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)

    End Sub

    ''' <summary>
    ''' Follows the same flow as JKSecurityToolStripMenuItem_Click: login form, then frmSecurity2
    ''' only if bolPassedLogin is true, then exit if bolfailedloginattempts is true.
    ''' </summary>
    Private Sub SecurityAdministrationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecurityAdministrationToolStripMenuItem.Click
19900:  On Error GoTo SecurityAdministrationToolStripMenuItem_Click_Error

        Dim objLogin As frmSecurityLogin
19905:  objLogin = New frmSecurityLogin
19910:  objLogin.ShowDialog()

19915:  If bolPassedLogin = True Then
19920:      frmSecurity2.ShowDialog()
19925:  Else

19930:  End If

        ''If user cant pass login after 3 attempts, then close this app.
19935:  If bolfailedloginattempts = True Then
19940:      RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
19945:  End If

19950:  Exit Sub
SecurityAdministrationToolStripMenuItem_Click_Error:
19955:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.SecurityAdministrationToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)
19960:  Exit Sub
    End Sub

    ''' <summary>
    ''' Both database cases apply the same guards. Windows authentication blocks the change, and so
    ''' does having neither account nor UAC security; otherwise frmChangePassword2 opens modally.
    ''' After the Select, a set bolTSChangePWDFailed is cleared before MNUFILEEXIT is raised, so the
    ''' flag is never left set. For an intDatabase value other than 1 or 2, no dialog opens but the
    ''' flag is still checked.
    ''' </summary>
    Private Sub ChangeUserPasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeUserPasswordToolStripMenuItem.Click
19965:  On Error GoTo ChangeUserPasswordToolStripMenuItem_Click_Error

19970:  Select Case intDatabase

            ' The guards exit early, so when a message box is shown the failed-password check
            ' after End Select is never reached.
            Case 1

19975:          If bolUsingWindowsAuth = True Then
19980:              MessageBox.Show("The current security settings are to use Windows credentials.  Your windows password cannot be changed via DaldaLix", "Windows Security Enabled")
19985:              Exit Sub
19990:          End If


                'also if no security is enabled we show a message.
19995:          If bolUsingAccountSecurity = False And bolUsingUACSecurity = False Then

20000:              MessageBox.Show("You do not have security enabled for this account.", "No Security enabled")
20005:              Exit Sub

20010:          End If
20015:          frmChangePassword2.ShowDialog()

20030:      Case 2

20035:          If bolisaccountloaded = False Then
20040:          End If


20045:          If bolUsingWindowsAuth = True Then
20050:              MessageBox.Show("The current security settings are to use Windows credentials.  Your windows password cannot be changed via DaldaLix", "Windows Security Enabled")
20055:              Exit Sub
20060:          End If


                'also if no security is enabled we show a message.
20065:          If bolUsingAccountSecurity = False And bolUsingUACSecurity = False Then
20070:              MessageBox.Show("You do not have security enabled for this account.", "No Security enabled")
20075:              Exit Sub
20080:          End If
20085:          frmChangePassword2.ShowDialog()

20100:  End Select

20105:  If bolTSChangePWDFailed = True Then
            'reset
20110:      bolTSChangePWDFailed = False
            'then quit
20115:      RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
20120:  Else
            'then leave the sub and carry on
20125:  End If

20130:  Exit Sub

' Reports errors from the dialog or from the event raise.
ChangeUserPasswordToolStripMenuItem_Click_Error:

20135:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ChangeUserPasswordToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)
20140:  Exit Sub
    End Sub
    ''' <summary>
    ''' Has no As clause, so it returns Object; the value is whatever CryptKeeper.Encrypt returns
    ''' for the input. A new CryptKeeper is created on every call.
    ''' </summary>
    Function VB2NETUnencrypted(ByVal strunhashedpwd As String)

        'function to handle encryption of a hardcoded value.
        Dim cpassword As New CryptKeeper

        ' The name says encrypted password, but the value is the encrypted form of the plain
        ' input.
        Dim strencryptedpassword As String = cpassword.Encrypt(strunhashedpwd)  'encrypt a hard coded text pasword

        VB2NETUnencrypted = strencryptedpassword

    End Function
    ''' <summary>
    ''' Records a timing trace, then returns CryptKeeper.Decrypt of the stored value, typed as
    ''' Object.
    ''' </summary>
    Function NET2VBUnencrypted(ByVal strhashedpassword As String)

        ' Time of day as a string, used only to label the trace entry.
        tmStartupTimer11 = System.DateTime.Now.TimeOfDay.ToString
        strTimerString = "Start of frmMainNet.NET2VBUnencrypted - counter = " & intTimerCounter & " time: " & tmStartupTimer11
        ' Writes into arrTimer at the current counter position, overwriting any earlier entry in
        ' that slot.
        arrTimer(intTimerCounter) = strTimerString

        ' When bolTimerMode is set, every call also stops on a message box.
        If bolTimerMode = True Then
            MsgBox(strTimerString)
        End If

        ' The counter rises to 31 at most: at 30 it becomes 31, and from then on every call writes
        ' to arrTimer(31).
        If intTimerCounter > 30 Then

        Else
            intTimerCounter = intTimerCounter + 1
        End If
        ' Cleared so the next trace entry starts from an empty string.
        strTimerString = ""

        'function to handle decryption of a stored value.
        Dim cpassword As New CryptKeeper

        ' Despite its name, strencryptedpassword holds the decrypted result.
        Dim strencryptedpassword As String = cpassword.Decrypt(strhashedpassword)

        NET2VBUnencrypted = strencryptedpassword

    End Function

    ''' <summary>
    ''' Clears the grids on frmManualMatchingNET2 before calling ShowIGStatusBar.
    ''' </summary>
    Private Sub TestshowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestshowToolStripMenuItem.Click
20240:  On Error GoTo TestshowToolStripMenuItem_Click_Error

20245:  frmManualMatchingNET2.ClearGrids()
20250:  ShowIGStatusBar()
20255:  Exit Sub
TestshowToolStripMenuItem_Click_Error:
20260:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.TestshowToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)
20265:  Exit Sub

    End Sub

    ''' <summary>
    ''' Sends TRANSMITCONSOLIDATE to the host through frmMainEvent2, with 0 and an empty string as
    ''' the other arguments; the work itself is done by whatever handles that event.
    ''' </summary>
    Private Sub ConsolidateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConsolidateToolStripMenuItem.Click
20270:  On Error GoTo TRANSMITCONSOLIDATE_Click_Error
20275:  RaiseEvent frmMainEvent2(0, "TRANSMITCONSOLIDATE", "")
20280:  Exit Sub

TRANSMITCONSOLIDATE_Click_Error:
20285:  MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ConsolidateToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Erl & vbNewLine & strGlobalErrorStringEnd)
20290:  Exit Sub
    End Sub

End Class
