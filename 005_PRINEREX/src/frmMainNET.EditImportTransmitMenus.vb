' Handles clicks on the File, Edit, Import and Transmit/Email menu items of the frmMainNET user
' control, and does little of the work itself. Most handlers raise frmMainEvent2 with 0, a command
' string and an empty string, so whatever subscribes to that event does the real work. Report
' items instead put a report name in the shared strrptnamefrmmainNET field and then call SHOWRPTS,
' so the name must be assigned before that call. Transmit items choose a path from fields of the
' rsttblPersistent recordset. Every handler catches its own exception and shows a message box that
' includes Err.Erl, the numeric label of the failing line, and nothing is rethrown to the menu.
Imports INTEROPFORMTOOLSlib
Imports PRINEREX.Module1
Imports System.Data.SqlClient
Imports ADODB
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.IO


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    '--------------------START FILE MENU----------------------
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
14085:  Try
14090:      RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")

14095:  Catch ex As Exception
14100:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ExitToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14105:  End Try

    End Sub

    ''' <summary>
    ''' Passes the MNUEDITACHADDRECORD command to the frmMainEvent2 subscribers; no state on this
    ''' control is changed here.
    ''' </summary>
    Private Sub AddRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddRecordsToolStripMenuItem.Click
14110:  Try
14115:      RaiseEvent frmMainEvent2(0, "MNUEDITACHADDRECORD", "")

14120:  Catch ex As Exception
14125:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AddRecordsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14130:  End Try

    End Sub

    ''' <summary>
    ''' Picks the untransmitted-records report from the fldCTX_EDI_Import flag on the current
    ''' rsttblPersistent row and then opens it through SHOWRPTS. A True flag stores "Untransmitted
    ''' CTX Records", and any other value stores "ACHUNTRANS". If the field read fails, SHOWRPTS is
    ''' skipped and only the error box appears.
    ''' </summary>
    Private Sub EditUntransmittedRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditUntransmittedRecordsToolStripMenuItem.Click
14135:  Try
14140:      If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
14145:          strrptnamefrmmainNET = "Untransmitted CTX Records"
14150:      Else
14155:          strrptnamefrmmainNET = "ACHUNTRANS"
14160:      End If

14165:      Call SHOWRPTS()

14170:  Catch ex As Exception
14175:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditUntransmittedRecordsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14180:  End Try

    End Sub

    ''' <summary>
    ''' Passes the MNUEDITACHADDCEV command through frmMainEvent2 and leaves all handling to the
    ''' subscribers.
    ''' </summary>
    Private Sub AddNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem.Click
14185:  Try
14190:      RaiseEvent frmMainEvent2(0, "MNUEDITACHADDCEV", "")

14195:  Catch ex As Exception
14200:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.AddNewToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14205:  End Try

    End Sub

    ''' <summary>
    ''' Opens the profile listing by setting the shared report name to ALLPROFILES and then calling
    ''' SHOWRPTS, which reads that name.
    ''' </summary>
    Private Sub EditListingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditListingToolStripMenuItem.Click
14210:  Try
14215:      strrptnamefrmmainNET = "ALLPROFILES"
14220:      Call SHOWRPTS()

14225:  Catch ex As Exception
14230:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditListingToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14235:  End Try

    End Sub

    ''' <summary>
    ''' Works the same way as the listing item above but stores TXPGOVT, so the two items differ
    ''' only in the report name that SHOWRPTS sees.
    ''' </summary>
    Private Sub EditListingToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditListingToolStripMenuItem1.Click
14240:  Try
14245:      strrptnamefrmmainNET = "TXPGOVT"
14250:      Call SHOWRPTS()

14255:  Catch ex As Exception
14260:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.EditListingToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14265:  End Try

    End Sub


    '--------------------START IMPORT MENU----------------------
    Private Sub TransactionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransactionsToolStripMenuItem.Click
14270:  Try
14275:      RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONS", "")
14280:      ShowHOME()

14285:  Catch ex As Exception
14290:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransactionsToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14295:  End Try

    End Sub

    ''' <summary>
    ''' Raises MNUIMPORTTRANSACTIONSCTX and then calls ShowHOME. RaiseEvent runs every subscriber
    ''' before it returns, so the home view is shown only after the import handlers have finished.
    ''' If a subscriber throws, ShowHOME is skipped.
    ''' </summary>
    Private Sub TransactionsCTXEDIToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransactionsCTXEDIToolStripMenuItem.Click
14300:  Try
14305:      RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONSCTX", "")

14310:      ShowHOME()
14315:  Catch ex As Exception
14320:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransactionsCTXEDIToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14325:  End Try

    End Sub

    Private Sub CustomersEmpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomersEmpToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Passes MNUIMPORTACHFILERETURN through frmMainEvent2. Unlike the transaction imports, this
    ''' handler does not call ShowHOME afterwards.
    ''' </summary>
    Private Sub ReturnFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnFileToolStripMenuItem.Click
14330:  Try
14335:      RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILERETURN", "")

14340:  Catch ex As Exception
14345:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReturnFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14350:  End Try

    End Sub

    ''' <summary>
    ''' Passes MNUIMPORTACHFILEACHFILE through frmMainEvent2 with no follow-up call on this control.
    ''' </summary>
    Private Sub ACHFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACHFileToolStripMenuItem.Click
14355:  Try
14360:      RaiseEvent frmMainEvent2(0, "MNUIMPORTACHFILEACHFILE", "")

14365:  Catch ex As Exception
14370:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ACHFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14375:  End Try

    End Sub

    ''' <summary>
    ''' Passes MNUIMPORTPERIODLIST through frmMainEvent2 and does nothing else here.
    ''' </summary>
    Private Sub PeriodListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodListToolStripMenuItem.Click
14380:  Try
14385:      RaiseEvent frmMainEvent2(0, "MNUIMPORTPERIODLIST", "")

14390:  Catch ex As Exception
14395:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.PeriodListToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14400:  End Try

    End Sub

    ''' <summary>
    ''' Passes MNUIMPORTCOLUMNMAPPINGTEMPLATE through frmMainEvent2 and does nothing else here.
    ''' </summary>
    Private Sub ColumnMappingTemplateImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColumnMappingTemplateImportToolStripMenuItem.Click
14405:  Try
14410:      RaiseEvent frmMainEvent2(0, "MNUIMPORTCOLUMNMAPPINGTEMPLATE", "")

14415:  Catch ex As Exception
14420:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ColumnMappingTemplateImportToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14425:  End Try

    End Sub

    Private Sub CustomImportMenuSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomImportMenuSetupToolStripMenuItem.Click

    End Sub

    Private Sub JOHNTESTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    '--------------------END IMPORT MENU----------------------
    ''''' START TRANSMIT EMAIL MENU  *****************************************************************************


    Private Sub ReportsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportsToolStripMenuItem1.Click
14430:  Try
14435:      If intSystemBRBAFSetting = 1 Then
14440:          frmrpts.ddsitelisting.Visible = False
14445:      Else
14450:      End If

            ' Clears the shared report name so that SHOWRPTS gets an empty value and not a name
            ' left behind by an earlier menu item. Every other report item sets a name just before
            ' it calls SHOWRPTS. When intSystemBRBAFSetting is 1, the ddsitelisting control on
            ' frmrpts has already been hidden by this point.
            strrptnamefrmmainNET = ""

14455:      Call SHOWRPTS()

14460:  Catch ex As Exception
14465:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReportsToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14470:  End Try

    End Sub

    ''' <summary>
    ''' Decides between raising FIDELITYTRANSMIT and calling ShowTransmit by reading CustomCode on
    ''' the current rsttblPersistent row. AndAlso stops evaluation when the field is DBNull, so a
    ''' null value never reaches the numeric comparison. Only a non-null value equal to 245 raises
    ''' the event; null or any other value goes to ShowTransmit.
    ''' </summary>
    Private Sub TransmitToBankToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitToBankToolStripMenuItem1.Click

14475:  Try
14480:      If Not IsDBNull(rsttblPersistent.Fields("CustomCode").Value) AndAlso rsttblPersistent.Fields("CustomCode").Value = 245 Then
14485:          RaiseEvent frmMainEvent2(0, "FIDELITYTRANSMIT", "")
14490:      Else
14495:          ShowTransmit()
14500:      End If

14505:  Catch ex As Exception
14510:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.TransmitToBankToolStripMenuItem1_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14515:  End Try

    End Sub

    ''' <summary>
    ''' Branches on PosPayTransmitMethod. When it equals "FTP", the RETRANSMIT report opens through
    ''' SHOWRPTS. Any other value shows a notice and then opens Windows Explorer on the Archive
    ''' folder under strdefaultdir. The notice says ACH files when bolTransmittingwithACHorPosPay is
    ''' True and Positive Pay files otherwise. The folder path is built by simple concatenation, so
    ''' strdefaultdir must end with a backslash. For example, "C:\App\" gives "C:\App\Archive\",
    ''' while "C:\App" would give "C:\AppArchive\". Because MessageBox.Show blocks, Explorer starts
    ''' only after the user closes the notice.
    ''' </summary>
    Private Sub ReTransmitAFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReTransmitAFileToolStripMenuItem.Click
14520:  Try
14525:      If rsttblPersistent.Fields("PosPayTransmitMethod").Value = "FTP" Then
14530:          strrptnamefrmmainNET = "RETRANSMIT"
14535:          Call SHOWRPTS()
14540:      Else

14545:          If bolTransmittingwithACHorPosPay = True Then   'we are using ACH
14550:              MessageBox.Show("The system will open a new window displaying all ACH files created on this workstation.  You may upload/transmit any of these ACH files to your bank as needed.  Please press ‘Ok’ to continue.", "Re-Transmit ACH File")
14555:          Else
14560:              MessageBox.Show("The system will open a new window displaying all Positive Pay files created on this workstation.  You may upload/transmit any of these Positive Pay files to your bank as needed.  Please press ‘Ok’ to continue.", "Re-Transmit Positive Pay File")
14565:          End If

14570:          Dim psi As New ProcessStartInfo("explorer")

14575:          psi.Arguments = strdefaultdir & "Archive\"
14580:          Process.Start(psi)

14585:      End If


14590:  Catch ex As Exception
14595:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.ReTransmitAFileToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14600:  End Try

    End Sub

    ''' <summary>
    ''' Passes MNUTRANSMITEMAILMARKUNMARK through frmMainEvent2. Any marking or unmarking of records
    ''' happens in the subscribers.
    ''' </summary>
    Private Sub MarkUnmarkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkUnmarkToolStripMenuItem.Click
14605:  Try
14610:      RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILMARKUNMARK", "")

14615:  Catch ex As Exception
14620:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.MarkUnmarkToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14625:  End Try

    End Sub

    ''' <summary>
    ''' Passes MNUTRANSMITEMAILSEND through frmMainEvent2. Any error that reaches this Catch is
    ''' reported under this procedure's name and its Err.Erl label.
    ''' </summary>
    Private Sub SendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripMenuItem.Click
14630:  Try
14635:      RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSEND", "")

14640:  Catch ex As Exception
14645:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SendToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14650:  End Try

    End Sub

    ''' <summary>
    ''' Passes MNUTRANSMITEMAILSETUP through frmMainEvent2, and the email setup is left to whatever
    ''' handles that command.
    ''' </summary>
    Private Sub SetupEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupEmailToolStripMenuItem.Click
14655:  Try
14660:      RaiseEvent frmMainEvent2(0, "MNUTRANSMITEMAILSETUP", "")

14665:  Catch ex As Exception
14670:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.SetupEmailToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & _
                  "Error Number: " & Err.Number & vbCrLf & _
                  "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

14675:  End Try

    End Sub

End Class
