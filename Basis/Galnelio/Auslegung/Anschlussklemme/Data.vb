Namespace Galnelio.Auslegung.Anschlussklemme

    ''' <summary>
    ''' Datensatz einer Anschlussklemme für die Auslegung: Stränge, Module je Strang, MPP-Tracker,
    ''' Lage (Neigung, Ausrichtung) und Modul.
    ''' </summary>
    Public Class Data
        Public Property AnzModuleProString As Integer
        Public Property AnzStrings As Integer
        Public Property Ausrichtung As Double
        Public Property Neigung As Double
        Public Property InterneVerschaltungsIndex As Integer
        Public Property MPPT As Integer
        Public Property PVModul As Object
    End Class

End Namespace
