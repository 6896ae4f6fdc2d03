' Holds the connection setup, shutdown and File menu handlers of the frmMainNET user control.
' frmMaingetconnections must run before the security flags can be read, because it first has
' frmrpts.GetConnections load the account's connections. It then copies the account name into
' shared fields and reads the two security flags from rsttblPersistent2. frmMainKillEverything
' later closes the ADODB and ADO.NET connections that the rest of the class shares. Most menu
' handlers only raise frmMainEvent2 with a fixed command string so the hosting form can act, and a
' few also switch the view locally through ShowHOME, PopulateAccounts, SHOWRPTS or back2welcome.
' Every handler catches its own exceptions and shows a MsgBox made from Err.Description,
' Err.Number and Err.Erl between the global prefix and suffix strings, without rethrowing.
Imports ADODB
Imports System.Security.Principal
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Passes all six arguments unchanged to frmrpts.GetConnections, then stores the account name
    ''' in both straccountnamelabel and strComLineParameterAccountName. Because everything runs in
    ''' one Try, an exception in GetConnections skips every later step. In that case the
    ''' account-name fields, strapppath and both security flags keep whatever values they had before
    ''' the call.
    ''' </summary>
    Public Sub frmMaingetconnections(ByVal straccountnamevb6 As String, ByVal strvb6directory As String, ByVal stracctsbrdpath As String, ByVal intvb6brbaf As Integer, ByVal bolvb6achorpospay As Boolean, ByVal intvb6timeout As Integer) 'call all connection strings
13485:  Try

13490:      frmrpts.GetConnections(straccountnamevb6, strvb6directory, stracctsbrdpath, intvb6brbaf, bolvb6achorpospay, intvb6timeout)
13495:      straccountnamelabel = straccountnamevb6
13496:      strComLineParameterAccountName = straccountnamevb6
13500:      strapppath = Application.StartupPath
13505:      Select Case intDatabase
                ' A value of 1 leaves the migrate menu item as it was. Any value other than 1 or 2
                ' matches no case and also changes nothing.
                Case 1
13510:              '' do nothing
                ' A value of 2 disables the migrate item. Nothing in this class enables it again,
                ' so it stays disabled for the life of the control once set.
                Case 2
13515:              MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
13520:      End Select
            'the security mode frmSecurity saved for the account (tblPersistent2, opened by GetConnections)
13521:      bolUsingUACSecurity = rsttblPersistent2.Fields("fldRequireDesktopLogin").Value
13522:      bolUsingAccountSecurity = rsttblPersistent2.Fields("fldDisableRecordDeletions").Value
13525:  Catch ex As Exception
13530:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.frmMaingetconnections " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13535:  End Try
    End Sub

    ''' <summary>
    ''' Checks each connection's state before calling Close, so a connection that is already closed
    ''' is skipped rather than closed twice. The ADODB connections are compared with adStateClosed
    ''' and the ADO.NET ones with ConnectionState.Closed. Only cnnhomebrd is tested for Nothing. The
    ''' connections close in a fixed order: cnnpopulateaccounts, cnnAccounts, cnnhomebrd, cnnhome,
    ''' cnnSQL2, cnnhomeADODB. If any step throws, the Catch ends the sequence and every connection
    ''' after that point stays open.
    ''' </summary>
    Public Sub frmMainKillEverything()
13540:  Try
13545:      If cnnpopulateaccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then
13550:          cnnpopulateaccounts.Close()
13555:      End If
13560:      If cnnAccounts.State <> ADODB.ObjectStateEnum.adStateClosed Then
13565:          cnnAccounts.Close()
13570:      End If
13575:      If cnnhomebrd IsNot Nothing AndAlso cnnhomebrd.State <> ConnectionState.Closed Then
13580:          cnnhomebrd.Close()
13585:      End If
13590:      If cnnhome.State <> ConnectionState.Closed Then
13595:          cnnhome.Close()
13600:      End If
13605:      If cnnSQL2.State <> ConnectionState.Closed Then
13610:          cnnSQL2.Close()
13615:      End If
13620:      If cnnhomeADODB.State <> ADODB.ObjectStateEnum.adStateClosed Then
13625:          cnnhomeADODB.Close()
13630:      End If
13635:  Catch ex As Exception
13640:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.frmMainKillEverything " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13645:  End Try
    End Sub
    Private Sub OriginationAccountsMultipleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Raises MNUFILENEWACCOUNT to the host first. It then sets bolisnewaccount to True and reloads
    ''' the account list from the path in straccountsbrd, so the host is notified before the list is
    ''' rebuilt.
    ''' </summary>
    Private Sub NewAccountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewAccountToolStripMenuItem.Click
13650:  Try
13655:      RaiseEvent frmMainEvent2(0, "MNUFILENEWACCOUNT", "")
13660:      bolisnewaccount = True
13665:      PopulateAccounts(straccountsbrd)
13670:  Catch ex As Exception
13675:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.NewAccountToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13680:  End Try
    End Sub
    ''' <summary>
    ''' Follows the same sequence as the New Account handler, differing only in the command string
    ''' it raises. It also sets bolisnewaccount to True, so any code that reads that flag sees the
    ''' two menu paths as the same.
    ''' </summary>
    Private Sub OpenSelectAccountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSelectAccountToolStripMenuItem.Click
13685:  Try
13690:      RaiseEvent frmMainEvent2(0, "MNUFILEOPENSELECTACCOUNT", "")
13695:      bolisnewaccount = True
13700:      PopulateAccounts(straccountsbrd)
13705:  Catch ex As Exception
13710:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.OpenSelectAccountToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13715:  End Try
    End Sub



    ''' <summary>
    ''' Raises MNUFILEOPTSGENERAL so the host can open its options, then calls ShowHOME to return
    ''' this control to its home view. If the event handler throws, ShowHOME does not run.
    ''' </summary>
    Private Sub GeneralToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneralToolStripMenuItem.Click
13720:  Try
13725:      RaiseEvent frmMainEvent2(0, "MNUFILEOPTSGENERAL", "") 'this is handled on the form
13730:      ShowHOME()
13735:  Catch ex As Exception
13740:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.GeneralToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13745:  End Try
    End Sub

    ''' <summary>
    ''' Uses the same raise-then-ShowHOME pattern as the General options handler, with
    ''' MNUFILEOPTSTRANSMIT as the command string.
    ''' </summary>
    Private Sub TransmitToBankToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitToBankToolStripMenuItem.Click
13750:  Try
13755:      RaiseEvent frmMainEvent2(0, "MNUFILEOPTSTRANSMIT", "") 'this is handled on the form
13760:      ShowHOME()
13765:  Catch ex As Exception
13770:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.TransmitToBankToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13775:  End Try
    End Sub

    ''' <summary>
    ''' Only notifies the host and changes no view or state in this control.
    ''' </summary>
    Private Sub MaintenanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaintenanceToolStripMenuItem.Click
13780:  Try
13785:      RaiseEvent frmMainEvent2(0, "MNUFILEMAINTENANCE", "") 'this is handled on the form
13790:  Catch ex As Exception
13795:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.MaintenanceToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13800:  End Try
    End Sub

    ''' <summary>
    ''' Stores "PERIODS" in the shared strrptnamefrmmainNET field and then calls SHOWRPTS, which
    ''' takes no arguments. The report name therefore has to be assigned before the call.
    ''' </summary>
    Private Sub PeriodsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodsToolStripMenuItem.Click
13805:  Try
13810:      strrptnamefrmmainNET = "PERIODS"
13815:      SHOWRPTS()
13820:  Catch ex As Exception
13825:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.PeriodsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13830:  End Try
    End Sub

    Private Sub SecurityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Like the other event-only handlers that follow, it raises frmMainEvent2 with 0 as the first
    ''' argument and an empty third argument. The command string is the only value that
    ''' distinguishes one menu item from another.
    ''' </summary>
    Private Sub CreditCardSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreditCardSetupToolStripMenuItem.Click
13835:  Try
13840:      RaiseEvent frmMainEvent2(0, "MNUFILECREDITCARDSETUP", "") 'this is handled on the form
13845:  Catch ex As Exception
13850:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.CreditCardSetupToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13855:  End Try
    End Sub

    ''' <summary>
    ''' Event-only handler, so any behaviour for this item lives in whatever handles frmMainEvent2.
    ''' </summary>
    Private Sub ProgramsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramsToolStripMenuItem.Click
13860:  Try
13865:      RaiseEvent frmMainEvent2(0, "MNUFILEPROGRAMS", "") 'this is handled on the form
13870:  Catch ex As Exception
13875:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.ProgramsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13880:  End Try
    End Sub

    ''' <summary>
    ''' Raises no event, so the host is not told that the user returned to the welcome view. All of
    ''' the navigation happens inside back2welcome.
    ''' </summary>
    Private Sub WelcomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WelcomeToolStripMenuItem.Click
13885:  Try
13890:      back2welcome()
13895:  Catch ex As Exception
13900:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.WelcomeToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13905:  End Try
    End Sub

    ''' <summary>
    ''' Sends MNUFILEBAIFILECONVERSION and changes nothing locally.
    ''' </summary>
    Private Sub BAIFileConversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAIFileConversionToolStripMenuItem.Click
13910:  Try
13915:      RaiseEvent frmMainEvent2(0, "MNUFILEBAIFILECONVERSION", "") 'this is handled on the form
13920:  Catch ex As Exception
13925:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.BAIFileConversionToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13930:  End Try
    End Sub

    ''' <summary>
    ''' Sends MNUFILEACHFILECONVERSION and changes nothing locally.
    ''' </summary>
    Private Sub ACHFileConversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHFileConversionToolStripMenuItem.Click
13935:  Try
13940:      RaiseEvent frmMainEvent2(0, "MNUFILEACHFILECONVERSION", "") 'this is handled on the form
13945:  Catch ex As Exception
13950:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.ACHFileConversionToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13955:  End Try
    End Sub

    ''' <summary>
    ''' Sends MNUFILEEDIFILECONVERSION and changes nothing locally.
    ''' </summary>
    Private Sub EDIFileConversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EDIFileConversionToolStripMenuItem.Click
13960:  Try
13965:      RaiseEvent frmMainEvent2(0, "MNUFILEEDIFILECONVERSION", "") 'this is handled on the form
13970:  Catch ex As Exception
13975:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.EDIFileConversionToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
13980:  End Try
    End Sub

    ''' <summary>
    ''' Sends MNUFILEARCHIVERESTORE, so archive and restore both go through a single command string.
    ''' </summary>
    Private Sub ArchiveRestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchiveRestoreToolStripMenuItem.Click
13985:  Try
13990:      RaiseEvent frmMainEvent2(0, "MNUFILEARCHIVERESTORE", "") 'this is handled on the form
13995:  Catch ex As Exception
14000:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.ArchiveRestoreToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14005:  End Try
    End Sub

    ''' <summary>
    ''' The command string MNUFILEUPDATESBANKCODES is written independently of this menu item's
    ''' name. Renaming the item therefore leaves the string sent to the host unchanged.
    ''' </summary>
    Private Sub PrivateLabelServiceOnlyBankCodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrivateLabelServiceOnlyBankCodesToolStripMenuItem.Click
14010:  Try
14015:      RaiseEvent frmMainEvent2(0, "MNUFILEUPDATESBANKCODES", "") 'this is handled on the form
14020:  Catch ex As Exception
14025:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.PrivateLabelServiceOnlyBankCodesToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14030:  End Try
    End Sub

    ''' <summary>
    ''' Sends MNUFILEENTERLICENSECODES and changes nothing locally.
    ''' </summary>
    Private Sub EnterLicenseCodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterLicenseCodesToolStripMenuItem.Click
14035:  Try
14040:      RaiseEvent frmMainEvent2(0, "MNUFILEENTERLICENSECODES", "") 'this is handled on the form
14045:  Catch ex As Exception
14050:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.EnterLicenseCodesToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14055:  End Try
    End Sub

    ''' <summary>
    ''' Raises MNUFILEMIGRATETOSQL. When intDatabase is 2, frmMaingetconnections has already
    ''' disabled this item, and a disabled ToolStripMenuItem raises no Click, so the event cannot
    ''' reach the host from this menu in that case.
    ''' </summary>
    Private Sub MigrateToSQLSQLExpressToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MigrateToSQLSQLExpressToolStripMenuItem.Click
14060:  Try
14065:      RaiseEvent frmMainEvent2(0, "MNUFILEMIGRATETOSQL", "") 'this is handled on the form
14070:  Catch ex As Exception
14075:      MsgBox(strGlobalErrorString + vbNewLine & "Procedure: PRINEREX.frmMainNET.MigrateToSQLSQLExpressToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14080:  End Try

    End Sub
End Class
