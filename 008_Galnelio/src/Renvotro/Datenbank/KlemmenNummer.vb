Namespace Renvotro.Datenbank
    ''' <summary>Artikelnummern der Klemmen, nach denen die Stückliste in ModDatenbank.GetDatabaseKlemmen sucht (Schlüssel mit eigenem Namen als Wert).</summary>
    Public NotInheritable Class KlemmenNummer
        Public Const ChronosMittelklemme As String = "ChronosMittelklemme"
    End Class
End Namespace
