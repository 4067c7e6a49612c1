Partial Class FrmWechselrichter
    Inherits FrmDatabase

    Friend WithEvents buClose5 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents budefault As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbArtikelnummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panWirkungsgradkurven As Galnelio.Controls.Panel
    Friend WithEvents regWirkungsgradkurven As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents panWirkungsgradKurve2 As Galnelio.Controls.Panel
    Friend WithEvents tb_Eta5_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbEingangsspannung1_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta10_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta30_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta20_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta100_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta50_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panWirkungsgradKurve3 As Galnelio.Controls.Panel
    Friend WithEvents tb_Eta5_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbEingangsspannung1_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta10_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta30_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta20_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta100_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eta50_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panWirkungsgradKurve1 As Galnelio.Controls.Panel
    Friend WithEvents panMppTracker As Galnelio.Controls.Panel
    Friend WithEvents panEinzelneMPPTracker0 As Galnelio.Controls.Panel
    Friend WithEvents regMppTracker As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents panEinzelneMPPTracker1 As Galnelio.Controls.Panel
    Friend WithEvents tb_IdcMax1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlAnschlussklemmen1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PdcMaxJeEingang1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panEinzelneMPPTracker2 As Galnelio.Controls.Panel
    Friend WithEvents tb_IdcMax2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlAnschlussklemmen2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PdcMaxJeEingang2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_IdcMaxGesamt As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboAktuell As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAktuell As Galnelio.Controls.LabelLanguage
    Friend WithEvents upSuche As UserpartArtikelsuche
    Friend WithEvents buLaenderfreigabe As Galnelio.Controls.ButtonLanguage

    Public Event schreibeWRInBenutzerDatenbank As schreibeWRInBenutzerDatenbankEventHandler
    Public Event schreibeWRListeInBenutzerDatenbank As schreibeWRListeInBenutzerDatenbankEventHandler

End Class
