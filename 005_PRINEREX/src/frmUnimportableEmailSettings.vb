Option Strict Off
Option Explicit On

''' <summary>
''' Email settings of the unimportable-records notice: the recipients and subject of the notification email
''' (tblPersistent2 fldPers2Text43 / fldPers2Text44, the fields the program's notification sender reads).
''' "Send test" saves them and asks frmMainNET (through frmUnimportableNotification) to send a test email.
''' </summary>
Public Class frmUnimportableEmailSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised only after a successful save, with "EMAILUNIMPORTABLETESTING" as the action, so the
    ''' handler sends to the values just stored.
    ''' </summary>
    Public Event frmUnimportableEmailtoMain(ByVal strEmailUnimportableAction As String)

    Friend WithEvents txtRecipients As New TextBox
    Friend WithEvents txtSubject As New TextBox
    Friend WithEvents cmdSendTest As New Button
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdCancel As New Button

    ''' <summary>
    ''' The fixed dialog border and no maximize box keep the layout at its set size. CancelButton
    ''' makes Esc close without saving.
    ''' </summary>
    Public Sub New()
        Me.Text = "Unimportable Records - Email Settings"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(500, 150)
        Dim l1 As New Label With {.Text = "Recipients (separate with ;):"}
        l1.SetBounds(12, 15, 170, 20)
        txtRecipients.SetBounds(186, 12, 300, 22)
        Dim l2 As New Label With {.Text = "Subject:"}
        l2.SetBounds(12, 47, 170, 20)
        txtSubject.SetBounds(186, 44, 300, 22)
        cmdSendTest.Text = "Send test"
        cmdSendTest.SetBounds(12, 108, 100, 28)
        cmdSave.Text = "Save"
        cmdSave.SetBounds(306, 108, 86, 28)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(400, 108, 86, 28)
        Me.Controls.AddRange(New Control() {l1, txtRecipients, l2, txtSubject, cmdSendTest, cmdSave, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub frmUnimportableEmailSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If rsttblPersistent2 is closed, both boxes stay empty. The trailing & "" turns a
            ' Null field into an empty string instead of failing.
            If rsttblPersistent2.State <> ADODB.ObjectStateEnum.adStateClosed Then
                txtRecipients.Text = rsttblPersistent2.Fields("fldPers2Text43").Value & ""
                txtSubject.Text = rsttblPersistent2.Fields("fldPers2Text44").Value & ""
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUnimportableEmailSettings_Load " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Recipients are required and must be separated by semicolons (the mail sender refuses commas).</summary>
    Private Function SaveSettings() As Boolean
        If txtRecipients.Text.Trim() = "" OrElse txtRecipients.Text.Contains(",") Then
            MsgBox("Please enter the recipients, separated by ; (no commas).", MsgBoxStyle.Exclamation, "Email Settings")
            Return False
        End If
        ' On a closed recordset nothing is written and False is returned. Both callers then leave
        ' the dialog open.
        If rsttblPersistent2.State = ADODB.ObjectStateEnum.adStateClosed Then
            MsgBox("No account is open.", MsgBoxStyle.Exclamation, "Email Settings")
            Return False
        End If
        ' Values are stored trimmed, so the next load shows them without edge spaces. An empty
        ' subject is accepted.
        rsttblPersistent2.Fields("fldPers2Text43").Value = txtRecipients.Text.Trim()
        rsttblPersistent2.Fields("fldPers2Text44").Value = txtSubject.Text.Trim()
        ' Writes the current row of rsttblPersistent2 at once, so Send test can act on the new
        ' values.
        rsttblPersistent2.Update()
        Return True
    End Function

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' The dialog closes only when the save succeeded. After a refused save it stays open,
            ' with the warning already shown.
            If SaveSettings() Then Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUnimportableEmailSettings.cmdSave_Click " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdSendTest_Click(sender As Object, e As EventArgs) Handles cmdSendTest.Click
        Try
            ' The on-screen values are saved before the test is requested, and the dialog stays
            ' open afterwards. A refused save raises no event.
            If SaveSettings() Then RaiseEvent frmUnimportableEmailtoMain("EMAILUNIMPORTABLETESTING")
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmUnimportableEmailSettings.cmdSendTest_Click " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Discards edits made since the last save. A Send test has already saved the values it
        ' used.
        Me.Close()
    End Sub
End Class
