' Lets the user switch on or off the automatic export of a report of records that could not be
' imported, and set its layout, folder, file name, format, open-after-export and email options. On
' Load the form reads user layouts and the first row of tblpersistent2 from the OleDb connection
' when intDatabase is 1, or from the SQL connection when it is 2, and fills the controls from that
' row. cmdSave_Click writes the controls back into the same in-memory row and pushes it through
' the adapter and command builder created in Load for that database. Email settings are edited in
' a child form whose event is passed on to the main form.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Every handler wraps its body in Try/Catch and shows the global error text with the procedure
''' name, Err.Number and Err.Erl, which reports the numeric statement label where the failure
''' happened.
''' </summary>
Public Class frmUnimportableNotification
    'EVENT SUB BACK TO Main
    ' Delcares the event defined
    Public Delegate Sub frmUnimportableeventhandler(ByVal strUnimportableaction As String)
    ''' <summary>
    ''' Raised with a fixed action string so the main form can act on requests coming from the email
    ''' settings form.
    ''' </summary>
    Public Event frmUnimportableEventtoMain As frmUnimportableeventhandler
    ''' <summary>
    ''' Holds the explanatory text for lblUnimportableInfo; it is set only during Load.
    ''' </summary>
    Dim strUnimportableInfoText As String

    ''' <summary>
    ''' The OleDb objects below are used only when intDatabase is 1, and the Sql objects further
    ''' down only when it is 2; both branches fill the same two DataSets.
    ''' </summary>
    Private cmdGetUserLayoutsBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Private daGetUserLayoutsBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private cmdGettblPersistent2InfoBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    ''' <summary>
    ''' Replaced in Load by a builder bound to daGettblPersistent2InfoBRD, which is what lets Update
    ''' in cmdSave_Click write the row back.
    ''' </summary>
    Private cbtblpersistent2builderbrd As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Private daGettblPersistent2InfoBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()

    Private cmdGetUserLayouts As SqlCommand = New SqlCommand
    Private daGetUserLayouts As SqlDataAdapter = New SqlDataAdapter
    Private cmdGettblPersistent2Info As SqlCommand = New SqlCommand
    Private daGettblPersistent2Info As SqlDataAdapter = New SqlDataAdapter
    ''' <summary>
    ''' Replaced in Load by a builder bound to daGettblPersistent2Info; cmdSave_Click relies on it
    ''' for the SQL branch's Update.
    ''' </summary>
    Private cbtblpersistent2builder As SqlCommandBuilder = New SqlCommandBuilder
    ''' <summary>
    ''' Kept at form level so the row loaded in Load is the same row edited and updated in
    ''' cmdSave_Click.
    ''' </summary>
    Private dsGettblPersistent2Info As DataSet = New DataSet
    ''' <summary>
    ''' Not cleared before filling, so each run of Load appends layout rows to what is already
    ''' there.
    ''' </summary>
    Private dsGetUserLayouts As DataSet = New DataSet
    ''' <summary>
    ''' Loop variable for the layout rows in Load; it has no meaning outside that loop.
    ''' </summary>
    Private drGetUserLayouts As DataRow

    ''' <summary>
    ''' Created once with the form and reused on every click of cmdConfigureSettings; WithEvents
    ''' lets EmailUnimportablePassThrough handle its event.
    ''' </summary>
    Private WithEvents frmunimportableemailsettings2 As frmUnimportableEmailSettings = New frmUnimportableEmailSettings

    ''' <summary>
    ''' Controls are set in this order: export on or off, apply layout and the layout name,
    ''' directory, file name, open file, format and email. Each radio option uses index 1 for on and
    ''' index 0 for off.
    ''' </summary>
    Private Sub frmUnimportableNotification_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
5:
        ' Only the first row of tblpersistent2 is read, so the table must hold at least one row or
        ' the Rows(0) reads fail into the Catch. Only layouts whose fldReportBasis equals
        ' "Unimportable Records - Last Import" are added to ddUserLayout.
        Try
10:         strUnimportableInfoText = "This form allows you to turn on or off the automatic generation of a report containing Unimportable Records from the last import" & vbNewLine & _
                                      "By turning this feature on a report will automatically be saved to a specified directory upon completion of an import"

15:         lblUnimportableInfo.Text = strUnimportableInfoText

20:         lblAutoExportOnOff.Text = "Turn On of Off the automatic exporting"

25:         lblUserLayoutOnOff.Text = "Allows you to apply a User Layout to the report for specific formatting"

30:         lblUserLayoutSelection.Text = "Select the User Layout to apply to the 'Unimportable Records - Last Import' Report"

35:         lblFileInfo.Text = "All files will have a .CSV or .XLS extension based on the selected export format.  All files names will be apppended with the Import Number and Date Time in the following format: " & vbNewLine & _
                                "ExportFileName_ImportNumberStart_ImportNumberEnd"

40:         dsGettblPersistent2Info.Clear()

45:         Select Case intDatabase
                ' Jet/OleDb path; the layout query and the settings query both run on cnnhomebrd.
                Case 1
50:                 cmdGetUserLayoutsBRD.Connection = cnnhomebrd

55:                 cmdGetUserLayoutsBRD.CommandText = "Select fldReportName, fldReportBasis from tblUserReports"

60:                 daGetUserLayoutsBRD.SelectCommand = cmdGetUserLayoutsBRD

65:                 daGetUserLayoutsBRD.Fill(dsGetUserLayouts)

70:                 cmdGettblPersistent2InfoBRD.Connection = cnnhomebrd

75:                 cmdGettblPersistent2InfoBRD.CommandText = "Select sourceseq, fldPers2bool4, fldPers2bool5, fldPers2Text16, fldPers2Text17, fldPers2Text18, fldPers2Long1, fldPers2bool6, fldPers2bool7 from tblpersistent2"

80:                 daGettblPersistent2InfoBRD.SelectCommand = cmdGettblPersistent2InfoBRD

85:                 daGettblPersistent2InfoBRD.Fill(dsGettblPersistent2Info)

90:                 cbtblpersistent2builderbrd = New OleDb.OleDbCommandBuilder(daGettblPersistent2InfoBRD)

95:
                ' SQL Server path; it mirrors the OleDb branch on cnnhome.
                Case 2
100:                cmdGetUserLayouts.Connection = cnnhome

105:                cmdGetUserLayouts.CommandText = "Select fldReportName, fldReportBasis from tblUserReports"

110:                daGetUserLayouts.SelectCommand = cmdGetUserLayouts

115:                daGetUserLayouts.Fill(dsGetUserLayouts)

120:                cmdGettblPersistent2Info.Connection = cnnhome

125:                cmdGettblPersistent2Info.CommandText = "Select sourceseq, fldPers2bool4, fldPers2bool5, fldPers2Text16, fldPers2Text17, fldPers2Text18, fldPers2Long1, fldPers2bool6, fldPers2bool7 from tblpersistent2"

130:                daGettblPersistent2Info.SelectCommand = cmdGettblPersistent2Info

135:                daGettblPersistent2Info.Fill(dsGettblPersistent2Info)

140:                cbtblpersistent2builder = New SqlCommandBuilder(daGettblPersistent2Info)

145:

            End Select

150:        ddUserLayout.Items.Clear()

155:        For Each drGetUserLayouts In dsGetUserLayouts.Tables(0).Rows
160:            If drGetUserLayouts("fldReportBasis") = "Unimportable Records - Last Import" Then
165:                ddUserLayout.Items.Add((drGetUserLayouts("fldreportName").ToString))
170:
                Else
175:

                End If

180:
            Next drGetUserLayouts

185:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") = True Then
190:            rdExportOn.CheckedIndex = 1
195:
            Else
200:            rdExportOn.CheckedIndex = 0
205:
            End If

210:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") = True Then
215:            rdApplyUserLayout.CheckedIndex = 1
220:
                ' Selects the stored layout by matching its exact display text against
                ' fldPers2Text16. If no item matches, for example because the layout was renamed,
                ' nothing is selected.
                Dim vllcheck As Infragistics.Win.ValueListItem

225:            For Each vllcheck In ddUserLayout.Items
230:                If vllcheck.DisplayText = dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") Then
235:                    ddUserLayout.SelectedItem = vllcheck
240:
                    End If

245:
                Next vllcheck

250:
            Else
255:            rdApplyUserLayout.CheckedIndex = 0
260:
            End If

265:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text17") Is DBNull.Value Then
270:            txtExportDirectory.Text = ""
275:
            Else
280:            txtExportDirectory.Text = dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text17")
285:
            End If

290:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text18") Is DBNull.Value Then
295:            txtExportFileName.Text = ""
300:
            Else
305:            txtExportFileName.Text = dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text18")
310:
            End If

315:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") = True Then
320:            rdOpenFile.CheckedIndex = 1
325:
            Else
330:            rdOpenFile.CheckedIndex = 0
335:
            End If

340:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") Is DBNull.Value Then
345:            rdExportFormat.CheckedIndex = 0
350:
            Else
355:            Select Case dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1")
                    ' A stored 0 selects the first export format; a null value also lands on index
                    ' 0 through the branch above.
                    Case 0
360:                    rdExportFormat.CheckedIndex = 0
365:
                    Case 1
370:                    rdExportFormat.CheckedIndex = 1
375:

                    ' Any other stored value, for example 2, selects index 1, so the next Save
                    ' writes it back as 1.
                    Case Else
380:                    rdExportFormat.CheckedIndex = 1
385:
                End Select
            End If

390:        If dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") = True Then
395:            rdEmailFile.CheckedIndex = 1
400:
            Else
405:            rdEmailFile.CheckedIndex = 0
410:
            End If

415:

        Catch ex As Exception
420:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.frmUnimportableNotification_Load" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
425:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the folder browser at the typed directory only if that directory exists. The dialog
    ''' result is not checked, so on Cancel the text box takes the dialog's current SelectedPath,
    ''' which is empty if no folder was preset or chosen before.
    ''' </summary>
    Private Sub btnSelectDirectory_Click(sender As Object, e As EventArgs) Handles btnSelectDirectory.Click
430:
        Try
435:        If System.IO.Directory.Exists(txtExportDirectory.Text) = True Then
440:            FolderBrowserDialog1.SelectedPath = txtExportDirectory.Text
445:
            Else
450:
            End If

455:        FolderBrowserDialog1.ShowDialog()

460:        txtExportDirectory.Text = FolderBrowserDialog1.SelectedPath

465:

        Catch ex As Exception
470:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.btnSelectDirectory_Click" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
475:
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 means export off. It disables both option groups and gives the directory box a
    ''' non-white back colour. Index 1 enables them again and restores white.
    ''' </summary>
    Private Sub rdExportOn_ValueChanged(sender As Object, e As EventArgs) Handles rdExportOn.ValueChanged
480:
        Try
485:        If rdExportOn.CheckedIndex = 0 Then
490:            GroupBox2.Enabled = False
495:            GroupBox3.Enabled = False

500:            txtExportDirectory.BackColor = Color.FromArgb(-1250856)
505:
            Else
510:            GroupBox2.Enabled = True
515:            GroupBox3.Enabled = True
520:            txtExportDirectory.BackColor = Color.White
525:
            End If

530:
        Catch ex As Exception
535:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.rdExportOn_ValueChanged" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
540:
        End Try
    End Sub

    ''' <summary>
    ''' The layout label and dropdown are enabled only while "apply user layout" is at index 1.
    ''' </summary>
    Private Sub rdApplyUserLayout_ValueChanged(sender As Object, e As EventArgs) Handles rdApplyUserLayout.ValueChanged
545:
        Try
550:        If rdApplyUserLayout.CheckedIndex = 0 Then
555:            lblUserLayoutSelection.Enabled = False
560:            ddUserLayout.Enabled = False
565:
            Else
570:            lblUserLayoutSelection.Enabled = True
575:            ddUserLayout.Enabled = True
580:
            End If

585:
        Catch ex As Exception
590:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.rdApplyUserLayout_ValueChanged" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
595:
        End Try
    End Sub

    ''' <summary>
    ''' Closes without saving. The DataSet row is changed only in cmdSave_Click, so nothing is
    ''' written.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
600:
        Try
605:        Me.Close()
610:
        Catch ex As Exception
615:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.cmdCancel_Click" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
620:
        End Try
    End Sub

    ''' <summary>
    ''' Copies each control into row 0 and then calls Update on the adapter for the current
    ''' database. Directory and file name are validated and written only when export is on. When
    ''' export is off, their stored values stay as they were. A failed check exits before Update and
    ''' before Close, so the form stays open. Flags already set in the row remain changed in memory
    ''' until the next Save.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
625:
        ' With "apply user layout" off, fldPers2Text16 is set to a single space, not cleared. With
        ' it on, a layout must be selected in the dropdown.
        Try
630:        If rdExportOn.CheckedIndex = 0 Then
635:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") = False
640:
            Else
645:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") = True
650:
            End If

655:        If rdApplyUserLayout.CheckedIndex = 0 Then
660:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") = False
665:
            Else
670:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") = True
675:
            End If

680:        If rdApplyUserLayout.CheckedIndex = 1 Then
685:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") = ddUserLayout.SelectedItem.ToString
690:
            Else
695:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") = " "
700:
            End If

705:        If rdExportOn.CheckedIndex = 1 Then
710:            If txtExportDirectory.Text = "" Then
715:                MessageBox.Show("Please select an Export Directory", "No Export Directory Selected")
720:                Exit Sub
                Else
730:                dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text17") = txtExportDirectory.Text
735:
                End If

740:            If txtExportFileName.Text = "" Then
745:                MessageBox.Show("Please enter in an Export File Name", "No Export File Name Specified")
750:                Exit Sub
                Else
760:                dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text18") = txtExportFileName.Text
765:
                End If

770:
            Else
775:
            End If

780:        If rdExportFormat.CheckedIndex = 0 Then
785:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") = 0
790:
            Else
795:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") = 1
800:
            End If

805:        If rdOpenFile.CheckedIndex = 0 Then
810:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") = False
815:
            Else
820:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") = True
825:
            End If

830:        If rdEmailFile.CheckedIndex = 0 Then
835:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") = False
840:
            Else
845:            dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") = True
850:
            End If

855:

860:        Dim strUpdateCommand As String = "Update tblpersistent2 set fldPers2bool4 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool4") & _
                ", fldPers2bool5 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool5") & _
                ",fldPers2Text16 = '" & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") & "', fldPers2Text17 = '" & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") & "' , fldPers2Text18 = '" & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Text16") & "', fldPers2Long1 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2Long1") & _
                ", fldPers2bool6 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool6") & ", fldPers2bool7 = " & dsGettblPersistent2Info.Tables(0).Rows(0)("fldPers2bool7") & " WHERE sourceseq = " & dsGettblPersistent2Info.Tables(0).Rows(0)("sourceseq") & " "
865:        Select Case intDatabase
                ' Writes only modified rows of the table, using the UPDATE the OleDb builder
                ' generates from the Load select.
                Case 1
870:                daGettblPersistent2InfoBRD.Update(dsGettblPersistent2Info.Tables(0))
875:
                ' Same update for SQL Server through the builder bound to daGettblPersistent2Info.
                Case 2
880:                daGettblPersistent2Info.Update(dsGettblPersistent2Info.Tables(0))
885:
            End Select

890:        Me.Close()
895:
        Catch ex As Exception
900:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.cmdSave_Click" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
905:
        End Try
    End Sub

    ''' <summary>
    ''' Shown modally, so this form waits until the email settings form closes.
    ''' </summary>
    Private Sub cmdConfigureSettings_Click(sender As Object, e As EventArgs) Handles cmdConfigureSettings.Click
910:
        Try
915:        frmunimportableemailsettings2.ShowDialog()
920:
        Catch ex As Exception
925:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.cmdConfigureSettings_Click" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
930:
        End Try

    End Sub

    ''' <summary>
    ''' Ignores the action string it receives and always raises "EMAILUNIMPORTABLETESTING" to the
    ''' main form.
    ''' </summary>
    Public Sub EmailUnimportablePassThrough(strEmailUnimportableAction As String) Handles frmunimportableemailsettings2.frmUnimportableEmailtoMain
935:
        Try
940:        RaiseEvent frmUnimportableEventtoMain("EMAILUNIMPORTABLETESTING")
945:
        Catch ex As Exception
950:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PRINEREX.frmUnimportableNotification.EmailUnimportablePassThrough" & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
955:
        End Try
    End Sub
End Class
