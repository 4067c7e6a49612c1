Partial Class FrmProgrammSetting
    Inherits FrmBase

    Friend WithEvents userStandortAuswahl As Galnelio.Controls.UserStandortAuswahl
    Friend WithEvents pStandort As Galnelio.Controls.Panel
    Friend WithEvents pAllgemein As Galnelio.Controls.Panel
    Friend WithEvents pAuslegung As Galnelio.Controls.Panel
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pDachzeichnung As Galnelio.Controls.Panel
    Friend WithEvents pVerschattung As Galnelio.Controls.Panel
    Friend WithEvents cbDachzeichnungWartungGangXAktiv As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachzeichnungWartungGangYAktiv As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbDachzeichnungWartungsgangXAbstandBeginnenNach_m As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbDachzeichnungWartungsgangYAbstandBeginnenNach_m As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbDachzeichnungWartungsgangBreiteX_m As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbDachzeichnungWartungsgangBreiteY_m As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labWartungsgangTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStuecklisteSetting As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStuecklisteSettingSpalte5Und6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStuecklisteSettingSpalte3Und4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStuecklisteSettingSpalte1Und2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStuecklisteSettingSeperator As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStandortStandardTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDefaultSprache As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAllgemeinesTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents labPfadProjektdateien As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbPfadProjektdateien As Galnelio.Controls.TextBox
End Class
