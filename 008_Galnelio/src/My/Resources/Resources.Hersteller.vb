Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Einträge, die die Artikel- und Typklassen der Gestellsystem-Hersteller lesen.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property ResourceText190() As String
            Get
                Return ResourceManager.GetString("ResourceText190", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
