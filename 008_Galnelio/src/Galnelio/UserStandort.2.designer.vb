Namespace Galnelio
Partial Class UserStandort
    Inherits Galnelio.UserControl

    Friend WithEvents grpLocationAuswahl As Controls.GroupBoxLanguage
    Friend WithEvents labSonnen As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labHNN As Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labBreitengrad As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labLaengengrad As Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents pEinstrahlungskarte As Controls.PanelWithPictureBox
    Friend WithEvents grpStandortParameter As Controls.GroupBoxLanguage
    Friend WithEvents pSchneelastzonenkarteIT As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteIT As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteES As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteES As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkartePL As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkartePL As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents panGelaendekategorieDummyBorderBottom As Controls.Panel
    Friend WithEvents labAuswahlGelaendekategorieSmall As Controls.LabelLanguage
    Friend WithEvents comboGelaendekategorieSmall As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents panGelaendekaetgorieDummyBorderMiddle As Controls.Panel
    Friend WithEvents pGelaendeKategorie4 As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie1 As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie2 As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie3 As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pGelaendeKategorie5 As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents panSchnelastZoneDummyBorder As Controls.Panel
    Friend WithEvents labAuswahlSLZSmall As Controls.LabelLanguage
    Friend WithEvents comboSchneelastzoneSmall As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labWindlastzoneTitel As Controls.LabelLanguage
    Friend WithEvents labSchneelastzoneTitel As Controls.LabelLanguage
    Friend WithEvents labKategorieTitel As Controls.LabelLanguage
    Friend WithEvents panWindlastzoneDummyBorder As Controls.Panel
    Friend WithEvents labAuswahlWLZSmall As Controls.LabelLanguage
    Friend WithEvents comboWindlastzoneSmall As Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents pSchneelastzonenkarteDE As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteDE As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteFR As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteFR As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteUK As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteUK As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteGR As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteGR As Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pGelaendeKategorie6 As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents grpSWManuell As Controls.GroupBoxLanguage
    Friend WithEvents cbLasteingabe As Controls.CheckBoxLanguage
    Friend WithEvents labWindgeschwindigkeit As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labSchneelastAmBoden As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbTiefland As Controls.CheckBoxLanguage
    Private WithEvents labKuestenabstand As Controls.TextboxDescValueUnitConverterLanguage
    Private WithEvents labStadtrand As Controls.TextboxDescValueUnitConverterLanguage
End Class
End Namespace
