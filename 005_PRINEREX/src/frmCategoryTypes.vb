Option Strict Off
Option Explicit On

''' <summary>
''' Category types (headers) that records are categorized under: the rows of tblCreditCardTypes with a
''' RecordType from 11 to 98, as frmCategorizeRecordsvb lists them. Edited in a grid and saved back.
''' </summary>
Public Class frmCategoryTypes
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses the frmTransmitNET2eventhandler delegate; cmdSave raises it with 0, "REFRESHALL" and an
    ''' empty name after a save.
    ''' </summary>
    Public Event frmCategoryTypes As frmTransmitNET2eventhandler

    Friend WithEvents grdTypes As New DataGridView
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdClose As New Button
    ''' <summary>
    ''' Set in Load and read by cmdSave; if Load failed before assigning it, the loop in cmdSave
    ''' throws and its catch reports the error.
    ''' </summary>
    Private types As AccountTable

    Public Sub New()
        Me.Text = "Category Types"
        Me.Size = New Size(520, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        grdTypes.SetBounds(12, 12, 480, 320)
        grdTypes.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        cmdSave.Text = "Save"
        cmdSave.SetBounds(310, 344, 86, 28)
        cmdClose.Text = "Close"
        cmdClose.SetBounds(406, 344, 86, 28)
        cmdSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.Controls.AddRange(New Control() {grdTypes, cmdSave, cmdClose})
        Me.CancelButton = cmdClose
    End Sub

    Private Sub frmCategoryTypes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The filter > 10 and < 99 selects RecordType 11 to 98, the same range cmdSave
            ' enforces, so every loaded row passes unless it is edited.
            types = New AccountTable("SELECT sourceseq, RecordType, CardName FROM tblCreditCardTypes WHERE RecordType > 10 AND RecordType < 99 ORDER BY CardName")
            grdTypes.DataSource = types.Table
            ' The Contains check lets a table without sourceseq still load; when present, the key
            ' stays in the data but out of sight.
            If grdTypes.Columns.Contains("sourceseq") Then grdTypes.Columns("sourceseq").Visible = False
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.frmCategoryTypes_Load " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    ''' <summary>A type's RecordType must be from 11 to 98; other rows are refused before anything is written.</summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' Commits the cell still being edited, so the check below sees its value.
            grdTypes.EndEdit()
            For Each row As DataRow In types.Table.Rows
                ' Reading a field of a deleted DataRow throws, so deleted rows are skipped here
                ' but are still passed to Save.
                If row.RowState = DataRowState.Deleted Then Continue For
                Dim rt As Integer
                ' DBNull converts to "" and fails TryParse, so a blank RecordType is refused just
                ' like 10 or 99, while 11 and 98 pass.
                If Not Integer.TryParse(row("RecordType").ToString(), rt) OrElse rt < 11 OrElse rt > 98 Then
                    MsgBox("Each category type needs a RecordType from 11 to 98.", MsgBoxStyle.Exclamation, "Category Types")
                    ' Leaves at the first bad row, so nothing is saved and the form stays open for
                    ' correction.
                    Exit Sub
                End If
            Next
            types.Save()
            ' Raised only after Save has returned; if Save throws, the catch shows the error and
            ' the form stays open.
            RaiseEvent frmCategoryTypes(0, "REFRESHALL", "")
            Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategoryTypes.cmdSave_Click " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
