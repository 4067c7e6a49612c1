Namespace Galnelio.Sprache
    ''' <summary>
    ''' Die Übersetzung der Oberflächentexte: Text, Titel und GetText liefern den Text eines
    ''' Schlüssels durch Sprache.getText; Bereich gibt die Übersetzung der Texte eines Bereichs
    ''' (einer Maske), deren Schlüssel ebenso nachgeschlagen werden.
    ''' </summary>
    Public NotInheritable Class Uebersetzung

        Private ReadOnly m_Bereich As String

        Private Sub New(ByVal p_Bereich As String)
            m_Bereich = p_Bereich
        End Sub

        Public Shared Function Bereich(ByVal p_Bereich As String) As Uebersetzung
            Return New Uebersetzung(p_Bereich)
        End Function

        Public Shared Function Text(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        Public Shared Function GetText(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        Public Shared Function Titel(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        Public Shared Function Uebersetze(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        ''' <summary>Die Kultur der Oberflächentexte; setzen liest die Sprachdatei dieser Kultur (Sprache.readLanguageFile).</summary>
        Public Shared Property AktuelleKultur As System.Globalization.CultureInfo
            Get
                Return Sprache.CurrentCultureInfo
            End Get
            Set(value As System.Globalization.CultureInfo)
                Sprache.readLanguageFile(value)
            End Set
        End Property

    End Class
End Namespace
