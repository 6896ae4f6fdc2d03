Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        '
        'UltraLabel135
        '
        Appearance23.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance23.FontData.BoldAsString = "True"
        Me.UltraLabel135.Appearance = Appearance23
        Me.UltraLabel135.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel135.Location = New System.Drawing.Point(51, 1698)
        Me.UltraLabel135.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel135.Name = "UltraLabel135"
        Me.UltraLabel135.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel135.TabIndex = 60
        '
        'UltraButton60
        '
        Me.UltraButton60.Location = New System.Drawing.Point(690, 1608)
        Me.UltraButton60.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton60.Name = "UltraButton60"
        Me.UltraButton60.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton60.TabIndex = 59
        Me.UltraButton60.Text = "Headers ..."
        '
        'UltraLabel136
        '
        Me.UltraLabel136.Location = New System.Drawing.Point(70, 1606)
        Me.UltraLabel136.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel136.Name = "UltraLabel136"
        Me.UltraLabel136.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel136.TabIndex = 58
        Me.UltraLabel136.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel137
        '
        Appearance24.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance24.FontData.BoldAsString = "True"
        Me.UltraLabel137.Appearance = Appearance24
        Me.UltraLabel137.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel137.Location = New System.Drawing.Point(51, 1565)
        Me.UltraLabel137.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel137.Name = "UltraLabel137"
        Me.UltraLabel137.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel137.TabIndex = 57
        '
        'UltraButton61
        '
        Me.UltraButton61.Location = New System.Drawing.Point(690, 1491)
        Me.UltraButton61.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton61.Name = "UltraButton61"
        Me.UltraButton61.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton61.TabIndex = 56
        Me.UltraButton61.Text = "Headers ..."
        '
        'UltraLabel138
        '
        Me.UltraLabel138.Location = New System.Drawing.Point(70, 1489)
        Me.UltraLabel138.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel138.Name = "UltraLabel138"
        Me.UltraLabel138.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel138.TabIndex = 55
        Me.UltraLabel138.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel142
        '
        Appearance26.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance26.FontData.BoldAsString = "True"
        Me.UltraLabel142.Appearance = Appearance26
        Me.UltraLabel142.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel142.Location = New System.Drawing.Point(51, 1448)
        Me.UltraLabel142.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel142.Name = "UltraLabel142"
        Me.UltraLabel142.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel142.TabIndex = 54
        Me.UltraLabel142.Text = " Legacy and non-standard"
        '
        'UltraButton63
        '
        Me.UltraButton63.Location = New System.Drawing.Point(690, 1355)
        Me.UltraButton63.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton63.Name = "UltraButton63"
        Me.UltraButton63.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton63.TabIndex = 53
        Me.UltraButton63.Text = "Headers ..."
        '
        'UltraLabel143
        '
        Me.UltraLabel143.Location = New System.Drawing.Point(70, 1354)
        Me.UltraLabel143.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel143.Name = "UltraLabel143"
        Me.UltraLabel143.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel143.TabIndex = 52
        Me.UltraLabel143.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel139
        '
        Appearance27.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance27.FontData.BoldAsString = "True"
        Me.UltraLabel139.Appearance = Appearance27
        Me.UltraLabel139.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel139.Location = New System.Drawing.Point(51, 1312)
        Me.UltraLabel139.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel139.Name = "UltraLabel139"
        Me.UltraLabel139.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel139.TabIndex = 51
        Me.UltraLabel139.Text = " User Interface"
        '
        'UltraButton62
        '
        Me.UltraButton62.Location = New System.Drawing.Point(690, 1225)
        Me.UltraButton62.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton62.Name = "UltraButton62"
        Me.UltraButton62.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton62.TabIndex = 50
        Me.UltraButton62.Text = "Headers ..."
        '
        'UltraLabel140
        '
        Me.UltraLabel140.Location = New System.Drawing.Point(70, 1223)
        Me.UltraLabel140.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel140.Name = "UltraLabel140"
        Me.UltraLabel140.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel140.TabIndex = 49
        Me.UltraLabel140.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel141
        '
        Appearance28.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance28.FontData.BoldAsString = "True"
        Me.UltraLabel141.Appearance = Appearance28
        Me.UltraLabel141.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel141.Location = New System.Drawing.Point(51, 1182)
        Me.UltraLabel141.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel141.Name = "UltraLabel141"
        Me.UltraLabel141.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel141.TabIndex = 48
        Me.UltraLabel141.Text = " Profiles"
        '
        'UltraButton64
        '
        Me.UltraButton64.Location = New System.Drawing.Point(690, 1091)
        Me.UltraButton64.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton64.Name = "UltraButton64"
        Me.UltraButton64.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton64.TabIndex = 47
        Me.UltraButton64.Text = "Headers ..."
        '
        'UltraLabel144
        '
        Me.UltraLabel144.Location = New System.Drawing.Point(70, 1089)
        Me.UltraLabel144.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel144.Name = "UltraLabel144"
        Me.UltraLabel144.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel144.TabIndex = 46
        Me.UltraLabel144.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel145
        '
        Appearance29.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance29.FontData.BoldAsString = "True"
        Me.UltraLabel145.Appearance = Appearance29
        Me.UltraLabel145.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel145.Location = New System.Drawing.Point(51, 1048)
        Me.UltraLabel145.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel145.Name = "UltraLabel145"
        Me.UltraLabel145.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel145.TabIndex = 45
        Me.UltraLabel145.Text = " Unique Bank Requirements"
        '
        'cmdAccountOther
        '
        Me.cmdAccountOther.Location = New System.Drawing.Point(690, 974)
        Me.cmdAccountOther.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdAccountOther.Name = "cmdAccountOther"
        Me.cmdAccountOther.Size = New System.Drawing.Size(111, 29)
        Me.cmdAccountOther.TabIndex = 44
        Me.cmdAccountOther.Text = "Other ..."
        '
        'UltraLabel146
        '
        Me.UltraLabel146.Location = New System.Drawing.Point(70, 972)
        Me.UltraLabel146.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel146.Name = "UltraLabel146"
        Me.UltraLabel146.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel146.TabIndex = 43
        Me.UltraLabel146.Text = "Includes: startup options, test permissions and more."
        '
        'UltraLabel147
        '
        Appearance30.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance30.FontData.BoldAsString = "True"
        Me.UltraLabel147.Appearance = Appearance30
        Me.UltraLabel147.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel147.Location = New System.Drawing.Point(51, 931)
        Me.UltraLabel147.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel147.Name = "UltraLabel147"
        Me.UltraLabel147.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel147.TabIndex = 42
        Me.UltraLabel147.Text = " Other"
        '
        'cmdCustom
        '
        Me.cmdCustom.Location = New System.Drawing.Point(690, 852)
        Me.cmdCustom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdCustom.Name = "cmdCustom"
        Me.cmdCustom.Size = New System.Drawing.Size(111, 29)
        Me.cmdCustom.TabIndex = 41
        Me.cmdCustom.Text = "Custom ..."
        '
        'UltraLabel148
        '
        Me.UltraLabel148.Location = New System.Drawing.Point(70, 851)
        Me.UltraLabel148.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel148.Name = "UltraLabel148"
        Me.UltraLabel148.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel148.TabIndex = 40
        Me.UltraLabel148.Text = "For custom clients, enter codes here."
        '
        'UltraLabel149
        '
        Appearance31.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance31.FontData.BoldAsString = "True"
        Me.UltraLabel149.Appearance = Appearance31
        Me.UltraLabel149.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel149.Location = New System.Drawing.Point(51, 809)
        Me.UltraLabel149.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel149.Name = "UltraLabel149"
        Me.UltraLabel149.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel149.TabIndex = 39
        Me.UltraLabel149.Text = " Custom Codes"
        '
        'UltraLabel150
        '
        Me.UltraLabel150.Location = New System.Drawing.Point(70, 720)
        Me.UltraLabel150.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel150.Name = "UltraLabel150"
        Me.UltraLabel150.Size = New System.Drawing.Size(476, 66)
        Me.UltraLabel150.TabIndex = 37
        Me.UltraLabel150.Text = "Migrate to Remote Desktop / Citrix.  Maintain includes: change working directory" & _
            " and managing user profile accounts."
        '
        'UltraLabel151
        '
        Appearance87.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance87.FontData.BoldAsString = "True"
        Me.UltraLabel151.Appearance = Appearance87
        Me.UltraLabel151.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel151.Location = New System.Drawing.Point(51, 678)
        Me.UltraLabel151.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel151.Name = "UltraLabel151"
        Me.UltraLabel151.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel151.TabIndex = 36
        Me.UltraLabel151.Text = " Remote Desktop and Citrix"
        '
        'cmdMaintainSQL
        '
        Me.cmdMaintainSQL.Location = New System.Drawing.Point(688, 623)
        Me.cmdMaintainSQL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdMaintainSQL.Name = "cmdMaintainSQL"
        Me.cmdMaintainSQL.Size = New System.Drawing.Size(111, 29)
        Me.cmdMaintainSQL.TabIndex = 35
        Me.cmdMaintainSQL.Text = "Maintain ..."
        '
        'UltraLabel152
        '
        Me.UltraLabel152.Location = New System.Drawing.Point(70, 586)
        Me.UltraLabel152.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel152.Name = "UltraLabel152"
        Me.UltraLabel152.Size = New System.Drawing.Size(508, 66)
        Me.UltraLabel152.TabIndex = 34
        Me.UltraLabel152.Text = "Migrate to SQL.  Maintain includes: change User ID/password, reset Stored Procedu" & _
            "res, revert back to desktop and more."
        '
        'UltraLabel153
        '
        Appearance88.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance88.FontData.BoldAsString = "True"
        Me.UltraLabel153.Appearance = Appearance88
        Me.UltraLabel153.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel153.Location = New System.Drawing.Point(51, 545)
        Me.UltraLabel153.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel153.Name = "UltraLabel153"
        Me.UltraLabel153.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel153.TabIndex = 33
        Me.UltraLabel153.Text = " SQL Maintenance"
        '
        'cmdSwitchAccounts
        '
        Me.cmdSwitchAccounts.Location = New System.Drawing.Point(690, 471)
        Me.cmdSwitchAccounts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdSwitchAccounts.Name = "cmdSwitchAccounts"
        Me.cmdSwitchAccounts.Size = New System.Drawing.Size(111, 29)
        Me.cmdSwitchAccounts.TabIndex = 32
        Me.cmdSwitchAccounts.Text = "Switch ..."
        '
        'UltraLabel154
        '
        Me.UltraLabel154.Location = New System.Drawing.Point(70, 469)
        Me.UltraLabel154.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel154.Name = "UltraLabel154"
        Me.UltraLabel154.Size = New System.Drawing.Size(508, 66)
        Me.UltraLabel154.TabIndex = 31
        Me.UltraLabel154.Text = "Switch from ACH Universal to either Bank Positive Pay or Bank Rec for this accoun" & _
            "t.  Delete data as well.  Requires valid license."
        '
        'UltraLabel155
        '
        Appearance89.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance89.FontData.BoldAsString = "True"
        Me.UltraLabel155.Appearance = Appearance89
        Me.UltraLabel155.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel155.Location = New System.Drawing.Point(51, 428)
        Me.UltraLabel155.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel155.Name = "UltraLabel155"
        Me.UltraLabel155.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel155.TabIndex = 30
        Me.UltraLabel155.Text = " Reset Program"
        '
        'cmdAccountsAdd
        '
        Me.cmdAccountsAdd.Location = New System.Drawing.Point(690, 340)
        Me.cmdAccountsAdd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdAccountsAdd.Name = "cmdAccountsAdd"
        Me.cmdAccountsAdd.Size = New System.Drawing.Size(111, 29)
        Me.cmdAccountsAdd.TabIndex = 29
        Me.cmdAccountsAdd.Text = "Add ..."
        '
        'UltraLabel156
        '
        Me.UltraLabel156.Location = New System.Drawing.Point(70, 338)
        Me.UltraLabel156.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel156.Name = "UltraLabel156"
        Me.UltraLabel156.Size = New System.Drawing.Size(476, 66)
        Me.UltraLabel156.TabIndex = 28
        Me.UltraLabel156.Text = "Click 'Add' to create a new account.  Click 'Maintain' to move, list, delete and " & _
            "edit the sort order under File > Recent."
        '
        'UltraLabel157
        '
        Appearance90.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance90.FontData.BoldAsString = "True"
        Me.UltraLabel157.Appearance = Appearance90
        Me.UltraLabel157.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel157.Location = New System.Drawing.Point(51, 297)
        Me.UltraLabel157.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel157.Name = "UltraLabel157"
        Me.UltraLabel157.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel157.TabIndex = 27
        Me.UltraLabel157.Text = " Accounts - Add, Edit, and Delete"
        '
        'UltraButton71
        '
        Me.UltraButton71.Location = New System.Drawing.Point(690, 206)
        Me.UltraButton71.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton71.Name = "UltraButton71"
        Me.UltraButton71.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton71.TabIndex = 25
        Me.UltraButton71.Text = "Headers ..."
        '
        'UltraLabel158
        '
        Me.UltraLabel158.Location = New System.Drawing.Point(70, 205)
        Me.UltraLabel158.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel158.Name = "UltraLabel158"
        Me.UltraLabel158.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel158.TabIndex = 24
        Me.UltraLabel158.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel159
        '
        Appearance91.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance91.FontData.BoldAsString = "True"
        Me.UltraLabel159.Appearance = Appearance91
        Me.UltraLabel159.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel159.Location = New System.Drawing.Point(51, 163)
        Me.UltraLabel159.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel159.Name = "UltraLabel159"
        Me.UltraLabel159.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel159.TabIndex = 23
        Me.UltraLabel159.Text = " Create Backup"
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = My.Resources.Resources.database_config_72T1
        Me.PictureBox13.Location = New System.Drawing.Point(45, 15)
        Me.PictureBox13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(110, 111)
        Me.PictureBox13.TabIndex = 22
        Me.PictureBox13.TabStop = False
        '
        'UltraLabel160
        '
        Me.UltraLabel160.Location = New System.Drawing.Point(198, 45)
        Me.UltraLabel160.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel160.Name = "UltraLabel160"
        Me.UltraLabel160.Size = New System.Drawing.Size(292, 35)
        Me.UltraLabel160.TabIndex = 21
        Me.UltraLabel160.Text = "Account Management"
        '
        'UltraTabPageControl7
        '
        Me.UltraTabPageControl7.Controls.Add(Me.UltraPanel5)
        Me.UltraTabPageControl7.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        Me.UltraTabPageControl7.Size = New System.Drawing.Size(850, 724)
        '
        'UltraPanel5
        '
        Me.UltraPanel5.AutoScroll = True
        Me.UltraPanel5.CausesValidation = False
        '
        'UltraPanel5.ClientArea
        '
        Me.UltraPanel5.ClientArea.CausesValidation = False
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton72)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel161)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel162)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton73)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel163)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel164)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton74)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel165)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel169)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton76)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel170)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel166)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton75)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel167)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel168)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton77)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel171)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel172)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton78)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel173)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel174)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton79)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel175)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel176)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton80)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel177)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel178)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton81)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel179)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel180)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton82)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel181)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel182)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton83)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel183)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel184)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraButton84)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel185)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel186)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.PictureBox14)
        Me.UltraPanel5.ClientArea.Controls.Add(Me.UltraLabel187)
        Me.UltraPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel5.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraPanel5.Name = "UltraPanel5"
        Me.UltraPanel5.Size = New System.Drawing.Size(850, 724)
        Me.UltraPanel5.TabIndex = 32
        '
        'UltraButton72
        '
        Me.UltraButton72.Location = New System.Drawing.Point(690, 1742)
        Me.UltraButton72.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton72.Name = "UltraButton72"
        Me.UltraButton72.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton72.TabIndex = 62
        Me.UltraButton72.Text = "Headers ..."
        '
        'UltraLabel161
        '
        Me.UltraLabel161.Location = New System.Drawing.Point(70, 1740)
        Me.UltraLabel161.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel161.Name = "UltraLabel161"
        Me.UltraLabel161.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel161.TabIndex = 61
        Me.UltraLabel161.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel162
        '
        Appearance92.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance92.FontData.BoldAsString = "True"
        Me.UltraLabel162.Appearance = Appearance92
        Me.UltraLabel162.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel162.Location = New System.Drawing.Point(51, 1698)
        Me.UltraLabel162.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel162.Name = "UltraLabel162"
        Me.UltraLabel162.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel162.TabIndex = 60
        '
        'UltraButton73
        '
        Me.UltraButton73.Location = New System.Drawing.Point(690, 1608)
        Me.UltraButton73.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton73.Name = "UltraButton73"
        Me.UltraButton73.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton73.TabIndex = 59
        Me.UltraButton73.Text = "Headers ..."
        '
        'UltraLabel163
        '
        Me.UltraLabel163.Location = New System.Drawing.Point(70, 1606)
        Me.UltraLabel163.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel163.Name = "UltraLabel163"
        Me.UltraLabel163.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel163.TabIndex = 58
        Me.UltraLabel163.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel164
        '
        Appearance93.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance93.FontData.BoldAsString = "True"
        Me.UltraLabel164.Appearance = Appearance93
        Me.UltraLabel164.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel164.Location = New System.Drawing.Point(51, 1565)
        Me.UltraLabel164.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel164.Name = "UltraLabel164"
        Me.UltraLabel164.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel164.TabIndex = 57
        '
        'UltraButton74
        '
        Me.UltraButton74.Location = New System.Drawing.Point(690, 1491)
        Me.UltraButton74.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton74.Name = "UltraButton74"
        Me.UltraButton74.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton74.TabIndex = 56
        Me.UltraButton74.Text = "Headers ..."
        '
        'UltraLabel165
        '
        Me.UltraLabel165.Location = New System.Drawing.Point(70, 1489)
        Me.UltraLabel165.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel165.Name = "UltraLabel165"
        Me.UltraLabel165.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel165.TabIndex = 55
        Me.UltraLabel165.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel169
        '
        Appearance94.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance94.FontData.BoldAsString = "True"
        Me.UltraLabel169.Appearance = Appearance94
        Me.UltraLabel169.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel169.Location = New System.Drawing.Point(51, 1448)
        Me.UltraLabel169.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel169.Name = "UltraLabel169"
        Me.UltraLabel169.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel169.TabIndex = 54
        Me.UltraLabel169.Text = " Legacy and non-standard"
        '
        'UltraButton76
        '
        Me.UltraButton76.Location = New System.Drawing.Point(690, 1355)
        Me.UltraButton76.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton76.Name = "UltraButton76"
        Me.UltraButton76.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton76.TabIndex = 53
        Me.UltraButton76.Text = "Headers ..."
        '
        'UltraLabel170
        '
        Me.UltraLabel170.Location = New System.Drawing.Point(70, 1354)
        Me.UltraLabel170.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel170.Name = "UltraLabel170"
        Me.UltraLabel170.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel170.TabIndex = 52
        Me.UltraLabel170.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel166
        '
        Appearance95.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance95.FontData.BoldAsString = "True"
        Me.UltraLabel166.Appearance = Appearance95
        Me.UltraLabel166.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel166.Location = New System.Drawing.Point(51, 1312)
        Me.UltraLabel166.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel166.Name = "UltraLabel166"
        Me.UltraLabel166.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel166.TabIndex = 51
        Me.UltraLabel166.Text = " User Interface"
        '
        'UltraButton75
        '
        Me.UltraButton75.Location = New System.Drawing.Point(690, 1225)
        Me.UltraButton75.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton75.Name = "UltraButton75"
        Me.UltraButton75.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton75.TabIndex = 50
        Me.UltraButton75.Text = "Headers ..."
        '
        'UltraLabel167
        '
        Me.UltraLabel167.Location = New System.Drawing.Point(70, 1223)
        Me.UltraLabel167.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel167.Name = "UltraLabel167"
        Me.UltraLabel167.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel167.TabIndex = 49
        Me.UltraLabel167.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel168
        '
        Appearance32.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance32.FontData.BoldAsString = "True"
        Me.UltraLabel168.Appearance = Appearance32
        Me.UltraLabel168.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel168.Location = New System.Drawing.Point(51, 1182)
        Me.UltraLabel168.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel168.Name = "UltraLabel168"
        Me.UltraLabel168.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel168.TabIndex = 48
        Me.UltraLabel168.Text = " Profiles"
        '
        'UltraButton77
        '
        Me.UltraButton77.Location = New System.Drawing.Point(690, 1091)
        Me.UltraButton77.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton77.Name = "UltraButton77"
        Me.UltraButton77.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton77.TabIndex = 47
        Me.UltraButton77.Text = "Headers ..."
        '
        'UltraLabel171
        '
        Me.UltraLabel171.Location = New System.Drawing.Point(70, 1089)
        Me.UltraLabel171.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel171.Name = "UltraLabel171"
        Me.UltraLabel171.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel171.TabIndex = 46
        Me.UltraLabel171.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        '
        'UltraLabel172
        '
        Appearance33.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance33.FontData.BoldAsString = "True"
        Me.UltraLabel172.Appearance = Appearance33
        Me.UltraLabel172.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel172.Location = New System.Drawing.Point(51, 1048)
        Me.UltraLabel172.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel172.Name = "UltraLabel172"
        Me.UltraLabel172.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel172.TabIndex = 45
        Me.UltraLabel172.Text = " Unique Bank Requirements"
        '
        'UltraButton78
        '
        Me.UltraButton78.Location = New System.Drawing.Point(690, 974)
        Me.UltraButton78.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton78.Name = "UltraButton78"
    End Sub

End Class
