' Builds a "getting started" screen that shows an embedded web page and a navigation bar, and
' turns user clicks into string action keys sent to the host through the frmGettingStartedBPPEvent
' event. FillBPPGettingStartedExplorerBar reads the shared flags bolisregistered and
' bolisaccountloaded and the counter inttrialdaysleft to decide which groups and items to build,
' and the item Key strings it assigns are what GettingStartedBPPExplorerBar_ItemClick later
' matches. Button handlers raise the same action keys directly, and some open web pages in the
' default browser with Process.Start. Some actions write shared variables first (strURLVideo,
' bolisnewaccount) and only then raise the event, so the listener sees the new values. Every
' handler catches errors and shows a message that includes Err.Erl, which reports the last numeric
' line label reached, so those labels need to stay in place when the code is edited.
Imports Infragistics.Win.UltraWinExplorerBar
Public Class frmGettingStartedBPP

    ''' <summary>
    ''' Clears all groups first, so calling this again rebuilds the bar instead of adding duplicate
    ''' groups. The trial group is built only when the product is not registered and an account is
    ''' loaded. Worked cases: with inttrialdaysleft = 5 the header reads "5 uses left in trial
    ''' period." and the item is ORDER. With 2 the header reads "2 uses left..." and the item is
    ''' DISCOUNT, because the test is strictly greater than 2. With -1 the header says the license
    ''' has expired and the item is DISCOUNT. The four-step group is always added last, so it
    ''' appears below the trial group.
    ''' </summary>
    Public Sub FillBPPGettingStartedExplorerBar()
        'This procedure fills the Ultra expllorerBar according to the account/register status
        'Key values returned from this are the actions that take place on the interface
        Dim ubarB As UltraExplorerBarGroup, bitmB As UltraExplorerBarItem
        ' The step group reuses bitm by assigning a New item before each Add. Adding the same
        ' instance again without New would reuse one item instead of creating four separate
        ' entries.
        Dim ubar As UltraExplorerBarGroup, bitm As UltraExplorerBarItem

5:      Try
10:         GettingStartedBPPExplorerBar.Groups.Clear()
15:         GettingStartedBPPExplorerBar.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False
20:         GettingStartedBPPExplorerBar.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.False
25:         If bolisregistered = True Then
                'Nothing here
30:
            Else
35:             If bolisaccountloaded = True Then
40:                 ubarB = New UltraExplorerBarGroup
45:                 ubarB.Key = "TRIALUSES"
50:                 If inttrialdaysleft < 0 Then
55:                     ubarB.Text = ("The trial license has expired.")
60:
                    Else
65:                     ubarB.Text = (inttrialdaysleft & " uses left in trial period.")
70:
                    End If

75:                 bitmB = New UltraExplorerBarItem
80:                 If inttrialdaysleft > 2 Then
85:                     bitmB = New UltraExplorerBarItem
90:                     bitmB.Key = "ORDER"
95:                     bitmB.Text = "Click here to purchase"
100:                    ubarB.Items.Add(bitmB)
105:
                    Else
110:                    bitmB = New UltraExplorerBarItem
115:                    bitmB.Settings.MaxLines = 4
120:                    bitmB.Key = "DISCOUNT"
125:                    bitmB.Text = "**** Click here for a trial discount ****" & vbCrLf & "Thank you. We appreciate and respect your time - and hope we've earned your trust."
130:                    ubarB.Items.Add(bitmB)
135:
                    End If
140:                GettingStartedBPPExplorerBar.Groups.Add(ubarB)
145:
                Else
150:
                End If
155:
            End If
160:        ubar = New UltraExplorerBarGroup
165:        bitm = New UltraExplorerBarItem
170:        ubar.Key = "TEST_WITH_YOUR_BANK_GROUP"
175:        ubar.Text = ("Create a test file for your Bank")
180:        bitm.Key = "BANK_EXPRESS_CODE"
185:        bitm.Text = ("1. Enter/obtain a Bank Express Code for your bank's file format")
190:        bitm.Settings.MaxLines = 3
195:        ubar.Items.Add(bitm)

200:        bitm = New UltraExplorerBarItem
205:        bitm.Key = "CREATE_ACCOUNT"
210:        bitm.Text = ("2. Create a new account")
215:        bitm.Settings.MaxLines = 3
220:        ubar.Items.Add(bitm)

225:        bitm = New UltraExplorerBarItem
230:        bitm.Key = "IMPORT_DATA"
235:        bitm.Text = ("3. Import check data from your accounting package")
240:        bitm.Settings.MaxLines = 3
245:        ubar.Items.Add(bitm)

250:        bitm = New UltraExplorerBarItem
255:        bitm.Key = "CREATE_FILE"
260:        bitm.Text = ("4. Create a file to test with your bank")
265:        bitm.Settings.MaxLines = 3
270:        ubar.Items.Add(bitm)
275:
            ' The group is added only after all four items are attached. The Key values set above
            ' ("BANK_EXPRESS_CODE" through "CREATE_FILE") must match the Case labels in
            ' GettingStartedBPPExplorerBar_ItemClick, or a click will do nothing.
            GettingStartedBPPExplorerBar.Groups.Add(ubar)
280:

        Catch ex As Exception
285:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.FillBPPGettingStartedExplorerBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
290:
        End Try
    End Sub

    ''' <summary>
    ''' Takes the key from the bar's ActiveItem, not from e, and dispatches on that string. A key
    ''' with no matching Case falls through the Select and nothing happens. Most branches do not act
    ''' on their own; they raise frmGettingStartedBPPEvent with a message, and the listener runs
    ''' before this handler continues.
    ''' </summary>
    Private Sub GettingStartedBPPExplorerBar_ItemClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles GettingStartedBPPExplorerBar.ItemClick
        Dim strKeyActiveItem As String
295:    Try
300:
305:        strKeyActiveItem = GettingStartedBPPExplorerBar.ActiveItem.Key.ToString
310:        Select Case strKeyActiveItem

                ' MsgBox is modal, so the store page opens in the default browser only after the
                ' user dismisses the discount message.
                Case "DISCOUNT"
315:                MsgBox("Please use code TRY27 for a 5% discount at our online store." & vbCrLf & vbCrLf & "Not ready to make the leap?" & vbCrLf & "--Subscriptions starting at $19.95/month," & vbCrLf & "--100% money-back, 30 day guarantee," & vbCrLf & "--Month-to-month (no contract or commitment).", MsgBoxStyle.OkOnly, "Thank you discount")
320:                System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=2")
325:
                ' ADO raises an error when Open is called on a recordset that is already open, so
                ' the recordset is closed first if its State is not closed (0). The bank code is
                ' read from the row the recordset sits on right after opening, which is the first
                ' row. It is stored in the shared intGFBankCode, and the recordset is closed again
                ' before the value is used to choose a page.
                Case "ORDER"
                    'Redirect to the website to an item for a specific bank if possible
330:                If rstGF_ORDER_tblSystemPersistent.State <> 0 Then
335:                    rstGF_ORDER_tblSystemPersistent.Close()
340:
                    End If
345:                rstGF_ORDER_tblSystemPersistent.Open("SELECT * FROM tblSystemPersistent", cnnAccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
350:                intGFBankCode = rstGF_ORDER_tblSystemPersistent.Fields("fldbankcode").Value
355:                rstGF_ORDER_tblSystemPersistent.Close()
360:                Select Case intGFBankCode
                        ' Both code 0 and the Case Else branch open the same store page; only the
                        ' codes listed in the next Case lead to a different page.
                        Case 0
365:                        System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=2")
370:
                        ' Both of these bank codes share one dedicated page.
                        Case 875, 877
375:                        System.Diagnostics.Process.Start("http://vendor.example/zserver87514649352491113.aspx")
380:
                        Case Else
385:                        System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=2")
390:
                    End Select
395:
                ' Opens a fixed page in the default browser; no event is raised and no shared
                ' state changes.
                Case "FIDELITY"
400:                System.Diagnostics.Process.Start("http://www.vendor.example/custom_users/customer245a/index.html")
405:
                ' strURLVideo is set before the event is raised. RaiseEvent runs its handlers
                ' synchronously, so a listener handling SHOWBPPVIDEO reads this address and not an
                ' older one.
                Case "START_HERE_ITEM"
410:                strURLVideo = "http://www.vendor.example/videos/BPP-Overview/BPPOverview.html"
415:                RaiseEvent frmGettingStartedBPPEvent("SHOWBPPVIDEO")
420:
                ' Forwards the action to the listener and does nothing else; the
                ' cmdEnterBankExpressCode_Click handlers raise the same message.
                Case "BANK_EXPRESS_CODE"
425:                RaiseEvent frmGettingStartedBPPEvent("BANKEXPRESSCODE")
430:
                ' The order matters here. The MNUFILENEWACCOUNT handler runs while bolisnewaccount
                ' still holds its previous value. The flag is then set to True, so the
                ' GF_POPULATE_ACCOUNTS handler sees it set.
                Case "CREATE_ACCOUNT"
435:                RaiseEvent frmGettingStartedBPPEvent("MNUFILENEWACCOUNT")
440:                bolisnewaccount = True
445:                RaiseEvent frmGettingStartedBPPEvent("GF_POPULATE_ACCOUNTS")
450:
                ' Like the other step items, this maps one explorer key to one listener message.
                Case "IMPORT_DATA"
455:                RaiseEvent frmGettingStartedBPPEvent("MNUIMPORTGLDATA")
460:
                Case "CREATE_FILE"
465:                RaiseEvent frmGettingStartedBPPEvent("SHOW_TRANSMIT")
470:
                ' The generic GroupN_ItemM keys are passed on with a "BPPGetStart_" prefix, so the
                ' listener can tell them apart from the same keys coming from other screens.
                Case "Group1_Item1"
475:                RaiseEvent frmGettingStartedBPPEvent("BPPGetStart_Group1_Item1")
480:
                Case "Group1_Item2"
485:                RaiseEvent frmGettingStartedBPPEvent("BPPGetStart_Group1_Item2")
490:
                Case "Group2_Item1"
495:                RaiseEvent frmGettingStartedBPPEvent("BPPGetStart_Group2_Item1")
500:
                Case "Group2_Item2"
505:                RaiseEvent frmGettingStartedBPPEvent("BPPGetStart_Group2_Item2")
510:
            End Select
        Catch ex As Exception
515:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.GettingStartedBPPExplorerBar_ItemClick " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
520:
        End Try
    End Sub

    ''' <summary>
    ''' Raises ShowHome, the same message as both cmdBPPHome handlers.
    ''' </summary>
    Private Sub cmdTakeTestDrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
525:    Try
530:        RaiseEvent frmGettingStartedBPPEvent("ShowHome")
535:
        Catch ex As Exception
540:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdTakeTestDrive_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
545:
        End Try
    End Sub

    ''' <summary>
    ''' Sets the overview video address before raising SHOWBPPVIDEO. START_HERE_ITEM uses the same
    ''' address.
    ''' </summary>
    Private Sub cmdViewTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
550:    Try
555:        strURLVideo = "http://www.vendor.example/videos/BPP-Overview/BPPOverview.html"
560:        RaiseEvent frmGettingStartedBPPEvent("SHOWBPPVIDEO")
565:
        Catch ex As Exception
570:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdViewTutorial_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
575:
        End Try
    End Sub

    ''' <summary>
    ''' Raises the same message as the BANK_EXPRESS_CODE item, as do cmdEnterBankExpressCode_Click_1
    ''' and _2.
    ''' </summary>
    Private Sub cmdEnterBankExpressCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
580:    Try
585:        RaiseEvent frmGettingStartedBPPEvent("BANKEXPRESSCODE")
590:
        Catch ex As Exception
595:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdEnterBankExpressCode_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
600:
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same sequence as the CREATE_ACCOUNT item: the flag is set between the two events.
    ''' It then adds a third event, ShowGettingStarted_BPP, which is raised only after the accounts
    ''' have been populated.
    ''' </summary>
    Private Sub cmdCreateAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
605:    Try
610:        RaiseEvent frmGettingStartedBPPEvent("MNUFILENEWACCOUNT")
615:        bolisnewaccount = True
620:        RaiseEvent frmGettingStartedBPPEvent("GF_POPULATE_ACCOUNTS")
625:        RaiseEvent frmGettingStartedBPPEvent("ShowGettingStarted_BPP")
630:
        Catch ex As Exception
635:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdCreateAccount_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
640:
        End Try
    End Sub

    Private Sub frmGettingStartedBPP_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Places the home button at Left 14, Top 2, and the account label 10 pixels to its right. For
    ''' example, a button 100 wide puts the label at Left 14 + 100 + 10 = 124. The browser fills the
    ''' form and the no-internet button starts hidden. The page is chosen by the form width at load
    ''' time: a width of 1920 loads the full page, while a width of exactly 1900 or less loads the
    ''' "Low" page, because the test is strictly greater than 1900.
    ''' </summary>
    Private Sub frmGettingStartedBPP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strUrlToOpen As String
645:    Try
650:        Me.cmdBPPHome.Top = 2
655:        Me.cmdBPPHome.Left = 14
660:        Me.lblAccountName.Top = 18
665:        Me.lblAccountName.Left = 14 + Me.cmdBPPHome.Width + 10
670:        Me.cmdBPPHome.Text = "Go To Home"
675:        Me.cmdBPPHome.Appearance.TextVAlign = Infragistics.Win.VAlign.Bottom
680:        Me.cmdBPPHome.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

685:

690:        Me.WebBrowser1.Dock = DockStyle.Fill
695:        Me.WebBrowser1.Visible = True
700:        Me.cmdNoInternet.Visible = False

705:        If Me.Width > 1900 Then
710:            strUrlToOpen = "http://www.vendor.example/zBPPG3.html"
715:
            Else
720:            strUrlToOpen = "http://www.vendor.example/zBPPG3Low.html"
725:
            End If

730:        WebBrowser1.Url = New System.Uri(strUrlToOpen)
735:

        Catch ex As Exception
740:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.frmGettingStartedBPP_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
745:
        End Try
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Unlike cmdTakeTestDrive_Click, which goes home, this handler queues the getting-started
    ''' video through strURLVideo and SHOWBPPVIDEO.
    ''' </summary>
    Private Sub cmdTakeTestDrive_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
750:    Try
755:        strURLVideo = "http://www.vendor.example/Videos/BPP-GettingStarted/BPPGettingStarted.html"
760:        RaiseEvent frmGettingStartedBPPEvent("SHOWBPPVIDEO")
765:
        Catch ex As Exception
770:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdTakeTestDrive_Click_1 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
775:
        End Try
    End Sub

    Private Sub cmdEnterBankExpressCode_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
780:    Try
785:        RaiseEvent frmGettingStartedBPPEvent("BANKEXPRESSCODE")
790:
        Catch ex As Exception
795:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdEnterBankExpressCode_Click_1 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
800:
        End Try
    End Sub

    ''' <summary>
    ''' Raises the same three events in the same order as cmdCreateAccount_Click, with
    ''' bolisnewaccount set after the first one.
    ''' </summary>
    Private Sub cmdCreateAccount_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
805:    Try
810:        RaiseEvent frmGettingStartedBPPEvent("MNUFILENEWACCOUNT")
815:        bolisnewaccount = True
820:        RaiseEvent frmGettingStartedBPPEvent("GF_POPULATE_ACCOUNTS")
825:        RaiseEvent frmGettingStartedBPPEvent("ShowGettingStarted_BPP")
830:
        Catch ex As Exception
835:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdCreateAccount_Click_1 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
840:
        End Try
    End Sub

    Private Sub lblGettingStartedBPP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets the QB integration video address before raising SHOWBPPVIDEO, following the same
    ''' pattern as the other video buttons.
    ''' </summary>
    Private Sub cmdViewQBMovie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
845:    Try
850:        strURLVideo = "http://www.vendor.example/Videos/BPP-QB/BPPQBIntegration.html"
855:        RaiseEvent frmGettingStartedBPPEvent("SHOWBPPVIDEO")
860:
        Catch ex As Exception
865:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdViewQBMovie_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
870:
        End Try
    End Sub

    Private Sub lblQuickStartACH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets a video address under a different folder than cmdViewTutorial_Click, then raises the
    ''' same SHOWBPPVIDEO message.
    ''' </summary>
    Private Sub cmdGettingStartedVideoAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
875:    Try
880:        strURLVideo = "http://www.vendor.example/Videos5/BPPGettingStarted/BPPOverview.html"
885:        RaiseEvent frmGettingStartedBPPEvent("SHOWBPPVIDEO")
890:
        Catch ex As Exception
895:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdViewTutorial_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
900:
        End Try
    End Sub

    ''' <summary>
    ''' Sets the QB video address from the newer folder, then raises SHOWBPPVIDEO.
    ''' </summary>
    Private Sub cmdGettingStartedVideoQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
905:    Try
910:        strURLVideo = "http://www.vendor.example/Videos5/BPPGettingStartedQB/BPPQBIntegration.html"
915:        RaiseEvent frmGettingStartedBPPEvent("SHOWBPPVIDEO")
920:
        Catch ex As Exception
925:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdViewQBMovie_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
930:
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other tutorial handlers, this one opens a support page directly in the default
    ''' browser instead of going through the event.
    ''' </summary>
    Private Sub cmdViewTutorial_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
935:    Try
940:        System.Diagnostics.Process.Start("http://www.vendor.example/support2-Research.html")
945:
        Catch ex As Exception
950:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdViewTutorial_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
955:
        End Try
    End Sub

    ''' <summary>
    ''' Raises the same BANKEXPRESSCODE message as the two handlers above.
    ''' </summary>
    Private Sub cmdEnterBankExpressCode_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
960:    Try
965:        RaiseEvent frmGettingStartedBPPEvent("BANKEXPRESSCODE")
970:
        Catch ex As Exception
975:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdEnterBankExpressCode_Click_1 " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
980:
        End Try
    End Sub

    ''' <summary>
    ''' Has the same body as cmdBPPHome_Click_1, but only that method carries the Handles
    ''' cmdBPPHome.Click clause.
    ''' </summary>
    Private Sub cmdBPPHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
985:    Try
990:        RaiseEvent frmGettingStartedBPPEvent("ShowHome")
995:
        Catch ex As Exception
1000:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdBPPHome_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1005:
        End Try
    End Sub

    ''' <summary>
    ''' This is the method bound to the home button's Click through its Handles clause. It sends
    ''' ShowHome to the listener.
    ''' </summary>
    Private Sub cmdBPPHome_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBPPHome.Click
1010:   Try
1015:       RaiseEvent frmGettingStartedBPPEvent("ShowHome")
1020:
        Catch ex As Exception
1025:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBPP.cmdBPPHome_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1030:
        End Try
    End Sub

    ''' <summary>
    ''' Load hides this button, so it can only be clicked after it is made visible again. It only
    ''' shows advice to restart; it does not retry loading the page.
    ''' </summary>
    Private Sub cmdNoInternet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNoInternet.Click
1035:   Try
1040:       MessageBox.Show("If you now have Internet access, please exit and re-enter into the software to view the tutorials.")
1045:
        Catch ex As Exception
1050:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBR.cmdBRHome_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1055:
        End Try
    End Sub

    ''' <summary>
    ''' Carries a single action string to the listener. RaiseEvent calls each attached handler
    ''' synchronously in turn, and does nothing when no handler is attached.
    ''' </summary>
    Public Event frmGettingStartedBPPEvent(ByVal strToPassBack As String)

End Class
