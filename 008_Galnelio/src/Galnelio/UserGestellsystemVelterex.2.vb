' Declares the child controls of a user control that derives from Galnelio.UserControl and
' implements IUserGestellsystemTyp, as Friend WithEvents fields. They cover combo boxes, check
' boxes, language-aware labels, value-and-unit text fields, picture radio buttons, panels and a
' tab navigation control. Because the class is Partial, these fields merge with any other part of
' the class when compiled. WithEvents lets methods in any part subscribe to the controls' events
' through Handles clauses.
Imports Calnovia.Montagesysteme


Namespace Galnelio


Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    ''' <summary>
    ''' Each WithEvents field is Nothing until a control is assigned to it. Assigning it attaches
    ''' every Handles-bound handler for that field. Reassigning it detaches those handlers from the
    ''' old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents pbTopographie3 As Controls.PictureBox
    Friend WithEvents comboTopographie As Controls.ComboBox
    Friend WithEvents labTopographie As Controls.LabelLanguage
    Friend WithEvents p_Gsys As Controls.Panel
    Friend WithEvents comboAusrichtungMontage As Controls.ComboBox
    Friend WithEvents lblAusrichtungMontage As Controls.LabelLanguage
    Friend WithEvents p_VarioSole As Controls.Panel
    Friend WithEvents lblTypSchieneKlemme As Controls.LabelLanguage
    Friend WithEvents comboTypSchieneKlemme As Controls.ComboBox
    Friend WithEvents lblMaterialUK As Controls.LabelLanguage
    Friend WithEvents comboMaterialUK As Controls.ComboBox
    Friend WithEvents lblWinkeltyp As Controls.LabelLanguage
    Friend WithEvents comboWinkeltyp As Controls.ComboBox
    Friend WithEvents cBSchienenzuschnitt As Controls.CheckBoxLanguage
    Friend WithEvents cbKantenClip_Variosole As Controls.CheckBoxLanguage
    Friend WithEvents cbEndkappe As Controls.CheckBoxLanguage
    Friend WithEvents comboKreuzschienensystem As Controls.ComboBox
    Friend WithEvents comboSchienenLaenge3200 As Controls.ComboBox
    Friend WithEvents labInfoSchienenVerfuegbarkeit As Controls.LabelLanguage
    Friend WithEvents comboBefestigungsmittel As Controls.ComboBox
    Friend WithEvents labKreuzschienensystem As Controls.LabelLanguage
    Friend WithEvents lblBefestigungsmittel As Controls.LabelLanguage
    Friend WithEvents comboSchienenKlemmenFarbe As Controls.ComboBox
    Friend WithEvents lblSchienenKlemmenFarbe As Controls.LabelLanguage
    Friend WithEvents labInfoSchnellauslegungKreuzschiene As Controls.LabelLanguage
    Friend WithEvents comboBelegung As Controls.ComboBox
    Friend WithEvents cbSchnellauslegung As Controls.CheckBoxLanguage
    ''' <summary>
    ''' Despite sharing the pb prefix with pbTopographie3, this field and pbVarioSole are typed as
    ''' picture radio buttons rather than picture boxes, so code that reads them must use the radio
    ''' button type's members.
    ''' </summary>
    Friend WithEvents pbMetaSole As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pbVarioSole As Controls.RadioButton.RadioButtonPicture
    Friend WithEvents comboWelvivik As Controls.ComboBox
    Friend WithEvents p_MetaSole As Controls.Panel
    Friend WithEvents comboAnzahlWerkzeuge As Controls.ComboBox
    Friend WithEvents comboKlemmenfarbe As Controls.ComboBox
    Friend WithEvents lblWerkzeuge As Controls.LabelLanguage
    Friend WithEvents cbKantenClip_Metasole As Controls.CheckBoxLanguage
    Friend WithEvents labInfo As Controls.LabelLanguage
    Friend WithEvents p_Login As Controls.Panel
    ''' <summary>
    ''' Despite the lbl prefix, lblPass and lblUser are typed as TextBoxDescValueUnitLanguage
    ''' fields, the same type as the lab-prefixed value fields below, not LabelLanguage.
    ''' </summary>
    Friend WithEvents lblPass As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblUser As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents p_SolBef As Controls.Panel
    Friend WithEvents lblDichtung As Controls.LabelLanguage
    Friend WithEvents comboDichtung As Controls.ComboBox
    Friend WithEvents labStahlQualitaetZugfestigkeit As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labHochsickenHoch As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labUnterkonstruktionsDicke As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents p_Flachdach As Controls.Panel
    Friend WithEvents lblFlachdachInfo As Controls.LabelLanguage
    Friend WithEvents userRegisterkarten As Controls.Navigation.Registerkarten

End Class
End Namespace
