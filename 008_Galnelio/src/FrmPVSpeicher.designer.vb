<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmPVSpeicher
    Inherits FrmDatabase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents comboSystemArt As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents tb_Hersteller As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Beschreibung_EN As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Beschreibung_DE As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buLoeschen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buLaenderfreigabe As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeImportExport As Galnelio.Controls.ListView
    Friend WithEvents buEditNichtEigenePVSpeicher As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView
    Friend WithEvents buCloseImportExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseOverview As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDefaultPVSpeicher As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCloseCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tb_Artikelnummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboAktuell As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAktuell As Galnelio.Controls.LabelLanguage
    Friend WithEvents upSuche As UserpartArtikelsuche
    Friend WithEvents labSystemArt As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_MaxZyklen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_MaxEntladeLesitung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_MaxLadeLesitung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETAEntladen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETALaden As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_DOD As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Kapazitaet As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlPhasen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ArtikelnummerModule As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlModule As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cb_Basiseinheit As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tb_MaxStrangStrom As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_MaxStrangspannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cb_Netzparallel As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb_Foerderfaehig As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb_Drehstromfaehig As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_PVSWRSet As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb_WRKompatiblitaet As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents bu_WRKompatilitaet As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lv_WRKompatiblitaet As Galnelio.Controls.ListView
    Friend WithEvents cbBeachteMaxStrangstrom As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbBeachteMaxStrangSpannung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents buNone As Galnelio.Controls.ButtonLanguage

    Public Event schreibePVSpeicherInBenutzerDatenbank As schreibePVSpeicherInBenutzerDatenbankEventHandler
    Public Event schreibeWechselrichterInBenutzerDatenbank As schreibeWechselrichterInBenutzerDatenbankEventHandler
    Public Event schreibeWechselrichterInMelvaTo As schreibeWechselrichterInMelvaToEventHandler
    Public Event schreibePVSpeicherListeInBenutzerDatenbank As schreibePVSpeicherListeInBenutzerDatenbankEventHandler

    Private m_toString As FrmMain.delegateLanguageString
    Private m_PVSpeicherListBenutzer As List(Of Galnelio.Artikel.PvSpeicher)
    Private m_aktuelzuEditierendesPVSpeicher As Galnelio.Artikel.PvSpeicher
    Private m_defaultPVspeicher As Galnelio.Artikel.PvSpeicher
    Private m_Freigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
    Private m_counter As Integer

End Class
