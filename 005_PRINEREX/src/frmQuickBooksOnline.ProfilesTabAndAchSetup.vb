Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports ADODB

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Column keys must match the bound data exactly. An unknown key throws, and every layout step
    ''' after it is skipped. sourceseq is hidden but still read by Edit, so it must stay in the data
    ''' source. Row selectors are turned on because Edit only works on rows selected through the
    ''' left margin.
    ''' </summary>
    Private Sub ugProfiles4_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugProfiles4.InitializeLayout
5460:   Try
5462:       ugProfiles4.DisplayLayout.Override.AllowRowSummaries = AllowRowSummaries.False
5464:       ugProfiles4.DisplayLayout.Override.AllowAddNew = AllowAddNew.No
5466:       ugProfiles4.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False
5468:       ugProfiles4.DisplayLayout.Override.AllowMultiCellOperations = AllowMultiCellOperation.All
5470:       ugProfiles4.DisplayLayout.Bands(0).CardView = False
5472:       ugProfiles4.DisplayLayout.CaptionVisible = DefaultableBoolean.False
5474:       ugProfiles4.DisplayLayout.Override.RowSelectors = DefaultableBoolean.True
5476:       ugProfiles4.DisplayLayout.Override.ActiveRowAppearance.Reset()
5478:       ugProfiles4.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
5480:       ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Account").Hidden = True
5482:       ugProfiles4.DisplayLayout.Bands(0).Columns("fldActive").Hidden = True
5484:       ugProfiles4.DisplayLayout.Bands(0).Columns("fldInternalStatus").Hidden = True
5486:       ugProfiles4.DisplayLayout.Bands(0).Columns("fldtaxformat").Hidden = True
5488:       ugProfiles4.DisplayLayout.Bands(0).Columns("fldCEV_type").Hidden = True
5490:       ugProfiles4.DisplayLayout.Bands(0).Columns("Description").CellActivation = Activation.NoEdit
5492:       ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").CellActivation = Activation.NoEdit
5494:       ugProfiles4.DisplayLayout.Bands(0).Columns("Account4").CellActivation = Activation.NoEdit
5496:       ugProfiles4.DisplayLayout.Bands(0).Columns("CHK_SAV").CellActivation = Activation.NoEdit
5498:       ugProfiles4.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"
5500:       ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Header.Caption = "ABA Routing Number"
5502:       ugProfiles4.DisplayLayout.Bands(0).Columns("Account4").Header.Caption = "Account # (trailing 4)"
5504:       ugProfiles4.DisplayLayout.Bands(0).Columns("CHK_SAV").Header.Caption = "CHK / SAV"
5506:       ugProfiles4.DisplayLayout.Bands(0).Columns("Description").Width = 200
5508:       ugProfiles4.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").CellAppearance.TextHAlign = HAlign.Center
5510:       ugProfiles4.DisplayLayout.Bands(0).Columns("Account4").CellAppearance.TextHAlign = HAlign.Center
5512:   Catch ex As Exception
5514:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5516:   End Try

    End Sub

    ''' <summary>
    ''' Like the other Try-wrapped handlers in this class, a failure here is shown in a MsgBox. The
    ''' MsgBox puts the shared strGlobalErrorString and strGlobalErrorStringEnd text around a fixed
    ''' procedure-name string, Err.Description, Err.Number and Err.Erl. Err.Erl gives the numeric
    ''' label of the last labelled statement that ran before the exception, which is why each
    ''' statement in these handlers carries its own number. A statement added without a label
    ''' reports the label of the statement before it.
    ''' </summary>
    Private Sub btnProfilesPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProfilesPrint.Click
5518:   Try
5520:   Catch ex As Exception
5522:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5524:   End Try
    End Sub

    ''' <summary>
    ''' Passes 0 as the sequence because a new profile has no sourceseq yet.
    ''' </summary>
    Private Sub btnProfilesAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProfilesAdd.Click
5526:   Try
5528:       RaiseEvent frmTransmitNET2(0, "CEVA", "")
5530:   Catch ex As Exception
5532:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5534:   End Try
    End Sub

    ''' <summary>
    ''' Exactly one selected row is required; zero or several show a message and stop. Active or
    ''' highlighted cells do not count, only Selected.Rows. A null sourceseq makes CInt throw, and
    ''' the catch block reports it.
    ''' </summary>
    Private Sub btnProfilesEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProfilesEdit.Click
5536:   Try
5538:       Dim intSeq As Integer
5540:       If ugProfiles4.Selected.Rows.Count = 0 Then
5542:           MessageBox.Show("Please select a record by clicking on the left margin to highlight the record.")
5544:           Exit Sub
5546:       End If
5548:       If ugProfiles4.Selected.Rows.Count > 1 Then
5550:           MessageBox.Show("Please only select one record when editing.")
5552:           Exit Sub
5554:       End If
5556:       intSeq = CInt(ugProfiles4.Selected.Rows(0).Cells("sourceseq").Value)
5558:       RaiseEvent frmTransmitNET2(intSeq, "CEV", "")
5560:   Catch ex As Exception
5562:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5564:   End Try
    End Sub

    ''' <summary>
    ''' Reuses the populate handler with a Nothing sender, so that handler must not depend on its
    ''' sender.
    ''' </summary>
    Private Sub btnProfilesRefresh2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProfilesRefresh2.Click
5566:   Try
5568:       cmdPopProfiles4_Click(Nothing, EventArgs.Empty)
5570:   Catch ex As Exception
5572:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5574:   End Try
    End Sub

    ''' <summary>
    ''' The file name is the base directory plus "Reports\" with no separator added, so both base
    ''' directories must end in a backslash. After export the file is opened with whatever program
    ''' Windows associates with .xlsx.
    ''' </summary>
    Private Sub btnProfilesExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProfilesExcel.Click
5576:   Try
5580:       Dim strnow As String = Format(DateTime.Now, "yyyyMMdd") & "_" & Format(Date.Now, "HHmmss")
5582:       If boluseRemoteReportsDirectories = True Then
5584:           UltraGridExcelExporter1.Export(ugProfiles4, strRemoteReportsDirectory & "Reports\" & "QuickBooks_Profiles_Created_Locally_" & strnow & ".xlsx")
5586:           MessageBox.Show("File exported to: " & strRemoteReportsDirectory & "Reports\" & "QuickBooks_Profiles_Created_Locally_" & strnow & ".xlsx")
5588:           System.Diagnostics.Process.Start(strRemoteReportsDirectory & "Reports\" & "QuickBooks_Profiles_Created_Locally_" & strnow & ".xlsx")
5590:       Else
5592:           UltraGridExcelExporter1.Export(ugProfiles4, strdefaultdir & "Reports\" & "QuickBooks_Profiles_Created_Locally_" & strnow & ".xlsx")
5594:           MessageBox.Show("File exported to: " & strdefaultdir & "Reports\" & "QuickBooks_Profiles_Created_Locally_" & strnow & ".xlsx")
5596:           System.Diagnostics.Process.Start(strdefaultdir & "Reports\" & "QuickBooks_Profiles_Created_Locally_" & strnow & ".xlsx")
5598:       End If
5600:   Catch ex As Exception
5602:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.btnProfilesExcel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5604:   End Try
    End Sub

    ''' <summary>
    ''' Runs the optional role check, then requires a routing entry of exactly 9 characters and an
    ''' origin ID of at most 10, then writes to the current row of tblACH. A keyset SELECT * opens
    ''' on the first row, so an empty table makes the field writes throw and nothing is saved. Blank
    ''' boxes store OPEN ITEM, and other text is cut with Strings.Left. Example: routing 123456789
    ''' gives fldImmediateDestination 123456789 and fldOriginatingDFI 12345678. A 26-character
    ''' origin name keeps 23 characters in fldImmediateOriginName but 16 in fldCompanyName. The
    ''' origin ID text feeds both fldImmediateOriginNumber and fldCompanyIdentificationBatch.
    ''' </summary>
    Private Sub cmdACHFileSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdACHFileSetup.Click
5606:   Try
5608:       If bolUsingUACSecurity = True Then
5610:           Select Case intDatabase
                    ' Cases 1 and 2 run the same query over different connections and commands.
                    ' For any other intDatabase value no permission check runs. Single quotes in
                    ' the role name are doubled so it stays inside the SQL string literal. Only
                    ' the first returned row is read, and a False in disablefeature40 stops the
                    ' save. If the role has no row, Rows(0) throws and the error box is shown
                    ' instead, so nothing is saved.
                    Case 1
5612:                   dsCheckSecurityPermissions.Clear()
5614:                   cmdCheckSecurityBRD.Connection = cnnhomebrd
5616:                   cmdCheckSecurityBRD.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
5618:                   daCheckSecurityBRD.SelectCommand = cmdCheckSecurityBRD
5620:                   daCheckSecurityBRD.Fill(dsCheckSecurityPermissions)
5622:                   If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
5624:                       MessageBox.Show("You do not have appropriate permissions to update ACH settings." & vbNewLine & "(Fabrikam Access Control - located in the Settings tab)", "Permission Denied")
5626:                       Exit Sub
5628:                   Else
5630:                   End If
5632:               Case 2
5634:                   dsCheckSecurityPermissions.Clear()
5636:                   cmdCheckSecurityPermissions.Connection = cnnhome
5638:                   cmdCheckSecurityPermissions.CommandText = "Select * from tbldisablefeature where fldGroupName = '" & Replace(strVB6RoleName, "'", "''") & "'"
5640:                   daCheckSecurityPermissions.SelectCommand = cmdCheckSecurityPermissions
5642:                   daCheckSecurityPermissions.Fill(dsCheckSecurityPermissions)
5644:                   If dsCheckSecurityPermissions.Tables(0).Rows(0).Item("disablefeature40") = False Then
5646:                       MessageBox.Show("You do not have appropriate permission to update ACH settings." & vbNewLine & "(Fabrikam Access Control - located in the Settings tab)", "Permission Denied")
5648:                       Exit Sub
5650:                   Else
5652:                   End If
5654:           End Select
            End If
5656:       If Len(txtImmediateDestination.Text) <> 9 Then
5658:           MessageBox.Show("Please recheck your entry for ABA/Routing.  It should be 9 digits.")
5660:           Exit Sub
5662:       End If
5664:       If Len(txtImmediateOriginNumber.Text) > 10 Then
5666:           MessageBox.Show("Please recheck your entry for your 'Origin ID' typically '1' followed by your Fed ID.  It should be 10 characters.")
5668:           Exit Sub
5670:       End If
5672:       If rsttblACH.State <> ADODB.ObjectStateEnum.adStateClosed Then
5674:           rsttblACH.Close()
5676:       End If
5678:       rsttblACH.Open("SELECT * FROM tblACH", cnnhomeADODB, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
5680:       If Len(txtImmediateDestination.Text) < 1 Then
5682:           rsttblACH.Fields("fldImmediateDestination").Value = "OPEN ITEM"
5684:       Else
5686:           rsttblACH.Fields("fldImmediateDestination").Value = Strings.Left(txtImmediateDestination.Text, 10)
5688:       End If
5690:       If Len(txtDestination.Text) < 1 Then
5692:           rsttblACH.Fields("fldDestination").Value = "OPEN ITEM"
5694:       Else
5696:           rsttblACH.Fields("fldDestination").Value = Strings.Left(txtDestination.Text, 23)
5698:       End If
5700:       If Len(txtImmediateOriginNumber.Text) < 1 Then
5702:           rsttblACH.Fields("fldImmediateOriginNumber").Value = "OPEN ITEM"
5704:       Else
5706:           rsttblACH.Fields("fldImmediateOriginNumber").Value = Strings.Left(txtImmediateOriginNumber.Text, 10)
5708:       End If
5710:       If Len(txtImmediateOriginName.Text) < 1 Then
5712:           rsttblACH.Fields("fldImmediateOriginName").Value = "OPEN ITEM"
5714:       Else
5716:           rsttblACH.Fields("fldImmediateOriginName").Value = Strings.Left(txtImmediateOriginName.Text, 23)
5718:       End If
5726:       Dim strDFIID As String = Strings.Left(txtImmediateDestination.Text, 8)
5728:       Dim strBatchCompanyID As String = (txtImmediateOriginNumber.Text)
5730:       Dim strCompanyName As String = Strings.Left(txtImmediateOriginName.Text, 16)
5732:       If Len(strCompanyName) < 1 Then
5734:           rsttblACH.Fields("fldCompanyName").Value = "OPEN ITEM"
5736:       Else
5738:           rsttblACH.Fields("fldCompanyName").Value = Strings.Left(strCompanyName, 16)
5740:       End If
5742:       If Len(strBatchCompanyID) < 1 Then
5744:           rsttblACH.Fields("fldCompanyIdentificationBatch").Value = "OPEN ITEM"
5746:       Else
5748:           rsttblACH.Fields("fldCompanyIdentificationBatch").Value = (Strings.Left(strBatchCompanyID, 10))
5750:       End If
5752:       If Len(strDFIID) < 1 Then
5754:           rsttblACH.Fields("fldOriginatingDFI").Value = "OPENITEM"
5756:       Else
5758:           rsttblACH.Fields("fldOriginatingDFI").Value = Strings.Left(strDFIID, 8)
5760:       End If
5762:       Windows.Forms.Cursor.Current = Cursors.WaitCursor
5764:       rsttblACH.Update()
5766:       System.Threading.Thread.Sleep(2000)
5768:       RaiseEvent frmTransmitNET2(0, "REFRESHACH", "")
5770:       Windows.Forms.Cursor.Current = Cursors.Default
5772:       MessageBox.Show("Saved")
5774:   Catch ex As Exception
5776:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.cmdACHFileSetup_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5778:   End Try
    End Sub

    ''' <summary>
    ''' The tab keys must match the Key values set on the tab controls. A lookup with an unknown key
    ''' throws and the link does nothing but show the error.
    ''' </summary>
    Private Sub lblMissingHeaderInfo_LinkClicked(ByVal sender As System.Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblMissingHeaderInfo.LinkClicked
5780:   Try
5782:       UltraTabControl1.SelectedTab = UltraTabControl1.Tabs("Settings")
5784:       UltraTabControl2.SelectedTab = UltraTabControl2.Tabs("ACH File Setup")
5786:   Catch ex As Exception
5788:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.lblMissingHeaderInfo_LinkClicked" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5790:   End Try
    End Sub

    ''' <summary>
    ''' The same text is also shown from the Profiles tab link, so the two messages need to change
    ''' together.
    ''' </summary>
    Private Sub lblDoNotUseSampleAccount_Setup_LinkClicked(ByVal sender As System.Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblDoNotUseSampleAccount_Setup.LinkClicked, lblDoNOTusethisaccount.LinkClicked
5792:   Try
5794:       MessageBox.Show("As you are in the Sample account, the system has added sample ABA and account numbers to each transaction to save you time in testing." & vbNewLine & vbNewLine & "Do NOT use this sample account to create files for your bank." & vbNewLine & vbNewLine & "Create a new account (File > New Account) for use with your bank – you can then add ABA and account numbers for your customers, employees and vendors.")
5796:   Catch ex As Exception
5798:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.lblDoNotUseSampleAccount_Setup_LinkClicked" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5800:   End Try
    End Sub

    ''' <summary>
    ''' Wired only to the Profiles-tab label, while the Setup handler serves its two labels. The
    ''' warning is a literal copy rather than a shared string, so the two handlers are told apart
    ''' only by the procedure name in the error box.
    ''' </summary>
    Private Sub lblDoNotUseSampleAccount_ProfilesTab_LinkClicked(ByVal sender As System.Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblDoNotUseSampleAccount_ProfilesTab.LinkClicked
5802:   Try
5804:       MessageBox.Show("As you are in the Sample account, the system has added sample ABA and account numbers to each transaction to save you time in testing." & vbNewLine & vbNewLine & "Do NOT use this sample account to create files for your bank." & vbNewLine & vbNewLine & "Create a new account (File > New Account) for use with your bank – you can then add ABA and account numbers for your customers, employees and vendors.")
5806:   Catch ex As Exception
5808:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmQuickBooksOnline.lblDoNotUseSampleAccount_ProfilesTab_LinkClicked" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
5810:   End Try
    End Sub

    ''' <summary>The hidden test button: a value survives an encryption round trip through CryptKeeper.</summary>
    Private Sub cmdEncryptTest_Click(sender As Object, e As EventArgs) Handles cmdEncryptTest.Click
        ' Appending the current time in round-trip "o" format gives each click a different
        ' plaintext instead of one fixed string. The same CryptKeeper instance is used for both
        ' the encryption and the decryption.
        Dim strTest As String = "Encrypt test " & Now.ToString("o"), ck As New CryptKeeper
        ' Passes only when Decrypt returns text equal to the original under ordinary
        ' case-sensitive string comparison. There is no Try here, so an exception thrown inside
        ' Encrypt or Decrypt is not reported as a failed test and does not reach the shared error
        ' box.
        MessageBox.Show(If(ck.Decrypt(ck.Encrypt(strTest)) = strTest, "Encryption test passed.", "Encryption test failed."))
    End Sub

    ''' <summary>
    ''' Turns scrolling on for the bank account list and then repopulates the list by calling its
    ''' refresh handler directly. This handler has no Try, so an error raised during the refresh is
    ''' not shown through the shared error box.
    ''' </summary>
    Private Sub lblDisplayScrollBarsinAcctListing_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lblDisplayScrollBarsinAcctListing.LinkClicked
        ' Nothing in this handler turns scrolling back off, so the setting stays on for the life
        ' of the list control.
        ListViewBankAccounts.Scrollable = True
        ' The refresh handler is called with a Nothing sender and empty event arguments, so it
        ' must not rely on either.
        cmdRefreshList4_Click(Nothing, EventArgs.Empty)
    End Sub

End Class
