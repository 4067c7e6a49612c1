Namespace Controls
    ' Written from the makers' module fields (008 Welvotia/Modulfeld/): the row's lower edge in mm,
    ' where the eaves apron is laid.
    Partial Public Class ModulReihe
        Public ReadOnly Property FirstUnten_mm As Double
            Get
                Return Me.Y_Unten_mm
            End Get
        End Property
    End Class
End Namespace
