Namespace PVscout.Sprache

    ''' <summary>
    ''' The texts under the name PVscout.Sprache that older files import: the same texts as
    ''' Galnelio.Sprache.Sprache (its shared getText/setText are inherited).
    ''' </summary>
    Public Class Sprache
        Inherits Galnelio.Sprache.Sprache
    End Class

End Namespace
