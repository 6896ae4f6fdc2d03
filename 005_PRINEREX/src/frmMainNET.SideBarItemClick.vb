' Routes each sidebar click on the main user control either to a local view or to the host. The
' active item's group key is checked first: it either switches accounts, runs the easy-steps flow
' for the current product setting, or insists that an account is loaded. After that check, the
' item key picks the action. Some items raise frmMainEvent2 with a command string for the host to
' carry out. Others call the ShowHOME, ShowTransmit or SHOWRPTS views, using the shared
' report-name field and flags on the persistent record to choose between variants.
Imports System.Windows.Forms
Imports PRINEREX.Router
Imports Infragistics.Win
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.IO
Imports System.Drawing.Printing
Imports System.Security.Cryptography.X509Certificates
Imports nsoftware.IPWorksZip
Imports nsoftware.IPWorksSSH
Imports System.Text.RegularExpressions
Imports System.Drawing.Design
Imports Infragistics.Win.UltraWinExplorerBar


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handles a sidebar click. It reads the bar's ActiveItem, not the event's item. The ACCTS
    ''' group switches accounts and returns. ADVANCED runs its steps (unless its item ADVANCEDITEM,
    ''' which runs them itself) and then still dispatches on the item key. Every other group needs
    ''' a loaded account first. The Erl() in the handler reports the last numbered line label
    ''' reached, so the numeric labels must stay on the lines.
    ''' </summary>
    Private Sub UltraExplorerBar1_ItemClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles UltraExplorerBar1.ItemClick
        ' StopVideo runs before any check, so every click stops playback, including a click that
        ' is later refused for lack of a loaded account. The outer Catch shows the error in a
        ' message box and does not rethrow, so the click handler always returns normally.
        Try
670:        frmVideo2.StopVideo()

            ' If ActiveItem is Nothing, the first Group access throws, and the outer handler
            ' reports that labelled line.
            Dim obji As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            Dim intgroupindex As Integer
            Dim intitemindex As Integer
            Dim stritemkey As String
            Dim strgroupkey As String
680:        obji = UltraExplorerBar1.ActiveItem
695:        intgroupindex = obji.Group.Index
700:        intitemindex = obji.Index
715:        strgroupkey = obji.Group.Key
720:        stritemkey = obji.Key

725:        Select Case strgroupkey
                ' The account's name is passed as the item key, because the account items are
                ' built with the same string as both key and text.
                Case "ACCTS"
                    ' Only a COMException with exactly this ErrorCode closes the application. Any
                    ' other COMException is swallowed, and focus and the early return still
                    ' happen. Non-COM exceptions reach the outer handler instead.
                    Try
735:                    RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTS", stritemkey)
                    Catch ex As System.Runtime.InteropServices.COMException

745:                    If ex.ErrorCode = &H800A9C68 Then
750:                        Application.Exit()
                        End If

                    End Try
765:                Me.Focus()
770:                Exit Sub
                ' No account check here. There is no Exit Sub, so the item key is dispatched below
                ' as well; its ADVANCEDITEM runs the steps there, so they run here only for other items.
                Case "ADVANCED"

775:                If stritemkey <> "ADVANCEDITEM" Then
780:                Select Case intglobalbrbafsetting
                        ' A setting of 1 runs the bank reconciliation steps. Any value other than
                        ' 1 or 2 runs no steps at all.
                        Case 1
                            'banrec
785:                        BREASYSTEPS()
                        ' For the payfile setting, the global transmit flag picks between the ACH
                        ' steps and the positive pay steps.
                        Case 2
                            'payfile
795:                        If bolglobaltransmittingwithachorpospay = True Then
                                'ach
800:                            ACHEASYSteps()
                            Else
                                'bpp
810:                            BPPEASYSTEPS()
                            End If

                    End Select
                    End If
                ' This is the only account check, so items in the ACCTS and ADVANCED groups work
                ' without a loaded account.
                Case Else

830:                If bolisaccountloaded = False Then
840:                    MessageBox.Show("Please select an account.")
845:                    Exit Sub
                    End If

            End Select

860:        Select Case stritemkey
                ' The three sample items switch to a sample account per product by raising the
                ' host event with "Sample" as the account name.
                Case "ACHUniversalSample"
865:                RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSACH", "Sample")
                Case "BankReconciliationSample"
875:                RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBR", "Sample")
                Case "BankPositivePaySample"
885:                RaiseEvent frmMainEvent2(0, "SWITCHACCOUNTSBPP", "Sample")
                ' After the steps, the whole bar is replaced by a single "Accounts" group.
                ' Clicking one of its new items then goes through the ACCTS branch above. The
                ' group object is kept in the shared field grp2.
                Case "ADVANCEDITEM"
895:                Select Case intglobalbrbafsetting
                        Case 1
                            'banrec
900:                        BREASYSTEPS()
                        Case 2
                            'payfile
910:                        If bolglobaltransmittingwithachorpospay = True Then
                                'ach
915:                            ACHEASYSteps()
                            Else
                                'bpp
925:                            BPPEASYSTEPS()
                            End If
                    End Select

940:                UltraExplorerBar1.Groups.Clear()
945:                grp2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
950:                grp2.Items.Clear()
955:                grp2.Key = "ACCTS"
960:                grp2.Text = "Accounts"
965:                grp2.Settings.Style = 2

970:                UltraExplorerBar1.Groups.Add(grp2)

                    ' The loop adds one item per index from 0 to intacctcounter - 1. For example,
                    ' a counter of 3 adds stracctnames(0), (1) and (2). A counter of 0 leaves the
                    ' group empty.
                    Dim r As Integer
980:                r = 0
985:                Do While r <> intacctcounter
                        Dim acct As String
995:                    acct = stracctnames(r)
                        Dim obji2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem

1000:                   obji2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
1005:                   obji2.Key = acct
1010:                   obji2.Text = acct
1015:                   grp2.Items.Add(obji2)
1020:                   r = r + 1
                    Loop
                Case "ACHHOME"
1035:               ShowHOME()

                ' The fldCTX_EDI_Import flag on the persistent record picks the CTX import command
                ' over the plain ACH import. RaiseEvent runs the host's handlers synchronously, so
                ' ShowHOME runs only after the import handler returns.
                Case "ACHIMPORT"
1045:               If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
1050:                   RaiseEvent frmMainEvent2(0, "MNUIMPORTTRANSACTIONSCTX", "")
                    Else
1060:                   RaiseEvent frmMainEvent2(0, "ACHIMPORT", "")
                    End If

1070:               ShowHOME()

                Case "ACHTRANS"
1080:               ShowTransmit()
                ' The same CTX flag picks which untransmitted-records command is raised. The
                ' current view is left as it is.
                Case "ADDRECORD"
1090:               If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
1095:                   RaiseEvent frmMainEvent2(0, "UNTRANSCTXRECSA", "")

                    Else
1105:                   RaiseEvent frmMainEvent2(0, "UNTRANSACHRECSA", "")
                    End If

                ' The report name is stored in the shared field before SHOWRPTS is called. The ACH
                ' debit and credit items differ only in this name.
                Case "DEBITS"
1120:               strrptnamefrmmainNET = "ACHDEBITS"
1125:               SHOWRPTS()

                Case "CREDITS"
1135:               strrptnamefrmmainNET = "ACHCREDITS"
1140:               SHOWRPTS()

                ' When the CTX import flag is set, the CTX report name is stored instead of the
                ' ACH one.
                Case "UNTRANS"
1150:               If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
1155:                   strrptnamefrmmainNET = "Untransmitted CTX Records"
                    Else
1165:                   strrptnamefrmmainNET = "ACHUNTRANS"
                    End If

1175:               SHOWRPTS()

                Case "ACHReports"
1185:               strrptnamefrmmainNET = "REPORTS"
1190:               SHOWRPTS()

                Case "BRHome"
1200:               ShowHOME()

                Case "BRImportGL"
1210:               RaiseEvent frmMainEvent2(0, "BRIMPORTGL", "")
1215:               ShowHOME()

                Case "BRImportBank"
1225:               RaiseEvent frmMainEvent2(0, "BRIMPORTBANK", "")
1230:               ShowHOME()
                ' The flag is set to True just before the test, so this item always opens the
                ' manual matching view. The flag also stays True for later BRPPMATCHING clicks.
                Case "BRMatchRecords"

1240:               bolUseBankRecNET = True
1245:               If bolUseBankRecNET = False Then


1250:                   RaiseEvent frmMainEvent2(0, "BRMATCHRECORDS", "")


                    Else
1260:                   ShowBankRecManualMatching()

                    End If
                Case "BRAddRecord"
1275:               RaiseEvent frmMainEvent2(0, "BRADDRECORD", "")
1280:               ShowHOME()


                ' The site dropdown on frmrpts is hidden before the reports open. No other item
                ' here shows it again. This item, BPPReports and BRPPREPORTS do not set the report
                ' name, so SHOWRPTS runs with whatever name the last report click left.
                Case "BRReports"
1290:               frmrpts.ddsitelisting.Visible = False
1295:               SHOWRPTS()

                Case "BRUNMATCHED"
1305:               strrptnamefrmmainNET = "BRUNMATCHED"
1310:               SHOWRPTS()

                    'Bank Positive Pay
                Case "BPPHome"
1320:               ShowHOME()
                Case "BPPGatherData"
                Case "BPPImportGL"

1335:               RaiseEvent frmMainEvent2(0, "BPPIMPORTGL", "")
1340:               ShowHOME()

                ' The DBNull test comes first, and AndAlso skips the comparison with 273 when the
                ' field is null. For that custom code, a message points the user to the import
                ' menu instead of raising the add-record command.
                Case "BPPADDRECORD"

1350:               If Not IsDBNull(rsttblPersistent.Fields("CustomCode").Value) AndAlso rsttblPersistent.Fields("CustomCode").Value = 273 Then
1355:                   MessageBox.Show("To add a record: off the top menu, select Import > Tran 073 File Format.", "Use Import > Tran 073 File Format")
                    Else

1365:                   RaiseEvent frmMainEvent2(0, "BPPADDRECORD", "")
                    End If

                Case "BPPTransmitToBank"
1380:               ShowTransmit()

                Case "BPPReports"
1390:               SHOWRPTS()


                Case "BRPPHOME"
1400:               ShowHOME()
                Case "BRPPADDRECORD"
1410:               RaiseEvent frmMainEvent2(0, "BRPPADDRECORD", "")
1415:               ShowHOME()

                Case "BRPPIMPORTBANK"
1425:               RaiseEvent frmMainEvent2(0, "BRPPIMPORTBANK", "")
                Case "BRPPIMPORTGL"
1435:               RaiseEvent frmMainEvent2(0, "BRPIMPORTGL", "")

                ' This branch reads the flag's current value, so once BRMatchRecords has run, this
                ' item also opens the manual matching view.
                Case "BRPPMATCHING"
1445:               If bolUseBankRecNET = False Then
1450:                   RaiseEvent frmMainEvent2(0, "BRPPMATCHING", "")
                    Else
1460:                   ShowBankRecManualMatching()
                    End If

                ' This stores its own report name for the bank positive pay unmatched report and
                ' then opens the reports view.
                Case "BRPPUNMATCHED"

1475:               strrptnamefrmmainNET = "BRBPPUNMATCHED"
1480:               SHOWRPTS()

                Case "BRPPREPORTS"
1490:               SHOWRPTS()

                Case "BRPPTRANSMIT"
1500:               ShowTransmit()

                Case "Back to Welcome"
1510:               back2welcome()

                ' Each getting-started item passes its product code, ACH, BR or BPP, to the same
                ' method.
                Case "ACHGettingStarted"
1520:               ShowGettingStarted("ACH")
                Case "BRGettingStarted"
1530:               ShowGettingStarted("BR")
                Case "BPPGettingStarted"
1540:               ShowGettingStarted("BPP")

            End Select

        Catch ex As Exception
1550:       MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: PRINEREX.frmMainNET.UltraExplorerBar1_ItemClick" _
                   & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " _
                   & Err.Number & vbNewLine & "Line #: " & Erl() & vbNewLine & strGlobalErrorStringEnd)
        End Try
    End Sub


End Class
