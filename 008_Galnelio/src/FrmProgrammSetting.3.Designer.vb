Partial Class FrmProgrammSetting
    Inherits FrmBase

    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labTemperaturModul As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAuslegungsverhaeltnis As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDarstellungSchraegdachTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbModulvarianzVerwenden As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxLanguage1 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labDarstellungFlachdachTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents cmbFilterWaehlenWR As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labArtdesFiltersWR As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbArtdesFiltersWR As System.Windows.Forms.CheckBox
    Friend WithEvents labStuecklisteSettingSpalte7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDefaulteinheitensystem As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents pVKAufschlaege As Galnelio.Controls.Panel
    Friend WithEvents LabTitleMarktpartnerpreis As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_Aufschlag_RestlicheArtikel As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Aufschlag_Gestell As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Aufschlag_WR As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Aufschlag_PVModule As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labTitleKundenAufschlaege As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_Endkunden_Aufschlag_AlleArtikel As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbAuslegungsalternativenErtrag As Galnelio.Controls.CheckBoxLanguage

End Class
