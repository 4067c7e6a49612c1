' Keeps one entry per MPP tracker in an array indexed by tracker number: the module, its tilt and
' azimuth as given, and the string layout. Add writes an entry at its tracker index and grows the
' array first if needed. The default Item property reads it back and gives Nothing for an index
' outside the array. Slots that were never written stay Nothing.
Namespace Galnelio.Auslegung

    ''' <summary>
    ''' Die Verschaltung je MPP-Tracker im Datensatz der Auslegung: je Tracker sein Modul, seine
    ''' Lage (Neigung, Ausrichtung) und seine Strangkonfiguration. KonvertToVerschaltung setzt die
    ''' Einträge.
    ''' </summary>
    Public Class TrackerVerschaltung

        ''' <summary>
        ''' Plain record; TrackerIndex repeats the entry's position in the array.
        ''' </summary>
        Public Class Element
            Public Property TrackerIndex As Integer
            Public Property Strangkonfiguration As Integer
            Public Property AnzahlStraenge As Integer
            Public Property ModuleProStrang As Integer
            Public Property AnzahlModule As Integer
            Public Property ModulNeigung_Angabe As Double
            Public Property ModulAusrichtung_Angabe As Double
            Public Property PVModul As Galnelio.Artikel.PVModul
        End Class

        ''' <summary>
        ''' Starts as an empty array, not Nothing, so Item and Add can read Length without a null
        ''' check.
        ''' </summary>
        Public Property Verschaltungselement As Element() = New Element() {}

        Default Public ReadOnly Property Item(ByVal p_Index As Integer) As Element
            Get
                If p_Index < 0 OrElse p_Index >= Verschaltungselement.Length Then Return Nothing
                Return Verschaltungselement(p_Index)
            End Get
        End Property

        ''' <summary>
        ''' Setzt den Eintrag des Trackers p_TrackerIndex; die Liste wächst auf p_Anzahl Einträge,
        ''' wenn sie kürzer ist.
        ''' </summary>
        Public Sub Add(ByVal p_Anzahl As Integer, ByVal p_TrackerIndex As Integer, ByVal p_Strangkonfiguration As Integer,
                       ByVal p_AnzahlStraenge As Integer, ByVal p_ModuleProStrang As Integer, ByVal p_AnzahlModule As Integer,
                       ByVal p_Neigung As Double, ByVal p_Ausrichtung As Double, ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' The needed length is the larger of the announced count and the index plus one;
            ' p_Anzahl 2 with tracker index 3 gives 4 slots. The array only grows, and a negative
            ' index fails at the assignment below.
            Dim laenge As Integer = Math.Max(p_Anzahl, p_TrackerIndex + 1)
            If Verschaltungselement.Length < laenge Then
                ' Resizes through a local and writes the new array back; existing entries keep
                ' their positions and the added slots are Nothing.
                Dim neu As Element() = Verschaltungselement
                ReDim Preserve neu(laenge - 1)
                Verschaltungselement = neu
            End If
            ' Any earlier entry for the same tracker is replaced as a whole.
            Verschaltungselement(p_TrackerIndex) = New Element With {.TrackerIndex = p_TrackerIndex, .Strangkonfiguration = p_Strangkonfiguration,
                .AnzahlStraenge = p_AnzahlStraenge, .ModuleProStrang = p_ModuleProStrang, .AnzahlModule = p_AnzahlModule,
                .ModulNeigung_Angabe = p_Neigung, .ModulAusrichtung_Angabe = p_Ausrichtung, .PVModul = p_PVModul}
        End Sub
    End Class

End Namespace
