Namespace Obrotor.Typ
    ''' <summary>
    ''' Artikelnummern des Bautenschutzes, mit denen Bautenschutz seine festen Werte anlegt
    ''' (Schlüssel mit eigenem Namen als Wert).
    ''' </summary>
    Public NotInheritable Class Artikelnummern
        Public Const CBautenschutz_Keiner As String = "CBautenschutz_Keiner"
        Public Const CBautenschutz_StandardRoll As String = "CBautenschutz_StandardRoll"
        Public Const CBautenschutz_Aluminium As String = "CBautenschutz_Aluminium"
    End Class
End Namespace
