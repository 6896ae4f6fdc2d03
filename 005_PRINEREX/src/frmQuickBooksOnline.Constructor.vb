' Sets up the form's constructor, its disposal override and the data-access fields it keeps for
' its lifetime. These fields are OLE DB objects from JetObject, SQL Server commands and adapters,
' ADODB recordsets and DataTables. The constructor builds the designer controls. Dispose then
' frees the designer's components before the base form.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports System.IO.Path
Imports System.Diagnostics
Imports System.Math
Imports System.ComponentModel
Imports System.TimeZone
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports nsoftware.InQB
Imports nsoftware.IPWorksSSH
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private commandbrd12 As System.Data.OleDb.OleDbCommand = JetObject(Of System.Data.OleDb.OleDbCommand)()
    Private command12 As New SqlClient.SqlCommand()
    ''' <summary>
    ''' Like the OLE DB command above, this adapter comes from the generic JetObject factory instead
    ''' of New.
    ''' </summary>
    Private daRecordsbrd12 As System.Data.OleDb.OleDbDataAdapter = JetObject(Of System.Data.OleDb.OleDbDataAdapter)()
    Private dtableRecords12 As New System.Data.DataTable()
    Private daRecords12 As New SqlClient.SqlDataAdapter()
    Private commandProfilesSQL As New System.Data.SqlClient.SqlCommand()
    Private dtAddProfiles As New System.Data.DataTable()
    Private rsttblTEST As New ADODB.Recordset()
    Private rsttblPersistent3 As New ADODB.Recordset()
    Dim OAuthClientId As String = "YOUR_OAUTH_CLIENT_ID"
    Dim OAuthClientSecret As String = "YOUR_OAUTH_CLIENT_SECRET"

    Dim rstSample As New ADODB.Recordset()

    ''' <summary>
    ''' InitializeComponent creates the designer controls and the components container that Dispose
    ''' later frees.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Form dispose its handle and controls even if freeing
        ' components throws.
        Try
            ' Components is freed only on an explicit Dispose. It may be Nothing when the designer
            ' added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
