Namespace Galnelio.Translations

    ''' <summary>
    ''' Feste Texte, die die Kontakte und Listen zusammensetzen.
    ''' </summary>
    Public Module Translations

        Public Const C_NEWLINE As String = vbNewLine

    End Module

End Namespace
