Imports System.IO

Public Class frmServicePackUpdate
    ''' <summary>
    ''' Holds the result of the file dialog so btnChooseFile_Click can check whether the user
    ''' confirmed a selection.
    ''' </summary>
    Dim dlgSPUpdate As DialogResult
    ''' <summary>
    ''' Full path of the chosen archive. It stays empty when the name fails the version check, and
    ''' btnUpdate_Click reads it as the archive to extract.
    ''' </summary>
    Dim strSPFileLocation As String
    Dim strSPFileParent As String
    ''' <summary>
    ''' Version text with dots removed and the result padded or cut to exactly 6 characters, for
    ''' example "2.10.05" gives "21005" plus one trailing space.
    ''' </summary>
    Dim strCleanVersionEXE As String
    ''' <summary>
    ''' Raised by btnUpdate_Click with a zero sequence, the action text "MNUFILEEXIT" and an empty
    ''' report name, so whatever handles the form's event decides what follows the update.
    ''' </summary>
    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Private Sub btnChooseFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChooseFile.Click
        On Error GoTo ErrorHandler 'Allows the program to handle the error if one occurs

        ' lngErl records the last step reached, so the error message can report where a failure
        ' happened.
        Dim lngErl As Integer = 5

        lngErl = 10
        strCleanVersionEXE = Replace(strVersionCodedEXE, ".", "")
        lngErl = 15
        ' LSet pads a short value with trailing spaces and truncates a longer one, so any spaces
        ' added here become part of the suggested file name and the later name check.
        strCleanVersionEXE = LSet(strCleanVersionEXE, 6)
        lngErl = 20
        OpenFileDialog1.FileName = "updates_" & strCleanVersionEXE & ".zip"
        lngErl = 25
        dlgSPUpdate = OpenFileDialog1.ShowDialog
        lngErl = 30
        If dlgSPUpdate = Windows.Forms.DialogResult.OK Then
            lngErl = 35
            strSPFileLocation = OpenFileDialog1.FileName
            lngErl = 40
            ' InStr with vbTextCompare ignores case and returns 0 when the version text is absent
            ' from the chosen path, which rejects archives built for another version.
            If InStr(strSPFileLocation, strCleanVersionEXE, vbTextCompare) = 0 Then
                lngErl = 45
                MessageBox.Show("Please select the " & strCleanVersionEXE & ".zip file.", "Invalid File Selected")
                strSPFileLocation = ""
                lngErl = 50
                Exit Sub
            End If
            lngErl = 60
            ' The folder holding the selected archive is kept alongside the full path.
            strSPFileParent = Directory.GetParent(strSPFileLocation).ToString
            lngErl = 65
        Else
            lngErl = 70
            Exit Sub
        End If
        lngErl = 80
        ' The text box is filled only after a valid selection, because every other branch exits
        ' earlier.
        txtSPFile.Text = strSPFileLocation
        lngErl = 85
ExitApp:
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmServicePackUpdate.btnChooseFile_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & lngErl & vbNewLine & strGlobalErrorStringEnd)
        lngErl = 90
        lngErl = 95
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        On Error GoTo ErrorHandler 'Allows the program to handle the error if one occurs

        Dim lngErl As Integer = 100
        Dim fi As FileInfo

        lngErl = 105
        Zip1.ArchiveFile = strSPFileLocation
        lngErl = 110
        Zip1.ExtractToPath = strdefaultdir & "Reports\"
        lngErl = 115
        ' A path that was never chosen, or was cleared by the name check, fails this test and is
        ' reported as an interrupted download.
        If File.Exists(strSPFileLocation) Then
            lngErl = 120
            fi = New FileInfo(strSPFileLocation)
            lngErl = 125
            ' An archive of 0 or 1 byte is treated as an incomplete download and is not extracted.
            If fi.Length <= 1 Then
                lngErl = 130
                MessageBox.Show("The download was interrupted.  Please try again", "Download Error")
                lngErl = 135
                Exit Sub
            Else
                lngErl = 145
            End If
        Else
            lngErl = 150
            MessageBox.Show("The download was interrupted.  Please try again", "Download Error")
            lngErl = 155
            Exit Sub
        End If
        lngErl = 165
        ' Uses the archive and target folder assigned at the top of this method.
        Zip1.ExtractAll()
        lngErl = 170
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        lngErl = 175
        ' The helper program is started from the application's own folder before the event is
        ' raised.
        Process.Start(Application.StartupPath & "\FinishUpdateNET.exe")
        lngErl = 180
        RaiseEvent frmTransmitNET2(0, "MNUFILEEXIT", "")
        lngErl = 185
ExitApp:
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmServicePackUpdate.btnUpdate_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & lngErl & vbNewLine & strGlobalErrorStringEnd)
        lngErl = 190
        lngErl = 195
        Resume ExitApp
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        On Error GoTo ErrorHandler 'Allows the program to handle the error if one occurs

        Dim lngErl As Integer = 200

        lngErl = 205
        ' The link text itself is the address handed to the system to open.
        Process.Start(LinkLabel1.Text)
        lngErl = 210
ExitApp:
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmServicePackUpdate.LinkLabel1_LinkClicked " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & lngErl & vbNewLine & strGlobalErrorStringEnd)
        lngErl = 215
        lngErl = 220
        Resume ExitApp
    End Sub

    Private Sub frmServicePackUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler 'Allows the program to handle the error if one occurs

        Dim lngErl As Integer = 225

        lngErl = 230
        ' Builds the version part the same way btnChooseFile_Click does, so the download name
        ' shown here matches the file name that method expects.
        LinkLabel1.Text = "http://www.vendor-updates.example/updates/updates_" & LSet(Replace(strVersionCodedEXE, ".", ""), 6) & ".zip"
        lngErl = 235
ExitApp:
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmServicePackUpdate.frmServicePackUpdate_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & lngErl & vbNewLine & strGlobalErrorStringEnd)
        lngErl = 240
        lngErl = 245
        Resume ExitApp
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        On Error GoTo ErrorHandler 'Allows the program to handle the error if one occurs

        Dim lngErl As Integer = 250

        lngErl = 255
        Me.Close()
        lngErl = 260
ExitApp:
        Exit Sub
ErrorHandler:
        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmServicePackUpdate.btnClose_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & lngErl & vbNewLine & strGlobalErrorStringEnd)
        lngErl = 265
        lngErl = 270
        Resume ExitApp
    End Sub
End Class
