Imports Galnelio

Partial Class FrmProgrammSetting
    Inherits FrmBase

    Friend WithEvents cbKundenArtikelnummern As Controls.CheckBoxLanguage
    Friend WithEvents labPfadDB As Controls.LabelLanguage
    Friend WithEvents cbUsePathDB As Controls.CheckBoxLanguage
    Public WithEvents tbPfadDB As Controls.TextBox
    Friend WithEvents cmbFilterWaehlenPV As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labArtdesFiltersPV As Controls.LabelLanguage
    Friend WithEvents cbArtdesFiltersPV As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLanguage3 As Controls.LabelLanguage
    Friend WithEvents ComboBoxLanguageSelfTranslatedClas1 As Controls.ComboBoxLanguageSelfTranslatedClass

    Public Event HoleLieferantVonStandort As HoleLieferantVonStandortEventHandler
    Public Event PVModulChangedDatenVonGui As PVModulChangedDatenVonGuiEventHandler
    Public Event LesePVModulDatenVonGui As LesePVModulDatenVonGuiEventHandler
End Class
