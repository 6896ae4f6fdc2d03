' Handles menu clicks on the main user control in one of three ways: raising frmMainEvent2 with a
' command key, storing a report key and calling SHOWRPTS, or opening a fixed web address through
' Process.Start. Whatever listens to frmMainEvent2 receives the key and acts on it. The first
' argument is always 0, and the third is empty except for "SWITCHACCOUNTS". Only the restore
' handler has logic of its own: it branches on intDatabase and bolUsingUACSecurity, may check a
' role permission in tbldisablefeature, and may open frmRestore modally. Every handler with a Try
' block reports failures in a message box built from strGlobalErrorString, Err.Description,
' Err.Number and Err.Erl.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports Infragistics.Win.UltraWinExplorerBar

Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Microsoft.Win32

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raises "MNUIMPORTCEV_T" to the host. RaiseEvent runs the listeners synchronously, so an
    ''' exception thrown inside a listener lands in this Catch, and Err.Erl reports the last label
    ''' reached, here 46100.
    ''' </summary>
    Private Sub TaxingAuthoritiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaxingAuthoritiesToolStripMenuItem.Click
        Try

46100:      RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_T", "")
        Catch ex As Exception
46110:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TaxingAuthoritiesToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' SHOWRPTS takes no arguments, so the key placed in strrptnamefrmmainNET just before the call
    ''' is the only value this handler gives it. The assignment must therefore stay ahead of the
    ''' call.
    ''' </summary>
    Private Sub CustomersonlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomersonlyToolStripMenuItem.Click
        Try

46125:      strrptnamefrmmainNET = "ALLPROFILES_C"
46130:      SHOWRPTS()
        Catch ex As Exception
46140:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.CustomersonlyToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the customer handler; the three profile handlers differ only in
    ''' the last letter of the key, here "ALLPROFILES_E".
    ''' </summary>
    Private Sub EmployeesonlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmployeesonlyToolStripMenuItem.Click
        Try

46155:      strrptnamefrmmainNET = "ALLPROFILES_E"
46160:      SHOWRPTS()
        Catch ex As Exception
46170:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EmployeesonlyToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the key "ALLPROFILES_V". A failure raised inside SHOWRPTS is caught here and shows
    ''' 46190 as the line number.
    ''' </summary>
    Private Sub VendorsonlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VendorsonlyToolStripMenuItem.Click
        Try

46185:      strrptnamefrmmainNET = "ALLPROFILES_V"
46190:      SHOWRPTS()
        Catch ex As Exception
46200:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.VendorsonlyToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a fixed web address with Process.Start, which passes the URL to the shell so the
    ''' default browser shows it. If the shell cannot open it, the exception goes to the Catch.
    ''' </summary>
    Private Sub PrimaryChannelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrimaryChannelToolStripMenuItem.Click
        Try

46215:      System.Diagnostics.Process.Start("http://joingotomeeting.com/")
        Catch ex As Exception
46225:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PrimaryChannelToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Second of three handlers that each open one fixed web address; they differ only in the
    ''' address.
    ''' </summary>
    Private Sub SecondaryChannelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecondaryChannelToolStripMenuItem.Click
        Try

46240:      System.Diagnostics.Process.Start("https://www.fastsupport.com/")
        Catch ex As Exception
46250:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SecondaryChannelToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub Cahnnel3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cahnnel3ToolStripMenuItem.Click
        Try

46265:      System.Diagnostics.Process.Start("https://www.webex.com/login/attend-a-meeting")
        Catch ex As Exception
46275:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.Cahnnel3ToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Raises "MNUFILEENCRYPTION". EncryptionToolStripMenuItem raises the same key with the same
    ''' arguments, so both menu entries lead to the same action in the listener.
    ''' </summary>
    Private Sub EncryptDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncryptDatabaseToolStripMenuItem.Click
        Try

46290:      RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")
        Catch ex As Exception
46300:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EncryptDatabaseToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Raises "COTTONWOODSITE" with an empty third argument, like most handlers here.
    ''' </summary>
    Private Sub SiteMatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteMatchingToolStripMenuItem.Click
        Try

46315:      RaiseEvent frmMainEvent2(0, "COTTONWOODSITE", "")
        Catch ex As Exception
46325:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SiteMatchingToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Has an empty body, so clicking this menu item does nothing and no event reaches the host.
    ''' </summary>
    Private Sub MatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchingToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Each of the three email handlers raises its own "MNUTRANSMITEMAIL" key: mark or unmark here,
    ''' with send and setup following.
    ''' </summary>
    Private Sub MarkUnmarkToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkUnmarkToolStripMenuItem1.Click
        Try

46340:      RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILMARKUNMARK", "")
        Catch ex As Exception
46350:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MarkUnmarkToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub SendToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripMenuItem1.Click
        Try

46365:      RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSEND", "")
        Catch ex As Exception
46375:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SendToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub EmailSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailSetupToolStripMenuItem.Click
        Try

46390:      RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSETUP", "")
        Catch ex As Exception
46400:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SetupEmailToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' Second entry point for "MNUFILEENCRYPTION"; its key and the database encryption handler's
    ''' key have to match for both items to act alike.
    ''' </summary>
    Private Sub EncryptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncryptionToolStripMenuItem.Click
        Try

46415:      RaiseEvent frmMainEvent2(0, "MNUFILEENCRYPTION", "")
        Catch ex As Exception
46425:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EncryptDatabaseToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Raises "COMPRESSFIXBRD" and does no other work before or after the event.
    ''' </summary>
    Private Sub FixDatabasetryFirstToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FixDatabasetryFirstToolStripMenuItem.Click
        Try

46440:      RaiseEvent frmMainEvent2(0, "COMPRESSFIXBRD", "")

        Catch ex As Exception
46450:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.FixDatabasetryFirstToolStripMenuItem " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a restore based on intDatabase. For 0 or 1 it raises "RESTOREBRD" and then
    ''' "MNUFILEEXIT", in that order. For 2 it may switch accounts and then opens frmRestore
    ''' modally. When bolUsingUACSecurity is True, a first pass runs before this: it does the same
    ''' raise-and-exit for 1, and for 2 it may refuse based on the role's feature flags. Any other
    ''' intDatabase value does nothing.
    ''' </summary>
    Public Sub RestoreDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreDatabaseToolStripMenuItem.Click
        Dim f As frmRestore
        Try

46465:      If bolUsingUACSecurity = True Then

46470:          Select Case intDatabase
                    ' Under UAC the value 1 raises the restore and exit commands here and leaves
                    ' with Exit Sub, so the second Select below is never reached for it.
                    Case 1
46475:                  RaiseEvent frmMainEvent2(0, "RESTOREBRD", "")
46480:                  RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
46485:                  Exit Sub
                    ' Loads the tbldisablefeature row for the current role and stops if
                    ' disablefeature59 is False. Single quotes in the role name are doubled so it
                    ' stays inside the SQL string literal. The dataset is cleared first so rows
                    ' from an earlier check do not remain in Tables(0). If no row matches, Rows(0)
                    ' throws and the Catch reports Erl 46520.
                    Case 2
                        'Pull back roles from tbldisablefeature

                        'Exposed for RBS or CHB via Role Chk
                        'Look up the users roles in the rolechecktable
46495:                  dsCheckSecurityPermissions.Clear()
46500:                  cmdCheckSecurityPermissions.Connection = cnnhome
46505:                  cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
46510:                  daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions

46515:                  daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
46520:                  If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature59") = False Then
46525:                      System.Windows.Forms.MessageBox.Show("You do not have appropriate permissions to run a backup.  Please contact your administrator for assistance", "Permission Denied")
46530:                      Exit Sub
                        End If

46545:                  Exit Select
                End Select
            End If
46555:      Select Case intDatabase
                ' 0 and 1 take the same raise-then-exit path as the UAC branch. The value 1
                ' reaches this point only when UAC is off, because the branch above exits first.
                Case 0, 1
46560:              RaiseEvent frmMainEvent2(0, "RESTOREBRD", "")
46565:              RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")
46570:              Exit Sub
                ' Example: with intDatabase 2, UAC on, disablefeature59 True and
                ' intSystemBRBAFSetting 1, the code raises "SWITCHACCOUNTS" with "Sample" and then
                ' shows frmRestore. A setting other than 1 or 2 skips the switch and goes straight
                ' to the dialog.
                Case 2

46580:              Select Case intSystemBRBAFSetting
                        Case 1
46585:                      RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")
                        ' Both branches of the flag test raise the same "SWITCHACCOUNTS" event
                        ' with "Sample", so bolTransmittingwithACHorPosPay does not change the
                        ' outcome here.
                        Case 2
                            'BRBAF is Safe Cabinet

46595:                      If bolTransmittingwithACHorPosPay Then

46600:                          RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")
                            Else
46610:                          RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample")
                            End If

                    End Select
                    ' ShowDialog blocks until frmRestore closes. Dispose follows because a form
                    ' shown with ShowDialog is not disposed when it closes.
                    f = New frmRestore
46625:              f.ShowDialog()
46630:              f.Dispose()
            End Select
        Catch ex As Exception
46640:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.RestoreToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Together with the next handler, forwards a migration or account management command key to
    ''' the host with an empty third argument.
    ''' </summary>
    Private Sub MigrateToRemoteDesktopServicesCitrixToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Click
        Try

46655:      RaiseEvent frmMainEvent2(0, "MNUFILEMIGRATECITRIX", "")
        Catch ex As Exception
46665:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MigrateToRemoteDesktopServicesCitrixToolStripMenuItem " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub ManageUserAccountsAndSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageUserAccountsAndSettingsToolStripMenuItem.Click
        Try

46680:      RaiseEvent frmMainEvent2(0, "MNUFILEMANAGECITRIX", "")
        Catch ex As Exception
46690:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ManageUserAccountsAndSettingsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Raises "MNUTRANSMISSIONENCRYPTION", a key separate from the database encryption key used by
    ''' the two encryption handlers above.
    ''' </summary>
    Private Sub EncryptDecryptTransmissionFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncryptDecryptTransmissionFileToolStripMenuItem.Click
        Try

46705:      RaiseEvent frmMainEvent2(0, "MNUTRANSMISSIONENCRYPTION", "")
        Catch ex As Exception
46715:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EncryptDatabaseToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
