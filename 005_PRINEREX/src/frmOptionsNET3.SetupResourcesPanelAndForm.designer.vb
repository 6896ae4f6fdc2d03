Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()

        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraLabel210.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel210.Name = "UltraLabel210"
        Me.UltraLabel210.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel210.TabIndex = 28
        Me.UltraLabel210.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance21.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance21.FontData.BoldAsString = "True"
        Me.UltraLabel211.Appearance = Appearance21
        Me.UltraLabel211.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel211.Location = New System.Drawing.Point(51, 297)
        Me.UltraLabel211.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel211.Name = "UltraLabel211"
        Me.UltraLabel211.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel211.TabIndex = 27
        Me.UltraLabel211.Text = " Third Party Processing (Multiple Origination Accounts)"
        Me.UltraButton97.Location = New System.Drawing.Point(690, 206)
        Me.UltraButton97.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraButton97.Name = "UltraButton97"
        Me.UltraButton97.Size = New System.Drawing.Size(111, 29)
        Me.UltraButton97.TabIndex = 25
        Me.UltraButton97.Text = "Headers ..."
        Me.UltraLabel212.Location = New System.Drawing.Point(70, 205)
        Me.UltraLabel212.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel212.Name = "UltraLabel212"
        Me.UltraLabel212.Size = New System.Drawing.Size(462, 66)
        Me.UltraLabel212.TabIndex = 24
        Me.UltraLabel212.Text = "Enter information as provided by your bank.  Tip: You can create a test file with" & _
            "out entering this information."
        Appearance26.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Appearance26.FontData.BoldAsString = "True"
        Me.UltraLabel213.Appearance = Appearance26
        Me.UltraLabel213.InnerBorderPadding = New System.Drawing.Size(0, 2)
        Me.UltraLabel213.Location = New System.Drawing.Point(51, 163)
        Me.UltraLabel213.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel213.Name = "UltraLabel213"
        Me.UltraLabel213.Size = New System.Drawing.Size(750, 29)
        Me.UltraLabel213.TabIndex = 23
        Me.UltraLabel213.Text = " Consolidation and Batching"
        Me.PictureBox15.Image = My.Resources.Resources.paypal_72T
        Me.PictureBox15.Location = New System.Drawing.Point(45, 15)
        Me.PictureBox15.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(110, 111)
        Me.PictureBox15.TabIndex = 22
        Me.PictureBox15.TabStop = False
        Me.UltraLabel214.Location = New System.Drawing.Point(198, 45)
        Me.UltraLabel214.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel214.Name = "UltraLabel214"
        Me.UltraLabel214.Size = New System.Drawing.Size(292, 35)
        Me.UltraLabel214.TabIndex = 21
        Me.UltraLabel214.Text = "Advanced ACH File Options"
        Me.UltraTabPageControl9.Controls.Add(Me.panel_Resources)
        Me.UltraTabPageControl9.Location = New System.Drawing.Point(-15000, -15385)
        Me.UltraTabPageControl9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Size = New System.Drawing.Size(850, 724)
        Me.panel_Resources.ClientArea.Controls.Add(Me.UltraLabel9)
        Me.panel_Resources.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_Resources.Location = New System.Drawing.Point(0, 0)
        Me.panel_Resources.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_Resources.Name = "panel_Resources"
        Me.panel_Resources.Size = New System.Drawing.Size(850, 724)
        Me.panel_Resources.TabIndex = 1
        Me.UltraLabel9.Location = New System.Drawing.Point(4, 5)
        Me.UltraLabel9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(292, 35)
        Me.UltraLabel9.TabIndex = 1
        Me.UltraLabel9.Text = "Resources (Add your content here)"
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_Resources)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_TrustCntr)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_AddIns)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_Customize)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_Advanced)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_Save)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_Proofing)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_Display)
        Me.UltraPanel_LeftPane.ClientArea.Controls.Add(Me.ultraButton_Popular)
        Me.UltraPanel_LeftPane.Location = New System.Drawing.Point(20, 20)
        Me.UltraPanel_LeftPane.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraPanel_LeftPane.Name = "UltraPanel_LeftPane"
        Me.UltraPanel_LeftPane.Size = New System.Drawing.Size(232, 754)
        Me.UltraPanel_LeftPane.TabIndex = 0
        Me.ultraButton_Resources.Location = New System.Drawing.Point(4, 360)
        Me.ultraButton_Resources.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Resources.Name = "ultraButton_Resources"
        Me.ultraButton_Resources.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_Resources.TabIndex = 10
        Me.ultraButton_Resources.Text = "Resources"
        Me.ultraButton_TrustCntr.Location = New System.Drawing.Point(4, 317)
        Me.ultraButton_TrustCntr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_TrustCntr.Name = "ultraButton_TrustCntr"
        Me.ultraButton_TrustCntr.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_TrustCntr.TabIndex = 9
        Me.ultraButton_TrustCntr.Text = "Trust Center"
        Me.ultraButton_AddIns.Location = New System.Drawing.Point(4, 272)
        Me.ultraButton_AddIns.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_AddIns.Name = "ultraButton_AddIns"
        Me.ultraButton_AddIns.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_AddIns.TabIndex = 8
        Me.ultraButton_AddIns.Text = "Add-Ins"
        Appearance15.TextHAlignAsString = "Left"
        Me.ultraButton_Customize.Appearance = Appearance15
        Me.ultraButton_Customize.Location = New System.Drawing.Point(4, 228)
        Me.ultraButton_Customize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Customize.Name = "ultraButton_Customize"
        Me.ultraButton_Customize.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_Customize.TabIndex = 7
        Me.ultraButton_Customize.Text = "Account Management"
        Appearance16.TextHAlignAsString = "Left"
        Me.ultraButton_Advanced.Appearance = Appearance16
        Me.ultraButton_Advanced.Location = New System.Drawing.Point(4, 183)
        Me.ultraButton_Advanced.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Advanced.Name = "ultraButton_Advanced"
        Me.ultraButton_Advanced.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_Advanced.TabIndex = 6
        Me.ultraButton_Advanced.Text = "Security"
        Appearance18.TextHAlignAsString = "Left"
        Me.ultraButton_Save.Appearance = Appearance18
        Me.ultraButton_Save.Location = New System.Drawing.Point(4, 138)
        Me.ultraButton_Save.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Save.Name = "ultraButton_Save"
        Me.ultraButton_Save.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_Save.TabIndex = 5
        Me.ultraButton_Save.Text = "Automation, Integration"
        Appearance19.TextHAlignAsString = "Left"
        Me.ultraButton_Proofing.Appearance = Appearance19
        Me.ultraButton_Proofing.Location = New System.Drawing.Point(4, 94)
        Me.ultraButton_Proofing.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Proofing.Name = "ultraButton_Proofing"
        Me.ultraButton_Proofing.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_Proofing.TabIndex = 4
        Me.ultraButton_Proofing.Text = "Import"
        Appearance4.TextHAlignAsString = "Left"
        Me.ultraButton_Display.Appearance = Appearance4
        Me.ultraButton_Display.Location = New System.Drawing.Point(4, 49)
        Me.ultraButton_Display.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Display.Name = "ultraButton_Display"
        Me.ultraButton_Display.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_Display.TabIndex = 3
        Me.ultraButton_Display.Text = "Advanced ACH File"
        Appearance1.TextHAlignAsString = "Left"
        Me.ultraButton_Popular.Appearance = Appearance1
        Me.ultraButton_Popular.Location = New System.Drawing.Point(4, 5)
        Me.ultraButton_Popular.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Popular.Name = "ultraButton_Popular"
        Me.ultraButton_Popular.Size = New System.Drawing.Size(224, 43)
        Me.ultraButton_Popular.TabIndex = 2
        Me.ultraButton_Popular.Text = "General ACH File"
        Me.UltraPanel_RightPane.ClientArea.Controls.Add(Me.UltraTabControl1)
        Me.UltraPanel_RightPane.Location = New System.Drawing.Point(261, 18)
        Me.UltraPanel_RightPane.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraPanel_RightPane.Name = "UltraPanel_RightPane"
        Me.UltraPanel_RightPane.Size = New System.Drawing.Size(854, 755)
        Me.UltraPanel_RightPane.TabIndex = 1
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl5)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl6)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl7)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl8)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl9)
        Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(854, 755)
        Me.UltraTabControl1.TabIndex = 0
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "tab1"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "tab2"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "tab3"
        UltraTab4.TabPage = Me.UltraTabPageControl4
        UltraTab4.Text = "tab4"
        UltraTab5.TabPage = Me.UltraTabPageControl5
        UltraTab5.Text = "tab5"
        UltraTab6.TabPage = Me.UltraTabPageControl6
        UltraTab6.Text = "tab6"
        UltraTab7.TabPage = Me.UltraTabPageControl7
        UltraTab7.Text = "tab7"
        UltraTab8.TabPage = Me.UltraTabPageControl8
        UltraTab8.Text = "tab8"
        UltraTab9.TabPage = Me.UltraTabPageControl9
        UltraTab9.Text = "tab9"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6, UltraTab7, UltraTab8, UltraTab9})
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(850, 724)
        Me.ultraButton_OK.Location = New System.Drawing.Point(800, 778)
        Me.ultraButton_OK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_OK.Name = "ultraButton_OK"
        Me.ultraButton_OK.Size = New System.Drawing.Size(112, 35)
        Me.ultraButton_OK.TabIndex = 2
        Me.ultraButton_OK.Text = "OK"
        Me.ultraButton_Cancel.Location = New System.Drawing.Point(950, 778)
        Me.ultraButton_Cancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ultraButton_Cancel.Name = "ultraButton_Cancel"
        Me.ultraButton_Cancel.Size = New System.Drawing.Size(112, 35)
        Me.ultraButton_Cancel.TabIndex = 3
        Me.ultraButton_Cancel.Text = "Cancel"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1144, 823)
        Me.Controls.Add(Me.ultraButton_Cancel)
        Me.Controls.Add(Me.ultraButton_OK)
        Me.Controls.Add(Me.UltraPanel_RightPane)
        Me.Controls.Add(Me.UltraPanel_LeftPane)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmOptionsNET3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.panel_General.ClientArea.ResumeLayout(False)
        Me.panel_General.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.panel_Advanced.ClientArea.ResumeLayout(False)
        Me.panel_Advanced.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.panel_Import.ClientArea.ResumeLayout(False)
        Me.panel_Import.ResumeLayout(False)
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.panel_Automation.ClientArea.ResumeLayout(False)
        Me.panel_Automation.ResumeLayout(False)
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.panel_Security.ClientArea.ResumeLayout(False)
        Me.panel_Security.ResumeLayout(False)
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl6.ResumeLayout(False)
        Me.panel_Accounts.ClientArea.ResumeLayout(False)
        Me.panel_Accounts.ResumeLayout(False)
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl7.ResumeLayout(False)
        Me.UltraPanel5.ClientArea.ResumeLayout(False)
        Me.UltraPanel5.ResumeLayout(False)
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.UltraPanel6.ClientArea.ResumeLayout(False)
        Me.UltraPanel6.ResumeLayout(False)
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl9.ResumeLayout(False)
        Me.panel_Resources.ClientArea.ResumeLayout(False)
        Me.panel_Resources.ResumeLayout(False)
        Me.UltraPanel_LeftPane.ClientArea.ResumeLayout(False)
        Me.UltraPanel_LeftPane.ResumeLayout(False)
        Me.UltraPanel_RightPane.ClientArea.ResumeLayout(False)
        Me.UltraPanel_RightPane.ResumeLayout(False)
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
