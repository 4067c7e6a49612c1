Namespace Galnelio.Helper
    ''' <summary>
    ''' Die Textschlüssel der Kontaktdaten des Anwenders im Ausdruck (PrintRangeZusammenfassung.doPrintUserdata
    ''' holt ihre Texte mit Sprache.getText); jeder Schlüssel trägt seinen eigenen Namen.
    ''' </summary>
    Public NotInheritable Class Analysedaten
        Public Const KontaktdatenAnwender As String = "KontaktdatenAnwender"
        Public Const KontaktdatenFirma As String = "KontaktdatenFirma"
        Public Const KontaktdatenName As String = "KontaktdatenName"
        Public Const KontaktdatenStrasse As String = "KontaktdatenStrasse"
        Public Const KontaktdatenOrt As String = "KontaktdatenOrt"
        Public Const KontaktdatenTelefon As String = "KontaktdatenTelefon"
        Public Const KontaktdatenTelefon2 As String = "KontaktdatenTelefon2"
        Public Const KontaktdatenFax As String = "KontaktdatenFax"
        Public Const KontaktdatenEmail As String = "KontaktdatenEmail"
        Public Const KontaktdatenHomepage As String = "KontaktdatenHomepage"
    End Class
End Namespace
