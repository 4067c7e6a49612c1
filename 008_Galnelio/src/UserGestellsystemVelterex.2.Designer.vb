Imports Galnelio
Imports velterex.dto
Imports Galnelio.Typ.Gestellsystem
Imports velterex

Partial Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents comboBefestigungsmittel As New Galnelio.Controls.ComboBox
    Friend WithEvents p_GKVerfeinerung As Galnelio.Controls.Panel
    Friend WithEvents lblE As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents p_Hindernisse As Galnelio.Controls.Panel
    Friend WithEvents lblHindernisseA As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHindernisseB As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHindernisseC As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHindernisseD As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHindernisseE As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHindernisseF As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHindernisseG As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblHindernisseH As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboAusrichtungMontage As Galnelio.Controls.ComboBox
    Friend WithEvents lblAusrichtungMontage As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblFlachdachInfo As Galnelio.Controls.LabelLanguage
    Friend WithEvents p_Login As Galnelio.Controls.Panel
    Friend WithEvents p_SolBef As Galnelio.Controls.Panel
    Friend WithEvents lblPass As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblUser As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cBSchienenzuschnitt As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbKantenClip_Variosole As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbKantenClip_Metasole As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbEndkappe As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labInfo As Galnelio.Controls.LabelLanguage
    Friend WithEvents labInfoSchnellauslegungKreuzschiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblMaterialUK As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboMaterialUK As New Galnelio.Controls.ComboBox
    Friend WithEvents lblWinkeltyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboWinkeltyp As New Galnelio.Controls.ComboBox
    Friend WithEvents labInfoSchienenVerfuegbarkeit As New Galnelio.Controls.LabelLanguage
    Friend WithEvents lblTypSchieneKlemme As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboTypSchieneKlemme As New Galnelio.Controls.ComboBox
    Friend WithEvents cbReduzierteWindberechnung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labStahlQualitaetZugfestigkeit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblDichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDichtung As New Galnelio.Controls.ComboBox
    Friend WithEvents labUnterkonstruktionsDicke As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labHochsickenHoch As Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
