''' <summary>
''' Die Texte der Rückfragen beim Start der Auslegung (GUI/Auslegung/UserFilterWechselrichter.9):
''' GT.Sprache.getString(Schlüssel) gibt den Text des Schlüssels in der eingestellten Sprache.
''' </summary>
Public NotInheritable Class GT

    Public NotInheritable Class Sprache

        Public Shared Function getString(ByVal p_TextKey As String) As String
            Return Uebersetzen(p_TextKey)
        End Function

    End Class

End Class
