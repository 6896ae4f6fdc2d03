' Builds the explorer bar beside this form's buttons and passes the buttons' clicks on to whatever
' code listens to frmTransmitNET2. On load, and each time BRFILLEXPLORERBAR is called, the bar is
' emptied and rebuilt from global state. It adds a trial-license group when unregistered, help
' groups chosen by intSystemCustomCode, and a general help group. When an account is loaded, it
' also adds summaries of the latest bank and G/L imports read from tblimportlogbank. Each summary
' takes two queries, MAX(importno) for the origin and then the row with that number, run through
' OleDb or SqlClient objects depending on intDatabase. The buttons only check bolisaccountloaded
' and raise an action code, and bar items open web pages or raise the same event.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.InteropFormTools
Imports System.IO
Imports Infragistics.Win.UltraWinGrid

Public Class frmHomeBR
    ''' <summary>
    ''' Signature of frmTransmitNET2: every raise in this form passes 0 as the integer, an action
    ''' code such as "BRIMPORTBANK" as the first string and an empty report name, and the listening
    ''' code decides what each code does.
    ''' </summary>
    Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

    Public Event frmhomeBRbutton(ByVal strBRbuttonclicked As String)
    ''' <summary>
    ''' Raising an event with no subscriber does nothing in Visual Basic, so the buttons and items
    ''' that depend on this event have no effect unless the hosting code has attached a handler.
    ''' </summary>
    Public Event frmTransmitNET2 As frmTransmitNET2eventhandler

    'BR BD
    Dim cmdBRbrdbankimport As OleDbCommand = JetObject(Of OleDbCommand)()
    Dim cmdBRbrdglimport As OleDbCommand = JetObject(Of OleDbCommand)()
    ''' <summary>
    ''' Each import type has an OleDb command/adapter pair used on cnnhomebrd when intDatabase is 1
    ''' and a SqlClient pair used on cnnhome when it is 2; only one pair per type runs in a given
    ''' call of BRFILLEXPLORERBAR.
    ''' </summary>
    Dim cmdBRsqlbankimport As New SqlCommand
    Dim cmdBRsqlglimport As New SqlCommand
    Dim dabrbrdbankimport As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim dabrbrdglimport As OleDbDataAdapter = JetObject(Of OleDbDataAdapter)()
    Dim dabrsqlbankimport As New SqlDataAdapter
    Dim dabrsqlglimport As New SqlDataAdapter
    ''' <summary>
    ''' Each dataset serves both queries of its import type; Fill without a table name writes into
    ''' the default table "Table", so the code always reads Tables("Table") and clears its rows
    ''' between the two queries.
    ''' </summary>
    Dim dsbrbankimport As New DataSet
    Dim dsbrglimport As New DataSet
    ''' <summary>
    ''' Import number returned by the MAX query, spliced into the detail query's WHERE clause to
    ''' fetch that one log row.
    ''' </summary>
    Dim intbrbankimport As Integer
    Dim intbrglimport As Integer
    Dim strbrbankimport As String
    Dim strbrglimport As String
    ''' <summary>
    ''' Set by the query branches to record whether a detail row was loaded, and read by the
    ''' item-building block afterwards. If intDatabase is neither 1 nor 2, no branch runs and the
    ''' flag keeps its value from the previous call.
    ''' </summary>
    Dim bolcontinuebank As Boolean
    Dim bolcontinuegl As Boolean
    ''' <summary>
    ''' Values copied out of the detail row for display; they stay on the form after
    ''' BRFILLEXPLORERBAR returns and are replaced on the next refresh that finds an import.
    ''' </summary>
    Dim strbankimportfilename As String
    Dim strbankimportfilestamp As String
    Dim strbankdateimported As String
    Dim intbankimportrecordcount As Integer
    Dim dblbankimportrecordamt As Double
    Dim strglimportfilename As String
    Dim strglimportfilestamp As String
    Dim strgldateimported As String
    Dim intglimportrecordcount As Integer
    Dim dblglimportrecordamt As Double

    Private Sub frmHomeBR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intstep As Integer = 5

        Try

            intstep = 10
            ' Tables.Clear drops the tables themselves, not just their rows, so the first Fill in
            ' BRFILLEXPLORERBAR creates a fresh "Table" shaped by its own query.
            dsbrbankimport.Tables.Clear()
            intstep = 15
            dsbrglimport.Tables.Clear()

            intstep = 20
            'CALL SUBROUTINE TO FILL EXPLORER BAR
            BRFILLEXPLORERBAR()
            intstep = 25

        Catch ex As Exception
            intstep = 30

            ' Every handler in this form reports failures the same way: the global header and
            ' footer strings around the procedure name, Err.Description and Err.Number, after
            ' which the handler simply ends.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeBR.frmHomeBR_Load " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 35
        End Try
    End Sub

    'BR
    Private Sub cmdBRImportBank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBRImportBank.Click
        Dim intstep As Integer = 40
        Try
            intstep = 45
            ' Guard shared by all four buttons: without a loaded account the user sees a prompt
            ' and no event is raised.
            If bolisaccountloaded = False Then
                intstep = 50
                MessageBox.Show("Please Select an Account")
                intstep = 55
                Exit Sub
            End If

            intstep = 65
            ' No import happens here; the action code tells the frmTransmitNET2 handler what to
            ' run. The bar is not rebuilt, so "Last Bank Import" shows the new file only after
            ' BRFILLEXPLORERBAR runs again.
            RaiseEvent frmTransmitNET2(0, "BRIMPORTBANK", "")
            intstep = 70

            intstep = 75

        Catch ex As Exception
            intstep = 80
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeBR.cmdBRImportBank_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 85
        End Try

    End Sub

    Private Sub cmdBRImportGL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBRImportGL.Click
        Dim intstep As Integer = 90
        Try
            intstep = 95
            If bolisaccountloaded = False Then
                intstep = 100
                MessageBox.Show("Please Select an Account")
                intstep = 105
                Exit Sub
            End If

            intstep = 115
            ' Same guard-then-raise pattern as the bank import, with "BRIMPORTGL"; the G/L summary
            ' group likewise changes only when the bar is rebuilt.
            RaiseEvent frmTransmitNET2(0, "BRIMPORTGL", "")
            intstep = 120

            intstep = 125

        Catch ex As Exception
            intstep = 130
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeBR.cmdBRImportGL_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 135
        End Try
    End Sub

    Private Sub cmdBRMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBRMatch.Click
        Dim intstep As Integer = 140
        Try
            intstep = 145
            If bolisaccountloaded = False Then
                intstep = 150
                MessageBox.Show("Please Select an Account")
                intstep = 155
                Exit Sub
            End If
            intstep = 165
            ' The shared flag is set to True before the test below, so this click raises
            ' "BRSHOWNETMATCH", and any other code that reads bolUseBankRecNET afterwards also
            ' sees True.
            bolUseBankRecNET = True

            intstep = 170
            If bolUseBankRecNET = False Then
                intstep = 175
                RaiseEvent frmTransmitNET2(0, "BRMATCHRECORDS", "")
                intstep = 180
            Else
                intstep = 185
                RaiseEvent frmTransmitNET2(0, "BRSHOWNETMATCH", "")
                intstep = 190
            End If
            intstep = 195

            intstep = 200
        Catch ex As Exception
            intstep = 205
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeBR.cmdBRMatch_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 210

        End Try
    End Sub

    ''' <summary>
    ''' Public so other code can refresh the bar. Groups are added top to bottom in this order:
    ''' trial, custom help, general help, then the bank and G/L summaries when an account is loaded.
    ''' </summary>
    Public Sub BRFILLEXPLORERBAR()
        Dim intstep As Integer = 215
        Try
            intstep = 220

            ' Clearing first makes repeated calls replace the groups instead of appending
            ' duplicates.
            BREXPLORERBAR.Groups.Clear()
            intstep = 225
            ' Items are text only: no default image is drawn and no space is reserved for one.
            BREXPLORERBAR.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.False
            intstep = 230
            BREXPLORERBAR.ItemSettings.ReserveImageSpace = Infragistics.Win.DefaultableBoolean.False
            intstep = 235

            ' The trial group appears only when the product is unregistered and an account is
            ' loaded; otherwise nothing is added here.
            If bolisregistered = False Then
                intstep = 245
                If bolisaccountloaded Then
                    intstep = 250
                    Dim TrialsGroup As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
                    intstep = 255
                    TrialsGroup.Key = "TRIALUSES"
                    intstep = 260
                    ' Heading examples: inttrialdaysleft = -1 gives "The trial license has
                    ' expired."; 5 gives "5 uses left in trial period."; 0 gives "0 uses left in
                    ' trial period."
                    If inttrialdaysleft < 0 Then
                        intstep = 265
                        TrialsGroup.Text = "The trial license has expired."
                        intstep = 270
                    Else
                        intstep = 275
                        TrialsGroup.Text = inttrialdaysleft & " uses left in trial period."
                        intstep = 280
                    End If

                    intstep = 285
                    Dim TrialsItem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 290
                    ' The item choice uses a different cut-off than the heading: 3 or more shows
                    ' the purchase item (key "ORDER"), 2 or less shows the discount item (key
                    ' "DISCOUNT"). So -1 yields the expired heading plus the discount item, and 3
                    ' yields "3 uses left" plus the purchase item.
                    If inttrialdaysleft > 2 Then
                        intstep = 295
                        TrialsItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                        intstep = 300
                        TrialsItem.Key = "ORDER"
                        intstep = 305
                        TrialsItem.Text = "Click here to purchase"
                        intstep = 310
                        TrialsGroup.Items.Add(TrialsItem)
                        intstep = 315
                    Else
                        intstep = 320
                        TrialsItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                        intstep = 325
                        ' MaxLines 4 lets the two-line discount text wrap onto several lines
                        ' instead of being cut short.
                        TrialsItem.Settings.MaxLines = 4
                        intstep = 330
                        TrialsItem.Key = "DISCOUNT"
                        intstep = 335
                        TrialsItem.Text = "**** Click here for a trial discount ****" & vbCrLf & "Thank you. We appreciate and respect your time - and hope we've earned your trust."
                        intstep = 340
                        TrialsGroup.Items.Add(TrialsItem)
                        intstep = 345

                    End If
                    intstep = 350
                    BREXPLORERBAR.Groups.Add(TrialsGroup)
                    intstep = 355

                Else
                    intstep = 360
                End If
                intstep = 365
            Else
                intstep = 240
            End If

            intstep = 370
            ' Custom code 321 adds a help group whose item key is matched in
            ' BREXPLORERBAR_ItemClick to open that customer code's own documentation page.
            If intSystemCustomCode = 321 Then
                intstep = 375
                Dim fenvivikGroup As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
                intstep = 380
                Dim fenvivikItem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                intstep = 385
                fenvivikGroup.Key = "FENVIVIK"
                intstep = 390
                fenvivikGroup.Text = "Fenvivik Custom Help"
                intstep = 395
                fenvivikItem.Key = "FENVIVIKHELP"
                intstep = 400
                fenvivikItem.Text = "Click here for custom Fenvivik documentation"
                intstep = 405
                fenvivikGroup.Items.Add(fenvivikItem)
                intstep = 410
                BREXPLORERBAR.Groups.Add(fenvivikGroup)
                intstep = 415
            End If

            intstep = 420
            ' Code 324 adds a similar group; the click handler matches the item key "NMBHELP", not
            ' the group key "TELREVIO", so the item key must stay as it is.
            If intSystemCustomCode = 324 Then
                intstep = 425
                Dim TELREVIOGroup As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
                intstep = 430
                Dim TELREVIOItem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                intstep = 435
                TELREVIOGroup.Key = "TELREVIO"
                intstep = 440
                TELREVIOGroup.Text = "TELREVIO Custom Help"
                intstep = 445
                TELREVIOItem.Key = "NMBHELP"
                intstep = 450
                TELREVIOItem.Text = "Click here for custom TELREVIO documentation"
                intstep = 455
                TELREVIOGroup.Items.Add(TELREVIOItem)
                intstep = 460
                BREXPLORERBAR.Groups.Add(TELREVIOGroup)
                intstep = 465
            End If

            intstep = 470
            ' The general help group is added in every case, after any trial and custom groups, so
            ' it sits below them; its item key "HELPONLINEBR" opens the online help.
            Dim BRHelpGroup As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
            intstep = 475
            Dim BRHelpItem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
            intstep = 480
            BRHelpGroup.Key = "BRHELP"
            intstep = 485
            BRHelpGroup.Text = "Help Topics"
            intstep = 490
            BRHelpItem.Key = "HELPONLINEBR"
            intstep = 495
            BRHelpItem.Text = "Help Topics"
            intstep = 500
            BRHelpGroup.Items.Add(BRHelpItem)
            intstep = 505
            BREXPLORERBAR.Groups.Add(BRHelpGroup)
            intstep = 510

            ' The import summaries need a loaded account; without one the bar ends with the help
            ' group.
            If bolisaccountloaded Then
                intstep = 515
                Dim BRGroupNew As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
                intstep = 520
                Dim BRItemNew As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                intstep = 525
                ' The group is created before knowing whether any import exists. It joins the bar
                ' in one of two places: with a single "No Files Imported" item, or after all five
                ' detail items.
                BRGroupNew.Key = "BRBANKIMPORT"
                intstep = 530
                BRGroupNew.Text = "Last Bank Import"

                intstep = 535
                ' Clear removes rows but keeps the tables and columns from earlier refreshes, so
                ' Rows(0) after the next Fill is the row just read, not a leftover.
                dsbrbankimport.Clear()
                intstep = 540
                dsbrglimport.Clear()

                intstep = 545
                ' The two branches run identical SQL and differ only in the provider objects and
                ' connection; a change to a query must be made in both.
                Select Case intDatabase
                    Case 1 'DB2
                        intstep = 550
                        cmdBRbrdbankimport.Connection = cnnhomebrd
                        intstep = 555
                        cmdBRbrdbankimport.CommandType = CommandType.Text
                        intstep = 560
                        ' MAX without GROUP BY always returns exactly one row, so Rows(0) exists
                        ' even when nothing matches and a missing import shows up as DBNull.
                        ' Example: bank rows numbered 2, 5 and 9 give 9; rows numbered only 1, 2
                        ' and 3 all fail the > 3 test and give DBNull.
                        cmdBRbrdbankimport.CommandText = "Select max(importno) as importnum from tblimportlogbank where importno > 3 AND fldorigin = 'Bank'"
                        intstep = 565
                        dabrbrdbankimport.SelectCommand = cmdBRbrdbankimport
                        intstep = 570
                        dabrbrdbankimport.Fill(dsbrbankimport)
                        intstep = 575
                        ' The DBNull test must come before CInt, which would throw on DBNull and
                        ' end the whole refresh in the Catch.
                        If dsbrbankimport.Tables("Table").Rows(0)("importnum") Is DBNull.Value Then
                            intstep = 580
                            BRItemNew.Key = "NOIMPORTS"
                            intstep = 585
                            BRItemNew.Text = "No Files Imported"
                            intstep = 590
                            ' False makes the detail block below skip; the group has already been
                            ' added here with its single item.
                            bolcontinuebank = False
                            intstep = 595
                            BRGroupNew.Items.Add(BRItemNew)
                            intstep = 600
                            BREXPLORERBAR.Groups.Add(BRGroupNew)
                            intstep = 605
                        Else

                            intstep = 610
                            intbrbankimport = CInt(dsbrbankimport.Tables("Table").Rows(0)("importnum"))
                            intstep = 615
                            ' The detail query fills the same "Table"; the adapter's default
                            ' schema handling adds its columns beside the existing importnum
                            ' column, which stays empty in the new row. Clearing first makes that
                            ' row Rows(0).
                            dsbrbankimport.Clear()
                            intstep = 620
                            ' The lookup filters only by import number, not by fldorigin, so
                            ' Rows(0) is the first row the database returns for that number.
                            cmdBRbrdbankimport.CommandText = "Select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = " & intbrbankimport & ""
                            intstep = 625
                            dabrbrdbankimport.SelectCommand = cmdBRbrdbankimport
                            intstep = 630
                            dabrbrdbankimport.Fill(dsbrbankimport)
                            intstep = 635
                            bolcontinuebank = True
                            intstep = 640
                        End If
                        intstep = 645
                    Case 2 'SQL
                        intstep = 650
                        cmdBRsqlbankimport.Connection = cnnhome
                        intstep = 655
                        cmdBRsqlbankimport.CommandType = CommandType.Text
                        intstep = 660
                        cmdBRsqlbankimport.CommandText = "Select max(importno) as importnum from tblimportlogbank where importno > 3 AND fldorigin = 'Bank'"
                        intstep = 665
                        dabrsqlbankimport.SelectCommand = cmdBRsqlbankimport
                        intstep = 670
                        dabrsqlbankimport.Fill(dsbrbankimport)
                        intstep = 675
                        ' Same DBNull check as the OleDb branch, with the same consequences for
                        ' bolcontinuebank.
                        If dsbrbankimport.Tables("Table").Rows(0)("importnum") Is DBNull.Value Then
                            intstep = 680
                            BRItemNew.Key = "NOIMPORTS"
                            intstep = 685
                            BRItemNew.Text = "No Files Imported"
                            intstep = 690
                            bolcontinuebank = False
                            intstep = 695
                            BRGroupNew.Items.Add(BRItemNew)
                            intstep = 700
                            BREXPLORERBAR.Groups.Add(BRGroupNew)
                            intstep = 705
                        Else

                            intstep = 710
                            intbrbankimport = CInt(dsbrbankimport.Tables("Table").Rows(0)("importnum"))
                            intstep = 715
                            dsbrbankimport.Clear()
                            intstep = 720
                            ' Mirrors the OleDb detail query; both branches leave exactly the same
                            ' columns for the block below to read.
                            cmdBRsqlbankimport.CommandText = "Select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = " & intbrbankimport & ""
                            intstep = 725
                            dabrsqlbankimport.SelectCommand = cmdBRsqlbankimport
                            intstep = 730
                            dabrsqlbankimport.Fill(dsbrbankimport)
                            intstep = 735
                            bolcontinuebank = True
                            intstep = 740
                        End If
                        intstep = 745
                End Select
                intstep = 750
                ' Column lookups fall back to a case-insensitive match, so "fldfiledatetimestamp"
                ' finds fldFileDateTimeStamp. CStr, CInt and CDbl throw on DBNull and jump to the
                ' Catch before the group is added, while ToString turns a DBNull stamp or date
                ' into an empty string.
                If bolcontinuebank Then
                    intstep = 755
                    strbankimportfilename = CStr(dsbrbankimport.Tables("Table").Rows(0)("FileName"))
                    intstep = 760
                    strbankimportfilestamp = dsbrbankimport.Tables("Table").Rows(0)("fldfiledatetimestamp").ToString
                    intstep = 765
                    strbankdateimported = dsbrbankimport.Tables("Table").Rows(0)("Date").ToString
                    intstep = 770
                    intbankimportrecordcount = CInt(dsbrbankimport.Tables("Table").Rows(0)("importcount"))
                    intstep = 775
                    dblbankimportrecordamt = CDbl(dsbrbankimport.Tables("Table").Rows(0)("importamount"))
                    intstep = 780
                    BRItemNew.Key = "BANKFILE"
                    intstep = 785
                    BRItemNew.Text = ("Filename: " & strbankimportfilename)
                    intstep = 790
                    ' The first item reuses the instance created at the top of the method;
                    ' MaxLines 3 lets a long file name wrap over up to three lines.
                    BRItemNew.Settings.MaxLines = 3
                    intstep = 795
                    BRGroupNew.Items.Add(BRItemNew)
                    intstep = 800
                    ' Each following entry gets a new item object so the five entries stay
                    ' separate on the bar.
                    BRItemNew = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 805
                    BRItemNew.Key = "FileDate"
                    intstep = 810
                    BRItemNew.Text = "File Date/Time Stamp: " & strbankimportfilestamp
                    intstep = 815
                    BRGroupNew.Items.Add(BRItemNew)
                    intstep = 820
                    BRItemNew = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 825
                    BRItemNew.Key = "DTImported"
                    intstep = 830
                    BRItemNew.Text = "Imported on: " & strbankdateimported
                    intstep = 835
                    BRGroupNew.Items.Add(BRItemNew)
                    intstep = 840
                    BRItemNew = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 845
                    BRItemNew.Key = "BANKCOUNT"
                    intstep = 850
                    BRItemNew.Text = "# of Records: " & intbankimportrecordcount
                    intstep = 855
                    BRGroupNew.Items.Add(BRItemNew)
                    intstep = 860
                    BRItemNew = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 865
                    BRItemNew.Key = "BANKAMT"
                    intstep = 870
                    ' FormatCurrency follows the current culture; for example, an amount of 1234.5
                    ' shows as "Sum of Records: $1,234.50" under US settings.
                    BRItemNew.Text = "Sum of Records: " & FormatCurrency(dblbankimportrecordamt)
                    intstep = 875
                    BRGroupNew.Items.Add(BRItemNew)
                    intstep = 880
                    ' The group is added only after all five items, so a failure while reading the
                    ' row leaves no bank group on the bar.
                    BREXPLORERBAR.Groups.Add(BRGroupNew)
                    intstep = 885
                End If

                intstep = 890
                ' The G/L summary repeats the bank logic with its own commands, adapters, dataset
                ' and flag, so one summary can show "No Files Imported" while the other shows
                ' details.
                Dim BRGroupNew2 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
                intstep = 895
                BRGroupNew2.Key = "GLIMPORT"
                intstep = 900
                BRGroupNew2.Text = "Last GL File Imported"
                intstep = 905
                Dim BRItemNew2 As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                intstep = 910
                'GET INFO FROM BANK IMPORT LOG
                Select Case intDatabase
                    Case 1 'DB2
                        intstep = 915
                        cmdBRbrdglimport.Connection = cnnhomebrd
                        intstep = 920
                        cmdBRbrdglimport.CommandType = CommandType.Text
                        intstep = 925
                        ' Same log table as the bank summary, told apart only by fldorigin =
                        ' 'G/L'; the > 3 filter applies here too.
                        cmdBRbrdglimport.CommandText = "Select max(importno) as importnum from tblimportlogbank where importno > 3 AND fldorigin = 'G/L'"
                        intstep = 930
                        dabrbrdglimport.SelectCommand = cmdBRbrdglimport
                        intstep = 935
                        dabrbrdglimport.Fill(dsbrglimport)
                        intstep = 940
                        ' "NOGLIMP" and the bank group's "NOIMPORTS" are both absent from the
                        ' click handler's cases, so clicking either item does nothing.
                        If dsbrglimport.Tables("Table").Rows(0)("importnum") Is DBNull.Value Then
                            intstep = 945
                            BRItemNew2.Key = "NOGLIMP"
                            intstep = 950
                            BRItemNew2.Text = "No Files Imported"
                            intstep = 955
                            BRGroupNew2.Items.Add(BRItemNew2)
                            intstep = 960
                            BREXPLORERBAR.Groups.Add(BRGroupNew2)
                            intstep = 965
                            bolcontinuegl = False
                            intstep = 970
                        Else
                            intstep = 975
                            intbrglimport = CInt(dsbrglimport.Tables("Table").Rows(0)("importnum"))
                            intstep = 980
                            dsbrglimport.Clear()
                            intstep = 985
                            ' Like the bank detail query, this filters only on import number and
                            ' reads the first row returned.
                            cmdBRbrdglimport.CommandText = "Select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = " & intbrglimport & ""
                            intstep = 990
                            dabrbrdglimport.SelectCommand = cmdBRbrdglimport
                            intstep = 995
                            dabrbrdglimport.Fill(dsbrglimport)
                            intstep = 1000
                            bolcontinuegl = True
                            intstep = 1005
                        End If
                        intstep = 1010
                    Case 2 'SQL
                        intstep = 1015
                        cmdBRsqlglimport.Connection = cnnhome
                        intstep = 1020
                        cmdBRsqlglimport.CommandType = CommandType.Text
                        intstep = 1025
                        cmdBRsqlglimport.CommandText = "Select max(importno) as importnum from tblimportlogbank where importno > 3 AND fldorigin = 'G/L'"
                        intstep = 1030
                        dabrsqlglimport.SelectCommand = cmdBRsqlglimport
                        intstep = 1035
                        dabrsqlglimport.Fill(dsbrglimport)
                        intstep = 1040
                        If dsbrglimport.Tables("Table").Rows(0)("importnum") Is DBNull.Value Then
                            intstep = 1045
                            BRItemNew2.Key = "NOGLIMP"
                            intstep = 1050
                            BRItemNew2.Text = "No Files Imported"
                            intstep = 1055
                            BRGroupNew2.Items.Add(BRItemNew2)
                            intstep = 1060
                            BREXPLORERBAR.Groups.Add(BRGroupNew2)
                            intstep = 1065
                            bolcontinuegl = False
                            intstep = 1070
                        Else
                            intstep = 1075
                            intbrglimport = CInt(dsbrglimport.Tables("Table").Rows(0)("importnum"))
                            intstep = 1080
                            dsbrglimport.Clear()
                            intstep = 1085
                            cmdBRsqlglimport.CommandText = "Select Importno, ImportCount, ImportAmount, Date, FileName, fldFileDateTimeStamp from tblimportlogbank WHERE importno = " & intbrglimport & ""
                            intstep = 1090
                            dabrsqlglimport.SelectCommand = cmdBRsqlglimport
                            intstep = 1095
                            dabrsqlglimport.Fill(dsbrglimport)
                            intstep = 1100
                            bolcontinuegl = True
                            intstep = 1105
                        End If
                        intstep = 1110
                End Select
                intstep = 1115
                ' Same read-then-display sequence as the bank block; a DBNull in FileName,
                ' importcount or importamount raises an exception here and the G/L group is never
                ' added.
                If bolcontinuegl Then
                    intstep = 1120
                    strglimportfilename = CStr(dsbrglimport.Tables("Table").Rows(0)("FileName"))
                    intstep = 1125
                    strglimportfilestamp = dsbrglimport.Tables("Table").Rows(0)("fldfiledatetimestamp").ToString
                    intstep = 1130
                    strgldateimported = dsbrglimport.Tables("Table").Rows(0)("Date").ToString
                    intstep = 1135
                    intglimportrecordcount = CInt(dsbrglimport.Tables("Table").Rows(0)("importcount"))
                    intstep = 1140
                    dblglimportrecordamt = CDbl(dsbrglimport.Tables("Table").Rows(0)("importamount"))
                    intstep = 1145
                    BRItemNew2.Key = "GLFILE"
                    intstep = 1150
                    BRItemNew2.Text = ("Filename: " & strglimportfilename)
                    intstep = 1155
                    BRItemNew2.Settings.MaxLines = 3
                    intstep = 1160
                    BRGroupNew2.Items.Add(BRItemNew2)
                    intstep = 1165
                    BRItemNew2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 1170
                    BRItemNew2.Key = "GLFileDate"
                    intstep = 1175
                    BRItemNew2.Text = "File Date/Time Stamp: " & strglimportfilestamp
                    intstep = 1180
                    BRGroupNew2.Items.Add(BRItemNew2)
                    intstep = 1185
                    BRItemNew2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 1190
                    BRItemNew2.Key = "GLDTImported"
                    intstep = 1195
                    BRItemNew2.Text = "Imported on: " & strgldateimported
                    intstep = 1200
                    BRGroupNew2.Items.Add(BRItemNew2)
                    intstep = 1205
                    BRItemNew2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 1210
                    BRItemNew2.Key = "GLCOUNT"
                    intstep = 1215
                    ' Count formatting uses ToString here, while the bank block relies on string
                    ' concatenation; both give the same digits.
                    BRItemNew2.Text = ("# of Records: " & intglimportrecordcount.ToString)
                    intstep = 1220
                    BRGroupNew2.Items.Add(BRItemNew2)
                    intstep = 1225
                    BRItemNew2 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
                    intstep = 1230
                    BRItemNew2.Key = "GLAMT"
                    intstep = 1235
                    BRItemNew2.Text = "Sum of Records: " & FormatCurrency(dblglimportrecordamt)
                    intstep = 1240
                    BRGroupNew2.Items.Add(BRItemNew2)
                    intstep = 1245
                    ' An exception anywhere before this leaves the groups added so far (trial,
                    ' help, bank) on the bar, since the Catch only shows the message.
                    BREXPLORERBAR.Groups.Add(BRGroupNew2)
                    intstep = 1250
                Else
                    intstep = 1255
                End If

                intstep = 1260
            Else
                intstep = 1265
            End If
            intstep = 1270
        Catch ex As Exception
            intstep = 1275
            ' A partly rebuilt bar remains after this message; calling BRFILLEXPLORERBAR again
            ' clears it and starts over.
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeBR.BRFILLEXPLORERBAR " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 1280
        End Try
    End Sub

    ''' <summary>
    ''' The clicked item's key selects the action; keys without a case, including every import
    ''' summary item, fall through with no effect.
    ''' </summary>
    Private Sub BREXPLORERBAR_ItemClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles BREXPLORERBAR.ItemClick
        Dim intstep As Integer = 1285
        Dim strItemClicked As String
        Try
            intstep = 1290
            intstep = 1295
            ' The key is read from the bar's ActiveItem rather than from the event arguments.
            strItemClicked = BREXPLORERBAR.ActiveItem.Key.ToString

            intstep = 1300
            Select Case strItemClicked
                Case "HELPONLINEBR"
                    intstep = 1305
                    ' Passing a web address to Process.Start hands it to the shell, which opens it
                    ' in the default browser; a failure to launch lands in the Catch below.
                    System.Diagnostics.Process.Start("http://www.vendor.example/Help5BankRec/index.html")
                    intstep = 1310
                Case "FIRSTSTEPS"
                    intstep = 1315
                Case "FENVIVIKHELP"
                    intstep = 1320
                    System.Diagnostics.Process.Start("http://www.vendor.example/custom_users/fenvivik321/index.html")
                    intstep = 1325
                Case "NMBHELP"
                    intstep = 1330
                    System.Diagnostics.Process.Start("http://www.vendor.example/custom_users/TELREVIO324/index.html")
                    intstep = 1335
                Case "NEWACCT"
                    intstep = 1340
                Case "AMOUNTS"
                    intstep = 1345
                Case "NONSTDDATES"
                    intstep = 1350
                Case "ORDER"
                    intstep = 1355
                    System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=3")
                    intstep = 1360
                Case "DISCOUNT"
                    intstep = 1365
                    ' MsgBox is modal, so the store page opens only after the user closes this
                    ' message.
                    MsgBox("Please use code TRY27 for a 5% discount at our online store." & vbCrLf & vbCrLf & _
                           "Not ready to make the leap?" & vbCrLf & _
                           "--Subscriptions starting at $79.95/month," & vbCrLf & _
                           "--100% money-back, 30 day guarantee," & vbCrLf & _
                           "--Month-to-month (no contract or commitment).", , "Thank you discount")
                    intstep = 1370
                    System.Diagnostics.Process.Start("http://store.vendor.example/SearchResults.asp?Cat=3")
                    intstep = 1375
                Case "START_HERE_ITEM"
                    intstep = 1380
                    ' Order matters: strURLVideo is a shared global that must be set before
                    ' SHOWBRVIDEO is raised, so the event's handler can read it.
                    strURLVideo = "http://www.vendor.example"
                    intstep = 1385
                    RaiseEvent frmTransmitNET2(0, "SHOWBRVIDEO", "")
                    intstep = 1390

            End Select
        Catch ex As Exception
            intstep = 1395
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeBR.BREXPLORERBAR_ItemClick " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 1400
        End Try
    End Sub

    ''' <summary>
    ''' The options button uses the same account guard as the other buttons and then sends
    ''' "BRMATCHOPTIONS" to the frmTransmitNET2 handler.
    ''' </summary>
    Private Sub cmdBRSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBRSetup.Click
        Dim intstep As Integer = 1405
        Try
            intstep = 1410
            If bolisaccountloaded = False Then
                intstep = 1415
                MessageBox.Show("Please select an Account.")
                intstep = 1420
                Exit Sub
            End If

            intstep = 1430
            ' As with the other buttons, the options screen itself is opened by whatever handles
            ' this event, not by this form.
            RaiseEvent frmTransmitNET2(0, "BRMATCHOPTIONS", "")
            intstep = 1435
            intstep = 1440
        Catch ex As Exception
            intstep = 1445
            MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmHomeBR.cmdBRSetup_Click " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
            intstep = 1450
        End Try
    End Sub

End Class
