#Region "Option Statements"
Option Explicit On
Option Strict Off
#End Region

#Region "Imports Statements"

Imports System.IO
Imports nsoftware.IPWorks
Imports nsoftware.IPWorksZip
Imports nsoftware.IPWorksSSH
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
#End Region

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "Component Initializations"
#End Region

#Region "Events"

#End Region


    ''' <summary>
    ''' Checks the role's permission before asking the host to open the origination-account import.
    ''' The check runs only when bolUsingUACSecurity is True and intDatabase is 1 or 2; any other
    ''' database value skips straight to raising the event. The role name has each single quote
    ''' doubled before it goes into the SQL text, so a role such as O'Neil becomes O''Neil and the
    ''' literal stays closed. If the query returns no row, Rows(0) throws, the Catch shows the
    ''' error, and the import is never requested.
    ''' </summary>
    Private Sub mnuImportOriginationAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportOriginationAccounts.Click
        Dim intRCX As Integer
44640:  Try
44645:      If bolUsingUACSecurity = True Then
44650:          Select Case intDatabase

                    ' Connection 1 uses the BRD command, adapter and connection. Both branches
                    ' fill the same dataset, so clearing it first keeps an earlier role's row from
                    ' being read as Rows(0). A disablefeature73 value of False denies the import.
                    Case 1 'OUR HOME SQL Server
44655:                  dsCheckSecurityPermissions.Clear()
44660:                  cmdCheckSecurityBRD.Connection = cnnhomebrd
44665:                  cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
44670:                  daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
44675:                  daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
44680:                  If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature73") = False Then
44685:                      MessageBox.Show("You do not have appropriate permission import Origination Accounts.", "Permission Denied")
44690:                      Exit Sub
                        End If
44700:
44705:
                    ' Same check as connection 1, but it goes through cnnhome with the other
                    ' command and adapter pair. Any change to the query or to the column tested
                    ' must be made in both branches, or the two databases will grant different
                    ' access.
                    Case 2
44710:                  dsCheckSecurityPermissions.Clear()
44715:                  cmdCheckSecurityPermissions.Connection = cnnhome
44720:                  cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
44725:                  daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
44730:                  daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
44735:                  If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature73") = False Then
44740:                      MessageBox.Show("You do not have appropriate permission import Origination Accounts.", "Permission Denied")
44745:                      Exit Sub
                        End If
44755:
44760:
                End Select
            End If
44765:      RaiseEvent frmMainEvent2(0, "MNUIMPORTORIGINATIONACCOUNTS", "")
44770:      Exit Sub
        Catch ex As Exception
44775:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuImportOriginationAccounts_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
44780:      Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Runs the program named in straction1 with straction2 as its whole argument string. It blocks
    ''' the calling thread until that program exits, then hands the exit code to the host through
    ''' frmMainEvent2 with the key WS_FTP_Results. The form stays unresponsive for as long as the
    ''' program runs.
    ''' </summary>
    Public Sub actionfromvb6Pass_WS_FTP(ByVal straction1 As String, ByVal straction2 As String)
        Dim procStart As ProcessStartInfo
        Dim iExitCode As Integer
        Dim proc As Process
        Dim cmdLine As String

44785:  Try
44790:      procStart = New ProcessStartInfo
44795:      procStart.FileName = straction1
44800:      cmdLine = straction2
44805:      procStart.Arguments = cmdLine
44810:      proc = System.Diagnostics.Process.Start(procStart)
44815:      proc.WaitForExit()
44820:
44825:      iExitCode = proc.ExitCode
            ' ExitCode is read before Dispose, because the value cannot be read from the process
            ' object once it has been released.
            proc.Dispose()

44830:      RaiseEvent frmMainEvent2(iExitCode, "WS_FTP_Results", "")
44835:      Exit Sub
        Catch ex As Exception
44840:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.actionfromvb6Pass_WS_FTP " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
            ' The host receives WS_FTP_Results on failure too, so a caller waiting for that key
            ' still gets an answer. In this case the first argument carries Err.Number rather than
            ' a process exit code.
            RaiseEvent frmMainEvent2(Err.Number, "WS_FTP_Results", "")
44845:      Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Builds a zip archive of strSource in straArchiveFile with the shared Zip1 component. Reset
    ''' comes first, so the password and extract path left by an earlier decrypt call do not leak
    ''' into this archive. With an empty password the archive is written with no password at all.
    ''' With a password, the level chooses the algorithm by exact, case-sensitive match: "Weak"
    ''' gives AES128, "Strong" gives AES192 and "Maximum" gives AES256. Any other text, such as
    ''' "strong" in lower case, keeps eaStandard. Failures are only shown in a message box and
    ''' nothing is returned to the caller.
    ''' </summary>
    Public Sub actionfromvb6EncyptFile(ByVal strSource As String, ByVal straArchiveFile As String, ByVal strZipPassword As String, ByVal strZipEncryptionLevel As String)
44850:  Try
44855:      Zip1.Reset()
44860:      Zip1.IncludeFiles(strSource)
44865:      Zip1.ArchiveFile = straArchiveFile
44870:      Zip1.EncryptionAlgorithm = ZipEncryptionAlgorithms.eaStandard

44875:      If Len(strZipPassword) > 0 Then
44880:          If strZipEncryptionLevel = "Weak" Then
44885:              Zip1.EncryptionAlgorithm = ZipEncryptionAlgorithms.eaAES128
44890:
                End If
44895:          If strZipEncryptionLevel = "Strong" Then
44900:              Zip1.EncryptionAlgorithm = ZipEncryptionAlgorithms.eaAES192
44905:
                End If

44910:          If strZipEncryptionLevel = "Maximum" Then
44915:              Zip1.EncryptionAlgorithm = ZipEncryptionAlgorithms.eaAES256
44920:
                End If

44925:          Zip1.Password = strZipPassword
44930:
            End If

44935:      Zip1.Compress()
44940:      Exit Sub
        Catch ex As Exception
44945:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.actionfromvb6EncryptFile " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
44950:      Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Extracts every entry of strSourceZipFile into strExtractPath using strZipPassword, after
    ''' resetting the shared Zip1. No event or return value reports the outcome, so a wrong password
    ''' or a missing archive shows up only as the message box.
    ''' </summary>
    Public Sub actionfromvb6DecryptFile(ByVal strSourceZipFile As String, ByVal strExtractPath As String, ByVal strZipPassword As String)

44955:  Try
44960:      Zip1.Reset()
44965:      Zip1.ArchiveFile = strSourceZipFile
44970:      Zip1.ExtractToPath = strExtractPath
44975:      Zip1.Password = strZipPassword
44980:      Zip1.ExtractAll()
44985:      Exit Sub
        Catch ex As Exception
44990:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.actionfromvb6DecryptFile " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
44995:      Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Asks the host to open the control panel with the key MNUCONTROLPANEL. Like the other menu
    ''' handlers here, it sends 0 and an empty string as the other two arguments. The host must
    ''' match the key text exactly.
    ''' </summary>
    Private Sub BasicControlPanelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BasicControlPanelToolStripMenuItem.Click

45000:  Try
45005:      RaiseEvent frmMainEvent2(0, "MNUCONTROLPANEL", "")
45010:      Exit Sub
        Catch ex As Exception
45015:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BasicControlPanelToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45020:      Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Raises FORMAUTOMATIONCIM for the integration-kit screen. An exception is shown with the
    ''' procedure name and the Err.Erl label, and is then discarded.
    ''' </summary>
    Private Sub AdvancedSoftwareIntegrationKitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedSoftwareIntegrationKitToolStripMenuItem.Click
45025:  Try
45030:      RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONCIM", "")
45035:      Exit Sub
        Catch ex As Exception
45040:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AdvancedSoftwareIntegrationKitToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45045:      Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Raises MNUIMPORTACHFILERETURN so the host starts the ACH return-file import.
    ''' </summary>
    Private Sub ImportACHReturnFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportACHReturnFileToolStripMenuItem.Click
45050:  Try
45055:      RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILERETURN", "")
45060:      Exit Sub
        Catch ex As Exception
45065:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ImportACHReturnFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45070:      Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared report name before calling SHOWRPTS, which takes no argument. Swapping the
    ''' two steps would show whichever report was named last. VIEWRETURNS stays in the field after
    ''' the call returns.
    ''' </summary>
    Private Sub ViewReturnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewReturnsToolStripMenuItem.Click
45075:  Try
45080:      strrptnamefrmmainNET = "VIEWRETURNS"
45085:      SHOWRPTS()
45090:      Exit Sub
        Catch ex As Exception
45095:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ViewReturnsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45100:      Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUIMPORTACHFILEACHFILE so the host imports ACH files that are meant for merging.
    ''' </summary>
    Private Sub ACHFilesforMergingACHFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHFilesforMergingACHFilesToolStripMenuItem.Click

45105:  Try
45110:      RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")
45115:      Exit Sub
        Catch ex As Exception
45120:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHFilesforMergingACHFilesToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45125:      Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Handles the click of mnuABANumbersToolStripMenuItem, although its own name differs. It
    ''' stores ABANUMS in the shared field and then calls SHOWRPTS, in the same order as the
    ''' view-returns handler.
    ''' </summary>
    Private Sub ABANumbersToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuABANumbersToolStripMenuItem.Click
45130:  Try
45135:      strrptnamefrmmainNET = "ABANUMS"
45140:      SHOWRPTS()
45145:      Exit Sub
        Catch ex As Exception
45150:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ABANumbersToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45155:      Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Raises FORMAUTOMATIONGLOBAL for the batch-process screen that works across many accounts.
    ''' </summary>
    Private Sub GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem.Click
45160:  Try
45165:      RaiseEvent frmMainEvent2(0, "FORMAUTOMATIONGLOBAL", "")
45170:      Exit Sub
        Catch ex As Exception
45175:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45180:      Exit Sub
        End Try

    End Sub

    Private Sub ControlPanelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlPanelToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Raises ACHMERGE. This is a different key from the one the import-for-merging item sends, so
    ''' the host can tell the two requests apart.
    ''' </summary>
    Private Sub ACHMergeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHMergeToolStripMenuItem.Click


45185:  Try
45190:      RaiseEvent frmMainEvent2(0, "ACHMERGE", "")
45195:      Exit Sub
        Catch ex As Exception
45200:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHMergeToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45205:      Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Passes a fixed web address to the shell, which opens it in the default browser. If the
    ''' launch fails, the error is shown in the standard message box.
    ''' </summary>
    Private Sub mnuDaldaLixWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDaldaLixWebsite.Click
45210:  Try
45215:      System.Diagnostics.Process.Start("http://www.vendor.example/")
45220:      Exit Sub
        Catch ex As Exception
45225:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuDaldaLixWebsite_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45230:      Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Reorders the first ten characters of the ID into a check string, then downloads a remote
    ''' text file and reports whether that string appears anywhere in it. The order taken is
    ''' characters 3, 6, 4, 10, 2, 9, 5, 8, 1 and 7, so "ABCDEFGHIJ" becomes "CFDJBIEHAG". Mid$
    ''' returns nothing for a position past the end, so a shorter ID gives a shorter check string.
    ''' The function has no declared type and returns a Boolean inside an Object. A network or read
    ''' failure raises SUBSCRIPTIONERROR with the error text and returns False. That event is the
    ''' only way to tell a failure apart from an ID that was not found.
    ''' </summary>
    Public Function CheckSubscriptionDataDump(ByVal strScrambledID As String)

        ' Holds the whole downloaded file as one string. The match is a plain substring search, so
        ' the check string can be found anywhere in it, even across a line break.
        Dim strfile As String
45235:  Dim strCheckID As String

45240:  Try
45245:
45250:      strCheckID = Mid$(strScrambledID, 3, 1) & Mid$(strScrambledID, 6, 1) & Mid$(strScrambledID, 4, 1) & Mid$(strScrambledID, 10, 1) & Mid$(strScrambledID, 2, 1) & Mid$(strScrambledID, 9, 1) & Mid$(strScrambledID, 5, 1) & Mid$(strScrambledID, 8, 1) & Mid$(strScrambledID, 1, 1) & Mid$(strScrambledID, 7, 1)

            'checking for unique transaction ID
45255:      Dim webClient As System.Net.WebRequest = System.Net.WebRequest.Create("http://www.vendor.example/old/old_help/del_images/old2/generate9/oldhelp/sdump.txt")
45260:
45265:
45270:      Dim resp As System.Net.WebResponse = webClient.GetResponse()
45275:      Dim sr As System.IO.StreamReader = New System.IO.StreamReader(resp.GetResponseStream())

            ' The Using block disposes the reader when the search ends, including when it throws.
            Using sr
45280:          strfile = sr.ReadToEnd

45285:          If InStr(strfile, strCheckID) Then
45290:              CheckSubscriptionDataDump = True
45295:
                Else
45300:              CheckSubscriptionDataDump = False
45305:
                End If
45310:
            End Using
45315:
        Catch ex As Exception
45320:      RaiseEvent frmMainEvent2(0, "SUBSCRIPTIONERROR", "Error #:" & Err.Number.ToString & " Message: " & ex.Message.ToString)
45325:      CheckSubscriptionDataDump = False
45330:
        End Try
45335:
    End Function


    ''' <summary>
    ''' There is no Handles clause, so this runs only when it is attached with AddHandler or called
    ''' directly. When it runs, it raises QBTEST.
    ''' </summary>
    Private Sub AccountingPackageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

45340:  Try
45345:      RaiseEvent frmMainEvent2(0, "QBTEST", "")
45350:      Exit Sub
        Catch ex As Exception
45355:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AccountingPackageToolStripMenuItem_Click" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
45360:      Exit Sub
        End Try

    End Sub


    Private Sub ReturnsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnsToolStripMenuItem.Click

    End Sub

End Class
