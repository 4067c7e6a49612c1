Namespace Global.Galnelio.Statik
    ' Written from the makers' flat-roof fields (008 Renvotro/Zenlalio */Modulfeld/): the depth of
    ' the edge strips along the top/bottom and the left/right roof edges, in mm.
    Partial Public Class ZoneEinteilungFlachdach
        Public ReadOnly Property LaengeObenUnten As Double
            Get
                Return Me.HoeheAussen_mm
            End Get
        End Property
        Public ReadOnly Property LaengeLinksRechts As Double
            Get
                Return Me.BreiteAussen_mm
            End Get
        End Property
        Public ReadOnly Property RandbreiteObenUnten As Double
            Get
                Return Me.LaengeObenUnten
            End Get
        End Property
        Public ReadOnly Property RandbreiteLinksRechts As Double
            Get
                Return Me.LaengeLinksRechts
            End Get
        End Property
    End Class
End Namespace
