Namespace Renvotro.Datenbank
    ''' <summary>Artikelnummern der Schrauben, nach denen ModDatenbank.GetDatabaseSchrauben sucht (Schlüssel mit eigenem Namen als Wert).</summary>
    Public NotInheritable Class SchraubenArt
        Public Const Holzschraube As String = "Holzschraube"
        Public Const Grundschienenschraube As String = "Grundschienenschraube"
        Public Const KlemmenSchraube As String = "KlemmenSchraube"
    End Class
End Namespace
