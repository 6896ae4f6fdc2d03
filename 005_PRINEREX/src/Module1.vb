Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The globals the program's forms share: error texts, the database mode (intDatabase: 1 = Jet .brd file,
''' 2 = SQL Server), the account's connections and the shared commands, adapters, data sets and ADODB
''' recordsets, paths, account, licence, security and period values. InteropUserControl.GetConnections
''' opens the connections and recordsets; the host passes the licence values through PassLicenseInfo.
''' </summary>
Public Module Module1

    'Error message header and footer around every MsgBox the program shows for a caught exception.
    Public strGlobalErrorString As String = "An unexpected error has occurred."
    ''' <summary>
    ''' Catch blocks build their message as strGlobalErrorString, the procedure name and the
    ''' exception text, then this footer, each on its own line, so changing either text changes
    ''' every error box at once.
    ''' </summary>
    Public strGlobalErrorStringEnd As String = "Please note the details above and contact technical support."

    ' Licence values: an unlicensed copy until the host passes its licence through PassLicenseInfo.
    Public bolisregistered As Boolean = False
    Public intBRlicense As Integer = 0
    Public intBPPlicense As Integer = 0
    Public intACHlicense As Integer = 0
    Public intfuturelicense As Integer = 0
    Public intlicenseaccts As Integer = 0
    Public strlicenseid As String = ""
    Public strlicensepwd As String = ""
    Public strregplatform As String = ""
    Public intServicePackNumberGlobal As Integer = 0
    Public straccountbrd2Global As String = ""

    ' Database mode, account, paths, connections, shared ADO.NET objects, ADODB recordsets, security,
    ' period and screen state.
    Public intDatabase As Integer
    Public strSQL As String
    ''' <summary>
    ''' Unlike the SqlClient objects beside it, this field is declared without New, as are the other
    ''' OleDb fields; they stay Nothing until CreateJetObjects runs, and calling a member on one
    ''' before then throws NullReferenceException.
    ''' </summary>
    Public cnnhomebrd As OleDbConnection
    ''' <summary>
    ''' The SqlClient objects and DataSets are created with New when the module is first used, so
    ''' they exist in both database modes, even where they are never given a connection.
    ''' </summary>
    Public cnnhome As New SqlConnection
    Public command2 As New SqlCommand
    Public commandbrd As OleDbCommand
    Public dsCheckSecurityPermissions As New DataSet
    ''' <summary>
    ''' The ADODB recordsets and connections are COM objects created the same eager way, so the
    ''' ADODB interop library must be loadable when the module is first touched, even in a mode that
    ''' never opens them.
    ''' </summary>
    Public rsttblPersistent As New ADODB.Recordset
    Public daRecordsbrd As OleDbDataAdapter
    Public dsBRPeriodStmt As New DataSet
    Public dsrecordsbrd As New DataSet
    Public dsRecords As New DataSet
    Public daRecords As New SqlDataAdapter
    Public cnnhomeADODB As New ADODB.Connection
    Public dstblachcev As New DataSet
    Public rsttblPersistent2 As New ADODB.Recordset
    Public strrptnamefrmmainNET As String
    Public intTimerCounter As Integer
    Public rsttblACH As New ADODB.Recordset
    Public rsttblSystemPersistent As New ADODB.Recordset
    Public bolSecurityOptionChanged As Boolean
    Public cmdCheckSecurityPermissions As New SqlCommand
    Public strTimerString As String
    Public strdefaultdir As String
    Public cmdCheckSecurityBRD As OleDbCommand
    Public cmdBRPeriodStmtSQL As New SqlCommand
    Public bolTransmittingwithACHorPosPay As Boolean
    Public strVB6RoleName As String
    Public intSystemBRBAFSetting As Integer
    Public daCheckSecurityPermissions As New SqlDataAdapter
    Public lngperiod As Integer
    Public straccountname As String
    Public cmdBRPeriodStmt As OleDbCommand
    Public dsSecurityUsers As New DataSet
    Public bolUsingUACSecurity As Boolean
    Public bolisaccountloaded As Boolean
    Public strRemoteReportsDirectory As String
    Public daCheckSecurityBRD As OleDbDataAdapter
    Public strURLVideo As String
    Public strComLineParameterAccountName As String
    Public daBRPeriodStmt As OleDbDataAdapter
    Public daBRPeriodStmtSQL As New SqlDataAdapter
    ''' <summary>
    ''' aRow has no initial value and is one field shared by every caller, so a row left here by one
    ''' caller is still there for the next.
    ''' </summary>
    Public aRow As DataRow
    Public dtPeriodBeginning As Date
    Public globalstrdefaultdirVB As String
    Public dsSecurityRoles As New DataSet
    Public intSecondSplitter As Integer
    Public intBR1_BPP2_ACH3 As Integer
    Public bolisnotUSdate As Boolean
    Public intacctcounter As Integer
    Public connstrbrd As String
    Public inttrialdaysleft As Integer
    Public homeTab As Infragistics.Win.UltraWinToolbars.RibbonTab
    Public dsGetPeriod As New DataSet
    Public cnnSampleADODB As New ADODB.Connection
    Public dsperiodstmtupdate As New DataSet
    Public bolUsingWindowsAuth As Boolean
    Public boluseRemoteReportsDirectories As Boolean
    Public dtPeriodMinus1Beginning As Date
    Public dtPeriodMinus2Beginning As Date
    Public strOffestdescription As String
    ''' <summary>
    ''' New String(0) {} gives an array of one element, index 0, holding Nothing, not an empty
    ''' array; a loop over it runs once.
    ''' </summary>
    Public stracctnames As String() = New String(0) {}
    Public bolShowRegularMenu As Boolean
    Public dblRoundingAmount As Double
    Public strSeedForEncryptionGF As String
    ''' <summary>
    ''' VB array bounds are upper bounds, so New String(31) {} holds 32 slots, indexes 0 to 31, each
    ''' Nothing until assigned.
    ''' </summary>
    Public arrTimer As String() = New String(31) {}
    Public reportsTab As Infragistics.Win.UltraWinToolbars.RibbonTab
    Public ds2 As New DataSet
    Public bolContinueForceMatch As Boolean
    Public bolisnewaccount As Boolean
    Public bolTimerMode As Boolean
    Public dtPeriodMinus1Ending As Date
    Public dtPeriodMinus2Ending As Date
    Public dtPeriodMinus3Beginning As Date
    ''' <summary>
    ''' Starts at 30, the only numeric global here with a nonzero initial value.
    ''' </summary>
    Public intcommandtimeout As Integer = 30
    Public bolPassedLogin As Boolean
    Public rstPeriodNumber As New ADODB.Recordset
    Public bolShowRibbonBar As Boolean
    Public intleftachimport As Integer
    Public intleftbppadd As Integer
    Public bolShowLeftsideShortcut As Boolean
    Public intMainSplitter As Integer
    Public daperiodstmtupdatebrd As OleDbDataAdapter
    Public daPeriodStmtUpdatesql As New SqlDataAdapter
    Public dtMonth As Date
    Public cmdGetPeriodSQL As New SqlCommand
    Public rstGF_ORDER_tblSystemPersistent As New ADODB.Recordset
    Public dtableRecords As New DataTable
    Public intleftachadd As Integer
    Public intleftachcreate As Integer
    Public intleftachsetup As Integer
    Public intleftbppimport As Integer
    Public intleftbpptransmit As Integer
    Public strdeskaccountpath As String
    Public cmdPeriodStmtUpdatesql As New SqlCommand
    Public bolTSChangePWDFailed As Boolean
    Public cmdGetPeriodBRD As OleDbCommand
    Public bolImportingOffsetRecord As Boolean
    Public intcustomcode As Integer
    Public cmdtblmasterboth As OleDbCommand
    Public intACHPersonalorCorporate As Integer
    Public cmdtblmasterbothSQL As New SqlCommand
    Public intleftbrbank As Integer
    Public intleftbrgl As Integer
    Public intleftbrmatch As Integer
    Public bolSuppressQAT As Boolean
    Public bolcheckrangeqf As Boolean
    Public lngcheckfromqf As Long
    Public cmdPeriodStmtUpdatebrd As OleDbCommand
    Public bolUseBankRecNET As Boolean
    ''' <summary>
    ''' Created eagerly like the DataSets, so the Infragistics Misc assembly must load when the
    ''' module is first used.
    ''' </summary>
    Public igalertimport As New Infragistics.Win.Misc.UltraDesktopAlertShowWindowInfo
    Public bolSiteAN_orNUM As Boolean
    Public bolSitesOn_Off As Boolean
    Public intBankOOBCounter As Integer
    Public intGLOOBCOunter As Integer
    Public ReportsBank As Decimal
    Public curReportsCalcSumBank As Decimal
    Public curReportsDiffBank As Decimal
    Public ReportsGL As Decimal
    Public curReportsCalcSumGL As Decimal
    Public curReportsDiffGL As Decimal
    Public ReportsPRIORBank As Decimal
    Public ReportsPRIORGL As Decimal
    Public strSQLPassword As String
    Public bolUserfromNETSecurity As Boolean
    Public bolRequireStrongPWD As Boolean
    Public straccountsbrd As String
    Public datefrom As Date
    Public dtPeriodMinus3Ending As Date
    Public intGFBankCode As Integer
    Public strVersionCodedEXE As String = "201401"
    Public bolTypesOn_Off As Boolean
    Public cmdtblachcev As OleDbCommand
    Public cmdtblachcevSQL As New SqlCommand
    Public lngMaxImportNumberUnimportable As Long
    Public dblTotalBankOOB As Double
    Public dblTotalGLOOB As Double
    Public bolchecksingleqf As Boolean
    Public bolamountrangeqf As Boolean
    Public boldaterangeqf As Boolean
    Public lngchecktoqf As Long
    Public straccountfromqf As String
    Public straccounttoqf As String
    Public ReportsDate As Date
    Public lngPeriodPRIORRecords As Long
    Public bolABAAutomated As Boolean
    Public strSQLUserID As String
    Public da2 As New SqlDataAdapter
    Public bolNetUserEdit As Boolean
    Public strapppath As String
    Public cnnAccounts As New ADODB.Connection
    Public bolUseRemoteArchiveDirectories As Boolean
    Public strRemoteArchiveDirectory As String
    Public rstAccounts As New ADODB.Recordset
    Public lngEditSourceseq As Long
    Public intAccountsTabVisibleCount As Integer
    Public intglobalbrbafsetting As Integer
    Public bolglobaltransmittingwithachorpospay As Boolean
    Public strVideoRequestedFrom As String
    Public lngMinImportNumberUnimportable As Long
    Public bolisCitrix As Boolean
    Public bolamountsingleqf As Boolean
    Public bolDateSingleqf As Boolean
    Public dtQuickFindFrom As Date
    Public dtQuickFindTo As Date
    Public boldescriptionqf As Boolean
    Public intdescriptionqf As Integer
    Public boltext1qf As Boolean
    Public inttext1qf As Integer
    Public lngMaxPeriodReconciled As Long
    Public straccountnamelabel As String
    Public bolsspi As Boolean
    Public bolAdd_or_Edit As Boolean
    Public msgReturn As MsgBoxResult
    Public intenterprisesourceseq As Integer
    Public bolUsingAccountSecurity As Boolean
    Public dateto As Date
    Public dtPeriodEnding As Date
    Public intSystemCustomCode As Integer
    Public intScreenResWidth As Integer
    Public bolfailedloginattempts As Boolean
    Public datblachcev As OleDbDataAdapter
    Public daGetPeriodBRD As OleDbDataAdapter
    Public datblachcevSQL As New SqlDataAdapter
    Public daGetPeriodSQL As New SqlDataAdapter
    Public bolSuppressAccountsTab As Boolean
    Public bolRunningAutomatedReports As Boolean
    Public dcamountfromqf As Decimal
    Public dcamounttoqf As Decimal
    Public strtemplayoutpath As String
    Public dblBankStmtCheck As Double
    Public dblBankStmtDeposit As Double
    Public dblBankstmtOther As Double
    Public dblGLStmtCheck As Double
    Public dblGLStmtDeposit As Double
    Public dblGLstmtOther As Double
    Public intRow As Integer
    Public strrptpath As String
    Public strenterpriserole As String
    Public bolSSHGLobalFailure As Boolean
    Public bolSSHNETCloseFormGLOBAL As Boolean
    Public strSQLDataSource As String
    Public connstr As String
    Public bolisRHF As Boolean
    Public bolChangeDateApplyClicked As Boolean
    Public lngUsePeriod As Long
    Public lngMaxperiodEditCheck As Long
    Public bolisuserlayout As Boolean
    Public bolSortAccountAlphabeticallyGlobal As Boolean
    Public bolShowGettingStarted As Boolean
    Public dtrecordsbrd As New DataTable
    Public GlobalSampleQBOEStartup_intBR1_BPP2_ACH3 As Integer
    Public bolDateqf As Boolean
    Public intdateqf As Integer
    Public bolamountqf As Boolean
    Public intamountqf As Integer
    Public bolcheckqf As Boolean
    Public intcheckqf As Integer
    Public bolRunPeriodStatementBank As Boolean
    Public bolreportdelete As Boolean
    Public bolCellValue As Boolean
    Public bolRolefromNETSecurity As Boolean
    Public strTSSecurityLoginName As String
    Public bolDisplayMenuSMTP_OutlookGlobal As Boolean
    Public bolAccountVisible As Boolean
    Public dtUseMonth As Date
    Public bolShowBPPLastFilesInRightExplorer As Boolean
    Public struserrpt2 As String
    Public struserrpt1 As String
    Public strflddatechoice As String
    Public struserlayoutname As String
    Public bolloaduserrptdate As Boolean
    Public strDefaultAccount As String
    Public tmStartupTimer02 As Date
    Public tmStartupTimer16 As Date
    Public tmStartupTimer17 As Date
    Public tmStartupTimer13 As String
    ''' <summary>
    ''' A second SqlConnection object, separate from cnnhome, so opening, closing or changing the
    ''' connection string of one leaves the other as it was.
    ''' </summary>
    Public cnnSQL2 As New SqlConnection
    Public strdomainname As String
    Public tmStartupTimer11 As String
    Public tmStartupTimer10 As String
    Public bolRecurringMenuClicked As Boolean
    Public bolPreNoteMenuClicked As Boolean
    Public bolFirstRibbon As Boolean
    Public tmStartupTimer01 As String
    Public tmStartupTimer05 As String
    Public bolShowSecurityMenuSelection As Boolean
    ''' <summary>
    ''' bolregistered is a separate field from bolisregistered at the top; setting one does not
    ''' change the other.
    ''' </summary>
    Public bolregistered As Boolean
    Public tmStartupTimer08 As String
    Public tmStartupTimer09 As String
    Public tmStartupTimer12 As String
    Public bolchecktocheck As Boolean
    Public bolvoidtoissue As Boolean
    Public bolalphamatch As Boolean
    Public bolmanytomany As Boolean
    Public bolnoncheck As Boolean
    Public bolcreditcards As Boolean
    Public bolfuture1 As Boolean
    Public bolfuture2 As Boolean
    Public bolQBOEProcess As Boolean
    Public GlobalSampleQBOE_SwitchedSampleProducts As Boolean
    Public bolranquickfind As Boolean
    Public strrecordtypeqf As String
    Public strdescriptionqf As String
    Public strtext1qf As String
    Public intFormatColumnsType As Integer
    Public bolRunPeriodStatementGL As Boolean
    Public ReportsPRIORDate As Date
    Public bolAllowDelete As Boolean
    Public strCellValue As String
    Public bolUGdelselectedrows As Boolean
    Public strenterpriseuser As String
    Public strenterprisepwd As String
    Public bolenterpriseadmin As Boolean
    Public dtNewChangeDate As Date
    Public bolUnmatchedfromRecPeriod As Boolean
    Public bolBPPTransmittedRecord As Boolean
    Public globalstraccount As String
    Public globalstrpathbrd As String
    Public globalVB6intbrbafsetting As Integer
    Public globalVB6boltransmittingwithachorpospay As Boolean
    Public bolShowReversalsRptsMenu As Boolean
    Public strapppath2 As String
    Public bolshowclassicreporting As Boolean
    Public bolShowBAI2Excel As Boolean
    Public lngLastSourceseqReconciledBank As Long
    Public lngLastSourceseqReconciledGL As Long
    Public strProductforSetupForm As String
    Public strTabforSetupForm As String
    Public strSQLUserIDSample As String
    Public strSQLPasswordSample As String
    Public bolrunIGlayoutonce As Boolean
    Public bolshowmodifydate As Boolean
    Public bolshowusername As Boolean
    Public bolshowcomputername As Boolean
    Public bolDisplayFullAccount As Boolean
    Public strdatepwd As String
    Public strpospaytransmitmethod As String
    Public strform1reportname As String
    Public bolisSummaryReport As Boolean
    Public bolRanReport As Boolean

    ''' <summary>
    ''' Creates the shared Jet (OleDb) objects. Only the Jet mode (intDatabase = 1) uses them, so they are made when an
    ''' account opens in that mode (Mono's OleDb provider is not implemented and refuses to create a connection).
    ''' </summary>
    Public Sub CreateJetObjects()
        ' Each object is created only while its field is still Nothing, so a second call keeps the
        ' existing objects, with their connection strings, commands and parameters, instead of
        ' replacing them.
        If cnnhomebrd Is Nothing Then cnnhomebrd = New OleDbConnection
        If commandbrd Is Nothing Then commandbrd = New OleDbCommand
        If daRecordsbrd Is Nothing Then daRecordsbrd = New OleDbDataAdapter
        If cmdCheckSecurityBRD Is Nothing Then cmdCheckSecurityBRD = New OleDbCommand
        If cmdBRPeriodStmt Is Nothing Then cmdBRPeriodStmt = New OleDbCommand
        If daCheckSecurityBRD Is Nothing Then daCheckSecurityBRD = New OleDbDataAdapter
        If daBRPeriodStmt Is Nothing Then daBRPeriodStmt = New OleDbDataAdapter
        If daperiodstmtupdatebrd Is Nothing Then daperiodstmtupdatebrd = New OleDbDataAdapter
        If cmdGetPeriodBRD Is Nothing Then cmdGetPeriodBRD = New OleDbCommand
        If cmdtblmasterboth Is Nothing Then cmdtblmasterboth = New OleDbCommand
        If cmdPeriodStmtUpdatebrd Is Nothing Then cmdPeriodStmtUpdatebrd = New OleDbCommand
        If cmdtblachcev Is Nothing Then cmdtblachcev = New OleDbCommand
        If datblachcev Is Nothing Then datblachcev = New OleDbDataAdapter
        ' The fourteen lines cover each of the fourteen OleDb fields declared without New, so
        ' after this call none of them is Nothing.
        If daGetPeriodBRD Is Nothing Then daGetPeriodBRD = New OleDbDataAdapter
    End Sub

    ''' <summary>
    ''' A Jet (OleDb) object for a form's field or a method's variable. Only the Jet mode (intDatabase = 1) uses them;
    ''' they are made where the OleDb provider exists, and not under Mono, whose OleDb refuses to create them (and
    ''' whose finalizer of a half-made one ends the process).
    ''' </summary>
    Public Function JetObject(Of T As New)() As T
        ' The type "Mono.Runtime" exists only in the Mono runtime, so only there is this test
        ' true; the function then returns Nothing instead of an object, and callers must allow for
        ' a Nothing Jet object.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Return Nothing
        ' On every other runtime each call builds a new, separate T through the parameterless
        ' constructor that the As New constraint guarantees.
        Return New T
    End Function

    ''' <summary>
    ''' Encrypts and decrypts the values the program stores (passwords, tokens, account numbers): AES-256-CBC
    ''' with a random salt and IV per value, keys derived by PBKDF2, and an HMAC-SHA256 over the result; Base64.
    ''' </summary>
    Public Class CryptKeeper
        ''' <summary>
        ''' Every stored value derives its keys from this passphrase plus its own salt, so changing
        ''' the text, or Iterations below, makes each value encrypted earlier fail the HMAC check in
        ''' Decrypt.
        ''' </summary>
        Private Const Passphrase As String = "PRINEREX.CryptKeeper.StoredValues"
        Private Const Iterations As Integer = 10000

        ''' <summary>
        ''' Both keys come from one Rfc2898DeriveBytes stream: the first GetBytes call returns bytes
        ''' 1 to 32 and the second continues with bytes 33 to 64, so swapping the two lines would
        ''' swap the keys and break every existing value.
        ''' </summary>
        Private Shared Sub DeriveKeys(ByVal salt As Byte(), ByRef encKey As Byte(), ByRef macKey As Byte())
            ' Encrypt and Decrypt both derive through this one method, so the same salt always
            ' yields the same key pair; this constructor uses HMAC-SHA1 as the PBKDF2 function.
            Using kdf As New Rfc2898DeriveBytes(Passphrase, salt, Iterations)
                ' 32 bytes is a 256-bit key; Aes chooses AES-256 from the key length.
                encKey = kdf.GetBytes(32)
                macKey = kdf.GetBytes(32)
            End Using
        End Sub

        Public Function Encrypt(ByVal plainText As String) As String
            ' Nothing is treated as an empty string, so both encrypt to a full 80-byte value and
            ' Decrypt returns "" for either.
            If plainText Is Nothing Then plainText = ""
            ' salt(15) is an upper bound, so the salt is 16 bytes; Decrypt reads it back as the
            ' first 16 bytes.
            Dim salt(15) As Byte
            ' A fresh random salt per call gives different keys and output every time, so the same
            ' plaintext encrypted twice never produces the same text.
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                rng.GetBytes(salt)
            End Using
            Dim encKey As Byte() = Nothing, macKey As Byte() = Nothing
            DeriveKeys(salt, encKey, macKey)
            ' The Using block disposes aesAlg and its key even when the Return inside it leaves
            ' the method.
            Using aesAlg As Aes = Aes.Create()
                aesAlg.Key = encKey
                ' GenerateIV makes a random 16-byte IV, the AES block size; Aes defaults to CBC
                ' mode with PKCS7 padding, and Decrypt keeps the same defaults by not changing
                ' them.
                aesAlg.GenerateIV()
                Dim data As Byte() = Encoding.UTF8.GetBytes(plainText)
                Dim cipher As Byte()
                Using enc As ICryptoTransform = aesAlg.CreateEncryptor()
                    ' PKCS7 always adds 1 to 16 bytes, so the cipher is the next multiple of 16: a
                    ' 5-byte UTF-8 text gives 16 bytes, and a 16-byte text gives 32.
                    cipher = enc.TransformFinalBlock(data, 0, data.Length)
                End Using
                ' The layout is salt at bytes 0 to 15, IV at 16 to 31 and cipher from 32; Decrypt
                ' splits on these fixed offsets, so the order here must not change.
                Dim body As Byte() = salt.Concat(aesAlg.IV).Concat(cipher).ToArray()
                ' The MAC is keyed with macKey, the second half of the derived stream, never with
                ' the encryption key.
                Using hmac As New HMACSHA256(macKey)
                    ' The MAC covers salt, IV and cipher and is appended as the last 32 bytes; for
                    ' the 5-byte example the total is 16+16+16+32 = 80 bytes, which Base64 turns
                    ' into 108 characters.
                    Return Convert.ToBase64String(body.Concat(hmac.ComputeHash(body)).ToArray())
                End Using
            End Using
        End Function

        ''' <summary>An empty value decrypts to an empty value; a value altered or not made by Encrypt throws.</summary>
        Public Function Decrypt(ByVal cipherText As String) As String
            ' Returns "" before any check, so an empty input is never treated as altered; this
            ' pairs with Encrypt turning Nothing into "".
            If String.IsNullOrEmpty(cipherText) Then Return ""
            ' Text that is not valid Base64 throws FormatException here, not the
            ' CryptographicException thrown below, so a caller catching only the latter does not
            ' catch it.
            Dim all As Byte() = Convert.FromBase64String(cipherText)
            ' 80 bytes is the shortest output Encrypt can produce (16 salt, 16 IV, one 16-byte
            ' block, 32 MAC), so anything shorter is refused before any key is derived.
            If all.Length < 16 + 16 + 16 + 32 Then Throw New CryptographicException("The value is not an encrypted value.")
            ' body is everything except the trailing 32 MAC bytes; for an 80-byte value that is
            ' bytes 0 to 47.
            Dim body As Byte() = all.Take(all.Length - 32).ToArray()
            Dim mac As Byte() = all.Skip(all.Length - 32).ToArray()
            Dim encKey As Byte() = Nothing, macKey As Byte() = Nothing
            ' The salt is the first 16 bytes of body, so this derives the same two keys Encrypt
            ' used.
            DeriveKeys(body.Take(16).ToArray(), encKey, macKey)
            Using hmac As New HMACSHA256(macKey)
                Dim expected As Byte() = hmac.ComputeHash(body)
                ' diff collects the XOR of every byte pair, so the loop always runs all 32 bytes
                ' and any single differing byte leaves diff nonzero.
                Dim diff As Integer = 0
                For i As Integer = 0 To 31
                    diff = diff Or (expected(i) Xor mac(i))
                Next
                ' The MAC is checked before decryption, so an altered or foreign value is refused
                ' before it reaches the decryptor and its padding check.
                If diff <> 0 Then Throw New CryptographicException("The encrypted value has been altered.")
            End Using
            ' The decryptor gets encKey from the same DeriveKeys call whose macKey just verified
            ' the value.
            Using aesAlg As Aes = Aes.Create()
                aesAlg.Key = encKey
                ' Bytes 16 to 31 of body are the IV that Encrypt wrote.
                aesAlg.IV = body.Skip(16).Take(16).ToArray()
                ' The cipher is body from byte 32 on; the MAC check has already confirmed it came
                ' unchanged from Encrypt, so its length is a multiple of 16.
                Dim cipher As Byte() = body.Skip(32).ToArray()
                Using dec As ICryptoTransform = aesAlg.CreateDecryptor()
                    ' TransformFinalBlock removes the PKCS7 padding, and the UTF-8 decoding
                    ' reverses the encoding step in Encrypt.
                    Return Encoding.UTF8.GetString(dec.TransformFinalBlock(cipher, 0, cipher.Length))
                End Using
            End Using
        End Function
    End Class

End Module
