Namespace elmenia
    ''' <summary>
    ''' Schlüssel der XML-Elemente der elmenia-Artikel (Schlüssel mit eigenem Namen als Wert).
    ''' </summary>
    Public NotInheritable Class StringStore
        Public Const artikel As String = "artikel"
    End Class
End Namespace
