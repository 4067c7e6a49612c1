' Holds the text keys of the variants and the XML name of the key; the constructor takes one such
' key.
Namespace Galnelio.Auslegung

    Partial Public Class BeachtungRueckstromschutz

        ''' <summary>
        ''' Textschlüssel der Varianten und der XML-Name des Schlüssels.
        ''' </summary>
        Private NotInheritable Class SprachSchluessel
            Public Const NAME As String = "TextKey"
            Public Const ID_KEINE As String = "ID_KEINE"
            Public Const INSB_EINPOLIG As String = "INSB_EINPOLIG"
            Public Const INSB_ZWEIPOLIG As String = "INSB_ZWEIPOLIG"
        End Class

        ''' <summary>
        ''' The key is stored unchecked, so strings other than these constants are kept as well.
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

    End Class

End Namespace
