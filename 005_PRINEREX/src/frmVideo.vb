' Plays a video inside a form by pointing a WebBrowser at a URL, and tells the owning code about
' navigation through frmVideoEvent. LoadURL must run first: it saves the address in strURLVideo,
' which the stop button later reloads. Leaving the form or pressing return stops playback, clears
' the browser and raises the event with a text code ("VIDEOFOCUS" or "RETURN_2_QUICK_START"). Each
' handler catches errors and reports them in a message box built from the shared global error
' strings, with the numbered label where the failure occurred taken from Err.Erl.
Imports System.Windows.Forms

Public Class frmVideo
    ''' <summary>
    ''' Raised here with 0 in the first argument and an empty third argument, so subscribers tell
    ''' the cases apart only by the second string.
    ''' </summary>
    Public Event frmVideoEvent(int1 As Integer, str1 As String, str2 As String)
    ''' <summary>
    ''' Kept so cmdStop_Click can rewind by navigating to the same address again.
    ''' </summary>
    Public strURLVideo As String

    Public Sub LoadURL(strURL As String)
5:
        Try
10:
            strURLVideo = strURL

15:
            ' An empty or malformed address makes the Uri constructor throw, and the catch below
            ' reports it instead of navigating.
            WebBrowser1.Url = New System.Uri(strURLVideo)

20:
        Catch ex As Exception
25:
            MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmVideo.LoadURL " & vbNewLine & _
                     Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                     "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
30:
        End Try
    End Sub

    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
35:
        Try
40:
            WebBrowser1.Stop()

45:
            ' Reloading the saved URL restarts the video from the beginning. If LoadURL was never
            ' called, strURLVideo is Nothing and the Uri constructor throws into the catch.
            WebBrowser1.Url = New System.Uri(strURLVideo)

50:
        Catch ex As Exception
55:
            MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmVideo.cmdStop_Click " & vbNewLine & _
                     Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                     "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
60:
        End Try
    End Sub

    Private Sub frmVideo_Leave(sender As Object, e As EventArgs) Handles Me.Leave
65:
        Try
70:
            WebBrowser1.Stop()

75:
            ' Clearing the Url unloads the page, so playback cannot continue once the form is no
            ' longer active.
            WebBrowser1.Url = Nothing
80:
            RaiseEvent frmVideoEvent(0, "VIDEOFOCUS", "")

85:
        Catch ex As Exception
90:
            MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmVideo.frmVideo_Leave " & vbNewLine & _
                     Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                     "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
95:
        End Try
    End Sub

    Private Sub frmVideo_Load(sender As Object, e As EventArgs) Handles Me.Load
100:
        Dim intHeight As Integer

        Try
105:

110:


115:
            ' The splitter is set 115 pixels above the form's bottom edge. For example, a height
            ' of 600 gives a distance of 485. A small form can yield a value the SplitContainer
            ' rejects, which lands in the catch.
            intHeight = Me.Size.Height
120:
            intHeight = intHeight - 115

            'resize split screen
125:
            SplitContainer1.SplitterDistance = intHeight

130:
        Catch ex As Exception
135:
            MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmVideo.frmVideo_Load " & vbNewLine & _
                     Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                     "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
140:
        End Try
    End Sub

    Private Sub frmVideo_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
145:

        Try
150:
            ' Only pauses. The URL stays loaded, unlike in the Leave and return handlers.
            WebBrowser1.Stop()

155:

        Catch ex As Exception
160:
            MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmVideo.frmVideo_LostFocus " & vbNewLine & _
                     Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                     "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
165:
        End Try
    End Sub

    Private Sub cmdReturn1_Click(sender As Object, e As EventArgs) Handles cmdReturn1.Click
170:
        Try
175:
            WebBrowser1.Stop()

180:
            If WebBrowser1.Url IsNot Nothing Then WebBrowser1.Url = Nothing
185:
            RaiseEvent frmVideoEvent(0, "RETURN_2_QUICK_START", "")

190:
        Catch ex As Exception
195:
            MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmVideo.cmdReturn1_Click " & vbNewLine & _
                     Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                     "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
200:
        End Try
    End Sub

    ''' <summary>
    ''' Public so other code can halt playback. Unlike the return button, it raises no event.
    ''' </summary>
    Public Sub StopVideo()
205:
        Try
210:
            WebBrowser1.Stop()
215:
            If WebBrowser1.Url IsNot Nothing Then WebBrowser1.Url = Nothing

220:
        Catch ex As Exception
225:
            MsgBox(strGlobalErrorString & vbNewLine & _
                     "Procedure: PRINEREX.frmVideo.StopVideo " & vbNewLine & _
                     Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & _
                     "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
230:
        End Try
    End Sub

    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        ' This handler has no Try block, so an error here is not routed to the message box.
        WebBrowser1.Refresh()
    End Sub
End Class
