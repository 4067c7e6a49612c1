' Declares the result display of a user control: a group box, a help label, a set of description,
' value and unit labels, two panels and three buttons. The only behaviour here is setLanguage,
' which hands the whole instance to a shared routine. All controls are WithEvents fields, so
' handlers in other parts of the class can bind to them.
Namespace GUI.Auslegung
Partial Class UserAuslegung
    Inherits Galnelio.UserControl

#Region " Vom Windows Form Designer generierter Code "

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses on these fields attach to their events.
    ''' Assigning a new control to a field moves those handlers over to the new control.
    ''' </summary>
    Protected WithEvents grpAuslegungErgebnis As Galnelio.Controls.GroupBoxLanguage
    Protected WithEvents labHelpMessage As Galnelio.Controls.LabelLanguage
    Protected WithEvents labGesamtLeistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labPhasenschieflast As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labLeistungsverhaeltnis As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labPR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labSpezErtrag As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAnzahlWR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAnzahlModule As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labCosPhi As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents pScrollerForItems As Galnelio.Controls.Panel
    Protected WithEvents pDummyScrollingInner As Galnelio.Controls.Panel
    ''' <summary>
    ''' Protected Friend opens these three buttons to any code in the same assembly, not only to
    ''' derived classes as with the other fields.
    ''' </summary>
    Protected Friend WithEvents btnDiagramm_Tageswerte_Ertrag As Galnelio.Controls.ButtonLanguage
    Protected Friend WithEvents btnDiagramm_Monatswerte_Ertrag As Galnelio.Controls.ButtonLanguage
    Protected Friend WithEvents btnAkkuPie As Galnelio.Controls.ButtonLanguage
    Protected WithEvents labErtragOhneAriegelung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuIntegriert As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAutarkiequote As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labEigenverbrauchsquote As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuGroesse As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuTyp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuHersteller As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labGesamtertrag As Galnelio.Controls.LabelDescriptionValueUnitLanguage
#End Region

    ''' <summary>
    ''' Because this overrides the base member, a call made through a Galnelio.UserControl
    ''' reference runs this version, which hands this instance to the shared routine.
    ''' </summary>
    Public Overrides Sub setLanguage()
        ' This override holds no logic of its own, so any change to the displayed texts belongs in
        ' setLanguage_UserAuslegung.
        setLanguage_UserAuslegung(Me)
    End Sub

End Class
End Namespace
