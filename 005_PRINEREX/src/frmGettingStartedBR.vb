Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinExplorerBar

''' <summary>
''' Getting-started screen of bank reconciliation, the sibling of frmGettingStartedACH and frmGettingStartedBPP:
''' an explorer bar with the trial status and the numbered setup steps. Each choice goes to frmMainNET as a
''' command string through frmGettingStartedBREvent.
''' </summary>
Public Class frmGettingStartedBR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every button and explorer-bar item raises this event with a fixed command string, and the
    ''' listener carries out the action. Apart from setting bolisnewaccount for the create-account
    ''' step, this form does none of the work itself.
    ''' </summary>
    Public Event frmGettingStartedBREvent(ByVal strToPassBack As String)

    Friend WithEvents lblAccountName As New Label
    Friend WithEvents GettingStartedBRExplorerBar As New UltraExplorerBar
    Friend WithEvents cmdBRHome As New Button
    Friend WithEvents cmdViewTutorial As New Button

    ''' <summary>
    ''' The layout is built in code with fixed pixel positions. The account label and the two
    ''' buttons sit above the bar, and nothing in this constructor gives lblAccountName its text.
    ''' </summary>
    Public Sub New()
        Me.Text = "Quick Start - Bank Reconciliation"
        Me.FormBorderStyle = FormBorderStyle.None
        Me.BackColor = Color.White
        Me.ClientSize = New Size(800, 520)
        lblAccountName.AutoSize = True
        lblAccountName.Font = New Font("Microsoft Sans Serif", 16.0!)
        lblAccountName.Location = New Point(12, 11)
        cmdBRHome.Text = "Home"
        cmdBRHome.SetBounds(12, 56, 120, 28)
        cmdViewTutorial.Text = "View tutorial"
        cmdViewTutorial.SetBounds(142, 56, 120, 28)
        GettingStartedBRExplorerBar.SetBounds(12, 96, 776, 412)
        ' The bar is anchored to all four edges, so only the bar grows or shrinks when the form is
        ' resized. The label and buttons stay where they were placed.
        GettingStartedBRExplorerBar.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Controls.AddRange(New Control() {lblAccountName, cmdBRHome, cmdViewTutorial, GettingStartedBRExplorerBar})
    End Sub

    ''' <summary>
    ''' Rebuilds the bar: for an unregistered copy with an account loaded the trial group first, then the steps
    ''' group. The item keys must match the Case labels of GettingStartedBRExplorerBar_ItemClick.
    ''' </summary>
    Public Sub FillBRGettingStartedExplorerBar()
        Dim ubar As UltraExplorerBarGroup, bitm As UltraExplorerBarItem
        Try
            ' Clearing the groups first means the method can be called again, for example after
            ' the registration or trial count changes, without adding the groups a second time.
            GettingStartedBRExplorerBar.Groups.Clear()
            ' The trial group appears only when the copy is unregistered and an account is loaded.
            ' In every other case the bar holds just the steps group.
            If bolisregistered = False AndAlso bolisaccountloaded = True Then
                ubar = New UltraExplorerBarGroup
                ubar.Key = "TRIALUSES"
                ' Only a negative count gives the expired text. A count of 3 shows "3 uses left in
                ' trial period.", and a count of 0 still shows "0 uses left in trial period.".
                If inttrialdaysleft < 0 Then
                    ubar.Text = "The trial license has expired."
                Else
                    ubar.Text = inttrialdaysleft & " uses left in trial period."
                End If
                bitm = New UltraExplorerBarItem
                bitm.Key = "ORDER"
                bitm.Text = "Click here to purchase"
                ubar.Items.Add(bitm)
                GettingStartedBRExplorerBar.Groups.Add(ubar)
            End If

            ubar = New UltraExplorerBarGroup
            ubar.Key = "RECONCILE_YOUR_ACCOUNT_GROUP"
            ubar.Text = "Reconcile your bank account"
            ' Each pair holds an item key and then its caption, and the array order is the order
            ' the steps are listed in. A key added here does nothing when clicked unless ItemClick
            ' gets a matching Case.
            For Each stp As String() In New String()() {
                    New String() {"CREATE_ACCOUNT", "1. Create a new account"},
                    New String() {"IMPORT_BANK", "2. Import your bank's data"},
                    New String() {"IMPORT_GL", "3. Import the data from your accounting package (GL)"},
                    New String() {"MATCH", "4. Match the bank's records to the GL"},
                    New String() {"MATCH_OPTIONS", "5. Review the matching rules"}}
                bitm = New UltraExplorerBarItem
                bitm.Key = stp(0)
                bitm.Text = stp(1)
                ' Allowing up to three lines gives long captions, such as step 3, room to wrap.
                bitm.Settings.MaxLines = 3
                ubar.Items.Add(bitm)
            Next
            GettingStartedBRExplorerBar.Groups.Add(ubar)
        Catch ex As Exception
            ' If building fails partway, the bar can be left empty or holding only the trial
            ' group.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBR.FillBRGettingStartedExplorerBar " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub GettingStartedBRExplorerBar_ItemClick(ByVal sender As Object, ByVal e As ItemEventArgs) Handles GettingStartedBRExplorerBar.ItemClick
        Try
            ' The bar's key is mapped to a different command string for the listener. A key with
            ' no matching Case is ignored without any message.
            Select Case e.Item.Key
                Case "ORDER"
                    RaiseEvent frmGettingStartedBREvent("ORDER")
                Case "CREATE_ACCOUNT"
                    ' RaiseEvent runs the listener's handler before the next line runs. So
                    ' bolisnewaccount is still unchanged while MNUFILENEWACCOUNT is handled, and
                    ' it is True when GF_POPULATE_ACCOUNTS is handled.
                    RaiseEvent frmGettingStartedBREvent("MNUFILENEWACCOUNT")
                    bolisnewaccount = True
                    RaiseEvent frmGettingStartedBREvent("GF_POPULATE_ACCOUNTS")
                Case "IMPORT_BANK"
                    RaiseEvent frmGettingStartedBREvent("BRIMPORTBANK")
                Case "IMPORT_GL"
                    RaiseEvent frmGettingStartedBREvent("BRIMPORTGL")
                Case "MATCH"
                    RaiseEvent frmGettingStartedBREvent("BRSHOWNETMATCH")
                Case "MATCH_OPTIONS"
                    RaiseEvent frmGettingStartedBREvent("BRMATCHOPTIONS")
            End Select
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmGettingStartedBR.GettingStartedBRExplorerBar_ItemClick " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the command for going back to the home screen.
    ''' </summary>
    Private Sub cmdBRHome_Click(sender As Object, e As EventArgs) Handles cmdBRHome.Click
        RaiseEvent frmGettingStartedBREvent("ShowHome")
    End Sub

    ''' <summary>
    ''' Raises the command for showing the bank reconciliation video.
    ''' </summary>
    Private Sub cmdViewTutorial_Click(sender As Object, e As EventArgs) Handles cmdViewTutorial.Click
        RaiseEvent frmGettingStartedBREvent("SHOWBRVIDEO")
    End Sub
End Class
