' Menu click handlers that pass the user's choice on instead of doing the work themselves.
' Eighteen of the handlers raise frmMainEvent2 with a fixed code string, "CIMSelection4" through
' "CIMSelection20" or "MNUEDITTRANSFERSCORPACCTADD", and leave it to whatever subscribes to that
' event to act on it. The two delete handlers instead store a code in the shared field
' strrptnamefrmmainNET and then call SHOWRPTS. Every handler wraps its work in the same Try/Catch,
' which shows one message box and returns without rethrowing.
Imports System
Imports System.Data.SqlClient
Imports PRINEREX.Common
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.VisualBasic
Imports System.Runtime.Remoting.Messaging
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Documents.Excel
Imports System.Data.OleDb
Imports System.Environment
Imports nsoftware.IPWorksSSH
Imports nsoftware.IPWorksZip
Imports System.IO.Path
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached to frmMainEvent2, so the click is
    ''' silently ignored in that case. Subscribers run synchronously on this call, so an exception
    ''' thrown inside one lands in this Catch.
    ''' </summary>
    Private Sub Selection4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection4ToolStripMenuItem.Click
15365:  Try
            'open the correct reports selection screen
15370:      RaiseEvent frmMainEvent2(0, "CIMSelection4", "")
15375:  Catch ex As Exception
15380:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection4ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15385:  End Try
    End Sub
    ''' <summary>
    ''' Only the second argument changes from one Selection handler to the next; the 0 and the empty
    ''' string stay the same. The subscriber must recognise "CIMSelection5" exactly as written here.
    ''' </summary>
    Private Sub Selection5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection5ToolStripMenuItem.Click
15390:  Try
            'open the correct reports selection screen
15395:      RaiseEvent frmMainEvent2(0, "CIMSelection5", "")
15400:  Catch ex As Exception
15405:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection5ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15410:  End Try
    End Sub
    ''' <summary>
    ''' Err.Erl gives the numeric label in front of the statement that failed, for example 15420 if
    ''' the RaiseEvent throws. Those labels have to stay in place for the message to report where
    ''' the error came from.
    ''' </summary>
    Private Sub Selection6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection6ToolStripMenuItem.Click
15415:  Try
            'open the correct reports selection screen
15420:      RaiseEvent frmMainEvent2(0, "CIMSelection6", "")
15425:  Catch ex As Exception
15430:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection6ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15435:  End Try
    End Sub
    ''' <summary>
    ''' The procedure name inside the message is typed in by hand. A copied handler must have its
    ''' own name edited, or the box will name the wrong procedure.
    ''' </summary>
    Private Sub Selection7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection7ToolStripMenuItem.Click
15440:  Try
            'open the correct reports selection screen
15445:      RaiseEvent frmMainEvent2(0, "CIMSelection7", "")
15450:  Catch ex As Exception
15455:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection7ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15460:  End Try
    End Sub
    ''' <summary>
    ''' The exception stops at MsgBox and goes no further, so the menu stays usable after a failure.
    ''' The user sees strGlobalErrorString, this procedure's name, Err.Description, Err.Number,
    ''' Err.Erl and strGlobalErrorStringEnd, each on its own line.
    ''' </summary>
    Private Sub Selection8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection8ToolStripMenuItem.Click
15465:  Try
            'open the correct reports selection screen
15470:      RaiseEvent frmMainEvent2(0, "CIMSelection8", "")
15475:  Catch ex As Exception
15480:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection8ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15485:  End Try
    End Sub
    ''' <summary>
    ''' The code suffix follows the menu item's number with no offset, so Selection9 sends
    ''' "CIMSelection9".
    ''' </summary>
    Private Sub Selection9ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection9ToolStripMenuItem.Click
15490:  Try
            'open the correct reports selection screen
15495:      RaiseEvent frmMainEvent2(0, "CIMSelection9", "")
15500:  Catch ex As Exception
15505:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection9ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15510:  End Try
    End Sub
    ''' <summary>
    ''' Two-digit numbers simply lengthen the string to "CIMSelection10". Nothing pads or formats
    ''' the number, so a subscriber comparing strings receives exactly this text.
    ''' </summary>
    Private Sub Selection10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection10ToolStripMenuItem.Click
15515:  Try
            'open the correct reports selection screen
15520:      RaiseEvent frmMainEvent2(0, "CIMSelection10", "")
15525:  Catch ex As Exception
15530:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection10ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15535:  End Try
    End Sub
    ''' <summary>
    ''' Inside a Catch, the Err object reflects the exception just caught. That is why
    ''' Err.Description and Err.Number describe the same failure as ex.
    ''' </summary>
    Private Sub Selection11ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection11ToolStripMenuItem.Click
15540:  Try
            'open the correct reports selection screen
15545:      RaiseEvent frmMainEvent2(0, "CIMSelection11", "")
15550:  Catch ex As Exception
15555:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection11ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15560:  End Try
    End Sub
    ''' <summary>
    ''' Raising the event is this handler's only effect apart from the error box; it changes no
    ''' field and returns nothing.
    ''' </summary>
    Private Sub Selection12ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection12ToolStripMenuItem.Click
15565:  Try
            'open the correct reports selection screen
15570:      RaiseEvent frmMainEvent2(0, "CIMSelection12", "")
15575:  Catch ex As Exception
15580:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection12ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15585:  End Try
    End Sub
    ''' <summary>
    ''' The sender and e arguments are never read, so the same code string goes out however the
    ''' Click event was triggered, whether by the mouse or by PerformClick.
    ''' </summary>
    Private Sub Selection13ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection13ToolStripMenuItem.Click
15590:  Try
            'open the correct reports selection screen
15595:      RaiseEvent frmMainEvent2(0, "CIMSelection13", "")
15600:  Catch ex As Exception
15605:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection13ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15610:  End Try
    End Sub
    ''' <summary>
    ''' The &amp; operator turns the numeric Err.Number and Err.Erl into text while the message is
    ''' built, so no explicit conversion is needed.
    ''' </summary>
    Private Sub Selection14ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection14ToolStripMenuItem.Click
15615:  Try
            'open the correct reports selection screen
15620:      RaiseEvent frmMainEvent2(0, "CIMSelection14", "")
15625:  Catch ex As Exception
15630:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection14ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15635:  End Try
    End Sub
    ''' <summary>
    ''' To add another selection, copy this pattern with a new Handles target, code string and
    ''' procedure name, and keep the three arguments in the same positions.
    ''' </summary>
    Private Sub Selection15ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection15ToolStripMenuItem.Click
15640:  Try
            'open the correct reports selection screen
15645:      RaiseEvent frmMainEvent2(0, "CIMSelection15", "")
15650:  Catch ex As Exception
15655:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection15ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15660:  End Try
    End Sub
    ''' <summary>
    ''' The code sent is "CIMSelection16". Any later change to this string must be matched wherever
    ''' frmMainEvent2 is handled.
    ''' </summary>
    Private Sub Selection16ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection16ToolStripMenuItem.Click
15665:  Try
            'open the correct reports selection screen
15670:      RaiseEvent frmMainEvent2(0, "CIMSelection16", "")
15675:  Catch ex As Exception
15680:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection16ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15685:  End Try
    End Sub
    ''' <summary>
    ''' This follows the same pattern as the handlers above: one RaiseEvent, and the shared error
    ''' box if it fails.
    ''' </summary>
    Private Sub Selection17ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection17ToolStripMenuItem.Click
15690:  Try
            'open the correct reports selection screen
15695:      RaiseEvent frmMainEvent2(0, "CIMSelection17", "")
15700:  Catch ex As Exception
15705:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection17ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15710:  End Try
    End Sub
    ''' <summary>
    ''' The code "CIMSelection18" differs from its neighbours only in its number, so a typo in the
    ''' number would send the request on to another selection.
    ''' </summary>
    Private Sub Selection18ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection18ToolStripMenuItem.Click
15715:  Try
            'open the correct reports selection screen
15720:      RaiseEvent frmMainEvent2(0, "CIMSelection18", "")
15725:  Catch ex As Exception
15730:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection18ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15735:  End Try
    End Sub
    ''' <summary>
    ''' This is the same structure again, sending "CIMSelection19"; its error text names
    ''' Selection19ToolStripMenuItem_Click.
    ''' </summary>
    Private Sub Selection19ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection19ToolStripMenuItem.Click
15740:  Try
            'open the correct reports selection screen
15745:      RaiseEvent frmMainEvent2(0, "CIMSelection19", "")
15750:  Catch ex As Exception
15755:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection19ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15760:  End Try
    End Sub
    ''' <summary>
    ''' "CIMSelection20" is the highest selection code raised in this set of handlers.
    ''' </summary>
    Private Sub Selection20ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Selection20ToolStripMenuItem.Click
15765:  Try
            'open the correct reports selection screen
15770:      RaiseEvent frmMainEvent2(0, "CIMSelection20", "")
15775:  Catch ex As Exception
15780:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.Selection20ToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15785:  End Try
    End Sub
    ''' <summary>
    ''' This handler uses the same event and argument layout but sends a code outside the
    ''' CIMSelection pattern. One subscriber route therefore serves both kinds of menu item, and
    ''' only the string tells them apart.
    ''' </summary>
    Private Sub AddNewToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem3.Click
15790:  Try
            'open the correct reports selection screen
15795:      RaiseEvent frmMainEvent2(0, "MNUEDITTRANSFERSCORPACCTADD", "")
15800:  Catch ex As Exception
15805:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.AddNewToolStripMenuItem3_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15810:  End Try
    End Sub
    ''' <summary>
    ''' Unlike the handlers above, this raises no event. It writes "DELETEIMPORT" into
    ''' strrptnamefrmmainNET and then calls the parameterless SHOWRPTS. That string is the only
    ''' thing that differs from the next handler, so the assignment must stay ahead of the call. The
    ''' field keeps the value after SHOWRPTS returns, until something else overwrites it.
    ''' </summary>
    Private Sub DeleteAnEntireImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAnEntireImportToolStripMenuItem.Click
15815:  Try
15820:      strrptnamefrmmainNET = "DELETEIMPORT"

15825:      SHOWRPTS()

15830:  Catch ex As Exception
15835:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.DeleteAnEntireImportToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15840:  End Try
    End Sub
    ''' <summary>
    ''' This works the same way as the previous handler but stores "DELETERECORDS" before calling
    ''' SHOWRPTS. Any exception thrown while SHOWRPTS runs comes back to this Catch, and the error
    ''' box names this procedure.
    ''' </summary>
    Private Sub DeleteRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRecordsToolStripMenuItem.Click
15845:  Try
15850:      strrptnamefrmmainNET = "DELETERECORDS"

15855:      SHOWRPTS()

15860:  Catch ex As Exception
15865:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.DeleteRecordsToolStripMenuItem_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
15870:  End Try
    End Sub

End Class
