'Stand-in for BRCOM.exe, the host program (a VB6 program that is not in the tree) that created PRINEREX's
'main screen in its window, called its public methods and answered its commands. It does the host's part and
'no more: it opens the account it is given (as an unlicensed copy: the licence stays in force), switches
'accounts, refreshes the account list and exits when the program asks; the host's own work (imports, new
'accounts, file creation...) is not rebuilt: each such command is shown in its status line and log.
Imports System.Configuration

Public Class HostForm
    Inherits Form

    Private ReadOnly status As New StatusStrip()
    Private ReadOnly statusText As New ToolStripStatusLabel()
    Private WithEvents main As PRINEREX.frmMainNET

    'Where the accounts live: the folder holds accounts.brd and Data\<account>.brd.
    Private ReadOnly folder As String
    Private ReadOnly accountsBrd As String
    Private ReadOnly role As String
    Private ReadOnly commandTimeout As Integer
    Private account As String

    'The account and folder come from the command line (BRCOM.exe [account] [folder]) or from BRCOM.exe.config.
    Public Sub New()
        Me.New(Argument(1, Setting("Account", "Sample")), Argument(2, Setting("Folder", Application.StartupPath)))
    End Sub

    Public Sub New(account As String, folder As String)
        Text = "BRCOM"
        ClientSize = New Size(1280, 860)
        status.Items.Add(statusText)
        Controls.Add(status)
        Report("BRCOM started")

        Me.account = account
        If Not folder.EndsWith("\") AndAlso Not folder.EndsWith("/") Then folder &= "\"
        Me.folder = folder
        accountsBrd = folder & "accounts.brd"
        role = Setting("Role", "Administrator")
        commandTimeout = CInt(Setting("CommandTimeout", "30"))

        main = New PRINEREX.frmMainNET() With {.Dock = DockStyle.Fill}
        Controls.Add(main)
        main.BringToFront()
    End Sub

    Private Shared Function Argument(index As Integer, fallback As String) As String
        Dim args = Environment.GetCommandLineArgs()
        Return If(args.Length > index, args(index), fallback)
    End Function

    Private Shared Function Setting(name As String, fallback As String) As String
        Dim value = ConfigurationManager.AppSettings(name)
        Return If(String.IsNullOrEmpty(value), fallback, value)
    End Function

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        OpenAccount(account)
        main.PopulateAccounts(accountsBrd)
    End Sub

    'The host's order: connections for the account, the licence (unlicensed), the account loaded, the user's role.
    'The mode (1 bank reconciliation, 2 ACH or positive pay, 3 both) and the ACH flag come from accounts.brd
    'unless the command names them. As on the host's machine, names of accounts ignore case: the account opens
    'under the name that accounts.brd's AccountMaster holds for it ("SAMPLE" opens "Sample").
    Private Sub OpenAccount(name As String, Optional brbaf As Integer = 0, Optional achOrPosPay As Boolean? = Nothing)
        Dim cnn As New ADODB.Connection()
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & accountsBrd & ";")
        Dim rst As New ADODB.Recordset()
        rst.Open("SELECT Name FROM AccountMaster", cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
        Do Until rst.EOF
            If String.Equals(CStr(rst.Fields("Name").Value), name, StringComparison.OrdinalIgnoreCase) Then name = CStr(rst.Fields("Name").Value)
            rst.MoveNext()
        Loop
        rst.Close()
        account = name
        If brbaf = 0 OrElse achOrPosPay Is Nothing Then
            rst.Open("SELECT * FROM tblSystemPersistent", cnn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If brbaf = 0 Then brbaf = rst.Fields("fldsystembrbafsetting").Value
            If achOrPosPay Is Nothing Then achOrPosPay = CBool(rst.Fields("fldTransmittingwithACHorPosPay").Value)
            rst.Close()
        End If
        cnn.Close()

        Text = "BRCOM - " & name
        main.frmMaingetconnections(name, folder, accountsBrd, brbaf, achOrPosPay.Value, commandTimeout)
        main.PassLicenseInfo(False, 0, 0, 0, 0, 0, "", "", 0, 0)
        main.PassAccountLoaded(True, -1)
        main.VB6UACVariables(role)
        Report("Account opened: " & name)
    End Sub

    'A switch of account shows the account's home screen for its mode.
    Private Sub SwitchAccount(name As String, brbaf As Integer, achOrPosPay As Boolean?)
        OpenAccount(name, brbaf, achOrPosPay)
        Select Case brbaf
            Case 1 : main.BREASYSTEPS()
            Case 2 : If achOrPosPay Then main.ACHEASYSteps() Else main.BPPEASYSTEPS()
            Case 3 : main.BRBPPEASYSTEPS()
        End Select
    End Sub

    Private Sub main_frmMainEvent2(number As Integer, command As String, text As String) Handles main.frmMainEvent2
        Report("Command received: " & command & " (" & number & ", " & text & ")")
        Select Case UCase(command)
            Case "SWITCHACCOUNTS" : SwitchAccount(text, 0, Nothing)
            Case "SWITCHACCOUNTSACH" : SwitchAccount(text, 2, True)
            Case "SWITCHACCOUNTSBPP" : SwitchAccount(text, 2, False)
            Case "SWITCHACCOUNTSBR" : SwitchAccount(text, 1, False)
            Case "MNU_SFTP" 'the host sends the issue file through the program's SFTP transmit (True: it failed)
                Report("SFTP transmission " & If(CStr(main.SSHTransmit(folder)) = "True", "failed", "done"))
            Case "QBTEST" 'the host opened the program's QuickBooks Online screen and answered its commands as the main
                'screen's; when Process closed it (bolQBOEProcess), the host imported its rows and made the pay file.
                Dim qbo As New PRINEREX.frmQuickBooksOnline()
                AddHandler qbo.frmTransmitNET2, AddressOf main_frmMainEvent2
                AddHandler qbo.FormClosed, Sub() If PRINEREX.Module1.bolQBOEProcess Then Report("QuickBooks Online import: the rows of tblHoldingGLIntegration (mode " & PRINEREX.Module1.intBR1_BPP2_ACH3 & ")")
                qbo.Show(Me)
            Case "MNUFILEEXIT"
                main.frmMainKillEverything()
                Close()
        End Select
    End Sub

    'Shows a line in the status line and appends it to BRCOM.log beside the program.
    Public Sub Report(line As String)
        statusText.Text = line
        File.AppendAllText(Path.Combine(Application.StartupPath, "BRCOM.log"), Now.ToString("s") & " " & line & Environment.NewLine)
    End Sub
End Class
