Namespace Datentypen

    ' Geschrieben nach dem Aufrufer (Galnelio/Kombination.4): die Strecken als Feld, wie sie die
    ' Schleifen dort durchlaufen.

    Partial Public Class KabelStreckeListe
        ''' <summary>Die Strecken der Liste (ein leeres Feld ohne Strecken).</summary>
        Public Function ToArray() As PVscout.Artikel.KabelStrecke()
            If m_arrVerkableungStreckeListe Is Nothing Then Return New PVscout.Artikel.KabelStrecke() {}
            Return m_arrVerkableungStreckeListe
        End Function
    End Class

End Namespace
