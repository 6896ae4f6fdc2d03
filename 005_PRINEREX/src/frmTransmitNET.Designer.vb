<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransmitNET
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
        Me.components = New System.ComponentModel.Container
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransmitNET))
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton
        Me.imglistTransmit = New System.Windows.Forms.ImageList(Me.components)
        Me.lblReviewRecords = New System.Windows.Forms.Label
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.cmdChangeFileLocation = New Infragistics.Win.Misc.UltraButton
        Me.lblTransmitFileLocation = New System.Windows.Forms.Label
        Me.lblPageHeader = New System.Windows.Forms.Label
        Me.lblTransmissionMethod = New System.Windows.Forms.Label
        Me.TransmitExplorerBar = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.UltraGrid1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.UltraDesktopAlert1 = New Infragistics.Win.Misc.UltraDesktopAlert(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        CType(Me.TransmitExplorerBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.HighlightText
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraGrid1)
        Me.SplitContainer1.Size = New System.Drawing.Size(840, 611)
        Me.SplitContainer1.SplitterDistance = 444
        Me.SplitContainer1.TabIndex = 1
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.Panel1.Controls.Add(Me.UltraPanel1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer2.Panel2.Controls.Add(Me.TransmitExplorerBar)
        Me.SplitContainer2.Size = New System.Drawing.Size(840, 444)
        Me.SplitContainer2.SplitterDistance = 567
        Me.SplitContainer2.TabIndex = 13
        '
        'UltraPanel1
        '
        Appearance35.BackColor = System.Drawing.Color.White
        Me.UltraPanel1.Appearance = Appearance35
        '
        'UltraPanel1.ClientArea
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraButton1)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblReviewRecords)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblInstructions)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdChangeFileLocation)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblTransmitFileLocation)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblPageHeader)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.lblTransmissionMethod)
        Me.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(567, 444)
        Me.UltraPanel1.TabIndex = 13
        '
        'UltraButton1
        '
        Me.UltraButton1.AcceptsFocus = False
        Appearance15.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance15.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance15.TextVAlignAsString = "Bottom"
        Me.UltraButton1.Appearance = Appearance15
        Me.UltraButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.UltraButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraButton1.ImageList = Me.imglistTransmit
        Me.UltraButton1.ImageSize = New System.Drawing.Size(128, 128)
        Me.UltraButton1.Location = New System.Drawing.Point(209, 271)
        Me.UltraButton1.Name = "UltraButton1"
        Me.UltraButton1.Size = New System.Drawing.Size(170, 170)
        Me.UltraButton1.TabIndex = 11
        Me.UltraButton1.Text = "Create ACH File"
        Me.UltraButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'imglistTransmit
        '
        Me.imglistTransmit.ImageStream = CType(resources.GetObject("imglistTransmit.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglistTransmit.TransparentColor = System.Drawing.Color.Transparent
        Me.imglistTransmit.Images.SetKeyName(0, "dss_128.png")
        Me.imglistTransmit.Images.SetKeyName(1, "paypal_128.png")
        Me.imglistTransmit.Images.SetKeyName(2, "bank-banknote_128.png")
        Me.imglistTransmit.Images.SetKeyName(3, "bank-execute_128.png")
        Me.imglistTransmit.Images.SetKeyName(4, "bank-gear_128.png")
        Me.imglistTransmit.Images.SetKeyName(5, "bank-share_128.png")
        Me.imglistTransmit.Images.SetKeyName(6, "bank-to_cash_128.png")
        Me.imglistTransmit.Images.SetKeyName(7, "stock_exchange128.png")
        Me.imglistTransmit.Images.SetKeyName(8, "stock_exchange-banknote128.png")
        '
        'lblReviewRecords
        '
        Me.lblReviewRecords.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReviewRecords.Location = New System.Drawing.Point(22, 67)
        Me.lblReviewRecords.Name = "lblReviewRecords"
        Me.lblReviewRecords.Size = New System.Drawing.Size(523, 22)
        Me.lblReviewRecords.TabIndex = 8
        Me.lblReviewRecords.Visible = False
        '
        'lblInstructions
        '
        Me.lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.Location = New System.Drawing.Point(12, 9)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(533, 232)
        Me.lblInstructions.TabIndex = 1
        '
        'cmdChangeFileLocation
        '
        Me.cmdChangeFileLocation.AcceptsFocus = False
        Appearance37.FontData.UnderlineAsString = "True"
        Me.cmdChangeFileLocation.Appearance = Appearance37
        Me.cmdChangeFileLocation.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdChangeFileLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeFileLocation.Location = New System.Drawing.Point(390, 157)
        Me.cmdChangeFileLocation.Name = "cmdChangeFileLocation"
        Me.cmdChangeFileLocation.Size = New System.Drawing.Size(145, 22)
        Me.cmdChangeFileLocation.TabIndex = 12
        Me.cmdChangeFileLocation.Text = "Change file name/location"
        Me.cmdChangeFileLocation.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cmdChangeFileLocation.Visible = False
        '
        'lblTransmitFileLocation
        '
        Me.lblTransmitFileLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransmitFileLocation.Location = New System.Drawing.Point(12, 190)
        Me.lblTransmitFileLocation.Name = "lblTransmitFileLocation"
        Me.lblTransmitFileLocation.Size = New System.Drawing.Size(533, 78)
        Me.lblTransmitFileLocation.TabIndex = 10
        Me.lblTransmitFileLocation.Visible = False
        '
        'lblPageHeader
        '
        Me.lblPageHeader.AutoSize = True
        Me.lblPageHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPageHeader.Location = New System.Drawing.Point(12, 9)
        Me.lblPageHeader.Name = "lblPageHeader"
        Me.lblPageHeader.Size = New System.Drawing.Size(137, 18)
        Me.lblPageHeader.TabIndex = 6
        Me.lblPageHeader.Text = "CREATE ACH FILE"
        Me.lblPageHeader.Visible = False
        '
        'lblTransmissionMethod
        '
        Me.lblTransmissionMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransmissionMethod.Location = New System.Drawing.Point(12, 110)
        Me.lblTransmissionMethod.Name = "lblTransmissionMethod"
        Me.lblTransmissionMethod.Size = New System.Drawing.Size(533, 69)
        Me.lblTransmissionMethod.TabIndex = 9
        Me.lblTransmissionMethod.Text = "Select a File Transmission method from File>Options>Transmit to Bank"
        Me.lblTransmissionMethod.Visible = False
        '
        'TransmitExplorerBar
        '
        Me.TransmitExplorerBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TransmitExplorerBar.Location = New System.Drawing.Point(0, 0)
        Me.TransmitExplorerBar.Name = "TransmitExplorerBar"
        Me.TransmitExplorerBar.Size = New System.Drawing.Size(269, 444)
        Me.TransmitExplorerBar.TabIndex = 0
        Me.TransmitExplorerBar.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.TransmitExplorerBar.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.VisualStudio2005
        '
        'UltraGrid1
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid1.DisplayLayout.Appearance = Appearance14
        Me.UltraGrid1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance6
        Me.UltraGrid1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance21.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance21.BackColor2 = System.Drawing.SystemColors.Control
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.PromptAppearance = Appearance21
        Me.UltraGrid1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid1.DisplayLayout.Override.ActiveCellAppearance = Appearance3
        Appearance9.BackColor = System.Drawing.SystemColors.Highlight
        Appearance9.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance = Appearance9
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.CardAreaAppearance = Appearance10
        Appearance2.BorderColor = System.Drawing.Color.Silver
        Appearance2.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid1.DisplayLayout.Override.CellAppearance = Appearance2
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGrid1.DisplayLayout.Override.CellPadding = 0
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance5.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.GroupByRowAppearance = Appearance5
        Appearance8.TextHAlignAsString = "Left"
        Me.UltraGrid1.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.UltraGrid1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid1.DisplayLayout.Override.RowAppearance = Appearance4
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance7
        Me.UltraGrid1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGrid1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGrid1.Name = "UltraGrid1"
        Me.UltraGrid1.Size = New System.Drawing.Size(840, 163)
        Me.UltraGrid1.TabIndex = 0
        Me.UltraGrid1.Text = "UltraGrid1"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "txt"
        '
        'frmTransmitNET
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(840, 611)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmTransmitNET"
        Me.Text = "frmTransmitNET"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.UltraPanel1.ClientArea.ResumeLayout(False)
        Me.UltraPanel1.ClientArea.PerformLayout()
        Me.UltraPanel1.ResumeLayout(False)
        CType(Me.TransmitExplorerBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDesktopAlert1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents UltraGrid1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents lblPageHeader As System.Windows.Forms.Label
    Friend WithEvents lblReviewRecords As System.Windows.Forms.Label
    Friend WithEvents lblTransmitFileLocation As System.Windows.Forms.Label
    Friend WithEvents lblTransmissionMethod As System.Windows.Forms.Label
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TransmitExplorerBar As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdChangeFileLocation As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraDesktopAlert1 As Infragistics.Win.Misc.UltraDesktopAlert
    Friend WithEvents UltraPanel1 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents imglistTransmit As System.Windows.Forms.ImageList
End Class
