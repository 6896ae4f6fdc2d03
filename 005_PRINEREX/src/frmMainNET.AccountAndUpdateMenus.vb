Imports System.IO

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "Import/Export Right Click Menu"

    ''' <summary>
    ''' The wait cursor is set before the event is raised, so it shows while the listener of
    ''' frmMainEvent2 handles QBTEST. The leading 0 and the empty third argument are passed the same
    ''' way by the other menu handlers here that raise this event.
    ''' </summary>
    Private Sub QuickBooksIntegrationToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles QuickBooksIntegrationToolStripMenuItem.Click

45365:  Try

45370:      Cursor.Current = Cursors.WaitCursor

45375:      RaiseEvent frmMainEvent2(0, "QBTEST", "") 'QuickBooksAE.vbp

45380:      Exit Sub
        Catch ex As Exception
45385:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.QuickBooksIntegrationToolStripMenuItem_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45390:
        End Try

    End Sub


    Private Sub QuickBooksToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles QuickBooksToolStripMenuItem.Click
        'Import QuickBooks and Sage 50

    End Sub

    ''' <summary>
    ''' The grid is loaded before the dialog opens, so the form shows current data. ShowDialog is
    ''' modal and blocks this handler until the dialog closes.
    ''' </summary>
    Private Sub CreateRecurringTransactionsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuCreateRecurringTransactionsToolStripMenuItem.Click

45395:  Try

45400:      frmRecurring2.LoadRecurringGrid()

45405:      frmRecurring2.ShowDialog()

45410:      Exit Sub
        Catch ex As Exception
45415:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.CreateRecurringTransactionsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45420:
        End Try

    End Sub

    ''' <summary>
    ''' At the moment SHOWRPTS runs, these values are left with the pre-note flag True, the
    ''' recurring flag False and the report name "RECURPRENOTES".
    ''' </summary>
    Private Sub mnuCreatePrenotesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuCreatePrenotesToolStripMenuItem.Click

45425:  Try

45430:      bolRecurringMenuClicked = False
45435:      bolPreNoteMenuClicked = True
45440:      strrptnamefrmmainNET = "RECURPRENOTES"

45445:      SHOWRPTS()

45450:      Exit Sub
        Catch ex As Exception
45455:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.mnuCreatePrenotesToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45460:
        End Try

    End Sub

    ''' <summary>
    ''' Only the reversals flag and the report name are set before SHOWRPTS runs. Unlike the
    ''' pre-notes handler, it leaves bolRecurringMenuClicked and bolPreNoteMenuClicked as earlier
    ''' menu clicks left them.
    ''' </summary>
    Private Sub mnuCreateReversalsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuCreateReversalsToolStripMenuItem.Click

45465:  Try

45470:      bolShowReversalsRptsMenu = True
45475:      strrptnamefrmmainNET = "All Records"

45480:      SHOWRPTS()

45485:      Exit Sub
        Catch ex As Exception
45490:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.mnuCreateReversalsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45495:
        End Try

    End Sub

    ''' <summary>
    ''' Forwards the ACH merge command to the listener. The procedure name in the error message
    ''' differs from this handler's own name.
    ''' </summary>
    Private Sub ACHMergeToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ACHMergeToolStripMenuItem1.Click

45500:  Try

45505:      RaiseEvent frmMainEvent2(0, "MNUFILEACHMERGE", "")

45510:      Exit Sub
        Catch ex As Exception
45515:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ACHFileMergeStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45520:
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same load-then-show order as the recurring transactions handler, this time for
    ''' the QuickPay grid and dialog.
    ''' </summary>
    Private Sub mnuEditQuickPay_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditQuickPay.Click

45525:  Try

45530:      frmQuickPay2.LoadQPGrid()

45535:      frmQuickPay2.ShowDialog()

45540:      Exit Sub
        Catch ex As Exception
45545:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.mnuEditQuickPay_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45550:
        End Try

    End Sub

    ''' <summary>
    ''' Forwards the record-classification command to the listener.
    ''' </summary>
    Private Sub CategorizeRecordsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CategorizeRecordsToolStripMenuItem.Click

45555:  Try

45560:      RaiseEvent frmMainEvent2(0, "MNUMATCHINGRECORDCLASSIFY", "")

45565:      Exit Sub
        Catch ex As Exception
45570:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.CategorizeRecordsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45575:
        End Try

    End Sub

    ''' <summary>
    ''' Raises the same command as CopySettingsDataFromAnotherAccountToolStripMenuItem_Click, so
    ''' both menu entries lead to the same action.
    ''' </summary>
    Private Sub CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem.Click

45580:  Try

45585:      RaiseEvent frmMainEvent2(0, "MNUIMPORTSETTINGSPLUS", "")

45590:      Exit Sub
        Catch ex As Exception
45595:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45600:
        End Try

    End Sub

    ''' <summary>
    ''' Raises the delete-account command with no prompt here, so any confirmation has to come from
    ''' the listener.
    ''' </summary>
    Private Sub DeleteAccountToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteAccountToolStripMenuItem.Click

45605:  Try

45610:      RaiseEvent frmMainEvent2(0, "MNUFILEDELETEACCOUNT", "")

45615:      Exit Sub
        Catch ex As Exception
45620:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.DeleteAccountToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45625:
        End Try

    End Sub

    ''' <summary>
    ''' Raises the same command as the "settings and profiles" entry, so both menu entries behave
    ''' identically.
    ''' </summary>
    Private Sub CopySettingsDataFromAnotherAccountToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopySettingsDataFromAnotherAccountToolStripMenuItem.Click

45630:  Try

45635:      RaiseEvent frmMainEvent2(0, "MNUIMPORTSETTINGSPLUS", "")

45640:      Exit Sub
        Catch ex As Exception
45645:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.CopySettingsDataFromAnotherAccountToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45650:
        End Try

    End Sub

    Private Sub MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Click



    End Sub

    ''' <summary>
    ''' The update runs in this order. It reads a service pack number from a text file on the web
    ''' and compares it with intServicePackNumberGlobal. If the number is higher, it downloads a zip
    ''' named after the running version into the Reports folder. It then checks that the zip exists
    ''' and has more than one byte, extracts it into Reports, starts FinishUpdateNET.exe, and raises
    ''' MNUFILEEXIT so this program closes and the helper can finish. Any failure before the
    ''' download ends in the outer Catch and installs nothing.
    ''' </summary>
    Private Sub AutoUpdateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AutoUpdateToolStripMenuItem.Click

45655:  Try

            'CHECK FOR SERVICE PACK UPDATES
            'BETA VERSION

            'Create web request, which will look for response
45660:      Dim strServicePackUpdatePath As String = "http://vendor.example/spbuild201401.txt"

45665:      Dim myHttpWebRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create(strServicePackUpdatePath)

            ''Get response
45695:      Dim r As System.Net.HttpWebResponse = myHttpWebRequest.GetResponse
45700:      Dim receiveStream As Stream = r.GetResponseStream
            'Pipe the stream to a higher level stream reader with the required encoding format.
45705:      Dim readStream As StreamReader = New StreamReader(receiveStream)
45710:      Dim newupdatenumber As String = readStream.ReadToEnd
            ' The reader and response are closed before the text is turned into a number. The next
            ' statement converts the string to Integer implicitly, so non-numeric text throws into
            ' the outer Catch. If the server returns "12" and the installed number is 12, the user
            ' is told they are current. If it returns "13", the update goes ahead.
            readStream.Close()
            r.Close()
45715:      Dim updatenumber As Integer = newupdatenumber

45720:      If updatenumber <= intServicePackNumberGlobal Then
45725:          MessageBox.Show("You are current with your service pack.", "No New Updates")
45730:          Exit Sub
            End If

45745:      Cursor.Current = Cursors.WaitCursor

            'OK, at this point we know there is a service pack update.  Update EXE to the latest version
            'Download all files and reports from the last service pack update.

45750:      Dim strversionstring As String
45755:      strversionstring = Replace(strVersionCodedEXE, ".", "")

45760:      STARTUGALERT("Please wait", "The software will close and re-start (approx. 2 minutes).", True, 7000)

45765:      strversionstring = LSet(strversionstring, 6)

45775:      Dim strServicePackUpdate As String = "http://www.vendor.example/updates/updates_" & strversionstring & ".zip"

            Dim getstream As System.IO.FileStream
45780:      getstream = New FileStream(strdefaultdir & "Reports\updates_" & strversionstring & ".zip", FileMode.Create)

45785:      Http1.URL = strServicePackUpdate
45790:      Http1.SetDownloadStream(getstream)

45795:      Try
45800:          Http1.Get(Http1.URL)

            Catch ex As Exception
45810:          If Err.Number = 5 Then 'No file
45815:              Cursor.Current = Cursors.Default

45820:              MsgBox("Your service pack is up to date.")
45825:              Err.Clear()
45830:              Exit Sub
                Else
45840:              Cursor.Current = Cursors.Default

45845:              MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ServicePackToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

45850:              Exit Sub
                End If
            End Try

45865:      Zip1.ArchiveFile = strdefaultdir & "Reports\updates_" & strversionstring & ".zip"
45870:      Zip1.ExtractToPath = strdefaultdir & "Reports\"

45875:      If System.IO.File.Exists(strdefaultdir & "Reports\updates_" & strversionstring & ".zip") Then
45880:          Dim fi100 As New IO.FileInfo(strdefaultdir & "Reports\updates_" & strversionstring & ".zip")

45885:          If fi100.Length <= 1 Then
45890:              Cursor.Current = Cursors.Default

45895:              MessageBox.Show("The download was interrupted.  Please try again", "Download Error")
45900:              Exit Sub
                End If
            Else
45915:          Cursor.Current = Cursors.Default

45920:          MessageBox.Show("The download was interrupted.  Please try again", "Download Error")
45925:          Exit Sub
            End If


45935:      Zip1.ExtractAll()

45940:      Cursor.Current = Cursors.Default

45945:      Process.Start(Application.StartupPath & "\FinishUpdateNET.exe")

45950:      RaiseEvent frmMainEvent2(0, "MNUFILEEXIT", "")

45955:      Exit Sub
        Catch ex As Exception
45960:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AutoUpdateToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45965:
        End Try

    End Sub

    ''' <summary>
    ''' Opens the manual service pack dialog modally. The automatic path above is not used here.
    ''' </summary>
    Private Sub ManualUpdateToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ManualUpdateToolStripMenuItem1.Click

45970:  Try

45975:      frmServicePackUpdate2.ShowDialog()

45980:      Exit Sub
        Catch ex As Exception
45985:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ManualUpdateToolStripMenuItem1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
45990:
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the menu handlers in this region, this method is Public, so other code can call it
    ''' directly. It only raises the APISIK01 command to the listener.
    ''' </summary>
    Public Sub APISIK01()

45995:  Try

46000:      RaiseEvent frmMainEvent2(0, "APISIK01", "") 'GAPI.Gapi

46005:      Exit Sub
        Catch ex As Exception
46010:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.APISIK01 " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
46015:
        End Try


    End Sub

    Private Sub UpdatesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Raises the command that differs from the employee and vendor commands only in its "_C"
    ''' suffix.
    ''' </summary>
    Private Sub CustomersToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CustomersToolStripMenuItem.Click

46020:  Try

46025:      RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_C", "")

46030:      Exit Sub
        Catch ex As Exception
46035:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.CustomersToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
46040:
        End Try

    End Sub

    ''' <summary>
    ''' Raises the command that differs from the customer and vendor commands only in its "_E"
    ''' suffix.
    ''' </summary>
    Private Sub EmployeesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EmployeesToolStripMenuItem.Click

46045:  Try

46050:      RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_E", "")

46055:      Exit Sub
        Catch ex As Exception
46060:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.EmployeesToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
46065:
        End Try

    End Sub

    ''' <summary>
    ''' Raises the command that differs from the customer and employee commands only in its "_V"
    ''' suffix.
    ''' </summary>
    Private Sub VendorsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles VendorsToolStripMenuItem.Click

46070:  Try

46075:      RaiseEvent frmMainEvent2(0, "MNUIMPORTCEV_V", "")

46080:      Exit Sub
        Catch ex As Exception
46085:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.VendorsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
46090:
        End Try

    End Sub


#End Region

End Class
