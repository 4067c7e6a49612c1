Namespace Controls

    Partial Public Class BasisEinheit

        ' Written from its caller (Zenlalio/Modulfeld/TRICFduoOstWestAufstaenderung.5.vb): the unit's edges.
        Public ReadOnly Property RechteckBegrenzung As Begrenzungsrechteck Implements IGeneratorEinheit.RechteckBegrenzung
            Get
                Return New Begrenzungsrechteck With {.Min_X = Me.Left_cm, .Max_X = Me.Right_cm, .Min_Y = Me.Top_cm, .Max_Y = Me.Bottom_cm}
            End Get
        End Property

    End Class

End Namespace
