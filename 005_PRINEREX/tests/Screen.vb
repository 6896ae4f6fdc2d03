'<summary>
'Drives the program's windows from a test: pumps the message loop and answers the message boxes that come up
'(each is recorded, then closed), so that a test reads what a person would have seen.
'</summary>
Public NotInheritable Class Screen
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    'What a person answers: a message box whose text starts with the key gets that button ("OK", "Yes"...) instead of
    'being closed; an input box (a plain form with a prompt, a text box and OK) whose prompt starts with it gets that text.
    Public ReadOnly Answers As New Dictionary(Of String, String)
    Private WithEvents watcher As New Timer With {.Interval = 100}

    Public Sub New()
        watcher.Start()
    End Sub

    Private Sub watcher_Tick(sender As Object, e As EventArgs) Handles watcher.Tick
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().FullName.Contains("MessageBox") Then
                Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                Dim answer = Answers.FirstOrDefault(Function(x) Messages.Last().StartsWith(x.Key))
                If answer.Key Is Nothing Then f.Close() Else f.DialogResult = CType([Enum].Parse(GetType(DialogResult), answer.Value), DialogResult)
            ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Count = 1 AndAlso f.Controls.OfType(Of Label)().Any() Then
                Dim prompt = f.Controls.OfType(Of Label)().First().Text
                Dim answer = Answers.FirstOrDefault(Function(x) prompt.StartsWith(x.Key))
                If answer.Key IsNot Nothing Then
                    Messages.Add(prompt)
                    f.Controls.OfType(Of TextBox)().Single().Text = answer.Value
                    f.Controls.OfType(Of Button)().First(Function(x) x.Text = "OK").PerformClick()
                End If
            End If
        Next
    End Sub

    'Lets the screen work for a while, as a person waits for it.
    Public Shared Sub Pump(milliseconds As Integer)
        Dim until = Now.AddMilliseconds(milliseconds)
        Do While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Shared Function Find(Of T As Control)(root As Control) As T
        If TypeOf root Is T Then Return DirectCast(root, T)
        For Each c As Control In root.Controls
            Dim found = Find(Of T)(c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        watcher.Stop()
    End Sub
End Class
