' Holds one set of wind force coefficients for a module layout, keyed by tilt angle, number of
' occupied positions, zone, row and module position, with sliding coefficients in x, y, z and xy
' and a lifting coefficient in z. Instances are built empty, from all ten values, from nine values
' without the xy sliding coefficient, or as a copy of another instance. No constructor checks its
' inputs.
Namespace Renvotro.Gestellsystem.Ballastberechnung
Partial Public Class Kraftbeiwerte

    ''' <summary>
    ''' Windkraftbeiwerte einer Modulbelegung.
    ''' </summary>
    Public Property Modulanstellwinkel As Integer = 0   'Modulanstellwinkel
    Public Property Modulanzahl As Integer = 0  'Anzahl der belegten Stellflächen

    Public Property Zone As Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
    Public Property Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
    Public Property Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul

    ''' <summary>
    ''' Sliding coefficients per direction. Verschieben_cFxy stays 0 when the nine-argument
    ''' constructor is used.
    ''' </summary>
    Public Property Verschieben_cFx As Double = 0
    Public Property Verschieben_cFy As Double = 0
    Public Property Verschieben_cFz As Double = 0
    Public Property Verschieben_cFxy As Double = 0

    ''' <summary>
    ''' Lifting coefficient in z, kept apart from the sliding coefficient Verschieben_cFz, so the
    ''' two z values can differ.
    ''' </summary>
    Public Property Abheben_cFz As Double = 0


    Private m_KraftbeiwerteTritonSued As List(Of Kraftbeiwerte)
    Private m_KraftbeiwerteTritonOstWest As List(Of Kraftbeiwerte)


    ''' <summary>
    ''' Property initializers run before this body, so the body's values win. After New(), Modul is
    ''' ErstesBisFuenftesDoppelmodul, not the ErstesBisViertesModul given at its declaration.
    ''' </summary>
    Public Sub New()
        Modulanstellwinkel = 0
        Modulanzahl = 0
        Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
        Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
        Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisFuenftesDoppelmodul
        Verschieben_cFx = 0
        Verschieben_cFy = 0
        Verschieben_cFz = 0
        Verschieben_cFxy = 0
        Abheben_cFz = 0
    End Sub

    Public Sub New(ByVal p_Modulanstellwinkel As Integer, ByVal p_Modulanzahl As Integer, ByVal p_Zone As Zone, ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul, ByVal p_Verschieben_cFx As Double, ByVal p_Verschieben_cFy As Double, ByVal p_Verschieben_cFz As Double, ByVal p_Verschieben_cFxy As Double, ByVal p_Abheben_cFz As Double)
        Modulanstellwinkel = p_Modulanstellwinkel
        Modulanzahl = p_Modulanzahl
        Zone = p_Zone
        Reihe = p_Reihe
        Modul = p_Modul
        Verschieben_cFx = p_Verschieben_cFx
        Verschieben_cFy = p_Verschieben_cFy
        Verschieben_cFz = p_Verschieben_cFz
        Verschieben_cFxy = p_Verschieben_cFxy
        Abheben_cFz = p_Abheben_cFz
    End Sub

    ''' <summary>
    ''' Passes everything to the ten-argument constructor with Verschieben_cFxy fixed at 0.
    ''' </summary>
    Public Sub New(ByVal p_Modulanstellwinkel As Integer, ByVal p_Modulanzahl As Integer, ByVal p_Zone As Zone, ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul, ByVal p_Verschieben_cFx As Double, ByVal p_Verschieben_cFy As Double, ByVal p_Verschieben_cFz As Double, ByVal p_Abheben_cFz As Double)
        Me.New(p_Modulanstellwinkel, p_Modulanzahl, p_Zone, p_Reihe, p_Modul, p_Verschieben_cFx, p_Verschieben_cFy, p_Verschieben_cFz, 0, p_Abheben_cFz)
    End Sub

    ''' <summary>
    ''' Copies the ten public properties one by one. The two private lists are not carried over.
    ''' Passing Nothing throws a NullReferenceException at the first property read.
    ''' </summary>
    Public Sub New(ByVal p_Kraftbeiwerte As Kraftbeiwerte)
        Modulanstellwinkel = p_Kraftbeiwerte.Modulanstellwinkel
        Modulanzahl = p_Kraftbeiwerte.Modulanzahl
        Zone = p_Kraftbeiwerte.Zone
        Reihe = p_Kraftbeiwerte.Reihe
        Modul = p_Kraftbeiwerte.Modul
        Verschieben_cFx = p_Kraftbeiwerte.Verschieben_cFx
        Verschieben_cFy = p_Kraftbeiwerte.Verschieben_cFy
        Verschieben_cFz = p_Kraftbeiwerte.Verschieben_cFz
        Verschieben_cFxy = p_Kraftbeiwerte.Verschieben_cFxy
        Abheben_cFz = p_Kraftbeiwerte.Abheben_cFz
    End Sub

End Class

End Namespace
