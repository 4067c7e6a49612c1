Namespace GUI.Report
Partial Class UserPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Friend WithEvents grpPraesentation As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents cbStuecklisteMaterialliste As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungGestellsystem As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungPVGenerator As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents buPrintPreview As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buPrint As Galnelio.Controls.ButtonLanguage
    Friend WithEvents comboAuswahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboExportErtragJahrStart As Galnelio.Controls.ComboBox
    Friend WithEvents comboExportErtragJahrAnzahl As Galnelio.Controls.ComboBox
    Friend WithEvents labAuswahlTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbAuslegungInfo As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbProjektUebersicht As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbIPadProjektdatenUebersicht As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbWirtschaftlichkeitEingabeprotokoll As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbWirtschaftlichkeitErfolgsplan As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbWirtschaftlichkeitFinanzplan As Galnelio.Controls.CheckBoxLanguage
End Class
End Namespace
