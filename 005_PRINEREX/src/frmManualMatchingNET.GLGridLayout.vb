' Sets up the unmatched G/L grid, exports it to a spreadsheet and turns the three match buttons on
' or off. The grid layout handler runs when the grid lays out its columns. It reads flags from
' rsttblSystemPersistent, the custom codes and the types and sites switches to decide which
' columns show and what they are called. EnableButtons compares the selections in ugGLGrid and
' ugBankGrid with the PVCurrencyBank and PVCurrencyGL values. Each method catches its own errors
' and shows them in one message box framed by strGlobalErrorString and strGlobalErrorStringEnd, so
' a failure is reported rather than passed to the caller.
Partial Friend Class frmManualMatchingNET
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Makes the grid read-only, with no deletes, no group-by and whole-row selection, sorted
   ''' ascending by Date. Columns excluded from the column chooser cannot be brought back by the
   ''' user, while the other hidden ones can. The steps run in order, and later blocks override
   ''' earlier ones. For example, with custom code 241 and sites on with bolSiteAN_orNUM False,
   ''' SiteAN is first shown as "Company" and then hidden again in favour of Site. fldAbsoluteAmount
   ''' and Text1 show only when both switches are off, and code 324 then hides Text1 again. Any
   ''' exception skips all remaining steps.
   ''' </summary>
   Private Sub ugGLGrid_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugGLGrid.InitializeLayout
1765: Try
1770:    ugGLGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
1775:    ugGLGrid.DisplayLayout.Override.GroupByColumnsHidden = Infragistics.Win.DefaultableBoolean.True
1780:    ugGLGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
1785:    ugGLGrid.DisplayLayout.GroupByBox.Hidden = True
1790:    ugGLGrid.DisplayLayout.Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
1795:    ugGLGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
1800:    ugGLGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
1805:    ugGLGrid.DisplayLayout.Override.ActiveRowAppearance.Reset()
1810:    ugGLGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
1815:    ugGLGrid.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False

1820:    If rsttblSystemPersistent.Fields("fldSysPersBoolean01").Value = False Then
1825:       ugGLGrid.DisplayLayout.Override.FilterUIProvider = UltraGridFilterUIProvider1
           ' When the persistent flag is False, header icons with UltraGridFilterUIProvider1
           ' replace the filter row set earlier. The other branch sets the filter row again with
           ' editable operand boxes. Row filtering is turned on after either branch.
           ugGLGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.HeaderIcons
1830:    Else
1835:       ugGLGrid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
1840:       ugGLGrid.DisplayLayout.Override.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.Edit
1845:    End If

1850:    ugGLGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True

1855:    ugGLGrid.DisplayLayout.Bands(0).Columns("Date").Format = "d"
1860:    ugGLGrid.DisplayLayout.Bands(0).Columns("Date").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
1865:    ugGLGrid.DisplayLayout.Bands(0).Columns("CheckNumber").Header.Caption = "Check"
1870:    ugGLGrid.DisplayLayout.Bands(0).Columns("CheckNumber").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
1875:    ugGLGrid.DisplayLayout.Bands(0).Columns("RecStmtCat").Hidden = True
1880:    ugGLGrid.DisplayLayout.Bands(0).Columns("recstmtcat").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1885:    ugGLGrid.DisplayLayout.Bands(0).Columns("recordtype").Hidden = True
1890:    ugGLGrid.DisplayLayout.Bands(0).Columns("recordtype").Header.Caption = "Record Type"
1895:    ugGLGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = True
1900:    ugGLGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = True
1905:    ugGLGrid.DisplayLayout.Bands(0).Columns("Description").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
1910:    ugGLGrid.DisplayLayout.Bands(0).Columns("Amount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
1915:    ugGLGrid.DisplayLayout.Bands(0).Columns("Amount").Format = "c"
1920:    ugGLGrid.DisplayLayout.Bands(0).Columns("Text2").Hidden = True
1925:    ugGLGrid.DisplayLayout.Bands(0).Columns("Text3").Hidden = True
1930:    ugGLGrid.DisplayLayout.Bands(0).Columns("Text4").Hidden = True
1935:    ugGLGrid.DisplayLayout.Bands(0).Columns("Text5").Hidden = True
1940:    ugGLGrid.DisplayLayout.Bands(0).Columns("BAI").Hidden = True
1945:    ugGLGrid.DisplayLayout.Bands(0).Columns("bankorgl").Hidden = True
1950:    ugGLGrid.DisplayLayout.Bands(0).Columns("bankorgl").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1955:    ugGLGrid.DisplayLayout.Bands(0).Columns("Audit").Hidden = True
1960:    ugGLGrid.DisplayLayout.Bands(0).Columns("MatchStatus").Hidden = True
1965:    ugGLGrid.DisplayLayout.Bands(0).Columns("MatchStatus").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1970:    ugGLGrid.DisplayLayout.Bands(0).Columns("Period").Hidden = True
1975:    ugGLGrid.DisplayLayout.Bands(0).Columns("Period").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1980:    ugGLGrid.DisplayLayout.Bands(0).Columns("PeriodMatch").Hidden = True
1985:    ugGLGrid.DisplayLayout.Bands(0).Columns("PeriodMatch").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
1990:    ugGLGrid.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
1995:    ugGLGrid.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record Number"
2000:    ugGLGrid.DisplayLayout.Bands(0).Columns("amountreport").Hidden = True
2005:    ugGLGrid.DisplayLayout.Bands(0).Columns("amountreport").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
2010:    ugGLGrid.DisplayLayout.Bands(0).Columns("recrunlog").Hidden = True
2015:    ugGLGrid.DisplayLayout.Bands(0).Columns("recrunlog").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
2020:    ugGLGrid.DisplayLayout.Bands(0).Columns("amountgross").Hidden = True
2025:    ugGLGrid.DisplayLayout.Bands(0).Columns("amountgross").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
2030:    ugGLGrid.DisplayLayout.Bands(0).Columns("dtperiod").Hidden = True
2035:    ugGLGrid.DisplayLayout.Bands(0).Columns("dtperiod").Header.Caption = "Period"
2040:    ugGLGrid.DisplayLayout.Bands(0).Columns("Matchto").Hidden = True
2045:    ugGLGrid.DisplayLayout.Bands(0).Columns("Date2").Hidden = True
2050:    ugGLGrid.DisplayLayout.Bands(0).Columns("Date2").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
2055:    ugGLGrid.DisplayLayout.Bands(0).Columns("userdesc").Hidden = True
2060:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldOrigin").Hidden = True
2065:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldOrigin").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
2070:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldStatus").Hidden = True
2075:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldStatus").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
2080:    ugGLGrid.DisplayLayout.Bands(0).Columns("ImportNo").Hidden = True
2085:    ugGLGrid.DisplayLayout.Bands(0).Columns("SiteAN").Header.Caption = "Site A/N"
2090:    ugGLGrid.DisplayLayout.Bands(0).Columns("Audit").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
2095:    ugGLGrid.DisplayLayout.Bands(0).Columns("userdesc").Header.Caption = "Follow_up"

2100:    If intSystemCustomCode = 241 Then
2105:       ugGLGrid.DisplayLayout.Bands(0).Columns("Date2").Header.Caption = "Liability_Date"
2110:       ugGLGrid.DisplayLayout.Bands(0).Columns("Date2").Hidden = False
2115:       ugGLGrid.DisplayLayout.Bands(0).Columns("Date2").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.False
2120:       ugGLGrid.DisplayLayout.Bands(0).Columns("SiteAN").Header.Caption = "Company"
2125:       ugGLGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = False
2130:       ugGLGrid.DisplayLayout.Bands(0).Columns("SiteAN").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.False
2135:    End If

         '-- Total Display changes
2140:    ugGLGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
2145:    ugGLGrid.DisplayLayout.Bands(0).SortedColumns.Add("Date", False, False)
2150:    ugGLGrid.DisplayLayout.Bands(0).Columns("Description").Width = 150
2155:    ugGLGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
2160:    ugGLGrid.Text = "Unmatched G/L"

2165:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Header.Caption = "Absolute_Amt"
2170:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Hidden = True
2175:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Format = "c"
2180:    ugGLGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
2185:    ugGLGrid.DisplayLayout.Bands(0).Columns("Text1").Hidden = True
2190:    If bolTypesOn_Off = True Then
2195:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text5").Header.Caption = "Record_Type_Description"
2200:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text5").Hidden = False
2205:    End If
2210:    If bolSitesOn_Off = True Then
2215:       If bolSiteAN_orNUM = True Then
2220:          ugGLGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = True
2225:          ugGLGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = False
2230:       Else
2235:          ugGLGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = False
2240:          ugGLGrid.DisplayLayout.Bands(0).Columns("SiteAN").Hidden = True
2245:       End If
2250:    End If
2255:    If (bolTypesOn_Off = False And bolSitesOn_Off = False) Then
2260:       ugGLGrid.DisplayLayout.Bands(0).Columns("fldAbsoluteAmount").Hidden = False
2265:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text1").Hidden = False
2270:    End If

2275:    If intcustomcode = 324 Then
2280:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text3").Hidden = False
2285:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text3").Header.Caption = "Days Open"
2290:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text1").Hidden = True
2295:       ugGLGrid.DisplayLayout.Bands(0).Columns("CheckNumber").Hidden = True
2300:    End If

2305:    If rsttblSystemPersistent.Fields!SystemCustomCode.Value = 242 Then
2310:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text2").Header.Caption = "Trans_Type"
2315:       ugGLGrid.DisplayLayout.Bands(0).Columns("Text2").Hidden = False
2320:       ugGLGrid.DisplayLayout.Bands(0).Columns("Site").Hidden = False
2325:    End If

2330: Catch ex As Exception
2335:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
         "PRINEREX.frmManualMatchingNET.ugGLGrid_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2340: End Try

   End Sub
   ''' <summary>
   ''' Exports the G/L grid to Unmatched_GL_ plus today's date as yyyyMMdd plus .xls, then opens it.
   ''' A second export on the same day writes to the same path. The remote path adds "\Reports\"
   ''' itself. The local path appends "Reports\" directly, so globalstrdefaultdirVB must end with a
   ''' separator. The inner catch shows the file location only when Err.Number is 5. Any other error
   ''' from the export or the open is passed on from there to the outer handler, which shows it.
   ''' </summary>
   Private Sub btnToolStripExcelGL_Click(sender As System.Object, e As System.EventArgs) Handles btnToolStripExcelGL.Click
2345: Try
2350:    Try
2355:       If boluseRemoteReportsDirectories = True Then
               ' unmatched G/L
2360:          UltraGridExcelExporter1.Export(Me.ugGLGrid, strRemoteReportsDirectory & "\Reports\Unmatched_GL_" & Format(Date.Today(), "yyyyMMdd") & ".xls")
2365:          System.Diagnostics.Process.Start(strRemoteReportsDirectory & "\Reports\Unmatched_GL_" & Format(Date.Today(), "yyyyMMdd") & ".xls")
2370:       Else
               ' unmatched G/L
2375:          UltraGridExcelExporter1.Export(Me.ugGLGrid, globalstrdefaultdirVB & "Reports\Unmatched_GL_" & Format(Date.Today(), "yyyyMMdd") & ".xls")
2380:          System.Diagnostics.Process.Start(globalstrdefaultdirVB & "Reports\Unmatched_GL_" & Format(Date.Today(), "yyyyMMdd") & ".xls")
2385:       End If
2390:    Catch exFile As Exception
2395:       If Err.Number = 5 Then
2400:          If boluseRemoteReportsDirectories = True Then
2405:             MessageBox.Show("It appears you do not have the appropriate software to open the Excel file.  " & _
                                  "Your export file can be found at: " & strRemoteReportsDirectory & "\Reports\Unmatched_GL_" & Format(Date.Today(), "yyyyMMdd") & ".xls", "Error Opening File")
2410:          Else
2415:             MessageBox.Show("It appears you do not have the appropriate software to open the Excel file.  " & _
                                  "Your export file can be found at: " & globalstrdefaultdirVB & "Reports\Unmatched_GL_" & Format(Date.Today(), "yyyyMMdd") & ".xls", "Error Opening File")
2420:          End If
            Else
               ' A rethrow keeps the original exception, so the outer message box reports its
               ' description and number. The check cannot tell whether Export or Process.Start
               ' raised the error. A code of 5 from either call gets the same message with the
               ' file path.
               Throw
2425:       End If
2430:    End Try
2435: Catch ex As Exception
2440:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
         "PRINEREX.frmManualMatchingNET.btnToolStripExcelGL_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2445: End Try

   End Sub
   ''' <summary>
   ''' Shows each grid's selected-row count in a text box and then sets the three match buttons from
   ''' those counts and the current PVCurrencyBank and PVCurrencyGL values. It computes neither
   ''' value itself, so they must be up to date before the call. The count tests read the text boxes
   ''' back and depend on Visual Basic turning the text into a number for the &gt;= 2 comparison.
   ''' Example: with PVCurrencyBank at 0 and only one bank row selected, cmdMatchBank stays off.
   ''' With both values at 250, one bank row and three G/L rows selected, only cmdMatchBanktoGL
   ''' turns on.
   ''' </summary>
   Public Sub EnableButtons()
2450: Try
2455:    txtSelectedCountGL.Text = ugGLGrid.Selected.Rows.Count
2460:    txtSelectedCountBank.Text = ugBankGrid.Selected.Rows.Count
2465:    If PVCurrencyBank.Value = 0 And txtSelectedCountBank.Text >= 2 Then
2470:       cmdMatchBank.Enabled = True
2475:    Else
2480:       cmdMatchBank.Enabled = False
2485:    End If
2490:    If PVCurrencyGL.Value = 0 And txtSelectedCountGL.Text >= 2 Then
2495:       cmdMatchGL.Enabled = True
2500:    Else
2505:       cmdMatchGL.Enabled = False
2510:    End If
2515:    If PVCurrencyBank.Value = PVCurrencyGL.Value And ugBankGrid.Selected.Rows.Count > 0 And ugGLGrid.Selected.Rows.Count > 0 Then
2520:       cmdMatchBanktoGL.Enabled = True
2525:    Else
2530:       cmdMatchBanktoGL.Enabled = False
2535:    End If
2540: Catch ex As Exception
2545:    MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & _
         "PRINEREX.frmManualMatchingNET.EnableButtons " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2550: End Try

   End Sub

End Class
