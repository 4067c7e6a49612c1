Namespace Galnelio

    ''' <summary>
    ''' Ein Preis zu einer Artikelnummer, wie die Angebotsdaten und der Preisimport ihn anlegen, und
    ''' der Zugriff auf Nummer und Preis unter ihren Namen.
    ''' </summary>
    Partial Public Class DbPreise

        Public Sub New(ByVal p_Artikelnummer As String, ByVal p_Preis As Decimal)
            m_Artikelnummer = p_Artikelnummer
            m_Preis = p_Preis
        End Sub

        Public Function getArtikelnummer() As String
            Return m_Artikelnummer
        End Function

        Public Sub setPreis(ByVal p_Preis As Decimal)
            m_Preis = p_Preis
        End Sub

    End Class

End Namespace
