' Menu handlers and helper routines for a WinForms user control: they show and close desktop
' alerts, pass period and domain values to and from a VB6 host, and start a permission-checked
' backup or restore. Many handlers do no work of their own. Instead they raise frmMainEvent2 with
' a string command key such as "UGALERTOPEN", "BACKUPBRD" or "SWITCHACCOUNTS", and the host
' decides what happens. Both alert routines share one UGAlertgeneric window-info object and one
' UGAlert control. Every method with a body catches its own exceptions and shows a MsgBox built
' from strGlobalErrorString, Err details and strGlobalErrorStringEnd, so no error reaches the
' caller.
Imports PRINEREX.Module1
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Infragistics.Win.UltraWinTabControl
Imports DevComponents.DotNetBar
Imports System.Data.Common


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region " TEST JUNK "
    ''' <summary>
    ''' Sends the "MNUCONTROLPANEL" key with a zero code and an empty argument. The click does
    ''' nothing beyond raising the event.
    ''' </summary>
    Private Sub CP2TestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CP2TestToolStripMenuItem.Click
16535:  Try
16540:      RaiseEvent frmMainEvent2(0, "MNUCONTROLPANEL", "")
            'raises a custom event on the vb6 main form which does the processing and full screen vb.net menu

16545:  Catch ex As Exception
16550:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
             "PRINEREX.frmMainNET.CP2TestToolStripMenuItem_Click " & vbCrLf & _
              Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
              strGlobalErrorStringEnd)
16555:  End Try

    End Sub
#End Region

    ''' <summary>
    ''' Serves two menu items. It calls frmMainKillEverything first, and only after that returns
    ''' does frmrpts receive the global account, directories, BRBAF setting, transmitting flag and
    ''' command timeout through GetConnections.
    ''' </summary>
    Private Sub SELDEVELToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SELDEVELToolStripMenuItem.Click, GLENNToolStripMenuItem.Click
16560:  Try

16565:      Call frmMainKillEverything()

16570:      frmrpts.GetConnections(globalstraccount, globalstrdefaultdirVB, globalstrpathbrd, globalVB6intbrbafsetting, globalVB6boltransmittingwithachorpospay, intcommandtimeout)

16575:  Catch ex As Exception
16580:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
              "PRINEREX.frmMainNET.SELDEVELToolStripMenuItem_Click " & vbCrLf & _
              Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
              strGlobalErrorStringEnd)
16585:  End Try

    End Sub


    ''' <summary>
    ''' Serves two menu items. It opens the host's folder dialog starting at a fixed reports path
    ''' and echoes whatever string comes back, even an empty one if nothing is chosen.
    ''' </summary>
    Public Sub DORDEVANToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DORDEVANToolStripMenuItem.Click, JOHNToolStripMenuItem.Click
16590:  Try

16595:      Dim strDordevanFolderPath As String = "C:\aaavb\1000\Reports"
16600:      Dim strDORDEVAN As String

16605:      strDORDEVAN = ShowFolderDialogFromVB6(strDordevanFolderPath)
16610:      MessageBox.Show(strDORDEVAN)

16615:  Catch ex As Exception
16620:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
              "PRINEREX.frmMainNET.DORDEVANToolStripMenuItem_Click " & vbCrLf & _
              Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
              strGlobalErrorStringEnd)
16625:  End Try

    End Sub
    ''' <summary>
    ''' Called with the host's current period. It stores the period and month in the shared
    ''' lngperiod and dtMonth fields, then writes the month onto the reports form's menu item. The
    ''' Date is turned into text implicitly, so the shown format follows the current culture.
    ''' </summary>
    Public Sub CHANGECURRENTPERIODTONET(ByVal lngVB6Period As Integer, ByVal dtVB6Month As Date)
16630:  Try

16635:      lngperiod = lngVB6Period
16640:      dtMonth = dtVB6Month

16645:      frmrpts.DtpToolStripMenuItem.Text = dtMonth

16650:  Catch ex As Exception
16655:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                  "PRINEREX.frmMainNET.CHANGECURRENTPERIODTONET " & vbCrLf & _
                  Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
                  strGlobalErrorStringEnd)
16660:  End Try
    End Sub

    ''' <summary>
    ''' Shows a centred alert with no image. If bolalertclose is True, the alert closes itself after
    ''' intalerttime. Otherwise it stays until CLOSEUGALERT runs. FooterText is not set here, so any
    ''' footer left on the shared UGAlertgeneric by STARTUGBRALERTwFooter still shows.
    ''' AutoCloseDelay keeps its last value when auto-close is off.
    ''' </summary>
    Public Sub STARTUGALERT(ByVal stralertCaption As String, ByVal stralerttext As String, ByVal bolalertclose As Boolean, ByVal intalerttime As Integer)
16665:  Try
16670:      UGAlertgeneric.Caption = stralertCaption
16675:      UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.Center
16680:      UGAlertgeneric.Text = stralerttext
16685:      If bolalertclose = True Then
16690:          UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.True
16695:          UGAlert.AutoCloseDelay = intalerttime
16700:      Else
16705:          UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.False
16710:      End If
16715:      UGAlert.ImageSize = New System.Drawing.Size(0, 0)
16720:      UGAlert.Show(UGAlertgeneric)

16725:  Catch ex As Exception
16730:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                  "PRINEREX.frmMainNET.STARTUGALERT " & vbCrLf & _
                   Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
            strGlobalErrorStringEnd)
16735:  End Try
    End Sub
    ''' <summary>
    ''' Same flow as STARTUGALERT, but it places the alert at the bottom right and sets a footer.
    ''' Because UGAlertgeneric is shared, the caption, text and footer set here remain for the next
    ''' alert call unless that call replaces them.
    ''' </summary>
    Public Sub STARTUGBRALERTwFooter(ByVal stralertCaption As String, ByVal stralerttext As String, ByVal bolalertclose As Boolean, ByVal intalerttime As Integer, ByVal stralertFooter As String)
16740:  Try
16745:      UGAlertgeneric.Caption = stralertCaption
16750:      UGAlertgeneric.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.BottomRight
16755:      UGAlertgeneric.FooterText = stralertFooter
16760:      UGAlertgeneric.Text = stralerttext
16765:      If bolalertclose = True Then
16770:          UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.True
16775:          UGAlert.AutoCloseDelay = intalerttime
16780:      Else
16785:          UGAlert.AutoClose = Infragistics.Win.DefaultableBoolean.False
16790:      End If
16795:      UGAlert.ImageSize = New System.Drawing.Size(0, 0)
16800:      UGAlert.Show(UGAlertgeneric)

16805:  Catch ex As Exception
16810:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                  "PRINEREX.frmMainNET.STARTUGBRALERTwFooter " & vbCrLf & _
                   Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
            strGlobalErrorStringEnd)
16815:  End Try
    End Sub
    ''' <summary>
    ''' Closes every alert window opened through UGAlert in one call, including alerts shown with
    ''' auto-close turned off.
    ''' </summary>
    Public Sub CLOSEUGALERT()
16820:  Try
16825:      UGAlert.CloseAll()

16830:  Catch ex As Exception
16835:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                  "PRINEREX.frmMainNET.CLOSEUGALERT " & vbCrLf & _
                   Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
            strGlobalErrorStringEnd)
16840:  End Try
    End Sub

    ''' <summary>
    ''' Only forwards the "UGALERTOPEN" key to the host. The alert text and timing are chosen there,
    ''' not here.
    ''' </summary>
    Private Sub UGALERTOPENToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UGALERTOPENToolStripMenuItem.Click
16845:  Try
16850:      RaiseEvent frmMainEvent2(0, "UGALERTOPEN", "")

16855:  Catch ex As Exception
16860:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
              "PRINEREX.frmMainNET.UGALERTOPENToolStripMenuItem_Click " & vbCrLf & _
              Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
              strGlobalErrorStringEnd)
16865:  End Try
    End Sub

    ''' <summary>
    ''' Only forwards the "UGALERTCLOSE" key to the host.
    ''' </summary>
    Private Sub UGALERTCLOSEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UGALERTCLOSEToolStripMenuItem.Click
16870:  Try
16875:      RaiseEvent frmMainEvent2(0, "UGALERTCLOSE", "")

16880:  Catch ex As Exception
16885:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
              "PRINEREX.frmMainNET.UGALERTCLOSEToolStripMenuItem_Click " & vbCrLf & _
              Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
              strGlobalErrorStringEnd)
16890:  End Try
    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns Object. The domain name is first stored in the
    ''' shared strdomainname field and then returned. If reading it fails, the error is shown and
    ''' the function returns whatever strdomainname held before.
    ''' </summary>
    Public Function NETGETDOMAINNAME()
16895:  Try
16900:      strdomainname = Environment.UserDomainName.ToString
16905:  Catch ex As Exception
16910:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                  "PRINEREX.frmMainNET.NETGETDOMAINNAME " & vbCrLf & _
                   Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
            strGlobalErrorStringEnd)
16915:  End Try
16920:  Return strdomainname
    End Function

    ''' <summary>
    ''' Displays the version string held in strVersionCodedEXE, with a fixed caption.
    ''' </summary>
    Private Sub ReportingGridVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportingGridVersionToolStripMenuItem.Click
16925:  Try
16930:      MessageBox.Show(strVersionCodedEXE, "Current Reporting Grid Version")

16935:  Catch ex As Exception
16940:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                  "PRINEREX.frmMainNET.ReportingGridVersionToolStripMenuItem_Click " & vbCrLf & _
                  Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
                  strGlobalErrorStringEnd)
16945:  End Try

    End Sub

    Private Sub ABANumbersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ABANumbersToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Opens the default instance of frmmatchingoptions2 modally, so this handler blocks until that
    ''' form closes.
    ''' </summary>
    Private Sub MatchingOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchingOptionsToolStripMenuItem.Click
16950:  Try

16955:      frmmatchingoptions2.ShowDialog()
16960:  Catch ex As Exception
16965:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
              "PRINEREX.frmMainNET.MatchingOptionsToolStripMenuItem_Click " & vbCrLf & _
              Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
              strGlobalErrorStringEnd)
16970:  End Try
    End Sub

    ''' <summary>
    ''' Works in two stages. First, when bolUsingUACSecurity is True and intDatabase is 2, it reads
    ''' the tbldisablefeature row for strVB6RoleName, doubling any quote (a role of Ops'Team is
    ''' queried as Ops''Team). If disablefeature59 on the first row is False, it shows a denial and
    ''' leaves. Second, it chooses the backup path by intDatabase.
    ''' </summary>
    Private Sub BackupRestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupRestoreToolStripMenuItem.Click
16975:  Try

16980:      If bolUsingUACSecurity = True Then
16985:          Select Case intDatabase
                    ' For intDatabase 0 no permission check runs before the backup step.
                    Case 0 'not on auth table even though i built it OPEN ALREADY
                    ' For intDatabase 1 the check is also skipped. Case 3 likewise has no check.
                    Case 1 '?? doesnt matter for correctional

16990:              Case 2 'we are checking above that they even have permission
                        ' FIRST LETS CHECK TO SEE IF THEY EVEN HAVE PERMISSION TO BACKUP!
16995:                  dsCheckSecurityPermissions.Clear()  'clear the dsA
17000:                  cmdCheckSecurityPermissions.Connection = cnnhome
17005:                  cmdCheckSecurityPermissions.CommandText = ("Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'")
17010:                  daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
17015:                  daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
17020:                  If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature59") = False Then
17025:                      MessageBox.Show("You do not have appropriate permissions to run a backup.  Please contact your administrator for assistance", "Permission Denied")
17030:                      Exit Sub
17035:                  End If
17040:
17045:              Case 3

                End Select
17050:      End If
17055:      Select Case intDatabase
                ' For these two values the backup is handed to the host through "BACKUPBRD", and
                ' Exit Sub means the teardown, account switch and dialog below never run. For
                ' intDatabase 3 nothing happens at all.
                Case 0, 1 '!!! I had to make one for this because ill put it through mainevent2 to backup from vb6
17060:              RaiseEvent frmMainEvent2(0, "BACKUPBRD", "") 'everything is built around the brd database
17065:              Exit Sub

17070:          Case 2   'BACKUP RESTORE

17075:              frmMainKillEverything()
17080:              Select Case intSystemBRBAFSetting
                        ' For setting 1, and for setting 2 with the transmitting flag either True
                        ' or False, the same "SWITCHACCOUNTS" event with "Sample" is raised. Any
                        ' other setting value skips the switch but still opens the dialog.
                        Case 1    '//END
17085:                      RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample") 'need this result here
17090:                  Case 2 'dual wieldin here
17095:                      If bolTransmittingwithACHorPosPay = True Then
17100:                          RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample") 'need this result here
17105:                      Else
17110:                          RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", "Sample") 'need this result here
17115:                      End If
17120:              End Select

                    ' A new form is created on each click. It is disposed right after ShowDialog
                    ' returns, because a form shown modally is only hidden when closed, not
                    ' disposed.
                    Dim frmBackupRestore1 As New frmBackupRestore
                    'since all the databases will have now been swithed to "Sample all our account select
                    'will have to be happening on the account we just switched too. switch backup will need to 
                    'switch back to the sandbox account.
17125:              frmBackupRestore1.ShowDialog()
17130:              frmBackupRestore1.Dispose()



17135:          Case 3

            End Select

        Catch ex As Exception
17140:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & _
                  "PRINEREX.frmMainNET.BackupRestoreToolStripMenuItem_Click " & vbCrLf & _
                  Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & _
                  strGlobalErrorStringEnd)
17145:  End Try
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreToolStripMenuItem.Click

    End Sub

End Class
