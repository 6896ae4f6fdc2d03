' Declares the controls of a Windows Forms options window as WithEvents fields: Infragistics
' labels and buttons, a standard picture box, and a set of named command buttons. Because the
' class is Partial, these fields are shared with the other parts of frmOptionsNET3, and any part
' can handle their events through Handles clauses. The DesignerGenerated attribute marks the class
' as maintained by the Windows Forms designer.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionsNET3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This field has no initializer, so it stays Nothing until it is assigned, and any code that
    ''' uses it must check for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method with a Handles clause on this field receive its events, and
    ''' reassigning the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents UltraLabel194 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel195 As Infragistics.Win.Misc.UltraLabel
    ''' <summary>
    ''' The fields are declared as label, label, button triples, for example labels 194 and 195
    ''' before button 90, down to labels 212 and 213 before button 97.
    ''' </summary>
    Friend WithEvents UltraButton90 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel198 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel199 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton91 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel200 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel201 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton92 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel202 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel203 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton93 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel204 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel205 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton94 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel206 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel207 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton95 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel208 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel209 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton96 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel210 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel211 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraButton97 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel212 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel213 As Infragistics.Win.Misc.UltraLabel
    ''' <summary>
    ''' This is the only standard Windows Forms control here; the other fields are Infragistics
    ''' controls.
    ''' </summary>
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents UltraLabel214 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdAccountsMaintain As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDeleteData As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMigratetoSQL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMigrateToCitrix As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton2 As Infragistics.Win.Misc.UltraButton

End Class
