Namespace Galnelio.Translation

    ''' <summary>
    ''' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserPVGeneratorInfo): die Texte der Umgebung nach ihrer
    ''' Nummer in der eingestellten Sprache (Galnelio.Sprache.Sprache.getText).
    ''' </summary>
    Public NotInheritable Class umgebung

        Private Sub New()
        End Sub

        Public Shared Function translate(ByVal p_TextNr As Integer) As Text
            Return New Text With {.Value = Galnelio.Sprache.Sprache.getText(p_TextNr)}
        End Function

        Public Class Text
            Public Property Value As String
        End Class

    End Class

End Namespace
