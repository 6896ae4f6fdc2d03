' Connects the menu of this user control to the rest of the application and takes in values pushed
' to it through public methods. Some menu handlers set Module1.strrptnamefrmmainNET and then call
' SHOWRPTS, so the report name must be set before that call. The other handlers raise
' frmMainEvent2 with 0, an upper-case command string and an empty string, leaving the work to
' whatever handles that event. The public Pass* methods copy their arguments into module-level
' variables that other code reads later. Every method catches its own exceptions and shows them in
' a MsgBox, so no error reaches the caller.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports System.IO
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Documents.Excel
Imports System.Drawing.Color
Imports System.Drawing.Font
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.Diagnostics
Imports Microsoft.Win32

Imports System.Runtime.InteropServices


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    'in order to use this variables accross modules, used Module1.blah = blah    to acces


    Private Sub EditListingToolStripMenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles EditListingToolStripMenuItem3.Click
        ' Selects the transfers edit listing by name and shows it through the shared report path
        ' instead of raising frmMainEvent2.
        Try

            Module1.strrptnamefrmmainNET = "EDITTRANSFERS"

            SHOWRPTS()

        Catch ex As Exception
            ' The same message layout is used in every handler here: the global prefix and suffix
            ' strings wrap the procedure name, the error description, the number and Erl.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditListingToolStripMenuItem3_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    Private Sub MakeATransferToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MakeATransferToolStripMenuItem.Click
        ' Handing the command to the frmMainEvent2 listeners means the transfer itself is done
        ' outside this control.
        Try
            'call vb6 code in frmTransferEditListing2.frm
            RaiseEvent frmMainEvent2(0, "MNUEDITTRANSFERMAKETRANSFER", "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MakeATransferToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Shuts down the whole application rather than only hiding this control.
    ''' </summary>
    Public Sub frmMainNetKILL()
        Try
            'to kill entire frm when vb6 frm closes - like quit vb6 code - not minamize
            frmrpts.Dispose()
            ' frmrpts is disposed before Application.Exit. If Dispose throws, the exit is skipped
            ' and only the error box appears.
            Application.Exit()

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.frmMainNetKILL " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub

    Private Sub mnuFileACHSetup_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileACHSetup.Click
        Try

            ' UCase turns the menu name into the command string "MNUFILEACHSETUP", which matches
            ' the upper-case form the other handlers pass.
            RaiseEvent frmMainEvent2(0, UCase("mnuFileACHSetup"), "")

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuFileACHSetup_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub


    Private Sub mnuImportGLData_Click(sender As System.Object, e As System.EventArgs) Handles mnuImportGLData.Click
        Try

            ' Sends "MNUIMPORTGLDATA" to the frmMainEvent2 listeners.
            RaiseEvent frmMainEvent2(0, UCase("mnuImportGLData"), "")

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuImportGLData_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


    Private Sub mnuImportBank_Click(sender As System.Object, e As System.EventArgs) Handles mnuImportBank.Click
        Try

            ' The command sent is "MNUIMPORTBANKDATA", which is not the same as this handler's
            ' menu name, so the listeners must check for that exact string.
            RaiseEvent frmMainEvent2(0, UCase("mnuImportBankData"), "")

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.mnuImportBank_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub


    ''' <summary>
    ''' Public entry point that takes a report name. PassVBVariablestoNET also calls it after
    ''' storing its values.
    ''' </summary>
    Public Sub LoadRPTVB6(ByVal strrpt As String)
        'from pass from vb6 command - then loads rpt or rptset
        Try
            'call from vb6 by strRegistrySetupVariables(3)
            'loads right report  2 ways passed value or recursively

            Module1.strrptnamefrmmainNET = strrpt
            ' SHOWRPTS reads the report name from Module1.strrptnamefrmmainNET, so the assignment
            ' on the line before must stay ahead of this call.
            SHOWRPTS()  'show form in frmrpts

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.LoadRPTVB6 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Has no declared return type, so under Option Strict Off it returns Object. Callers get a
    ''' String path or Nothing.
    ''' </summary>
    Public Function GetSpecialPath()
        'for the IPWorks SSH syntax for the public reg file for key storage
        Try

            ' The startup timing log records the current time of day in arrTimer at slot
            ' intTimerCounter and shows it only when bolTimerMode is True.
            tmStartupTimer09 = DateTime.Now.TimeOfDay.ToString
            strTimerString = "Start of frmMainNet.GetSpecialPath - counter = " & intTimerCounter & " time: " & tmStartupTimer09
            arrTimer(intTimerCounter) = strTimerString
            If bolTimerMode = True Then
                MsgBox(strTimerString)
            End If
            ' The counter climbs only up to 31 and then stops. For example, at 30 the entry goes
            ' into slot 30 and the counter becomes 31; from then on, every entry overwrites slot
            ' 31.
            If intTimerCounter > 30 Then
            Else
                intTimerCounter = intTimerCounter + 1
            End If
            strTimerString = ""


            ' Environment.GetEnvironmentVariable returns Nothing when "public" is not defined, so
            ' callers can receive Nothing even when no error occurs.
            Return System.Environment.GetEnvironmentVariable("public")

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.GetSpecialPath " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            ' Nothing is returned after the error box, so callers cannot tell an exception from a
            ' missing variable.
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Stores the values the report needs before loading it. Only VBint1 and VBint2 are used, and
    ''' only for one report name.
    ''' </summary>
    Public Sub PassVBVariablestoNET(ByVal VBstr1 As String, ByVal VBint1 As Integer, ByVal VBint2 As Integer, ByVal VBdate1 As DateTime)
        'probably just pass last imported sourceseq - when getting  report to run as disposition
        'this way can tell what to look for - id run last period or with a specific date
        Try
            'all variables used to store are in Module1
            Select Case VBstr1
                ' The string is used both to choose this case and as the report name given to
                ' LoadRPTVB6. It is compared exactly, so "suspect records" would fall to Case
                ' Else.
                Case "Suspect Records"

                    ' The two source sequence numbers go into module variables first, so the
                    ' report opened by LoadRPTVB6 below can read them.
                    lngLastSourceseqReconciledBank = VBint1
                    lngLastSourceseqReconciledGL = VBint2

                    'load report
                    LoadRPTVB6(VBstr1)
                ' Any other report name does nothing here: no values are stored and no report is
                ' loaded.
                Case Else

            End Select

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PassVBVariablestoNET " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

        End Try
    End Sub

    ''' <summary>
    ''' Copies license and registration details into Module1 so later license checks can read them
    ''' there instead of needing these arguments passed in again.
    ''' </summary>
    Public Sub PassLicenseInfo(ByVal bollicensed As Boolean, ByVal intbrlevel As Integer, ByVal intbpplevel As Integer, ByVal intachlevel As Integer, ByVal intfuturelevel As Integer, ByVal intnumaccts As Integer, ByVal strregid As String, ByVal strregpwd As String, ByVal intlicenseplatfrom As Integer, ByVal intServicePackNumber As Integer)
        'load all variables relating to pplication to do license checks
        Try

            ' Uses the same timing log pattern as GetSpecialPath. It shares intTimerCounter, so
            ' the two calls fill slots in whatever order they are made.
            tmStartupTimer12 = DateTime.Now.TimeOfDay.ToString
            strTimerString = "Start of frmMainNet.PassLicenseInfo - counter = " & intTimerCounter & " time: " & tmStartupTimer12
            arrTimer(intTimerCounter) = strTimerString
            If bolTimerMode = True Then
                MsgBox(strTimerString)
            End If
            If intTimerCounter > 30 Then
            Else
                intTimerCounter = intTimerCounter + 1
            End If
            strTimerString = ""


            ' Each assignment overwrites the earlier value, so the most recent call decides the
            ' license state.
            Module1.bolisregistered = bollicensed
            Module1.intBRlicense = intbrlevel
            Module1.intBPPlicense = intbpplevel
            Module1.intACHlicense = intachlevel
            Module1.intfuturelicense = intfuturelevel
            Module1.intlicenseaccts = intnumaccts
            Module1.strlicenseid = strregid
            Module1.strlicensepwd = strregpwd
            ' intlicenseplatfrom is not stored. The platform is taken from the password argument
            ' below.
            Module1.intServicePackNumberGlobal = intServicePackNumber

            'registered acct id followed by the platform id (1 or 3) - meaning ole automation or web paying else 2
            Module1.strregplatform = Strings.Left(strregpwd, 1)

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PassLicenseInfo " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the global flag that other code checks to decide whether to close the SSH form.
    ''' </summary>
    Public Sub PassSSHNETCloseForm(ByVal bolSSHNETCloseForm As Boolean)
        'set to false when clicking on force a connecction (one is open but it will close and reopen)
        Try

            ' Only the value from the latest call is kept.
            bolSSHNETCloseFormGLOBAL = bolSSHNETCloseForm

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PassSSHNETCloseForm " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Stores whether an account is loaded and how many trial days remain, for other code to read.
    ''' </summary>
    Public Sub PassAccountLoaded(ByVal bolacctloaded As Boolean, ByVal intdaysleft As Integer)
        'can disable stuff if not loaded
        Try

            ' Both values are overwritten together, so they always come from the same call.
            bolisaccountloaded = bolacctloaded
            inttrialdaysleft = intdaysleft

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PassAccountLoaded " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Sends "SHOWCLASSICREPORTING" to the frmMainEvent2 listeners.
    ''' </summary>
    Private Sub ClassicReportingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ClassicReportingToolStripMenuItem.Click
        Try
            'call vb6 code in clsReporting2 - show classic reporting for indvidual duped out rpts
            RaiseEvent frmMainEvent2(0, UCase("SHOWCLASSICREPORTING"), "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ClassicReportingToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Sends "MNURECONCILIATIONREPORT" to the frmMainEvent2 listeners.
    ''' </summary>
    Private Sub ReconciliationReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ReconciliationReportToolStripMenuItem.Click
        Try
            'call vb6 code in clsReporting2 - show combined rpt    frmReconcilationNetRec.frm file to hold tabs year/tabs by month
            RaiseEvent frmMainEvent2(0, UCase("MNURECONCILIATIONREPORT"), "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReconciliationReportToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


    ''' <summary>
    ''' Sends "MNURECONCILIATION1STPERIODWIZARD" to the frmMainEvent2 listeners.
    ''' </summary>
    Private Sub StPeriodOutOfBalanceWizardToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StPeriodOutOfBalanceWizardToolStripMenuItem.Click
        Try
            'call vb6 code in clsReporting2 - show wizard
            RaiseEvent frmMainEvent2(0, UCase("MNURECONCILIATION1STPERIODWIZARD"), "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.StPeriodOutOfBalanceWizardToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


    ''' <summary>
    ''' Should be paired with IMPORTPOPUPOFF around an import. The alert set up here has no close
    ''' button and no auto-close, so the user cannot dismiss it.
    ''' </summary>
    Public Sub IMPORTPOPUPON()
        Try
            'pops up a warning on imports
            igalertimport.ScreenPosition = Infragistics.Win.Misc.ScreenPosition.BottomCenter
            igalertimport.Caption = "Please do not switch applications until the Import has finished."
            ' With AutoClose off, the alert stays up for the whole import however long it takes.
            UltraDesktopAlertMAIN.AutoClose = DefaultableBoolean.False
            UltraDesktopAlertMAIN.AllowMove = DefaultableBoolean.False
            UltraDesktopAlertMAIN.CloseButtonVisible = DefaultableBoolean.False
            ' The red background is set on the alert component, so other alerts it shows are red
            ' as well.
            UltraDesktopAlertMAIN.Appearance.BackColor = Red
            'Show the desktop alert.
            UltraDesktopAlertMAIN.Show(igalertimport)
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.IMPORTPOPUPON " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the import alert.
    ''' </summary>
    Public Sub IMPORTPOPUPOFF()
        Try
            'close the popup
            UltraDesktopAlertMAIN.CloseAll()

        Catch ex As Exception
            ' If CloseAll throws, the error box is shown and the import alert may still be on
            ' screen.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.IMPORTPOPUPOFF " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


End Class
