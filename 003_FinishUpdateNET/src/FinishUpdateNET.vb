Imports System.IO
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Microsoft.Win32

Public Class FinishUpdateNET
    Dim strGlobalErrorStringEnd As String
    ''' <summary>
    ''' Version tag that Form1_Load sets before it builds any staged file name. For example,
    ''' "\BRCOM_" &amp; "201401" &amp; ".exe" gives BRCOM_201401.exe.
    ''' </summary>
    Dim strversion As String

    Dim strBRCOMUpdateName As String
    Dim strBRCOMFullPath As String
    Dim strPrineRexUpdateName As String


    Dim strGlobalErrorStringInitialQuestion As String
    ''' <summary>
    ''' Header text of both error boxes. Form1_Load assigns it before it calls GetOSVersion, so that
    ''' method's error box also carries it.
    ''' </summary>
    Dim strGlobalErrorString As String


    ''' <summary>
    ''' Maps Environment.OSVersion to a display name by platform, then by the major and minor
    ''' version numbers. Any combination not listed yields "Unknown". Form1_Load compares the result
    ''' against exact strings, so renaming a result changes which folder it searches. Example:
    ''' Win32NT with version 6.1 takes Case 6, then Minor 1, giving "Windows 7".
    ''' </summary>
    Public Function GetOSVersion() As String

130:
        Try
135:
            Select Case Environment.OSVersion.Platform
                Case PlatformID.Win32S

140:
                    GetOSVersion = "Win 3.1"
                Case PlatformID.Win32Windows

150:
                    ' On the Win32Windows platform only the minor number decides: 0, 10 and 90
                    ' give Win95, Win98 and WinME.
                    Select Case Environment.OSVersion.Version.Minor
                        Case 0
155:
                            GetOSVersion = "Win95"
                        Case 10
165:
                            GetOSVersion = "Win98"
                        Case 90
175:
                            GetOSVersion = "WinME"
                        Case Else
185:
                            GetOSVersion = "Unknown"
                    End Select

                Case PlatformID.Win32NT

200:
                    ' In the NT family, majors 3 and 4 map directly, while majors 5 and 6 are
                    ' split again by the minor number.
                    Select Case Environment.OSVersion.Version.Major
                        Case 3
205:
                            GetOSVersion = "NT 3.51"
                        Case 4
215:
                            GetOSVersion = "NT 4.0"
                        Case 5
225:
                            Select Case Environment.OSVersion.Version.Minor
                                Case 0
230:
                                    GetOSVersion = "Win2000"
                                Case 1
240:
                                    GetOSVersion = "WinXP"
                                Case 2
250:
                                    GetOSVersion = "Win2003"
                                Case Else
260:
                                    GetOSVersion = "Unknown"
                            End Select
                        Case 6
275:
                            ' A major version above 6 falls to the outer Case Else as "Unknown".
                            ' Form1_Load then reads from the Reports folder under the application
                            ' folder instead of the public one.
                            Select Case Environment.OSVersion.Version.Minor
                                Case 0
280:
                                    GetOSVersion = "Vista/Win2008Server"
                                Case 1
290:
                                    GetOSVersion = "Windows 7"
                                Case 2
                                    GetOSVersion = "Windows 8"
                                Case Else
300:
                                    GetOSVersion = "Unknown"
                            End Select
                        Case Else
315:
                            GetOSVersion = "Unknown"
                    End Select
                Case PlatformID.WinCE
330:
                    GetOSVersion = "Win CE"
                Case Else
340:
                    GetOSVersion = "Unknown"

            End Select

        Catch ex As Exception

355:
            ' After this box the function returns Nothing. Form1_Load's Select then matches no
            ' named case and uses the Case Else folder.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "FinishUpdateNET.FinishUpdateNET.GetOSVersion " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
360:
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole update in one pass on the UI thread. It picks the staging folder and copies
    ''' the versioned files beside this executable. It then backs up the live files as _orig copies,
    ''' overwrites them with the versioned ones, starts BRCOM.exe and closes the form. The form does
    ''' not respond during the sleeps.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strOSName As String
        Dim strReportsFolderPath As String
        Dim strAppPath As String


        ' These flags alone decide whether the later backup-and-replace steps run. Each stays
        ' False when its staged file is absent, so the matching live files are then neither backed
        ' up nor replaced.
        Dim blnBRCOMUpdated As Boolean
        Dim blnDLLUpdated As Boolean


365:

        Try

            Cursor.Current = Cursors.WaitCursor
370:

            strGlobalErrorStringInitialQuestion = "Please re-perform your last command." & vbNewLine & vbNewLine & "Press OK to continue, or " & vbNewLine & "Cancel for details"
375:
            ' Set first because both catch blocks begin their message with it.
            strGlobalErrorString = "If you are consistently asked to re-perform this command, please contact Technical Support at" & vbNewLine & "support@vendor.example" & vbNewLine & vbNewLine & "Please include the following in your email:"

380:
            strGlobalErrorStringEnd = ""


385:


390:

395:

400:
            ' Every copy targets this folder, so the files replaced are the ones beside this
            ' executable.
            strAppPath = Application.StartupPath
405:

410:


415:
            strOSName = GetOSVersion()

420:

            ' Vista, Windows 7 and Windows 8 share the fixed public Reports folder. Every other
            ' result, including "Unknown", uses Reports under the application folder; on XP, for
            ' example, that is strAppPath & "\Reports".
            Select Case strOSName
                Case "Windows 7", "Windows 8"
425:
                    strReportsFolderPath = "C:\Users\Public\DaldaLix\Reports"
430:
                Case "Vista/Win2008Server"
435:
                    strReportsFolderPath = "C:\Users\Public\DaldaLix\Reports"
440:
                Case Else
445:
                    strReportsFolderPath = strAppPath & "\Reports"
450:

            End Select


            '<--------------------------------------------------------------------------------------->
            '                                 START OF VERSION SPECIFIC DOWNLOAD CODE
            '<--------------------------------------------------------------------------------------->

            strversion = "201401"

            '<--------------------------------------------------------------------------------------->
            '                                 END OF VERSION SPECIFIC DOWNLOAD CODE
            '<--------------------------------------------------------------------------------------->


            ''<---------------------->
            ''COPY BRCOM
            ''<---------------------->
515:

            ' Each staged file is copied under its versioned name with overwrite on. Only the .exe
            ' and .dll copies set a flag, so the .pdb, .xml, .tlb or email files alone never
            ' trigger the swap.
            If File.Exists(strReportsFolderPath & "\BRCOM_" & strversion & ".exe") Then
520:
                File.Copy(strReportsFolderPath & "\BRCOM_" & strversion & ".exe", strAppPath & "\BRCOM_" & strversion & ".exe", True)
525:
                blnBRCOMUpdated = True
530:
            End If

            ''<---------------------->
            ''COPY PRINEREX.DLL
            ''<---------------------->
535:

            If File.Exists(strReportsFolderPath & "\PRINEREX_" & strversion & ".dll") Then
540:
                File.Copy(strReportsFolderPath & "\PRINEREX_" & strversion & ".dll", strAppPath & "\PRINEREX_" & strversion & ".dll", True)
545:
                blnDLLUpdated = True
550:
            End If

555:

            If File.Exists(strReportsFolderPath & "\PRINEREX_" & strversion & ".pdb") Then
560:
                File.Copy(strReportsFolderPath & "\PRINEREX_" & strversion & ".pdb", strAppPath & "\PRINEREX_" & strversion & ".pdb", True)
565:
            End If

570:

            If File.Exists(strReportsFolderPath & "\PRINEREX_" & strversion & ".xml") Then
575:
                File.Copy(strReportsFolderPath & "\PRINEREX_" & strversion & ".xml", strAppPath & "\PRINEREX_" & strversion & ".xml", True)
580:
            End If
581:

            If File.Exists(strReportsFolderPath & "\PRINEREX_" & strversion & ".tlb") Then
582:
                File.Copy(strReportsFolderPath & "\PRINEREX_" & strversion & ".tlb", strAppPath & "\PRINEREX_" & strversion & ".tlb", True)
583:
            End If
584:

            ' The email executable is staged here, but it is renamed only inside the DLL branch
            ' below. It is therefore swapped only when the versioned DLL was also found.
            If File.Exists(strReportsFolderPath & "\daldalix_email_" & strversion & ".exe") Then
585:
                File.Copy(strReportsFolderPath & "\daldalix_email_" & strversion & ".exe", strAppPath & "\daldalix_email_" & strversion & ".exe", True)
586:
            End If



            ' The pauses total 4 + 6 + 4 = 14 seconds, all on the UI thread.
            System.Threading.Thread.Sleep(4000)


            Cursor.Current = Cursors.Default



            ' The box blocks until it is dismissed. The 6-second pause and the file swap run only
            ' after that.
            MessageBox.Show("The update has completed.  The application will now restart in about 30 seconds", "Update Complete")

            Cursor.Current = Cursors.WaitCursor

            System.Threading.Thread.Sleep(6000)
600:
            ' The current BRCOM.exe is copied to BRCOM_orig.exe before the versioned copy
            ' overwrites it, so the backup holds the previous build. If BRCOM.exe is missing,
            ' File.Copy throws, and the replace and restart are skipped.
            If blnBRCOMUpdated = True Then
605:
                File.Copy(strAppPath & "\BRCOM.exe", strAppPath & "\BRCOM_orig.exe", True)
610:
                File.Copy(strAppPath & "\BRCOM_" & strversion & ".exe", strAppPath & "\BRCOM.exe", True)
615:
            End If

620:
            If blnDLLUpdated = True Then
625:
                ' The DLL backup has no Exists check, so a missing PRINEREX.dll throws and ends
                ' the update in the catch. Its companion files are backed up only when present.
                File.Copy(strAppPath & "\PRINEREX.dll", strAppPath & "\PRINEREX_orig.dll", True)
630:
                If File.Exists(strAppPath & "\PRINEREX.xml") Then File.Copy(strAppPath & "\PRINEREX.xml", strAppPath & "\PRINEREX_orig.xml", True)
635:
                If File.Exists(strAppPath & "\PRINEREX.pdb") Then File.Copy(strAppPath & "\PRINEREX.pdb", strAppPath & "\PRINEREX_orig.pdb", True)
640:
                If File.Exists(strAppPath & "\PRINEREX.tlb") Then File.Copy(strAppPath & "\PRINEREX.tlb", strAppPath & "\PRINEREX_orig.tlb", True)
642:
                If File.Exists(strAppPath & "\daldalix_email.exe") Then File.Copy(strAppPath & "\daldalix_email.exe", strAppPath & "\daldalix_email_orig.exe", True)
645:

                ' All backups finish before any live name is overwritten, so each _orig file holds
                ' the pre-update version. A companion without a versioned copy keeps its old live
                ' file.
                File.Copy(strAppPath & "\PRINEREX_" & strversion & ".dll", strAppPath & "\PRINEREX.dll", True)
650:
                If File.Exists(strAppPath & "\PRINEREX_" & strversion & ".xml") Then File.Copy(strAppPath & "\PRINEREX_" & strversion & ".xml", strAppPath & "\PRINEREX.xml", True)
655:
                If File.Exists(strAppPath & "\PRINEREX_" & strversion & ".pdb") Then File.Copy(strAppPath & "\PRINEREX_" & strversion & ".pdb", strAppPath & "\PRINEREX.pdb", True)
660:
                If File.Exists(strAppPath & "\PRINEREX_" & strversion & ".tlb") Then File.Copy(strAppPath & "\PRINEREX_" & strversion & ".tlb", strAppPath & "\PRINEREX.tlb", True)
662:
                If File.Exists(strAppPath & "\daldalix_email_" & strversion & ".exe") Then File.Copy(strAppPath & "\daldalix_email_" & strversion & ".exe", strAppPath & "\daldalix_email.exe", True)
665:
            End If

            '<--------------------------------------------------------------------------------->
            '                           OPEN NEW PRINEREX
            '<--------------------------------------------------------------------------------->

            System.Threading.Thread.Sleep(4000)

670:

            Cursor.Current = Cursors.Default


680:
            ' BRCOM.exe is started whether or not it was replaced. Close then ends this form.
            System.Diagnostics.Process.Start(strAppPath & "\BRCOM.exe")

685:
            Me.Close()


690:

        Catch ex As Exception

695:
            ' Any exception stops the remaining steps where they stand. The files may then be
            ' partly staged or partly swapped, and no restart happens.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "FinishUpdateNET.FinishUpdateNET.Form1_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

700:
        End Try

    End Sub

End Class
