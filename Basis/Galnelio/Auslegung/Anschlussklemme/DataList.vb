Namespace Galnelio.Auslegung.Anschlussklemme

    ''' <summary>
    ''' Datensatz der Anschlussklemmen eines Wechselrichters für die Auslegung.
    ''' </summary>
    Public Class DataList
        Public Property ArrAnschlussklemmen As Data()
    End Class

End Namespace
