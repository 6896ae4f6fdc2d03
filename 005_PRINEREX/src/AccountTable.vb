Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' One table of the current account loaded for editing in a grid and saved back, over the connection of the
''' database mode (intDatabase 1: cnnhomebrd, 2: cnnhome). Used by the small setup dialogs (frmSites,
''' frmCategoryTypes).
''' </summary>
Friend Class AccountTable
    Private daSql As SqlDataAdapter
    Private daBrd As OleDbDataAdapter
    Public ReadOnly Property Table As New DataTable

    Public Sub New(ByVal strSelect As String)
        Select Case intDatabase
            Case 1
                daBrd = New OleDbDataAdapter(strSelect, cnnhomebrd)
                Dim cbBrd As New OleDbCommandBuilder(daBrd)
                daBrd.Fill(Table)
            Case Else
                daSql = New SqlDataAdapter(strSelect, cnnhome)
                Dim cbSql As New SqlCommandBuilder(daSql)
                daSql.Fill(Table)
        End Select
    End Sub

    ''' <summary>Writes the grid's added, changed and deleted rows; returns how many rows were written.</summary>
    Public Function Save() As Integer
        If daBrd IsNot Nothing Then Return daBrd.Update(Table)
        Return daSql.Update(Table)
    End Function
End Class
