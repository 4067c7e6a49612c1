Namespace Renvotro
    ''' <summary>
    ''' Artikelnummern, nach denen Klemme die empfohlenen Klemmen in der Datenbank sucht
    ''' (Schlüssel mit eigenem Namen als Wert).
    ''' </summary>
    Public Module ModArtikelkonstanten
        Public NotInheritable Class Artikelnummern
            Public Const KMAKlemmebaseplus As String = "KMAKlemmebaseplus"
            Public Const KMAMontageklammer As String = "KMAMontageklammer"
        End Class
    End Module
End Namespace
