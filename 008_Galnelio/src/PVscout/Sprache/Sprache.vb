Namespace PVscout.Sprache

    ''' <summary>
    ''' Die Sprachtexte unter dem Namen, mit dem die Dateien des Programms sie rufen; die Texte
    ''' selbst hält Galnelio.Sprache.Sprache.
    ''' </summary>
    Public Class Sprache
        Inherits Galnelio.Sprache.Sprache
    End Class

End Namespace
