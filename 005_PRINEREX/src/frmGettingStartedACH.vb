' Builds and drives an ACH getting-started panel: on load it points an embedded web browser at a
' guide page chosen by the window width, and FillACHGettingStartedExplorerBar fills an explorer
' bar with an optional trial-status group followed by a four-step checklist. The form does almost
' no work itself; clicks become command strings raised through frmGettingStartedACHEvent, and
' whatever subscribes to that event decides what each command does. When a command needs a page to
' play, the handler first stores the address in the shared strURLVideo and then raises
' SHOWACHVIDEO or SHOWBPPVIDEO, so the subscriber must read that variable while it handles the
' event. Purchase and help pages open outside the application through Process.Start. Handlers with
' a Try block report failures in one message format built from global prefix and suffix strings,
' the Err details and the numeric statement label.
Imports Infragistics.Win.FormattedLinkLabel
Imports System.Security.AccessControl
Public Class frmGettingStartedACH
    ''' <summary>
    ''' Carries only a command string such as "SHOWACHVIDEO" or "ShowHome", so any extra data, like
    ''' the page to play, has to travel through shared variables that are set before the event is
    ''' raised.
    ''' </summary>
    Public Event frmGettingStartedACHEvent(ByVal strToPassBack As String)
#Region "Fill Screens"
    ''' <summary>
    ''' Rebuilds the explorer bar from scratch. It adds the trial group first, but only when
    ''' bolisregistered is False and bolisaccountloaded is True, and then always adds the "Test with
    ''' your Bank" checklist. If an exception occurs partway, the groups added before the failure
    ''' stay in the bar and the error box is shown.
    ''' </summary>
    Public Sub FillACHGettingStartedExplorerBar()
        '#####################################################################################
        Dim objGroup As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        ' One variable is reused for every item. Each item is a new object, so rebinding the
        ' variable after Add leaves the items already added unchanged.
        Dim objItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem

5:      Try
10:         Me.GettingStartedACHExplorerBar.Groups.Clear()
15:         Me.GettingStartedACHExplorerBar.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.[False]
20:         Me.GettingStartedACHExplorerBar.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.[False]
25:         If bolisregistered = True Then
30:
            Else
35:             If bolisaccountloaded = True Then
40:                 objGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
45:                 objGroup.Key = "TRIALUSES"
50:                 If inttrialdaysleft < 0 Then
55:                     objGroup.Text = "The trial license has expired."
60:
                    Else
65:                     objGroup.Text = CStr(inttrialdaysleft) & " uses left in trial period."
70:
                    End If
75:                 objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
80:                 If inttrialdaysleft > 2 Then
85:                     objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
90:                     objItem.Key = "ORDER"
95:                     objItem.Text = "Click here to purchase"
100:                    objGroup.Items.Add(objItem)
105:
                    Else
110:                    objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
115:                    objItem.Settings.MaxLines = 4
120:                    objItem.Key = "DISCOUNT"
125:                    objItem.Text = "**** Click here for a trial discount ****" & vbCrLf & "Thank you. We appreciate and respect your time - and hope we've earned your trust."
130:                    objGroup.Items.Add(objItem)
135:
                    End If
140:                Me.GettingStartedACHExplorerBar.Groups.Add(objGroup)
145:
                Else
150:                'no account created yet
                End If
155:
            End If

            'Start
160:        objGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
165:        objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
170:        objGroup.Key = "TEST_WITH_YOUR_BANK_GROUP"
175:        objGroup.Text = "Test with your Bank"

180:        objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
185:        objItem.Key = "CREATE_ACCOUNT"
190:        objItem.Text = "1. Create a new account"
195:        objItem.Settings.MaxLines = 3
200:        objGroup.Items.Add(objItem)

205:        objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
210:        objItem.Key = "SETUP_ACH"
215:        objItem.Text = "2. ACH Setup - Enter the information your bank gave you (optional - can be done later)"
220:        objItem.Settings.MaxLines = 3
225:        objGroup.Items.Add(objItem)

230:        objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
235:        objItem.Key = "IMPORT_DATA"
240:        objItem.Text = "3. Import transactions from Excel, Comma Delimited (csv) or other source."
245:        objItem.Settings.MaxLines = 3
250:        objGroup.Items.Add(objItem)

255:        objItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
260:        objItem.Key = "CREATE_FILE"
265:        objItem.Text = "4. Create a file to test with your bank."
270:        objItem.Settings.MaxLines = 3
275:        objGroup.Items.Add(objItem)

280:        Me.GettingStartedACHExplorerBar.Groups.Add(objGroup)

285:
        Catch ex As Exception
290:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.FillACHGettingStartedExplorerBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
295:
        End Try

    End Sub
    ''' <summary>
    ''' Dispatches on the key of the bar's active item instead of reading the event argument. A key
    ''' with no matching Case does nothing. If no item is active, reading Key throws and the Catch
    ''' shows the error box. RaiseEvent runs the subscriber's handlers before it returns, so an
    ''' exception thrown inside them is also caught and reported here under this procedure's name.
    ''' </summary>
    Private Sub GettingStartedACHExplorerBar_ItemClick(sender As Object, e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles GettingStartedACHExplorerBar.ItemClick
        '##################################################################################################################
        Dim strActiveItemKey As String

300:    Try
305:
310:        strActiveItemKey = GettingStartedACHExplorerBar.ActiveItem.Key.ToString()

315:        Select Case strActiveItemKey
                ' Shown only when the trial group was built with more than two days left. It opens
                ' the store page with the system's default handler for the address.
                Case "ORDER"
320:                System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=1")
325:
                ' Shown when two or fewer trial days are left, including an expired trial. The
                ' message box is modal, so the store page opens only after the user dismisses it.
                Case "DISCOUNT"
330:                MsgBox("Please use code TRY27 for a 5% discount at our online store." & vbCrLf & vbCrLf & "Not ready to make the leap?" & vbCrLf & "--Subscriptions starting at $19.95/month," & vbCrLf & "--100% money-back, 30 day guarantee," & vbCrLf & "--Month-to-month (no contract or commitment).", MsgBoxStyle.OkOnly, "Thank you discount")
335:                System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=1")
340:

                ' strURLVideo must be assigned before RaiseEvent, because the subscriber reads it
                ' during the synchronous call. Assigning it afterwards would play whatever address
                ' was stored last.
                Case "START_HERE_ITEM"
345:                strURLVideo = "http://www.vendor.example/Videos/ACHIntroduction/ACHIntroduction.html"
350:                RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
355:
                ' Passes only a command. Unlike the video cases, it sets no shared variable first.
                Case "START_HERE_ITEM_QB"
360:                RaiseEvent frmGettingStartedACHEvent("QBTEST")
365:

                ' The order matters. The new-account command is raised first, then bolisnewaccount
                ' is set True, then the populate command is raised, so the populate handler sees
                ' the flag as True. cmdCreateAccount_Click repeats the same sequence.
                Case "CREATE_ACCOUNT"
370:                RaiseEvent frmGettingStartedACHEvent("MNUFILENEWACCOUNT")
375:                bolisnewaccount = True
380:                RaiseEvent frmGettingStartedACHEvent("GF_POPULATE_ACCOUNTS")
385:
                ' Step 2 of the checklist maps straight to the subscriber's ACH setup command.
                Case "SETUP_ACH"
390:                RaiseEvent frmGettingStartedACHEvent("MNUFILEACHSETUP")
395:
                ' Step 3 of the checklist maps straight to the subscriber's import command.
                Case "IMPORT_DATA"
400:                RaiseEvent frmGettingStartedACHEvent("MNUIMPORTGLDATA")
405:

                ' Step 4 of the checklist asks the subscriber to show the transmit screen.
                Case "CREATE_FILE"
410:                RaiseEvent frmGettingStartedACHEvent("SHOW_TRANSMIT")
415:

                ' Keys of the form GroupN_ItemM are forwarded with the prefix "ACHGetStart_"
                ' added, so the subscriber can tell them apart from keys raised by other forms.
                Case "Group1_Item1"
420:                RaiseEvent frmGettingStartedACHEvent("ACHGetStart_Group1_Item1")
425:
                Case "Group1_Item2"
430:                RaiseEvent frmGettingStartedACHEvent("ACHGetStart_Group1_Item2")
435:

                Case "Group2_Item1"
440:                RaiseEvent frmGettingStartedACHEvent("ACHGetStart_Group2_Item1")
445:
                Case "Group2_Item2"
450:                RaiseEvent frmGettingStartedACHEvent("ACHGetStart_Group2_Item2")
455:
            End Select

        Catch ex As Exception
460:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.GettingStartedACHExplorerBar_ItemClick " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
465:
        End Try

    End Sub

#End Region

    Private Sub lblTakeaTestDriveText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Places the home button and account label at fixed pixel positions, fills the form with the
    ''' browser and hides the no-internet button. It then loads one of two guide pages. For example,
    ''' a form 1920 wide gets the full page, while one 1900 wide or narrower, such as 1600, gets the
    ''' "Low" page. The width is read once, during load, so resizing later does not switch pages.
    ''' </summary>
    Private Sub frmGettingStartedACH_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '#################################################################################################
        Dim strGettingStartedURL As String
470:    Try
475:        cmdACHHome.Top = 10
480:        cmdACHHome.Left = 14
485:        lblAccountName.Top = 18
490:        lblAccountName.Left = 320
495:        cmdACHHome.Text = "Go To Home"
500:        cmdACHHome.Appearance.TextVAlign = Infragistics.Win.VAlign.Default
505:        cmdACHHome.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
510:
515:        WebBrowser1.Dock = DockStyle.Fill
520:        WebBrowser1.Visible = True
525:        cmdNoInternet.Visible = False
530:        If Me.Width > 1900 Then
535:            strGettingStartedURL = "http://www.vendor.example/zACHG3.html"
540:
            Else
545:            strGettingStartedURL = "http://www.vendor.example/zACHG3Low.html"
550:
            End If
555:        WebBrowser1.Refresh()
560:        WebBrowser1.Url = New System.Uri(strGettingStartedURL)
565:
        Catch ex As Exception
570:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.frmGettingStartedACH_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
575:
        End Try

    End Sub

    Private Sub UltraLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    ''' <summary>
    ''' Raises the same account-creation sequence as the CREATE_ACCOUNT item and then adds a final
    ''' command asking the subscriber to show the ACH getting-started screen again.
    ''' </summary>
    Private Sub cmdCreateAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#########################################################################################

580:    Try
585:        RaiseEvent frmGettingStartedACHEvent("MNUFILENEWACCOUNT")

590:        bolisnewaccount = True

595:        RaiseEvent frmGettingStartedACHEvent("GF_POPULATE_ACCOUNTS")

600:        RaiseEvent frmGettingStartedACHEvent("ShowGettingStarted_ACH")

605:
        Catch ex As Exception
610:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdCreateAccount_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
615:
        End Try

    End Sub

    Private Sub lblACHMoreInfoCreatingFilesForImport_LinkClicked(sender As System.Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs)

    End Sub

    ''' <summary>
    ''' Stores the ACH overview page in strURLVideo and then raises SHOWACHVIDEO so the subscriber
    ''' plays it.
    ''' </summary>
    Private Sub cmdShowACHVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowACHVideo.Click
        '#########################################################################################################################

620:    Try
625:        strURLVideo = "http://www.vendor.example/Videos/ACH/Start-Here/ACH-Universal-Overview.html"

630:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")

635:
        Catch ex As Exception
640:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdShowACHVideo_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
645:
        End Try

    End Sub

    ''' <summary>
    ''' Raises SHOWBPPVIDEO rather than SHOWACHVIDEO, so the subscriber can handle this page
    ''' differently even though it still reads the address from strURLVideo.
    ''' </summary>
    Private Sub cmsShowBPPVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsShowBPPVideo.Click
        '###########################################################################################################################
650:    Try
655:        strURLVideo = "http://www.vendor.example/Videos/PosPay/Start-Here/Bank-Positive-Pay-Overview.html"

660:        RaiseEvent frmGettingStartedACHEvent("SHOWBPPVIDEO")

665:
        Catch ex As Exception
670:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmsShowBPPVideo_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
675:
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same page and command as cmdGettingStartedVideoAll_Click.
    ''' </summary>
    Private Sub cmdTakeTestDrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#############################################################################################

680:    Try
685:        strURLVideo = "http://www.vendor.example/Videos2/ACH/GS2/ACH-Getting-Started.html"

690:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")

695:
        Catch ex As Exception
700:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdTakeTestDrive_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
705:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the research help page outside the application with the default handler for the
    ''' address.
    ''' </summary>
    Private Sub cmdViewTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#####################################################################################
710:    Try
715:        System.Diagnostics.Process.Start("http://www.vendor.example/support2-Research.html")
720:
        Catch ex As Exception
725:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdViewTutorial_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
730:
        End Try

    End Sub


    ''' <summary>
    ''' Names the browser executable and passes the address as its argument instead of using the
    ''' default handler. If that program cannot be started, Process.Start throws and the Catch
    ''' reports it.
    ''' </summary>
    Private Sub cmdExporting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '#######################################################################################
735:    Try
740:        System.Diagnostics.Process.Start("iexplore.exe", "http://www.vendor.example/ACH-File-Import.html")
745:
        Catch ex As Exception
750:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdExporting_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
755:
        End Try
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub lblQuickStartACH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PictureBox4_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub Label1_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub Label2_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub Label3_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub lblProfiles_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub UltraPictureBox1_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved

    End Sub

    Private Sub UltraLabel3_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub PictureBox5_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub UltraLabel4_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub lblViewTutorial_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub UltraLabel5_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub UltraLabel1_Click_1(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub PictureBox7_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub UltraLabel2_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub lblCreateAndTips_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub lblDeleteImport_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub LinkLabel1_LinkClicked_1(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub LinkLabel5_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub lblImport_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub UltraLabel6_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub LinkLabel6_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub PictureBox6_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub UltraLabel8_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub lblSign_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Unlike the neighbouring video handlers, this one has no Try block. An exception from
    ''' assigning the address or from the subscriber's handling of the event leaves this click
    ''' handler unreported.
    ''' </summary>
    Private Sub cmdViewProfiles_Click(sender As System.Object, e As System.EventArgs)
        ' Assigned before the event for the same reason as in the other video handlers: the
        ' subscriber reads it during RaiseEvent.
        strURLVideo = "http://www.vendor.example/Videos/ACHProfiles/ACHProfiles.html"
        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
    End Sub
    ''' <summary>
    ''' Stores the QB setup page and raises the generic video command.
    ''' cmdGettingStartedVideoQB_Click sets the same address.
    ''' </summary>
    Private Sub cmdViewQBACH_Click(sender As System.Object, e As System.EventArgs)
        '##################################################################################
770:    Try
775:        strURLVideo = "http://www.vendor.example/Videos/ACH-QB-Setup/ACH-QB-Setup.html"
780:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
785:
        Catch ex As Exception
790:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdViewQBACH_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
795:
        End Try
    End Sub

    ''' <summary>
    ''' Stores a different QB-related page but raises the same SHOWACHVIDEO command, so only
    ''' strURLVideo tells the subscriber which page to play.
    ''' </summary>
    Private Sub UltraButton1_Click(sender As System.Object, e As System.EventArgs)
        '##################################################################################
800:    Try
805:        strURLVideo = "http://www.vendor.example/Videos/QBDD/ach-qb-dd-v1.html"
810:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
815:
        Catch ex As Exception
820:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdViewQBACH_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
825:
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same address and command as cmdTakeTestDrive_Click.
    ''' </summary>
    Private Sub cmdGettingStartedVideoAll_Click(sender As System.Object, e As System.EventArgs)
        '##################################################################################
830:    Try
835:        strURLVideo = "http://www.vendor.example/Videos2/ACH/GS2/ACH-Getting-Started.html"
840:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
845:
        Catch ex As Exception
850:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdGettingStartedVideoAll_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
855:
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same address and command as cmdViewQBACH_Click.
    ''' </summary>
    Private Sub cmdGettingStartedVideoQB_Click(sender As System.Object, e As System.EventArgs)
        '##################################################################################
860:    Try
865:        strURLVideo = "http://www.vendor.example/Videos/ACH-QB-Setup/ACH-QB-Setup.html"
870:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
875:
        Catch ex As Exception
880:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdGettingStartedVideoQB_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
885:
        End Try

    End Sub

    ''' <summary>
    ''' The first assignment is the default page. It is replaced only when intcustomcode is exactly
    ''' 972, and in both cases the subscriber receives the same SHOWACHVIDEO command.
    ''' </summary>
    Private Sub cmdGettingStartedVideoAll_Click_1(sender As System.Object, e As System.EventArgs)
        '##################################################################################
890:    Try
895:        strURLVideo = "http://www.vendor.example/Videos5/ACHGettingStarted/ACH-Getting-Started.html"
900:        If intcustomcode = 972 Then
905:            strURLVideo = "http://www.vendor.example/ACHG1.html"
910:
            End If
915:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
920:
        Catch ex As Exception
925:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdGettingStartedVideoAll_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
930:
        End Try

    End Sub

    ''' <summary>
    ''' Points at the QB setup page under the Videos5 path rather than the Videos path used by
    ''' cmdViewQBACH_Click.
    ''' </summary>
    Private Sub cmdGettingStartedVideoQB_Click_1(sender As System.Object, e As System.EventArgs)
        '##################################################################################
935:    Try
940:        strURLVideo = "http://www.vendor.example/Videos5/ACHGettingStartedQB/ACH-QB-Setup.html"
945:        RaiseEvent frmGettingStartedACHEvent("SHOWACHVIDEO")
950:
        Catch ex As Exception
955:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdGettingStartedVideoQB_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
960:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same research help page as cmdViewTutorial_Click.
    ''' </summary>
    Private Sub cmdViewTutorial_Click_1(sender As System.Object, e As System.EventArgs)
        '#####################################################################################
965:    Try
970:        System.Diagnostics.Process.Start("http://www.vendor.example/support2-Research.html")

975:
        Catch ex As Exception
980:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdViewTutorial_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
985:
        End Try

    End Sub

    ''' <summary>
    ''' The home request is only signalled. Leaving this form is up to the subscriber.
    ''' </summary>
    Private Sub cmdACHHome_Click(sender As System.Object, e As System.EventArgs)
        '########################################################################################################################
990:    Try
995:        RaiseEvent frmGettingStartedACHEvent("ShowHome")

1000:
        Catch ex As Exception
1005:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdACHHome_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
1010:
        End Try

    End Sub

    ''' <summary>
    ''' Raises the same ShowHome command as the home button handlers.
    ''' </summary>
    Private Sub cmdPictureHome_Click(sender As System.Object, e As System.EventArgs)
        '########################################################################################################################
1015:   Try
1020:       RaiseEvent frmGettingStartedACHEvent("ShowHome")

1025:
        Catch ex As Exception
1030:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdPictureHome_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
1035:
        End Try
    End Sub

    ''' <summary>
    ''' This is the handler wired to cmdACHHome's Click. It raises ShowHome for the subscriber to
    ''' act on.
    ''' </summary>
    Private Sub cmdACHHome_Click_1(sender As System.Object, e As System.EventArgs) Handles cmdACHHome.Click
        '###########################################################################################################

1040:   Try
1045:       RaiseEvent frmGettingStartedACHEvent("ShowHome")

1050:
        Catch ex As Exception
1055:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedACH.cmdACHHome_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
1060:
        End Try
    End Sub


    ''' <summary>
    ''' Shows the form's current width, the value Load compares with 1900 to choose the guide page.
    ''' </summary>
    Private Sub btn1_Click(sender As System.Object, e As System.EventArgs)
        ' Passes an Integer where a String is expected, which relies on an implicit conversion to
        ' text.
        MessageBox.Show ( Me.Width )
    End Sub

    ''' <summary>
    ''' Only tells the user to restart the software once internet access is back. Nothing here
    ''' retries loading the browser page.
    ''' </summary>
    Private Sub cmdNoInternet_Click(sender As System.Object, e As System.EventArgs) Handles cmdNoInternet.Click
        '########################################################################################################
1070:   Try
1075:       MessageBox.Show("If you now have Internet access, please exit and re-enter into the software to view the tutorials.")
1080:
        Catch ex As Exception
1085:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PRINEREX.frmGettingStartedBR.cmdBRHome_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl() & vbCrLf & strGlobalErrorStringEnd)
1090:
        End Try
    End Sub
End Class
