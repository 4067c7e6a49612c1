Namespace Sonnenstandsalgorithmus
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Bietet die Möglichkeit zur Auswahl eines Sonnenstandsalgorithmus
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public NotInheritable Class SonnenstandsalgorithmusEnum
        ''' <summary>
        ''' No instances can be created; the class only offers the shared properties.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Gib einen Sonnenstandsalgorithmus an
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property SUNAE() As Sonnenstandsalgorithmus
            Get
                ' Every read returns a new object, so callers never share one algorithm instance
                ' and two reads are never the same reference.
                Return New SUNAE()
            End Get
        End Property

        ''' <summary>
        ''' Gib einen Sonnenstandsalgorithmus an
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property DIN5034TEIL2() As Sonnenstandsalgorithmus
            Get
                Return New DIN5034Teil2()
            End Get
        End Property

        ''' <summary>
        ''' Gib einen Sonnenstandsalgorithmus an
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property SOLPOS() As Sonnenstandsalgorithmus
            Get
                Return New SolPos()
            End Get
        End Property
    End Class
End Namespace
