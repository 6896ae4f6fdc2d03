' Option Strict Off lets the whole file use late binding and implicit narrowing conversions. For
' example, assigning the Double field ImportNumberToDelete holding 2.5 to the Integer field
' intimport compiles and rounds to 2 at run time, using banker's rounding. Option Explicit On
' still requires every variable to be declared. The class is a Windows Forms UserControl exposed
' to COM through ComClass and the three GUID constants. It holds the child controls of its layout:
' split containers, a menu strip, a tool strip, combo boxes, a pair of date editors and an
' Infragistics grid with its export and print components. It also keeps private ADO.NET, OleDb and
' ADODB command state, plus the events raised to COM hosts.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports PRINEREX.Module1
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.SuperGrid
Imports System.IO.Path
Imports ADODB

<ComClass(InteropUserControl.ClassId, InteropUserControl.InterfaceId, InteropUserControl.EventsId)> _
Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field lets methods of this class attach to the control's events with a
    ''' Handles clause. Assigning a different object to the field moves those handlers from the old
    ''' instance to the new one, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents TestMenu1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnselectAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeCurrentPeriodToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeAndSaveCurrentPeriodToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DiableSumMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandAllifGroupedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapseAllifGroupedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveUserReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadUserReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageUserReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CSVExportAllRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CSVExportSelectedRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataDumpAllRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnColumns As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSelectALL As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnSelectRows As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSigma As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExpandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCollapseAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSaveLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLoadLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnMatchRecords As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditold As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExportToExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExportToCSV As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpgradeStoredProcedures As System.Windows.Forms.ToolStripButton
    Friend WithEvents GRANTSQL As System.Windows.Forms.ToolStripButton
    Friend WithEvents USERLAYOUT As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdLoadUserRpt As System.Windows.Forms.ToolStripButton
    Friend WithEvents Combo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This editor and UltraDateTimeEditorTo are two separate instances of the same editor type, so
    ''' each keeps its own value.
    ''' </summary>
    Friend WithEvents UltraDateTimeEditorFrom As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdRun As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Excel exporter, print document, preview dialog and document exporter are separate
    ''' components from UltraGrid1, and each works on whatever grid it is given.
    ''' </summary>
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnedit As System.Windows.Forms.ToolStripButton
    Friend WithEvents command1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraDateTimeEditorTo As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideDisplayColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurringGroup2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddARecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditARecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteARecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReTransmitAFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ADDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllRowsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnselectAllRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeCurrentPeriodToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeAndSaveCurrentPeriodToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraDesktopAlert1 As Infragistics.Win.Misc.UltraDesktopAlert
    Friend WithEvents PlaceOnHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelAddInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PERIODCALCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DtpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeCurrentPeriodToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SPLITDISTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnmatchRecordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnmarkPeriodAsReconciledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAllCEVProfilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    ''' <summary>
    ''' UltraGrid1 is the Infragistics grid that the exporter, print and menu components are
    ''' declared alongside.
    ''' </summary>
    Friend WithEvents UltraGrid1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents AddNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeDates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkToHold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarktoReleaseHold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPlaceOnHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents UltraGridDocumentExporter1 As Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter
    Friend WithEvents btnReleaseHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnChangeDates As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReversal As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Class-level fields hold their default values until assigned: an empty reference for String
    ''' and object types, 0 for numbers and False for Boolean.
    ''' </summary>
    Private strSite242 As String
    Private intRecurringDays As Integer
    Private intRecurringGroup As Integer
    Private bolPrenoteDebit_or_Credit As Boolean
    ''' <summary>
    ''' A SqlCommandBuilder generates the insert, update and delete commands for the SqlDataAdapter
    ''' it is attached to. It uses that adapter's single-table SelectCommand, which must return a
    ''' primary key or unique column; otherwise generating update or delete commands throws. Two
    ''' builders allow two adapters to be handled independently.
    ''' </summary>
    Private cmdbuilder As System.Data.SqlClient.SqlCommandBuilder
    Private cmdbuilder2 As System.Data.SqlClient.SqlCommandBuilder

    ''' <summary>
    ''' These builders do the same job for OleDb adapters, and the commands they generate use
    ''' positional question-mark parameters instead of named ones.
    ''' </summary>
    Private cmdbuilderbrd As OleDb.OleDbCommandBuilder
    Private cmdbuilderbrd2 As OleDb.OleDbCommandBuilder
    Private command4 As SqlCommand
    ''' <summary>
    ''' The ADODB.Command is a COM object from the classic ADO library reached through interop,
    ''' separate from the ADO.NET SqlCommand in command4.
    ''' </summary>
    Private cmdadodb As ADODB.Command
    ''' <summary>
    ''' Until a DataTable is assigned here the field is Nothing, so reading its Rows or Columns
    ''' first throws a NullReferenceException.
    ''' </summary>
    Private jk1 As DataTable
    ''' <summary>
    ''' An unassigned Date holds Date.MinValue, midnight of January 1 of year 1, not Nothing.
    ''' </summary>
    Private dtSelectedDate As Date


    ''' <summary>
    ''' In Visual Basic .NET, Long is the 64-bit Int64 type, and this field starts at 0.
    ''' </summary>
    Private inthandle As Long


    ''' <summary>
    ''' Dim at class level declares a Private field, so this block is equivalent to the Private
    ''' declarations above. The CryptKeeper reference starts as Nothing.
    ''' </summary>
    Dim ckinteropcrypt As CryptKeeper
    Dim strCustomText1 As String
    Dim zzz As Integer
    Dim bolimportlog As Boolean
    ''' <summary>
    ''' Because Option Strict is Off, this Double can be assigned to the Integer fields without
    ''' CType. A value outside the Integer range then throws an OverflowException at run time
    ''' instead of failing to compile.
    ''' </summary>
    Dim ImportNumberToDelete As Double
    Dim intimport As Integer
    Dim strImportCategory As String

    ''' <summary>
    ''' Both Boolean fields here start as False until code sets them.
    ''' </summary>
    Dim bolACHshowtext6 As Boolean
    Dim txtsampletext As String
    Dim inttestevent2 As Integer


    ''' <summary>
    ''' An UltraGridBand describes one level of the grid's row hierarchy; this reference is Nothing
    ''' until assigned.
    ''' </summary>
    Dim band2 As UltraGridBand

    ''' <summary>
    ''' The field's type is the argument object the UltraGrid passes to its InitializeLayout event,
    ''' which exposes the Layout being set up. Holding it in a field keeps that object reachable
    ''' after the handler returns.
    ''' </summary>
    Dim eUGArgTemp As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs


#Region "InteropUserControl"

    ''' <summary>
    ''' ComClass uses ClassId as the CLSID, InterfaceId for the class interface and EventsId for the
    ''' events interface. They must be Public constants, because attribute arguments have to be
    ''' compile-time values. Registered COM clients bind to these exact GUIDs, so changing one
    ''' requires re-registering the control and updating every client that references it.
    ''' </summary>
    Public Const ClassId As String = "f1e38f85-bacc-47f5-bb0f-6de010daf186"
    Public Const InterfaceId As String = "4ac4c220-ae77-459a-adf3-2b86e8489951"
    Public Const EventsId As String = "1fd6e423-8341-44af-a0fa-69d46142e38f"

    ''' <summary>
    ''' Events declared in a ComClass are published through the EventsId source interface, so COM
    ''' hosts can sink them. Their signatures come from the named handler delegate types, and a COM
    ''' host receives an event only if it connects to that interface.
    ''' </summary>
    Public Event Click As ClickEventHandler
    Public Event DblClick As DblClickEventHandler
    Public Event CEVEvent As CEVEventHandler
    Public Event FocusEvent As FocusEventHandler

#End Region


End Class
