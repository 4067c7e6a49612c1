' Adds to Verfuegbarkeit a constructor that fills the article number, availability and MinLL, a
' getter for the number, a setter for the availability, and the element names used for XML.
Namespace Galnelio
    Partial Public Class Verfuegbarkeit

        Public Sub New(ByVal p_Artikelnummer As String, ByVal p_Verfuegbar As Boolean, ByVal p_MinLL As Integer)
            m_Artikelnummer = p_Artikelnummer
            m_Verfuegbar = p_Verfuegbar
            m_MinLL = p_MinLL
        End Sub

        ''' <summary>Nummer und Verfügbarkeit unter den Namen der Angebotsdaten.</summary>
        Public Function getArtikelnummer() As String
            Return m_Artikelnummer
        End Function

        Public Sub setVerfuegbarkeit(ByVal p_Verfuegbar As Boolean)
            m_Verfuegbar = p_Verfuegbar
        End Sub

        ''' <summary>
        ''' Elementnamen, unter denen ReadXml und WriteXml die Felder führen.
        ''' </summary>
        Friend Class XML
            ''' <summary>
            ''' This nested class has the same name as the outer class, so inside XML the bare name
            ''' Verfuegbarkeit means this constant holder. The Friend wrapper keeps the names within
            ''' the assembly.
            ''' </summary>
            Friend Class Verfuegbarkeit
                Public Const CT_ARTIKELNUMMER As String = "Artikelnummer"
                Public Const CT_VERFUEGBAR As String = "Verfuegbar"
                Public Const CT_MIN_LL As String = "MinLL"
            End Class
        End Class

    End Class
End Namespace
