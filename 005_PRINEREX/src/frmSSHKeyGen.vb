' Imports namespaces for one empty, assembly-only class declaration.
#Region "Namespaces"
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32

#End Region

Friend Class frmSSHKeyGen

End Class
