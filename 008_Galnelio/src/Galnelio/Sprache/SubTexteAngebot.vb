Namespace Galnelio.Sprache

    ''' <summary>
    ''' Textschlüssel der Angebotstexte (für Sprache.getText).
    ''' </summary>
    Public NotInheritable Class SubTexteAngebot

        Public Const ST_ARTIKEL_AUF_ANFRAGE As String = "ST_ARTIKEL_AUF_ANFRAGE"

        Private Sub New()
        End Sub

    End Class

End Namespace
