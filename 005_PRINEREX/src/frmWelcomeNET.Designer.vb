<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcomeNET
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton2 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton3 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton4 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton5 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton6 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButtonACHMerge = New Infragistics.Win.Misc.UltraButton()
        Me.MetroTilePanel1 = New DevComponents.DotNetBar.Metro.MetroTilePanel()
        Me.ItemContainer1 = New DevComponents.DotNetBar.ItemContainer()
        Me.mtrACH = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.mtrPosPay = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.mtrBankRec = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.mtrAskaQuestion = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.mtrUseExisting = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.ItemContainer2 = New DevComponents.DotNetBar.ItemContainer()
        Me.mtrABAListing = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.mtrACH2Excel = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.mtrACHMerge = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.mtrBAI = New DevComponents.DotNetBar.Metro.MetroTileItem()
        Me.SuspendLayout()
        '
        'UltraButton1
        '
        Me.UltraButton1.AcceptsFocus = False
        Appearance1.FontData.SizeInPoints = 11.0!
        Appearance1.ForeColor = System.Drawing.Color.Black
        Appearance1.Image = My.Resources.Resources.paypal_128
        Appearance1.TextHAlignAsString = "Left"
        Me.UltraButton1.Appearance = Appearance1
        Me.UltraButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FormLeftImageRightText
        Me.UltraButton1.ImageSize = New System.Drawing.Size(128, 128)
        Me.UltraButton1.Location = New System.Drawing.Point(94, 576)
        Me.UltraButton1.Name = "UltraButton1"
        Me.UltraButton1.Size = New System.Drawing.Size(34, 37)
        Me.UltraButton1.TabIndex = 0
        Me.UltraButton1.Text = "UltraButton1"
        Me.UltraButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton1.Visible = False
        '
        'UltraButton2
        '
        Me.UltraButton2.AcceptsFocus = False
        Appearance2.FontData.SizeInPoints = 11.0!
        Appearance2.ForeColor = System.Drawing.Color.Black
        Appearance2.Image = My.Resources.Resources.dss_128
        Appearance2.TextHAlignAsString = "Left"
        Me.UltraButton2.Appearance = Appearance2
        Me.UltraButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FormLeftImageRightText
        Me.UltraButton2.ImageSize = New System.Drawing.Size(128, 128)
        Me.UltraButton2.Location = New System.Drawing.Point(149, 576)
        Me.UltraButton2.Name = "UltraButton2"
        Me.UltraButton2.Size = New System.Drawing.Size(34, 27)
        Me.UltraButton2.TabIndex = 1
        Me.UltraButton2.Text = "UltraButton2"
        Me.UltraButton2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton2.Visible = False
        '
        'UltraButton3
        '
        Me.UltraButton3.AcceptsFocus = False
        Appearance3.FontData.SizeInPoints = 11.0!
        Appearance3.ForeColor = System.Drawing.Color.Black
        Appearance3.Image = My.Resources.Resources.merge_cells_128
        Appearance3.TextHAlignAsString = "Left"
        Me.UltraButton3.Appearance = Appearance3
        Me.UltraButton3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FormLeftImageRightText
        Me.UltraButton3.ImageSize = New System.Drawing.Size(128, 128)
        Me.UltraButton3.Location = New System.Drawing.Point(211, 578)
        Me.UltraButton3.Name = "UltraButton3"
        Me.UltraButton3.Size = New System.Drawing.Size(34, 25)
        Me.UltraButton3.TabIndex = 2
        Me.UltraButton3.Text = "UltraButton3"
        Me.UltraButton3.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton3.Visible = False
        '
        'UltraLabel1
        '
        Appearance4.TextHAlignAsString = "Center"
        Me.UltraLabel1.Appearance = Appearance4
        Me.UltraLabel1.Font = New System.Drawing.Font("Arial", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(40, 1)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(639, 40)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Welcome New Users"
        Me.UltraLabel1.Visible = False
        '
        'UltraButton4
        '
        Me.UltraButton4.AcceptsFocus = False
        Appearance5.FontData.SizeInPoints = 11.0!
        Appearance5.Image = My.Resources.Resources.bank_search_48
        Me.UltraButton4.Appearance = Appearance5
        Me.UltraButton4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FormLeftImageRightText
        Me.UltraButton4.ImageSize = New System.Drawing.Size(48, 48)
        Me.UltraButton4.Location = New System.Drawing.Point(313, 576)
        Me.UltraButton4.Name = "UltraButton4"
        Me.UltraButton4.Size = New System.Drawing.Size(25, 23)
        Me.UltraButton4.TabIndex = 4
        Me.UltraButton4.Text = "ABA Listing"
        Me.UltraButton4.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton4.Visible = False
        '
        'UltraButton5
        '
        Me.UltraButton5.AcceptsFocus = False
        Appearance6.FontData.SizeInPoints = 11.0!
        Appearance6.Image = My.Resources.Resources.insert_column_config_48
        Me.UltraButton5.Appearance = Appearance6
        Me.UltraButton5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FormLeftImageRightText
        Me.UltraButton5.ImageSize = New System.Drawing.Size(48, 48)
        Me.UltraButton5.Location = New System.Drawing.Point(355, 576)
        Me.UltraButton5.Name = "UltraButton5"
        Me.UltraButton5.Size = New System.Drawing.Size(20, 23)
        Me.UltraButton5.TabIndex = 5
        Me.UltraButton5.Text = "ACH-2-Excel"
        Me.UltraButton5.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton5.Visible = False
        '
        'UltraButton6
        '
        Me.UltraButton6.AcceptsFocus = False
        Appearance7.FontData.SizeInPoints = 11.0!
        Appearance7.Image = My.Resources.Resources.insert_row_config_48
        Me.UltraButton6.Appearance = Appearance7
        Me.UltraButton6.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FormLeftImageRightText
        Me.UltraButton6.ImageSize = New System.Drawing.Size(48, 48)
        Me.UltraButton6.Location = New System.Drawing.Point(451, 576)
        Me.UltraButton6.Name = "UltraButton6"
        Me.UltraButton6.Size = New System.Drawing.Size(26, 23)
        Me.UltraButton6.TabIndex = 6
        Me.UltraButton6.Text = "BAI Utilities"
        Me.UltraButton6.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButton6.Visible = False
        '
        'UltraLabel2
        '
        Appearance8.TextHAlignAsString = "Center"
        Appearance8.TextVAlignAsString = "Bottom"
        Me.UltraLabel2.Appearance = Appearance8
        Me.UltraLabel2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel2.Location = New System.Drawing.Point(248, 576)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(41, 35)
        Me.UltraLabel2.TabIndex = 7
        Me.UltraLabel2.Text = "Utility Programs"
        Me.UltraLabel2.Visible = False
        '
        'UltraButtonACHMerge
        '
        Me.UltraButtonACHMerge.AcceptsFocus = False
        Appearance9.FontData.SizeInPoints = 11.0!
        Appearance9.Image = My.Resources.Resources.flooding_48
        Me.UltraButtonACHMerge.Appearance = Appearance9
        Me.UltraButtonACHMerge.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FormLeftImageRightText
        Me.UltraButtonACHMerge.ImageSize = New System.Drawing.Size(48, 48)
        Me.UltraButtonACHMerge.Location = New System.Drawing.Point(397, 576)
        Me.UltraButtonACHMerge.Name = "UltraButtonACHMerge"
        Me.UltraButtonACHMerge.Size = New System.Drawing.Size(26, 23)
        Me.UltraButtonACHMerge.TabIndex = 8
        Me.UltraButtonACHMerge.Text = "ACH-Merge"
        Me.UltraButtonACHMerge.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraButtonACHMerge.Visible = False
        '
        'MetroTilePanel1
        '
        '
        '
        '
        Me.MetroTilePanel1.BackgroundStyle.Class = "MetroTilePanel"
        Me.MetroTilePanel1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTilePanel1.ContainerControlProcessDialogKey = True
        Me.MetroTilePanel1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ItemContainer1, Me.ItemContainer2})
        Me.MetroTilePanel1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.MetroTilePanel1.Location = New System.Drawing.Point(12, 47)
        Me.MetroTilePanel1.Name = "MetroTilePanel1"
        Me.MetroTilePanel1.Size = New System.Drawing.Size(813, 523)
        Me.MetroTilePanel1.TabIndex = 9
        Me.MetroTilePanel1.Text = "MetroTilePanel1"
        '
        'ItemContainer1
        '
        Me.ItemContainer1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer1.ItemSpacing = 6
        Me.ItemContainer1.MultiLine = True
        Me.ItemContainer1.Name = "ItemContainer1"
        Me.ItemContainer1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mtrACH, Me.mtrPosPay, Me.mtrBankRec, Me.mtrAskaQuestion, Me.mtrUseExisting})
        Me.ItemContainer1.TitleStyle.Class = "MetroTileGroupTitle"
        Me.ItemContainer1.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer1.TitleStyle.TextColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ItemContainer1.TitleText = "Welcome New Users "
        '
        'mtrACH
        '
        Me.mtrACH.Image = My.Resources.Resources.Template_Logo_05BluePNG80_107
        Me.mtrACH.ImageIndent = New System.Drawing.Point(5, 5)
        Me.mtrACH.Name = "mtrACH"
        Me.mtrACH.SymbolColor = System.Drawing.Color.Empty
        Me.mtrACH.Text = "<br/><font size=""+12""><b>ACH Universal</b></font><br/><font size=""+2"">Create an" & _
            "d Transmit ACH files in NACHA format.  Supports popular formats such as CCD, PPD" & _
            ", and CTX.</font>"
        Me.mtrACH.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.Gray
        Me.mtrACH.TileSize = New System.Drawing.Size(540, 90)
        Me.mtrACH.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'mtrPosPay
        '
        Me.mtrPosPay.Image = My.Resources.Resources.check_to_bank80_107
        Me.mtrPosPay.ImageIndent = New System.Drawing.Point(5, 5)
        Me.mtrPosPay.Name = "mtrPosPay"
        Me.mtrPosPay.SymbolColor = System.Drawing.Color.Empty
        Me.mtrPosPay.Text = "<br/><font size=""+12""><b>Bank Positive Pay</b></font><br/><font size=""+2"">Suppo" & _
            "rts all major bank positive pay formats.  Create and Transmit your check issue f" & _
            "iles automatically and error free.</font>"
        Me.mtrPosPay.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.Orange
        Me.mtrPosPay.TileSize = New System.Drawing.Size(540, 90)
        Me.mtrPosPay.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'mtrBankRec
        '
        Me.mtrBankRec.Image = My.Resources.Resources.table_stack80_107
        Me.mtrBankRec.ImageIndent = New System.Drawing.Point(5, 5)
        Me.mtrBankRec.Name = "mtrBankRec"
        Me.mtrBankRec.SymbolColor = System.Drawing.Color.Empty
        Me.mtrBankRec.Text = "<br/><font size=""+12""><b>Bank Rec</b></font><br/><font size=""+2"">High Speed aut" & _
            "omated matching and exception reporting.  Can be used to match both financial as" & _
            " well as non-financial data.</font>"
        Me.mtrBankRec.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.Teal
        Me.mtrBankRec.TileSize = New System.Drawing.Size(540, 90)
        Me.mtrBankRec.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'mtrAskaQuestion
        '
        Me.mtrAskaQuestion.Image = My.Resources.Resources.PictureTest_04Rounded
        Me.mtrAskaQuestion.ImageIndent = New System.Drawing.Point(0, 0)
        Me.mtrAskaQuestion.Name = "mtrAskaQuestion"
        Me.mtrAskaQuestion.SymbolColor = System.Drawing.Color.Empty
        Me.mtrAskaQuestion.Text = "<br/><font size=""+2"">Use an existing account</font>"
        Me.mtrAskaQuestion.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.Gray
        Me.mtrAskaQuestion.TileSize = New System.Drawing.Size(267, 90)
        Me.mtrAskaQuestion.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'mtrUseExisting
        '
        Me.mtrUseExisting.Image = My.Resources.Resources.folder_open_80
        Me.mtrUseExisting.ImageIndent = New System.Drawing.Point(5, 5)
        Me.mtrUseExisting.Name = "mtrUseExisting"
        Me.mtrUseExisting.SymbolColor = System.Drawing.Color.Empty
        Me.mtrUseExisting.Text = "<br/><br/><font size=""+3"">Use an existing account</font>"
        Me.mtrUseExisting.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.Green
        Me.mtrUseExisting.TileSize = New System.Drawing.Size(267, 90)
        Me.mtrUseExisting.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ItemContainer2
        '
        Me.ItemContainer2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer2.ItemSpacing = 6
        Me.ItemContainer2.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer2.MultiLine = True
        Me.ItemContainer2.Name = "ItemContainer2"
        Me.ItemContainer2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mtrABAListing, Me.mtrACH2Excel, Me.mtrACHMerge, Me.mtrBAI})
        Me.ItemContainer2.TitleStyle.Class = "MetroTileGroupTitle"
        Me.ItemContainer2.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer2.TitleStyle.TextColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ItemContainer2.TitleText = "Utilities"
        '
        'mtrABAListing
        '
        Me.mtrABAListing.Image = My.Resources.Resources.bank_search_80
        Me.mtrABAListing.ImageIndent = New System.Drawing.Point(3, 5)
        Me.mtrABAListing.Name = "mtrABAListing"
        Me.mtrABAListing.SymbolColor = System.Drawing.Color.Empty
        Me.mtrABAListing.Text = "<br/><br/><font size=""+3"">ABA Listing</font>"
        Me.mtrABAListing.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.Violet
        Me.mtrABAListing.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'mtrACH2Excel
        '
        Me.mtrACH2Excel.Image = My.Resources.Resources.export_spreadsheet80
        Me.mtrACH2Excel.ImageIndent = New System.Drawing.Point(3, 5)
        Me.mtrACH2Excel.Name = "mtrACH2Excel"
        Me.mtrACH2Excel.SymbolColor = System.Drawing.Color.Empty
        Me.mtrACH2Excel.Text = "<br/><br/><font size=""+3"">ACH-2-Excel</font>"
        Me.mtrACH2Excel.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.Blue
        Me.mtrACH2Excel.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'mtrACHMerge
        '
        Me.mtrACHMerge.Image = My.Resources.Resources.layers_add2_80
        Me.mtrACHMerge.ImageIndent = New System.Drawing.Point(3, 5)
        Me.mtrACHMerge.Name = "mtrACHMerge"
        Me.mtrACHMerge.SymbolColor = System.Drawing.Color.Empty
        Me.mtrACHMerge.Text = "<br/><br/><font size=""+3"">ACH-Merge</font>"
        Me.mtrACHMerge.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.DarkCyan
        Me.mtrACHMerge.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'mtrBAI
        '
        Me.mtrBAI.Image = My.Resources.Resources.project_gear_80
        Me.mtrBAI.ImageIndent = New System.Drawing.Point(3, 5)
        Me.mtrBAI.Name = "mtrBAI"
        Me.mtrBAI.SymbolColor = System.Drawing.Color.Empty
        Me.mtrBAI.Text = "<br/><br/><font size=""+3"">BAI Utilities</font>"
        Me.mtrBAI.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.BlueAccent
        Me.mtrBAI.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'frmWelcomeNET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(773, 601)
        Me.Controls.Add(Me.MetroTilePanel1)
        Me.Controls.Add(Me.UltraButtonACHMerge)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.UltraButton6)
        Me.Controls.Add(Me.UltraButton5)
        Me.Controls.Add(Me.UltraButton4)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.UltraButton3)
        Me.Controls.Add(Me.UltraButton2)
        Me.Controls.Add(Me.UltraButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmWelcomeNET"
        Me.Text = "frmWelcomeNET"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton6 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButtonACHMerge As Infragistics.Win.Misc.UltraButton
    Friend WithEvents MetroTilePanel1 As DevComponents.DotNetBar.Metro.MetroTilePanel
    Friend WithEvents ItemContainer1 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents mtrACH As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents mtrPosPay As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents mtrBankRec As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents ItemContainer2 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents mtrABAListing As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents mtrACH2Excel As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents mtrACHMerge As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents mtrBAI As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents mtrAskaQuestion As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents mtrUseExisting As DevComponents.DotNetBar.Metro.MetroTileItem
End Class
