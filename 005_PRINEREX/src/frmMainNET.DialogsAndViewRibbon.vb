' Backs a set of form commands with dialogs and a view switch, returning plain strings so callers
' can read the outcome as text. The folder picker and the SSH dialog are both modal and block
' until closed. The file-open handler launches whatever file was confirmed. The ribbon menu item
' sets three shared view flags, writes matching values to the open settings recordset, and only
' then calls updatemenus, so the menus are rebuilt from the new state.
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The given directory seeds the initial selection; any result other than OK yields the literal
    ''' "CANCEL", which callers must test for.
    ''' </summary>
    Public Function ShowFolderDialogFromVB6(ByVal strDefaultDirFromVB As String)
        FolderBrowserDialog1.SelectedPath = strDefaultDirFromVB
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ShowFolderDialogFromVB6 = FolderBrowserDialog1.SelectedPath
        Else
            ShowFolderDialogFromVB6 = "CANCEL"
        End If

    End Function
    Public Function SSHTransmit(ByVal strDefaultDirFromVB As String)
        ' Preset to True before the modal dialog, so the result stays "True" unless code run by
        ' that dialog clears the shared flag.
        bolSSHGLobalFailure = True
        frmSSHTransmit2a.ShowDialog()
        If bolSSHGLobalFailure = True Then
            SSHTransmit = "True"
        Else
            SSHTransmit = "False"
        End If

    End Function

    ''' <summary>
    ''' Process.Start opens the confirmed file through its shell association; any failure is
    ''' reported in a message box instead of propagated.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim FILE_NAME As String
        Try

200:         FILE_NAME = OpenFileDialog1.FileName
210:         Call Process.Start(FILE_NAME)

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmMainNet.OpenFileDialog1_FileOk " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub

    Private Sub ViewRibbonBarToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewRibbonBarToolStripMenuItem.Click
        Try

200:         bolShowRibbonBar = True

210:         bolShowRegularMenu = False

220:         bolShowLeftsideShortcut = False


230:         If rsttblSystemPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                Try
250:                 rsttblSystemPersistent.Fields("fldSysPersLong01").Value = 1
260:                 rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 2
270:                 rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 2
280:                 rsttblSystemPersistent.Update()
                Catch exRetry As Exception
                    ' If the first write fails, the same three writes are retried once after a
                    ' five-second pause on the UI thread; a second failure reaches the outer
                    ' Catch.
                    Err.Clear()

                    MsgBox("Please wait while the system builds the Ribbon Bar (about 5 seconds).")

                    Cursor.Current = Cursors.WaitCursor

                    Threading.Thread.Sleep(5000)

                    rsttblSystemPersistent.Fields("fldSysPersLong01").Value = 1
                    rsttblSystemPersistent.Fields("fldSysPersLong02").Value = 2
                    rsttblSystemPersistent.Fields("fldSysPersLong03").Value = 2
                    rsttblSystemPersistent.Update()
                    Cursor.Current = Cursors.[Default]
                End Try
            End If

300:         Call updatemenus()

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: frmMainNet.ViewRibbonBarToolStripMenuItem_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

End Class
