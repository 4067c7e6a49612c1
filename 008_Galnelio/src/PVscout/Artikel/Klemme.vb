Namespace PVscout.Artikel
    ''' <summary>
    ''' Eine Modulklemme der Artikeldatenbank des Programms (Datenbank_Klemme); sie hält die
    ''' Artikeldaten der Basis.
    ''' </summary>
    Public Class Klemme
        Inherits Galnelio.Artikel.Artikel

    End Class
End Namespace
