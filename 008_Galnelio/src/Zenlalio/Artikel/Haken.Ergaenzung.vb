Namespace Zenlalio.Artikel

    ' Written from the screen's hook picture (Zenlalio/GUI/UserGestellsystem.7.vb): a hook for sheet-metal
    ' roofs (standing seam or trapezoidal sheet) or for corrugated roofs, by the coverings it suits.
    Partial Public Class Haken
        Public Function isBlechdach() As Boolean
            Return Me.GeeigneteDacheindeckungstypen IsNot Nothing AndAlso (Me.GeeigneteDacheindeckungstypen.Contains(Galnelio.Typ.Dacheindeckung.BLECHFALZ) OrElse Me.GeeigneteDacheindeckungstypen.Contains(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH))
        End Function
        Public Function isWelldach() As Boolean
            Return Me.GeeigneteDacheindeckungstypen IsNot Nothing AndAlso Me.GeeigneteDacheindeckungstypen.Contains(Galnelio.Typ.Dacheindeckung.WELLETERNIT)
        End Function
    End Class

End Namespace
