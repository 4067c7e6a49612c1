Namespace Galnelio.Sprache

    ''' <summary>
    ''' Gibt die eine Instanz der Sprache, über die Texte zu Schlüsseln aus Schluessel abgefragt werden.
    ''' </summary>
    Public Module SpracheInstanz
        Public Function GetInstance() As Sprache
            Return Sprache.GetInstance()
        End Function
    End Module

End Namespace
