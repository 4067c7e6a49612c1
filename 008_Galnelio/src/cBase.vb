''' <summary>
''' Schlüssel, unter denen der Wechselrichterfilter (GUI/Auslegung/UserFilterWechselrichter.7) Texte
''' nachschlägt; jeder trägt seinen eigenen Namen.
''' </summary>
Public NotInheritable Class cBase

    Public NotInheritable Class GUI

        Public NotInheritable Class TypenWechselrichter
            Public Const UNDEFINIERT As String = "UNDEFINIERT"
        End Class

    End Class

End Class
