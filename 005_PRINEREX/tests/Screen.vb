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

    'A Friend member of the program's screens (the designer's controls and components), by its name.
    Public Shared Function Member(owner As Object, name As String) As Object
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim p = owner.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(owner)
        Return If(owner.GetType().GetField(name, flags), owner.GetType().GetField("_" & name, flags)).GetValue(owner)
    End Function

    'Clicks a control (a button, a tile) as a person does.
    Public Shared Sub Click(c As Object)
        c.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    'Clicks a ribbon tool of the main screen as a person does.
    Public Shared Sub ClickTool(main As PRINEREX.frmMainNET, key As String)
        Dim manager = DirectCast(Member(main, "UltraToolbarsManager1"), Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
        manager.PerformToolClick(manager.Tools(key))
        Pump(1000)
    End Sub

    'A tile of the welcome screen, by the start of its text.
    Public Shared Function FindTile(root As Control, title As String) As Control
        If root.AccessibleName IsNot Nothing AndAlso root.AccessibleName.StartsWith(title) Then Return root
        For Each c As Control In root.Controls
            Dim found = FindTile(c, title)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    'Does what a person does in a dialog of that class once it shows (a dialog holds its caller until it closes).
    Public Shared Sub WhenShown(typeName As String, action As Action(Of Form))
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = typeName AndAlso x.Visible)
                               If f Is Nothing Then Exit Sub
                               t.Stop()
                               Pump(200)
                               action(f)
                           End Sub
        t.Start()
    End Sub

    'The host stand-in's status line.
    Public Shared Function Status(host As Control) As String
        Return host.Controls.OfType(Of StatusStrip)().Single().Items(0).Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        watcher.Stop()
    End Sub
End Class
