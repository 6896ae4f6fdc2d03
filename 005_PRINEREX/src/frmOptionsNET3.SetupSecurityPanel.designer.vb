Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim Appearance417 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance418 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance419 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance420 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance421 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance422 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance423 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance424 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance425 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance426 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance427 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance428 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance429 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        UltraLabel105.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel105.TabIndex = 23
        Me.UltraLabel105.Text = " Software Integration Kit (SIK)"
        Me.PictureBox11.Image = Global.PRINEREX.My.Resources.Resources.robot_72T1
        Me.PictureBox11.Location = New System.Drawing.Point(45, 15)
        Me.PictureBox11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(110, 111)
        Me.PictureBox11.TabIndex = 22
        Me.PictureBox11.TabStop = False
        Me.UltraLabel106.Location = New System.Drawing.Point(198, 45)
        Me.UltraLabel106.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel106.Name = "UltraLabel106"
        Me.UltraLabel106.Size = New System.Drawing.Size(292, 35)
        Me.UltraLabel106.TabIndex = 21
        Me.UltraLabel106.Text = "Automation and Integration"
        Me.UltraTabPageControl5.Controls.Add(Me.panel_Security)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(850, 724)
        Me.panel_Security.AutoScroll = True
        Me.panel_Security.CausesValidation = False
        Me.panel_Security.ClientArea.CausesValidation = False
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton46)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel107)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel108)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton47)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel109)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel110)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton48)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel111)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel115)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton50)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel116)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel112)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton49)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel113)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel114)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton51)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel117)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel118)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton52)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel119)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel120)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton53)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel121)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel122)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton54)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel123)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel124)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton55)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel125)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel126)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton56)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel127)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel128)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton57)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel129)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel130)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraButton58)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel131)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel132)
        Me.panel_Security.ClientArea.Controls.Add(Me.PictureBox12)
        Me.panel_Security.ClientArea.Controls.Add(Me.UltraLabel133)
        Me.panel_Security.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Security.Location = New System.Drawing.Point(0, 0)
        Me.panel_Security.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_Security.Name = "panel_Security"
        Me.panel_Security.Size = New System.Drawing.Size(850, 724)
        Me.panel_Security.TabIndex = 32
        Me.UltraButton46.Location = New System.Drawing.Point(690, 1742)
        Me.UltraButton46.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton46.Name = "UltraButton46"
        Me.UltraButton46.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton46.TabIndex = 62
        Me.UltraButton46.Text = "Headers ..."
        Me.UltraLabel107.Location = New System.Drawing.Point(70, 1740)
        Me.UltraLabel107.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel107.Name = "UltraLabel107"
        Me.UltraLabel107.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel107.TabIndex = 61
        Me.UltraLabel107.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance417.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance417.FontData.BoldAsString = "True"
        Me.UltraLabel108.Appearance = Appearance417
        Me.UltraLabel108.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel108.Location = New System.Drawing.Point(51, 1698)
        Me.UltraLabel108.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel108.Name = "UltraLabel108"
        Me.UltraLabel108.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel108.TabIndex = 60
        Me.UltraButton47.Location = New System.Drawing.Point(690, 1608)
        Me.UltraButton47.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton47.Name = "UltraButton47"
        Me.UltraButton47.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton47.TabIndex = 59
        Me.UltraButton47.Text = "Headers ..."
        Me.UltraLabel109.Location = New System.Drawing.Point(70, 1606)
        Me.UltraLabel109.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel109.Name = "UltraLabel109"
        Me.UltraLabel109.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel109.TabIndex = 58
        Me.UltraLabel109.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance418.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance418.FontData.BoldAsString = "True"
        Me.UltraLabel110.Appearance = Appearance418
        Me.UltraLabel110.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel110.Location = New System.Drawing.Point(51, 1565)
        Me.UltraLabel110.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel110.Name = "UltraLabel110"
        Me.UltraLabel110.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel110.TabIndex = 57
        Me.UltraButton48.Location = New System.Drawing.Point(690, 1491)
        Me.UltraButton48.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton48.Name = "UltraButton48"
        Me.UltraButton48.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton48.TabIndex = 56
        Me.UltraButton48.Text = "Headers ..."
        Me.UltraLabel111.Location = New System.Drawing.Point(70, 1489)
        Me.UltraLabel111.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel111.Name = "UltraLabel111"
        Me.UltraLabel111.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel111.TabIndex = 55
        Me.UltraLabel111.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance419.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance419.FontData.BoldAsString = "True"
        Me.UltraLabel115.Appearance = Appearance419
        Me.UltraLabel115.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel115.Location = New System.Drawing.Point(51, 1448)
        Me.UltraLabel115.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel115.Name = "UltraLabel115"
        Me.UltraLabel115.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel115.TabIndex = 54
        Me.UltraLabel115.Text = " Legacy and non-standard"
        Me.UltraButton50.Location = New System.Drawing.Point(690, 1355)
        Me.UltraButton50.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton50.Name = "UltraButton50"
        Me.UltraButton50.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton50.TabIndex = 53
        Me.UltraButton50.Text = "Headers ..."
        Me.UltraLabel116.Location = New System.Drawing.Point(70, 1354)
        Me.UltraLabel116.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel116.Name = "UltraLabel116"
        Me.UltraLabel116.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel116.TabIndex = 52
        Me.UltraLabel116.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance420.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance420.FontData.BoldAsString = "True"
        Me.UltraLabel112.Appearance = Appearance420
        Me.UltraLabel112.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel112.Location = New System.Drawing.Point(51, 1312)
        Me.UltraLabel112.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel112.Name = "UltraLabel112"
        Me.UltraLabel112.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel112.TabIndex = 51
        Me.UltraLabel112.Text = " User Interface"
        Me.UltraButton49.Location = New System.Drawing.Point(690, 1225)
        Me.UltraButton49.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton49.Name = "UltraButton49"
        Me.UltraButton49.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton49.TabIndex = 50
        Me.UltraButton49.Text = "Headers ..."
        Me.UltraLabel113.Location = New System.Drawing.Point(70, 1223)
        Me.UltraLabel113.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel113.Name = "UltraLabel113"
        Me.UltraLabel113.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel113.TabIndex = 49
        Me.UltraLabel113.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance421.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance421.FontData.BoldAsString = "True"
        Me.UltraLabel114.Appearance = Appearance421
        Me.UltraLabel114.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel114.Location = New System.Drawing.Point(51, 1182)
        Me.UltraLabel114.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel114.Name = "UltraLabel114"
        Me.UltraLabel114.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel114.TabIndex = 48
        Me.UltraLabel114.Text = " Profiles"
        Me.UltraButton51.Location = New System.Drawing.Point(690, 1091)
        Me.UltraButton51.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton51.Name = "UltraButton51"
        Me.UltraButton51.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton51.TabIndex = 47
        Me.UltraButton51.Text = "Headers ..."
        Me.UltraLabel117.Location = New System.Drawing.Point(70, 1089)
        Me.UltraLabel117.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel117.Name = "UltraLabel117"
        Me.UltraLabel117.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel117.TabIndex = 46
        Me.UltraLabel117.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance422.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance422.FontData.BoldAsString = "True"
        Me.UltraLabel118.Appearance = Appearance422
        Me.UltraLabel118.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel118.Location = New System.Drawing.Point(51, 1048)
        Me.UltraLabel118.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel118.Name = "UltraLabel118"
        Me.UltraLabel118.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel118.TabIndex = 45
        Me.UltraLabel118.Text = " Unique Bank Requirements"
        Me.UltraButton52.Location = New System.Drawing.Point(690, 974)
        Me.UltraButton52.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton52.Name = "UltraButton52"
        Me.UltraButton52.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton52.TabIndex = 44
        Me.UltraButton52.Text = "Headers ..."
        Me.UltraLabel119.Location = New System.Drawing.Point(70, 972)
        Me.UltraLabel119.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel119.Name = "UltraLabel119"
        Me.UltraLabel119.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel119.TabIndex = 43
        Me.UltraLabel119.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance423.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance423.FontData.BoldAsString = "True"
        Me.UltraLabel120.Appearance = Appearance423
        Me.UltraLabel120.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel120.Location = New System.Drawing.Point(51, 931)
        Me.UltraLabel120.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel120.Name = "UltraLabel120"
        Me.UltraLabel120.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel120.TabIndex = 42
        Me.UltraLabel120.Text = " Transaction Codes (ie. G/L 40 series)"
        Me.UltraButton53.Location = New System.Drawing.Point(690, 852)
        Me.UltraButton53.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton53.Name = "UltraButton53"
        Me.UltraButton53.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton53.TabIndex = 41
        Me.UltraButton53.Text = "Headers ..."
        Me.UltraLabel121.Location = New System.Drawing.Point(70, 851)
        Me.UltraLabel121.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel121.Name = "UltraLabel121"
        Me.UltraLabel121.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel121.TabIndex = 40
        Me.UltraLabel121.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance424.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance424.FontData.BoldAsString = "True"
        Me.UltraLabel122.Appearance = Appearance424
        Me.UltraLabel122.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel122.Location = New System.Drawing.Point(51, 809)
        Me.UltraLabel122.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel122.Name = "UltraLabel122"
        Me.UltraLabel122.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel122.TabIndex = 39
        Me.UltraLabel122.Text = " Pre-notes (pre-notifications)"
        Me.UltraButton54.Location = New System.Drawing.Point(690, 722)
        Me.UltraButton54.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton54.Name = "UltraButton54"
        Me.UltraButton54.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton54.TabIndex = 38
        Me.UltraButton54.Text = "Headers ..."
        Me.UltraLabel123.Location = New System.Drawing.Point(70, 720)
        Me.UltraLabel123.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel123.Name = "UltraLabel123"
        Me.UltraLabel123.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel123.TabIndex = 37
        Me.UltraLabel123.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
        Appearance425.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance425.FontData.BoldAsString = "True"
        Me.UltraLabel124.Appearance = Appearance425
        Me.UltraLabel124.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel124.Location = New System.Drawing.Point(51, 678)
        Me.UltraLabel124.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel124.Name = "UltraLabel124"
        Me.UltraLabel124.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel124.TabIndex = 36
        Me.UltraLabel124.Text = " Dates"
        Me.UltraButton55.Location = New System.Drawing.Point(690, 588)
        Me.UltraButton55.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton55.Name = "UltraButton55"
        Me.UltraButton55.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton55.TabIndex = 35
        Me.UltraButton55.Text = "Headers ..."
        Me.UltraLabel125.Location = New System.Drawing.Point(70, 586)
        Me.UltraLabel125.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel125.Name = "UltraLabel125"
        Me.UltraLabel125.Size = New System.Drawing.Size(507, 66)
        Me.UltraLabel125.TabIndex = 34
        Me.UltraLabel125.Text = "Enable Segregation of Duties and other settings.  Note: Requires SQL Server platf" & _
    "orm and ACH Universal Corporate."
        Appearance426.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance426.FontData.BoldAsString = "True"
        Me.UltraLabel126.Appearance = Appearance426
        Me.UltraLabel126.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel126.Location = New System.Drawing.Point(51, 545)
        Me.UltraLabel126.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel126.Name = "UltraLabel126"
        Me.UltraLabel126.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel126.TabIndex = 33
        Me.UltraLabel126.Text = " Segregation of Duties"
        Me.UltraButton56.Location = New System.Drawing.Point(690, 471)
        Me.UltraButton56.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton56.Name = "UltraButton56"
        Me.UltraButton56.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton56.TabIndex = 32
        Me.UltraButton56.Text = "Headers ..."
        Me.UltraLabel127.Location = New System.Drawing.Point(70, 469)
        Me.UltraLabel127.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel127.Name = "UltraLabel127"
        Me.UltraLabel127.Size = New System.Drawing.Size(507, 66)
        Me.UltraLabel127.TabIndex = 31
        Me.UltraLabel127.Text = "Encrypt sensitive information and protect against insertion attacks."
        Appearance427.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance427.FontData.BoldAsString = "True"
        Me.UltraLabel128.Appearance = Appearance427
        Me.UltraLabel128.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel128.Location = New System.Drawing.Point(51, 428)
        Me.UltraLabel128.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel128.Name = "UltraLabel128"
        Me.UltraLabel128.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel128.TabIndex = 30
        Me.UltraLabel128.Text = " Encrypt (Account) Database"
        Me.UltraButton57.Location = New System.Drawing.Point(690, 340)
        Me.UltraButton57.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton57.Name = "UltraButton57"
        Me.UltraButton57.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton57.TabIndex = 29
        Me.UltraButton57.Text = "Headers ..."
        Me.UltraLabel129.Location = New System.Drawing.Point(70, 338)
        Me.UltraLabel129.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel129.Name = "UltraLabel129"
        Me.UltraLabel129.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel129.TabIndex = 28
        Me.UltraLabel129.Text = "Encrypt / decrypt ACH files at up to AES-256 strength."
        Appearance428.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance428.FontData.BoldAsString = "True"
        Me.UltraLabel130.Appearance = Appearance428
        Me.UltraLabel130.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel130.Location = New System.Drawing.Point(51, 297)
        Me.UltraLabel130.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel130.Name = "UltraLabel130"
        Me.UltraLabel130.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel130.TabIndex = 27
        Me.UltraLabel130.Text = " Encrypt ACH File"
        Me.UltraButton58.Location = New System.Drawing.Point(690, 206)
        Me.UltraButton58.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton58.Name = "UltraButton58"
        Me.UltraButton58.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton58.TabIndex = 25
        Me.UltraButton58.Text = "Headers ..."
        Me.UltraLabel131.Location = New System.Drawing.Point(70, 205)
        Me.UltraLabel131.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel131.Name = "UltraLabel131"
        Me.UltraLabel131.Size = New System.Drawing.Size(507, 66)
        Me.UltraLabel131.TabIndex = 24
        Me.UltraLabel131.Text = "Front-end security to enable/disable access to users through either a challenge s" & _
    "creen or integrate with Windows Active Directory."
        Appearance429.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance429.FontData.BoldAsString = "True"
        Me.UltraLabel132.Appearance = Appearance429
        Me.UltraLabel132.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel132.Location = New System.Drawing.Point(51, 163)
        Me.UltraLabel132.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel132.Name = "UltraLabel132"
        Me.UltraLabel132.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel132.TabIndex = 23
        Me.UltraLabel132.Text = " Access Control"
        Me.PictureBox12.Image = Global.PRINEREX.My.Resources.Resources.watchman_72T1
        Me.PictureBox12.Location = New System.Drawing.Point(45, 15)
        Me.PictureBox12.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(110, 111)
        Me.PictureBox12.TabIndex = 22
        Me.PictureBox12.TabStop = False
        Me.UltraLabel133.Location = New System.Drawing.Point(198, 45)
        Me.UltraLabel133.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel133.Name = "UltraLabel133"
        Me.UltraLabel133.Size = New System.Drawing.Size(292, 35)
        Me.UltraLabel133.TabIndex = 21
        Me.UltraLabel133.Text = "Security"
        Me.UltraTabPageControl6.Controls.Add(Me.panel_Accounts)
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(850, 724)
        Me.panel_Accounts.AutoScroll = True
        Me.panel_Accounts.CausesValidation = False
        Me.panel_Accounts.ClientArea.CausesValidation = False
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdMigrateToCitrix)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton2)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdMigratetoSQL)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdDeleteData)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdAccountsMaintain)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton59)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel134)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel135)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton60)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel136)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel137)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton61)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel138)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel142)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton63)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel143)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel139)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton62)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel140)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel141)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton64)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel144)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel145)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdAccountOther)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel146)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel147)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdCustom)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel148)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel149)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel150)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel151)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdMaintainSQL)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel152)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel153)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdSwitchAccounts)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel154)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel155)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.cmdAccountsAdd)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel156)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel157)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraButton71)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel158)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel159)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.PictureBox13)
        Me.panel_Accounts.ClientArea.Controls.Add(Me.UltraLabel160)
        Me.panel_Accounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Accounts.Location = New System.Drawing.Point(0, 0)
        Me.panel_Accounts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_Accounts.Name = "panel_Accounts"
        Me.panel_Accounts.Size = New System.Drawing.Size(850, 724)
        Me.panel_Accounts.TabIndex = 32
        Me.cmdMigrateToCitrix.Location = New System.Drawing.Point(618, 720)
        Me.cmdMigrateToCitrix.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdMigrateToCitrix.Name = "cmdMigrateToCitrix"
        Me.cmdMigrateToCitrix.Size = New System.Drawing.Size(180, 29)
        Me.cmdMigrateToCitrix.TabIndex = 67
        Me.cmdMigrateToCitrix.Text = "Migrate to Remote ..."
        Me.UltraButton2.Location = New System.Drawing.Point(688, 757)
        Me.UltraButton2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton2.Name = "UltraButton2"
        Me.UltraButton2.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton2.TabIndex = 66
        Me.UltraButton2.Text = "Maintain ..."
        Me.cmdMigratetoSQL.Location = New System.Drawing.Point(645, 586)
        Me.cmdMigratetoSQL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdMigratetoSQL.Name = "cmdMigratetoSQL"
        Me.cmdMigratetoSQL.Size = New System.Drawing.Size(153, 29)
        Me.cmdMigratetoSQL.TabIndex = 65
        Me.cmdMigratetoSQL.Text = "Migrate to SQL ..."
        Me.cmdDeleteData.Location = New System.Drawing.Point(668, 506)
        Me.cmdDeleteData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdDeleteData.Name = "cmdDeleteData"
        Me.cmdDeleteData.Size = New System.Drawing.Size(130, 29)
        Me.cmdDeleteData.TabIndex = 64
        Me.cmdDeleteData.Text = "Delete Data ..."
        Me.cmdAccountsMaintain.Location = New System.Drawing.Point(687, 378)
        Me.cmdAccountsMaintain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdAccountsMaintain.Name = "cmdAccountsMaintain"
        Me.cmdAccountsMaintain.Size = New System.Drawing.Size(111, 29)
        Me.cmdAccountsMaintain.TabIndex = 63
        Me.cmdAccountsMaintain.Text = "Maintain ..."
        Me.UltraButton59.Location = New System.Drawing.Point(690, 1742)
        Me.UltraButton59.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton59.Name = "UltraButton59"
        Me.UltraButton59.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton59.TabIndex = 62
        Me.UltraButton59.Text = "Headers ..."
        Me.UltraLabel134.Location = New System.Drawing.Point(70, 1740)
        Me.UltraLabel134.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel134.Name = "UltraLabel134"
        Me.UltraLabel134.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel134.TabIndex = 61
        Me.UltraLabel134.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
    "out entering this information."
    End Sub
End Class
