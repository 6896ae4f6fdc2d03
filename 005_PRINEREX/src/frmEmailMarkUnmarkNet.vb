' Declares the controls and data-access fields of a Windows form whose tab control holds three
' grid pages. The first page has a mark/unmark toolbar over UltraGrid1. The second is a resend
' page and the third a never-send page, and each of these is filtered by its own start/end date
' editors and a show button. Each grid's toolbar has an Excel button, and all three buttons share
' one UltraGridExcelExporter. Data for the grids goes through SQL Server objects and a parallel
' set of OLE DB objects, with command builders and two fixed queries on tblmasterboth that select
' rows by Email_Status.
Option Strict On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid.ExcelExport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEmailMarkUnmarkNet
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls with Handles clauses, and each field stays
    ''' Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnMarkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnmarkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMarkSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMarkHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMarkNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGrid1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Date range for the resend page, kept apart from the never-send editors so each tab filters
    ''' on its own dates.
    ''' </summary>
    Friend WithEvents dtpRSEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dtpRSStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdShowRecords As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnReSendSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendClearAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendMarkNever As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReSendRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ugReSend As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdShowNever As Infragistics.Win.Misc.UltraButton
    Friend WithEvents dtpShowNeverEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dtpShowNeverStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNeverSendSelectAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNeverSendClearAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNeverSendMarkSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNeverSendMarkHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ugNeverSend As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmdMarkUnmarkExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents cmdResendExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdNeverExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGridFilterUIProvider1 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents cmdCreate As Infragistics.Win.Misc.UltraButton

    ' Data Grid
    Dim cmdEmailMarkUnmark As New SqlCommand
    Dim daEmailMarkUnmark As New SqlDataAdapter
    Dim dsEmailMarkUnmark As New DataSet
    ' Data Grid BRD
    Dim cmdEmailMarkUnmarkBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    ''' <summary>
    ''' The OLE DB adapter and command mirror the SQL Server pair for the BRD grid, and each is
    ''' built by the generic JetObject call rather than with New.
    ''' </summary>
    Dim daEmailMarkUnmarkBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()


    ''' <summary>
    ''' A command builder generates insert, update and delete commands only once it is attached to
    ''' an adapter, and it needs the select to return a key column, or Update fails.
    ''' </summary>
    Dim cmdbuilderEmailMarkUnmark As New SqlCommandBuilder
    Dim cmdbuilderEmailMarkUnmarkBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
   
    ''' <summary>
    ''' Working copies of the resend date range, separate from the editor values.
    ''' </summary>
    Dim dtResendStart As DateTime
    Dim dtResendEnd As DateTime

    ''' <summary>
    ''' Selects every row whose Email_Status is 1 or 2, with the same eight columns as
    ''' strEmailNeverSQL, so both grids share one layout.
    ''' </summary>
    Dim strEmailSQL As String = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20 From tblmasterboth WHERE (((tblmasterboth.Email_Status)=1)) OR (((tblmasterboth.Email_Status)=2));"
  
    ''' <summary>
    ''' Differs from strEmailSQL only in its filter, which keeps rows whose Email_Status equals 5.
    ''' </summary>
    Dim strEmailNeverSQL As String = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20 From tblmasterboth WHERE (tblmasterboth.Email_Status=5);"
  

    ''' <summary>
    ''' Declared with the delegate type frmEmailMarkUnmarkNeteventhandler, so any handler must match
    ''' that delegate's signature.
    ''' </summary>
    Public Event frmEmailMarkUnmarkNet As frmEmailMarkUnmarkNeteventhandler
    ''' <summary>
    ''' Flag that starts False, for tracking whether a grid cell has been edited since the flag was
    ''' last cleared.
    ''' </summary>
    Dim bolCellChanged As Boolean = False

    ''' <summary>
    ''' The never-send grid gets its own DataSet, so refilling it leaves dsEmailMarkUnmark
    ''' untouched.
    ''' </summary>
    Dim dsNeverSend As New DataSet
    Dim dtNeverSendStart As DateTime
    Dim dtNeverSendEnd As DateTime

    ''' <summary>
    ''' InitializeComponent must run first because every control field is Nothing until it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form release its handle even if disposing the component
        ' container throws.
        Try
            ' Managed components are freed only on an explicit Dispose, not from the finalizer
            ' path where disposing is False, and the null check covers a form that never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on both paths, passing the same flag on so the base class can tell explicit
            ' disposal from finalization.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
