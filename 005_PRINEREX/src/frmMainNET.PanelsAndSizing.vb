' Decides which child form fills the right pane of SplitContainer1 and fits this control to the
' primary screen height. ShowHOME picks a home form from intSystemBRBAFSetting and
' bolTransmittingwithACHorPosPay. ShowTransmit hosts a new transmit form in the same pane.
' NETSIZER sets this control's height and the shared intleft* offsets from the screen height, and
' at 600 pixels it also moves buttons on frmhomeACH2, frmhomebr2 and frmwelcome2 directly. All
' three methods report errors through one MsgBox format that includes Err.Erl, which reads the
' numeric line labels on each statement.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.InteropFormTools
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Clears Panel2 first so only one home form is ever hosted, then adds the form that matches
    ''' the setting. If bolShowRibbonBar is True, it also switches the ribbon to homeTab.
    ''' </summary>
    Sub ShowHOME()
        Dim intFocusRow As Integer

9200:   Try
9205:       frmhomenet2.TopLevel = False
9210:       SplitContainer1.Panel2.Controls.Clear()

9215:       Select Case intSystemBRBAFSetting
                ' Setting 1 hosts frmhomebr2 and refills its explorer bar every time it is shown.
                Case 1

                    ' A Form must have TopLevel set to False before it can be added to another
                    ' control's Controls collection, or WinForms throws.
                    frmhomebr2.TopLevel = False
9220:               SplitContainer1.Panel2.Controls.Add(frmhomebr2)
9225:               frmhomebr2.BRFILLEXPLORERBAR()
9230:
                ' Setting 2 hosts frmhomeACH2 when bolTransmittingwithACHorPosPay is True and
                ' frmhomebpp2 otherwise, then calls that form's own fill routine.
                Case 2
9235:               If bolTransmittingwithACHorPosPay = True Then
9240:                   SplitContainer1.Panel2.Controls.Add(frmhomeACH2)
9245:                   Call frmhomeACH2.FillExplorerBar()
9250:
                    Else
9255:                   SplitContainer1.Panel2.Controls.Add(frmhomebpp2)
9260:                   frmhomebpp2.BPPFILLEXPLORERBAR()
9265:
                    End If
9270:
                ' Setting 3 adds frmhomebrbpp2 without refilling anything. For any value other
                ' than 1, 2 or 3, Panel2 stays empty after the Clear.
                Case 3
9275:               SplitContainer1.Panel2.Controls.Add(frmhomebrbpp2)
9280:
            End Select
9285:       If bolShowRibbonBar = True Then
9290:           Me.UltraToolbarsManager1.Ribbon.SelectedTab = homeTab
9295:
            End If
9300:
        Catch ex As Exception
9305:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowHOME " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine + strGlobalErrorStringEnd)
9310:
        End Try
    End Sub
    ''' <summary>
    ''' Each call builds a new frmTransmitNET and stores it in frmtransmitNET2, replacing whatever
    ''' instance that variable held before. The form is docked to fill Panel2, and Show is needed
    ''' because an embedded child form stays invisible until shown.
    ''' </summary>
    Sub ShowTransmit()
9315:   Try
9320:       frmtransmitNET2 = New frmTransmitNET
9325:       frmtransmitNET2.TopLevel = False
9330:       SplitContainer1.Panel2.Controls.Clear()

9335:       SplitContainer1.Panel2.Controls.Add(frmtransmitNET2)
9340:       frmtransmitNET2.Dock = DockStyle.Fill
9345:       frmtransmitNET2.Show()
9350:
        Catch ex As Exception
9355:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ShowTransmit " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine + strGlobalErrorStringEnd)
9360:
        End Try
    End Sub
    ''' <summary>
    ''' Picks a layout from the primary screen height and returns Me.Height, or Nothing when an
    ''' error is caught. The width is stored in intScreenResWidth as a side effect. Heights of 600,
    ''' 720, 768, 800 and 900 must match exactly, 1024 to 1199 and 1200 or more are ranges, and any
    ''' other height falls to the Else branch, which uses the height minus 71 (for example, 864
    ''' gives 793). A height of 1050 lands in the 1024 to 1199 branch and gives 949. Only the 768
    ''' branch docks SplitContainer1, and only the 600, 768 and 1024 to 1199 branches resize it. The
    ''' intleft* values are shared fields, so forms that read them must run after this method.
    ''' </summary>
    Function NETSIZER()
9365:   Try
9370:       Dim intScreenResHeight As Long
9375:       intScreenResHeight = Screen.PrimaryScreen.Bounds.Height
9380:       intScreenResWidth = Screen.PrimaryScreen.Bounds.Width
9385:       If intScreenResHeight = 768 Then
9390:           SplitContainer1.Dock = DockStyle.Fill
9395:           SplitContainer1.Size = New Size(1032, 690)
9400:           intleftachimport = 50
9405:           intleftachadd = 315
9410:           intleftachcreate = 165
9415:           intleftachsetup = 50
9420:           intleftbrbank = 20
9425:           intleftbrgl = 307
9430:           intleftbrmatch = 162
9435:           intleftbppadd = 20
9440:           intleftbppimport = 307
9445:           intleftbpptransmit = 133
9450:           Me.Height = 690
9455:
            ElseIf intScreenResHeight = 600 Then
9460:           SplitContainer1.Size = New Size(808, 529)
9465:           Me.Height = 529

9470:           intleftachimport = 10
9475:           intleftachadd = 220
9480:           intleftachcreate = 140
9485:           intleftachsetup = 25
9490:           frmhomeACH2.cmdACHSetup.Location = New Size(10, 400)
9495:           intleftbrbank = 10
9500:           intleftbrgl = 225
9505:           intleftbrmatch = 113
9510:           frmhomebr2.cmdBRMatch.Location = New Size(162, 300)
9515:           intleftbppadd = 10
9520:           intleftbppimport = 200
9525:           intleftbpptransmit = 113

9530:           frmwelcome2.UltraButton1.Width = 500
9535:           frmwelcome2.UltraButton1.Height = 100
9540:           frmwelcome2.UltraButton1.ImageSize = New Size(92, 92)
9545:           frmwelcome2.UltraButton1.Location = New Size(70, 75)

9550:           frmwelcome2.UltraButton2.Width = 500
9555:           frmwelcome2.UltraButton2.Height = 100
9560:           frmwelcome2.UltraButton2.ImageSize = New Size(92, 92)
9565:           frmwelcome2.UltraButton2.Location = New Size(70, 200)

9570:           frmwelcome2.UltraButton3.Width = 500
9575:           frmwelcome2.UltraButton3.Height = 100
9580:           frmwelcome2.UltraButton3.ImageSize = New Size(92, 92)
9585:           frmwelcome2.UltraButton3.Location = New Size(70, 325)
9590:           SplitContainer1.SplitterDistance = 225
9595:

            ElseIf intScreenResHeight >= 1024 And intScreenResHeight <= 1199 Then
9600:           SplitContainer1.Size = New Size(1288, 949)
9605:           Me.Height = 949
9610:           intleftachimport = 75
9615:           intleftachadd = 375
9620:           intleftachcreate = 190
9625:           intleftachsetup = 75
9630:           intleftbrbank = 45
9635:           intleftbrgl = 385
9640:           intleftbrmatch = 217
9645:           intleftbppadd = 45
9650:           intleftbppimport = 375
9655:           intleftbpptransmit = 190
9660:
            ElseIf intScreenResHeight >= 1200 Then
9665:           Me.Height = 1208
9670:           intleftachimport = 100
9675:           intleftachadd = 435
9680:           intleftachcreate = 245
9685:           intleftachsetup = 100
9690:           intleftbrbank = 70
9695:           intleftbrgl = 463
9700:           intleftbrmatch = 272
9705:           intleftbppadd = 70
9710:           intleftbppimport = 435
9715:           intleftbpptransmit = 245
9720:
            ElseIf intScreenResHeight = 900 Then
9725:           Me.Height = 900
9730:           intleftachimport = 100
9735:           intleftachadd = 435
9740:           intleftachcreate = 245
9745:           intleftachsetup = 100
9750:           intleftbrbank = 70
9755:           intleftbrgl = 463
9760:           intleftbrmatch = 272
9765:           intleftbppadd = 70
9770:           intleftbppimport = 435
9775:           intleftbpptransmit = 245
9780:
            ElseIf intScreenResHeight = 800 Then
9785:           Me.Height = 800
9790:           intleftachimport = 75
9795:           intleftachadd = 375
9800:           intleftachcreate = 190
9805:           intleftachsetup = 75
9810:           intleftbrbank = 45
9815:           intleftbrgl = 385
9820:           intleftbrmatch = 217
9825:           intleftbppadd = 45
9830:           intleftbppimport = 375
9835:           intleftbpptransmit = 190
9840:
            ElseIf intScreenResHeight = 720 Then
9845:           Me.Height = 649
9850:           intleftachimport = 50
9855:           intleftachadd = 315
9860:           intleftachcreate = 135
9865:           intleftachsetup = 50
9870:           intleftbrbank = 20
9875:           intleftbrgl = 307
9880:           intleftbrmatch = 162
9885:           intleftbppadd = 45
9890:           intleftbppimport = 375
9895:           intleftbpptransmit = 190
9900:

            Else
9905:           Me.Height = intScreenResHeight - 71
9910:           intleftachimport = 50
9915:           intleftachadd = 315
9920:           intleftachcreate = 135
9925:           intleftachsetup = 50
9930:           intleftbrbank = 20
9935:           intleftbrgl = 307
9940:           intleftbrmatch = 162
9945:           intleftbppadd = 45
9950:           intleftbppimport = 375
9955:           intleftbpptransmit = 190
9960:

            End If
9965:       Return Me.Height
        Catch ex As Exception
9975:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.NETSIZER " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine + strGlobalErrorStringEnd)
9980:
        End Try
    End Function
End Class
