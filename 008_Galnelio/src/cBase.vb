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

    ''' <summary>Zahlenformate des Wechselrichterfilters (Leistungen mit zwei Nachkommastellen).</summary>
    Public NotInheritable Class ZV
        Public Const FORMATPRICE As String = "0.00"
    End Class

End Class
