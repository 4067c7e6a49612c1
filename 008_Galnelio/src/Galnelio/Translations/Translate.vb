Namespace Galnelio.Translations

    ''' <summary>
    ''' Feste Textbausteine für Meldungen und zusammengesetzte Namen.
    ''' </summary>
    Public NotInheritable Class Translate

        ''' <summary>Steht zwischen Vor- (oder Anrede) und Nachname.</summary>
        Public Const Str_vorDemNachnamen As String = " "

        Public Const Str_errorDataCouldNotBeLoaded As String = "Daten konnten nicht geladen werden: "

        Public Const StackTrace As String = vbLf

    End Class

End Namespace
