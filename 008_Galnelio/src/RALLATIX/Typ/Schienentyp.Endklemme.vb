Namespace RALLATIX.Typ
    Partial Public Class Schienentyp
        ' Written from its caller RallaTix.getEndKlemmabstand_mm (single-layer systems): the end-clamp distance of this
        ' rail type in mm, a product value with no source here, held (0 until the data sets it).
        Public Property Endklemmabstand_mm As Double

        Public Function getEndklemmabstand() As Double
            Return Me.Endklemmabstand_mm
        End Function
    End Class
End Namespace
