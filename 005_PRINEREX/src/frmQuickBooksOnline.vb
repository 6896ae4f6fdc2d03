' Holds the form-level state of a partial Windows Forms class, such as datasets, tables, flags,
' strings and running totals that the class's other parts read and write. Only fields are declared
' here and nothing in this part sets them, so each starts at its type's default (Nothing, False or
' zero) until other code assigns it.
Option Explicit On

Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient

Imports ADODB
Imports Microsoft.InteropFormTools
Imports Infragistics.Win.UltraWinGrid

Imports System.Data.CData.QuickBooksOnline
Imports nsoftware.InQB
Imports Microsoft.VisualBasic
'QuickBooks Online
'https://github.com/IntuitDeveloper/OAuth2PlaygroundClient/tree/rc1/Samples
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container that the Windows Forms designer pattern uses to track components created for the
    ''' form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dim at class level makes a field Private, the same access as the fields declared with
    ''' Private.
    ''' </summary>
    Dim dsQBOE12 As DataSet

    Dim strNameNoApostrophe As String

    Private bolIncludeSampleABA_AccountNumbers As Boolean
    Private dtACHCEV As DataTable

    Private dsAddProfiles As DataSet

    Dim dbShowAddProfiles As Double

    Dim dbNumberofDaysBack As Double

    Dim bolSelectedAccountActiveSession As Boolean
    Dim bolStopTransactionProcess As Boolean
    Dim strBankAccountID As String
    Dim strBankAccountName As String

    Dim bolDisplaylblMissingHeaderInfo As Boolean     '12/26/2014
    Dim bolDisplaylblMissingProfiles As Boolean

    Private oauthAccessTokenSecret As String

    Dim dsQPRecords As DataSet

    Dim bolDisplayField_DoNotImport As Boolean     '12/9/2016     SQL14
    Dim bolDisplayField_PriorInvalid As Boolean     '12/12/2017     SQL17

    Dim strEncryption3Text44 As String     '12/14/2016    create encryption type 3 key
    Dim strEncryption3Text45 As String     '12/22/2016   used for unlock for nachaMaster for BofA NACHA

    ''' <summary>
    ''' The counts are typed Double and the sums Decimal, so any arithmetic that combines them
    ''' converts between the two types.
    ''' </summary>
    Dim intCountDebit As Double
    Dim intCountCredit As Double
    Dim intCountTotal As Double
    Dim decSumDebit As Decimal
    Dim decSumCredit As Decimal
    Dim decSumTotal As Decimal

    Dim bolApologizeForRefreshing As Boolean
    Dim bolSkipMarkingProcess As Boolean     '2/26/2020
    Dim bolUsecnnSample As Boolean

End Class
