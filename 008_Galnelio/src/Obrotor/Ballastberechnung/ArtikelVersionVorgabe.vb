''' <summary>
''' Die vorgegebenen Versionen der Obrotor-Artikel (Blechaufhängung, Reihenverbinder, Rückwandblech,
''' Warmdach-Blechaufhängung), die die Obrotor-Oberfläche vorwählt; eine Instanz für das ganze Programm.
''' Jede Vorgabe hält, was gesetzt wird (Nothing: keine Vorgabe).
''' </summary>
Public Class ArtikelVersionVorgabe

    Private Shared m_Instanz As ArtikelVersionVorgabe

    Public Shared Function getInstance() As ArtikelVersionVorgabe
        If m_Instanz Is Nothing Then
            m_Instanz = New ArtikelVersionVorgabe()
        End If
        Return m_Instanz
    End Function

    Public Property Blechaufhaengung As Obrotor.Ballastberechnung.ArtikelVersion
    Public Property Reihenverbinder As Obrotor.Ballastberechnung.ArtikelVersion
    Public Property Rueckwandblech As Obrotor.Ballastberechnung.ArtikelVersion
    Public Property WarmdachBlechaufhaengung As Obrotor.Ballastberechnung.ArtikelVersion

End Class
