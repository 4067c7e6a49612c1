' Property holders implementing the Calnovia input interfaces, so tests can build a configuration
' with object initializers and pass a TestKonfiguration to Auflastberechnung.Berechne. The nested
' holders hang off its properties. Nothing is validated, and any property left unset keeps 0 or
' Nothing.
Imports Calnovia.Montagesysteme
Imports Calnovia.Montagesysteme.Eingangswerte

' Plain input holders for the tests, as the main program fills the interfaces.

Public Class TestKonfiguration
    Implements IKonfigurationAluGrid
    ''' <summary>
    ''' AluGridArt picks the variant. AluGrid100 groups modules in pairs.
    ''' </summary>
    Public Property AluGridArt As AluGridArt Implements IKonfigurationAluGrid.AluGridArt
    Public Property Gebaeude As IGebaeude Implements IKonfigurationAluGrid.Gebaeude
    Public Property Lasten As ILasten Implements IKonfigurationAluGrid.Lasten
    Public Property Modulfeld As IModulfeld Implements IKonfigurationAluGrid.Modulfeld
    Public Property Sicherheitsbeiwerte As ISicherheitsbeiwerte Implements IKonfigurationAluGrid.Sicherheitsbeiwerte
    Public Property Standort As IStandort Implements IKonfigurationAluGrid.Standort
End Class

Public Class TestGebaeude
    Implements IGebaeude
    ''' <summary>
    ''' The tests give building sizes in millimetres, for example 20000 for 20 m and an attic of
    ''' 600.
    ''' </summary>
    Public Property Laenge As Double Implements IGebaeude.Laenge
    Public Property Breite As Double Implements IGebaeude.Breite
    Public Property Hoehe As Double Implements IGebaeude.Hoehe
    Public Property AttikaHoehe As Double Implements IGebaeude.AttikaHoehe
    Public Property Randbereich As IRandbereich Implements IGebaeude.Randbereich
End Class

Public Class TestRandbereich
    Implements IRandbereich
    ''' <summary>
    ''' Edge distances, also in millimetres (1000 in the tests).
    ''' </summary>
    Public Property AbstandObenUnten As Double Implements IRandbereich.AbstandObenUnten
    Public Property AbstandSeitlich As Double Implements IRandbereich.AbstandSeitlich
End Class

Public Class TestLasten
    Implements ILasten
    ''' <summary>
    ''' Wind and snow loads in kN/m², for example wind 0.5.
    ''' </summary>
    Public Property Windlast As Double Implements ILasten.Windlast
    Public Property Schneelast As Double Implements ILasten.Schneelast
End Class

Public Class TestModulfeld
    Implements IModulfeld
    Public Property Modulwerte As IModulwerte Implements IModulfeld.Modulwerte
    ''' <summary>
    ''' AluGrid100 needs an even count. An odd count such as 3 makes Berechne throw an
    ''' ArgumentException with ParamName "ModuleProReihe".
    ''' </summary>
    Public Property ModuleProReihe As Integer Implements IModulfeld.ModuleProReihe
    Public Property AnzahlReihen As Integer Implements IModulfeld.AnzahlReihen
    ''' <summary>
    ''' Tilt in degrees. At 10° the suction cpe is multiplied by cos 10° and the thrust cf by sin
    ''' 10°.
    ''' </summary>
    Public Property Neigungswinkel As Double Implements IModulfeld.Neigungswinkel
    Public Property Verschattungsabstand As Double Implements IModulfeld.Verschattungsabstand
    Public Property Ausrichtung As Ausrichtung Implements IModulfeld.Ausrichtung
End Class

Public Class TestModulwerte
    Implements IModulwerte
    Public Property Laenge As Double Implements IModulwerte.Laenge
    Public Property Breite As Double Implements IModulwerte.Breite
    Public Property Hoehe As Double Implements IModulwerte.Hoehe
    ''' <summary>
    ''' Module weight in kN. It is subtracted from the required ballast, for example 1.5 * 2.23428 /
    ''' 0.9 - 0.2 = 3.52380.
    ''' </summary>
    Public Property Gewichtskraft As Double Implements IModulwerte.Gewichtskraft
End Class

Public Class TestSicherheitsbeiwerte
    Implements ISicherheitsbeiwerte
    ''' <summary>
    ''' GammaGuenstig divides and GammaQ multiplies the wind force. GammaG turns qk into qd: 1.35 *
    ''' 2.25685 = 3.04675.
    ''' </summary>
    Public Property GammaGuenstig As Double Implements ISicherheitsbeiwerte.GammaGuenstig
    Public Property GammaG As Double Implements ISicherheitsbeiwerte.GammaG
    Public Property GammaQ As Double Implements ISicherheitsbeiwerte.GammaQ
    ''' <summary>
    ''' PsiW joins GammaGuenstig in the thrust divisor (0.6 * 0.9).
    ''' </summary>
    Public Property PsiW As Double Implements ISicherheitsbeiwerte.PsiW
    Public Property PsiS As Double Implements ISicherheitsbeiwerte.PsiS
    Public Property Grenzhoehe As Integer Implements ISicherheitsbeiwerte.Grenzhoehe
    Public Property PsiS2 As Double Implements ISicherheitsbeiwerte.PsiS2
End Class

Public Class TestStandort
    Implements IStandort
    ''' <summary>
    ''' "US" and "AU" select the US wind loads, and "Deutschland" selects the Eurocode values.
    ''' </summary>
    Public Property Land As String Implements IStandort.Land
    Public Property Laengengrad As Double Implements IStandort.Laengengrad
    Public Property Breitengrad As Double Implements IStandort.Breitengrad
    ''' <summary>
    ''' Never set by the tests, so it stays 0.
    ''' </summary>
    Public Property EntfernungZurKueste As Double Implements IStandort.EntfernungZurKueste
End Class
