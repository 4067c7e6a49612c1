' Lets the edge control be built directly from its dormer data, passed to the base constructor.
Namespace Controls

Partial Class DreiecksgaubeDachkante

    Public Sub New(ByVal p_Data As Galnelio.Dachzeichnung.Data.Dreiecksgaube)
        MyBase.New(p_Data)
    End Sub

End Class

End Namespace
