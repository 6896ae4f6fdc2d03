' Uploads one file over SFTP using connection settings stored in the database, and shows the
' outcome on this form. The Shown handler queues TransmitNow, which reads host, user, credentials,
' server key, remote path, auth mode and port from tblPersistent3 and the local file path from
' tblPersistent. It then configures the sftp component and logs on. During logon the component
' raises OnSSHServerAuthentication, which reads bolServerKeyLoaded, and OnSSHStatus, which logs
' each message to txtSSHStatus. The file is uploaded unless intcustomcode is 949, in which case
' the form logs on and straight off again as a test.
Imports nsoftware.IPWorksSSH
Imports ADODB
Imports System.IO

Public Class frmSSHTransmit2

    ''' <summary>
    ''' TransmitNow sets this before SSHLogon, and the server authentication handler reads it during
    ''' logon, so it must be assigned before the logon call.
    ''' </summary>
    Private bolServerKeyLoaded As Boolean

    Public Sub cmdTransmit_Click(sender As System.Object, e As System.EventArgs)


    End Sub


    ''' <summary>
    ''' Does no work itself, because transmission is started from Shown instead.
    ''' </summary>
    Private Sub frmSSHTransmit2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

5:      Try
10:     Catch ex As Exception
15:         MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.frmSSHTransmit2_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
20:     End Try

    End Sub

    ''' <summary>
    ''' Auth failures and server key failures are each reported in their own message box, and
    ''' execution then continues to logon. Any other exception, including a failed logon or upload,
    ''' ends in the outer Catch before lblSuccess is shown.
    ''' </summary>
    Sub TransmitNow()

25:     Try
            ' The form is one instance shown again for each transmission: a success shown before must not stay.
            lblSuccess.Visible = False
30:         Dim rst As Recordset
35:         Dim rsttrans As Recordset
40:         Dim strRemoteFileName As String
45:         Dim strSSHPassword As String
50:         Dim intAuthMode As Integer
55:         Dim intSSHPort As Integer
60:         Dim strSSHUser As String
65:         Dim strCertStore As String
70:         Dim strSSHServerKey As String
            ' Comes from fldPers3Text01 and is passed to SSHLogon together with the port from
            ' fldPers3Long02.
            Dim strSSHHost As String
            ' This is a full local path. Only its file name part is sent as the remote name, so
            ' "C:\out\issue.txt" is uploaded as "issue.txt" into the configured remote path.
            Dim strLocalFile As String

75:         rsttrans = New Recordset
80:         If rsttrans.State Then
85:             rsttrans.Close()
90:         End If
95:         rsttrans.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
100:        rst = New Recordset
105:        If rst.State Then
110:            rst.Close()
115:        End If
120:        rst.Open("SELECT * FROM tblPersistent", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

125:        If rsttrans.BOF And rsttrans.EOF Then
130:            rsttrans.AddNew()
135:            rsttrans.Update()
140:            rsttrans.Close()
                ' Both recordsets are opened before the empty check, so both are closed here. On
                ' an empty table a blank settings row is inserted and nothing is sent on this run.
                rst.Close()
145:            Exit Sub
150:        Else
155:

160:            strSSHHost = rsttrans.Fields("fldPers3Text01").Value & ""
165:            strSSHUser = rsttrans.Fields("fldPers3Text02").Value & ""
170:            strCertStore = rsttrans.Fields("fldPers3Text03").Value & ""
175:            strSSHPassword = rsttrans.Fields("fldPers3Text04").Value & ""
180:            strSSHServerKey = rsttrans.Fields("fldPers3Text05").Value & ""
185:            strRemoteFileName = rsttrans.Fields("fldPers3Text06").Value & ""
190:            If rsttrans.Fields("fldPers3Long01").Value Is DBNull.Value Then
195:                intAuthMode = 0
200:            Else
205:                intAuthMode = rsttrans.Fields("fldPers3Long01").Value
210:            End If
215:            intSSHPort = rsttrans.Fields("fldPers3Long02").Value
220:            rsttrans.Close()

            End If

225:        strLocalFile = rst.Fields("PosPayDefIssueFileName").Value & ""
230:        rst.Close()

235:        sftp.SSHUser = strSSHUser

240:        Try
245:            Select Case intAuthMode
                    ' A null fldPers3Long01 is mapped to 0 above, so a missing auth mode means
                    ' password logon. A value other than 0, 1 or 2 matches no case, and
                    ' SSHAuthMode is left as it already was on the component.
                    Case 0
250:                    sftp.SSHAuthMode = SftpSSHAuthModes.amPassword


255:                    sftp.SSHPassword = strSSHPassword
260:                Case 1

265:                    sftp.SSHAuthMode = SftpSSHAuthModes.amPublicKey
270:                    sftp.SSHCert = New Certificate(CertStoreTypes.cstPEMKeyFile, strCertStore, strSSHPassword, "*")
275:                Case 2
280:                    sftp.SSHAuthMode = SftpSSHAuthModes.amPublicKey
285:                    sftp.SSHCert = New Certificate(CertStoreTypes.cstPFXFile, strCertStore, strSSHPassword, "*")
290:            End Select
            Catch ex As Exception
295:            MsgBox("Please check that you selected your correct private key in SSH setup (PEM or PFX).  Also, please confirm the 'Authentication Type'." & vbCrLf & vbCrLf & "Tip: Only select an Authentication Type of 'Password' if there is no PEM or PFX file." & vbCrLf & vbCrLf & "If contacting support, please include:" & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
300:        End Try


305:        Try
320:            sftp.SSHAcceptServerHostKey = New Certificate(CertStoreTypes.cstSSHPublicKeyFile, strSSHServerKey, strSSHPassword, "*")
                ' This is reached only if the key file loaded without throwing. The value in
                ' strSSHPassword is also passed as the key file's password here.
                bolServerKeyLoaded = True
325:        Catch ex As Exception
                ' Logon still goes ahead after this failure. The server authentication handler
                ' then sees False and sets Accept to False for the host key.
                bolServerKeyLoaded = False
330:            MsgBox("It appears that the Bank's Public Key is not valid." & vbCrLf & vbCrLf & "Please confirm that you are pointing to a SSH Public Key (ie. ending in PUB)." & vbCrLf & vbCrLf & "If contacting support, please include:" & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
335:        End Try

345:        sftp.SSHPort = intSSHPort

350:        sftp.SSHLogon(strSSHHost, intSSHPort)

355:        Dim strFileName As String
360:        strFileName = System.IO.Path.GetFileName(strLocalFile)
365:        sftp.RemotePath = strRemoteFileName
370:        sftp.RemoteFile = strFileName
375:        sftp.LocalFile = strLocalFile

380:        lblFileName.Text = "File: " & sftp.RemoteFile
385:        lblPathEntered.Text = "Path (as entered): " & strRemoteFileName
390:        lblPathUsed.Text = "Path Used: " & sftp.RemotePath


395:        If intcustomcode = 949 Then

400:            sftp.SSHLogoff()

405:            lblSuccess.Visible = True


410:            lblTestMode.Visible = True


415:            lblFileName.Visible = True
420:            lblPathEntered.Visible = True
425:            lblPathUsed.Visible = True
430:            lblPathsDiffer.Visible = True


435:            If bolSSHNETCloseFormGLOBAL = True Then
440:                Me.Close()
445:            End If

450:            Exit Sub
455:        End If

            ' The Finally ensures the session is logged off even when Upload throws. That
            ' exception then reaches the outer Catch, so lblSuccess stays hidden and
            ' bolSSHGLobalFailure is not reset to False.
            Try
460:            sftp.Upload()
            Finally
465:            sftp.SSHLogoff()
            End Try
470:        lblSuccess.Visible = True
475:        bolSSHGLobalFailure = False

480:        lblFileName.Visible = True
485:        lblPathEntered.Visible = True
490:        lblPathUsed.Visible = True
495:        lblPathsDiffer.Visible = True

500:        If bolSSHNETCloseFormGLOBAL = True Then
505:            Me.Close()
510:        End If

515:    Catch ex As Exception
520:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.TransmitNow " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
525:    End Try


    End Sub


    ''' <summary>
    ''' When a key was loaded, e.Accept is left as the component raised it. This handler only ever
    ''' overrides it toward rejection.
    ''' </summary>
    Private Sub sftp_OnSSHServerAuthentication(sender As Object, e As nsoftware.IPWorksSSH.SftpSSHServerAuthenticationEventArgs) Handles sftp.OnSSHServerAuthentication
530:    Try
            'Accept the server host key only when it matches the loaded bank public key
535:        If Not bolServerKeyLoaded Then e.Accept = False
540:    Catch ex As Exception
545:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.sftp_OnSSHServerAuthentication " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
550:    End Try
    End Sub

    ''' <summary>
    ''' Closing the form stops no transfer, because TransmitNow runs to completion on the UI thread
    ''' before this click can be handled.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click

555:    Try
560:        Me.Close()
565:    Catch ex As Exception
570:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.cmdClose_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
575:    End Try

    End Sub
    ''' <summary>
    ''' Each status message becomes one appended line, so the box reads as a running log of the
    ''' handshake and the transfer.
    ''' </summary>
    Private Sub sftp_OnSSHStatus(sender As Object, e As nsoftware.IPWorksSSH.SftpSSHStatusEventArgs) Handles sftp.OnSSHStatus
580:    Try
585:        txtSSHStatus.AppendText(e.Message & vbCrLf)
590:    Catch ex As Exception
595:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.sftp_OnSSHStatus " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
600:    End Try


    End Sub

    Private Sub frmSSHTransmit2_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd

    End Sub

    ''' <summary>
    ''' Transmission starts from Shown rather than Load, so the form is already on screen when the
    ''' transfer runs. It runs once Shown has returned: Mono raises Shown again at the next ShowDialog
    ''' only for a form closed after its Shown (the close after the upload, or during the error box).
    ''' </summary>
    Private Sub frmSSHTransmit2_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
605:    Try
610:        BeginInvoke(New MethodInvoker(AddressOf TransmitNow))
615:    Catch ex As Exception
620:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.SSHTransmit2.frmSSHTransmit2_Shown " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
625:    End Try

    End Sub

    Private Sub UltraLabel2_Click(sender As Object, e As EventArgs) Handles lblTestMode.Click

    End Sub

    ''' <summary>
    ''' The transfer start and progress events are handled with empty bodies, so progress is shown
    ''' only through the OnSSHStatus messages.
    ''' </summary>
    Private Sub sftp_OnStartTransfer(sender As Object, e As nsoftware.IPWorksSSH.SftpStartTransferEventArgs) Handles sftp.OnStartTransfer
    End Sub

    Private Sub sftp_OnTransfer(sender As Object, e As nsoftware.IPWorksSSH.SftpTransferEventArgs) Handles sftp.OnTransfer

    End Sub
End Class
