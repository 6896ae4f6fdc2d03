''' <summary>
''' Shows a start screen whose buttons and tiles each pick one product area, and hands that choice
''' to whatever code subscribes to frmTransmitNET2 rather than opening anything itself. The load
''' handler writes the three main button captions and, on a primary screen exactly 768 pixels tall,
''' moves a label and a row of buttons upward. Every click handler except the contact tile raises
''' the same event with source sequence 0, an action code and the report name "SAMPLE"; several
''' buttons and tiles send the same code, so they lead to the same place. Each handler catches its
''' own exceptions and shows them in a message box built from the shared global error strings.
''' </summary>
Public Class frmWelcomeNET
    Public bolSuppressMetroErrorABA As Boolean
    ''' <summary>
    ''' Subscribers receive a numeric source sequence, an action code naming the area to open and a
    ''' report name. Because RaiseEvent calls handlers synchronously, an exception thrown by a
    ''' subscriber comes back into the Catch block of the click handler that raised it. With no
    ''' subscriber attached, raising it does nothing.
    ''' </summary>
    Public Event frmTransmitNET2(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
    ''' <summary>
    ''' Runs once when the form first loads. intProcessStep climbs in steps of five through the
    ''' method, so its value marks how far the setup got before any failure.
    ''' </summary>
    Private Sub frmWelcomeNET_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intProcessStep As Integer = 5
        Try
            intProcessStep = 10
            ' The tile panel's license key is assigned before any caption or layout work in this
            ' method.
            MetroTilePanel1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"

            intProcessStep = 15
            ' Captions are set in code, so they replace whatever text the designer gives these
            ' three buttons each time the form loads.
            UltraButton1.Text = "ACH Universal - Create and Transmit ACH files in NACHA format.  Supports popular formats such as CCD, PPD, and CTX."

            intProcessStep = 20
            UltraButton2.Text = "Bank Positive Pay - Supports all major bank positive pay formats.  Create and Transmit your check issue files automatically and error free."

            intProcessStep = 25
            UltraButton3.Text = "Bank Reconciliation - High Speed automated matching and exception reporting.  Can be used to match both financial as well as non-financial data."

            intProcessStep = 30
            Dim rect As Rectangle

            ' Bounds covers the whole primary monitor, taskbar area included, and not necessarily
            ' the monitor the form is shown on.
            rect = Screen.PrimaryScreen.Bounds

            ' Only an exact height of 768 takes this branch: at 1024x768 the label moves to Top
            ' 470 and the four lower buttons to Top 512, while heights such as 720, 800 or 1080
            ' keep the designer positions. Left positions and sizes are never changed here.
            If rect.Height = 768 Then
                intProcessStep = 35
                UltraLabel2.Top = 470

                intProcessStep = 40
                UltraButton4.Top = 512

                intProcessStep = 45
                UltraButton5.Top = 512

                intProcessStep = 50
                UltraButton6.Top = 512

                intProcessStep = 55
                UltraButtonACHMerge.Top = 512

                intProcessStep = 60
            End If

            intProcessStep = 65

        Catch ex As Exception
            intProcessStep = 70
            ' The failure is shown to the user and then swallowed, so the form still opens with
            ' whatever setup finished before the exception.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.frmWelcomeNET_Load " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 75

        End Try


    End Sub

    ''' <summary>
    ''' The positive pay button sends SWITCHACCOUNTSBPP, the same code as the mtrPosPay tile, so
    ''' both must stay in step if the code changes.
    ''' </summary>
    Private Sub UltraButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton2.Click


        Dim intProcessStep As Integer = 80
        Try

            intProcessStep = 85
            ' Source sequence 0 and report name "SAMPLE" are the same in every handler here; only
            ' the action code tells subscribers which button was pressed.
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBPP", "SAMPLE")


            intProcessStep = 90

        Catch ex As Exception
            intProcessStep = 95
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.UltraButton2_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 100

        End Try

    End Sub

    ''' <summary>
    ''' The ACH button sends SWITCHACCOUNTSACH, the same code the mtrACH tile sends.
    ''' </summary>
    Private Sub UltraButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton1.Click


        Dim intProcessStep As Integer = 105
        Try

            intProcessStep = 110
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSACH", "SAMPLE")


            intProcessStep = 115

        Catch ex As Exception
            intProcessStep = 120
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.UltraButton1_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 125

        End Try
    End Sub

    ''' <summary>
    ''' The bank reconciliation button sends SWITCHACCOUNTSBR, the same code the mtrBankRec tile
    ''' sends.
    ''' </summary>
    Private Sub UltraButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton3.Click

        Dim intProcessStep As Integer = 130
        Try

            intProcessStep = 135
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBR", "SAMPLE")

            intProcessStep = 140

        Catch ex As Exception
            intProcessStep = 145
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 150

        End Try
    End Sub

    ''' <summary>
    ''' Sends ABALISTING, the same code as the mtrABAListing tile.
    ''' </summary>
    Private Sub UltraButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton4.Click


        Dim intProcessStep As Integer = 155
        Try

            intProcessStep = 160
            RaiseEvent frmTransmitNET2(0, "ABALISTING", "SAMPLE")
            intProcessStep = 165

        Catch ex As Exception
            intProcessStep = 170
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 175

        End Try
    End Sub

    ''' <summary>
    ''' Sends ACH2EXCEL straight away; the mtrACH2Excel tile sends the same code but shows a hint
    ''' message first.
    ''' </summary>
    Private Sub UltraButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton5.Click

        Dim intProcessStep As Integer = 180
        Try

            intProcessStep = 185
            RaiseEvent frmTransmitNET2(0, "ACH2EXCEL", "SAMPLE")
            intProcessStep = 190

        Catch ex As Exception
            intProcessStep = 195
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 200

        End Try
    End Sub

    ''' <summary>
    ''' Sends BAI2EXCEL straight away; the mtrBAI tile sends the same code after a hint message.
    ''' </summary>
    Private Sub UltraButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButton6.Click


        Dim intProcessStep As Integer = 205
        Try

            intProcessStep = 210
            RaiseEvent frmTransmitNET2(0, "BAI2EXCEL", "SAMPLE")
            intProcessStep = 215

        Catch ex As Exception
            intProcessStep = 220
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.UltraButton3_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 225

        End Try
    End Sub

    Private Sub UltraLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraLabel2.Click

    End Sub

    ''' <summary>
    ''' Sends ACHMERGE, the same code the mtrACHMerge tile sends.
    ''' </summary>
    Private Sub UltraButtonACHMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraButtonACHMerge.Click

        Dim intProcessStep As Integer = 230
        Try

            intProcessStep = 235
            RaiseEvent frmTransmitNET2(0, "ACHMERGE", "SAMPLE")
            intProcessStep = 240

        Catch ex As Exception
            intProcessStep = 245
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.UltraButtonACHMerge_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 250

        End Try
    End Sub

    ''' <summary>
    ''' Tile counterpart of UltraButton1, raising the event with the identical arguments.
    ''' </summary>
    Private Sub mtrACH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrACH.Click

        Dim intProcessStep As Integer = 255
        Try

            intProcessStep = 260
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSACH", "SAMPLE")
            intProcessStep = 265

        Catch ex As Exception
            intProcessStep = 270
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrACH_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 275

        End Try
    End Sub

    ''' <summary>
    ''' Tile counterpart of UltraButton2, raising the event with the identical arguments.
    ''' </summary>
    Private Sub mtrPosPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrPosPay.Click

        Dim intProcessStep As Integer = 280
        Try

            intProcessStep = 285
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBPP", "SAMPLE")
            intProcessStep = 290

        Catch ex As Exception
            intProcessStep = 295
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrPosPay_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 300

        End Try
    End Sub

    ''' <summary>
    ''' Tile counterpart of UltraButton3, raising the event with the identical arguments.
    ''' </summary>
    Private Sub mtrBankRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrBankRec.Click
        Dim intProcessStep As Integer = 305
        Try

            intProcessStep = 310
            RaiseEvent frmTransmitNET2(0, "SWITCHACCOUNTSBR", "SAMPLE")
            intProcessStep = 315

        Catch ex As Exception
            intProcessStep = 320
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrBankRec_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 325

        End Try
    End Sub

    ''' <summary>
    ''' Tile counterpart of UltraButton4, raising the event with the identical arguments.
    ''' </summary>
    Private Sub mtrABAListing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrABAListing.Click

        Dim intProcessStep As Integer = 330
        Try

            intProcessStep = 335
            RaiseEvent frmTransmitNET2(0, "ABALISTING", "SAMPLE")

            intProcessStep = 340

        Catch ex As Exception
            intProcessStep = 345
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrABAListing_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 350

        End Try
    End Sub

    ''' <summary>
    ''' Unlike UltraButton5, this tile shows a hint about reaching ACH-2-Excel from ACH Universal
    ''' before raising the same ACH2EXCEL event.
    ''' </summary>
    Private Sub mtrACH2Excel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrACH2Excel.Click

        Dim intProcessStep As Integer = 355
        Try

            intProcessStep = 360
            ' MsgBox is modal, so the event is raised only after the user closes this hint.
            MsgBox("For future reference:  You can access ACH-2-Excel from ACH Universal by either" & vbNewLine & vbNewLine & "File > ACH-2-Excel (menu), or " & vbNewLine & "Home > ACH-2-Excel (ribbon bar)", , "ACH-2-Excel")
            intProcessStep = 365
            ' If the hint box itself throws, the event is never raised, because the Catch block
            ' skips the rest of the Try.
            RaiseEvent frmTransmitNET2(0, "ACH2EXCEL", "SAMPLE")
            intProcessStep = 370

        Catch ex As Exception
            intProcessStep = 380
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrACH2Excel_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 385

        End Try
    End Sub

    ''' <summary>
    ''' Tile counterpart of UltraButtonACHMerge, raising the event with the identical arguments.
    ''' </summary>
    Private Sub mtrACHMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrACHMerge.Click

        Dim intProcessStep As Integer = 390
        Try

            intProcessStep = 395
            RaiseEvent frmTransmitNET2(0, "ACHMERGE", "SAMPLE")
            intProcessStep = 400

        Catch ex As Exception
            intProcessStep = 405
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrACHMerge_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 410

        End Try
    End Sub

    ''' <summary>
    ''' Unlike UltraButton6, this tile shows a hint about reaching BAI Utilities from Bank Positive
    ''' Pay before raising the same BAI2EXCEL event.
    ''' </summary>
    Private Sub mtrBAI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrBAI.Click

        Dim intProcessStep As Integer = 415
        Try

            intProcessStep = 420
            ' The hint is modal, so BAI2EXCEL is sent only after the user dismisses it.
            MsgBox("For future reference:  You can access BAI Utilities from Bank Positive Pay by either" & vbNewLine & vbNewLine & "File > BAI Utilities (menu), or " & vbNewLine & "Home > BAI Utilities (ribbon bar)", , "BAI Utilities")
            intProcessStep = 425
            RaiseEvent frmTransmitNET2(0, "BAI2EXCEL", "SAMPLE")
            intProcessStep = 430

        Catch ex As Exception
            intProcessStep = 435
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrBAI_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 440

        End Try
    End Sub

    ''' <summary>
    ''' Handles the mtrAskaQuestion tile, despite the method name, and is the only handler that
    ''' raises no event.
    ''' </summary>
    Private Sub mtrUseExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrAskaQuestion.Click
        Dim intProcessStep As Integer = 445
        Try

            intProcessStep = 450
            ' Process.Start hands the web address to the shell, which opens it in the default
            ' browser; no subscriber hears about this click, and a failure to start lands in the
            ' Catch block below.
            System.Diagnostics.Process.Start("http://www.vendor.example/contact.aspx")
            intProcessStep = 455

        Catch ex As Exception
            intProcessStep = 460
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrUseExisting_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 465

        End Try
    End Sub

    ''' <summary>
    ''' Handles the mtrUseExisting tile and sends the action code UseAnExistingAccount, which no
    ''' other control on this form sends.
    ''' </summary>
    Private Sub mtrUseExisting_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtrUseExisting.Click

        Dim intProcessStep As Integer = 470
        Try

            intProcessStep = 475
            ' Same fixed sequence 0 and report name as every other handler, so subscribers tell
            ' this request apart only by its action code.
            RaiseEvent frmTransmitNET2(0, "UseAnExistingAccount", "SAMPLE")
            intProcessStep = 480

        Catch ex As Exception
            intProcessStep = 485
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmWelcomeNET.mtrUseExisting_Click_1 " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
            intProcessStep = 490

        End Try
    End Sub

End Class
