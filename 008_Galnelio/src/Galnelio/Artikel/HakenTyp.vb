Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Art eines Hakens, wie die Velterex-Oberfläche sie liest (UserGestellsystemVelterex.6): ob er ein
    ''' Dachhaken ist (dann wird die Kreuzschienenlänge angeboten) und ob er mit Kreuzschiene montiert wird
    ''' (dann Winkeltyp C und reduzierte Windberechnung). Gehaltene Werte.
    ''' </summary>
    Public Class HakenTyp
        Public Property istDachhaken As Boolean
        Public Property mitKreuzschiene As Boolean
    End Class

End Namespace
