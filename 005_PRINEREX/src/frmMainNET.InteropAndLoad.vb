' Hosts the main screen as a COM-visible WinForms UserControl and sets up its welcome layout. The
' registration hooks, event relays, OLE colour properties, WndProc and validation handler make the
' control behave like a native ActiveX control inside a COM host. Mouse and focus messages become
' Enter, child-control events become Leave and Validating, and window destruction disposes the
' control. back2welcome rebuilds the explorer bar and the right-hand panel around the welcome
' form, and GroupClick stops any video before acting on the chosen group.
Imports Infragistics.Win.UltraWinToolbars

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs when the assembly is registered for COM and passes the concrete type to
    ''' ComRegistration, so each control type registers itself.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub

    ''' <summary>
    ''' Reverses Register for the same type when the assembly is unregistered.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <System.Runtime.InteropServices.ComUnregisterFunction()>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Re-raises the WinForms click as the parameterless Click event that COM clients handle.
    ''' </summary>
    Private Sub InteropUserControl_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
    ''' <summary>
    ''' The double click reaches COM clients as DblClick.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

    ''' <summary>
    ''' Passes straight through to the base control.
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
        End Set
    End Property
    Public Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Exchanges colours as OLE colour integers, because COM callers cannot pass
    ''' System.Drawing.Color; the helper converts in each direction.
    ''' </summary>
    Public Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property
    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property
    ''' <summary>
    ''' The getter always returns Nothing. The setter tells the user when an image is supplied, then
    ''' clears the base image, so no image is ever kept.
    ''' </summary>
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return Nothing
        End Get
        Set(value As System.Drawing.Image)
            If value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
    ''' <summary>
    ''' Lets the helper settle focus for the host whenever the control loses focus.
    ''' </summary>
    Private Sub UserControl_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub
    ''' <summary>
    ''' The attribute marks this event for exposure through the interop form tooling.
    ''' </summary>
    <Microsoft.InteropFormTools.InteropFormEvent()>
    Public Event frmMainEvent As frmMainEventHandler
    ''' <summary>
    ''' Turns raw window messages into the events a contained control would otherwise miss. After
    ''' any handling, every message still goes to MyBase.WndProc.
    ''' </summary>
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Message 7 raises Enter directly.
        If m.Msg = 7 Then
            Me.OnEnter(New EventArgs)
        ElseIf m.Msg = 528 Then
            ' For message 528, only WParam 513 or 516 counts. Enter is raised only when focus is
            ' not already inside, so clicking a child of an active control does not raise Enter
            ' twice.
            If m.WParam.ToInt32 = 513 OrElse m.WParam.ToInt32 = 516 Then
                If Not ContainsFocus Then
                    Me.OnEnter(New EventArgs)
                End If
            End If
        ElseIf m.Msg = 2 Then
            ' Message 2 disposes the control once. The IsDisposed and Disposing checks stop a
            ' second or re-entrant Dispose.
            If Not (Me.IsDisposed) AndAlso Not (Me.Disposing) Then
                Dispose()
            End If
        End If

        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Each child added is wired by the helper to ValidationHandler, which is how Leave and
    ''' validation reach the host.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub
    ''' <summary>
    ''' Returns at once while focus is still somewhere inside the control. Otherwise it raises Leave
    ''' and, if CausesValidation is set, Validating. A cancelled validation puts focus back on the
    ''' active child. When validation is not cancelled, or there is no active child, Validated runs
    ''' instead.
    ''' </summary>
    Friend Sub ValidationHandler(sender As Object, e As EventArgs)
        If ContainsFocus Then Exit Sub
        Me.OnLeave(e)
        If Me.CausesValidation Then
            Dim args As New System.ComponentModel.CancelEventArgs()
            Me.OnValidating(args)
            If args.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the screen to its welcome state. It empties the explorer bar, hides the menu and
    ''' button, and adds two groups, SAMPLEGRP and ADVANCED, with one item each. It then shows
    ''' frmwelcome2 docked in Panel2, which needs TopLevel False before the form can be added as a
    ''' child control, and sets the splitter to 200. If bolSuppressRibbobBarWelcome is set, the
    ''' ribbon is left untouched. Otherwise bolShowRibbonBar either builds the welcome ribbon and
    ''' collapses SplitContainer2.Panel1, or hides the ribbon. On error, Err.Erl reports the last
    ''' numeric label reached.
    ''' </summary>
    Public Sub back2welcome()
210:    Try

215:        UltraExplorerBar1.Groups.Clear()
220:        UltraExplorerBar1.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False
225:        MenuStrip1.Visible = False
230:        UltraButton1.Visible = False


235:        Dim Group2 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
240:        Group2.Key = "SAMPLEGRP"
245:        Group2.Text = "Sample Account"
250:        Dim grpitem12 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
255:        grpitem12.Key = "SAMPLEITEM"
260:        grpitem12.Text = "Select on the right"
265:        Group2.Items.Add(grpitem12)
270:        UltraExplorerBar1.Groups.Add(Group2)

275:        Dim Group1 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
280:        Group1.Key = "ADVANCED"
285:        Group1.Text = "Advanced"
290:        Dim grpitem1 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
295:        grpitem1.Key = "ADVANCEDITEM"
300:        grpitem1.Text = "Use an existing account"
305:        Group1.Items.Add(grpitem1)
310:        UltraExplorerBar1.Groups.Add(Group1)


315:        UltraExplorerBar1.ItemSettings.MaxLines = 2
320:        UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.ExplorerBar
325:        UltraExplorerBar1.Appearance.BackColor = Color.AliceBlue
330:        UltraExplorerBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.True
335:        UltraExplorerBar1.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.False
340:        UltraExplorerBar1.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False

345:        If SplitContainer1.Panel2.Controls.Count > 0 Then
350:            SplitContainer1.Panel2.Controls.Clear()
355:
            End If

360:        SplitContainer1.Panel2.Controls.Clear()
365:        frmwelcome2.TopLevel = False
370:        SplitContainer1.Panel2.Controls.Add(frmwelcome2)
375:        frmwelcome2.Show()
380:        frmwelcome2.Dock = DockStyle.Fill
385:        SplitContainer1.SplitterDistance = 200
390:        If bolSuppressRibbobBarWelcome = True Then
395:
            Else
400:            If bolShowRibbonBar Then
405:                BuildWelcomeRibbonBar()
410:                MenuStrip1.Visible = False
415:                SplitContainer2.Panel1Collapsed = True
420:
                Else
425:                UltraToolbarsManager1.Ribbon.Visible = False
430:
                End If
435:
            End If
440:

        Catch ex As Exception
445:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.back2welcome " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
450:
        End Try

    End Sub

    ''' <summary>
    ''' Logs entry into the load as a time-of-day string in arrTimer at intTimerCounter, showing it
    ''' only in timer mode. The counter stops advancing once past 30: at 30 it moves to 31, and it
    ''' stays at 31 from then on. The load then stores the startup path in strapppath2.
    ''' </summary>
    Private Sub frmMainNET_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
455:    Try
            'Begin startup timer
460:        tmStartupTimer01 = Now.TimeOfDay.ToString
465:        strTimerString = "Start of frmMainLoad - counter = " & CStr(intTimerCounter) & " time: " & CStr(tmStartupTimer01)
470:        arrTimer(intTimerCounter) = strTimerString
475:        If bolTimerMode = True Then

480:            MsgBox(strTimerString)
485:
            End If
490:        If intTimerCounter > 30 Then
495:            'Do Nothing
            Else
500:            intTimerCounter = intTimerCounter + 1
505:
            End If
510:        strTimerString = ""


515:        strapppath2 = Application.StartupPath

520:

525:        Dim bolassume2bFault As Boolean = False


530:        If bolassume2bFault = True Then
535:            back2welcome()
540:
            Else
545:
            End If

550:

        Catch ex As Exception
555:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.frmMainNET_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
560:
        End Try
    End Sub

    ''' <summary>
    ''' Reads the active group's key and branches on it. The groups built by back2welcome, with keys
    ''' SAMPLEGRP and ADVANCED, fall to Case Else.
    ''' </summary>
    Private Sub UltraExplorerBar1_GroupClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.GroupEventArgs) Handles UltraExplorerBar1.GroupClick
565:    Try
570:        Dim currentGroup As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup


575:        currentGroup = UltraExplorerBar1.ActiveGroup
580:

585:        Dim keyString As String = CStr(currentGroup.Key)
590:        Select Case keyString
                ' Stops the video only if frmVideo2 is currently hosted in Panel2, then rebuilds
                ' the welcome layout.
                Case "Back to Welcome"
595:                If SplitContainer1.Panel2.Controls.Contains(frmVideo2) Then
600:                    frmVideo2.StopVideo()
605:
                    End If
610:                back2welcome()
615:
                ' Stops a hosted video and makes no other change.
                Case "ACCTS"
620:                If SplitContainer1.Panel2.Controls.Contains(frmVideo2) Then
625:                    frmVideo2.StopVideo()
630:
                    End If
635:
                ' Any other key calls StopVideo without first checking that frmVideo2 is in
                ' Panel2.
                Case Else
640:                frmVideo2.StopVideo()
645:
            End Select
650:

        Catch ex As Exception
655:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.UltraExplorerBar1_GroupClick " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & CStr(Err.Number) & vbCrLf & "Line #: " & CStr(Err.Erl) & vbCrLf & strGlobalErrorStringEnd)
660:
        End Try
    End Sub

End Class
