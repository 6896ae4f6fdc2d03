Option Strict Off
Option Explicit On

''' <summary>
''' Bank reconciliation panel shown in frmMainNET's right-hand panel: the account and current period, and the
''' reconciliation steps. Each step goes to frmMainNET.frmTransmit2 as a command (imports, matching, rules,
''' and the host's reconciliation report and first-period wizard).
''' </summary>
Public Class frmReconciliationNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' StepClick always raises this event with 0 and an empty third argument, so the only thing
    ''' that varies per step is the command string in the middle.
    ''' </summary>
    Public Event frmReconciliationNET As frmTransmitNET2eventhandler

    Friend WithEvents lblAccountName As New Label
    Friend WithEvents lblPeriod As New Label
    ''' <summary>
    ''' Maps each step button to the command it sends. It is filled once in the constructor and only
    ''' read in StepClick, so a button's command cannot change after construction.
    ''' </summary>
    Private ReadOnly steps As New Dictionary(Of Button, String)

    Public Sub New()
        Me.Text = "Reconciliation"
        Me.FormBorderStyle = FormBorderStyle.None
        Me.BackColor = Color.White
        Me.ClientSize = New Size(640, 420)
        lblAccountName.AutoSize = True
        lblAccountName.Font = New Font("Microsoft Sans Serif", 16.0!)
        lblAccountName.Location = New Point(12, 11)
        lblPeriod.AutoSize = True
        lblPeriod.Location = New Point(14, 50)
        Me.Controls.AddRange(New Control() {lblAccountName, lblPeriod})
        Dim y As Integer = 80
        ' Each entry is {command, caption}. Buttons stack 38 pixels apart starting at y = 80, so
        ' the seventh button sits at y = 308 (80 + 6 × 38) and ends at 338, inside the 420-pixel
        ' client height.
        For Each stp As String() In New String()() {
                New String() {"BRIMPORTBANK", "Import bank data"},
                New String() {"BRIMPORTGL", "Import GL data"},
                New String() {"BRSHOWNETMATCH", "Manual matching"},
                New String() {"MNUMATCHINGSYSTEMMATCHING", "System matching"},
                New String() {"BRMATCHOPTIONS", "Matching rules"},
                New String() {"MNURECONCILIATIONREPORT", "Reconciliation report"},
                New String() {"MNURECONCILIATION1STPERIODWIZARD", "First period out-of-balance wizard"}}
            Dim b As New Button With {.Text = stp(1)}
            b.SetBounds(14, y, 260, 30)
            AddHandler b.Click, AddressOf StepClick
            steps.Add(b, stp(0))
            Me.Controls.Add(b)
            y += 38
        Next
    End Sub

    ''' <summary>
    ''' The labels are refreshed every time the panel becomes visible, so they show whatever account
    ''' and period the shared globals hold at that moment. Hiding the panel does nothing.
    ''' </summary>
    Private Sub frmReconciliationNET_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        lblAccountName.Text = "Account: " & straccountname
        lblPeriod.Text = "Current period: " & lngperiod & "   (" & Format(dtPeriodBeginning, "d") & " - " & Format(dtPeriodEnding, "d") & ")"
    End Sub

    Private Sub StepClick(sender As Object, e As EventArgs)
        Try
            ' The lookup by sender works because the constructor wires only its own step buttons
            ' to this handler, and each of them is a key in steps.
            RaiseEvent frmReconciliationNET(0, steps(DirectCast(sender, Button)), "")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmReconciliationNET.StepClick " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
