Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim Appearance395 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance396 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance397 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance391 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance322 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance324 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance383 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance130 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance385 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance387 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance136 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance133 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance137 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance139 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance135 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance140 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance386 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        '
        'UltraLabel67
        '
        Me.UltraLabel67.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel67.Name = "UltraLabel67"
        Me.UltraLabel67.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel67.TabIndex = 40
        Me.UltraLabel67.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel68
        '
        Appearance395.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance395.FontData.BoldAsString = "True"
        Me.UltraLabel68.Appearance = Appearance395
        Me.UltraLabel68.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel68.Location = New System.Drawing.Point(51, 809)
        Me.UltraLabel68.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel68.Name = "UltraLabel68"
        Me.UltraLabel68.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel68.TabIndex = 39
        Me.UltraLabel68.Text = " Pre-notes (pre-notifications)"
        '
        'UltraButton28
        '
        Me.UltraButton28.Location = New System.Drawing.Point(690, 722)
        Me.UltraButton28.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton28.Name = "UltraButton28"
        Me.UltraButton28.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton28.TabIndex = 38
        Me.UltraButton28.Text = "Headers ..."
        '
        'UltraLabel69
        '
        Me.UltraLabel69.Location = New System.Drawing.Point(70, 720)
        Me.UltraLabel69.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel69.Name = "UltraLabel69"
        Me.UltraLabel69.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel69.TabIndex = 37
        Me.UltraLabel69.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel70
        '
        Appearance396.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance396.FontData.BoldAsString = "True"
        Me.UltraLabel70.Appearance = Appearance396
        Me.UltraLabel70.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel70.Location = New System.Drawing.Point(51, 678)
        Me.UltraLabel70.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel70.Name = "UltraLabel70"
        Me.UltraLabel70.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel70.TabIndex = 36
        '
        'UltraButton29
        '
        Me.UltraButton29.Location = New System.Drawing.Point(690, 588)
        Me.UltraButton29.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton29.Name = "UltraButton29"
        Me.UltraButton29.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton29.TabIndex = 35
        Me.UltraButton29.Text = "Headers ..."
        '
        'UltraLabel71
        '
        Me.UltraLabel71.Location = New System.Drawing.Point(70, 586)
        Me.UltraLabel71.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel71.Name = "UltraLabel71"
        Me.UltraLabel71.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel71.TabIndex = 34
        Me.UltraLabel71.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel72
        '
        Appearance397.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance397.FontData.BoldAsString = "True"
        Me.UltraLabel72.Appearance = Appearance397
        Me.UltraLabel72.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel72.Location = New System.Drawing.Point(51, 545)
        Me.UltraLabel72.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel72.Name = "UltraLabel72"
        Me.UltraLabel72.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel72.TabIndex = 33
        '
        'UltraButton30
        '
        Me.UltraButton30.Location = New System.Drawing.Point(690, 471)
        Me.UltraButton30.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton30.Name = "UltraButton30"
        Me.UltraButton30.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton30.TabIndex = 32
        Me.UltraButton30.Text = "Headers ..."
        '
        'UltraLabel73
        '
        Me.UltraLabel73.Location = New System.Drawing.Point(70, 469)
        Me.UltraLabel73.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel73.Name = "UltraLabel73"
        Me.UltraLabel73.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel73.TabIndex = 31
        Me.UltraLabel73.Text = "Update the default the number of rows and columns."
        '
        'UltraLabel74
        '
        Appearance391.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance391.FontData.BoldAsString = "True"
        Me.UltraLabel74.Appearance = Appearance391
        Me.UltraLabel74.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel74.Location = New System.Drawing.Point(51, 428)
        Me.UltraLabel74.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel74.Name = "UltraLabel74"
        Me.UltraLabel74.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel74.TabIndex = 30
        Me.UltraLabel74.Text = " Copy and Paste"
        '
        'UltraButton31
        '
        Me.UltraButton31.Location = New System.Drawing.Point(690, 340)
        Me.UltraButton31.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton31.Name = "UltraButton31"
        Me.UltraButton31.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton31.TabIndex = 29
        Me.UltraButton31.Text = "Headers ..."
        '
        'UltraLabel75
        '
        Me.UltraLabel75.Location = New System.Drawing.Point(70, 338)
        Me.UltraLabel75.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel75.Name = "UltraLabel75"
        Me.UltraLabel75.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel75.TabIndex = 28
        Me.UltraLabel75.Text = "Options include determining the sign (Debit vs. Credit) as well as inserting deci" & _
            "mals."
        '
        'UltraLabel76
        '
        Appearance322.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance322.FontData.BoldAsString = "True"
        Me.UltraLabel76.Appearance = Appearance322
        Me.UltraLabel76.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel76.Location = New System.Drawing.Point(51, 297)
        Me.UltraLabel76.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel76.Name = "UltraLabel76"
        Me.UltraLabel76.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel76.TabIndex = 27
        Me.UltraLabel76.Text = " Amount"
        '
        'UltraButton32
        '
        Me.UltraButton32.Location = New System.Drawing.Point(690, 206)
        Me.UltraButton32.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton32.Name = "UltraButton32"
        Me.UltraButton32.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton32.TabIndex = 25
        Me.UltraButton32.Text = "Headers ..."
        '
        'UltraLabel77
        '
        Me.UltraLabel77.Location = New System.Drawing.Point(70, 205)
        Me.UltraLabel77.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel77.Name = "UltraLabel77"
        Me.UltraLabel77.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel77.TabIndex = 24
        Me.UltraLabel77.Text = "Set custom date formats, as well as UK date format.  Only use if the imported dat" & _
            "a contains a non-standard format."
        '
        'UltraLabel78
        '
        Appearance59.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance59.FontData.BoldAsString = "True"
        Me.UltraLabel78.Appearance = Appearance59
        Me.UltraLabel78.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel78.Location = New System.Drawing.Point(51, 163)
        Me.UltraLabel78.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel78.Name = "UltraLabel78"
        Me.UltraLabel78.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel78.TabIndex = 23
        Me.UltraLabel78.Text = " Date format"
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = My.Resources.Resources.folder_down_72T1
        Me.PictureBox10.Location = New System.Drawing.Point(45, 15)
        Me.PictureBox10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(110, 111)
        Me.PictureBox10.TabIndex = 22
        Me.PictureBox10.TabStop = False
        '
        'UltraLabel79
        '
        Me.UltraLabel79.Location = New System.Drawing.Point(198, 45)
        Me.UltraLabel79.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel79.Name = "UltraLabel79"
        Me.UltraLabel79.Size = New System.Drawing.Size(292, 35)
        Me.UltraLabel79.TabIndex = 21
        Me.UltraLabel79.Text = "Import"
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.panel_Automation)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(850, 724)
        '
        'panel_Automation
        '
        Me.panel_Automation.AutoScroll = True
        Me.panel_Automation.CausesValidation = False
        '
        'panel_Automation.ClientArea
        '
        Me.panel_Automation.ClientArea.CausesValidation = False
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton33)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel80)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel81)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton34)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel82)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel83)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton35)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel84)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel88)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton37)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel89)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel85)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton36)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel86)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel87)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton38)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel90)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel91)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton39)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel92)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel93)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton40)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel94)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel95)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton41)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel96)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel97)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton42)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel98)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel99)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton43)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel100)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel101)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton44)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel102)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel103)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraButton45)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel104)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel105)
        Me.panel_Automation.ClientArea.Controls.Add(Me.PictureBox11)
        Me.panel_Automation.ClientArea.Controls.Add(Me.UltraLabel106)
        Me.panel_Automation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Automation.Location = New System.Drawing.Point(0, 0)
        Me.panel_Automation.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_Automation.Name = "panel_Automation"
        Me.panel_Automation.Size = New System.Drawing.Size(850, 724)
        Me.panel_Automation.TabIndex = 32
        '
        'UltraButton33
        '
        Me.UltraButton33.Location = New System.Drawing.Point(690, 1742)
        Me.UltraButton33.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton33.Name = "UltraButton33"
        Me.UltraButton33.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton33.TabIndex = 62
        Me.UltraButton33.Text = "Headers ..."
        '
        'UltraLabel80
        '
        Me.UltraLabel80.Location = New System.Drawing.Point(70, 1740)
        Me.UltraLabel80.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel80.Name = "UltraLabel80"
        Me.UltraLabel80.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel80.TabIndex = 61
        Me.UltraLabel80.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel81
        '
        Appearance324.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance324.FontData.BoldAsString = "True"
        Me.UltraLabel81.Appearance = Appearance324
        Me.UltraLabel81.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel81.Location = New System.Drawing.Point(51, 1698)
        Me.UltraLabel81.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel81.Name = "UltraLabel81"
        Me.UltraLabel81.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel81.TabIndex = 60
        '
        'UltraButton34
        '
        Me.UltraButton34.Location = New System.Drawing.Point(690, 1608)
        Me.UltraButton34.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton34.Name = "UltraButton34"
        Me.UltraButton34.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton34.TabIndex = 59
        Me.UltraButton34.Text = "Headers ..."
        '
        'UltraLabel82
        '
        Me.UltraLabel82.Location = New System.Drawing.Point(70, 1606)
        Me.UltraLabel82.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel82.Name = "UltraLabel82"
        Me.UltraLabel82.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel82.TabIndex = 58
        Me.UltraLabel82.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel83
        '
        Appearance383.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance383.FontData.BoldAsString = "True"
        Me.UltraLabel83.Appearance = Appearance383
        Me.UltraLabel83.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel83.Location = New System.Drawing.Point(51, 1565)
        Me.UltraLabel83.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel83.Name = "UltraLabel83"
        Me.UltraLabel83.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel83.TabIndex = 57
        '
        'UltraButton35
        '
        Me.UltraButton35.Location = New System.Drawing.Point(690, 1491)
        Me.UltraButton35.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton35.Name = "UltraButton35"
        Me.UltraButton35.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton35.TabIndex = 56
        Me.UltraButton35.Text = "Headers ..."
        '
        'UltraLabel84
        '
        Me.UltraLabel84.Location = New System.Drawing.Point(70, 1489)
        Me.UltraLabel84.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel84.Name = "UltraLabel84"
        Me.UltraLabel84.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel84.TabIndex = 55
        Me.UltraLabel84.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel88
        '
        Appearance130.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance130.FontData.BoldAsString = "True"
        Me.UltraLabel88.Appearance = Appearance130
        Me.UltraLabel88.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel88.Location = New System.Drawing.Point(51, 1448)
        Me.UltraLabel88.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel88.Name = "UltraLabel88"
        Me.UltraLabel88.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel88.TabIndex = 54
        Me.UltraLabel88.Text = " Legacy and non-standard"
        '
        'UltraButton37
        '
        Me.UltraButton37.Location = New System.Drawing.Point(690, 1355)
        Me.UltraButton37.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton37.Name = "UltraButton37"
        Me.UltraButton37.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton37.TabIndex = 53
        Me.UltraButton37.Text = "Headers ..."
        '
        'UltraLabel89
        '
        Me.UltraLabel89.Location = New System.Drawing.Point(70, 1354)
        Me.UltraLabel89.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel89.Name = "UltraLabel89"
        Me.UltraLabel89.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel89.TabIndex = 52
        Me.UltraLabel89.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel85
        '
        Appearance385.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance385.FontData.BoldAsString = "True"
        Me.UltraLabel85.Appearance = Appearance385
        Me.UltraLabel85.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel85.Location = New System.Drawing.Point(51, 1312)
        Me.UltraLabel85.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel85.Name = "UltraLabel85"
        Me.UltraLabel85.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel85.TabIndex = 51
        Me.UltraLabel85.Text = " User Interface"
        '
        'UltraButton36
        '
        Me.UltraButton36.Location = New System.Drawing.Point(690, 1225)
        Me.UltraButton36.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton36.Name = "UltraButton36"
        Me.UltraButton36.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton36.TabIndex = 50
        Me.UltraButton36.Text = "Headers ..."
        '
        'UltraLabel86
        '
        Me.UltraLabel86.Location = New System.Drawing.Point(70, 1223)
        Me.UltraLabel86.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel86.Name = "UltraLabel86"
        Me.UltraLabel86.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel86.TabIndex = 49
        Me.UltraLabel86.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel87
        '
        Appearance387.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance387.FontData.BoldAsString = "True"
        Me.UltraLabel87.Appearance = Appearance387
        Me.UltraLabel87.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel87.Location = New System.Drawing.Point(51, 1182)
        Me.UltraLabel87.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel87.Name = "UltraLabel87"
        Me.UltraLabel87.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel87.TabIndex = 48
        Me.UltraLabel87.Text = " Profiles"
        '
        'UltraButton38
        '
        Me.UltraButton38.Location = New System.Drawing.Point(690, 1091)
        Me.UltraButton38.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton38.Name = "UltraButton38"
        Me.UltraButton38.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton38.TabIndex = 47
        Me.UltraButton38.Text = "Headers ..."
        '
        'UltraLabel90
        '
        Me.UltraLabel90.Location = New System.Drawing.Point(70, 1089)
        Me.UltraLabel90.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel90.Name = "UltraLabel90"
        Me.UltraLabel90.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel90.TabIndex = 46
        Me.UltraLabel90.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel91
        '
        Appearance136.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance136.FontData.BoldAsString = "True"
        Me.UltraLabel91.Appearance = Appearance136
        Me.UltraLabel91.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel91.Location = New System.Drawing.Point(51, 1048)
        Me.UltraLabel91.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel91.Name = "UltraLabel91"
        Me.UltraLabel91.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel91.TabIndex = 45
        Me.UltraLabel91.Text = " Unique Bank Requirements"
        '
        'UltraButton39
        '
        Me.UltraButton39.Location = New System.Drawing.Point(690, 974)
        Me.UltraButton39.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton39.Name = "UltraButton39"
        Me.UltraButton39.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton39.TabIndex = 44
        Me.UltraButton39.Text = "Headers ..."
        '
        'UltraLabel92
        '
        Me.UltraLabel92.Location = New System.Drawing.Point(70, 972)
        Me.UltraLabel92.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel92.Name = "UltraLabel92"
        Me.UltraLabel92.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel92.TabIndex = 43
        Me.UltraLabel92.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel93
        '
        Appearance133.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance133.FontData.BoldAsString = "True"
        Me.UltraLabel93.Appearance = Appearance133
        Me.UltraLabel93.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel93.Location = New System.Drawing.Point(51, 931)
        Me.UltraLabel93.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel93.Name = "UltraLabel93"
        Me.UltraLabel93.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel93.TabIndex = 42
        Me.UltraLabel93.Text = " Transaction Codes (ie. G/L 40 series)"
        '
        'UltraButton40
        '
        Me.UltraButton40.Location = New System.Drawing.Point(690, 852)
        Me.UltraButton40.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton40.Name = "UltraButton40"
        Me.UltraButton40.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton40.TabIndex = 41
        Me.UltraButton40.Text = "Headers ..."
        '
        'UltraLabel94
        '
        Me.UltraLabel94.Location = New System.Drawing.Point(70, 851)
        Me.UltraLabel94.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel94.Name = "UltraLabel94"
        Me.UltraLabel94.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel94.TabIndex = 40
        Me.UltraLabel94.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel95
        '
        Appearance137.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance137.FontData.BoldAsString = "True"
        Me.UltraLabel95.Appearance = Appearance137
        Me.UltraLabel95.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel95.Location = New System.Drawing.Point(51, 809)
        Me.UltraLabel95.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel95.Name = "UltraLabel95"
        Me.UltraLabel95.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel95.TabIndex = 39
        Me.UltraLabel95.Text = " Pre-notes (pre-notifications)"
        '
        'UltraButton41
        '
        Me.UltraButton41.Location = New System.Drawing.Point(690, 722)
        Me.UltraButton41.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton41.Name = "UltraButton41"
        Me.UltraButton41.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton41.TabIndex = 38
        Me.UltraButton41.Text = "Headers ..."
        '
        'UltraLabel96
        '
        Me.UltraLabel96.Location = New System.Drawing.Point(70, 720)
        Me.UltraLabel96.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel96.Name = "UltraLabel96"
        Me.UltraLabel96.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel96.TabIndex = 37
        Me.UltraLabel96.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel97
        '
        Appearance139.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance139.FontData.BoldAsString = "True"
        Me.UltraLabel97.Appearance = Appearance139
        Me.UltraLabel97.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel97.Location = New System.Drawing.Point(51, 678)
        Me.UltraLabel97.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel97.Name = "UltraLabel97"
        Me.UltraLabel97.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel97.TabIndex = 36
        '
        'UltraButton42
        '
        Me.UltraButton42.Location = New System.Drawing.Point(690, 588)
        Me.UltraButton42.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton42.Name = "UltraButton42"
        Me.UltraButton42.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton42.TabIndex = 35
        Me.UltraButton42.Text = "Headers ..."
        '
        'UltraLabel98
        '
        Me.UltraLabel98.Location = New System.Drawing.Point(70, 586)
        Me.UltraLabel98.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel98.Name = "UltraLabel98"
        Me.UltraLabel98.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel98.TabIndex = 34
        Me.UltraLabel98.Text = "Basic automation with legacy control panel.  "
        '
        'UltraLabel99
        '
        Appearance135.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance135.FontData.BoldAsString = "True"
        Me.UltraLabel99.Appearance = Appearance135
        Me.UltraLabel99.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel99.Location = New System.Drawing.Point(51, 545)
        Me.UltraLabel99.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel99.Name = "UltraLabel99"
        Me.UltraLabel99.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel99.TabIndex = 33
        Me.UltraLabel99.Text = "  Legacy Basic Automation"
        '
        'UltraButton43
        '
        Me.UltraButton43.Location = New System.Drawing.Point(690, 471)
        Me.UltraButton43.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton43.Name = "UltraButton43"
        Me.UltraButton43.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton43.TabIndex = 32
        Me.UltraButton43.Text = "Headers ..."
        '
        'UltraLabel100
        '
        Me.UltraLabel100.Location = New System.Drawing.Point(70, 469)
        Me.UltraLabel100.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel100.Name = "UltraLabel100"
        Me.UltraLabel100.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel100.TabIndex = 31
        Me.UltraLabel100.Text = "Access the QuickBooks integration window."
        '
        'UltraLabel101
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance6.FontData.BoldAsString = "True"
        Me.UltraLabel101.Appearance = Appearance6
        Me.UltraLabel101.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel101.Location = New System.Drawing.Point(51, 428)
        Me.UltraLabel101.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel101.Name = "UltraLabel101"
        Me.UltraLabel101.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel101.TabIndex = 30
        Me.UltraLabel101.Text = " QuickBooks"
        '
        'UltraButton44
        '
        Me.UltraButton44.Location = New System.Drawing.Point(690, 340)
        Me.UltraButton44.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton44.Name = "UltraButton44"
        Me.UltraButton44.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton44.TabIndex = 29
        Me.UltraButton44.Text = "Headers ..."
        '
        'UltraLabel102
        '
        Me.UltraLabel102.Location = New System.Drawing.Point(70, 338)
        Me.UltraLabel102.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel102.Name = "UltraLabel102"
        Me.UltraLabel102.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel102.TabIndex = 28
        Me.UltraLabel102.Text = "Includes Global (across multiple companies) Batch, as well as documentation."
        '
        'UltraLabel103
        '
        Appearance140.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance140.FontData.BoldAsString = "True"
        Me.UltraLabel103.Appearance = Appearance140
        Me.UltraLabel103.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel103.Location = New System.Drawing.Point(51, 297)
        Me.UltraLabel103.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel103.Name = "UltraLabel103"
        Me.UltraLabel103.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel103.TabIndex = 27
        Me.UltraLabel103.Text = " Command Line and Automation General Settings"
        '
        'UltraButton45
        '
        Me.UltraButton45.Location = New System.Drawing.Point(690, 206)
        Me.UltraButton45.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton45.Name = "UltraButton45"
        Me.UltraButton45.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton45.TabIndex = 25
        Me.UltraButton45.Text = "Headers ..."
        '
        'UltraLabel104
        '
        Me.UltraLabel104.Location = New System.Drawing.Point(70, 205)
        Me.UltraLabel104.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel104.Name = "UltraLabel104"
        Me.UltraLabel104.Size = New System.Drawing.Size(500, 66)
        Me.UltraLabel104.TabIndex = 24
        Me.UltraLabel104.Text = "Automate the file import, creation and transmission process with our 'Point and C" & _
            "lick' interface - no programming required."
        '
        'UltraLabel105
        '
        Appearance386.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance386.FontData.BoldAsString = "True"
        Me.UltraLabel105.Appearance = Appearance386
        Me.UltraLabel105.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel105.Location = New System.Drawing.Point(51, 163)
        Me.UltraLabel105.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel105.Name = "UltraLabel105"
    End Sub

End Class
