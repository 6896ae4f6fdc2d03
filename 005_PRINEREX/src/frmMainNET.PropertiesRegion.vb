Imports InteropForms = Microsoft.InteropFormTools
Imports Infragistics.Win.UltraWinToolbars
Imports System.Drawing.Printing
Imports Infragistics.Win
Imports System.Data.SqlClient
Imports ADODB
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinTabControl
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports System.Math
Imports System.Activator
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.Misc
Imports System.Security.Permissions

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "Properties"
#End Region

End Class
