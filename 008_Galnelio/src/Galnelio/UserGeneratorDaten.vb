' Declares the private child-control fields of a user control that also implements the reloadable
' and main-frame navigation interfaces. Nothing in this part assigns the fields, so each starts as
' Nothing until other code sets it.
Imports Galnelio

Namespace Galnelio
Partial Public Class UserGeneratorDaten
    Inherits UserControl
    Implements Controls.IReloadable
    Implements Navigation.IControlUserMainFrame

#Region "Fields"

    ''' <summary>
    ''' Every field here is Private and holds only a reference. Code that reads one before it is
    ''' assigned will throw a NullReferenceException.
    ''' </summary>
    Private rbpIndach As Controls.RadioButton.RadioButtonPicture
    Private labBefestigungssystemAuswahl As Controls.LabelLanguage
    Private pAbstandOLD As Controls.Panel
    Private labAbstandHorizontal1OLD As Controls.TextBoxDescValueUnitLanguage
    Private labAbstandVertikal1OLD As Controls.TextBoxDescValueUnitLanguage
    Private labAbstandHorizontal2OLD As Controls.TextBoxDescValueUnitLanguage
    Private labAbstandVertikal2OLD As Controls.TextBoxDescValueUnitLanguage
    Private labDachFormAuswahl As Controls.LabelLanguage
    Private rbpKrueppelwalmdach As Controls.RadioButton.RadioButtonPicture
    Private labAbstandErsteHochsicke As Controls.TextBoxDescValueUnitLanguage
    Private labAbstandHochSicken As Controls.TextBoxDescValueUnitLanguage
    Private labBreiteHochsicke_mm As Controls.TextBoxDescValueUnitLanguage
    Private comboStahlqualitaet As Controls.ComboBoxLanguage
    Private comboMaterialart As Controls.ComboBoxLanguage
    Private labStahlqualitaet As Controls.LabelLanguage
    Private labMaterialart As Controls.LabelLanguage
    Private rbpAufstaenderung As Controls.RadioButton.RadioButtonPicture
    Private grpDachParameter As Controls.GroupBoxLanguage
    Private pRestlicheEingaben As Controls.Panel
    Private pZiegelraster As Controls.Panel
    Private labStartpos As Controls.LabelLanguage
    Private labAbstandHorizontalStartpunkt As Controls.TextBoxDescValueUnitLanguage
    Private comboStartpos As Controls.ComboBoxLanguage
    Private labAbstandVertikalStartpunkt As Controls.TextBoxDescValueUnitLanguage
    Private labZiegelSichtbareBreite As Controls.TextBoxDescValueUnitLanguage
    Private labZiegelSichtbareLaenge As Controls.TextBoxDescValueUnitLanguage
    Private checkTrapezeindeckung As Controls.CheckBoxLanguage
    Private labModulausrichtung As Controls.LabelLanguage
    Private labDacheindeckung As Controls.LabelLanguage
    Private comboDacheindeckung As Controls.ComboBoxLanguage
    ''' <summary>
    ''' labDachHoehe, labAusrichtung, labDachNeigung, labDachkonstruktion and labA to labE use the
    ''' Quicktip TextBoxDescValueUnitLanguage. That type is distinct from the Controls one used by
    ''' labLinkrand and the other value fields, so moving a field between the two groups means
    ''' changing its declared type.
    ''' </summary>
    Private labDachHoehe As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labAusrichtung As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labBlechdicke As Controls.LabelLanguage
    Private labBlechdicke_Einheit As Controls.LabelLanguage
    ''' <summary>
    ''' comboBlechdicke is a plain Controls.ComboBox, unlike comboMaterialart and the other
    ''' ComboBoxLanguage fields. Code typed against ComboBoxLanguage therefore cannot take it.
    ''' </summary>
    Private comboBlechdicke As Controls.ComboBox
    Private labLinkrand As Controls.TextBoxDescValueUnitLanguage
    Private labObenrand As Controls.TextBoxDescValueUnitLanguage
    Private labRechtrand As Controls.TextBoxDescValueUnitLanguage
    Private labUntenrand As Controls.TextBoxDescValueUnitLanguage
    Private labDachNeigung As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labDachkonstruktion As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private ComboDachkonstruktion As Controls.ComboBoxLanguage
    Private pSparren As Controls.Panel
    ''' <summary>
    ''' The four Sparren and Pfetten value fields use TextboxDescValueUnitConverterLanguage, note
    ''' the lowercase b. It is a separate type from TextBoxDescValueUnitLanguage, so these fields
    ''' cannot be assigned where the other value type is expected.
    ''' </summary>
    Private labErstSparren As Controls.TextboxDescValueUnitConverterLanguage
    Private labSparrenAbstand As Controls.TextboxDescValueUnitConverterLanguage
    Private pPfetten As Controls.Panel
    Private labErstPfetten As Controls.TextboxDescValueUnitConverterLanguage
    Private labPfettenAbstand As Controls.TextboxDescValueUnitConverterLanguage
    Private labSonnenEinfallswinkel As Controls.LabelLanguage
    ''' <summary>
    ''' This field is a Controls.NumericUpDown rather than a text-box value type. Its description
    ''' and unit are separate LabelLanguage fields declared on either side of it.
    ''' </summary>
    Private numSonnenEinfallswinkel_Wert As Controls.NumericUpDown
    Private labSonnenEinfallswinkel_Einheit As Controls.LabelLanguage
    Private comboModulausrichtung As Controls.ComboBoxLanguage
    Private labDescText As Controls.LabelLanguage
    Private labB As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labA As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labC As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labD As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labE As UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Private labLattungsHoehe_mm As Controls.TextBoxDescValueUnitLanguage
    Private panDummyScrol As Controls.Panel
    Private buDachAktuallisieren As Controls.ButtonLanguage
    Private labHinweisGestellsystemPruefen As Controls.LabelLanguage

#End Region

End Class
End Namespace
