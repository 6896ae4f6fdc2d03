' Handles menu clicks on the main user control. Each handler does one of three things: raises
' frmMainEvent2 with a command string for the hosting code to act on, sets strrptnamefrmmainNET
' and calls SHOWRPTS, or opens a document or web page through Process.Start. Which help and
' ordering pages open depends on shared state set elsewhere: intSystemBRBAFSetting,
' bolTransmittingwithACHorPosPay and, for ordering, rsttblSystemPersistent. Every handler wraps
' its work in the same Try/Catch, which shows strGlobalErrorString, the procedure name,
' Err.Description, Err.Number and Err.Erl, then strGlobalErrorStringEnd, so no exception leaves a
' click handler. Err.Erl reports the numeric labels in front of the statements, so keep them when
' editing.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Forwards the click to the host as command MNUTRANSMITOPTIONS and does no work of its own, so
    ''' the resulting behaviour depends entirely on what handles frmMainEvent2; every raise in this
    ''' class passes 0 first and an empty string last.
    ''' </summary>
    Private Sub TransmitOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmitOptionsToolStripMenuItem.Click
14680:  Try
14685:      RaiseEvent frmMainEvent2(0, "MNUTRANSMITOPTIONS", "")
14690:
        Catch excEx As System.Exception
14695:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.TransmitOptionsToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14700:
        End Try
    End Sub

    ''' <summary>
    ''' Picks a help index page from intSystemBRBAFSetting and opens it with Process.Start, which
    ''' hands the web address to the system's default handler rather than to a named program.
    ''' </summary>
    Private Sub HelpTopicsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpTopicsToolStripMenuItem.Click
14705:  Try
14710:      Select Case intSystemBRBAFSetting
                ' Setting 0 opens the ACH help index, the same page used by Case Else.
                Case 0
14715:              System.Diagnostics.Process.Start("http://www.vendor.example/Help5ACH/index.html")
14720:
                ' Setting 1 opens the bank reconciliation help index.
                Case 1
14725:              System.Diagnostics.Process.Start("http://www.vendor.example/Help5BankRec/index.html")
14730:
                ' Setting 2 splits on bolTransmittingwithACHorPosPay: True gives the ACH help
                ' index and False gives the PosPay one, so setting 2 with the flag False opens
                ' PosPay help.
                Case 2
14735:              If bolTransmittingwithACHorPosPay = True Then
14740:                  System.Diagnostics.Process.Start("http://www.vendor.example/Help5ACH/index.html")
14745:
                    Else
14750:                  System.Diagnostics.Process.Start("http://www.vendor.example/Help5PosPay/index.html")
14755:
                    End If
14760:
                ' Any value other than 0, 1 or 2 falls back to the ACH help index, so an
                ' unexpected setting still opens a page instead of raising an error.
                Case Else
14765:              System.Diagnostics.Process.Start("http://www.vendor.example/Help5ACH/index.html")
14770:
            End Select
14775:
        Catch excEx As System.Exception
14780:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.HelpTopicsToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14785:
        End Try
    End Sub

    ''' <summary>
    ''' Opens the universal PDF manual from the web by starting iexplore.exe with the address as its
    ''' argument, instead of using the default handler; if that program cannot be started, the
    ''' exception ends in the catch block message.
    ''' </summary>
    Private Sub UserManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserManualToolStripMenuItem.Click
14790:  Try
14795:      System.Diagnostics.Process.Start("iexplore.exe", "http://www.vendor.example/Help_ACH_Universal/ACHUniversal.pdf")
14800:
        Catch excEx As System.Exception
14805:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.UserManualToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14810:
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUHELPENTERLICENSECODES to the host; no license logic runs in this handler.
    ''' </summary>
    Private Sub EnterLicenseCodesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterLicenseCodesToolStripMenuItem1.Click
14815:  Try
14820:      RaiseEvent frmMainEvent2(0, "MNUHELPENTERLICENSECODES", "")
14825:
        Catch excEx As System.Exception
14830:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.EnterLicenseCodesToolStripMenuItem1_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14835:
        End Try
    End Sub

    ''' <summary>
    ''' Chooses one ordering-page address in strFilepath and opens it with a single Process.Start
    ''' after the Select, so each branch only assigns the address.
    ''' </summary>
    Private Sub OrderingInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderingInformationToolStripMenuItem.Click
        ' Every path through the nested Select assigns this before Process.Start reads it, and any
        ' new branch must assign it too.
        Dim strFilepath As String

14840:  Try
14845:
14850:      Select Case intSystemBRBAFSetting
                ' Setting 1 opens the cash management software page. There is no Case 0 here, so
                ' setting 0 goes to Case Else, unlike the help handler, where 0 has its own
                ' branch.
                Case 1
14855:              strFilepath = "http://www.vendor.example/Cash-Management-Software.html"
14860:
                ' Setting 2 with bolTransmittingwithACHorPosPay True opens the ACH pricing page.
                ' With the flag False, the page depends on fldbankcode in rsttblSystemPersistent,
                ' read only when its State is 1; that read also overwrites the shared
                ' intGFBankCode as a side effect of the click.
                Case 2
14865:              If bolTransmittingwithACHorPosPay = True Then
14870:                  strFilepath = "http://www.vendor.example/ACH-NACHA-Pricing.html"
14875:
                    Else 'Targetpay
14880:                  If rsttblSystemPersistent.State <> 1 Then
14885:                      strFilepath = "http://www.vendor.example/compare4.html"
14890:
                        Else
14895:                      intGFBankCode = rsttblSystemPersistent.Fields("fldbankcode").Value
14900:                      Select Case intGFBankCode
                                ' Bank code 0 gives the same comparison page as the State-not-1
                                ' path and Case Else, so only codes 875 and 877 change the result.
                                Case 0
14905:                              strFilepath = "http://www.vendor.example/compare4.html"
14910:
                                ' Codes 875 and 877 share a dedicated page. For example, setting
                                ' 2, flag False, State 1 and fldbankcode 877 opens this page,
                                ' while code 876 falls to Case Else.
                                Case 875, 877
14915:                              strFilepath = "http://vendor.example/zserver87514649352491113.aspx"
14920:
                                Case Else 'all other banks or no selection have not switched to
14925:                              strFilepath = "http://www.vendor.example/compare4.html"
14930:
                            End Select
                        End If
14935:
                    End If
14940:
                ' Setting 0, and any value besides 1 and 2, opens the online store front page.
                Case Else
14945:              strFilepath = "http://store.vendor.example/"
14950:
            End Select
14955:      System.Diagnostics.Process.Start(strFilepath)
14960:
        Catch excEx As System.Exception
14965:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.OrderingInformationToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
14970:
        End Try
    End Sub

    ''' <summary>
    ''' Prefers a local EULA.PDF in the folder held by strapppath, opened by its associated program;
    ''' when File.Exists returns False, the EULA web page opens instead.
    ''' </summary>
    Private Sub LicenseAgreementEULAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseAgreementEULAToolStripMenuItem.Click
        ' Only the local path is stored here; the web fallback passes its address straight to
        ' Process.Start.
        Dim strFilepath As String

14975:  Try
14980:
14985:      strFilepath = strapppath & "\EULA.PDF"
14990:      If System.IO.File.Exists(strFilepath) = True Then
14995:          System.Diagnostics.Process.Start(strFilepath)
15000:
            Else
15005:          System.Diagnostics.Process.Start("http://www.vendor.example/EULA.html")
15010:
            End If
15015:
        Catch excEx As System.Exception
15020:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.LicenseAgreementEULAToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15025:
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUHELPABOUT to the host; this class shows nothing itself.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
15030:  Try
15035:      RaiseEvent frmMainEvent2(0, "MNUHELPABOUT", "")
15040:
        Catch excEx As System.Exception
15045:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.AboutToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15050:
        End Try
    End Sub

    ''' <summary>
    ''' Shows the MULTORIGACCTS report. The name goes into the shared strrptnamefrmmainNET before
    ''' the argumentless SHOWRPTS call, so that call sees the new value and the assignment must stay
    ''' first.
    ''' </summary>
    Private Sub EditListingToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditListingToolStripMenuItem2.Click
15055:  Try
15060:      strrptnamefrmmainNET = "MULTORIGACCTS"
15065:      SHOWRPTS()
15070:
        Catch excEx As System.Exception
15075:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.EditListingToolStripMenuItem2_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15080:
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUEDITTXPADDNEW. AddNewToolStripMenuItem2_Click has a near-identical name but raises
    ''' a different command, so the two handlers must not be swapped when menus are edited.
    ''' </summary>
    Private Sub AddNewToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem1.Click
15085:  Try
15090:      RaiseEvent frmMainEvent2(0, "MNUEDITTXPADDNEW", "")
15095:
        Catch excEx As System.Exception
15100:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.AddNewToolStripMenuItem1_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15105:
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUEDITMULTORIGACCTADDNEW, the add-new command beside the MULTORIGACCTS listing
    ''' opened by EditListingToolStripMenuItem2_Click.
    ''' </summary>
    Private Sub AddNewToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem2.Click
15110:  Try
15115:      RaiseEvent frmMainEvent2(0, "MNUEDITMULTORIGACCTADDNEW", "")
15120:
        Catch excEx As System.Exception
15125:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.AddNewToolStripMenuItem2_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15130:
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the shared bolUseBankRecNET before testing it, so after any click that field holds
    ''' True for other code that reads it; the handler then calls ShowBankRecManualMatching.
    ''' </summary>
    Private Sub ManualMatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualMatchingToolStripMenuItem.Click
15135:  Try
15140:      bolUseBankRecNET = True
15145:      If bolUseBankRecNET = False Then
15150:          RaiseEvent frmMainEvent2(0, "MNUMATCHINGMANUALMATCHING", "")
15155:
            Else
15160:          Call ShowBankRecManualMatching()
15165:
            End If
15170:
        Catch excEx As System.Exception
15175:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.ManualMatchingToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15180:
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUMATCHINGSYSTEMMATCHING; the matching itself runs wherever frmMainEvent2 is
    ''' handled, not here.
    ''' </summary>
    Private Sub SystemMatchingAutomaticTransactionMatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemMatchingAutomaticTransactionMatchingToolStripMenuItem.Click
15185:  Try
15190:      RaiseEvent frmMainEvent2(0, "MNUMATCHINGSYSTEMMATCHING", "")
15195:
        Catch excEx As System.Exception
15200:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.SystemMatchingAutomaticTransactionMatchingToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15205:
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUMATCHINGHISTORICAL to the host with the same fixed 0 and empty-string arguments.
    ''' </summary>
    Private Sub MatchHistoricalRecordsToTheReserveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchHistoricalRecordsToTheReserveToolStripMenuItem.Click
15210:  Try
15215:      RaiseEvent frmMainEvent2(0, "MNUMATCHINGHISTORICAL", "")
15220:
        Catch excEx As System.Exception
15225:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.MatchHistoricalRecordsToTheReserveToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15230:
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same report path as the listing handler: it sets the report name UNMATCHRECS in
    ''' strrptnamefrmmainNET before calling SHOWRPTS.
    ''' </summary>
    Private Sub UnmatchRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnmatchRecordsToolStripMenuItem.Click
15235:  Try
15240:      strrptnamefrmmainNET = "UNMATCHRECS"
15245:      SHOWRPTS()
15250:
        Catch excEx As System.Exception
15255:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.UnmatchRecordsToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15260:
        End Try
    End Sub

    ''' <summary>
    ''' Raises MNUSITESSITESETUP to the host.
    ''' </summary>
    Private Sub SiteSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteSetupToolStripMenuItem.Click
15265:  Try
15270:      RaiseEvent frmMainEvent2(0, "MNUSITESSITESETUP", "")
15275:
        Catch excEx As System.Exception
15280:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.SiteSetupToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15285:
        End Try
    End Sub

    ''' <summary>
    ''' Raises CIMSelection1. The three Selection handlers differ only in the trailing digit of the
    ''' command string, which is all the host has to tell them apart.
    ''' </summary>
    Private Sub Selection1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection1ToolStripMenuItem.Click
15290:  Try
15295:      RaiseEvent frmMainEvent2(0, "CIMSelection1", "")
15300:
        Catch excEx As System.Exception
15305:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.Selection1ToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15310:
        End Try
    End Sub

    ''' <summary>
    ''' Raises CIMSelection2, written in mixed case unlike the upper-case MNU commands, so a host
    ''' that compares strings by case must use this exact form.
    ''' </summary>
    Private Sub Selection2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection2ToolStripMenuItem.Click
15315:  Try
15320:      RaiseEvent frmMainEvent2(0, "CIMSelection2", "")
15325:
        Catch excEx As System.Exception
15330:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.Selection2ToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15335:
        End Try
    End Sub

    ''' <summary>
    ''' Raises CIMSelection3; a further selection needs its own handler here plus a matching command
    ''' where frmMainEvent2 is handled.
    ''' </summary>
    Private Sub Selection3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection3ToolStripMenuItem.Click
15340:  Try
15345:      RaiseEvent frmMainEvent2(0, "CIMSelection3", "")
15350:
        Catch excEx As System.Exception
15355:      MsgBox(strGlobalErrorString & vbNewLine & _
               "Procedure: " & "PRINEREX.frmMainNET.Selection3ToolStripMenuItem_Click " & vbNewLine & _
               Err.Description & vbNewLine & _
               "Error Number: " & Err.Number & vbNewLine & _
               "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15360:
        End Try
    End Sub

End Class
