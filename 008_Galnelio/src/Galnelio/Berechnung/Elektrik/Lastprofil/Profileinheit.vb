Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>Die Einheit der Werte eines Lastprofils.</summary>
    Public Enum Profileinheit
        kW
    End Enum
End Namespace
