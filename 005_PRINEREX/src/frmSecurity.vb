' Declares part of a Windows Forms dialog: its buttons, labels, radio buttons, check box, picture
' boxes and help provider, plus the data-access objects that go with them. For each query area
' there is a SqlClient command, adapter and often a command builder, a matching OleDb set with the
' BRD suffix taken from JetObject, and a DataSet shared by both. All these objects are built when
' the form is constructed. Dispose frees the component container before handing off to the base
' form.
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports System.Windows.Forms.DialogResult
Imports ADODB
Imports Microsoft.SqlServer
Imports System.Net.Security
Imports System.Object

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' Managed components are freed only on an explicit Dispose (disposing True), not from
            ' the finalizer path. The Nothing check covers the case where no components were ever
            ' added to the container.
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
    ''' WithEvents lets methods attach to these controls' events with Handles clauses. The controls
    ''' themselves are created by InitializeComponent.
    ''' </summary>
    Friend WithEvents cmdEnableSecurity As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox4 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents rdUACWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents rdUACPrompt As System.Windows.Forms.RadioButton
    Friend WithEvents rdWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents rdAccountPrompt As System.Windows.Forms.RadioButton
    Friend WithEvents rdNoSecurity As System.Windows.Forms.RadioButton
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkStrongPasswords As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdHelp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents picSegregationIntegrated As System.Windows.Forms.PictureBox
    Friend WithEvents picSegregationPrompt As System.Windows.Forms.PictureBox
    Friend WithEvents picAuthenticationIntegrated As System.Windows.Forms.PictureBox
    Friend WithEvents picAuthenticationPrompt As System.Windows.Forms.PictureBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel16 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel15 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel13 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel17 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel21 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel20 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel19 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel18 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel24 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel23 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel22 As Infragistics.Win.Misc.UltraLabel

    ''' <summary>
    ''' Each SqlClient command/adapter pair here has an OleDb twin with the BRD suffix, so the same
    ''' dsSecurity DataSet can be filled through either provider.
    ''' </summary>
    Dim cmdSecurity As New SqlClient.SqlCommand
    Dim daSecurity As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' VB runs field initializers after the base constructor and before the rest of New. These
    ''' JetObject calls therefore run before InitializeComponent, once for every form instance.
    ''' </summary>
    Dim cmdSecurityBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daSecurityBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim dsSecurity As New DataSet
    ''' <summary>
    ''' A command builder only generates insert, update and delete commands after its DataAdapter
    ''' property is set. Until then, this builder produces nothing.
    ''' </summary>
    Dim cmdbuildersecurity As New SqlClient.SqlCommandBuilder
    Dim cmdbuildersecuritybrd As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Dim intgridsecuritylayout As Integer
    ''' <summary>
    ''' Both dialogs are constructed together with this form, so their constructors also run
    ''' whenever a frmSecurity is created.
    ''' </summary>
    Dim frmRole2 As New frmAddEditRoles
    Dim frmUser2 As New frmAddEditUsers
    Dim cmdSecurityFeatures As New SqlClient.SqlCommand
    Dim daSecurityFeatures As New SqlClient.SqlDataAdapter
    Dim cmdSecurityFeaturesBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daSecurityFeaturesBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim dsSecurityFeatures As New DataSet
    Dim cmdbuilderfeatures As New SqlClient.SqlCommandBuilder
    Dim cmdbuilderfeaturesBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    ''' <summary>
    ''' New DialogResult yields the value zero, which is DialogResult.None, until a result is
    ''' assigned.
    ''' </summary>
    Dim dlgPermissionChangeCheck As New Windows.Forms.DialogResult
    Dim lngUserSourceSeq As Long
    Dim cmdturnonsecurity As New SqlClient.SqlCommand
    Dim daturnonsecurity As New SqlClient.SqlDataAdapter
    Dim cmdturnonsecurityBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daturnonsecurityBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim cmdbuilderturnonsecurityBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Dim dsturnonsecurity As New DataSet
    ''' <summary>
    ''' These Boolean flags start as False by default, because no initializer is given.
    ''' </summary>
    Dim bolsecurityon As Boolean
    Dim bolrecorddeletions As Boolean
    Dim bolstorewindowsinfo As Boolean

    Dim cmdCheckRoleNameChange As New SqlClient.SqlCommand
    Dim daCheckRoleNameChange As New SqlClient.SqlDataAdapter
    Dim cmdCheckRoleNameChangeBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim daCheckRoleNameChangeBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()

    Dim cmdbuildercheckrolenamebrd As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Dim cmdbuildercheckrolename As New SqlClient.SqlCommandBuilder
    Dim dsCheckRoleNameChange As New DataSet
    ''' <summary>
    ''' Also False by default. Unlike bolUpdateSecurityonAccount below, it is not given an explicit
    ''' False.
    ''' </summary>
    Dim bolUpdateExistingUsersRole As Boolean

    ''' <summary>
    ''' drCheckRole starts as Nothing, so reading its fields before a row is assigned would throw.
    ''' </summary>
    Dim drCheckRole As DataRow
    Dim intusercheck As Integer
    Dim bolUpdateSecurityonAccount As Boolean = False

    ''' <summary>
    ''' This set has adapters and commands for both providers but no command builder, so it has no
    ''' generated update commands.
    ''' </summary>
    Dim daCheckForUsersRole As New SqlClient.SqlDataAdapter
    Dim dsCheckForUsersRole As New DataSet
    Dim cmdGetGroupNumber As New SqlClient.SqlCommand
    Dim daCheckForUsersRoleBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim cmdGetGroupNumberBRD As OleDbCommand = JetObject(Of OleDbCommand)()

    ''' <summary>
    ''' InitializeComponent creates and lays out the WithEvents controls. Any code that touches them
    ''' must run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
