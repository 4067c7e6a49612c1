Partial Class UserStandort
    Inherits Galnelio.UserControl

    Friend WithEvents pSchneelastzonenkarteGR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteGR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents labSchneelastzoneTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboSchneelastzone As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents comboWindlastzone As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents comboGelaendekategorie As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents comboSchneelastzoneSmall As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAuswahlSLZSmall As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboWindlastzoneSmall As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAuswahlWLZSmall As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGelaendekategorieSmall As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAuswahlGelaendekategorieSmall As Galnelio.Controls.LabelLanguage
    Friend WithEvents panWindlastzoneDummyBorder As Galnelio.Controls.Panel
    Friend WithEvents panSchnelastZoneDummyBorder As Galnelio.Controls.Panel
    Friend WithEvents panGelaendekategorieDummyBorderBottom As Galnelio.Controls.Panel
    Friend WithEvents panGelaendekaetgorieDummyBorderMiddle As Galnelio.Controls.Panel
    Friend WithEvents grpSWManuell As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents cbTiefland As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labSchneelastAmBoden As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labWindgeschwindigkeit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbLasteingabe As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labStadtrand As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labKuestenabstand As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
End Class
