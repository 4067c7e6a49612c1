Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Attributnamen, unter denen Zaltanex.Typ.Blech seine Werte ins XML schreibt und von dort liest
    ''' (Einträge Tags_* in Resources.resx, jeder trägt seinen eigenen Namen).
    ''' </summary>
    Friend NotInheritable Class Tags

        Friend Shared ReadOnly Property Blechdicke_mm() As String
            Get
                Return Resources.ResourceManager.GetString("Tags_Blechdicke_mm", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property Art() As String
            Get
                Return Resources.ResourceManager.GetString("Tags_Art", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
