Namespace IXRATEC
    ''' <summary>
    ''' Textschlüssel der IXRATEC-Artikel: die Artikel nutzen den Namen eines Werts (ToString) als
    ''' Schlüssel ihrer XML-Elemente und Meldungen.
    ''' </summary>
    Public NotInheritable Class Language
        Public Enum eLng
            ASYS0191
            ASYS0192
            ASYS0194
        End Enum
    End Class
End Namespace
