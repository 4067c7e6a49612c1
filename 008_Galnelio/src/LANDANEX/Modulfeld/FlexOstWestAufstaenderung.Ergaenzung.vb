Namespace LANDANEX.Modulfeld

    Partial Public Class FlexOstWestAufstaenderung : Inherits PVscout.Gestellsystem.StatischesModulfeld

        ' Die Unterkonstruktion ist das Gestellsystem der Dachzeichnung.
        Private ReadOnly Property Unterkonstruktion As Object
            Get
                Return Me.DatenZeichnung.Gestellsystem
            End Get
        End Property

        ''' <summary>
        ''' Der kleinste Schluessel aus SchluesselSpalteL, der echt groesser als der Vergleichswert ist
        ''' (Gegenstueck zu getModulanzahlNiedrigerAlsVergleichswert): bei {4, 8, 12} gibt 5 den Wert 8.
        ''' </summary>
        Private Function getModulanzahlHoeherAlsVergleichswert(ByVal p_vergleichsWert As Integer) As Integer
            Return SchluesselSpalteL.Where(Function(x) x > p_vergleichsWert).OrderBy(Function(x) x).Take(1).First
        End Function

    End Class

End Namespace
