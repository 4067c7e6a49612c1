Imports System.Drawing

Namespace Galnelio.Interface.Gestellsystem

    ''' <summary>
    ''' Was die Dachzeichnung einem Gestellsystem übergibt, damit es Module setzt
    ''' (IGestellsystem.platziereModule).
    ''' </summary>
    Public Class addModuleParameter
        Public Property AnzModul As Integer
        Public Property DachVoll As Boolean
        Public Property ModulMontageHochkant As Boolean
        ''' <summary>Ecke, von der aus belegt wird (Typ.StartPosition der Dachzeichnung); Nothing, wenn keine.</summary>
        Public Property StartPosition As Object
        Public Property StartKoordinate_mm As Point
        Public Property Bereich As RectangleF
        Public Property Reihen As Integer
        Public Property Spalten As Integer
        Public Property LinkeUntereGeneratoreckeVonObenLinksX_cm As Double
        Public Property LinkeUntereGeneratoreckeVonObenLinksY_cm As Double
    End Class

End Namespace
