Option Strict Off
Option Explicit On

''' <summary>
''' SFTP setup for sending files to the bank: the settings frmSSHTransmit2 reads from tblPersistent3 (host
''' Text01, user Text02, private key file Text03, password or key passphrase Text04, bank's public key file
''' Text05, remote file name Text06, authentication Long01 (0 password, 1 PEM key, 2 PFX key), port Long02).
''' </summary>
Public Class frmSSH2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised only after a successful save, with the command REFRESHP3, so listeners learn that
    ''' tblPersistent3 has just been rewritten.
    ''' </summary>
    Public Event frmSSH2 As frmTransmitNET2eventhandler

    Friend WithEvents txtHost As New TextBox
    Friend WithEvents txtPort As New TextBox
    Friend WithEvents txtUser As New TextBox
    Friend WithEvents txtPassword As New TextBox
    ''' <summary>
    ''' The list order is the stored authentication code: SelectedIndex 0, 1 and 2 are written to
    ''' fldPers3Long01 as they are and read back the same way on load.
    ''' </summary>
    Friend WithEvents cboAuthMode As New ComboBox
    Friend WithEvents txtPrivateKey As New TextBox
    Friend WithEvents txtServerKey As New TextBox
    Friend WithEvents txtRemoteFileName As New TextBox
    Friend WithEvents cmdBrowsePrivateKey As New Button
    Friend WithEvents cmdBrowseServerKey As New Button
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "SFTP (SSH) Setup"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(520, 330)
        txtPassword.UseSystemPasswordChar = True
        cboAuthMode.DropDownStyle = ComboBoxStyle.DropDownList
        cboAuthMode.Items.AddRange(New Object() {"Password", "Private key (PEM)", "Private key (PFX)"})
        Dim y As Integer = 12
        ' Each row pairs a caption with its input. Rows are 32 pixels apart from y = 12, so the
        ' eighth row (remote file name) lands at y = 236 (12 + 7 × 32), above the Save and Cancel
        ' buttons at 290.
        For Each row As Object() In New Object()() {
                New Object() {"SFTP host:", txtHost}, New Object() {"Port:", txtPort}, New Object() {"User:", txtUser},
                New Object() {"Authentication:", cboAuthMode}, New Object() {"Password / passphrase:", txtPassword},
                New Object() {"Private key file:", txtPrivateKey}, New Object() {"Bank's public key file:", txtServerKey},
                New Object() {"Remote file name:", txtRemoteFileName}}
            Dim lbl As New Label With {.Text = CStr(row(0)), .AutoSize = False}
            lbl.SetBounds(12, y + 3, 150, 20)
            Dim ctl As Control = DirectCast(row(1), Control)
            ctl.SetBounds(168, y, 250, 22)
            Me.Controls.Add(lbl)
            Me.Controls.Add(ctl)
            y += 32
        Next
        cmdBrowsePrivateKey.Text = "..."
        ' The browse buttons take their Top from their text boxes, which the loop above has
        ' already positioned, so these lines must run after that loop.
        cmdBrowsePrivateKey.SetBounds(424, txtPrivateKey.Top, 32, 22)
        cmdBrowseServerKey.Text = "..."
        cmdBrowseServerKey.SetBounds(424, txtServerKey.Top, 32, 22)
        cmdSave.Text = "Save"
        cmdSave.SetBounds(330, 290, 86, 28)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(424, 290, 86, 28)
        Me.Controls.AddRange(New Control() {cmdBrowsePrivateKey, cmdBrowseServerKey, cmdSave, cmdCancel})
        Me.AcceptButton = cmdSave
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>
    ''' A keyset cursor with optimistic locking lets the same recordset be read, edited and updated
    ''' in place. The callers use only the row it opens on and close it themselves.
    ''' </summary>
    Private Function OpenSettings() As ADODB.Recordset
        Dim rst As New ADODB.Recordset
        rst.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Return rst
    End Function

    Private Sub frmSSH2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim rst As ADODB.Recordset = OpenSettings()
            ' BOF and EOF both true means tblPersistent3 has no row, so the form falls back to
            ' password mode and port 22.
            If Not (rst.BOF And rst.EOF) Then
                ' Appending "" turns a DBNull field into an empty string, so a blank column clears
                ' the text box instead of throwing.
                txtHost.Text = rst.Fields("fldPers3Text01").Value & ""
                txtUser.Text = rst.Fields("fldPers3Text02").Value & ""
                txtPrivateKey.Text = rst.Fields("fldPers3Text03").Value & ""
                txtPassword.Text = rst.Fields("fldPers3Text04").Value & ""
                txtServerKey.Text = rst.Fields("fldPers3Text05").Value & ""
                txtRemoteFileName.Text = rst.Fields("fldPers3Text06").Value & ""
                Dim mode As Object = rst.Fields("fldPers3Long01").Value
                ' A null, missing or out-of-range mode falls back to Password. For example, a
                ' stored 5 shows as index 0.
                cboAuthMode.SelectedIndex = If(IsDBNull(mode) OrElse mode Is Nothing OrElse CInt(mode) < 0 OrElse CInt(mode) > 2, 0, CInt(mode))
                Dim port As Object = rst.Fields("fldPers3Long02").Value
                ' A null or 0 port shows 22. Any other stored value is shown unchanged, even if it
                ' is outside 1 to 65535; cmdSave_Click checks the range again before saving.
                txtPort.Text = If(IsDBNull(port) OrElse port Is Nothing OrElse CInt(port) = 0, "22", CStr(port))
            Else
                cboAuthMode.SelectedIndex = 0
                txtPort.Text = "22"
            End If
            rst.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.frmSSH2_Load " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>Host, user and a port from 1 to 65535 are required; a key file is required for the key modes.</summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Dim port As Integer
            If txtHost.Text.Trim() = "" OrElse txtUser.Text.Trim() = "" Then
                MsgBox("Please enter the SFTP host and user.", MsgBoxStyle.Exclamation, "SFTP Setup")
                Exit Sub
            End If
            ' TryParse rejects blanks and non-numbers. "0" and "70000" do parse, but the range
            ' check then stops them.
            If Not Integer.TryParse(txtPort.Text.Trim(), port) OrElse port < 1 OrElse port > 65535 Then
                MsgBox("Please enter a port from 1 to 65535.", MsgBoxStyle.Exclamation, "SFTP Setup")
                Exit Sub
            End If
            ' Only the two key modes (index 1 and 2) need a key file; Password mode may be saved
            ' with an empty key path.
            If cboAuthMode.SelectedIndex > 0 AndAlso txtPrivateKey.Text.Trim() = "" Then
                MsgBox("Please select your private key file.", MsgBoxStyle.Exclamation, "SFTP Setup")
                Exit Sub
            End If
            Dim rst As ADODB.Recordset = OpenSettings()
            ' With no row yet, AddNew creates the settings row. Otherwise the row the recordset
            ' opened on is overwritten field by field.
            If rst.BOF And rst.EOF Then rst.AddNew()
            rst.Fields("fldPers3Text01").Value = txtHost.Text.Trim()
            rst.Fields("fldPers3Text02").Value = txtUser.Text.Trim()
            rst.Fields("fldPers3Text03").Value = txtPrivateKey.Text.Trim()
            ' Unlike the other text fields, the password is kept untrimmed, so spaces that belong
            ' to a passphrase are preserved.
            rst.Fields("fldPers3Text04").Value = txtPassword.Text
            rst.Fields("fldPers3Text05").Value = txtServerKey.Text.Trim()
            rst.Fields("fldPers3Text06").Value = txtRemoteFileName.Text.Trim()
            ' Math.Max turns -1 (nothing selected) into 0, so the stored mode is always 0, 1 or 2.
            rst.Fields("fldPers3Long01").Value = Math.Max(cboAuthMode.SelectedIndex, 0)
            rst.Fields("fldPers3Long02").Value = port
            rst.Update()
            rst.Close()
            RaiseEvent frmSSH2(0, "REFRESHP3", "")
            Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSSH2.cmdSave_Click " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub BrowseKey(ByVal target As TextBox, ByVal filter As String)
        Using dlg As New OpenFileDialog
            dlg.Filter = filter
            ' The target text box changes only when the user confirms a file; cancelling the
            ' dialog leaves the previous path.
            If dlg.ShowDialog(Me) = DialogResult.OK Then target.Text = dlg.FileName
        End Using
    End Sub

    Private Sub cmdBrowsePrivateKey_Click(sender As Object, e As EventArgs) Handles cmdBrowsePrivateKey.Click
        BrowseKey(txtPrivateKey, "Private keys (*.pem;*.pfx;*.key)|*.pem;*.pfx;*.key|All files (*.*)|*.*")
    End Sub

    Private Sub cmdBrowseServerKey_Click(sender As Object, e As EventArgs) Handles cmdBrowseServerKey.Click
        BrowseKey(txtServerKey, "SSH public keys (*.pub)|*.pub|All files (*.*)|*.*")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
