Namespace PVscout.Artikel
    ''' <summary>
    ''' Eine Modulklemme der Artikeldatenbank des Programms (Datenbank_Klemme); sie hält die
    ''' Artikeldaten der Basis.
    ''' </summary>
    Public Class Klemme
        Inherits Galnelio.Artikel.Artikel

        ''' <summary>
        ''' Eine Kopie der Klemme.
        ''' </summary>
        Public Function Clone() As Object
            Return Me.Copy()
        End Function

    End Class
End Namespace
