' Builds the main user control. The constructor runs the designer layout, and Dispose releases the
' designer's component container before handing off to the base class. The class also holds one
' eagerly created instance of each child form, control and ADO object it works with, so all of
' them exist from construction onward. Fields marked WithEvents let Handles clauses in this class
' bind to those instances' events.
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports Microsoft.InteropFormTools.Sendkeys
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports System.Diagnostics
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Shared

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' VB runs the field initializers below right after MyBase.New and before the rest of this
    ''' body, so every child form is constructed before InitializeComponent builds the layout.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not when called with disposing set
        ' to false.
        If disposing Then
            ' components stays Nothing when the designer created no non-visual components, so the
            ' check avoids a null call.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in every case, whether or not disposing is true.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    Dim form22 As New PRINEREX.Form3
    ''' <summary>
    ''' This is one instance of frmCategorizeRecordsvb without events; frmcategorizerecordsvb5 below
    ''' is a second, separate instance declared WithEvents.
    ''' </summary>
    Dim frmOptionNET33 As New PRINEREX.frmCategorizeRecordsvb
    Dim frmhomenet2 As New PRINEREX.frmHomeNET
    Dim WithEvents frmtransmitNET2 As New PRINEREX.frmTransmitNET

    Dim WithEvents frmrpts As New PRINEREX.InteropUserControl
    Dim WithEvents frmwelcome2 As New PRINEREX.frmWelcomeNET
    Dim WithEvents frmhomeACH2 As New PRINEREX.frmHomeACH
    Dim WithEvents frmhomebr2 As New PRINEREX.frmHomeBR
    Dim WithEvents frmhomebpp2 As New PRINEREX.frmHomeBPP
    Dim WithEvents frmabaupdate2 As New PRINEREX.frmABAUpdate
    Dim WithEvents frmUnimportableOptions2 As New PRINEREX.frmUnimportableNotification
    Dim frmhomebrbpp2 As New PRINEREX.frmHomeBRBPP
    Dim WithEvents frmmatchingoptions2 As New PRINEREX.frmMatchingOptions
    Private grp2 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
    ''' <summary>
    ''' The two recordsets and the connection are only constructed here, not opened; the code that
    ''' uses them must open them.
    ''' </summary>
    Private rstpopulateaccounts As New ADODB.Recordset
    Private rstpopulateaccounts2 As New ADODB.Recordset
    Private cnnpopulateaccounts As New ADODB.Connection
    Private UGAlertgeneric As New Infragistics.Win.Misc.UltraDesktopAlertShowWindowInfo
    Dim WithEvents frmGettingStartedACH2 As New PRINEREX.frmGettingStartedACH
    Dim WithEvents frmGettingStartedBR2 As New PRINEREX.frmGettingStartedBR
    Dim WithEvents frmGettingStartedBPP2 As New PRINEREX.frmGettingStartedBPP
    Dim WithEvents frmManualMatchingNET2 As New PRINEREX.frmManualMatchingNET
    Dim WithEvents frmReconciliationNET2 As New PRINEREX.frmReconciliationNET
    Dim WithEvents frmVideo2 As New PRINEREX.frmVideo
    Dim WithEvents frmQuickPay2 As New PRINEREX.frmQuickPay
    Dim WithEvents frmRecurring2 As New PRINEREX.frmRecurring
    Dim WithEvents frmSites2 As New PRINEREX.frmSites
    Dim WithEvents frmSSH2a As New PRINEREX.frmSSH2
    Dim WithEvents frmSSHTransmit2a As New PRINEREX.frmSSHTransmit2
    Dim WithEvents frmServicePackUpdate2 As New PRINEREX.frmServicePackUpdate
    Dim WithEvents frmSecurity2 As New PRINEREX.frmSecurity
    Dim WithEvents frmChangePassword2 As New PRINEREX.frmChangePassword
    Dim WithEvents frmSQLConfigurationNET2 As New PRINEREX.frmSQLConfigurationNET
    Dim WithEvents frmEmailMarkUnmarkNet2 As New PRINEREX.frmEmailMarkUnmarkNet
    Dim WithEvents frmcategorizerecordsvb5 As New PRINEREX.frmCategorizeRecordsvb
    Dim WithEvents frmCategoryTypes5 As New PRINEREX.frmCategoryTypes
    Dim WithEvents frmOptionsNet30 As New PRINEREX.frmOptionsNET3
#End Region

End Class
