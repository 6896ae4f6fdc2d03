' Builds a two-pane options dialog in which the buttons in the left pane act as a page selector
' and the right pane shows one settings panel at a time. On load, the form styles every left-pane
' button and both panes, then opens the panel_General page with ultraButton_Popular marked as
' selected. Each click handler swaps the panel hosted in the right pane and then calls ResetButton
' to clear every button's selected look. Only after that does it reapply the selected look to the
' clicked button. Every routine uses numeric line labels so that the error box can report Err.Erl.
Imports nsoftware.IPWorks
Imports nsoftware.IPWorksSSH
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public event whose signature comes from the frmTransmitNET2EventHandler delegate; other code
    ''' attaches to it with AddHandler or WithEvents on an instance of this form.
    ''' </summary>
    Public Event frmTransmitNET2 As frmTransmitNET2EventHandler

    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The For Each below converts each child of the left pane's first control to UltraButton,
        ' so every control placed there must be an UltraButton. If one is not, the conversion
        ' throws, and the Catch shows the error box with the last passed label in Err.Erl. The
        ' pane colours and the initial page after the loop are then never applied. The same error
        ' box layout is used in every routine: the global prefix string, the class and method name
        ' found by reflection, the description, the number and the line label.
        Dim _myob As Infragistics.Win.Misc.UltraButton
5:      Try
10:         For Each _myob In Me.UltraPanel_LeftPane.Controls(0).Controls
                ' Sets up three looks per button. At rest it has no image and a white border, so
                ' it blends into the white pane. On hover it shows UltraPictureBox1's image
                ' stretched with a light gray border. When pressed it shows the same image with a
                ' black border. The outline and focus rectangle are turned off, so the only
                ' lasting sign of the current page is the image plus SlateGray border that the
                ' click handlers add.
                With _myob
15:                 .Appearance.ResetImageBackground()
20:                 .Appearance.BorderColor = Color.White
25:                 .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
30:                 .ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft 'make slimmer then regular one
35:                 .ShowOutline = False
40:                 .HotTrackAppearance.ImageBackground = UltraPictureBox1.Image
45:                 .HotTrackAppearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
50:                 .HotTrackAppearance.BorderColor = Color.LightGray
55:                 .UseHotTracking = Infragistics.Win.DefaultableBoolean.True
60:                 .PressedAppearance.ImageBackground = UltraPictureBox1.Image
65:                 .PressedAppearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
70:                 .PressedAppearance.BorderColor = Color.Black
75:                 .Appearance.BorderColor = Color.White
80:                 .ShowFocusRect = False
                End With
85:         Next
90:         Me.UltraPanel_LeftPane.Appearance.BackColor = Color.White
95:         Me.UltraPanel_RightPane.Appearance.BackColor = Color.White
100:        Me.UltraPanel_LeftPane.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
105:        Me.UltraPanel_RightPane.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
110:        Me.UltraPanel_LeftPane.Appearance.BorderColor = Color.LightGray
115:        Me.UltraPanel_RightPane.Appearance.BorderColor = Color.LightGray
120:        ultraButton_Popular.Appearance.ImageBackground = UltraPictureBox1.Image
125:        ultraButton_Popular.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
130:        ultraButton_Popular.Appearance.BorderColor = Color.SlateGray
135:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
140:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(panel_General)
145:    Catch ex As Exception
150:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
155:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub ResetButton()
        ' Clears the selected look from every button in the left pane so that only one button
        ' appears current at a time. Each click handler calls this after swapping the page and
        ' before highlighting its own button. If the order were reversed, this loop would wipe out
        ' the highlight it had just set. It walks the same collection as Form1_Load, so it has the
        ' same rule that every child must be an UltraButton.
        Dim _myob As Infragistics.Win.Misc.UltraButton
160:    Try
165:        For Each _myob In Me.UltraPanel_LeftPane.Controls(0).Controls
                ' Restores only the two properties that the click handlers change, the image
                ' background and the border colour. ImageBackgroundStyle stays Stretched, which
                ' shows nothing once the image is reset. The hover and pressed looks set at load
                ' are left untouched, so they keep working after a reset.
                With _myob
170:                .Appearance.ResetImageBackground()
175:                .Appearance.BorderColor = Color.White
                End With
180:        Next
185:    Catch ex As Exception
190:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
195:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub ultraButton_Popular_Click(sender As System.Object, e As System.EventArgs) Handles ultraButton_Popular.Click
200:    Try
205:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
210:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(panel_General)
215:        Me.ResetButton()
220:        ultraButton_Popular.Appearance.ImageBackground = UltraPictureBox1.Image
225:        ultraButton_Popular.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
230:        ultraButton_Popular.Appearance.BorderColor = Color.SlateGray
235:    Catch ex As Exception
240:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
245:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub ultraButton_Display_Click(sender As System.Object, e As System.EventArgs) Handles ultraButton_Display.Click
250:    Try
255:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
260:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(panel_Advanced)
265:        Me.ResetButton()
270:        ultraButton_Display.Appearance.ImageBackground = UltraPictureBox1.Image
275:        ultraButton_Display.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
280:        ultraButton_Display.Appearance.BorderColor = Color.SlateGray
285:    Catch ex As Exception
290:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
295:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub ultraButton_Proofing_Click(sender As System.Object, e As System.EventArgs) Handles ultraButton_Proofing.Click
300:    Try
305:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
310:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(panel_Import)
315:        Me.ResetButton()
320:        ultraButton_Proofing.Appearance.ImageBackground = UltraPictureBox1.Image
325:        ultraButton_Proofing.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
330:        ultraButton_Proofing.Appearance.BorderColor = Color.SlateGray
335:    Catch ex As Exception
340:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
345:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub ultraButton_Save_Click(sender As System.Object, e As System.EventArgs) Handles ultraButton_Save.Click
350:    Try
355:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
360:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(panel_Automation)
365:        Me.ResetButton()
370:        ultraButton_Save.Appearance.ImageBackground = UltraPictureBox1.Image
375:        ultraButton_Save.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
380:        ultraButton_Save.Appearance.BorderColor = Color.SlateGray
385:    Catch ex As Exception
390:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
395:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub ultraButton_Advanced_Click(sender As System.Object, e As System.EventArgs) Handles ultraButton_Advanced.Click
400:    Try
405:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
410:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(panel_Security)
415:        Me.ResetButton()
420:        ultraButton_Advanced.Appearance.ImageBackground = UltraPictureBox1.Image
425:        ultraButton_Advanced.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
430:        ultraButton_Advanced.Appearance.BorderColor = Color.SlateGray
435:    Catch ex As Exception
440:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
445:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
    Private Sub ultraButton_Customize_Click(sender As System.Object, e As System.EventArgs) Handles ultraButton_Customize.Click
450:    Try
455:        Me.UltraPanel_RightPane.Controls(0).Controls.Clear()
460:        Me.UltraPanel_RightPane.Controls(0).Controls.Add(panel_Accounts)
465:        Me.ResetButton()
470:        ultraButton_Customize.Appearance.ImageBackground = UltraPictureBox1.Image
475:        ultraButton_Customize.Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
480:        ultraButton_Customize.Appearance.BorderColor = Color.SlateGray
485:    Catch ex As Exception
490:        MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.ToString & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name & " " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
495:    End Try
    End Sub
    '*******************************************************************************************************************************
    '*******************************************************************************************************************************
End Class
