Namespace Galnelio.Werkzeuge
    ''' <summary>
    ''' Liest den Text eines Auswahleintrags als Zahl (die Einträge sind reine Zahlentexte).
    ''' </summary>
    Public Module ValueStringParser

        Public Function Parse(ByVal p_Text As String) As Decimal
            Return EinheitenKonverter.getDecimalWertZuUI(p_Text)
        End Function

    End Module
End Namespace
