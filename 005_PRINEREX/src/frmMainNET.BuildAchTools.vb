#Region "Imports"
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports nsoftware.IPWorks
Imports PRINEREX.clsUtility
Imports nsoftware.IPWorksSSH
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid.ExcelExport
#End Region

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' BuildACHTools takes no arguments and has an empty body, so a call returns at once without
    ''' changing any state of this frmMainNET user control.
    ''' </summary>
    Sub BuildACHTools()
    End Sub

End Class
