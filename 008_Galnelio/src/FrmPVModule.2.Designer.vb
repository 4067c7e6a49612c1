Partial Class FrmPVModule
    Inherits FrmDatabase

    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents comboModulRamen As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents tb_Hersteller As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Impp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Beschreibung_EN As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Beschreibung_DE As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_TKIsc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_TKImpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Pmpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Isc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_UmaxSystem As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_TKUmpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_TKUoc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_EtaSTC As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Preis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Dicke As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Breite As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Laenge As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Gewicht As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Uoc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Umpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboZellTechnologie As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labZellTechnologie As Galnelio.Controls.LabelLanguage
    Friend WithEvents labModulRahmen As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboZellMaterial As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labZellMaterial As Galnelio.Controls.LabelLanguage
    Friend WithEvents buLoeschen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buLaenderfreigabe As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCopy As Galnelio.Controls.ButtonLanguage
End Class
