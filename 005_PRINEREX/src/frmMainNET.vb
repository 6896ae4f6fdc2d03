' Declares a user control exposed to COM through its ComClass attribute and three GUID constants,
' so COM hosts can create it, call it and receive its Click, DblClick and frmMainEvent2 events.
' Its fields hold a split container, an explorer bar, a menu strip with many nested menu items, a
' status bar and a toolbars manager with four dock areas. They also hold HTTP and Zip components,
' folder and file dialogs, two image lists, a ribbon customization provider and a style manager.
' Every control is a WithEvents field, so handlers bind through Handles clauses. Beside them sits
' private state with no initializers: flags, an email body string, five back and forward string
' pairs and twenty caption and visibility pairs, all False or Nothing until code assigns them.
Imports Infragistics.Win.UltraWinStatusBar
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Microsoft.InteropFormTools
Imports System.ComponentModel
Imports nsoftware.IPWorksSSH
Imports nsoftware.IPWorks
Imports Infragistics.Win
Imports PRINEREX.ss2000createNET.WizardPage
Imports PRINEREX.OrigsNet.WizardPage
Imports DevComponents.DotNetBar
Imports Infragistics.Win.Misc
Imports Infragistics.Win.SupportDialogs.RibbonCustomizationProvider
Imports Infragistics.Win.UltraWinToolbars

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), ComClass(frmMainNET.ClassId, frmMainNET.InterfaceId, frmMainNET.EventsId)> _
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "HIDE"
#Region " Class Events "
    ''' <summary>
    ''' Shadows hides UserControl.Click only for callers that hold a frmMainNET reference. Code that
    ''' attaches through a Control-typed reference still gets the base event, so raising one does
    ''' not raise the other. With ComClass, public events like this one form the COM events
    ''' interface tied to EventsId, which is how COM hosts receive them.
    ''' </summary>
    Public Shadows Event Click As ClickEventHandler
    ''' <summary>
    ''' DblClick is a separate event, not a shadow of DoubleClick, so the base control's
    ''' double-click never fires it on its own; only RaiseEvent inside this class can raise it.
    ''' </summary>
    Public Event DblClick As DblClickEventHandler
    ''' <summary>
    ''' Its signature comes from its handler delegate type, so every RaiseEvent call and every COM
    ''' event sink must match that delegate's parameters.
    ''' </summary>
    Public Event frmMainEvent2 As frmMainEvent2Handler
#End Region

#Region " DESIGNER GENERATED GUID "
    ''' <summary>
    ''' ComClass reads these three constants as the COM class, interface and events GUIDs. Changing
    ''' any of them gives the control a new COM identity, so clients registered against the old
    ''' GUIDs no longer find it until it is re-registered. The three values must stay distinct and
    ''' in standard GUID form.
    ''' </summary>
    Public Const ClassId As String = "9799c1af-bfd0-4024-888e-5b3a75e90e11"
    Public Const InterfaceId As String = "a9a0e464-f1b0-4220-90d8-ede669e4b3c9"
    Public Const EventsId As String = "453aea1a-e08c-4df5-8d45-1e989d0a8bfd"
#End Region
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is WithEvents, so Handles clauses bind to whatever object the field
    ''' currently holds. Assigning a new object to the field moves those handlers to it, and setting
    ''' it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    ''' <summary>
    ''' The order of these menu declarations does not define the menu tree. In Windows Forms,
    ''' nesting comes from each parent item's DropDownItems collection, so moving a declaration
    ''' changes nothing on screen.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaintenanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSelectAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PeriodsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecurityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreditCardSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProgramsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WelcomeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BAIFileConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACHFileConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EDIFileConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ArchiveRestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnterLicenseCodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MigrateToSQLSQLExpressToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitToBankToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServicePackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrivateLabelServiceOnlyBankCodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditUntransmittedRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfilesCustomerEmployeesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditListingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfilesTXPGovtAgenciesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The trailing digit only keeps the field name unique, because the name without it is already
    ''' taken by another field; it implies no position in the menu.
    ''' </summary>
    Friend WithEvents AddNewToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditListingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OriginationAccountsMultipleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditListingToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TransfersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeATransferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CorporateTransferAccountsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditListingToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAnEntireImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SELDEVELToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DORDEVANToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddAnInternationalTransactionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FenvivikToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BalanceByAccountGenerateAndDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BalanceByAccountGenerateAndDisplayToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomImportMenusSoftwareIntegrationKitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GlobalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToMeeting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FenvivikCOVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents mnuFileUpdatesSPReports As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Both Http1 and Zip1 are non-visual components held as WithEvents fields, so their events can
    ''' be handled here with Handles clauses.
    ''' </summary>
    Friend WithEvents Http1 As nsoftware.IPWorks.Http
    ''' <summary>
    ''' The zip namespace is not among the Imports, so this type must stay fully qualified.
    ''' </summary>
    Friend WithEvents Zip1 As nsoftware.IPWorksZip.Zip
    ''' <summary>
    ''' The four dock-area fields below are typed for this manager. Unlike the Friend controls they
    ''' are Private, so no code outside this class can reach them directly.
    ''' </summary>
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Private WithEvents _frmMainNET_Toolbars_Dock_Area_1_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmMainNET_Toolbars_Dock_Area_1_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmMainNET_Toolbars_Dock_Area_1_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmMainNET_Toolbars_Dock_Area_1_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents mnuImportOriginationAccounts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BasicControlPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedSoftwareIntegrationKitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GlobalbatchProcessesAcrossManyAccountsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportACHReturnFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewReturnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACHFilesforMergingACHFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuABANumbersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACHMergeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDaldaLixWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickBooksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickBooksIntegrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateRecurringTransactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreatePrenotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateReversalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepEditCreate As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ACHMergeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CategorizeRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopySettingsAndProfilesFromAnotherAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopySettingsDataFromAnotherAccountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualUpdateToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaxingAuthoritiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomersonlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmployeesonlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorsonlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrimaryChannelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondaryChannelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cahnnel3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncryptDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SiteMatchingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkUnmarkToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncryptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixDatabasetryFirstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MigrateToRemoteDesktopServicesCitrixToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageUserAccountsAndSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncryptDecryptTransmissionFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each dialog is a single reused instance, so a selected path, file name or filter from one
    ''' use carries into the next ShowDialog call unless it is reset first.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Two separate image lists; an image index is only meaningful within the list it was taken
    ''' from.
    ''' </summary>
    Friend WithEvents ilistAlphaLarge32 As System.Windows.Forms.ImageList
    Friend WithEvents ilistAlphaSmall16 As System.Windows.Forms.ImageList
    Friend WithEvents ViewRibbonBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraRibbonCustomizationProvider1 As Infragistics.Win.SupportDialogs.RibbonCustomizationProvider.UltraRibbonCustomizationProvider
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager

    ''' <summary>
    ''' No instance is created here, so any member access before code assigns one throws
    ''' NullReferenceException.
    ''' </summary>
    Private ACHApplicationMenu As ApplicationMenu2010
    ''' <summary>
    ''' Like every Boolean field in this class, it starts as False on each new instance until code
    ''' sets it.
    ''' </summary>
    Private bolOffice2013 As Boolean
    ''' <summary>
    ''' Starts as Nothing rather than an empty string, so calling instance members such as Length or
    ''' Trim before assignment throws.
    ''' </summary>
    Private strPassBodyofEmail As String
    Private bolEmail_ACH_Recipients_Active As Boolean
#Region "STRING CONSTANTS"
    'NEW Locations
    Private strBack00 As String
    ''' <summary>
    ''' Despite the region label, these are ordinary instance fields without initializers. strBack00
    ''' through strForward04 each start as Nothing, and every instance of the control holds its own
    ''' values.
    ''' </summary>
    Private strBack01 As String
    Private strBack02 As String
    Private strBack03 As String
    Private strBack04 As String
    ''' <summary>
    ''' The Forward fields use the same 00 to 04 suffixes as the Back fields, giving five of each.
    ''' </summary>
    Private strForward00 As String
    Private strForward01 As String
    Private strForward02 As String
    Private strForward03 As String
    Private strForward04 As String
#End Region
#Region "UNICODE FIX FOR Generic"
    ''' <summary>
    ''' These flags start False; the region label says nothing about what they do, which only the
    ''' code that reads them shows.
    ''' </summary>
    Private bolSuppressRibbobBarWelcome As Boolean
    Private bolShowViewTabonRestart As Boolean
    Private bolShowQBTabonRestart As Boolean
    ''' <summary>
    ''' Twenty caption strings, numbered 01 to 20, share their suffixes with the twenty bolShowSIK
    ''' flags below; strCaptionSIK07 lines up with bolShowSIK07, and so on. Each caption starts as
    ''' Nothing, so code must assign or check it before use.
    ''' </summary>
    Private strCaptionSIK01 As String
    Private strCaptionSIK02 As String
    Private strCaptionSIK03 As String
    Private strCaptionSIK04 As String
    Private strCaptionSIK05 As String
    Private strCaptionSIK06 As String
    Private strCaptionSIK07 As String
    Private strCaptionSIK08 As String
    Private strCaptionSIK09 As String
    Private strCaptionSIK10 As String
    Private strCaptionSIK11 As String
    Private strCaptionSIK12 As String
    Private strCaptionSIK13 As String
    Private strCaptionSIK14 As String
    Private strCaptionSIK15 As String
    Private strCaptionSIK16 As String
    Private strCaptionSIK17 As String
    Private strCaptionSIK18 As String
    Private strCaptionSIK19 As String
    Private strCaptionSIK20 As String
    ''' <summary>
    ''' All twenty visibility flags read False on a new instance until code sets them.
    ''' </summary>
    Private bolShowSIK01 As Boolean
    Private bolShowSIK02 As Boolean
    Private bolShowSIK03 As Boolean
    Private bolShowSIK04 As Boolean
    Private bolShowSIK05 As Boolean
    Private bolShowSIK06 As Boolean
    Private bolShowSIK07 As Boolean
    Private bolShowSIK08 As Boolean
    Private bolShowSIK09 As Boolean
    Private bolShowSIK10 As Boolean
    Private bolShowSIK11 As Boolean
    Private bolShowSIK12 As Boolean
    Private bolShowSIK13 As Boolean
    Private bolShowSIK14 As Boolean
    Private bolShowSIK15 As Boolean
    Private bolShowSIK16 As Boolean
    Private bolShowSIK17 As Boolean
    Private bolShowSIK18 As Boolean
    Private bolShowSIK19 As Boolean
    ''' <summary>
    ''' This closes the series at twenty flags, the same count as the captions, so extending one
    ''' series without the other breaks the shared numbering.
    ''' </summary>
    Private bolShowSIK20 As Boolean
#End Region

    'define the Options

End Class
