Partial Class frmSecurity
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkControlPanel As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkForceOutofBalance As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkManMatching As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkUnmarkReconciled As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkRunReconWizard As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkAlterRounding As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
