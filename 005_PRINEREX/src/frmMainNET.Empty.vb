Imports infragistics.excel
Imports Microsoft.InteropFormTools
Imports System.Drawing.Printing

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

End Class
