Namespace Galnelio

    ''' <summary>
    ''' Feste Texte, die die Kontakte und Listen zusammensetzen.
    ''' </summary>
    Public Module Translations

        Public Const C_NEWLINE As String = vbNewLine

        ''' <summary>
        ''' Trenner und Meldungen der Kontakte.
        ''' </summary>
        Public Class Translate
            ''' <summary>Steht zwischen Vor- und Nachname (und zwischen Postleitzahl und Ort).</summary>
            Public Const Str_vorDemNachnamen As String = " "
            Public Const Str_errorDataCouldNotBeLoaded As String = "Die Daten konnten nicht geladen werden: "
            Public Const StackTrace As String = vbNewLine
        End Class

    End Module

End Namespace
