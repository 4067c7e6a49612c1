Namespace Galnelio
Partial Class FrmWechselrichter
    Inherits Galnelio.FrmDatabase

    Friend WithEvents panMppTracker As Galnelio.Controls.Panel
    Friend WithEvents panEinzelneMPPTracker0 As Galnelio.Controls.Panel
    Friend WithEvents panEinzelneMPPTracker1 As Galnelio.Controls.Panel
    Friend WithEvents tb_IdcMax1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlAnschlussklemmen1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PdcMaxJeEingang1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panEinzelneMPPTracker2 As Galnelio.Controls.Panel
    Friend WithEvents tb_IdcMax2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_AnzahlAnschlussklemmen2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tb_PdcMaxJeEingang2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents regMppTracker As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents tb_IdcMaxGesamt As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents upSuche As Galnelio.UserpartArtikelsuche
    Friend WithEvents buLaenderfreigabe As Galnelio.Controls.ButtonLanguage
End Class
End Namespace
