Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl

    Friend WithEvents tb_MaxZyklen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lbl_MaxZyklen As Galnelio.Controls.LabelLanguage
    Friend WithEvents chk_MaxZyklen As System.Windows.Forms.CheckBox
    Friend WithEvents chk_ACDC_System As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_ACDC_System As Galnelio.Controls.LabelLanguage
    Friend WithEvents cb_ACDC_System As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents chk_Foerderfaehig As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Foerderfaehig As Galnelio.Controls.LabelLanguage
    Friend WithEvents cb_Foerderfaehig As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chk_Netzparallel As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Netzparallel As Galnelio.Controls.LabelLanguage
    Friend WithEvents cb_Netzparallel As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lvListe As Galnelio.Controls.ListView
End Class
End Namespace
