Namespace Galnelio.Interface.Gestellsystem

    ''' <summary>
    ''' What a rack system needs to lay modules on the roof: the area, rows and columns,
    ''' portrait or landscape, and where to start.
    ''' </summary>
    Public Class addModuleParameter
        Public Property AnzModul As Integer
        Public Property DachVoll As Boolean
        Public Property ModulMontageHochkant As Boolean
        ''' <summary>The roof drawing's start corner (its enum Typ.StartPosition).</summary>
        Public Property StartPosition As Integer
        Public Property LinkeUntereGeneratoreckeVonObenLinksX_cm As Single
        Public Property LinkeUntereGeneratoreckeVonObenLinksY_cm As Single
        Public Property Bereich As System.Drawing.RectangleF
        Public Property Reihen As Integer
        Public Property Spalten As Integer
    End Class

End Namespace
