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

        ''' <summary>Das Modul der Klemme unter dem Namen, unter dem die Auslegungszeile es liest.</summary>
        Public ReadOnly Property Modul As Object
            Get
                Return PVModul
            End Get
        End Property

        ''' <summary>Das Element an der Klemme (das Modul), wie der Tooltip des Generators es liest.</summary>
        Public ReadOnly Property Element As Object
            Get
                Return PVModul
            End Get
        End Property

        ''' <summary>Module je Strang der Klemme, wie der DC-Plan einen Wechselrichtereingang liest.</summary>
        Public ReadOnly Property AnzahlModule As Integer
            Get
                Return AnzModuleProString
            End Get
        End Property

        ''' <summary>Die Stränge an der Klemme (ein Wechselrichtereingang, eine Stranggruppe).</summary>
        Public ReadOnly Property AnzahlStraenge As Integer
            Get
                Return AnzStrings
            End Get
        End Property
    End Class

End Namespace
