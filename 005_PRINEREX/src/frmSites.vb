Option Strict Off
Option Explicit On

''' <summary>
''' Sites (bank reconciliation): the site / merchant number lookup list (tblCreditCardLookup) and whether
''' matching filters by site (tblPersistent fldOnSite, fldSiteAN_orNUM). Import hands the merchant-number
''' import to the host.
''' </summary>
Public Class frmSites
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' frmTransmitNET2 is raised by Save with 0, "REFRESHP" and an empty string.
    ''' frmGettingStartedACHEvent is raised by Import with "ImportSitesMerchantAccounts". Both pass
    ''' work to whatever form handles them.
    ''' </summary>
    Public Event frmTransmitNET2 As frmTransmitNET2eventhandler
    Public Event frmGettingStartedACHEvent(ByVal strToPassBack As String)

    Friend WithEvents chkSitesOn As New CheckBox
    Friend WithEvents chkAlphanumeric As New CheckBox
    Friend WithEvents grdSites As New DataGridView
    Friend WithEvents cmdImport As New Button
    Friend WithEvents cmdSave As New Button
    Friend WithEvents cmdClose As New Button
    ''' <summary>
    ''' Holds the lookup table loaded in Load. It stays Nothing if Load fails before the assignment,
    ''' which is why Save checks it before saving.
    ''' </summary>
    Private sites As AccountTable

    ''' <summary>
    ''' Builds the whole layout in code. CancelButton makes Esc act as Close, so Esc shuts the form
    ''' without saving.
    ''' </summary>
    Public Sub New()
        Me.Text = "Sites"
        Me.Size = New Size(640, 460)
        Me.StartPosition = FormStartPosition.CenterParent
        chkSitesOn.Text = "Filter matching by site"
        chkSitesOn.SetBounds(12, 12, 260, 22)
        chkAlphanumeric.Text = "Site numbers are alphanumeric"
        chkAlphanumeric.SetBounds(290, 12, 300, 22)
        grdSites.SetBounds(12, 42, 600, 330)
        grdSites.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        cmdImport.Text = "Import Merchant Numbers..."
        cmdImport.SetBounds(12, 384, 200, 28)
        cmdSave.Text = "Save"
        cmdSave.SetBounds(430, 384, 86, 28)
        cmdClose.Text = "Close"
        cmdClose.SetBounds(526, 384, 86, 28)
        ' The loop anchors all three buttons bottom-right. The next line then re-anchors Import
        ' bottom-left, so on resize Import keeps to the left edge while Save and Close follow the
        ' right.
        For Each c As Control In New Control() {cmdImport, cmdSave, cmdClose}
            c.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Next
        cmdImport.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.Controls.AddRange(New Control() {chkSitesOn, chkAlphanumeric, grdSites, cmdImport, cmdSave, cmdClose})
        Me.CancelButton = cmdClose
    End Sub

    Private Sub frmSites_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sites = New AccountTable("SELECT * FROM tblCreditCardLookup ORDER BY fldSite")
            grdSites.DataSource = sites.Table
            ' The two globals are applied first and then overwritten by the tblPersistent fields
            ' whenever that recordset is open. If it is closed, the globals stand. Any failure is
            ' reported by the Catch and leaves the form showing whatever was loaded before it.
            chkSitesOn.Checked = bolSitesOn_Off
            chkAlphanumeric.Checked = bolSiteAN_orNUM
            If rsttblPersistent.State <> ADODB.ObjectStateEnum.adStateClosed Then
                chkSitesOn.Checked = CBool(rsttblPersistent.Fields("fldOnSite").Value)
                chkAlphanumeric.Checked = CBool(rsttblPersistent.Fields("fldSiteAN_orNUM").Value)
            End If
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSites.frmSites_Load " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' EndEdit commits a cell still being edited, so its value is in the table before Save
            ' writes it.
            grdSites.EndEdit()
            ' The steps run in order: table, globals, persistent row, refresh event, close. An
            ' error at any step stops the rest and keeps the form open, so the host gets no
            ' REFRESHP.
            If sites IsNot Nothing Then sites.Save()
            bolSitesOn_Off = chkSitesOn.Checked
            bolSiteAN_orNUM = chkAlphanumeric.Checked
            If rsttblPersistent.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsttblPersistent.Fields("fldOnSite").Value = chkSitesOn.Checked
                rsttblPersistent.Fields("fldSiteAN_orNUM").Value = chkAlphanumeric.Checked
                rsttblPersistent.Update()
            End If
            RaiseEvent frmTransmitNET2(0, "REFRESHP", "")
            Me.Close()
        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmSites.cmdSave_Click " & vbCrLf & ex.Message & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub

    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        ' The form closes before the event is raised, and nothing is saved first. Grid or
        ' check-box changes made since opening are dropped.
        Me.Close()
        RaiseEvent frmGettingStartedACHEvent("ImportSitesMerchantAccounts")
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Closes without saving anything.
        Me.Close()
    End Sub
End Class
