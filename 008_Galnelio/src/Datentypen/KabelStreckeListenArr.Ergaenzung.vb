Namespace Datentypen

    ' Geschrieben nach dem Aufrufer (Galnelio/Kombination.4): die Streckenlisten als Feld.

    Partial Public Class KabelStreckeListenArr
        ''' <summary>Die Streckenlisten (getkabelstreckenlistenarr; ein leeres Feld ohne Listen).</summary>
        Public Function ToArray() As KabelStreckeListe()
            If getkabelstreckenlistenarr() Is Nothing Then Return New KabelStreckeListe() {}
            Return getkabelstreckenlistenarr()
        End Function
    End Class

End Namespace
