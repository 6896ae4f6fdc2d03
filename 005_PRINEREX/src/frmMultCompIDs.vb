' Shows the rows of tblAccounts in the grid ugCCBank for editing, and a single Boolean from tblACH
' in a checkbox, then writes both back on save. On load, the global intDatabase picks the OleDb
' objects over cnnhomebrd (1) or the SqlClient objects over cnnhome (2). Both fill the same
' DataSet, dsBankCat, so the grid, save and export code work the same on either path. A table with
' fewer than three rows is seeded, saved and reloaded before binding. The ADODB recordset opened
' at load stays open for the save handler, which then raises the form's event so a listener can
' refresh.
Imports ADODB
Imports System.Linq
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class frmMultCompIDs

    ''' <summary>
    ''' Signature of the form's event; the save handler passes 0 as the sequence, "REFRESHACH" as
    ''' the action and an empty report name.
    ''' </summary>
    Public Delegate Sub frmMultCompIDseventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    ''' <summary>
    ''' Raised only at the end of cmdSave_Click, after both the grid rows and the tblACH flag have
    ''' been written; a failure in any earlier save step skips it.
    ''' </summary>
    Public Event frmMultCompIDs As frmMultCompIDseventhandler

    ''' <summary>
    ''' Stays open from load onward. The load handler reads the flag from its current record, and
    ''' cmdSave_Click writes the checkbox back into that same record, so saving relies on load
    ''' having opened it.
    ''' </summary>
    Dim rsttblACH As New Recordset
    Dim rsttblPersistent2CategoryType As New Recordset
    Dim rsttblPersistentCategoryType As New Recordset

    ''' <summary>
    ''' OleDb objects used only when intDatabase is 1; the load handler replaces the command builder
    ''' with one bound to daBankCatBRD.
    ''' </summary>
    Private cmdBankCatBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Private daBankCatBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    ''' <summary>
    ''' Shared by both database paths: whichever adapter runs fills the first table, which the grid
    ''' binds to and the same adapter later writes back from.
    ''' </summary>
    Private dsBankCat As New DataSet
    Private cmdGLCatBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Private daGLCatBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private dsGLCat As New DataSet
    Private cmdCCCatTypesBRD As OleDbCommand = JetObject(Of OleDbCommand)()
    Private daCCCatTypesBRD As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Private dsCCCatTypes As New DataSet

    Private cmdBuilderBankBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()

    ''' <summary>
    ''' SqlClient objects used only when intDatabase is 2; the load handler likewise replaces
    ''' cmdBuilderBank with one bound to daBankCat.
    ''' </summary>
    Private cmdBankCat As New SqlCommand
    Private cmdGLCat As New SqlCommand
    Private cmdCCCatTypes As New SqlCommand
    Private daBankCat As New SqlDataAdapter
    Private daGLCat As New SqlDataAdapter
    Private daCCCatTypes As New SqlDataAdapter
    Private cmdBuilderBank As New SqlCommandBuilder

    Private cmdBuilderGLBRD As OleDbCommandBuilder = JetObject(Of OleDbCommandBuilder)()
    Private cmdBuilderGL As New SqlCommandBuilder

    ''' <summary>
    ''' Loads the account rows, seeds them when the table is nearly empty, binds the grid and reads
    ''' the checkbox setting. lngThisRow is set before each step so the catch can name the last step
    ''' reached. Any exception shows the message and leaves the form open with whatever had loaded
    ''' by then.
    ''' </summary>
    Private Sub frmCategoryTypes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lngThisRow As Integer = 10

        Try

            lngThisRow = 12

            ' Emptying the DataSet first keeps a repeated load from adding rows on top of ones
            ' already held.
            dsBankCat.Clear()

            lngThisRow = 14

            ' Values other than 1 or 2 run neither branch. dsBankCat then has no table, so the
            ' Tables(0) access below raises and the catch reports it.
            Select Case intDatabase

                Case 1

                    lngThisRow = 16
                    cmdBankCatBRD.CommandText = "SELECT sourceseq, fldAccount, fldText1, fldAccountID FROM tblAccounts ORDER BY sourceseq"

                    lngThisRow = 18
                    cmdBankCatBRD.Connection = cnnhomebrd

                    lngThisRow = 20
                    daBankCatBRD.SelectCommand = cmdBankCatBRD

                    lngThisRow = 22
                    daBankCatBRD.Fill(dsBankCat)

                    lngThisRow = 24
                    ' Binding a command builder to the adapter lets Update generate the insert and
                    ' update commands from this SELECT. This must happen before the seed rows are
                    ' written or the grid edits saved.
                    cmdBuilderBankBRD = New OleDbCommandBuilder(daBankCatBRD)

                    lngThisRow = 26

                Case 2

                    lngThisRow = 28
                    cmdBankCat.CommandText = "SELECT sourceseq, fldAccount, fldText1, fldAccountID FROM tblAccounts ORDER BY sourceseq"

                    lngThisRow = 30
                    cmdBankCat.Connection = cnnhome

                    lngThisRow = 32
                    daBankCat.SelectCommand = cmdBankCat

                    lngThisRow = 34
                    daBankCat.Fill(dsBankCat)

                    lngThisRow = 36
                    ' Same role as the OleDb builder: gives daBankCat the commands it needs for
                    ' Update.
                    cmdBuilderBank = New SqlCommandBuilder(daBankCat)

                    lngThisRow = 38

            End Select

            lngThisRow = 40

            lngThisRow = 42
            Dim lngRowsBankCat As Integer = 0
            lngThisRow = 44
            lngRowsBankCat = dsBankCat.Tables(0).Rows.Count
            lngThisRow = 46
            ' Seeding runs when the table holds 0, 1 or 2 rows, and existing rows are kept. Each
            ' of the 12 codes below gets two rows, one with fldAccountID 220 and one with 225,
            ' which the grid shows as Credit and Debit, for 24 new rows. With 2 rows already
            ' present, the table ends with 26. Only fldtext1 and fldAccountID are set; fldAccount
            ' and sourceseq are left unset.
            If lngRowsBankCat < 3 Then
                lngThisRow = 48

                lngThisRow = 50

                Dim ro As DataRow
                lngThisRow = 52
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 54
                ro.Item("fldtext1") = "CCD"
                lngThisRow = 56
                ro.Item("fldAccountID") = 220
                lngThisRow = 58
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 60
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 62
                ro.Item("fldtext1") = "CCD"
                lngThisRow = 64
                ro.Item("fldAccountID") = 225
                lngThisRow = 66
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 68
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 70
                ro.Item("fldtext1") = "PPD"
                lngThisRow = 72
                ro.Item("fldAccountID") = 220
                lngThisRow = 74
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 76
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 78
                ro.Item("fldtext1") = "PPD"
                lngThisRow = 80
                ro.Item("fldAccountID") = 225
                lngThisRow = 82
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 84
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 86
                ro.Item("fldtext1") = "ARC"
                lngThisRow = 88
                ro.Item("fldAccountID") = 220
                lngThisRow = 90
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 92
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 94
                ro.Item("fldtext1") = "ARC"
                lngThisRow = 96
                ro.Item("fldAccountID") = 225
                lngThisRow = 98
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 100
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 102
                ro.Item("fldtext1") = "BOC"
                lngThisRow = 104
                ro.Item("fldAccountID") = 220
                lngThisRow = 106
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 108
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 110
                ro.Item("fldtext1") = "BOC"
                lngThisRow = 112
                ro.Item("fldAccountID") = 225
                lngThisRow = 114
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 116
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 118
                ro.Item("fldtext1") = "CIE"
                lngThisRow = 120
                ro.Item("fldAccountID") = 220
                lngThisRow = 122
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 124
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 126
                ro.Item("fldtext1") = "CIE"
                lngThisRow = 128
                ro.Item("fldAccountID") = 225
                lngThisRow = 130
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 132
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 134
                ro.Item("fldtext1") = "COR"
                lngThisRow = 136
                ro.Item("fldAccountID") = 220
                lngThisRow = 138
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 140
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 142
                ro.Item("fldtext1") = "COR"
                lngThisRow = 144
                ro.Item("fldAccountID") = 225
                lngThisRow = 146
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 148
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 150
                ro.Item("fldtext1") = "CTX"
                lngThisRow = 152
                ro.Item("fldAccountID") = 220
                lngThisRow = 154
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 156
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 158
                ro.Item("fldtext1") = "CTX"
                lngThisRow = 160
                ro.Item("fldAccountID") = 225
                lngThisRow = 162
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 164
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 166
                ro.Item("fldtext1") = "IAT"
                lngThisRow = 168
                ro.Item("fldAccountID") = 220
                lngThisRow = 170
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 172
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 174
                ro.Item("fldtext1") = "IAT"
                lngThisRow = 176
                ro.Item("fldAccountID") = 225
                lngThisRow = 178
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 180
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 182
                ro.Item("fldtext1") = "POP"
                lngThisRow = 184
                ro.Item("fldAccountID") = 220
                lngThisRow = 186
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 188
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 190
                ro.Item("fldtext1") = "POP"
                lngThisRow = 192
                ro.Item("fldAccountID") = 225
                lngThisRow = 194
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 196
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 198
                ro.Item("fldtext1") = "RCK"
                lngThisRow = 200
                ro.Item("fldAccountID") = 220
                lngThisRow = 202
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 204
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 206
                ro.Item("fldtext1") = "RCK"
                lngThisRow = 208
                ro.Item("fldAccountID") = 225
                lngThisRow = 210
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 212
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 214
                ro.Item("fldtext1") = "TEL"
                lngThisRow = 216
                ro.Item("fldAccountID") = 220
                lngThisRow = 218
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 220
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 222
                ro.Item("fldtext1") = "TEL"
                lngThisRow = 224
                ro.Item("fldAccountID") = 225
                lngThisRow = 226
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 228
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 230
                ro.Item("fldtext1") = "WEB"
                lngThisRow = 232
                ro.Item("fldAccountID") = 220
                lngThisRow = 234
                dsBankCat.Tables(0).Rows.Add(ro)

                lngThisRow = 236
                ro = dsBankCat.Tables(0).NewRow
                lngThisRow = 238
                ro.Item("fldtext1") = "WEB"
                lngThisRow = 240
                ro.Item("fldAccountID") = 225
                lngThisRow = 242
                dsBankCat.Tables(0).Rows.Add(ro)

                ' The seed rows are written at once, so they reach the database even if the user
                ' closes the form without saving.
                lngThisRow = 242
                Select Case intDatabase
                    Case 1
                        lngThisRow = 244
                        daBankCatBRD.Update(dsBankCat)

                        lngThisRow = 246
                    Case 2
                        lngThisRow = 248
                        daBankCat.Update(dsBankCat)

                        lngThisRow = 250
                End Select

                lngThisRow = 252
                ' Reloading replaces the in-memory rows with what the database now holds,
                ' including whatever it stored for the columns the seed rows left unset.
                dsBankCat.Clear()

                lngThisRow = 254
                Select Case intDatabase
                    Case 1
                        lngThisRow = 256
                        daBankCatBRD.Fill(dsBankCat)

                        lngThisRow = 258
                    Case 2
                        lngThisRow = 260
                        daBankCat.Fill(dsBankCat)

                        lngThisRow = 262
                End Select

                lngThisRow = 264

            End If

            lngThisRow = 266
            ' The layout handler looks up sourceseq, fldAccount, fldText1 and fldAccountID by
            ' name, so the SELECT must keep returning those four columns.
            ugCCBank.DataSource = dsBankCat

            lngThisRow = 268
            ugCCBank.DataBind()

            lngThisRow = 270

            ' Closing an already-open recordset first lets the same object be opened again here.
            If rsttblACH.State <> ADODB.ObjectStateEnum.adStateClosed Then
                lngThisRow = 272
                rsttblACH.Close()

                lngThisRow = 274
            End If

            lngThisRow = 276
            ' A dynamic cursor with optimistic locking keeps the recordset updatable for
            ' cmdSave_Click. Only the current record after opening is read here and written on
            ' save. If tblACH is empty, the field read raises and lands in the catch.
            rsttblACH.Open("SELECT fldtblACHBoolean35 FROM tblACH", cnnhomeADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            lngThisRow = 278
            If rsttblACH.State <> ADODB.ObjectStateEnum.adStateClosed Then

                lngThisRow = 280
                chkClassifyFeature.Checked = rsttblACH.Fields("fldtblACHBoolean35").Value

                lngThisRow = 282

            End If

            lngThisRow = 284

        Catch ex As Exception
            ' The message includes the step marker, so the failing step can be found among the
            ' lngThisRow assignments above.
            MsgBox(strGlobalErrorString & vbCr & _
          "Procedure: PRINEREX.frmMultCompIDs.frmCategoryTypes_Load " & vbCr & _
          Err.Description & vbCr & _
          "Error Number: " & Err.Number & vbCr & _
          "Line #: " & lngThisRow & vbCr & _
          strGlobalErrorStringEnd)

            lngThisRow = 288

        End Try

    End Sub

    ''' <summary>
    ''' Commits any cell edit in progress and pushes grid changes into dsBankCat. It then writes
    ''' them through the adapter chosen by intDatabase, stores the checkbox in tblACH, confirms, and
    ''' raises the event.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim lngThisRow As Integer = 290

        Try

            lngThisRow = 292

            ' Without leaving edit mode first, a value still being typed into a cell would not
            ' reach the DataSet and would be missed by this save.
            ugCCBank.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)

            lngThisRow = 294

            ' Copies pending grid changes into dsBankCat so the adapter's Update sees them as
            ' modified or added rows.
            ugCCBank.UpdateData()

            lngThisRow = 296
            ' This uses the same intDatabase switch as load, so rows go back through the adapter
            ' and command builder that filled them.
            Select Case intDatabase

                Case 1
                    lngThisRow = 298
                    daBankCatBRD.Update(dsBankCat)

                    lngThisRow = 300

                Case 2
                    lngThisRow = 302
                    daBankCat.Update(dsBankCat)

                    lngThisRow = 304

            End Select

            lngThisRow = 306

            ' The grid rows are already saved at this point. If this recordset step fails, they
            ' stay saved, but no "Saved" message is shown and no event is raised.
            rsttblACH.Fields("fldtblACHBoolean35").Value = chkClassifyFeature.Checked

            lngThisRow = 308

            rsttblACH.Update()

            lngThisRow = 310

            MessageBox.Show("Saved")

            lngThisRow = 312

            ' Tells listeners to refresh, with action "REFRESHACH", a zero sequence and an empty
            ' report name.
            RaiseEvent frmMultCompIDs(0, "REFRESHACH", "")

            lngThisRow = 314

        Catch ex As Exception
            MsgBox(strGlobalErrorString & vbCr & _
          "Procedure: PRINEREX.frmMultCompIDs.cmdSave_Click " & vbCr & _
          Err.Description & vbCr & _
          "Error Number: " & Err.Number & vbCr & _
          "Line #: " & lngThisRow & vbCr & _
          strGlobalErrorStringEnd)

            lngThisRow = 318

        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid as displayed to an .xls file named with today's date in yyyyMMdd form, then
    ''' opens it with the associated application. Two exports on the same day target the same file
    ''' name. The remote path adds "\Reports\" itself, while the default path appends "Reports\"
    ''' directly, so globalstrdefaultdirVB must already end with a separator.
    ''' </summary>
    Private Sub cmdExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportToExcel.Click
320:    Try

322:        If boluseRemoteReportsDirectories = True Then

324:            UltraGridExcelExporter1.Export(ugCCBank, strRemoteReportsDirectory & "\Reports\Multiple_Company_IDs_" & Format(Date.Today, "yyyyMMdd") & ".xls")

326:            Process.Start(strRemoteReportsDirectory & "\Reports\Multiple_Company_IDs_" & Format(Date.Today, "yyyyMMdd") & ".xls")

328:
            Else

330:            UltraGridExcelExporter1.Export(ugCCBank, globalstrdefaultdirVB & "Reports\Multiple_Company_IDs_" & Format(Date.Today, "yyyyMMdd") & ".xls")

332:            Process.Start(globalstrdefaultdirVB & "Reports\Multiple_Company_IDs_" & Format(Date.Today, "yyyyMMdd") & ".xls")

334:
            End If

336:
        Catch ex As Exception
338:        Select Case Err.Number
                ' Error 5 gets advice to close and reopen the form instead of the generic report.
                Case 5
340:                MsgBox("There was an earlier Excel export which did not complete.  Please close this form - " & _
                    "and then re-open it.  You will then be able to export to Excel.", _
                    MsgBoxStyle.OkOnly, "Close and re-open this form")

342:
                ' Error 57 gets its own message asking the user to close the copy still open in
                ' Excel.
                Case 57
344:                MsgBox("A previous copy of the file is still open in Excel.  Please close that copy in Excel.", _
                    MsgBoxStyle.OkOnly, "An earlier copy is open in Excel")

346:
                ' Any other error falls through to the standard report with its number and
                ' description.
                Case Else
348:                MsgBox(strGlobalErrorString & vbCrLf & _
                    "Procedure: PRINEREX.frmCategoryTypes.cmdExportToExcel_Click " & vbCrLf & _
                    Err.Description & vbCrLf & _
                    "Error Number: " & Err.Number & vbCrLf & _
                    "Line #: " & Err.Erl & vbCrLf & _
                    strGlobalErrorStringEnd)
350:
            End Select

352:
        End Try
    End Sub

    ''' <summary>
    ''' Sets captions and widths, hides sourceseq, and turns off row selectors. The SEC and
    ''' Debit/Credit columns are made read-only, so Company ID (fldAccount) is the only visible
    ''' column the user can edit. fldAccountID is shown through a value list that maps 220 to
    ''' "Credit" and 225 to "Debit", the same two values the seeding step writes. Each run of this
    ''' handler adds a fresh value list to the layout.
    ''' </summary>
    Private Sub ugCCBank_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugCCBank.InitializeLayout
354:    Try

356:        ugCCBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
358:        ugCCBank.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
360:        ugCCBank.DisplayLayout.Override.ActiveRowAppearance.Reset()
362:        ugCCBank.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True

364:        ugCCBank.DisplayLayout.Bands(0).Columns("fldAccount").Header.Caption = "Company ID"
366:        ugCCBank.DisplayLayout.Bands(0).Columns("fldAccount").Width = 120

368:        ugCCBank.DisplayLayout.Bands(0).Columns("fldAccountID").Header.Caption = "Debit/Credit"
370:        ugCCBank.DisplayLayout.Bands(0).Columns("fldAccountID").Width = 85

372:        ugCCBank.DisplayLayout.Bands(0).Columns("fldText1").Header.Caption = "SEC"
374:        ugCCBank.DisplayLayout.Bands(0).Columns("fldText1").Width = 65
376:        ugCCBank.DisplayLayout.Bands(0).Columns("fldText1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

378:        ugCCBank.DisplayLayout.Bands(0).Columns("fldAccountID").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

380:
382:        Dim vl As Infragistics.Win.ValueList = ugCCBank.DisplayLayout.ValueLists.Add()

384:        vl.ValueListItems.Add(220, "Credit")
386:        vl.ValueListItems.Add(225, "Debit")

388:        With ugCCBank.DisplayLayout.Bands(0).Columns("fldAccountID")
390:            .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
392:            .ValueList = vl
            End With

394:
        Catch ex As Exception
396:        MsgBox(strGlobalErrorString & vbCrLf & _
                   "Procedure: PRINEREX.frmMultCompIDs.ugCCBank_InitializeLayout " & vbCrLf & _
                   Err.Description & vbCrLf & _
                   "Error Number: " & Err.Number & vbCrLf & _
                   "Line #: " & Err.Erl & vbCrLf & _
                   strGlobalErrorStringEnd)

398:
        End Try
    End Sub
End Class
