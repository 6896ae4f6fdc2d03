Imports System.IO
Imports Microsoft


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    'Function to get OS version
    Function GetOSVersion() As String
        ' Each call records a start-time entry in arrTimer at the current counter slot, and shows
        ' it in a message box only when bolTimerMode is set.
        tmStartupTimer10 = CDate(System.DateTime.Now.TimeOfDay.ToString)
        strTimerString = "Start of frmMainNet.GetOSVersion - counter = " & CStr(intTimerCounter) & " time: " & CStr(tmStartupTimer10)
        arrTimer(intTimerCounter) = CStr(strTimerString)
        If bolTimerMode = True Then
            MsgBox(strTimerString)
        End If
        ' The counter stops rising after it passes 30, so every later call overwrites the entry at
        ' slot 31 instead of moving further.
        If intTimerCounter > 30 Then
            'do nothing
        Else
            intTimerCounter = intTimerCounter + 1
        End If
        strTimerString = ""
        Dim osInfo As OperatingSystem = Environment.OSVersion
        Select Case osInfo.Platform
            Case PlatformID.Win32S
                Return "Win 3.1"
            Case PlatformID.Win32Windows
                ' The Win9x family is told apart only by the minor version, so 4.10 gives "Win98"
                ' and 4.90 gives "WinME"; the major version is not checked here.
                Select Case osInfo.Version.Minor
                    Case 0
                        Return "Win95"
                    Case 10
                        Return "Win98"
                    Case 90
                        Return "WinME"
                    Case Else
                        Return "Unknown"
                End Select
            Case PlatformID.Win32NT
                ' NT versions are matched on major and then minor, so 6.1 gives "Windows 7". Any
                ' major outside 3 to 6, or any unlisted minor, gives "Unknown".
                Select Case osInfo.Version.Major
                    Case 3
                        Return "NT 3.51"
                    Case 4
                        Return "NT 4.0"
                    Case 5
                        Select Case osInfo.Version.Minor
                            Case 0
                                Return "Win2000"
                            Case 1
                                Return "WinXP"
                            Case 2
                                Return "Win2003"
                            Case Else
                                Return "Unknown"
                        End Select
                    Case 6
                        Select Case osInfo.Version.Minor
                            Case 0
                                Return "Vista/Win2008Server"
                            Case 1
                                Return "Windows 7"
                            Case 2
                                Return "Windows 8"
                            Case Else
                                Return "Unknown"
                        End Select
                    Case Else
                        Return "Unknown"
                End Select
            Case PlatformID.WinCE
                Return "Win CE"
            Case Else
                Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' Downloads an update archive named after the running version, extracts it into strapppath,
    ''' starts FinishUpdateNET.exe and then asks the host to exit.
    ''' </summary>
    Public Sub ReportsToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileUpdatesSPReports.Click
22340:  Try
22345:      Dim strverDate As String

22350:      strverDate = Replace(strVersionCodedEXE, ".", "", 1, -1, vbBinaryCompare)

22355:      strverDate = LSet(strverDate, 6)

22360:      Dim strServerFile As String
22365:      strServerFile = "http://updates.example/updates/updates_" & strverDate & ".zip"


            ' Creat a file stream object for your local file.
22370:      Dim fsLocalFile As System.IO.FileStream = New System.IO.FileStream(strdefaultdir & "Reports\updates_" & strverDate & ".zip", IO.FileMode.Create)

            ' Change the properties of the control.
22375:      Http1.URL = strServerFile
22380:      Http1.SetDownloadStream(fsLocalFile)

22385:      Http1.Get(Http1.URL)

22390:      Zip1.ArchiveFile = strdefaultdir & "Reports\updates_" & strverDate & ".zip"

22395:      Zip1.ExtractToPath = strapppath

22400:      Zip1.ExtractAll()

22405:      Dim Update_Exe = System.Diagnostics.Process.Start(Application.StartupPath & "\FinishUpdateNET.exe")
22410:      RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
22415:      Exit Sub
        Catch ex As Exception
22420:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReportsToolStripMenuItem2_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
22425:      Exit Sub
        End Try
    End Sub

    Public Sub ExtractUpdateFiles()

    End Sub

End Class
