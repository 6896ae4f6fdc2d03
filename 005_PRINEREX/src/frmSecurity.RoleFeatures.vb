Imports System.Array
Imports System.Data.OleDb
Imports Microsoft
Imports Infragistics.Win
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the disabled-feature flags and amount limits for the role picked in ddroles into this
    ''' form's checkboxes and currency fields. A checked box means the matching disablefeature
    ''' column is True, so that feature is switched off for the role. Only the first returned row is
    ''' read. If no row comes back, or a read fails, control jumps to the Catch and the remaining
    ''' controls keep their earlier values. Setting Checked fires the CheckedChanged handlers, which
    ''' set bolSecurityOptionChanged to True. The flag is cleared again at the end of the Try, so a
    ''' successful load does not count as an unsaved change. A load that fails partway leaves the
    ''' flag set.
    ''' </summary>
    Public Sub PopulateFeaturesDS()

        ' Role name that filters tbldisablefeature on fldgroupname.
        Dim strrole As String

6090:   Try
6095:
6100:       strrole = ddroles.Text

6105:       Select Case intDatabase
                ' intDatabase picks the provider: 1 is OleDb on cnnhomebrd, 2 is SqlClient on
                ' cnnhome. For any other value no query runs, and the reads below use whatever
                ' dsSecurityFeatures already holds.
                Case 1

6110:               cmdSecurityFeaturesBRD.Connection = cnnhomebrd
6115:               cmdSecurityFeaturesBRD.CommandText = "Select sourceseq, disablefeature3, disablefeature5, disablefeature6, disablefeature25, disablefeature18, disablefeature7, disablefeature11, disablefeature86, disablefeature200, disablefeature87, disablefeature201, disablefeature88, disablefeature202, disablefeature89, disablefeature203, disablefeature22, disablefeature23, disablefeature38, disablefeature40, disablefeature41, disablefeature42, disablefeature45, disablefeature49, disablefeature59, disablefeature73, disablefeature91, disablefeature15, disablefeature16, disablefeature17, disablefeature92, disablefeature93 from tbldisablefeature where fldgroupname = ?"
                    ' The command object is reused on every call. Without Clear, each load would
                    ' add another parameter to it.
                    cmdSecurityFeaturesBRD.Parameters.Clear()
                    ' OleDb binds "?" placeholders by position, so this parameter name is not
                    ' matched against the SQL text. Only its order counts.
                    cmdSecurityFeaturesBRD.Parameters.AddWithValue("@fldgroupname", strrole)
6120:               daSecurityFeaturesBRD.SelectCommand = cmdSecurityFeaturesBRD

6125:               dsSecurityFeatures = New DataSet
6130:               daSecurityFeaturesBRD.Fill(dsSecurityFeatures)
6135:               cmdbuilderfeaturesBRD = New OleDb.OleDbCommandBuilder(daSecurityFeaturesBRD)
6140:
                ' Here the column list is "*", so every column of tbldisablefeature is loaded. The
                ' OleDb branch lists its columns explicitly, and the reads below need each of
                ' those columns in either branch.
                Case 2

6145:               cmdSecurityFeatures.Connection = cnnhome
6150:               cmdSecurityFeatures.CommandText = "Select * from tbldisablefeature where fldgroupname = @fldgroupname"
                    ' Cleared for the same reason as the OleDb command: the command object is
                    ' reused across calls.
                    cmdSecurityFeatures.Parameters.Clear()
                    ' SqlClient binds by name, so this name must match @fldgroupname in the
                    ' command text.
                    cmdSecurityFeatures.Parameters.AddWithValue("@fldgroupname", strrole)
6155:               daSecurityFeatures.SelectCommand = cmdSecurityFeatures

6160:               dsSecurityFeatures = New DataSet
6165:               daSecurityFeatures.Fill(dsSecurityFeatures)
6170:               cmdbuilderfeatures = New SqlClient.SqlCommandBuilder(daSecurityFeatures)
6175:
            End Select

6180:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature3") = True Then
6185:           chkAccountAccess.Checked = True
6190:
            Else
6195:           chkAccountAccess.Checked = False
6200:
            End If

6205:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature5") = True Then
6210:           chkImportTransactions.Checked = True
6215:
            Else
6220:           chkImportTransactions.Checked = False
6225:
            End If

6230:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature6") = True Then
6235:           chkManualAdd.Checked = True
6240:
            Else
6245:           chkManualAdd.Checked = False
6250:
            End If

6255:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature25") = True Then
6260:           chkEnterABA.Checked = True
6265:
            Else
6270:           chkEnterABA.Checked = False
6275:
            End If

6280:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature18") = True Then
6285:           chkCorpTransfer.Checked = True
6290:
            Else
6295:           chkCorpTransfer.Checked = False
6300:
            End If

6305:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature7") = True Then
6310:           chkFileCreation.Checked = True
6315:
            Else
6320:           chkFileCreation.Checked = False
6325:
            End If

6330:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature86") = True Then
6335:           chkManAddDebit.Checked = True
6340:
            Else
6345:           chkManAddDebit.Checked = False
6350:
            End If

6355:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature87") = True Then
6360:           chkManAddCredit.Checked = True
6365:
            Else
6370:           chkManAddCredit.Checked = False
6375:
            End If

6380:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature88") = True Then
6385:           chkImportDebit.Checked = True
6390:
            Else
6395:           chkImportDebit.Checked = False
6400:
            End If

6405:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature89") = True Then
6410:           chkImportCredit.Checked = True
6415:
            Else
6420:           chkImportCredit.Checked = False
6425:
            End If

6430:       curManAddDebit.Value = dsSecurityFeatures.Tables(0).Rows(0)("disablefeature200")
6435:       curManAddCredits.Value = dsSecurityFeatures.Tables(0).Rows(0)("disablefeature201")
6440:       curImportDebit.Value = dsSecurityFeatures.Tables(0).Rows(0)("disablefeature202")
6445:       curImportCredit.Value = dsSecurityFeatures.Tables(0).Rows(0)("disablefeature203")

6450:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature22") = True Then
6455:           chkProfileImport.Checked = True
6460:
            Else
6465:           chkProfileImport.Checked = False
6470:
            End If

6475:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature23") = True Then
6480:           chkManageProfiles.Checked = True
6485:
            Else
6490:           chkManageProfiles.Checked = False
6495:
            End If

6500:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature38") = True Then
6505:           chkCreateAccount.Checked = True
6510:
            Else
6515:           chkCreateAccount.Checked = False
6520:
            End If

6525:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature40") = True Then
6530:           chkACHSetup.Checked = True
6535:
            Else
6540:           chkACHSetup.Checked = False
6545:
            End If

6550:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature41") = True Then
6555:           chkGeneralOptions.Checked = True
6560:
            Else
6565:           chkGeneralOptions.Checked = False
6570:
            End If

6575:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature42") = True Then
6580:           chkTransmitOptions.Checked = True
6585:
            Else
6590:           chkTransmitOptions.Checked = False
6595:
            End If

6600:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature45") = True Then
6605:           chkMaintenance.Checked = True
6610:
            Else
6615:           chkMaintenance.Checked = False
6620:
            End If

6625:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature49") = True Then
6630:           chkSwitchPrograms.Checked = True
6635:
            Else
6640:           chkSwitchPrograms.Checked = False
6645:
            End If

6650:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature59") = True Then
6655:           chkArchiveRestore.Checked = True
6660:
            Else
6665:           chkArchiveRestore.Checked = False
6670:
            End If

6675:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature91") = True Then
6680:           chkControlPanel.Checked = True
6685:
            Else
6690:           chkControlPanel.Checked = False
6695:
            End If

6700:       If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature73") = True Then
6705:           chkOriginationAccounts.Checked = True
6710:
            Else
6715:           chkOriginationAccounts.Checked = False
6720:
            End If

6725:       If intSystemBRBAFSetting = 1 Then

6730:           If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature92") = True Then
6735:               chkUnmarkReconciled.Checked = True
6740:
                Else
6745:               chkUnmarkReconciled.Checked = False
6750:
                End If

6755:           If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature11") = True Then
6760:               chkManMatching.Checked = True
6765:
                Else
6770:               chkManMatching.Checked = False
6775:
                End If

6780:           If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature15") = True Then
6785:               chkForceOutofBalance.Checked = True
6790:
                Else
6795:               chkForceOutofBalance.Checked = False
6800:
                End If

6805:           If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature16") = True Then
6810:               chkRunReconWizard.Checked = True
6815:
                Else
6820:               chkRunReconWizard.Checked = False
6825:
                End If

6830:           If dsSecurityFeatures.Tables(0).Rows(0)("disablefeature17") = True Then
6835:               chkAlterRounding.Checked = True
6840:
                Else
6845:               chkAlterRounding.Checked = False
6850:
                End If

6855:
            End If

6860:       bolSecurityOptionChanged = False

6865:
        Catch ex As Exception
6870:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.PopulateFeaturesDS " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
6875:
        End Try
    End Sub

    ''' <summary>
    ''' The roles grid and the users grid share one print document and one preview dialog. The Grid
    ''' is therefore reassigned on every click before the preview opens.
    ''' </summary>
    Private Sub UltraButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintRoles.Click
6880:   Try
6885:       UltraGridPrintDocument1.Grid = UltraGrid1
6890:       UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
6895:       UltraPrintPreviewDialog1.ShowDialog(Me)

6900:
        Catch ex As Exception
6905:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.UltraButton7_Click " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
6910:
        End Try
    End Sub
    ''' <summary>
    ''' Points the shared print document at UltraGrid2, the users list, before showing the preview
    ''' modally over this form.
    ''' </summary>
    Private Sub UltraButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintUsers.Click
6915:   Try
6920:       UltraGridPrintDocument1.Grid = UltraGrid2
6925:       UltraPrintPreviewDialog1.Document = UltraGridPrintDocument1
6930:       UltraPrintPreviewDialog1.ShowDialog(Me)

6935:
        Catch ex As Exception
6940:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.UltraButton8_Click " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
6945:
        End Try
    End Sub

    ''' <summary>
    ''' Marks the security options as edited. The handlers below do the same for their own
    ''' checkboxes. All of them also run while PopulateFeaturesDS sets Checked, and that method
    ''' clears the flag once loading completes.
    ''' </summary>
    Private Sub chkImportTransactions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportTransactions.CheckedChanged
6950:   Try

6955:       bolSecurityOptionChanged = True

6960:
        Catch ex As Exception
6965:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkImportTransactions_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
6970:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkManualAdd, which PopulateFeaturesDS loads from disablefeature6, so a check
    ''' means that column is True for the role in ddroles. Unlike the debit and credit checkboxes,
    ''' it enables no other control; it only sets bolSecurityOptionChanged. The flag is set on any
    ''' change in either direction, so checking and then unchecking the box still leaves it True.
    ''' The procedure name in the Catch text is a literal and must be edited by hand if the method
    ''' is renamed.
    ''' </summary>
    Private Sub chkManualAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManualAdd.CheckedChanged
6975:   Try

6980:       bolSecurityOptionChanged = True

6985:
        Catch ex As Exception
6990:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkManualAdd_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
6995:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkEnterABA, which PopulateFeaturesDS loads from disablefeature25. Because
    ''' Handles wires it to the control, it runs both for a user click and for the assignment made
    ''' while loading a role. A load that completes clears the flag afterwards, but a load that
    ''' fails partway leaves it True. Any exception here is reported in a message box naming this
    ''' procedure and is not rethrown.
    ''' </summary>
    Private Sub chkEnterABA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnterABA.CheckedChanged
7000:   Try

7005:       bolSecurityOptionChanged = True

7010:
        Catch ex As Exception
7015:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkEnterABA_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7020:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkCorpTransfer, which PopulateFeaturesDS loads from disablefeature18. It only
    ''' marks the options as changed and leaves every other control alone. For example, loading a
    ''' role whose disablefeature18 is True checks the box, which runs this handler and sets the
    ''' flag. PopulateFeaturesDS then resets the flag to False once all reads have finished.
    ''' </summary>
    Private Sub chkCorpTransfer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCorpTransfer.CheckedChanged
7025:   Try

7030:       bolSecurityOptionChanged = True

7035:
        Catch ex As Exception
7040:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkCorpTransfer_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7045:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkFileCreation, which PopulateFeaturesDS loads from disablefeature7. The
    ''' FileCreation tab is enabled and disabled by chkAccountAccess, not by this checkbox, so
    ''' toggling it changes no tab state. It only sets bolSecurityOptionChanged, whichever way the
    ''' box is toggled.
    ''' </summary>
    Private Sub chkFileCreation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFileCreation.CheckedChanged
7050:   Try

7055:       bolSecurityOptionChanged = True

7060:
        Catch ex As Exception
7065:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkFileCreation_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7070:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkProfileImport, which PopulateFeaturesDS loads from disablefeature22. That
    ''' load happens after the four currency fields are filled, so this handler runs late in the
    ''' load sequence. If any earlier read fails, control reaches the Catch before this box is set,
    ''' and the box keeps the value from the previous role. The handler itself only sets the changed
    ''' flag.
    ''' </summary>
    Private Sub chkProfileImport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProfileImport.CheckedChanged
7075:   Try

7080:       bolSecurityOptionChanged = True

7085:
        Catch ex As Exception
7090:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkProfileImport_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7095:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkManageProfiles, which PopulateFeaturesDS loads from disablefeature23. It sets
    ''' bolSecurityOptionChanged to True and nothing else. The flag is never cleared here; clearing
    ''' is left to the end of a successful PopulateFeaturesDS.
    ''' </summary>
    Private Sub chkManageProfiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManageProfiles.CheckedChanged
7100:   Try

7105:       bolSecurityOptionChanged = True

7110:
        Catch ex As Exception
7115:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkManageProfiles_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7120:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkCreateAccount, which PopulateFeaturesDS loads from disablefeature38. A
    ''' checked box stands for a True column, meaning the feature is switched off for the role. The
    ''' handler does not check whether the new state differs from the stored value. It marks the
    ''' options as changed on every change event.
    ''' </summary>
    Private Sub chkCreateAccount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateAccount.CheckedChanged
7125:   Try

7130:       bolSecurityOptionChanged = True

7135:
        Catch ex As Exception
7140:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkCreateAccount_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7145:
        End Try
    End Sub

    ''' <summary>
    ''' Handler for chkACHSetup, which PopulateFeaturesDS loads from disablefeature40. Like the
    ''' other single-flag handlers, it only records that an option was edited. Errors are shown in
    ''' the shared message format built from strGlobalErrorString, the procedure name,
    ''' Err.Description, Err.Number and Err.Erl, followed by strGlobalErrorStringEnd.
    ''' </summary>
    Private Sub chkACHSetup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkACHSetup.CheckedChanged
7150:   Try

7155:       bolSecurityOptionChanged = True

7160:
        Catch ex As Exception
7165:       MsgBox(strGlobalErrorString & vbNewLine _
            & "Procedure: " & "PRINEREX.frmSecurity.chkACHSetup_CheckedChanged " & vbNewLine _
            & Err.Description & vbNewLine _
            & "Error Number: " & Err.Number & vbNewLine _
            & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
7170:
        End Try
    End Sub

End Class
