Namespace Controls

    Partial Public Class BasisEinheit

        ' Written from its caller (Zenlalio/Modulfeld/TRICFduoOstWestAufstaenderung.5.vb): the unit's edges.
        Public ReadOnly Property RechteckBegrenzung As Begrenzungsrechteck Implements IGeneratorEinheit.RechteckBegrenzung
            Get
                Return New Begrenzungsrechteck With {.Min_X = Me.Left_cm, .Max_X = Me.Right_cm, .Min_Y = Me.Top_cm, .Max_Y = Me.Bottom_cm}
            End Get
        End Property


        ' Where the unit's mounting rail starts: its top edge in cm, the row the rail runs along
        ' (TRICF duo east-west .3 groups units and modules by it).
        Public ReadOnly Property MountingRail_DistanceStart As Single Implements IGeneratorEinheit.MountingRail_DistanceStart
            Get
                Return Me.Top_cm
            End Get
        End Property

    End Class

End Namespace
