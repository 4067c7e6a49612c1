Namespace Renvotro.Datenbank
    ''' <summary>Artikelnummern der Unterkonstruktion, nach denen ModDatenbank.GetDatabaseUnterkonstruktion sucht (Schlüssel mit eigenem Namen als Wert).</summary>
    Public NotInheritable Class UnterkonstruktionsArt
        Public Const Kreuzverbinder As String = "Kreuzverbinder"
        Public Const RechterEckverbinder As String = "RechterEckverbinder"
    End Class
End Namespace
