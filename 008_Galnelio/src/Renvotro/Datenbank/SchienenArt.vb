Namespace Renvotro.Datenbank
    ''' <summary>Artikelnummern der Schienen, nach denen ModDatenbank.GetDatabaseSchiene sucht (Schlüssel mit eigenem Namen als Wert).</summary>
    Public NotInheritable Class SchienenArt
        Public Const Grundschiene As String = "Grundschiene"
        Public Const Mittelschiene As String = "Mittelschiene"
        Public Const ChronosGrundschiene As String = "ChronosGrundschiene"
    End Class
End Namespace
