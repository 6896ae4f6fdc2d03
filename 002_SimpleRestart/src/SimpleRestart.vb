' On load, the form shows a wait cursor through a fixed four-second pause, starts BRCOM.exe from
' the application's own folder, and closes itself. Any exception along the way is reported in one
' message box built from the error strings assigned at the top of the handler.
Imports System.ComponentModel
Imports System.Threading

Public Class SimpleRestart

    Private strGlobalErrorStringEnd As String
    Private strversion, strBRCOMUpdateName, strBRCOMFullPath, strPrineRexUpdateName As String
    Dim strGlobalErrorStringInitialQuestion As String
    Dim strGlobalErrorString As String

    Private Sub SimpleRestart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            strGlobalErrorStringInitialQuestion = "Please re-perform your last command." &
                                                  vbCrLf & vbCrLf &
                                                  "Press OK to continue, or " & vbCrLf &
                                                  "Cancel for details"

            strGlobalErrorString = "If you are consistently asked to re-perform this command, please contact Technical Support at" & vbCrLf &
                                   "support@vendor.example" & vbCrLf & vbCrLf &
                                   "Please include the following in your email:"
            strGlobalErrorStringEnd = ""

            'put up hourglass cursor
            Cursor.Current = Cursors.WaitCursor
            ' The thread is blocked for 4000 ms, so the form stays unresponsive until the wait
            ' cursor is reset.
            Thread.Sleep(4000)
            Cursor.Current = Cursors.Default

            ' Process.Start does not wait for BRCOM.exe to exit, so the form closes right after
            ' the launch.
            System.Diagnostics.Process.Start(Application.StartupPath & "\BRCOM.exe")

            Me.Close()

        Catch ex As Exception

            ' The message joins the general error text, the procedure name and the Err object's
            ' description and number, then the end string, which is empty by this point.
            MsgBox(strGlobalErrorString &
                   vbCrLf & "Procedure: SimpleRestart.SimpleRestart.SimpleRestart_Load " & vbCrLf &
                   Err.Description & vbCrLf &
                   "Error Number: " & Err.Number & vbCrLf &
                   "Line #: " & Err.Erl & vbCrLf &
                   strGlobalErrorStringEnd)
        End Try
    End Sub
End Class
