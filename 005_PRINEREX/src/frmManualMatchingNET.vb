' Declares the designer-side part of a Windows form with two Infragistics grids, each with its own
' tool strip, plus matching buttons, selection-count boxes, currency editors and a site filter. It
' also holds class-level state: paired SqlClient and OleDb adapters, commands and command builders
' for the bank and GL sides; a DataSet per side; and running selection counters, totals and period
' bounds. Field initializers run once per instance, before the constructor body calls
' InitializeComponent. Dispose releases the component container and then the base form.
Imports System
Imports System.Windows.Forms
Imports System.Data
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo
Imports Infragistics.Win.UltraWinGrid.DropDownUIProviderSettings


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the container
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, so the managed container
            ' is skipped; components stays Nothing if the designer registered no non-visual
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new object to any WithEvents field unhooks its Handles handlers from the old
    ''' object and hooks them to the new one, so the fields should not be swapped casually.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents BankToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents GLToolStrip As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' The bank and GL grids mirror each other, and most controls below come in Bank/GL pairs that
    ''' must be kept in step when one side changes.
    ''' </summary>
    Friend WithEvents ugBankGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugGLGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnToolStripUGColumnsBank As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnToolStripExcelBank As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnToolStripUGColumnsGL As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnToolStripExcelGL As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents cmdMatchGL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMatchBanktoGL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMatchBank As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtSelectedCountGL As System.Windows.Forms.TextBox
    Friend WithEvents txtSelectedCountBank As System.Windows.Forms.TextBox
    Friend WithEvents btnToolStripBankPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnToolStripGLPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnRefreshBankGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefreshGLGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSelectAllBank As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnselectAllBank As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSelectAllGL As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnselectAllGL As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBankSaveLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGLSaveLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearBankLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearGLLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblMatchInstructions As System.Windows.Forms.Label
    Friend WithEvents PVCurrencyBank As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents PVCurrencyDiff As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents PVCurrencyGL As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents cmdForceMatch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGridDocumentExporter1 As Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter
    Friend WithEvents UltraGridFilterUIProvider1 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents UltraGridFilterUIProvider2 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents btnEditFollowUpBank As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditFollowUpGL As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbSite As System.Windows.Forms.ComboBox
    Friend WithEvents cmdFilterSites As System.Windows.Forms.Button
    Friend WithEvents cmdFilterSitesClear As System.Windows.Forms.Button

#Region "Class Level Declarations"

    ''' <summary>
    ''' Listeners must subscribe to this form instance; the handler signature is whatever the
    ''' frmManualMatchingeventhandler delegate declares.
    ''' </summary>
    Public Event frmManualMatchingNET As frmManualMatchingeventhandler

    ''' <summary>
    ''' Long fields start at 0 here explicitly; the other numeric fields rely on the same default.
    ''' </summary>
    Dim lngLastBankRow As Long = 0
    Dim lngLastGLRow As Long = 0
    Dim bolSiteClicked As Boolean
    ''' <summary>
    ''' As an instance initializer, this creates a frmForceMatch each time this form is constructed,
    ''' before InitializeComponent runs, whether or not it is ever shown.
    ''' </summary>
    Dim frmForceMatch2 As New frmForceMatch
    ''' <summary>
    ''' JetObject(Of T) results are assigned during construction, so any exception it raises
    ''' surfaces from New.
    ''' </summary>
    Dim daBankManMatchingBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim daGLManMatchingBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()

    ''' <summary>
    ''' Each SqlClient object below has an OleDb counterpart above with the same role and a BRD
    ''' suffix, so a change to one path usually needs the matching change on the other.
    ''' </summary>
    Dim daBankManMatching As New SqlDataAdapter
    Dim daGLManMatching As New SqlDataAdapter
    Dim cmdBankManMatchingBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim cmdGLManMatchingBRD As OleDbCommand = JetObject(Of OleDbCommand)()

    Dim cmdBankManMatching As New SqlCommand
    Dim cmdGLManMatching As New SqlCommand
    ''' <summary>
    ''' A SqlCommandBuilder only generates insert, update and delete commands once it is tied to an
    ''' adapter, and update and delete need the select to return a key or unique column.
    ''' </summary>
    Dim cmdbuilderBankManMatching As New SqlCommandBuilder
    Dim cmdbuilderGLManMatching As New SqlCommandBuilder
    ''' <summary>
    ''' Calling Fill again on the same DataSet adds rows to the existing table rather than replacing
    ''' it, so a reload needs the table cleared first.
    ''' </summary>
    Dim dsBankManMatching As New DataSet
    Dim dsGLManMatching As New DataSet
    ''' <summary>
    ''' Decimal keeps running totals exact: adding 0.10 and 0.20 gives exactly 0.30, which Double
    ''' would not.
    ''' </summary>
    Dim dblBankSelectedRowAmounts As Decimal
    Dim intBankSelectedRowCounter As Integer
    Dim intGLSelectedRowCounter As Integer
    Dim dblGLSelectedRowAmounts As Decimal
    Dim cmdbuilderBankManMatchingBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Dim cmdbuilderGLManMatchingBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    ''' <summary>
    ''' These Double period bounds start at 0 until assigned, so a comparison before loading sees 0
    ''' rather than a real period.
    ''' </summary>
    Dim dbEarliestPeriodBank As Double
    Dim dbLatestPeriodBank As Double
    Dim dbEarliestPeriodGL As Double
    Dim dbLatestPeriodGL As Double
    ''' <summary>
    ''' UltraGridRow references stay Nothing until set, so reading a cell through them first needs a
    ''' Nothing check.
    ''' </summary>
    Dim ugRowBank As UltraGridRow
    Dim ugRowGL As UltraGridRow
    Dim dbLatestPeriodBOTH As Double
    Dim dbMaxPeriodBank As Double
    Dim dbMaxPeriodGL As Double
    Dim cmdtblAuditCounterBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim cmdtblAuditCounter As New SqlCommand
    Dim dblLastAudit As Double
    Dim intManMatchCounter As Integer
    Dim cmdCheckPermissions As New SqlCommand
    Dim daCheckPermissions As New SqlDataAdapter
    Dim dsCheckPermissions As New DataSet
    Dim eUGarg As InitializeLayoutEventArgs
    Dim sender2 As Object
    ''' <summary>
    ''' These round fields hold plain defaults until assigned (Nothing for the strings), so code
    ''' reading them must run after they are set.
    ''' </summary>
    Dim roundDate As DateTime
    Dim roundCheck As Long
    Dim roundPeriod As Integer
    Dim rounddtPeriod As DateTime
    Dim roundSite As Long
    Dim roundANSite As String
    Dim roundTranType As String
    Dim roundRecordType As Long
    Dim cmdPeriodReconcileCheck As New SqlCommand
    Dim daPeriodReconcileCheck As New SqlDataAdapter
    Dim dsPeriodReconcileCheck As New DataSet
    ''' <summary>
    ''' These two flags are initialized to False explicitly, while the two passing flags after them
    ''' rely on the default False.
    ''' </summary>
    Dim bolIsBankOnlyMatch As Boolean = False
    Dim bolIsGLOnlyMatch As Boolean = False
    Dim bolPassingBankOnlyGF As Boolean
    Dim bolPassingGLOnlyGF As Boolean

#End Region

    ''' <summary>
    ''' Only InitializeComponent runs in the body, after every field initializer above has already
    ''' executed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
