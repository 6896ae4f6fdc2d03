' Handles the options window's side navigation, its OK and Cancel buttons, its resize layout and a
' set of command buttons. Each of the three navigation buttons swaps one page panel into the
' container held as the first child of the right pane, calls ResetButton, then marks itself with a
' stretched background image and a slate-gray border. The command buttons either open a category
' dialog modally or raise frmTransmitNET2 with a fixed action string, leaving the work to whatever
' handles that event. Resize keeps the right pane, the labels and the bottom buttons placed by
' fixed offsets from the form size.
Partial Public Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature for frmTransmitNET2: a source sequence number, an action name and a report name.
    ''' Every raise in this class passes 0 and an empty report name, so only the action string tells
    ''' a handler which command was chosen.
    ''' </summary>
    Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)


#Region " Control Unspecific code "


#Region "     Changes the background of the control to signal the focus based upon the ultraoptions selected"
    ''' <summary>
    ''' Clearing the container first leaves one page shown at a time; Clear removes the old page
    ''' without disposing it, so, held as a form field, it can be added again by its own button. The
    ''' highlight is set after ResetButton, so this button's look is applied last. The numbered
    ''' labels feed Err.Erl: if the Add fails, the message box reports Line #: 510.
    ''' </summary>
    Private Sub ultraButton_AddIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ultraButton_AddIns.Click

500:    Try
            'Need to use the index to keep the reference to the panel (which is the same whether maximized or minimized)
505:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
510:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(Me.UltraPanel5)
515:        ResetButton()

520:        ultraButton_AddIns.Appearance.ImageBackground = UltraPictureBox1.Image
525:        ultraButton_AddIns.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
530:        Me.ultraButton_AddIns.Appearance.BorderColor = Color.SlateGray

535:    Catch ex As Exception
540:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmOptionsNET3.ultraButton_AddIns_Click " & vbNewLine & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

545:    End Try

    End Sub

    ''' <summary>
    ''' Same steps as the add-ins page, with UltraPanel6; an error is reported with the label of the
    ''' failing step, for example 560 for the Add.
    ''' </summary>
    Private Sub ultraButton_TrustCntr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ultraButton_TrustCntr.Click
550:    Try
            'Need to use the index to keep the reference to the panel (which is the same whether maximized or minimized)
555:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
560:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(Me.UltraPanel6)
565:        ResetButton()
570:        ultraButton_TrustCntr.Appearance.ImageBackground = UltraPictureBox1.Image
575:        ultraButton_TrustCntr.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
580:        Me.ultraButton_TrustCntr.Appearance.BorderColor = Color.SlateGray
585:    Catch ex As Exception
590:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmOptionsNET3.ultraButton_TrustCntr_Click " & vbNewLine & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

595:    End Try
    End Sub

    ''' <summary>
    ''' Same steps again with panel_Resources; all three pages use the UltraPictureBox1 image, so
    ''' the selected look is the same for each.
    ''' </summary>
    Private Sub ultraButton_Resources_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ultraButton_Resources.Click
600:    Try
            'Need to use the index to keep the reference to the panel (which is the same whether maximized or minimized)
605:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
610:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(Me.panel_Resources)
615:        ResetButton()

620:        ultraButton_Resources.Appearance.ImageBackground = UltraPictureBox1.Image
625:        ultraButton_Resources.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
630:        Me.ultraButton_Resources.Appearance.BorderColor = Color.SlateGray
635:    Catch ex As Exception
640:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmOptionsNET3.ultraButton_Resources_Click " & vbNewLine & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

645:    End Try
    End Sub


#End Region

    ''' <summary>
    ''' Only closes the form; nothing is read or saved in this handler.
    ''' </summary>
    Private Sub ultraButton_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ultraButton_OK.Click
650:    Try
655:        Me.Close()
660:    Catch ex As Exception
665:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmOptionsNET3.ultraButton_OK_Click " & vbNewLine & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

670:    End Try
    End Sub

    ''' <summary>
    ''' Does exactly what OK does: the form closes with no rollback step here.
    ''' </summary>
    Private Sub ultraButton_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ultraButton_Cancel.Click
675:    Try
680:        Me.Close()
685:    Catch ex As Exception
690:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmOptionsNET3.ultraButton_Cancel_Click " & vbNewLine & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)

695:    End Try
    End Sub

    ''' <summary>
    ''' Runs on every Resize of the form.
    ''' </summary>
    Private Sub frmOptionsNET3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Sizes follow fixed offsets: a 1000 by 600 form gives a pane 790 wide and 518 high,
        ' labels 721 wide, OK at left 754 and Cancel at 854, both at top 533. Unlike the click
        ' handlers, this method has no Try.
        Me.UltraPanel_RightPane.Width = Me.Width - 210
        lblCommon.Width = Me.Width - 279
        lblGrayOffset.Width = Me.Width - 279
        lblGraySEC.Width = Me.Width - 279
        lblGrayName.Width = Me.Width - 279
        lblGrayTransmission.Width = Me.Width - 279
        ultraButton_OK.Left = Me.Width - 246
        ultraButton_Cancel.Left = Me.Width - 146
        ' The differing offsets keep each command button at a constant distance from the right
        ' edge: at width 1000, cmdHeaders sits at 679 and cmdOffset at 649.
        cmdHeaders.Left = Me.Width - 321
        cmdOffset.Left = Me.Width - 351
        cmdSEC.Left = Me.Width - 341
        cmdNameLocation.Left = Me.Width - 351
        cmdTransmission.Left = Me.Width - 341

        Me.UltraPanel_RightPane.Height = Me.Height - 82
        ultraButton_OK.Top = Me.Height - 67
        ultraButton_Cancel.Top = Me.Height - 67

        ' Same 279 offset as the gray labels above, so all these labels stay equally wide at any
        ' form size.
        UltraLabel19.Width = Me.Width - 279
        UltraLabel12.Width = Me.Width - 279
        UltraLabel21.Width = Me.Width - 279
        UltraLabel27.Width = Me.Width - 279
        UltraLabel25.Width = Me.Width - 279
        UltraLabel23.Width = Me.Width - 279
        UltraLabel35.Width = Me.Width - 279
        UltraLabel33.Width = Me.Width - 279
        UltraLabel31.Width = Me.Width - 279
        UltraLabel29.Width = Me.Width - 279
        UltraLabel40.Width = Me.Width - 279

    End Sub

    Private Sub UltraLabel13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGrayTransmission.Click

    End Sub

    Private Sub cmdHeaders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHeaders.Click
        ' ShowDialog blocks until the dialog closes, and a form shown that way is not disposed on
        ' close, hence the explicit Dispose. A new instance per click means no dialog state
        ' carries over.
        Dim objfrmCategoryTypes As New frmCategoryTypes
        objfrmCategoryTypes.ShowDialog()
        objfrmCategoryTypes.Dispose()
    End Sub

    Private Sub cmdOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOffset.Click
        ' cmdAccountsMaintain raises this same string, so a handler cannot tell the two buttons
        ' apart.
        RaiseEvent frmTransmitNET2(0, "MNUFILEMAINTENANCE", "")
    End Sub

    ' Like cmdOffset, each button below raises the command of the File menu's or the ribbon's item of its name:
    ' the host acts on it, but for Name/Location, which the program changes itself (ribbon TaskLocation).
    Private Sub cmdSEC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSEC.Click
        RaiseEvent frmTransmitNET2(0, "MNUFILEACHSETUP", "")
    End Sub

    Private Sub cmdNameLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNameLocation.Click
        RaiseEvent frmTransmitNET2(0, "CHANGELOCATION", "")
    End Sub

    Private Sub cmdTransmission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTransmission.Click
        RaiseEvent frmTransmitNET2(0, "MNUFILEOPTSTRANSMIT", "")
    End Sub

    Private Sub cmdAccountsMaintain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAccountsMaintain.Click
        RaiseEvent frmTransmitNET2(0, "MNUFILEMAINTENANCE", "")
    End Sub

    Private Sub cmdDeleteData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteData.Click
        ' Only the action name is passed; no account is chosen here, so what gets deleted is up to
        ' the event's handler.
        RaiseEvent frmTransmitNET2(0, "MNUFILEDELETEACCOUNT", "")
    End Sub

    Private Sub cmdMigratetoSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMigratetoSQL.Click
        ' The two migration buttons differ only in the action string they raise.
        RaiseEvent frmTransmitNET2(0, "MNUFILEMIGRATETOSQL", "")
    End Sub

    Private Sub cmdMigrateToCitrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMigrateToCitrix.Click
        RaiseEvent frmTransmitNET2(0, "MNUFILEMIGRATECITRIX", "")
    End Sub

    ' Maintain of Remote Desktop and Citrix (ribbon Citrix Maint).
    Private Sub UltraButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton2.Click
        ' Its action string differs from the MNUFILEMIGRATECITRIX raised just above, so handlers
        ' can tell the two Citrix buttons apart.
        RaiseEvent frmTransmitNET2(0, "MNUFILEMANAGECITRIX", "")
    End Sub


#End Region
End Class
