Namespace Galnelio.Auslegung.UebergabeParameter

    ''' <summary>
    ''' Übergabeparameter der Modulverteilersuche. Das Ergebnis wird unter m_ModulverteilerKey
    ''' zwischengespeichert, der Schlüssel muss also alle übrigen Werte unterscheiden.
    ''' </summary>
    Public Class UebergabeParamerter_ModulverteilerSuche

        Public m_ModulverteilerKey As String
        ''' <summary>Anzahl der beschalteten Eingänge des Modulverteilers.</summary>
        Public m_AnzahlBeschaltenerEingaengeMV As Integer
        Public m_PVModul As Galnelio.Artikel.PVModul
        ''' <summary>Auf so viele Stränge werden die Eingänge aufgeteilt.</summary>
        Public m_teiler As Integer

    End Class

End Namespace
