Partial Class FrmPVModule
    Inherits FrmDatabase

    Private Shared ObereGrenzeVerhaeltnissUocZuUmpp As Decimal = 1.84D
    Private Shared UntereGrenzeVerhaeltnissUocZuUmpp As Decimal = 1.02D
    Private Shared ObereGrenzeVerhaeltnissIscZuImpp As Decimal = 1.61D
    Private Shared UntereGrenzeVerhaeltnissIscZuImpp As Decimal = 1.0014D
    Private Shared ObereGrenzeTKSpannungInVproK As Decimal = 0D
    Private Shared UntereGrenzeTKSpannungInVproK As Decimal = -0.8D
    Private Shared ObereGrenzeTKStromInAproK As Decimal = 0.07D
    Private Shared UntereGrenzeTKStromInAproK As Decimal = 0.000107D

    Public Event schreibePVModuleInBenutzerDatenbank As schreibePVModuleInBenutzerDatenbankEventHandler

    Friend WithEvents buExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeImportExport As Galnelio.Controls.ListView
    Friend WithEvents buEditNichtEigeneModul As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView
    Friend WithEvents chkKurzeSeiteKlemmen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents buCloseImportExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseOverview As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDefaultModul As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labHinweisZuDenEinheiten As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_Artikelnummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboAktuell As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAktuell As Galnelio.Controls.LabelLanguage
    Friend WithEvents upSuche As UserpartArtikelsuche
End Class
