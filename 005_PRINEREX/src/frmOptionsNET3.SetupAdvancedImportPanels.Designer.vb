Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()

        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        UltraLabel38.Size = New System.Drawing.Size(750, 29)
        UltraLabel38.TabIndex = 57
        cmdLegacy.Location = New System.Drawing.Point(598, 1491)
        cmdLegacy.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdLegacy.Name = "cmdLegacy"
        cmdLegacy.Size = New System.Drawing.Size(202, 29)
        cmdLegacy.TabIndex = 56
        cmdLegacy.Text = "Legacy non-standard ..."
        UltraLabel39.Location = New System.Drawing.Point(70, 1489)
        UltraLabel39.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel39.Name = "UltraLabel39"
        UltraLabel39.Size = New System.Drawing.Size(462, 66)
        UltraLabel39.TabIndex = 55
        UltraLabel39.Text = "Discontinued features for legacy upgraders, as well as trace number reset and sup" & _
    "pression of ABA verification."
        Appearance51.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance51.FontData.BoldAsString = "True"
        UltraLabel40.Appearance = Appearance51
        UltraLabel40.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel40.Location = New System.Drawing.Point(51, 1448)
        UltraLabel40.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel40.Name = "UltraLabel40"
        UltraLabel40.Size = New System.Drawing.Size(750, 29)
        UltraLabel40.TabIndex = 54
        UltraLabel40.Text = " Legacy and non-standard"
        cmdUserInterface.Location = New System.Drawing.Point(646, 1355)
        cmdUserInterface.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdUserInterface.Name = "cmdUserInterface"
        cmdUserInterface.Size = New System.Drawing.Size(154, 29)
        cmdUserInterface.TabIndex = 53
        cmdUserInterface.Text = "User Interface ..."
        UltraLabel28.Location = New System.Drawing.Point(70, 1354)
        UltraLabel28.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel28.Name = "UltraLabel28"
        UltraLabel28.Size = New System.Drawing.Size(462, 66)
        UltraLabel28.TabIndex = 52
        UltraLabel28.Text = "Displays additional fields for 'Manual Add' screen, as well as other feature disp" & _
    "lays."
        Appearance52.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance52.FontData.BoldAsString = "True"
        UltraLabel29.Appearance = Appearance52
        UltraLabel29.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel29.Location = New System.Drawing.Point(51, 1312)
        UltraLabel29.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel29.Name = "UltraLabel29"
        UltraLabel29.Size = New System.Drawing.Size(750, 29)
        UltraLabel29.TabIndex = 51
        UltraLabel29.Text = " User Interface"
        cmdProfiles.Location = New System.Drawing.Point(690, 1225)
        cmdProfiles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdProfiles.Name = "cmdProfiles"
        cmdProfiles.Size = New System.Drawing.Size(111, 29)
        cmdProfiles.TabIndex = 50
        cmdProfiles.Text = "Profiles ..."
        UltraLabel30.Location = New System.Drawing.Point(70, 1223)
        UltraLabel30.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel30.Name = "UltraLabel30"
        UltraLabel30.Size = New System.Drawing.Size(548, 66)
        UltraLabel30.TabIndex = 49
        UltraLabel30.Text = "Set primary field (name or ID) to avoid duplicates.  Also set to DELETE ALL upon " & _
    "import (for data dumps)."
        Appearance53.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance53.FontData.BoldAsString = "True"
        UltraLabel31.Appearance = Appearance53
        UltraLabel31.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel31.Location = New System.Drawing.Point(51, 1182)
        UltraLabel31.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel31.Name = "UltraLabel31"
        UltraLabel31.Size = New System.Drawing.Size(750, 29)
        UltraLabel31.TabIndex = 48
        UltraLabel31.Text = " Profiles"
        cmdBankSpecific.Location = New System.Drawing.Point(658, 1091)
        cmdBankSpecific.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdBankSpecific.Name = "cmdBankSpecific"
        cmdBankSpecific.Size = New System.Drawing.Size(142, 29)
        cmdBankSpecific.TabIndex = 47
        cmdBankSpecific.Text = "Bank Specific ..."
        UltraLabel32.Location = New System.Drawing.Point(70, 1089)
        UltraLabel32.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel32.Name = "UltraLabel32"
        UltraLabel32.Size = New System.Drawing.Size(462, 66)
        UltraLabel32.TabIndex = 46
        UltraLabel32.Text = "Includes: Separating Debits from Credits, login records, authentication file and " & _
    "record level discretionary data."
        Appearance54.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance54.FontData.BoldAsString = "True"
        UltraLabel33.Appearance = Appearance54
        UltraLabel33.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel33.Location = New System.Drawing.Point(51, 1048)
        UltraLabel33.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel33.Name = "UltraLabel33"
        UltraLabel33.Size = New System.Drawing.Size(750, 29)
        UltraLabel33.TabIndex = 45
        UltraLabel33.Text = " Unique Bank Requirements"
        cmdTranCodes.Location = New System.Drawing.Point(616, 974)
        cmdTranCodes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdTranCodes.Name = "cmdTranCodes"
        cmdTranCodes.Size = New System.Drawing.Size(184, 29)
        cmdTranCodes.TabIndex = 44
        cmdTranCodes.Text = "Transaction Codes ..."
        UltraLabel34.Location = New System.Drawing.Point(70, 972)
        UltraLabel34.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel34.Name = "UltraLabel34"
        UltraLabel34.Size = New System.Drawing.Size(484, 66)
        UltraLabel34.TabIndex = 43
        UltraLabel34.Text = "Enables Financial Institution General Ledger Debit and Credit entries, as well as" & _
    " Loan Account transactions."
        Appearance55.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance55.FontData.BoldAsString = "True"
        UltraLabel35.Appearance = Appearance55
        UltraLabel35.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel35.Location = New System.Drawing.Point(51, 931)
        UltraLabel35.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel35.Name = "UltraLabel35"
        UltraLabel35.Size = New System.Drawing.Size(750, 29)
        UltraLabel35.TabIndex = 42
        UltraLabel35.Text = " Transaction Codes (ie. G/L 40 series)"
        cmdPrenotes.Location = New System.Drawing.Point(690, 852)
        cmdPrenotes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdPrenotes.Name = "cmdPrenotes"
        cmdPrenotes.Size = New System.Drawing.Size(111, 29)
        cmdPrenotes.TabIndex = 41
        cmdPrenotes.Text = "Pre-Notes ..."
        UltraLabel22.Location = New System.Drawing.Point(70, 851)
        UltraLabel22.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel22.Name = "UltraLabel22"
        UltraLabel22.Size = New System.Drawing.Size(462, 66)
        UltraLabel22.TabIndex = 40
        UltraLabel22.Text = "Default setting for Pre-notes (Debit vs. Credit) as well as zero amount transacti" & _
    "on handling."
        Appearance56.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance56.FontData.BoldAsString = "True"
        UltraLabel23.Appearance = Appearance56
        UltraLabel23.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel23.Location = New System.Drawing.Point(51, 809)
        UltraLabel23.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel23.Name = "UltraLabel23"
        UltraLabel23.Size = New System.Drawing.Size(750, 29)
        UltraLabel23.TabIndex = 39
        UltraLabel23.Text = " Pre-notes (pre-notifications)"
        cmdDates.Location = New System.Drawing.Point(690, 722)
        cmdDates.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdDates.Name = "cmdDates"
        cmdDates.Size = New System.Drawing.Size(111, 29)
        cmdDates.TabIndex = 38
        cmdDates.Text = "Dates ..."
        UltraLabel24.Location = New System.Drawing.Point(70, 720)
        UltraLabel24.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel24.Name = "UltraLabel24"
        UltraLabel24.Size = New System.Drawing.Size(558, 66)
        UltraLabel24.TabIndex = 37
        UltraLabel24.Text = "Default setting for the effective date (if not included with the transaction), as" & _
    " well as descriptive date and other options."
        Appearance57.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance57.FontData.BoldAsString = "True"
        UltraLabel25.Appearance = Appearance57
        UltraLabel25.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel25.Location = New System.Drawing.Point(51, 678)
        UltraLabel25.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel25.Name = "UltraLabel25"
        UltraLabel25.Size = New System.Drawing.Size(750, 29)
        UltraLabel25.TabIndex = 36
        UltraLabel25.Text = " Dates"
        cmdHeadersAdvanced.Location = New System.Drawing.Point(616, 588)
        cmdHeadersAdvanced.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdHeadersAdvanced.Name = "cmdHeadersAdvanced"
        cmdHeadersAdvanced.Size = New System.Drawing.Size(184, 29)
        cmdHeadersAdvanced.TabIndex = 35
        cmdHeadersAdvanced.Text = "Headers Advanced ..."
        UltraLabel26.Location = New System.Drawing.Point(70, 586)
        UltraLabel26.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel26.Name = "UltraLabel26"
        UltraLabel26.Size = New System.Drawing.Size(462, 66)
        UltraLabel26.TabIndex = 34
        UltraLabel26.Text = "Advanced fields including the batch description, discretionary data and file ID m" & _
    "odifiers."
        Appearance58.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance58.FontData.BoldAsString = "True"
        UltraLabel27.Appearance = Appearance58
        UltraLabel27.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel27.Location = New System.Drawing.Point(51, 545)
        UltraLabel27.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel27.Name = "UltraLabel27"
        UltraLabel27.Size = New System.Drawing.Size(750, 29)
        UltraLabel27.TabIndex = 33
        UltraLabel27.Text = " File and Batch Headers (advanced)"
        cmdACHEditMerge.Location = New System.Drawing.Point(638, 471)
        cmdACHEditMerge.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdACHEditMerge.Name = "cmdACHEditMerge"
        cmdACHEditMerge.Size = New System.Drawing.Size(164, 35)
        cmdACHEditMerge.TabIndex = 32
        cmdACHEditMerge.Text = "ACH-Edit/Merge ..."
        UltraLabel13.Location = New System.Drawing.Point(70, 469)
        UltraLabel13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel13.Name = "UltraLabel13"
        UltraLabel13.Size = New System.Drawing.Size(462, 66)
        UltraLabel13.TabIndex = 31
        UltraLabel13.Text = "Import ACH files for editing and/or consolidation."
        Appearance59.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance59.FontData.BoldAsString = "True"
        UltraLabel21.Appearance = Appearance59
        UltraLabel21.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel21.Location = New System.Drawing.Point(51, 428)
        UltraLabel21.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel21.Name = "UltraLabel21"
        UltraLabel21.Size = New System.Drawing.Size(750, 29)
        UltraLabel21.TabIndex = 30
        UltraLabel21.Text = " ACH-Edit / ACH-Merge"
        cmdMultiple.Location = New System.Drawing.Point(690, 340)
        cmdMultiple.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdMultiple.Name = "cmdMultiple"
        cmdMultiple.Size = New System.Drawing.Size(111, 34)
        cmdMultiple.TabIndex = 29
        cmdMultiple.Text = "Multiple ..."
        UltraLabel11.Location = New System.Drawing.Point(70, 338)
        UltraLabel11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel11.Name = "UltraLabel11"
        UltraLabel11.Size = New System.Drawing.Size(558, 66)
        UltraLabel11.TabIndex = 28
        UltraLabel11.Text = "For processors, TPAs - or any fiduciary that needs to place their client's name i" & _
    "n the batch header.  Also for anyone working with many accounts."
        Appearance60.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance60.FontData.BoldAsString = "True"
        UltraLabel12.Appearance = Appearance60
        UltraLabel12.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel12.Location = New System.Drawing.Point(51, 297)
        UltraLabel12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel12.Name = "UltraLabel12"
        UltraLabel12.Size = New System.Drawing.Size(750, 29)
        UltraLabel12.TabIndex = 27
        UltraLabel12.Text = " Third Party Processing (Multiple Origination Accounts)"
        cmdConsolidation.Location = New System.Drawing.Point(656, 206)
        cmdConsolidation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        cmdConsolidation.Name = "cmdConsolidation"
        cmdConsolidation.Size = New System.Drawing.Size(146, 29)
        cmdConsolidation.TabIndex = 25
        cmdConsolidation.Text = "Consolidation ..."
        UltraLabel2.Location = New System.Drawing.Point(70, 205)
        UltraLabel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel2.Name = "UltraLabel2"
        UltraLabel2.Size = New System.Drawing.Size(531, 66)
        UltraLabel2.TabIndex = 24
        UltraLabel2.Text = "Consolidate transactions (enables 'Check Stub' on email notification) on select S" & _
    "EC codes.  Batching option for single record batches."
        Appearance61.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance61.FontData.BoldAsString = "True"
        UltraLabel19.Appearance = Appearance61
        UltraLabel19.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel19.Location = New System.Drawing.Point(51, 163)
        UltraLabel19.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel19.Name = "UltraLabel19"
        UltraLabel19.Size = New System.Drawing.Size(750, 29)
        UltraLabel19.TabIndex = 23
        UltraLabel19.Text = " Consolidation and Batching"
        PictureBox2.Image = My.Resources.Resources.paypal_72T
        PictureBox2.Location = New System.Drawing.Point(45, 15)
        PictureBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        PictureBox2.Name = "PictureBox2"
        PictureBox2.Size = New System.Drawing.Size(110, 111)
        PictureBox2.TabIndex = 22
        PictureBox2.TabStop = False
        UltraLabel20.Location = New System.Drawing.Point(198, 45)
        UltraLabel20.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel20.Name = "UltraLabel20"
        UltraLabel20.Size = New System.Drawing.Size(292, 35)
        UltraLabel20.TabIndex = 21
        UltraLabel20.Text = "Advanced ACH File Options"
        UltraTabPageControl3.Controls.Add(panel_Import)
        UltraTabPageControl3.Location = New System.Drawing.Point(-15000, -15385)
        UltraTabPageControl3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraTabPageControl3.Name = "UltraTabPageControl3"
        UltraTabPageControl3.Size = New System.Drawing.Size(850, 724)
        '
        'panel_Import
        '
        panel_Import.AutoScroll = True
        panel_Import.CausesValidation = False
        '
        'panel_Import.ClientArea
        '
        panel_Import.ClientArea.CausesValidation = False
        panel_Import.ClientArea.Controls.Add(UltraButton20)
        panel_Import.ClientArea.Controls.Add(UltraLabel53)
        panel_Import.ClientArea.Controls.Add(UltraLabel54)
        panel_Import.ClientArea.Controls.Add(UltraButton21)
        panel_Import.ClientArea.Controls.Add(UltraLabel55)
        panel_Import.ClientArea.Controls.Add(UltraLabel56)
        panel_Import.ClientArea.Controls.Add(UltraButton22)
        panel_Import.ClientArea.Controls.Add(UltraLabel57)
        panel_Import.ClientArea.Controls.Add(UltraLabel61)
        panel_Import.ClientArea.Controls.Add(UltraButton24)
        panel_Import.ClientArea.Controls.Add(UltraLabel62)
        panel_Import.ClientArea.Controls.Add(UltraLabel58)
        panel_Import.ClientArea.Controls.Add(UltraButton23)
        panel_Import.ClientArea.Controls.Add(UltraLabel59)
        panel_Import.ClientArea.Controls.Add(UltraLabel60)
        panel_Import.ClientArea.Controls.Add(UltraButton25)
        panel_Import.ClientArea.Controls.Add(UltraLabel63)
        panel_Import.ClientArea.Controls.Add(UltraLabel64)
        panel_Import.ClientArea.Controls.Add(UltraButton26)
        panel_Import.ClientArea.Controls.Add(UltraLabel65)
        panel_Import.ClientArea.Controls.Add(UltraLabel66)
        panel_Import.ClientArea.Controls.Add(UltraButton27)
        panel_Import.ClientArea.Controls.Add(UltraLabel67)
        panel_Import.ClientArea.Controls.Add(UltraLabel68)
        panel_Import.ClientArea.Controls.Add(UltraButton28)
        panel_Import.ClientArea.Controls.Add(UltraLabel69)
        panel_Import.ClientArea.Controls.Add(UltraLabel70)
        panel_Import.ClientArea.Controls.Add(UltraButton29)
        panel_Import.ClientArea.Controls.Add(UltraLabel71)
        panel_Import.ClientArea.Controls.Add(UltraLabel72)
        panel_Import.ClientArea.Controls.Add(UltraButton30)
        panel_Import.ClientArea.Controls.Add(UltraLabel73)
        panel_Import.ClientArea.Controls.Add(UltraLabel74)
        panel_Import.ClientArea.Controls.Add(UltraButton31)
        panel_Import.ClientArea.Controls.Add(UltraLabel75)
        panel_Import.ClientArea.Controls.Add(UltraLabel76)
        panel_Import.ClientArea.Controls.Add(UltraButton32)
        panel_Import.ClientArea.Controls.Add(UltraLabel77)
        panel_Import.ClientArea.Controls.Add(UltraLabel78)
        panel_Import.ClientArea.Controls.Add(PictureBox10)
        panel_Import.ClientArea.Controls.Add(UltraLabel79)
        panel_Import.Dock = System.Windows.Forms.DockStyle.Fill
        panel_Import.Location = New System.Drawing.Point(0, 0)
        panel_Import.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        panel_Import.Name = "panel_Import"
        panel_Import.Size = New System.Drawing.Size(850, 724)
        panel_Import.TabIndex = 32
        '
        'UltraButton20
        '
        UltraButton20.Location = New System.Drawing.Point(690, 1742)
        UltraButton20.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton20.Name = "UltraButton20"
        UltraButton20.Size = New System.Drawing.Size(111, 29)
        UltraButton20.TabIndex = 62
        UltraButton20.Text = "Headers ..."
        '
        'UltraLabel53
        '
        UltraLabel53.Location = New System.Drawing.Point(70, 1740)
        UltraLabel53.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel53.Name = "UltraLabel53"
        UltraLabel53.Size = New System.Drawing.Size(462, 66)
        UltraLabel53.TabIndex = 61
        UltraLabel53.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        '
        'UltraLabel54
        '
        Appearance62.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance62.FontData.BoldAsString = "True"
        UltraLabel54.Appearance = Appearance62
        UltraLabel54.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel54.Location = New System.Drawing.Point(51, 1698)
        UltraLabel54.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel54.Name = "UltraLabel54"
        UltraLabel54.Size = New System.Drawing.Size(750, 29)
        UltraLabel54.TabIndex = 60
        '
        'UltraButton21
        '
        UltraButton21.Location = New System.Drawing.Point(690, 1608)
        UltraButton21.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton21.Name = "UltraButton21"
        UltraButton21.Size = New System.Drawing.Size(111, 29)
        UltraButton21.TabIndex = 59
        UltraButton21.Text = "Headers ..."
        '
        'UltraLabel55
        '
        UltraLabel55.Location = New System.Drawing.Point(70, 1606)
        UltraLabel55.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel55.Name = "UltraLabel55"
        UltraLabel55.Size = New System.Drawing.Size(462, 66)
        UltraLabel55.TabIndex = 58
        UltraLabel55.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        '
        'UltraLabel56
        '
        Appearance63.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance63.FontData.BoldAsString = "True"
        UltraLabel56.Appearance = Appearance63
        UltraLabel56.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel56.Location = New System.Drawing.Point(51, 1565)
        UltraLabel56.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel56.Name = "UltraLabel56"
        UltraLabel56.Size = New System.Drawing.Size(750, 29)
        UltraLabel56.TabIndex = 57
        '
        'UltraButton22
        '
        UltraButton22.Location = New System.Drawing.Point(690, 1491)
        UltraButton22.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton22.Name = "UltraButton22"
        UltraButton22.Size = New System.Drawing.Size(111, 29)
        UltraButton22.TabIndex = 56
        UltraButton22.Text = "Headers ..."
        '
        'UltraLabel57
        '
        UltraLabel57.Location = New System.Drawing.Point(70, 1489)
        UltraLabel57.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel57.Name = "UltraLabel57"
        UltraLabel57.Size = New System.Drawing.Size(462, 66)
        UltraLabel57.TabIndex = 55
        UltraLabel57.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        '
        'UltraLabel61
        '
        Appearance64.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance64.FontData.BoldAsString = "True"
        UltraLabel61.Appearance = Appearance64
        UltraLabel61.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel61.Location = New System.Drawing.Point(51, 1448)
        UltraLabel61.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel61.Name = "UltraLabel61"
        UltraLabel61.Size = New System.Drawing.Size(750, 29)
        UltraLabel61.TabIndex = 54
        UltraLabel61.Text = " Legacy and non-standard"
        '
        'UltraButton24
        '
        UltraButton24.Location = New System.Drawing.Point(690, 1355)
        UltraButton24.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton24.Name = "UltraButton24"
        UltraButton24.Size = New System.Drawing.Size(111, 29)
        UltraButton24.TabIndex = 53
        UltraButton24.Text = "Headers ..."
        '
        'UltraLabel62
        '
        UltraLabel62.Location = New System.Drawing.Point(70, 1354)
        UltraLabel62.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel62.Name = "UltraLabel62"
        UltraLabel62.Size = New System.Drawing.Size(462, 66)
        UltraLabel62.TabIndex = 52
        UltraLabel62.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        '
        'UltraLabel58
        '
        Appearance65.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance65.FontData.BoldAsString = "True"
        UltraLabel58.Appearance = Appearance65
        UltraLabel58.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel58.Location = New System.Drawing.Point(51, 1312)
        UltraLabel58.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel58.Name = "UltraLabel58"
        UltraLabel58.Size = New System.Drawing.Size(750, 29)
        UltraLabel58.TabIndex = 51
        UltraLabel58.Text = " User Interface"
        '
        'UltraButton23
        '
        UltraButton23.Location = New System.Drawing.Point(690, 1225)
        UltraButton23.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton23.Name = "UltraButton23"
        UltraButton23.Size = New System.Drawing.Size(111, 29)
        UltraButton23.TabIndex = 50
        UltraButton23.Text = "Headers ..."
        '
        'UltraLabel59
        '
        UltraLabel59.Location = New System.Drawing.Point(70, 1223)
        UltraLabel59.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel59.Name = "UltraLabel59"
        UltraLabel59.Size = New System.Drawing.Size(462, 66)
        UltraLabel59.TabIndex = 49
        UltraLabel59.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        '
        'UltraLabel60
        '
        Appearance66.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance66.FontData.BoldAsString = "True"
        UltraLabel60.Appearance = Appearance66
        UltraLabel60.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel60.Location = New System.Drawing.Point(51, 1182)
        UltraLabel60.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel60.Name = "UltraLabel60"
        UltraLabel60.Size = New System.Drawing.Size(750, 29)
        UltraLabel60.TabIndex = 48
        UltraLabel60.Text = " Profiles"
        '
        'UltraButton25
        '
        UltraButton25.Location = New System.Drawing.Point(690, 1091)
        UltraButton25.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton25.Name = "UltraButton25"
        UltraButton25.Size = New System.Drawing.Size(111, 29)
        UltraButton25.TabIndex = 47
        UltraButton25.Text = "Headers ..."
        '
        'UltraLabel63
        '
        UltraLabel63.Location = New System.Drawing.Point(70, 1089)
        UltraLabel63.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel63.Name = "UltraLabel63"
        UltraLabel63.Size = New System.Drawing.Size(462, 66)
        UltraLabel63.TabIndex = 46
        UltraLabel63.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        '
        'UltraLabel64
        '
        Appearance67.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance67.FontData.BoldAsString = "True"
        UltraLabel64.Appearance = Appearance67
        UltraLabel64.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel64.Location = New System.Drawing.Point(51, 1048)
        UltraLabel64.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel64.Name = "UltraLabel64"
        UltraLabel64.Size = New System.Drawing.Size(750, 29)
        UltraLabel64.TabIndex = 45
        UltraLabel64.Text = " Unique Bank Requirements"
        '
        'UltraButton26
        '
        UltraButton26.Location = New System.Drawing.Point(690, 974)
        UltraButton26.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton26.Name = "UltraButton26"
        UltraButton26.Size = New System.Drawing.Size(111, 29)
        UltraButton26.TabIndex = 44
        UltraButton26.Text = "Headers ..."
        '
        'UltraLabel65
        '
        UltraLabel65.Location = New System.Drawing.Point(70, 972)
        UltraLabel65.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel65.Name = "UltraLabel65"
        UltraLabel65.Size = New System.Drawing.Size(462, 66)
        UltraLabel65.TabIndex = 43
        UltraLabel65.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        '
        'UltraLabel66
        '
        Appearance68.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance68.FontData.BoldAsString = "True"
        UltraLabel66.Appearance = Appearance68
        UltraLabel66.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel66.Location = New System.Drawing.Point(51, 931)
        UltraLabel66.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel66.Name = "UltraLabel66"
        UltraLabel66.Size = New System.Drawing.Size(750, 29)
        UltraLabel66.TabIndex = 42
        UltraLabel66.Text = " Transaction Codes (ie. G/L 40 series)"
        '
        'UltraButton27
        '
        UltraButton27.Location = New System.Drawing.Point(690, 852)
        UltraButton27.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton27.Name = "UltraButton27"
        UltraButton27.Size = New System.Drawing.Size(111, 29)
        UltraButton27.TabIndex = 41
        UltraButton27.Text = "Headers ..."
        '
        'UltraLabel67
        '
        UltraLabel67.Location = New System.Drawing.Point(70, 851)
    End Sub
#End Region

End Class
