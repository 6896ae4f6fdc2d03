' Switches the main user control into bank reconciliation and positive pay mode by rebuilding the
' navigation pane, hosting that mode's home form and adjusting the menus. BRBPPEASYSTEPS clears
' the explorer bar and then adds three groups in order: the task group, a "Back to Welcome" group,
' and an accounts group filled from the shared account name array. It then docks frmhomebrbpp2
' into the right-hand panel and shows, hides, enables or disables menu items. The shared values it
' reads are intacctcounter, stracctnames, intDatabase, bolisregistered, strregplatform and
' bolisCitrix.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Imports Microsoft.SqlServer
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Documents.Excel


Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Can be called repeatedly, because each call starts from an empty explorer bar. Any exception
    ''' stops the remaining setup partway and is reported in a message box instead of being passed
    ''' to the caller.
    ''' </summary>
    Public Sub BRBPPEASYSTEPS()

        Dim grp As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim grp1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim itm As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim itm1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim ii As Integer
        Dim N As String

        Try
            MenuStrip1.Visible = True
            ' Removing every group first means a repeated call rebuilds the pane rather than
            ' appending a second copy of each group.
            UltraExplorerBar1.Groups.Clear()

            ' Each task item gets a Key that identifies it separately from its display Text. The
            ' item variable is reused and reassigned to a new instance before each Add.
            grp1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            grp1.Key = "BRPP"
            grp1.Text = "Bank Rec & Positive Pay"

            itm1.Key = "BRPPHOME"
            itm1.Text = "Home"
            itm1.Settings.AppearancesSmall.Appearance.Image = My.Resources.house_16
            grp1.Items.Add(itm1)

            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            itm1.Key = "BRPPADDRECORD"
            itm1.Text = "Add a Record"
            itm1.Settings.AppearancesSmall.Appearance.Image = My.Resources.ACH_add_record
            grp1.Items.Add(itm1)

            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            itm1.Key = "BRPPIMPORTBANK"
            itm1.Text = "Import Bank"
            grp1.Items.Add(itm1)

            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            itm1.Key = "BRPPIMPORTGL"
            itm1.Text = "Import GL"
            grp1.Items.Add(itm1)

            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            itm1.Key = "BRPPMATCHING"
            itm1.Text = "Matching"
            grp1.Items.Add(itm1)

            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            itm1.Key = "BRPPUNMATCHED"
            itm1.Text = "Unmatched Records"
            grp1.Items.Add(itm1)

            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            itm1.Key = "BRPPREPORTS"
            itm1.Text = "Reports"
            grp1.Items.Add(itm1)

            itm1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            itm1.Key = "BRPPTRANSMIT"
            itm1.Text = "Transmit to Bank"
            grp1.Items.Add(itm1)

            UltraExplorerBar1.Groups.Add(grp1)

            grp = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            grp.Key = "Back to Welcome"
            grp.Text = "Back to Welcome"
            UltraExplorerBar1.Groups.Add(grp)

            ' grp2 is a field that survives between calls. It must already hold a group here,
            ' otherwise Items.Clear raises an exception and the Catch skips everything below. The
            ' old instance is emptied and then replaced by a new group.
            grp2.Items.Clear()
            grp2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            grp2.Key = "ACCTS"
            grp2.Text = "Accounts"
            grp2.Settings.Style = CType(2, Infragistics.Win.UltraWinExplorerBar.GroupStyle)
            UltraExplorerBar1.Groups.Add(grp2)


            ' Adds one item per account for indexes 0 to intacctcounter - 1, using the name as
            ' both key and text. For example, intacctcounter = 3 adds stracctnames(0), (1) and
            ' (2). A count of 0 adds nothing. A count larger than the array raises an index error
            ' that the Catch reports.
            ii = 0
            Do While ii <> intacctcounter
                N = stracctnames(ii)
                itm = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                itm.Key = N
                itm.Text = N
                grp2.Items.Add(itm)
                ii = ii + 1
            Loop

            UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane
            UltraExplorerBar1.Appearance.BackColor = System.Drawing.Color.White
            SplitContainer1.Panel2.Controls.Clear()
            ' A Form must have TopLevel set to False before Windows Forms lets it be added as a
            ' child control inside the panel.
            frmhomebrbpp2.TopLevel = False
            SplitContainer1.Panel2.Controls.Add(frmhomebrbpp2)

            frmhomebrbpp2.Show()
            ' Fill docking makes the embedded home form resize together with the split container's
            ' right panel.
            frmhomebrbpp2.Dock = DockStyle.Fill

            ' These items are looked up by name in the top-level MenuStrip collection. A name that
            ' is not found returns Nothing, so setting Visible then throws and ends the setup.
            MenuStrip1.Items("MatchingToolStripMenuItem").Visible = True
            MenuStrip1.Items("SitesToolStripMenuItem").Visible = True
            MenuStrip1.Items("ReconciliationToolStripMenuItem").Visible = True
            MenuStrip1.Items("TransmitToolStripMenuItem").Visible = True

            mnuImportBank.Visible = True
            mnuImportGLData.Visible = True
            TransactionsToolStripMenuItem.Visible = False
            mnuFileACHSetup.Visible = False
            EncryptDatabaseToolStripMenuItem.Visible = False
            ProfilesCustomerEmployeesToolStripMenuItem.Visible = False
            CategorizeRecordsToolStripMenuItem.Visible = False
            AddAnInternationalTransactionToolStripMenuItem.Visible = False
            ProfilesTXPGovtAgenciesToolStripMenuItem.Visible = False
            EditUntransmittedRecordsToolStripMenuItem.Visible = False
            OriginationAccountsMultipleToolStripMenuItem.Visible = False
            TransfersToolStripMenuItem.Visible = False

            TransmitToBankToolStripMenuItem.Enabled = True
            TransmitToBankToolStripMenuItem1.Enabled = True
            TransmitToolStripMenuItem.Visible = True
            TransactionsCTXEDIToolStripMenuItem.Visible = False
            CustomersEmpToolStripMenuItem.Visible = False
            ACHFileIncludingReturnFilesToolStripMenuItem.Visible = False
            ABANumbersToolStripMenuItem.Visible = False

            ' Only SQL Server disables the SQL migration item. For Access, and for any other
            ' value, the item keeps whatever state it already had.
            Select Case (intDatabase)
                Case 1 'Access
                Case 2 'SQL Server
                    MigrateToSQLSQLExpressToolStripMenuItem.Enabled = False
            End Select
            mnuEditQuickPay.Visible = False 'don't ever show

            ' When registered, platforms 1 and 5 disable the remote desktop migration item and
            ' every other platform enables it. When unregistered, it is always enabled.
            If bolisregistered = True Then
                Select Case strregplatform
                    Case 1, 5  'non-hosted and VPN
                        MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = False
                    Case Else
                        MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
                End Select
            Else
                MigrateToRemoteDesktopServicesCitrixTerminalToolStripMenuItem.Enabled = True
            End If
            ' This only ever disables the item. When bolisCitrix is False, the item keeps its
            ' earlier state.
            If bolisCitrix = True Then
                MigrateToRemoteDesktopServicesCitrixToolStripMenuItem.Enabled = False
            End If

        Catch ex As Exception
            ' The message wraps the procedure name and the Err object's description, number and
            ' line with the shared global prefix and suffix strings.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.BRBPPEASYSTEPS " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub
End Class
