' Holds one roof's inputs for the generation estimate as read-only values, which only the
' constructor sets from the module data, azimuth, per-step irradiance and temperature lists, and
' installation passed in.
Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>Ein Dach für die Erzeugungsabschätzung: sein Modul, seine Ausrichtung und je Zeitschritt Einstrahlung (W/m²) und Temperatur (°C).</summary>
    Public Class DachDaten

        Public ReadOnly Property Modul As PvModulTechnischeDaten
        Public ReadOnly Property Ausrichtung As Integer
        Public ReadOnly Property Einstrahlung As List(Of Double)
        Public ReadOnly Property Temperatur As List(Of Double)
        Public ReadOnly Property Installation As Simulation.GeneratroInstallation

        Public Sub New(ByVal p_Modul As PvModulTechnischeDaten, ByVal p_Ausrichtung As Integer, ByVal p_Einstrahlung As List(Of Double), ByVal p_Temperatur As List(Of Double), ByVal p_Installation As Simulation.GeneratroInstallation)
            Modul = p_Modul
            Ausrichtung = p_Ausrichtung
            ' The lists are kept by reference, not copied, so later changes the caller makes to
            ' them show through here.
            Einstrahlung = p_Einstrahlung
            Temperatur = p_Temperatur
            Installation = p_Installation
        End Sub

    End Class

End Namespace
