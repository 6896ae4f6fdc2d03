' Saves the permission checkboxes of the security form to the backing database. A single click
' handler copies each checkbox's state into the first row of the first table in
' dsSecurityFeatures. For four of the checkboxes it also copies an amount from a paired value
' control. It then pushes that row back through one of two data adapters. Both the value encoding
' and the adapter depend on intDatabase, which must be set, and the dataset filled, before the
' click. On success it clears the bolSecurityOptionChanged flag; on an exception it shows a
' combined error message instead.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports Microsoft.InteropFormTools
Imports System.Data.SqlClient

Partial Public Class frmSecurity

    ''' <summary>
    ''' Runs two passes over the same Select Case on intDatabase: the first writes every column,
    ''' then the second saves, so the adapter sees all changes in one Update call. Only the values 1
    ''' and 2 are handled; any other value skips both passes, so nothing is written, saved or
    ''' reported, and the flag keeps its value. Rows(0) must exist: with an empty table the first
    ''' write throws and the Catch shows the error. The writes change the in-memory row before
    ''' Update runs, so an exception part-way leaves some new values in dsSecurityFeatures without
    ''' saving them.
    ''' </summary>
    Private Sub UltraButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton4.Click

4635:   Try

4640:       Select Case intDatabase

                ' Case 1 stores each flag as the strings "True" and "False", while Case 2 below
                ' stores the integers 1 and 0 into the same column names, so the two branches must
                ' be kept in step when a checkbox or column is added. Four checkboxes also carry
                ' an amount. When chkManAddDebit is checked, disablefeature86 becomes "True" and
                ' disablefeature200 takes curManAddDebit.Value, say 500. When it is unchecked, 86
                ' becomes "False" and 200 is reset to 0, so no earlier amount survives. The pairs
                ' 87/201, 88/202 and 89/203 follow the same pattern with their own controls.
                Case 1

                    '  2)  Update the Security Features Table 

4645:               If chkAccountAccess.Checked = True Then
4650:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature3") = "True"
4655:               Else
4660:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature3") = "False"
4665:               End If

4670:               If chkImportTransactions.Checked = True Then
4675:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature5") = "True"
4680:               Else
4685:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature5") = "False"
4690:               End If

4695:               If chkManualAdd.Checked = True Then
4700:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature6") = "True"
4705:               Else
4710:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature6") = "False"
4715:               End If


4720:               If chkEnterABA.Checked = True Then
4725:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature25") = "True"
4730:               Else
4735:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature25") = "False"
4740:               End If


4745:               If chkCorpTransfer.Checked = True Then
4750:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature18") = "True"
4755:               Else
4760:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature18") = "False"
4765:               End If


4770:               If chkFileCreation.Checked = True Then
4775:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature7") = "True"
4780:               Else
4785:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature7") = "False"
4790:               End If

4795:               If chkManAddDebit.Checked = True Then
4800:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature86") = "True"
4805:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature200") = curManAddDebit.Value
4810:               Else
4815:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature86") = "False"
4820:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature200") = 0
4825:               End If

4830:               If chkManAddCredit.Checked = True Then
4835:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature87") = "True"
4840:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature201") = curManAddCredits.Value
4845:               Else
4850:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature87") = "False"
4855:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature201") = 0
4860:               End If

4865:               If chkImportDebit.Checked = True Then
4870:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature88") = "True"
4875:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature202") = curImportDebit.Value
4880:               Else
4885:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature88") = "False"
4890:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature202") = 0
4895:               End If

4900:               If chkImportCredit.Checked = True Then
4905:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature89") = "True"
4910:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature203") = curImportCredit.Value
4915:               Else
4920:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature89") = "False"
4925:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature203") = 0
4930:               End If


4935:               If chkProfileImport.Checked = True Then
4940:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature22") = "True"
4945:               Else
4950:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature22") = "False"
4955:               End If

4960:               If chkManageProfiles.Checked = True Then
4965:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature23") = "True"
4970:               Else
4975:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature23") = "False"
4980:               End If


4985:               If chkCreateAccount.Checked = True Then
4990:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature38") = "True"
4995:               Else
5000:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature38") = "False"
5005:               End If

5010:               If chkACHSetup.Checked = True Then
5015:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature40") = "True"
5020:               Else
5025:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature40") = "False"
5030:               End If
5035:               If chkGeneralOptions.Checked = True Then
5040:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature41") = "True"
5045:               Else
5050:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature41") = "False"
5055:               End If


5060:               If chkTransmitOptions.Checked = True Then
5065:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature42") = "True"
5070:               Else
5075:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature42") = "False"
5080:               End If

5085:               If chkMaintenance.Checked = True Then
5090:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature45") = "True"
5095:               Else
5100:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature45") = "False"
5105:               End If

5110:               If chkSwitchPrograms.Checked = True Then
5115:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature49") = "True"
5120:               Else
5125:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature49") = "False"
5130:               End If

5135:               If chkArchiveRestore.Checked = True Then
5140:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature59") = "True"
5145:               Else
5150:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature59") = "False"
5155:               End If

5160:               If chkOriginationAccounts.Checked = True Then
5165:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature73") = "True"
5170:               Else
5175:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature73") = "False"
5180:               End If

5185:               If chkControlPanel.Checked = True Then
5190:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature91") = "True"
5195:               Else
5200:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature91") = "False"
5205:               End If

5210:               If chkUnmarkReconciled.Checked = True Then
5215:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature92") = "True"
5220:               Else
5225:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature92") = "False"
5230:               End If

5235:               If chkManMatching.Checked = True Then
5240:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature11") = "True"
5245:               Else
5250:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature11") = "False"
5255:               End If

5260:               If chkForceOutofBalance.Checked = True Then
5265:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature15") = "True"
5270:               Else
5275:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature15") = "False"
5280:               End If

5285:               If chkRunReconWizard.Checked = True Then
5290:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature16") = "True"
5295:               Else
5300:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature16") = "False"
5305:               End If

5310:               If chkAlterRounding.Checked = True Then
5315:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature17") = "True"
5320:               Else
5325:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature17") = "False"
5330:               End If

5335:           Case 2

                    '  2)  Update the Security Features Table 

5340:               If chkAccountAccess.Checked = True Then
5345:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature3") = 1
5350:               Else
5355:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature3") = 0
5360:               End If

5365:               If chkImportTransactions.Checked = True Then
5370:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature5") = 1
5375:               Else
5380:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature5") = 0
5385:               End If

5390:               If chkManualAdd.Checked = True Then
5395:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature6") = 1
5400:               Else
5405:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature6") = 0
5410:               End If


5415:               If chkEnterABA.Checked = True Then
5420:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature25") = 1
5425:               Else
5430:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature25") = 0
5435:               End If


5440:               If chkCorpTransfer.Checked = True Then
5445:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature18") = 1
5450:               Else
5455:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature18") = 0
5460:               End If


5465:               If chkFileCreation.Checked = True Then
5470:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature7") = 1
5475:               Else
5480:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature7") = 0
5485:               End If

5490:               If chkManAddDebit.Checked = True Then
5495:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature86") = 1
5500:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature200") = curManAddDebit.Value
5505:               Else
5510:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature86") = 0
5515:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature200") = 0
5520:               End If

5525:               If chkManAddCredit.Checked = True Then
5530:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature87") = 1
5535:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature201") = curManAddCredits.Value
5540:               Else
5545:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature87") = 0
5550:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature201") = 0
5555:               End If

5560:               If chkImportDebit.Checked = True Then
5565:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature88") = 1
5570:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature202") = curImportDebit.Value
5575:               Else
5580:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature88") = 0
5585:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature202") = 0
5590:               End If

5595:               If chkImportCredit.Checked = True Then
5600:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature89") = 1
5605:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature203") = curImportCredit.Value
5610:               Else
5615:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature89") = 0
5620:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature203") = 0
5625:               End If


5630:               If chkProfileImport.Checked = True Then
5635:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature22") = 1
5640:               Else
5645:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature22") = 0
5650:               End If

5655:               If chkManageProfiles.Checked = True Then
5660:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature23") = 1
5665:               Else
5670:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature23") = 0
5675:               End If


5680:               If chkCreateAccount.Checked = True Then
5685:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature38") = 1
5690:               Else
5695:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature38") = 0
5700:               End If

5705:               If chkACHSetup.Checked = True Then
5710:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature40") = 1
5715:               Else
5720:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature40") = 0
5725:               End If
5730:               If chkGeneralOptions.Checked = True Then
5735:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature41") = 1
5740:               Else
5745:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature41") = 0
5750:               End If


5755:               If chkTransmitOptions.Checked = True Then
5760:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature42") = 1
5765:               Else
5770:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature42") = 0
5775:               End If

5780:               If chkMaintenance.Checked = True Then
5785:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature45") = 1
5790:               Else
5795:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature45") = 0
5800:               End If

5805:               If chkSwitchPrograms.Checked = True Then
5810:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature49") = 1
5815:               Else
5820:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature49") = 0
5825:               End If

5830:               If chkArchiveRestore.Checked = True Then
5835:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature59") = 1
5840:               Else
5845:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature59") = 0
5850:               End If

5855:               If chkOriginationAccounts.Checked = True Then
5860:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature73") = 1
5865:               Else
5870:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature73") = 0
5875:               End If

5880:               If chkControlPanel.Checked = True Then
5885:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature91") = 1
5890:               Else
5895:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature91") = 0
5900:               End If

5905:               If chkUnmarkReconciled.Checked = True Then
5910:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature92") = 1
5915:               Else
5920:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature92") = 0
5925:               End If

5930:               If chkManMatching.Checked = True Then
5935:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature11") = 1
5940:               Else
5945:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature11") = 0
5950:               End If

5955:               If chkForceOutofBalance.Checked = True Then
5960:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature15") = 1
5965:               Else
5970:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature15") = 0
5975:               End If

5980:               If chkRunReconWizard.Checked = True Then
5985:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature16") = 1
5990:               Else
5995:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature16") = 0
6000:               End If

6005:               If chkAlterRounding.Checked = True Then
6010:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature17") = 1
6015:               Else
6020:                   dsSecurityFeatures.Tables(0).Rows(0).Item("disablefeature17") = 0
6025:               End If

6030:       End Select

            '' SAVE SECURITY SETTINGS

6035:       Select Case intDatabase

                ' Case 1 saves through daSecurityFeaturesBRD and Case 2 through
                ' daSecurityFeatures, matching the encoding chosen above. If Update throws,
                ' execution jumps to the Catch, so bolSecurityOptionChanged stays set and the
                ' success message is not shown. The two cases order their last steps differently:
                ' Case 1 clears the flag before the modal message box, while Case 2 clears it only
                ' after the user dismisses the box. Both tell the user that the new permissions
                ' apply only after the software is restarted.
                Case 1
6040:               daSecurityFeaturesBRD.Update(dsSecurityFeatures)
                    '3) Reset "SecurityChanges" flag
6045:               bolSecurityOptionChanged = False

6050:               MessageBox.Show("Permissions Saved.  Please Exit and Restart the software for the changes to take effect", "Save Succesful")

6055:           Case 2
6060:               daSecurityFeatures.Update(dsSecurityFeatures)
6065:               MessageBox.Show("Permissions Saved.  Please Exit and Restart the software for the changes to take effect", "Save Succesful")
                    '3) Reset "SecurityChanges" flag
6070:               bolSecurityOptionChanged = False

6075:       End Select

        Catch ex As Exception
6080:       MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmSecurity.UltraButton4_Click " & vbNewLine & _
                   Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                   "Line #: " & Err.Erl & vbNewLine & _
                   strGlobalErrorStringEnd)
6085:   End Try
    End Sub

End Class
