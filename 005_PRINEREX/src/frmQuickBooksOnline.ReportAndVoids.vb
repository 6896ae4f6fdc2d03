Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text.RegularExpressions
Imports ADODB
Imports nsoftware.IPWorksSSH
Imports nsoftware.IPWorksZip
Imports nsoftware.IPWorks
Imports nsoftware.IPWorks.Pop3
Imports nsoftware.IPWorks.Imap4
Imports nsoftware.InQB
Imports System.Runtime.InteropServices
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.CData.QuickBooksOnline


Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lays out the main transaction grid. Every caption, width, format and visibility call looks a
    ''' column up by key, so each listed key must exist in the bound table. The first unknown key
    ''' throws, the rest of the layout is skipped, and the error box names this procedure. Amount is
    ''' captioned, sized and given currency format even though it is hidden. DebitUse and CreditUse
    ''' get width 70 first and are widened to 110 and 130 only when intBR1_BPP2_ACH3 is 3, so that
    ''' block must stay after the generic widths.
    ''' </summary>
    Private Sub ugQBOEMain_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugQBOEMain.InitializeLayout
        ' Used to build the procedure name in the error message below, prefixed with the form
        ' name.
        Const cstrProcName As String = "ugQBOEMain_InitializeLayout"

        ' If a column lookup fails, the grid-wide settings applied before it stay in place while
        ' later column settings are not applied.
        Try
2618:       ugQBOEMain.DisplayLayout.Override.AllowRowSummaries = AllowRowSummaries.False

2620:       ugQBOEMain.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
2622:       ugQBOEMain.DisplayLayout.Override.AllowDelete = DefaultableBoolean.False
2624:       ugQBOEMain.DisplayLayout.Override.AllowMultiCellOperations = Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.All

2626:       ugQBOEMain.DisplayLayout.Bands(0).CardView = False
2628:       ugQBOEMain.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
2630:       ugQBOEMain.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

2632:       ugQBOEMain.DisplayLayout.Override.ActiveRowAppearance.Reset()

            'Prevent from being group-able
2634:       ugQBOEMain.DisplayLayout.Override.AllowGroupBy = DefaultableBoolean.False

            'Changing name of columns
2636:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").Header.Caption = "Date"

2638:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").Header.Caption = "Ref #"

2640:       ugQBOEMain.DisplayLayout.Bands(0).Columns("text9").Header.Caption = "Account"

2642:       ugQBOEMain.DisplayLayout.Bands(0).Columns("text8").Header.Caption = "Type"

2644:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Name"

2646:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Header.Caption = "Amount"

2648:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Header.Caption = "Debit"

2650:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Header.Caption = "Credit"

2652:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Text5").Header.Caption = "Memo"

2654:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Header.Caption = "Suppress / prior"

2656:       ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Header.Caption = "Missing banking profile info"

            'Setting active cell abilities
2658:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").CellActivation = Activation.NoEdit
2660:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").CellActivation = Activation.NoEdit
2662:       ugQBOEMain.DisplayLayout.Bands(0).Columns("text9").CellActivation = Activation.NoEdit
2664:       ugQBOEMain.DisplayLayout.Bands(0).Columns("text8").CellActivation = Activation.NoEdit
2666:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Description").CellActivation = Activation.NoEdit
2668:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").CellActivation = Activation.NoEdit
2670:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").CellActivation = Activation.NoEdit
2672:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").CellActivation = Activation.NoEdit
2674:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Text5").CellActivation = Activation.NoEdit
2676:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").CellActivation = Activation.NoEdit
2678:       ugQBOEMain.DisplayLayout.Bands(0).Columns("PriorInvalid").CellActivation = Activation.NoEdit
2680:       ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").CellActivation = Activation.NoEdit


            'Hiding irrelevant columns
2682:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Text7").Hidden = True
2684:       ugQBOEMain.DisplayLayout.Bands(0).Columns("AmountUse").Hidden = True
2686:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Hidden = True
2688:       ugQBOEMain.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True


2690:       If bolDisplayField_DoNotImport = True Then
                'Showing DoNotImportColumn
2692:           ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = False
            Else
                'Hiding DoNotImportColumn
2696:           ugQBOEMain.DisplayLayout.Bands(0).Columns("DoNotImport").Hidden = True
            End If


2700:       ugQBOEMain.DisplayLayout.Bands(0).Columns("PriorInvalid").Hidden = True

            'Showing/Hiding NotOnFile_Invalid Column
2702:       If intBR1_BPP2_ACH3 = 3 Then
2704:           ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Hidden = False
            Else
2708:           ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Hidden = True
            End If

2712:       ugQBOEMain.DisplayLayout.Bands(0).Columns("BAIInvalid").Hidden = True

            'Adjusting column widths
2714:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Description").Width = 220
2716:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Text9").Width = 140
2718:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").Width = 70
2720:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").Width = 60
2722:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Width = 70
2724:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Width = 70
2726:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Width = 70
2728:       ugQBOEMain.DisplayLayout.Bands(0).Columns("NotOnFile_Invalid").Width = 100

            'Formatting for origination: caption and width
2730:       If intBR1_BPP2_ACH3 = 3 Then

2732:           ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Header.Caption = "Debit - Collect (Customers)"
2734:           ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Header.Caption = "Credit - Pay out (Employees, Vendors)"
2736:           ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Width = 110
2738:           ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Width = 130

            End If

2742:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").CellAppearance.TextHAlign = HAlign.Right
2744:       ugQBOEMain.DisplayLayout.Bands(0).Columns("Amount").Format = "c"

2746:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").CellAppearance.TextHAlign = HAlign.Right
2748:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DebitUse").Format = "c"

2750:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").CellAppearance.TextHAlign = HAlign.Right
2752:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CreditUse").Format = "c"

2754:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").Format = "MM/dd/yy"
2756:       ugQBOEMain.DisplayLayout.Bands(0).Columns("DateUse").CellAppearance.TextHAlign = HAlign.Right
2758:       ugQBOEMain.DisplayLayout.Bands(0).Columns("CheckNumber").CellAppearance.TextHAlign = HAlign.Right

        Catch ex As Exception

2762:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " &
                     "frmQuickBooksOnline." & cstrProcName & " " & vbCrLf & Err.Description & vbCrLf & "Error Number: " &
                     Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try


    End Sub


    ''' <summary>
    ''' Checks that setup is complete, builds a CData QuickBooks Online connection from stored
    ''' credentials and empties tblHoldingGLIntegration. It then loads that table into a dataset
    ''' with a command builder, runs the CreateTransactionListReport procedure, and writes each row
    ''' of TransactionListReport to the console as name --&gt; value pairs. The setup check reads
    ''' fldPers3Text42, which later becomes CompanyId. A null or a value shorter than 4 characters
    ''' sets bolStopTransactionProcess to True and stops before any delete or connection. For
    ''' example, 123 stops here while 1234 passes.
    ''' </summary>
    Private Sub cmdReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReport.Click
        Const cstrProcName As String = "cmdReport_Click"

        ' The Using block disposes the QuickBooks connection even when the procedure call or a
        ' read fails, and the exception then reaches this handler's error box. Failures in earlier
        ' steps, such as opening tblPersistent3 or running the DELETE, stop the method before
        ' QuickBooks is contacted.
        Try

            Dim dtmStartDate As Date
            Dim dtmEndDate As Date


2772:       dtmStartDate = dtQBOEStart.Value
2774:       dtmEndDate = dtQBOEEnd.Value

2776:       Cursor.Current = Cursors.WaitCursor

2778:       If rsttblPersistent3.State <> ADODB.ObjectStateEnum.adStateClosed Then
2780:           rsttblPersistent3.Close()
            End If

2784:       rsttblPersistent3.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

2786:       If rsttblPersistent3.Fields("fldPers3Text42").Value Is DBNull.Value Then
2788:           bolStopTransactionProcess = True
2790:           MessageBox.Show("Please complete setup first.")
2792:           Exit Sub
            Else
2796:           If Len(rsttblPersistent3.Fields("fldPers3Text42").Value) < 4 Then
2798:               bolStopTransactionProcess = True
2800:               MessageBox.Show("Please complete setup first.")
2802:               Exit Sub
                End If
            End If


2806:       Dim objbuilder As QuickBooksOnlineConnectionStringBuilder = New Global.System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder()

2808:       objbuilder.Offline = False

2810:       Dim objCryptKeeper As New CryptKeeper
2812:       strEncryption3Text44 = rsttblPersistent3.Fields("fldPers3Text44").Value & ""
2814:       strEncryption3Text45 = rsttblPersistent3.Fields("fldPers3Text45").Value & ""

2816:       objbuilder.OAuthAccessToken = objCryptKeeper.Decrypt(strEncryption3Text44)
2818:       objbuilder.OAuthAccessTokenSecret = objCryptKeeper.Decrypt(strEncryption3Text45)
2820:       objbuilder.OAuthClientId = OAuthClientId
2822:       objbuilder.OAuthClientSecret = OAuthClientSecret
2824:       objbuilder.OAuthVersion = "1.0"
2826:       objbuilder.CompanyId = rsttblPersistent3.Fields("fldPers3Text42").Value

2828:       strBankAccountID = rsttblPersistent3.Fields("fldPers3Text47").Value

2830:       If intDatabase = 1 Then
2832:           commandbrd.Connection = cnnhomebrd
2834:           commandbrd.CommandText = "DELETE * FROM tblHoldingGLIntegration"
2836:           commandbrd.ExecuteNonQuery()
            Else
2840:           command2.CommandType = CommandType.Text
2842:           command2.Connection = cnnhome
2844:           command2.CommandText = "DELETE FROM tblHoldingGLIntegration"
2846:           command2.ExecuteNonQuery()
            End If

            ' Created over daRecords on the path where intDatabase is not 1, after FillSchema has
            ' loaded the table's key information. A SqlCommandBuilder derives INSERT, UPDATE and
            ' DELETE commands from the adapter's SELECT. UPDATE and DELETE can only be generated
            ' when the selected columns include a primary key or unique column.
            Dim cb As System.Data.SqlClient.SqlCommandBuilder
            ' The OleDb counterpart is used when intDatabase is 1 and is built over daRecordsbrd
            ' after a plain Fill. The OleDb path clears the table with DELETE * FROM, which T-SQL
            ' rejects, while the SqlClient path uses DELETE FROM. For that reason the two delete
            ' statements are kept separate.
            Dim cbbrd As System.Data.OleDb.OleDbCommandBuilder
            Dim rowitem As DataRow
            Dim dblAmount As Double

2858:       If intDatabase = 1 Then
2860:           commandbrd.Connection = cnnhomebrd
2862:           commandbrd.CommandType = CommandType.Text
2864:           commandbrd.CommandText = "Select text10, fldOriginationAccountText, Text8, Description, Debit, Credit, Text5, Text11, Text18, Amount, CheckNumber, Text9, DateUse, Text12, Text7 from tblHoldingGLIntegration"
2866:           dsrecordsbrd = New DataSet
2868:           daRecordsbrd.SelectCommand = commandbrd
2870:           daRecordsbrd.Fill(dsrecordsbrd)
2872:           cbbrd = New System.Data.OleDb.OleDbCommandBuilder(daRecordsbrd)
            Else
2876:           command2.Connection = cnnhome
2878:           command2.CommandType = CommandType.Text
2880:           command2.CommandText = "Select text10, fldOriginationAccountText, Text8, Description, Debit, Credit, Text5, Text11, Text18, Amount, CheckNumber, Text9, DateUse, Text12, Text7 from tblHoldingGLIntegration"
2882:           dsRecords = New DataSet
2884:           daRecords.SelectCommand = command2
2886:           daRecords.FillSchema(dsRecords, SchemaType.Source)
2888:           daRecords.Fill(dsRecords)
2890:           cb = New System.Data.SqlClient.SqlCommandBuilder(daRecords)
            End If

            ' Get data from QuickBooks
2894:       Using conn1 As QuickBooksOnlineConnection = New Global.System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnection(objbuilder.ToString)


                ' Executing stored procedures
                Dim cmd As QuickBooksOnlineCommand
2896:           cmd = New QuickBooksOnlineCommand("EXECUTE CreateTransactionListReport ReportName = @p1;", conn1)
2898:           cmd.CommandType = CommandType.StoredProcedure
2900:           cmd.Parameters.Add(New QuickBooksOnlineParameter("@p1", "TransactionListReport"))
2902:           cmd.ExecuteNonQuery()

2904:           Dim oCmd As QuickBooksOnlineCommand = New QuickBooksOnlineCommand("SELECT * FROM TransactionListReport", conn1)
2906:           oCmd.CommandType = CommandType.Text

2908:           Dim ord As QuickBooksOnlineDataReader = oCmd.ExecuteReader()
2910:           While ord.Read()
2912:               For p = 0 To ord.FieldCount - 1
2914:                   Console.WriteLine(ord.GetName(p) & " --> " & ord(p))
                    Next
2918:               Console.WriteLine()
                End While

            End Using

        Catch ex As Exception
2926:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.cmdReport_Click" & vbCrLf & Err.Description & vbCrLf & _
                   "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub

    ''' <summary>
    ''' Loads holding rows flagged PriorInvalid = True whose Text5 is Voided into dtableRecords
    ''' through the OleDb adapter, but only when intDatabase is 1; for any other value nothing is
    ''' queried. The query is stored in the shared strSQL field, so it replaces whatever another
    ''' method left there. The command builder created last gives daRecordsbrd generated commands
    ''' for writing dtableRecords changes back.
    ''' </summary>
    Private Sub Void_Desktop()
        Const cstrProcName As String = "Void_Desktop"

        Dim cb As System.Data.SqlClient.SqlCommandBuilder
        ' Built over daRecordsbrd after the fill, so its generated commands follow the voided-row
        ' query.
        Dim cbbrd As System.Data.OleDb.OleDbCommandBuilder
        Dim rowitem As DataRow


        ' dtableRecords is replaced with a new DataTable before the fill, so rows from an earlier
        ' call do not carry over into this one.
        Try

2936:       strSQL = "Select * from tblHoldingGLIntegration WHERE PriorInvalid = True AND Text5 = 'Voided'"

2938:       If intDatabase = 1 Then

2940:           commandbrd.Connection = cnnhomebrd
2942:           commandbrd.CommandType = CommandType.Text
2944:           commandbrd.CommandText = strSQL
2946:           dtableRecords = New DataTable

2948:           daRecordsbrd.SelectCommand() = commandbrd

2950:           daRecordsbrd.Fill(dtableRecords)

2952:           cbbrd = New System.Data.OleDb.OleDbCommandBuilder(daRecordsbrd)


            End If


        Catch ex As Exception
2960:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.Void_Desktop" & vbCrLf & Err.Description & vbCrLf & _
                   "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try


    End Sub


    ''' <summary>
    ''' Any error here is reported under the name Void_SQL in the same shared message format that
    ''' Void_Desktop uses.
    ''' </summary>
    Private Sub Void_SQL()
        Const cstrProcName As String = "Void_SQL"

        Try

        Catch ex As Exception
2968:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: " & "PrineRex.frmQuickBooksOnline.Void_SQL" & vbCrLf & Err.Description & vbCrLf & _
                   "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
