' Adds to the partial BedarfsListe the counters and measures for makers' parts as plain read-write
' properties with no range checks, so a caller may set or raise any of them to any value, negative
' ones included. Kg_Mittelklemmen and Kg_Endklemmen store nothing themselves. They pass through to
' the Integer counts AnzahlMittelklemmen_St and AnzahlEndklemmen_St of the same class, so a value
' set under one name is what the other reads.
Namespace BedarfsListe
    ''' <summary>
    ''' Stückzahlen, Längen und Gewichte der herstellereigenen Teile, die die Modulfelder der
    ''' Hersteller beim Zeichnen des Gestellsystems aufsummieren.
    ''' </summary>
    Partial Public Class BedarfsListe

        Public Property AnzahlKlemmenPaare As Integer
        Public Property AnzahlSchienenKurz As Integer
        Public Property AnzahlSchienenLang As Integer
        Public Property AnzahlTRICF As Integer
        Public Property AnzahlRueckwaende As Integer
        Public Property AnzahlModuleOhneRandbereich As Integer
        Public Property AnzahlTopfverlaengerungen As Integer
        Public Property AnzahlKiesschutzelemente As Integer
        Public Property AnzahlKiesdrahtgeflechtRolle5_15m As Integer
        Public Property AnzahlWanneEcke As Integer
        Public Property AnzahlWanneSeite26 As Integer
        Public Property AnzahlWanneQuer As Integer
        Public Property AnzahlSpaltenverbinder As Integer
        Public Property AnzahlVerbinder As Integer
        Public Property KleinsteXBelegtePosition As Integer
        Public Property Stockholmer As Integer
        Public Property Standardbeschlaege As Integer
        Public Property Distanzbuchsen As Integer
        Public Property EndKlamme110 As Integer
        Public Property Klammerstücke As Integer
        Public Property EckStielKurz As Integer
        Public Property EckStielLang As Integer
        Public Property Winkelverbinder As Integer
        Public Property Aufständerung70 As Integer
        Public Property Schienenverbinder As Integer
        Public Property SummeModultraegerSchienen As Integer
        Public Property SummeModule As Integer
        Public Property VerbinderEinlegeSystemEinlegeSchiene As Integer
        Public Property VerbinderEinlegeSystemGrundSchiene As Integer
        Public Property VerbinderGleichRailModulAndererGestell As Integer
        Public Property VerbinderEinlegeSystemSchieneVonEinlegeSystemEinlegeSchiene As Integer
        ' Die Klemmen des zweilagigen LANDANEX-Einlegefelds sind die Klemmen der Liste, die seine Stückliste liest.
        Public Property Kg_Mittelklemmen As Double
            Get
                ' Widens the stored count to Double, so 7 clamps read as 7.0.
                Return Me.AnzahlMittelklemmen_St
            End Get
            Set(ByVal value As Double)
                ' CInt rounds to the nearest whole number and rounds halves to the even one: 2.5
                ' stores 2 and 3.5 stores 4. A value outside the Integer range throws
                ' OverflowException.
                Me.AnzahlMittelklemmen_St = CInt(value)
            End Set
        End Property
        Public Property Kg_Endklemmen As Double
            Get
                Return Me.AnzahlEndklemmen_St
            End Get
            Set(ByVal value As Double)
                ' Same rounding as for the middle clamps, so 4.6 stores 5 and 4.5 stores 4.
                Me.AnzahlEndklemmen_St = CInt(value)
            End Set
        End Property
        ''' <summary>
        ''' From here on each value is kept in its own property, unlike the two clamp properties
        ''' above.
        ''' </summary>
        Public Property Kg_Schienenverbinder As Double
        Public Property Kg_Kreuzverbinder As Double
        Public Property TotalLaenge As Double
        Public Property TotalGewicht As Double
        Public Property LaengeGrundSchiene8 As Double
        Public Property LaengeEinlegeSchiene As Double

    End Class
End Namespace
