Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim Appearance268 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance264 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance265 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance266 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance269 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance273 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance270 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance274 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance271 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance275 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance272 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance276 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance260 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance261 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance262 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance263 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance277 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance278 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        UltraButton78.Size = New System.Drawing.Size(111, 29)
        UltraButton78.TabIndex = 44
        UltraButton78.Text = "Headers ..."
        UltraLabel173.Location = New System.Drawing.Point(70, 972)
        UltraLabel173.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel173.Name = "UltraLabel173"
        UltraLabel173.Size = New System.Drawing.Size(462, 66)
        UltraLabel173.TabIndex = 43
        UltraLabel173.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance268.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance268.FontData.BoldAsString = "True"
        UltraLabel174.Appearance = Appearance268
        UltraLabel174.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel174.Location = New System.Drawing.Point(51, 931)
        UltraLabel174.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel174.Name = "UltraLabel174"
        UltraLabel174.Size = New System.Drawing.Size(750, 29)
        UltraLabel174.TabIndex = 42
        UltraLabel174.Text = " Transaction Codes (ie. G/L 40 series)"
        UltraButton79.Location = New System.Drawing.Point(690, 852)
        UltraButton79.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton79.Name = "UltraButton79"
        UltraButton79.Size = New System.Drawing.Size(111, 29)
        UltraButton79.TabIndex = 41
        UltraButton79.Text = "Headers ..."
        UltraLabel175.Location = New System.Drawing.Point(70, 851)
        UltraLabel175.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel175.Name = "UltraLabel175"
        UltraLabel175.Size = New System.Drawing.Size(462, 66)
        UltraLabel175.TabIndex = 40
        UltraLabel175.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance264.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance264.FontData.BoldAsString = "True"
        UltraLabel176.Appearance = Appearance264
        UltraLabel176.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel176.Location = New System.Drawing.Point(51, 809)
        UltraLabel176.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel176.Name = "UltraLabel176"
        UltraLabel176.Size = New System.Drawing.Size(750, 29)
        UltraLabel176.TabIndex = 39
        UltraLabel176.Text = " Pre-notes (pre-notifications)"
        UltraButton80.Location = New System.Drawing.Point(690, 722)
        UltraButton80.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton80.Name = "UltraButton80"
        UltraButton80.Size = New System.Drawing.Size(111, 29)
        UltraButton80.TabIndex = 38
        UltraButton80.Text = "Headers ..."
        UltraLabel177.Location = New System.Drawing.Point(70, 720)
        UltraLabel177.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel177.Name = "UltraLabel177"
        UltraLabel177.Size = New System.Drawing.Size(462, 66)
        UltraLabel177.TabIndex = 37
        UltraLabel177.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance265.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance265.FontData.BoldAsString = "True"
        UltraLabel178.Appearance = Appearance265
        UltraLabel178.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel178.Location = New System.Drawing.Point(51, 678)
        UltraLabel178.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel178.Name = "UltraLabel178"
        UltraLabel178.Size = New System.Drawing.Size(750, 29)
        UltraLabel178.TabIndex = 36
        UltraLabel178.Text = " Dates"
        UltraButton81.Location = New System.Drawing.Point(690, 588)
        UltraButton81.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton81.Name = "UltraButton81"
        UltraButton81.Size = New System.Drawing.Size(111, 29)
        UltraButton81.TabIndex = 35
        UltraButton81.Text = "Headers ..."
        UltraLabel179.Location = New System.Drawing.Point(70, 586)
        UltraLabel179.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel179.Name = "UltraLabel179"
        UltraLabel179.Size = New System.Drawing.Size(462, 66)
        UltraLabel179.TabIndex = 34
        UltraLabel179.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance266.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance266.FontData.BoldAsString = "True"
        UltraLabel180.Appearance = Appearance266
        UltraLabel180.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel180.Location = New System.Drawing.Point(51, 545)
        UltraLabel180.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel180.Name = "UltraLabel180"
        UltraLabel180.Size = New System.Drawing.Size(750, 29)
        UltraLabel180.TabIndex = 33
        UltraLabel180.Text = " File and Batch Headers (advanced)"
        UltraButton82.Location = New System.Drawing.Point(690, 471)
        UltraButton82.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton82.Name = "UltraButton82"
        UltraButton82.Size = New System.Drawing.Size(111, 29)
        UltraButton82.TabIndex = 32
        UltraButton82.Text = "Headers ..."
        UltraLabel181.Location = New System.Drawing.Point(70, 469)
        UltraLabel181.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel181.Name = "UltraLabel181"
        UltraLabel181.Size = New System.Drawing.Size(462, 66)
        UltraLabel181.TabIndex = 31
        UltraLabel181.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance269.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance269.FontData.BoldAsString = "True"
        UltraLabel182.Appearance = Appearance269
        UltraLabel182.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel182.Location = New System.Drawing.Point(51, 428)
        UltraLabel182.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel182.Name = "UltraLabel182"
        UltraLabel182.Size = New System.Drawing.Size(750, 29)
        UltraLabel182.TabIndex = 30
        UltraLabel182.Text = " ACH-Edit / ACH-Merge"
        UltraButton83.Location = New System.Drawing.Point(690, 340)
        UltraButton83.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton83.Name = "UltraButton83"
        UltraButton83.Size = New System.Drawing.Size(111, 29)
        UltraButton83.TabIndex = 29
        UltraButton83.Text = "Headers ..."
        UltraLabel183.Location = New System.Drawing.Point(70, 338)
        UltraLabel183.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel183.Name = "UltraLabel183"
        UltraLabel183.Size = New System.Drawing.Size(462, 66)
        UltraLabel183.TabIndex = 28
        UltraLabel183.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance260.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance260.FontData.BoldAsString = "True"
        UltraLabel184.Appearance = Appearance260
        UltraLabel184.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel184.Location = New System.Drawing.Point(51, 297)
        UltraLabel184.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel184.Name = "UltraLabel184"
        UltraLabel184.Size = New System.Drawing.Size(750, 29)
        UltraLabel184.TabIndex = 27
        UltraLabel184.Text = " Third Party Processing (Multiple Origination Accounts)"
        UltraButton84.Location = New System.Drawing.Point(690, 206)
        UltraButton84.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton84.Name = "UltraButton84"
        UltraButton84.Size = New System.Drawing.Size(111, 29)
        UltraButton84.TabIndex = 25
        UltraButton84.Text = "Headers ..."
        UltraLabel185.Location = New System.Drawing.Point(70, 205)
        UltraLabel185.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel185.Name = "UltraLabel185"
        UltraLabel185.Size = New System.Drawing.Size(462, 66)
        UltraLabel185.TabIndex = 24
        UltraLabel185.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance261.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance261.FontData.BoldAsString = "True"
        UltraLabel186.Appearance = Appearance261
        UltraLabel186.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel186.Location = New System.Drawing.Point(51, 163)
        UltraLabel186.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel186.Name = "UltraLabel186"
        UltraLabel186.Size = New System.Drawing.Size(750, 29)
        UltraLabel186.TabIndex = 23
        UltraLabel186.Text = " Consolidation and Batching"
        PictureBox14.Image = My.Resources.Resources.paypal_72T
        PictureBox14.Location = New System.Drawing.Point(45, 15)
        PictureBox14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        PictureBox14.Name = "PictureBox14"
        PictureBox14.Size = New System.Drawing.Size(110, 111)
        PictureBox14.TabIndex = 22
        PictureBox14.TabStop = False
        UltraLabel187.Location = New System.Drawing.Point(198, 45)
        UltraLabel187.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel187.Name = "UltraLabel187"
        UltraLabel187.Size = New System.Drawing.Size(292, 35)
        UltraLabel187.TabIndex = 21
        UltraLabel187.Text = "Advanced ACH File Options"
        UltraTabPageControl8.Controls.Add(Me.UltraPanel6)
        UltraTabPageControl8.Location = New System.Drawing.Point(-15000, -15385)
        UltraTabPageControl8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraTabPageControl8.Name = "UltraTabPageControl8"
        UltraTabPageControl8.Size = New System.Drawing.Size(850, 724)
        UltraPanel6.AutoScroll = True
        UltraPanel6.CausesValidation = False
        UltraPanel6.ClientArea.CausesValidation = False
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton85)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel188)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel189)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton86)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel190)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel191)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton87)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel192)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel196)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton89)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel197)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel193)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton88)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel194)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel195)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton90)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel198)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel199)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton91)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel200)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel201)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton92)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel202)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel203)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton93)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel204)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel205)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton94)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel206)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel207)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton95)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel208)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel209)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton96)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel210)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel211)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraButton97)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel212)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel213)
        UltraPanel6.ClientArea.Controls.Add(Me.PictureBox15)
        UltraPanel6.ClientArea.Controls.Add(Me.UltraLabel214)
        UltraPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        UltraPanel6.Location = New System.Drawing.Point(0, 0)
        UltraPanel6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraPanel6.Name = "UltraPanel6"
        UltraPanel6.Size = New System.Drawing.Size(850, 724)
        UltraPanel6.TabIndex = 32
        UltraButton85.Location = New System.Drawing.Point(690, 1742)
        UltraButton85.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton85.Name = "UltraButton85"
        UltraButton85.Size = New System.Drawing.Size(111, 29)
        UltraButton85.TabIndex = 62
        UltraButton85.Text = "Headers ..."
        UltraLabel188.Location = New System.Drawing.Point(70, 1740)
        UltraLabel188.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel188.Name = "UltraLabel188"
        UltraLabel188.Size = New System.Drawing.Size(462, 66)
        UltraLabel188.TabIndex = 61
        UltraLabel188.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance271.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance271.FontData.BoldAsString = "True"
        UltraLabel189.Appearance = Appearance271
        UltraLabel189.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel189.Location = New System.Drawing.Point(51, 1698)
        UltraLabel189.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel189.Name = "UltraLabel189"
        UltraLabel189.Size = New System.Drawing.Size(750, 29)
        UltraLabel189.TabIndex = 60
        UltraButton86.Location = New System.Drawing.Point(690, 1608)
        UltraButton86.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton86.Name = "UltraButton86"
        UltraButton86.Size = New System.Drawing.Size(111, 29)
        UltraButton86.TabIndex = 59
        UltraButton86.Text = "Headers ..."
        UltraLabel190.Location = New System.Drawing.Point(70, 1606)
        UltraLabel190.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel190.Name = "UltraLabel190"
        UltraLabel190.Size = New System.Drawing.Size(462, 66)
        UltraLabel190.TabIndex = 58
        UltraLabel190.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance270.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance270.FontData.BoldAsString = "True"
        UltraLabel191.Appearance = Appearance270
        UltraLabel191.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel191.Location = New System.Drawing.Point(51, 1565)
        UltraLabel191.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel191.Name = "UltraLabel191"
        UltraLabel191.Size = New System.Drawing.Size(750, 29)
        UltraLabel191.TabIndex = 57
        UltraButton87.Location = New System.Drawing.Point(690, 1491)
        UltraButton87.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton87.Name = "UltraButton87"
        UltraButton87.Size = New System.Drawing.Size(111, 29)
        UltraButton87.TabIndex = 56
        UltraButton87.Text = "Headers ..."
        UltraLabel192.Location = New System.Drawing.Point(70, 1489)
        UltraLabel192.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel192.Name = "UltraLabel192"
        UltraLabel192.Size = New System.Drawing.Size(462, 66)
        UltraLabel192.TabIndex = 55
        UltraLabel192.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance272.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance272.FontData.BoldAsString = "True"
        UltraLabel196.Appearance = Appearance272
        UltraLabel196.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel196.Location = New System.Drawing.Point(51, 1448)
        UltraLabel196.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel196.Name = "UltraLabel196"
        UltraLabel196.Size = New System.Drawing.Size(750, 29)
        UltraLabel196.TabIndex = 54
        UltraLabel196.Text = " Legacy and non-standard"
        UltraButton89.Location = New System.Drawing.Point(690, 1355)
        UltraButton89.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton89.Name = "UltraButton89"
        UltraButton89.Size = New System.Drawing.Size(111, 29)
        UltraButton89.TabIndex = 53
        UltraButton89.Text = "Headers ..."
        UltraLabel197.Location = New System.Drawing.Point(70, 1354)
        UltraLabel197.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel197.Name = "UltraLabel197"
        UltraLabel197.Size = New System.Drawing.Size(462, 66)
        UltraLabel197.TabIndex = 52
        UltraLabel197.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance273.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance273.FontData.BoldAsString = "True"
        UltraLabel193.Appearance = Appearance273
        UltraLabel193.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel193.Location = New System.Drawing.Point(51, 1312)
        UltraLabel193.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel193.Name = "UltraLabel193"
        UltraLabel193.Size = New System.Drawing.Size(750, 29)
        UltraLabel193.TabIndex = 51
        UltraLabel193.Text = " User Interface"
        UltraButton88.Location = New System.Drawing.Point(690, 1225)
        UltraButton88.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton88.Name = "UltraButton88"
        UltraButton88.Size = New System.Drawing.Size(111, 29)
        UltraButton88.TabIndex = 50
        UltraButton88.Text = "Headers ..."
        UltraLabel194.Location = New System.Drawing.Point(70, 1223)
        UltraLabel194.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel194.Name = "UltraLabel194"
        UltraLabel194.Size = New System.Drawing.Size(462, 66)
        UltraLabel194.TabIndex = 49
        UltraLabel194.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance274.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance274.FontData.BoldAsString = "True"
        UltraLabel195.Appearance = Appearance274
        UltraLabel195.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel195.Location = New System.Drawing.Point(51, 1182)
        UltraLabel195.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel195.Name = "UltraLabel195"
        UltraLabel195.Size = New System.Drawing.Size(750, 29)
        UltraLabel195.TabIndex = 48
        UltraLabel195.Text = " Profiles"
        UltraButton90.Location = New System.Drawing.Point(690, 1091)
        UltraButton90.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton90.Name = "UltraButton90"
        UltraButton90.Size = New System.Drawing.Size(111, 29)
        UltraButton90.TabIndex = 47
        UltraButton90.Text = "Headers ..."
        UltraLabel198.Location = New System.Drawing.Point(70, 1089)
        UltraLabel198.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel198.Name = "UltraLabel198"
        UltraLabel198.Size = New System.Drawing.Size(462, 66)
        UltraLabel198.TabIndex = 46
        UltraLabel198.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance275.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance275.FontData.BoldAsString = "True"
        UltraLabel199.Appearance = Appearance275
        UltraLabel199.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel199.Location = New System.Drawing.Point(51, 1048)
        UltraLabel199.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel199.Name = "UltraLabel199"
        UltraLabel199.Size = New System.Drawing.Size(750, 29)
        UltraLabel199.TabIndex = 45
        UltraLabel199.Text = " Unique Bank Requirements"
        UltraButton91.Location = New System.Drawing.Point(690, 974)
        UltraButton91.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton91.Name = "UltraButton91"
        UltraButton91.Size = New System.Drawing.Size(111, 29)
        UltraButton91.TabIndex = 44
        UltraButton91.Text = "Headers ..."
        UltraLabel200.Location = New System.Drawing.Point(70, 972)
        UltraLabel200.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel200.Name = "UltraLabel200"
        UltraLabel200.Size = New System.Drawing.Size(462, 66)
        UltraLabel200.TabIndex = 43
        UltraLabel200.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance276.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance276.FontData.BoldAsString = "True"
        UltraLabel201.Appearance = Appearance276
        UltraLabel201.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel201.Location = New System.Drawing.Point(51, 931)
        UltraLabel201.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel201.Name = "UltraLabel201"
        UltraLabel201.Size = New System.Drawing.Size(750, 29)
        UltraLabel201.TabIndex = 42
        UltraLabel201.Text = " Transaction Codes (ie. G/L 40 series)"
        UltraButton92.Location = New System.Drawing.Point(690, 852)
        UltraButton92.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton92.Name = "UltraButton92"
        UltraButton92.Size = New System.Drawing.Size(111, 29)
        UltraButton92.TabIndex = 41
        UltraButton92.Text = "Headers ..."
        UltraLabel202.Location = New System.Drawing.Point(70, 851)
        UltraLabel202.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel202.Name = "UltraLabel202"
        UltraLabel202.Size = New System.Drawing.Size(462, 66)
        UltraLabel202.TabIndex = 40
        UltraLabel202.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance263.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance263.FontData.BoldAsString = "True"
        UltraLabel203.Appearance = Appearance263
        UltraLabel203.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel203.Location = New System.Drawing.Point(51, 809)
        UltraLabel203.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel203.Name = "UltraLabel203"
        UltraLabel203.Size = New System.Drawing.Size(750, 29)
        UltraLabel203.TabIndex = 39
        UltraLabel203.Text = " Pre-notes (pre-notifications)"
        UltraButton93.Location = New System.Drawing.Point(690, 722)
        UltraButton93.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton93.Name = "UltraButton93"
        UltraButton93.Size = New System.Drawing.Size(111, 29)
        UltraButton93.TabIndex = 38
        UltraButton93.Text = "Headers ..."
        UltraLabel204.Location = New System.Drawing.Point(70, 720)
        UltraLabel204.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel204.Name = "UltraLabel204"
        UltraLabel204.Size = New System.Drawing.Size(462, 66)
        UltraLabel204.TabIndex = 37
        UltraLabel204.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance277.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance277.FontData.BoldAsString = "True"
        UltraLabel205.Appearance = Appearance277
        UltraLabel205.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel205.Location = New System.Drawing.Point(51, 678)
        UltraLabel205.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel205.Name = "UltraLabel205"
        UltraLabel205.Size = New System.Drawing.Size(750, 29)
        UltraLabel205.TabIndex = 36
        UltraLabel205.Text = " Dates"
        UltraButton94.Location = New System.Drawing.Point(690, 588)
        UltraButton94.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton94.Name = "UltraButton94"
        UltraButton94.Size = New System.Drawing.Size(111, 29)
        UltraButton94.TabIndex = 35
        UltraButton94.Text = "Headers ..."
        UltraLabel206.Location = New System.Drawing.Point(70, 586)
        UltraLabel206.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel206.Name = "UltraLabel206"
        UltraLabel206.Size = New System.Drawing.Size(462, 66)
        UltraLabel206.TabIndex = 34
        UltraLabel206.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance262.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance262.FontData.BoldAsString = "True"
        UltraLabel207.Appearance = Appearance262
        UltraLabel207.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel207.Location = New System.Drawing.Point(51, 545)
        UltraLabel207.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel207.Name = "UltraLabel207"
        UltraLabel207.Size = New System.Drawing.Size(750, 29)
        UltraLabel207.TabIndex = 33
        UltraLabel207.Text = " File and Batch Headers (advanced)"
        UltraButton95.Location = New System.Drawing.Point(690, 471)
        UltraButton95.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton95.Name = "UltraButton95"
        UltraButton95.Size = New System.Drawing.Size(111, 29)
        UltraButton95.TabIndex = 32
        UltraButton95.Text = "Headers ..."
        UltraLabel208.Location = New System.Drawing.Point(70, 469)
        UltraLabel208.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel208.Name = "UltraLabel208"
        UltraLabel208.Size = New System.Drawing.Size(462, 66)
        UltraLabel208.TabIndex = 31
        UltraLabel208.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance278.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance278.FontData.BoldAsString = "True"
        UltraLabel209.Appearance = Appearance278
        UltraLabel209.InnerBorderPadding = New System.Drawing.Size(0, 2)
        UltraLabel209.Location = New System.Drawing.Point(51, 428)
        UltraLabel209.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraLabel209.Name = "UltraLabel209"
        UltraLabel209.Size = New System.Drawing.Size(750, 29)
        UltraLabel209.TabIndex = 30
        UltraLabel209.Text = " ACH-Edit / ACH-Merge"
        UltraButton96.Location = New System.Drawing.Point(690, 340)
        UltraButton96.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UltraButton96.Name = "UltraButton96"
        UltraButton96.Size = New System.Drawing.Size(111, 29)
        UltraButton96.TabIndex = 29
        UltraButton96.Text = "Headers ..."
        UltraLabel210.Location = New System.Drawing.Point(70, 338)
    End Sub
End Class
