Partial Class FrmWechselrichter
    Inherits FrmDatabase

    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents comboWRTechnologie As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labZellMaterial As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboAnzahlEinspeisePhasen As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labEinspeisePhasen As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_SchutzartIP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PeinspeisungAb As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Preis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_EtaEuro As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlMppTracker As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlAnschlussklemmen0 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboAuswahlDCF As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labWRDCF As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_EtaMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_IdcMax0 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PdcNenn As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PacNenn As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PdcMaxJeEingang0 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_UacMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_UacMin As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Pstandby As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PeigenverbrauchBeiBetrieb As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PdcMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PacMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Beschreibung_EN As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Beschreibung_DE As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Hersteller As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_UmppMinbeiUacMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_UmppMinbeiUacNenn As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_UdcMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_UmppMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETA20 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETA30 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETA5 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETA10 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_Eingangsspannung1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETA50 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_ETA100 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lvListeImportExport As Galnelio.Controls.ListView
End Class
