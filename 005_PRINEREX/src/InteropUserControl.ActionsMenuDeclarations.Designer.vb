Partial Class InteropUserControl
    Inherits System.Windows.Forms.UserControl


    Friend WithEvents EditSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ddsitelisting As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents BankRecEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReversalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGridFilterUIProvider1 As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents FidelityUseraccountRelationshipsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FidelityResendByUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdSaveAutoLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearAutoLayout As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuActionsDebitPreNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsCreditPreNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupNextDay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupTwoDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupThreeDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupFourDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroupFiveDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2NextDay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2TwoDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2ThreeDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2FourDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActionsRecurGroup2FiveDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepActionsPRenotes As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepActionsRecurring As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrenotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDebitPreNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurringToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreditPreNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurringPaymentGroup1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1NextDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1TwoDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1ThreeDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mngRecurGroup1FourDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup1FiveDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurringPaymentGroup2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2NextDayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2TwoDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2ThreeDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2FourDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecurGroup2FiveDaysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReversalsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuickPayTransactions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNextDayQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTwoDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThreeDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFourDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFiveDaysQuickPay As System.Windows.Forms.ToolStripMenuItem
End Class
