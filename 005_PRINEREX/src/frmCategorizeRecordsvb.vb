' Edits two lists of text-matching rules kept in tblCreditCards and saves them back. Rows with
' MerchantOffsetStartGL = 1 go to the bank grid ugCCBank and rows with 0 go to the GL grid ugCCGL.
' Each list goes through an OleDb adapter when intDatabase is 1 and a SqlClient adapter when it is
' 2. Load fills the card-type lookup first and then both grids, and each grid's InitializeLayout
' handler needs that lookup to build its Classify as drop-down. Every add, delete and save menu
' pushes grid edits into the grid's DataSet with UpdateData and then calls that DataSet's adapter
' Update, which uses the command builder made by the latest grid load. cmdSave writes both lists
' and then copies each row's card name into fldCatText05 over ADODB, while the rules on/off flag
' read at load is written back only when the form closes.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb


''' <summary>
''' One form holds both rule grids, and every branch keys off the shared intDatabase value: 1 takes
''' the BRD/OleDb objects and 2 takes the SqlClient objects, so each pair of fields below must be
''' kept in step.
''' </summary>
Public Class frmCategorizeRecordsvb
    ''' <summary>
    ''' Raised once from FormClosing with (0, "REFRESHP2", "") after the on/off flag has been
    ''' written, so a listener can refresh whatever depends on tblPersistent2.
    ''' </summary>
    Public Event frmcategorizerecordsvb As frmcategorizerecordsvbeventhandler
    ''' <summary>
    ''' Scalar command for the highest fldCatInt07 among bank rules, used by mnuAddBankRow_Click to
    ''' number a new row; the field on the next line is its counterpart for intDatabase = 1.
    ''' </summary>
    Private cmdBankMaxOrder As New SqlCommand
    Private cmdBankMaxOrderBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    ''' <summary>
    ''' Same scalar lookup as the bank one, but over GL rules (MerchantOffsetStartGL = 0), so the
    ''' two lists number their rows independently.
    ''' </summary>
    Private cmdGLMaxOrder As New SqlCommand
    Private cmdGLMaxOrderBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    ''' <summary>
    ''' Column list without a WHERE clause, set in Load before the first grid load; LoadBankCCGrid
    ''' and LoadGLCCGrid each append their own filter and ORDER BY, so the grid columns named in the
    ''' InitializeLayout handlers must all appear here.
    ''' </summary>
    Private strListofFields As String
    Dim OrderActive As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    Dim Test As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    Dim IfCopying As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    Dim IfCategory As New Infragistics.Win.UltraWinGrid.UltraGridGroup
    ''' <summary>
    ''' Opened in Load on the single column fldPers2bool49 with a keyset cursor and optimistic
    ''' locking, so FormClosing can write the checkbox value back through it and call Update.
    ''' </summary>
    Dim rsttblPersistent2CategoryType As New ADODB.Recordset
    ''' <summary>
    ''' Fill and Update for the bank grid go through this DataSet and one adapter per database; the
    ''' adapter must have a command builder attached before Update can insert, change or delete
    ''' rows.
    ''' </summary>
    Private cmdBankCatBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Private daBankCatBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private dsBankCat As New DataSet
    ''' <summary>
    ''' GL counterparts of the bank command, adapter and DataSet, filled by LoadGLCCGrid with
    ''' MerchantOffsetStartGL = 0.
    ''' </summary>
    Private cmdGLCatBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Private daGLCatBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private dsGLCat As New DataSet
    ''' <summary>
    ''' Card-type rows that Load reads; both InitializeLayout handlers read Tables(0) of this
    ''' DataSet to map RecordType numbers to CardName text.
    ''' </summary>
    Private cmdCCCatTypesBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Private daCCCatTypesBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private dsCCCatTypes As New DataSet
    ''' <summary>
    ''' Replaced with a new builder on every LoadBankCCGrid so that it generates its commands from
    ''' the adapter's current SELECT; without one, daBankCatBRD.Update has no insert, update or
    ''' delete command.
    ''' </summary>
    Private cmdBuilderBankBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Private cmdBankCat As New SqlCommand
    Private cmdGLCat As New SqlCommand
    Private cmdCCCatTypes As New SqlCommand
    Private daBankCat As New SqlDataAdapter
    Private daGLCat As New SqlDataAdapter
    Private daCCCatTypes As New SqlDataAdapter
    ''' <summary>
    ''' SqlClient builder for the bank adapter, recreated in each LoadBankCCGrid in the same way as
    ''' its OleDb counterpart.
    ''' </summary>
    Private cmdBuilderBank As New SqlCommandBuilder
    ''' <summary>
    ''' Builders for the GL adapters, recreated by each LoadGLCCGrid.
    ''' </summary>
    Private cmdBuilderGLBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Private cmdBuilderGL As New SqlCommandBuilder
    ''' <summary>
    ''' Stores the checkbox into the recordset that Load opened and calls Update, so the flag
    ''' reaches tblPersistent2 only here, not when cmdSave runs. If Load never opened the recordset,
    ''' the field access throws, the catch shows the error text, and the event is not raised.
    ''' </summary>
    Private Sub frmCategorizeRecordsvb_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
5:      Try
10:         rsttblPersistent2CategoryType.Fields("fldPers2bool49").Value = chkRulesOnOff.Checked
15:         rsttblPersistent2CategoryType.Update()
20:         RaiseEvent frmcategorizerecordsvb(0, "REFRESHP2", "")
25:
        Catch er As Exception
30:         MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_FormClosing " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
35:
        End Try
    End Sub
    ''' <summary>
    ''' The order of steps matters. Card types are filled first because binding a grid fires its
    ''' InitializeLayout, which reads dsCCCatTypes.Tables(0). strListofFields must be set before
    ''' LoadBankCCGrid and LoadGLCCGrid append their WHERE clauses to it. Any intDatabase value
    ''' other than 1 or 2 loads no card types at all.
    ''' </summary>
    Private Sub frmCategorizeRecordsvb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
40:     Try
45:         dsCCCatTypes.Clear()
50:         Select Case intDatabase

                ' The range test keeps RecordType from 11 through 98 for whole numbers, sorted by
                ' Cardname, so the Classify as drop-downs list card names alphabetically; a rule
                ' whose RecordType lies outside that range has no matching item.
                Case 1 'BRD
55:                 cmdCCCatTypesBRD.CommandText = "SELECT * FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 10 AND RECORDTYPE < 99 ORDER BY Cardname"
60:                 cmdCCCatTypesBRD.Connection = cnnhomebrd
65:                 daCCCatTypesBRD.SelectCommand = cmdCCCatTypesBRD
70:                 daCCCatTypesBRD.Fill(dsCCCatTypes)
75:

                ' Same query as the BRD branch, run over the SqlClient connection; both fill the
                ' same dsCCCatTypes, so the grid handlers do not need to know which database is in
                ' use.
                Case 2 'SQL
80:                 cmdCCCatTypes.CommandText = "SELECT * FROM TBLCREDITCARDTYPES WHERE RECORDTYPE > 10 AND RECORDTYPE < 99 ORDER BY Cardname"
85:                 cmdCCCatTypes.Connection = cnnhome
90:                 daCCCatTypes.SelectCommand = cmdCCCatTypes
95:                 daCCCatTypes.Fill(dsCCCatTypes)
100:

            End Select

105:        strListofFields = "SELECT sourceseq, fldCatInt07, ActiveCC, fldCatInt01, TextBank, fldCatInt08, " & _
                            "fldCatInt02, fldCatInt03, fldCatInt04, fldCatInt05, fldCatInt06, RecordType, fldCatBool01, " & _
                            "MerchantOffsetStartGL, fldCatText05 " & _
                            "From tblCreditCards"

110:        lblInstructions.Text = "This form enables you to set up rules which will help you:" & vbCrLf & "--assign site numbers to transactions, and/or" & _
            vbCrLf & "--assign records to transactions types."

115:        LoadBankCCGrid()
120:        LoadGLCCGrid()
125:        If rsttblPersistent2CategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then
130:            rsttblPersistent2CategoryType.Close()
135:
            End If
140:        rsttblPersistent2CategoryType.Open("SELECT fldPers2bool49 FROM tblPersistent2", cnnhomeADODB, _
                                             ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
145:        If rsttblPersistent2CategoryType.State <> ADODB.ObjectStateEnum.adStateClosed Then
150:            chkRulesOnOff.Checked = rsttblPersistent2CategoryType.Fields("fldPers2bool49").Value
155:
            End If
            'if database is BRD - disable save button - sql only
160:        If intDatabase = 1 Then
165:            cmdSave.Enabled = False
170:            lblDisabled.Visible = True
175:
            Else
180:            cmdSave.Enabled = True
185:            lblDisabled.Visible = False
190:
            End If

195:        UltraTabControl1.Width = (Me.Width - 53)
200:
        Catch er As Exception
205:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_Load " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
210:
        End Try

    End Sub
    ''' <summary>
    ''' Runs when ugCCBank is bound, which LoadBankCCGrid does on every reload. Groups are cleared
    ''' first so each rebind rebuilds the six header groups from nothing. Columns are looked up by
    ''' name, so a name missing from strListofFields throws at that point; the catch then reports
    ''' it, and the layout steps after it are skipped. The integer columns fldCatInt01, fldCatInt02,
    ''' fldCatInt03, fldCatInt06, fldCatInt08 and RecordType get value lists, so the grid shows text
    ''' while the stored value stays a number.
    ''' </summary>
    Private Sub ugCCBank_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugCCBank.InitializeLayout
        ' myValueList feeds the Copy Target Field column and offers the same six choices, 0 to 5,
        ' as the Field to test list, so source and target fields are numbered alike.
        Dim myValueList As Infragistics.Win.ValueList
        Dim myValuelistactiontotake As Infragistics.Win.ValueList
        Dim myValuelistcopytype As Infragistics.Win.ValueList
        Dim myValuelistfieldtotest As Infragistics.Win.ValueList
        ' Test type offers only 0 ("None") and 2 ("Anywhere in Field"), so 1 cannot be picked from
        ' this drop-down.
        Dim myValuelisttesttype As Infragistics.Win.ValueList
        ' Built from the card-type rows, so each RecordType number shows as its CardName; an empty
        ' dsCCCatTypes gives an empty Classify as list.
        Dim myValuelistrecordtype As Infragistics.Win.ValueList
        Dim colband1 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband4 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband6 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband8 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband12 As Infragistics.Win.UltraWinGrid.UltraGridColumn

        ' Iterates the rows of dsCCCatTypes.Tables(0); if that table was never filled, reading
        ' Tables(0) throws inside the handler.
        Dim mydatarow As DataRow

215:    Try
220:        ugCCBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
225:        ugCCBank.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
230:        ugCCBank.DisplayLayout.Override.ActiveRowAppearance.Reset()
235:        ugCCBank.DisplayLayout.Bands(0).Groups.Clear()
240:        ugCCBank.DisplayLayout.Bands(0).Groups.Add(" ")
245:        ugCCBank.DisplayLayout.Bands(0).Groups(" ").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
250:        ugCCBank.DisplayLayout.Bands(0).Groups.Add("Test")
255:        ugCCBank.DisplayLayout.Bands(0).Groups("Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
260:        ugCCBank.DisplayLayout.Bands(0).Groups.Add("Action")
265:        ugCCBank.DisplayLayout.Bands(0).Groups("Action").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
270:        ugCCBank.DisplayLayout.Bands(0).Groups.Add("Copy")
275:        ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
280:        ugCCBank.DisplayLayout.Bands(0).Groups.Add("Classify")
285:        ugCCBank.DisplayLayout.Bands(0).Groups("Classify").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
290:        ugCCBank.DisplayLayout.Bands(0).Groups.Add("Stop")
295:        ugCCBank.DisplayLayout.Bands(0).Groups("Stop").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

300:        ugCCBank.DisplayLayout.Bands(0).Columns("sourceseq").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")
305:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")
310:        ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")
315:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")
320:        ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")
325:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")
330:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Action")
335:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
340:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
345:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
350:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
355:        ugCCBank.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
360:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
365:        ugCCBank.DisplayLayout.Bands(0).Columns("RecordType").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Classify")
370:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatBool01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Stop")

375:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Header.Caption = "Order" 'nec
380:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Width = 30 'nec

385:        ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Header.Caption = "Active" 'nec
390:        ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Width = 50

395:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01").Header.Caption = "Field to test"

400:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08").Header.Caption = "Test Type"

405:        ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Header.Caption = "Text to search for"

410:        ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Width = 200

415:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02").Header.Caption = "Action To Take"

420:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03").Header.Caption = "Copy Type"

425:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Header.Caption = "Copy Length"

430:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Width = 75
435:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Header.Caption = "Copy Start Pt (Middle)"

440:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Width = 125
445:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06").Header.Caption = "Copy Target Field"
450:        ugCCBank.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Classify as"
455:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Header.Caption = "Text as (future)"
460:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Hidden = True
465:        ugCCBank.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True

            'new for merchants
470:        ugCCBank.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Hidden = True

475:        ugCCBank.DisplayLayout.Bands(0).Columns("fldCatBool01").Header.Caption = "Stop if met"


480:        myValueList = New Infragistics.Win.ValueList
485:        myValueList = ugCCBank.DisplayLayout.ValueLists.Add
490:        myValueList.ValueListItems.Add(0, "Description")
495:        myValueList.ValueListItems.Add(1, "Text1")
500:        myValueList.ValueListItems.Add(2, "Text2")
505:        myValueList.ValueListItems.Add(3, "Text3")
510:        myValueList.ValueListItems.Add(4, "Lookup_Site")
515:        myValueList.ValueListItems.Add(5, "Text5")

520:        colband6 = ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06")
525:        colband6.ValueList = myValueList
530:        colband6.Width = 110

535:        myValuelistcopytype = New Infragistics.Win.ValueList
540:        myValuelistcopytype = ugCCBank.DisplayLayout.ValueLists.Add
545:        myValuelistcopytype.ValueListItems.Add(0, "Leftmost")
550:        myValuelistcopytype.ValueListItems.Add(1, "Middle")
555:        myValuelistcopytype.ValueListItems.Add(2, "Rightmost")

560:        colband4 = ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03")
565:        colband4.ValueList = myValuelistcopytype
570:        colband4.Width = 70

575:        myValuelistactiontotake = New Infragistics.Win.ValueList
580:        myValuelistactiontotake = ugCCBank.DisplayLayout.ValueLists.Add
585:        myValuelistactiontotake.ValueListItems.Add(0, "None")
590:        myValuelistactiontotake.ValueListItems.Add(1, "Copy Segment")
595:        myValuelistactiontotake.ValueListItems.Add(2, "Classify only")

600:        colband1 = ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02")
605:        colband1.ValueList = myValuelistactiontotake
610:        colband1.Width = 100

615:        myValuelistfieldtotest = New Infragistics.Win.ValueList
620:        myValuelistfieldtotest = ugCCBank.DisplayLayout.ValueLists.Add
625:        myValuelistfieldtotest.ValueListItems.Add(0, "Description")
630:        myValuelistfieldtotest.ValueListItems.Add(1, "Text1")
635:        myValuelistfieldtotest.ValueListItems.Add(2, "Text2")
640:        myValuelistfieldtotest.ValueListItems.Add(3, "Text3")
645:        myValuelistfieldtotest.ValueListItems.Add(4, "Lookup_Site")
650:        myValuelistfieldtotest.ValueListItems.Add(5, "Text5")

655:        colband12 = ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01")
660:        colband12.ValueList = myValuelistfieldtotest
665:        colband12.Width = 75

670:        myValuelisttesttype = New Infragistics.Win.ValueList
675:        myValuelisttesttype = ugCCBank.DisplayLayout.ValueLists.Add
680:        myValuelisttesttype.ValueListItems.Add(0, "None")
685:        myValuelisttesttype.ValueListItems.Add(2, "Anywhere in Field")
690:        colband8 = ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08")
695:        colband8.ValueList = myValuelisttesttype
700:        colband8.Width = 125

705:        myValuelistrecordtype = New Infragistics.Win.ValueList
710:        myValuelistrecordtype = ugCCBank.DisplayLayout.ValueLists.Add
715:        For Each mydatarow In dsCCCatTypes.Tables(0).Rows
720:            myValuelistrecordtype.ValueListItems.Add(mydatarow("RecordType"), mydatarow("CardName"))
725:
            Next

730:        colband12 = ugCCBank.DisplayLayout.Bands(0).Columns("RecordType")
735:        colband12.ValueList = myValuelistrecordtype
740:

        Catch er As Exception
745:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.ugCCBank_InitializeLayout " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
750:
        End Try


    End Sub
    ''' <summary>
    ''' Layout for the GL grid, matching the bank handler line for line: the same groups, captions,
    ''' widths and value lists. A change to one handler should be made to the other so both lists
    ''' show the same codes.
    ''' </summary>
    Private Sub ugCCGL_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugCCGL.InitializeLayout
        Dim myValueList As Infragistics.Win.ValueList
        Dim myValuelistactiontotake As Infragistics.Win.ValueList
        Dim myValuelistcopytype As Infragistics.Win.ValueList
        Dim myValuelistfieldtotest As Infragistics.Win.ValueList
        Dim myValuelisttesttype As Infragistics.Win.ValueList
        Dim myValuelistrecordtype As Infragistics.Win.ValueList
        Dim colband1 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband4 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband6 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband8 As Infragistics.Win.UltraWinGrid.UltraGridColumn
        Dim colband12 As Infragistics.Win.UltraWinGrid.UltraGridColumn

        ' Same card-type lookup as the bank handler, so both grids map a given RecordType to the
        ' same CardName.
        Dim mydatarow As DataRow

755:    Try
760:        ugCCGL.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
765:        ugCCGL.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
770:        ugCCGL.DisplayLayout.Override.ActiveRowAppearance.Reset()
775:        ugCCGL.DisplayLayout.Bands(0).Groups.Clear()
780:        ugCCGL.DisplayLayout.Bands(0).Groups.Add(" ")
785:        ugCCGL.DisplayLayout.Bands(0).Groups(" ").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
790:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Test")
795:        ugCCGL.DisplayLayout.Bands(0).Groups("Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
800:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Action")
805:        ugCCGL.DisplayLayout.Bands(0).Groups("Action").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
810:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Copy")
815:        ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
820:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Classify")
825:        ugCCGL.DisplayLayout.Bands(0).Groups("Classify").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
830:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Stop")
835:        ugCCGL.DisplayLayout.Bands(0).Groups("Stop").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

840:        ugCCGL.DisplayLayout.Bands(0).Columns("sourceseq").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
845:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
850:        ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
855:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
860:        ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
865:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
870:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Action")
875:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
880:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
885:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
890:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
895:        ugCCGL.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
900:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
905:        ugCCGL.DisplayLayout.Bands(0).Columns("RecordType").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Classify")
910:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatBool01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Stop")

915:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Header.Caption = "Order" 'nec
920:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Width = 30 'nec

925:        ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Header.Caption = "Active" 'nec
930:        ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Width = 50

935:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01").Header.Caption = "Field to test"

940:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08").Header.Caption = "Test Type"

945:        ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Header.Caption = "Text to search for"

950:        ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Width = 200

955:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02").Header.Caption = "Action To Take"

960:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03").Header.Caption = "Copy Type"

965:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Header.Caption = "Copy Length"

970:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Width = 75
975:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Header.Caption = "Copy Start Pt (Middle)"

980:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Width = 125
985:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06").Header.Caption = "Copy Target Field"
990:        ugCCGL.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Classify as" 'classify in type
995:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Header.Caption = "Text as (future)"
1000:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Hidden = True
1005:       ugCCGL.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True

            'new for merchants
1010:       ugCCGL.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Hidden = True

1015:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatBool01").Header.Caption = "Stop if met"

1020:       myValueList = New Infragistics.Win.ValueList
1025:       myValueList = ugCCGL.DisplayLayout.ValueLists.Add
1030:       myValueList.ValueListItems.Add(0, "Description")
1035:       myValueList.ValueListItems.Add(1, "Text1")
1040:       myValueList.ValueListItems.Add(2, "Text2")
1045:       myValueList.ValueListItems.Add(3, "Text3")
1050:       myValueList.ValueListItems.Add(4, "Lookup_Site")
1055:       myValueList.ValueListItems.Add(5, "Text5")
1060:       colband6 = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06")
1065:       colband6.ValueList = myValueList
1070:       colband6.Width = 110

1075:       myValuelistcopytype = New Infragistics.Win.ValueList
1080:       myValuelistcopytype = ugCCGL.DisplayLayout.ValueLists.Add
1085:       myValuelistcopytype.ValueListItems.Add(0, "Leftmost")
1090:       myValuelistcopytype.ValueListItems.Add(1, "Middle")
1095:       myValuelistcopytype.ValueListItems.Add(2, "Rightmost")
1100:       colband4 = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03")
1105:       colband4.ValueList = myValuelistcopytype
1110:       colband4.Width = 70

1115:       myValuelistactiontotake = New Infragistics.Win.ValueList
1120:       myValuelistactiontotake = ugCCGL.DisplayLayout.ValueLists.Add
1125:       myValuelistactiontotake.ValueListItems.Add(0, "None")
1130:       myValuelistactiontotake.ValueListItems.Add(1, "Copy Segment")
1135:       myValuelistactiontotake.ValueListItems.Add(2, "Classify only")
1140:       colband1 = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02")
1145:       colband1.ValueList = myValuelistactiontotake
1150:       colband1.Width = 100

1155:       myValuelistfieldtotest = New Infragistics.Win.ValueList
1160:       myValuelistfieldtotest = ugCCGL.DisplayLayout.ValueLists.Add
1165:       myValuelistfieldtotest.ValueListItems.Add(0, "Description")
1170:       myValuelistfieldtotest.ValueListItems.Add(1, "Text1")
1175:       myValuelistfieldtotest.ValueListItems.Add(2, "Text2")
1180:       myValuelistfieldtotest.ValueListItems.Add(3, "Text3")
1185:       myValuelistfieldtotest.ValueListItems.Add(4, "Lookup_Site")
1190:       myValuelistfieldtotest.ValueListItems.Add(5, "Text5")
1195:       colband12 = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01")
1200:       colband12.ValueList = myValuelistfieldtotest
1205:       colband12.Width = 75

1210:       myValuelisttesttype = New Infragistics.Win.ValueList
1215:       myValuelisttesttype = ugCCGL.DisplayLayout.ValueLists.Add
1220:       myValuelisttesttype.ValueListItems.Add(0, "None")
1225:       myValuelisttesttype.ValueListItems.Add(2, "Anywhere in Field")
1230:       colband8 = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08")
1235:       colband8.ValueList = myValuelisttesttype
1240:       colband8.Width = 125

1245:       myValuelistrecordtype = New Infragistics.Win.ValueList
1250:       myValuelistrecordtype = ugCCGL.DisplayLayout.ValueLists.Add
1255:       For Each mydatarow In dsCCCatTypes.Tables(0).Rows
1260:           myValuelistrecordtype.ValueListItems.Add(mydatarow("RecordType"), mydatarow("CardName"))
1265:
            Next

1270:       colband12 = ugCCGL.DisplayLayout.Bands(0).Columns("RecordType")
1275:       colband12.ValueList = myValuelistrecordtype
1280:

        Catch er As Exception
1285:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.ugCCGL_InitializeLayout " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1290:
        End Try


    End Sub
    ''' <summary>
    ''' Adds a bank rule and saves it at once. The next order number comes from the database, not
    ''' the grid: max(fldCatInt07) over bank rows plus one. For example, existing orders 1, 2 and 5
    ''' give 6, and with no bank rows the query returns DBNull, so the row gets 1. The new row
    ''' defaults to Stop if met = True and MerchantOffsetStartGL = 1, which keeps it in the bank
    ''' list after reload. Update also writes any other unsaved edits in dsBankCat.
    ''' </summary>
    Private Sub mnuAddBankRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddBankRow.Click
        Dim maxorder As New Object
        Dim newdatarow As DataRow

1295:   Try
1300:
1305:
1310:       maxorder = 0
1315:       newdatarow = dsBankCat.Tables(0).NewRow
1320:       Select Case intDatabase

                ' BRD branch; the scalar runs over cnnhomebrd and leaves maxorder as an Object, so
                ' the +1 below is resolved at run time.
                Case 1 'BRD
1325:               cmdBankMaxOrderBRD.Connection = cnnhomebrd
1330:               cmdBankMaxOrderBRD.CommandText = "Select max(fldCatInt07) from tblCreditCards WHERE MerchantOffsetStartGL = 1"
1335:               maxorder = cmdBankMaxOrderBRD.ExecuteScalar
1340:

                ' SQL branch of the same max lookup; any other intDatabase value leaves maxorder
                ' at 0, giving the new row order 1.
                Case 2 'SQL
1345:               cmdBankMaxOrder.Connection = cnnhome
1350:               cmdBankMaxOrder.CommandText = "Select max(fldCatInt07) from tblCreditCards WHERE MerchantOffsetStartGL = 1"
1355:               maxorder = cmdBankMaxOrder.ExecuteScalar
1360:

            End Select

1365:       If IsDBNull(maxorder) Then
1370:           newdatarow("fldCatInt07") = 1
1375:
            Else
1380:           newdatarow("fldCatInt07") = maxorder + 1
1385:
            End If
1390:       newdatarow("fldCatBool01") = True
1395:       newdatarow("MerchantOffsetStartGL") = 1
1400:       dsBankCat.Tables(0).Rows.Add((newdatarow))
1405:       ugCCBank.UpdateData()
1410:       Select Case intDatabase

                ' Writes every pending change in dsBankCat, including the new row, through the
                ' builder attached by the latest LoadBankCCGrid.
                Case 1 'BRD
1415:               daBankCatBRD.Update(dsBankCat)
1420:

                Case 2 'SQL
1425:               daBankCat.Update(dsBankCat)
1430:

            End Select

            ' Both grids are reloaded so they show the rows as stored, in fldCatInt07 order; this
            ' re-runs each grid's InitializeLayout.
            LoadBankCCGrid()
1435:       LoadGLCCGrid()
1440:

        Catch er As Exception
1445:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuAddBankRow_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1450:
        End Try


    End Sub
    ''' <summary>
    ''' Public so it can be called from outside the form. It clears dsBankCat, fills it with rules
    ''' where MerchantOffsetStartGL = 1 in fldCatInt07 order, attaches a new command builder, and
    ''' rebinds ugCCBank, which fires ugCCBank_InitializeLayout. ConflictOption.OverwriteChanges
    ''' makes the generated update and delete commands match rows by primary key only, so a save
    ''' writes over changes someone else made in the meantime; the builder also needs the selected
    ''' columns to include that key.
    ''' </summary>
    Public Sub LoadBankCCGrid()
1455:   Try
1460:       dsBankCat.Clear()

1465:       Select Case intDatabase

                ' strListofFields is concatenated with a filter, for example "...From
                ' tblCreditCards Where (((tblCreditCards.MerchantOffsetStartGL) = 1)) ORDER BY
                ' tblCreditCards.fldCatInt07", so strListofFields must end just after the table
                ' name.
                Case 1 'BRD
1470:               cmdBankCatBRD.CommandText = strListofFields & " Where (((tblCreditCards.MerchantOffsetStartGL) = 1)) " & "ORDER BY tblCreditCards.fldCatInt07"
1475:               cmdBankCatBRD.Connection = cnnhomebrd
1480:               daBankCatBRD.SelectCommand = cmdBankCatBRD
1485:               daBankCatBRD.Fill(dsBankCat)
1490:               cmdBuilderBankBRD = New OleDb.OleDbCommandBuilder(daBankCatBRD)
1495:               cmdBuilderBankBRD.ConflictOption = ConflictOption.OverwriteChanges
1500:

                ' SqlClient branch; it builds the same statement and its own builder, so saves in
                ' SQL mode go only through daBankCat.
                Case 2 'SQL
1505:               cmdBankCat.CommandText = strListofFields & " Where (((tblCreditCards.MerchantOffsetStartGL) = 1)) " & "ORDER BY tblCreditCards.fldCatInt07"
1510:               cmdBankCat.Connection = cnnhome
1515:               daBankCat.SelectCommand = cmdBankCat
1520:               daBankCat.Fill(dsBankCat)
1525:               cmdBuilderBank = New SqlClient.SqlCommandBuilder(daBankCat)
1530:               cmdBuilderBank.ConflictOption = ConflictOption.OverwriteChanges
1535:

            End Select

1540:       ugCCBank.DataSource = dsBankCat
1545:       ugCCBank.DataBind()
1550:
        Catch er As Exception
1555:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.LoadBankCCGrid " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1560:
        End Try


    End Sub
    ''' <summary>
    ''' GL counterpart of LoadBankCCGrid, filtering on MerchantOffsetStartGL = 0. Apart from that
    ''' value, the two loaders must stay the same, because the add-row handlers tag new rows with 1
    ''' or 0 to decide which list they reappear in.
    ''' </summary>
    Public Sub LoadGLCCGrid()
1565:   Try
1570:       dsGLCat.Clear()

1575:       Select Case intDatabase

                ' BRD branch for GL rules; the builder is recreated so daGLCatBRD.Update matches
                ' the SELECT just run.
                Case 1 'BRD
1580:               cmdGLCatBRD.CommandText = strListofFields & " Where (((tblCreditCards.MerchantOffsetStartGL) = 0)) " & "ORDER BY tblCreditCards.fldCatInt07"
1585:               cmdGLCatBRD.Connection = cnnhomebrd
1590:               daGLCatBRD.SelectCommand = cmdGLCatBRD
1595:               daGLCatBRD.Fill(dsGLCat)
1600:               cmdBuilderGLBRD = New OleDb.OleDbCommandBuilder(daGLCatBRD)
1605:               cmdBuilderGLBRD.ConflictOption = ConflictOption.OverwriteChanges
1610:

                ' SqlClient branch for GL rules, with the same overwrite-on-conflict setting as
                ' the bank loader.
                Case 2 'SQL
1615:               cmdGLCat.CommandText = strListofFields & " Where (((tblCreditCards.MerchantOffsetStartGL) = 0)) " & "ORDER BY tblCreditCards.fldCatInt07"
1620:               cmdGLCat.Connection = cnnhome
1625:               daGLCat.SelectCommand = cmdGLCat
1630:               daGLCat.Fill(dsGLCat)
1635:               cmdBuilderGL = New SqlClient.SqlCommandBuilder(daGLCat)
1640:               cmdBuilderGL.ConflictOption = ConflictOption.OverwriteChanges
1645:

            End Select
            ' Binding fires ugCCGL_InitializeLayout, which rebuilds the groups and drop-downs on
            ' each reload.
            ugCCGL.DataSource = dsGLCat
1650:       ugCCGL.DataBind()
1655:
        Catch er As Exception
1660:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.LoadGLCCGrid " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1665:
        End Try


    End Sub
    ''' <summary>
    ''' Saves bank edits without reloading. ExitEditMode commits the cell being typed in, UpdateData
    ''' pushes grid changes into dsBankCat, and the adapter then writes them. Without the first two
    ''' steps, the last edit would not reach the database.
    ''' </summary>
    Private Sub mnuBankSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBankSaveChanges.Click
1670:   Try
1675:       ugCCBank.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
1680:       ugCCBank.UpdateData()
1685:       Select Case intDatabase

                ' Writes through the OleDb adapter set up by the latest LoadBankCCGrid.
                Case 1 'BRD
1690:               daBankCatBRD.Update(dsBankCat)
1695:

                ' Writes through the SqlClient adapter set up by the latest LoadBankCCGrid.
                Case 2 'SQL
1700:               daBankCat.Update(dsBankCat)
1705:

            End Select

        Catch er As Exception
1710:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuBankSaveChanges_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1715:
        End Try


    End Sub
    ''' <summary>
    ''' Deletes exactly one selected bank row. With zero or several rows selected, it shows a
    ''' message and returns before anything changes. After the delete, every pending change in
    ''' dsBankCat is saved, not just the deletion, and both grids are reloaded. The remaining rows
    ''' keep their fldCatInt07 values, so gaps in the order numbers are left as they are.
    ''' </summary>
    Private Sub mnuDeleteBankRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteBankRow.Click
1720:   Try
1725:       If ugCCBank.Selected.Rows.Count = 0 Then
1730:           System.Windows.Forms.MessageBox.Show("Please select a row to delete", "No Row Selected")
1735:           Exit Sub
            End If

            ' Selecting more than one row is refused rather than trimmed to the first, so one
            ' click never removes several rules.
            If ugCCBank.Selected.Rows.Count > 1 Then
1745:           System.Windows.Forms.MessageBox.Show("Please select only one row to delete", "Multiple Rows Selected")
1750:           Exit Sub
            End If
1760:       ugCCBank.DeleteSelectedRows()
1765:       ugCCBank.UpdateData()
1770:       Select Case intDatabase

                ' Saves the deletion and any other pending bank edits over the BRD connection.
                Case 1 'BRD
1775:               daBankCatBRD.Update(dsBankCat)
1780:

                ' Saves the deletion and any other pending bank edits over the SQL connection.
                Case 2 'SQL
1785:               daBankCat.Update(dsBankCat)
1790:

            End Select
1795:       LoadBankCCGrid()
1800:       LoadGLCCGrid()
1805:

        Catch er As Exception
1810:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuDeleteBankRow_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1815:
        End Try
    End Sub
    ''' <summary>
    ''' Selects every bank row and deletes them, then saves, so the bank rules are removed from
    ''' tblCreditCards. The grid is not reloaded afterwards. An empty grid selects nothing, and
    ''' Update then has no changes to write.
    ''' </summary>
    Private Sub mnuDeleteAllBankRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAllBankRows.Click
1820:   Try
1825:       ugCCBank.Selected.Rows.AddRange(ugCCBank.Rows.All)
1830:       ugCCBank.DeleteSelectedRows()
1835:       ugCCBank.UpdateData()
1840:       Select Case intDatabase

                ' Writes the deletions over BRD.
                Case 1 'BRD
1845:               daBankCatBRD.Update(dsBankCat)
1850:

                ' Writes the deletions over SQL.
                Case 2 'SQL
1855:               daBankCat.Update(dsBankCat)
1860:

            End Select

        Catch er As Exception
1865:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuDeleteAllBankRows_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
1870:
        End Try

    End Sub
    ''' <summary>
    ''' Adds a GL rule. The order number is max(fldCatInt07) over GL rows plus one, so the two lists
    ''' are numbered separately: with bank orders up to 7 and GL orders up to 3, the new GL row gets
    ''' 4. With no GL rows the max is DBNull and the row gets 1. MerchantOffsetStartGL = 0 keeps the
    ''' row in the GL list after reload.
    ''' </summary>
    Private Sub mnuAddGLRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddGLRow.Click
        Dim newdatarow As DataRow
        Dim maxorder As Object

1875:   Try
1880:
1885:
1890:       maxorder = 0
1895:       newdatarow = dsGLCat.Tables(0).NewRow
1900:       Select Case intDatabase

                ' BRD branch of the GL max lookup.
                Case 1 'BRD
1905:               cmdGLMaxOrderBRD.Connection = cnnhomebrd
1910:               cmdGLMaxOrderBRD.CommandText = "Select max(fldCatInt07) from tblCreditCards where MerchantOffsetStartGL = 0"
1915:               maxorder = cmdGLMaxOrderBRD.ExecuteScalar
1920:

                ' SQL branch of the GL max lookup; any other intDatabase value leaves maxorder at
                ' 0, giving order 1.
                Case 2 'SQL
1925:               cmdGLMaxOrder.Connection = cnnhome
1930:               cmdGLMaxOrder.CommandText = "Select max(fldCatInt07) from tblCreditCards where MerchantOffsetStartGL = 0"
1935:               maxorder = cmdGLMaxOrder.ExecuteScalar
1940:

            End Select

1945:       If IsDBNull(maxorder) Then
1950:           newdatarow("fldCatInt07") = 1
1955:
            Else
1960:           newdatarow("fldCatInt07") = maxorder + 1
1965:
            End If
1970:       newdatarow("fldCatBool01") = True

1975:       newdatarow("MerchantOffsetStartGL") = 0
1980:       dsGLCat.Tables(0).Rows.Add((newdatarow))
1985:       ugCCGL.UpdateData()
1990:       Select Case intDatabase

                ' Saves the new row and any other pending GL edits.
                Case 1 'BRD
1995:               daGLCatBRD.Update(dsGLCat)
2000:

                ' SqlClient save of dsGLCat.
                Case 2 'SQL
2005:               daGLCat.Update(dsGLCat)
2010:

            End Select

            ' Reloads both grids after the save, so the new row appears in its fldCatInt07
            ' position.
            LoadGLCCGrid()
2015:       LoadBankCCGrid()
2020:

        Catch er As Exception
2025:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuAddGLRow_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2030:
        End Try


    End Sub
    ''' <summary>
    ''' GL counterpart of mnuBankSaveChanges_Click: it commits the open cell, pushes the grid into
    ''' dsGLCat and writes the changes, without reloading.
    ''' </summary>
    Private Sub mnuGLSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGLSaveChanges.Click
2035:   Try
2040:       ugCCGL.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
2045:       ugCCGL.UpdateData()
2050:       Select Case intDatabase

                ' OleDb write of GL changes.
                Case 1 'BRD
2055:               daGLCatBRD.Update(dsGLCat)
2060:

                ' SqlClient write of GL changes.
                Case 2 'SQL
2065:               daGLCat.Update(dsGLCat)
2070:

            End Select

        Catch er As Exception
2075:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuGLSaveChanges_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2080:
        End Try


    End Sub
    ''' <summary>
    ''' Removes every GL rule: it selects all rows, deletes them and saves, without reloading the
    ''' grid.
    ''' </summary>
    Private Sub mnuDeleteAllGLRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAllGLRows.Click
2085:   Try
2090:       ugCCGL.Selected.Rows.AddRange(ugCCGL.Rows.All)
2095:       ugCCGL.DeleteSelectedRows()
2100:       ugCCGL.UpdateData()
2105:       Select Case intDatabase

                ' Writes the GL deletions over BRD.
                Case 1 'BRD
2110:               daGLCatBRD.Update(dsGLCat)
2115:

                ' Writes the GL deletions over SQL.
                Case 2 'SQL
2120:               daGLCat.Update(dsGLCat)
2125:

            End Select

        Catch er As Exception
2130:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuDeleteAllGLRows_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2135:
        End Try

    End Sub
    ''' <summary>
    ''' Deletes one selected GL row, using the same guards as the bank version, then saves and
    ''' reloads both grids.
    ''' </summary>
    Private Sub mnuDeleteGLRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteGLRow.Click
2140:   Try
2145:       If ugCCGL.Selected.Rows.Count = 0 Then
2150:           System.Windows.Forms.MessageBox.Show("Please select a row to delete", "No Row Selected")
2155:           Exit Sub
            End If

            ' Several rows selected: warns and returns, so nothing is deleted.
            If ugCCGL.Selected.Rows.Count > 1 Then
2165:           System.Windows.Forms.MessageBox.Show("Please select only one row to delete", "Multiple Rows Selected")
2170:           Exit Sub
            End If
2180:       ugCCGL.DeleteSelectedRows()
2185:       ugCCGL.UpdateData()
2190:       Select Case intDatabase

                ' Saves the GL deletion over BRD.
                Case 1 'BRD
2195:               daGLCatBRD.Update(dsGLCat)
2200:

                ' Saves the GL deletion over SQL.
                Case 2 'SQL
2205:               daGLCat.Update(dsGLCat)
2210:

            End Select

2215:       LoadBankCCGrid()
2220:       LoadGLCCGrid()
2225:

        Catch er As Exception
2230:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.mnuDeleteGLRow_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2235:
        End Try
    End Sub
    ''' <summary>
    ''' If the rules checkbox is off, it offers to tick it first. It then saves both grids, commits
    ''' each open cell, and walks all of tblCreditCards over cnnhomeADODB to copy each row's card
    ''' name into fldCatText05. A null or empty RecordType sets "". If no card type matches,
    ''' fldCatText05 is left as it was. If either table is empty, the walk and the reload are
    ''' skipped, but "Saved" is still shown. Load disables this button when intDatabase is 1.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Covers every row of tblCreditCards, not just the rows in the two grids, and is updated
        ' row by row through its optimistic keyset cursor.
        Dim rsttblcreditcards As ADODB.Recordset
        ' Lookup for card names. Find searches forward from the current row, so the loop moves it
        ' back to the first row before each search; without that, a lower RecordType after a
        ' higher one would not be found.
        Dim rsttblcreditcardtypes As ADODB.Recordset
        ' RecordType converted for the Find criterion; a stored "12" becomes 12 and the search
        ' string "recordtype=12". A non-numeric value makes CLng throw, which ends the walk in the
        ' catch.
        Dim lngcardtype As Long
        ' Yes only ticks chkRulesOnOff; the flag reaches tblPersistent2 later, when FormClosing
        ' runs, and No continues the save with the rules left off.
        Dim dlgResult As System.Windows.Forms.DialogResult

2240:   Try
2245:       If Me.chkRulesOnOff.Checked = True Then
2250:

            Else

2255:           dlgResult = System.Windows.Forms.MessageBox.Show("Oooops.  Did you intend to turn on this feature (top of page)?  I can check this for you." & vbCrLf & vbCrLf & "Click 'Yes' to activate rules, otherwise - click No to simply continue.", "Activate Rules?", System.Windows.Forms.MessageBoxButtons.YesNo)

2260:           If dlgResult = System.Windows.Forms.DialogResult.Yes Then
2265:               Me.chkRulesOnOff.Checked = True
2270:
                Else
2275:
                End If
2280:
            End If

2285:       Cursor.Current = Cursors.WaitCursor

2290:       ugCCBank.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
2295:       ugCCBank.UpdateData()
2300:       Select Case intDatabase

                ' Bank grid saved over BRD; kept for completeness even though the button is
                ' disabled in that mode.
                Case 1 'BRD
2305:               daBankCatBRD.Update(dsBankCat)
2310:

                ' Bank grid saved over SQL before the ADODB pass reads tblCreditCards, so the pass
                ' sees the new rows and RecordType values.
                Case 2 'SQL
2315:               daBankCat.Update(dsBankCat)
2320:

            End Select

2325:       ugCCGL.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
2330:       ugCCGL.UpdateData()
2335:       Select Case intDatabase

                ' GL grid saved over BRD.
                Case 1 'BRD
2340:               daGLCatBRD.Update(dsGLCat)
2345:

                ' GL grid saved over SQL, also before the name-copy pass.
                Case 2 'SQL
2350:               daGLCat.Update(dsGLCat)
2355:

            End Select

2360:       rsttblcreditcards = New ADODB.Recordset
2365:       If rsttblcreditcards.State <> ADODB.ObjectStateEnum.adStateClosed Then
2370:           rsttblcreditcards.Close()
2375:
            End If
2380:       rsttblcreditcards.Open("SELECT * FROM tblCreditCards", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

2385:       If rsttblcreditcards.BOF And rsttblcreditcards.EOF = True Then
2390:           rsttblcreditcards.Close()
2395:
            Else
2405:           rsttblcreditcards.MoveFirst()
2410:
2415:           rsttblcreditcardtypes = New ADODB.Recordset
2420:           If rsttblcreditcardtypes.State <> ADODB.ObjectStateEnum.adStateClosed Then
2425:               rsttblcreditcardtypes.Close()
2430:
                End If
2435:           rsttblcreditcardtypes.Open("SELECT * FROM tblCreditCardTypes", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

2440:           If rsttblcreditcardtypes.BOF And rsttblcreditcardtypes.EOF = True Then
2445:               rsttblcreditcards.Close()
2450:               rsttblcreditcardtypes.Close()
2455:
                Else
2465:               rsttblcreditcardtypes.MoveFirst()
2470:
2475:
2480:               Do While rsttblcreditcards.EOF = False

                        'find cardname for each, place in fldCatText05
                        rsttblcreditcardtypes.MoveFirst()

2485:                   If rsttblcreditcards.Fields("RecordType").Value Is DBNull.Value Then
2490:                       rsttblcreditcards.Fields("fldCatText05").Value = ""
2495:                       rsttblcreditcards.Update()
2500:

                        Else
2510:                       If Len(rsttblcreditcards.Fields("RecordType").Value) < 1 Then

2515:                           rsttblcreditcards.Fields("fldCatText05").Value = ""
2520:                           rsttblcreditcards.Update()
2525:

                            Else
2535:                           lngcardtype = CLng(rsttblcreditcards.Fields("RecordType").Value)
2540:

                                ' search for it
2545:
2550:                           rsttblcreditcardtypes.Find("recordtype=" & lngcardtype)
2555:                           If rsttblcreditcardtypes.EOF = True Then
2560:
                                Else
2565:                               rsttblcreditcards.Fields("fldCatText05").Value = rsttblcreditcardtypes.Fields("Cardname").Value & ""
2570:                               rsttblcreditcards.Update()
2575:
                                End If
                            End If
                        End If
2580:                   rsttblcreditcards.MoveNext()
2585:

                    Loop

2590:               rsttblcreditcards.Close()
2595:               rsttblcreditcardtypes.Close()
2600:               LoadBankCCGrid()
2605:               LoadGLCCGrid()
                End If
            End If

2610:       Cursor.Current = Cursors.Default
2615:       MsgBox("Saved", MsgBoxStyle.OkOnly, "Ledger Manager")
2620:

        Catch er As Exception
2625:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.cmdSave_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            ' On failure the wait cursor is reset here, because the normal reset further up was
            ' skipped.
            Cursor.Current = Cursors.Default
            ' Either recordset may still be Nothing if the error came before it was created;
            ' CloseSaveRecordset returns early in that case.
            CloseSaveRecordset(rsttblcreditcards)
            ' Closes the card-type lookup if it was left open by the error.
            CloseSaveRecordset(rsttblcreditcardtypes)
2630:
        End Try
    End Sub
    ''' <summary>
    ''' Exports the bank grid as shown to a .xls file named with today's date in yyyyMMdd form, then
    ''' opens it through the shell. Two exports on the same day use the same file name. The remote
    ''' path adds "\Reports\", while the default path adds "Reports\" with no leading separator, so
    ''' globalstrdefaultdirVB is expected to end with one.
    ''' </summary>
    Private Sub cmdExportToExcelBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportToExcelBank.Click
        'export grid to an excel spreadsheet
2635:   Try
2640:       If boluseRemoteReportsDirectories = True Then
2645:           UltraGridExcelExporter1.Export(Me.ugCCBank, strRemoteReportsDirectory & "\Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2650:           System.Diagnostics.Process.Start(strRemoteReportsDirectory & "\Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2655:
            Else
2660:           UltraGridExcelExporter1.Export(Me.ugCCBank, globalstrdefaultdirVB & "Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2665:           System.Diagnostics.Process.Start(globalstrdefaultdirVB & "Reports\Rules_Bank_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2670:
            End If
2675:
        Catch er As Exception
            'check source of error
2680:       Select Case Err.Number

                ' Err.Number 5 gets advice to close and reopen the form.
                Case 5
2685:               MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", MsgBoxStyle.OkOnly, "Close and re-open this form")
2690:

                ' Err.Number 57 gets advice to close the copy already open in Excel.
                Case 57
2695:               MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")
2700:

                ' Any other number gets the general error report with procedure name and line.
                Case Else
2705:               MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.cmdExportToExcelBank_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2710:
            End Select
2715:
        End Try
    End Sub
    ''' <summary>
    ''' GL counterpart of the bank export, using the same paths and error handling but the file
    ''' prefix Rules_GL_.
    ''' </summary>
    Private Sub cmdExportToExcelGL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportToExcelGL.Click
        'export grid to an excel spreadsheet
2720:   Try
2725:       If boluseRemoteReportsDirectories = True Then
2730:           UltraGridExcelExporter1.Export(Me.ugCCGL, strRemoteReportsDirectory & "\Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2735:           System.Diagnostics.Process.Start(strRemoteReportsDirectory & "\Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2740:
            Else
2745:           UltraGridExcelExporter1.Export(Me.ugCCGL, globalstrdefaultdirVB & "Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2750:           System.Diagnostics.Process.Start(globalstrdefaultdirVB & "Reports\Rules_GL_" & Format(Date.Today, "yyyyMMdd") & ".xls")
2755:
            End If
2760:

        Catch er As Exception
            'check source of error
2765:       Select Case Err.Number

                ' Same advice as the bank export for Err.Number 5.
                Case 5
2770:               MsgBox("There was an earlier Excel export which did not complete.  Please close this form - and then re-open it.  You will then be able to export to Excel.", MsgBoxStyle.OkOnly, "Close and re-open this form")
2775:

                ' Same advice as the bank export for Err.Number 57.
                Case 57
2780:               MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")
2785:

                ' Any other number gets the general report naming this procedure.
                Case Else
2790:               MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.cmdExportToExcelGL_Click " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2795:
            End Select
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the tab control 53 pixels narrower than the form, as Load does at startup; a form 1000
    ''' wide gives a tab control 947 wide.
    ''' </summary>
    Private Sub frmCategorizeRecordsvb_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
2800:   Try
2805:       UltraTabControl1.Width = (Me.Width - 53)
2810:
        Catch er As Exception
2815:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmCategorizeRecordsvb.frmCategorizeRecordsvb_Resize " & vbCrLf & Err.Description _
& vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2820:
        End Try
    End Sub

    ''' <summary>
    ''' Used in cmdSave's catch to close a recordset that may be in any state. Nothing and State 0
    ''' (closed) both return without action. A pending edit is discarded with CancelUpdate first, so
    ''' a half-written row is not left in progress when the recordset closes.
    ''' </summary>
    Private Sub CloseSaveRecordset(ByVal rst As ADODB.Recordset)
        If rst Is Nothing Then Exit Sub
        If rst.State = 0 Then Exit Sub
        If rst.EditMode <> ADODB.EditModeEnum.adEditNone Then rst.CancelUpdate()
        rst.Close()
    End Sub

    Private Sub ugCCBank_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugCCBank.Resize

    End Sub

    ''' <summary>
    ''' Signature of the frmcategorizerecordsvb event: an integer, an action string and a
    ''' report-name string; this form passes 0, "REFRESHP2" and "".
    ''' </summary>
    Public Delegate Sub frmcategorizerecordsvbeventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
End Class
