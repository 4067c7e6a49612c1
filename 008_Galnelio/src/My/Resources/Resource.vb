Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Teile der Artikelnummern eigener Artikel: der Vorsatz eigener Speicher und
    ''' benutzerdefinierter PV-Module (zwei durch "_" getrennte Teile, dann die laufende Nummer) und
    ''' die Ziffer, mit der die Nummer auf sechs Stellen aufgefüllt wird.
    ''' </summary>
    Friend Module Resource

        Friend ReadOnly Property str_EigeneArtikel() As String
            Get
                Return Resources.ResourceManager.GetString("str_EigeneArtikel")
            End Get
        End Property

        Friend ReadOnly Property str_BenutzerdefinierterArtikel() As String
            Get
                Return Resources.ResourceManager.GetString("str_BenutzerdefinierterArtikel")
            End Get
        End Property

        Friend ReadOnly Property str_Zehner() As String
            Get
                Return Resources.ResourceManager.GetString("str_Zehner")
            End Get
        End Property

    End Module

End Namespace
