Namespace MiveTro.Artikel
    Partial Public Class Haken
        ''' <summary>
        ''' Aus den Aufrufern geschrieben (Bildschirm MiveTro): der Haken der Datenbank zu einem Schlüssel
        ''' (Bezeichnung oder Artikelnummer); Nothing, wenn keiner passt.
        ''' </summary>
        Public Shared Function GetHaken(ByVal p_Schluessel As String) As Haken
            For Each h As Haken In ModDatenbankMiveTro.getDatabaseHakenMiveTro()
                If h.Bezeichnung = p_Schluessel OrElse h.Artikelnummer = p_Schluessel Then Return h
            Next
            Return Nothing
        End Function
    End Class
End Namespace
