Namespace Style.Translation
    ''' <summary>
    ''' Die Texte der Ausdrucke nach ihrer Nummer: der Text der eingestellten Sprache
    ''' (Galnelio.Sprache.Sprache.getText; eine Nummer gilt als ihr Schlüssel).
    ''' </summary>
    Public NotInheritable Class Adjustments

        Private Sub New()
        End Sub

        Public Shared Function getIDText(ByVal p_ID As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_ID)
        End Function

    End Class
End Namespace
