Imports ADODB
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinExplorerBar

Partial Friend Class frmManualMatchingNET
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the bank grid layout by column name, so every column named here must be in the bound
    ''' data or the lookup fails. Blocks run in order and later ones win: custom code 324 hides
    ''' Text1 and CheckNumber even when the no-type/no-site branch showed Text1, and
    ''' SystemCustomCode 242 shows Site whatever the site settings say.
    ''' </summary>
    Private Sub ugBankGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugBankGrid.InitializeLayout
1095:
        ' Any failure in the layout steps skips all the steps after it and reports through a
        ' message box. Err.Erl gives the last numbered label reached, so each label must stay
        ' unique for the reported line to point at the right step.
        Try
            'format grid
1100:       ugBankGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
1105:       ugBankGrid.DisplayLayout.Override.GroupByColumnsHidden = Infragistics.Win.DefaultableBoolean.True
1110:       ugBankGrid.DisplayLayout.GroupByBox.Hidden = True
1115:       ugBankGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
1120:       ugBankGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
1125:       ugBankGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
1130:       ugBankGrid.DisplayLayout.Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
1135:       ugBankGrid.DisplayLayout.Override.ActiveRowAppearance.Reset()
1140:       ugBankGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
1145:       ugBankGrid.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False
            'If the system is set NOT to show the filter row...
1150:       If rsttblSystemPersistent.Fields("fldSysPersBoolean01").Value = False Then
1155:           ugBankGrid.DisplayLayout.Override.FilterUIProvider = UltraGridFilterUIProvider2
1160:           ugBankGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.HeaderIcons
            Else
                'Display the filter row...
1165:           ugBankGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
1170:           ugBankGrid.DisplayLayout.Override.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.DropDownList
1175:
            End If

1180:       ugBankGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
1185:       ugBankGrid.DisplayLayout.Bands(0).Columns("Date").Format = "d"
1190:       ugBankGrid.DisplayLayout.Bands(0).Columns("Date").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
1195:       ugBankGrid.DisplayLayout.Bands(0).Columns("CheckNumber").Header.Caption = "Check"
1200:       ugBankGrid.DisplayLayout.Bands(0).Columns("CheckNumber").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
1205:       ugBankGrid.DisplayLayout.Bands(0).Columns("RecStmtCat").Hidden = True
1210:       ugBankGrid.DisplayLayout.Bands(0).Columns("RecStmtCat").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1215:       ugBankGrid.DisplayLayout.Bands(0).Columns("recordtype").Hidden = True
1220:       ugBankGrid.DisplayLayout.Bands(0).Columns("recordtype").Header.Caption = "Record Type"
1225:       ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = True
1230:       ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = True
1235:       ugBankGrid.DisplayLayout.Bands(0).Columns("Description").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
1240:       ugBankGrid.DisplayLayout.Bands(0).Columns("Amount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
1245:       ugBankGrid.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
1250:       ugBankGrid.DisplayLayout.Bands(0).Columns("Text2").Hidden = True
1255:       ugBankGrid.DisplayLayout.Bands(0).Columns("Text3").Hidden = True
1260:       ugBankGrid.DisplayLayout.Bands(0).Columns("Text4").Hidden = True
1265:       ugBankGrid.DisplayLayout.Bands(0).Columns("Text5").Hidden = True
1270:       ugBankGrid.DisplayLayout.Bands(0).Columns("BAI").Hidden = True
1275:       ugBankGrid.DisplayLayout.Bands(0).Columns("bankorgl").Hidden = True
1280:       ugBankGrid.DisplayLayout.Bands(0).Columns("bankorgl").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1285:       ugBankGrid.DisplayLayout.Bands(0).Columns("Audit").Hidden = True
1290:       ugBankGrid.DisplayLayout.Bands(0).Columns("MatchStatus").Hidden = True
1295:       ugBankGrid.DisplayLayout.Bands(0).Columns("MatchStatus").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1300:       ugBankGrid.DisplayLayout.Bands(0).Columns("Period").Hidden = True
1305:       ugBankGrid.DisplayLayout.Bands(0).Columns("Period").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1310:       ugBankGrid.DisplayLayout.Bands(0).Columns("PeriodMatch").Hidden = True
1315:       ugBankGrid.DisplayLayout.Bands(0).Columns("PeriodMatch").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1320:       ugBankGrid.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
1325:       ugBankGrid.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record Number"
1330:       ugBankGrid.DisplayLayout.Bands(0).Columns("amountreport").Hidden = True
1335:       ugBankGrid.DisplayLayout.Bands(0).Columns("amountreport").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1340:       ugBankGrid.DisplayLayout.Bands(0).Columns("recrunlog").Hidden = True
1345:       ugBankGrid.DisplayLayout.Bands(0).Columns("recrunlog").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1350:       ugBankGrid.DisplayLayout.Bands(0).Columns("amountgross").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1355:       ugBankGrid.DisplayLayout.Bands(0).Columns("amountgross").Hidden = True
1360:       ugBankGrid.DisplayLayout.Bands(0).Columns("dtperiod").Hidden = True
1365:       ugBankGrid.DisplayLayout.Bands(0).Columns("dtperiod").Header.Caption = "Period"
1370:       ugBankGrid.DisplayLayout.Bands(0).Columns("Matchto").Hidden = True
1375:       ugBankGrid.DisplayLayout.Bands(0).Columns("Matchto").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1380:       ugBankGrid.DisplayLayout.Bands(0).Columns("Date2").Hidden = True
1385:       ugBankGrid.DisplayLayout.Bands(0).Columns("Date2").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1390:       ugBankGrid.DisplayLayout.Bands(0).Columns("userdesc").Hidden = True
1395:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldOrigin").Hidden = True
1400:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldOrigin").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1405:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldStatus").Hidden = True
1410:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldStatus").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1415:       ugBankGrid.DisplayLayout.Bands(0).Columns("ImportNo").Hidden = True
1420:       ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Header.Caption = "Site A/N"
1425:       ugBankGrid.DisplayLayout.Bands(0).Columns("Audit").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1430:       ugBankGrid.DisplayLayout.Bands(0).Columns("userdesc").Header.Caption = "Follow_up"
1435:       ugBankGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
1440:       ugBankGrid.DisplayLayout.Bands(0).SortedColumns.Add("Date", False, False)
1445:       ugBankGrid.DisplayLayout.Bands(0).Columns("Description").Width = 150
1450:       ugBankGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
1455:       ugBankGrid.Text = "Unmatched Bank"
1460:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Header.Caption = "Absolute_Amt"
1465:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Hidden = True
1470:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Format = "c"
1475:       ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
1480:       ugBankGrid.DisplayLayout.Bands(0).Columns("Text1").Hidden = True
            'If Type is on...
1485:       If bolTypesOn_Off = True Then
1490:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text5").Header.Caption = "Record_Type_Description"
1495:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text5").Hidden = False
1500:
            End If
            'If site is on...
1505:       If bolSitesOn_Off = True Then
1510:           If bolSiteAN_orNUM = True Then
1515:               ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = True
1520:               ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = False
1525:
                Else
1530:               ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = False
1535:               ugBankGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = True
1540:
                End If
1545:
            End If
1550:       If bolTypesOn_Off = False And bolSitesOn_Off = False Then
1555:           ugBankGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Hidden = False
1560:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text1").Hidden = False
1565:
            End If
1570:       If intcustomcode = 324 Then
1575:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text3").Hidden = False
                'Show the count of days that an outstanding bank item was on the GL. (TEXT3).
1580:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Days Open"
1585:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text1").Hidden = True
1590:           ugBankGrid.DisplayLayout.Bands(0).Columns("CheckNumber").Hidden = True
1595:
            End If

1600:       If rsttblSystemPersistent.Fields("SystemCustomCode").Value = 242 Then
1605:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text2").Header.Caption = "Trans_Type"
1610:           ugBankGrid.DisplayLayout.Bands(0).Columns("Text2").Hidden = False
1615:           ugBankGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = False
1620:

            End If
1625:
        Catch ex As Exception
1630:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ugBankGrid_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1635:
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the selected GL count, the GL total and the bank-minus-GL difference on every
    ''' selection change. No selection sets the GL total to 0, so the difference equals the bank
    ''' amount. One row is read directly and more than one row is summed. EnableButtons runs last so
    ''' it sees the updated totals.
    ''' </summary>
    Private Sub ugGLGrid_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles ugGLGrid.AfterSelectChange
        ' ugGridRow holds one selected GL row at a time. The loop reuses it for each index from 0
        ' up to Selected.Rows.Count - 1, and the single-row branch reuses it for index 0. The
        ' running total and counter are not declared in this method, so the loop resets both to 0
        ' before summing. With one row, or with no row, dblGLSelectedRowAmounts is left unchanged
        ' and PVCurrencyGL is set directly. The Amount cell value and the row count are converted
        ' implicitly when they are added to a Double and assigned to Text.
        Dim ugGridRow As Infragistics.Win.UltraWinGrid.UltraGridRow
1640:
        ' A failure here leaves the GL total and difference at their earlier values, and
        ' EnableButtons is not called.
        Try
1645:

1650:       txtSelectedCountGL.Text = ugGLGrid.Selected.Rows.Count
1655:       If ugGLGrid.Selected.Rows.Count > 0 Then
1660:           If ugGLGrid.Selected.Rows.Count > 1 Then
1665:               dblGLSelectedRowAmounts = 0
1670:               intGLSelectedRowCounter = 0
1675:
                ' Sums Amount over every selected row, so it relies on Amount being a numeric cell
                ' in the GL grid. Rows of 100.00 and -25.50 give 74.50, and with a bank amount of
                ' 80.00 the difference becomes 5.50.
                While Not intGLSelectedRowCounter = ugGLGrid.Selected.Rows.Count
1680:               ugGridRow = ugGLGrid.Selected.Rows(intGLSelectedRowCounter)
1685:               dblGLSelectedRowAmounts = dblGLSelectedRowAmounts + ugGridRow.Cells("Amount").Value
1690:               intGLSelectedRowCounter = intGLSelectedRowCounter + 1
1695:
                End While


1700:           PVCurrencyGL.Value = dblGLSelectedRowAmounts
1705:
            Else
1710:           ugGridRow = ugGLGrid.Selected.Rows(0)
1715:           PVCurrencyGL.Value = ugGridRow.Cells("Amount").Value
1720:
            End If
1725:
        Else
1730:       PVCurrencyGL.Value = 0
1735:
        End If
1740:   PVCurrencyDiff.Value = PVCurrencyBank.Value - PVCurrencyGL.Value

1745:   EnableButtons()

1750:
        Catch ex As Exception
1755:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmManualMatchingNET.ugGLGrid_AfterSelectChange " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
1760:
        End Try
    End Sub

End Class
