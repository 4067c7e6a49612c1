Partial Public Class DaecherListe

    ' Written from its callers (ModPVscout.47): the key under which a string of a roof stands in the sorted
    ' string wiring of the combination (Dachzeichnung.erzeugeStrangVerschaltungKombinationsDetails). The
    ' strings are numbered across all roofs (StrangNummerFortlaufend), so a string's number is its key on
    ' every roof.
    Public Function getStrangIndex(ByVal p_StringNummer As Integer, ByVal p_DachID As Integer) As Integer
        Return p_StringNummer
    End Function

End Class
