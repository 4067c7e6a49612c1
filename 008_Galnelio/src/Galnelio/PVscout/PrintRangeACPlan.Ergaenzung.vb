Namespace Galnelio.PVscout

    Partial Public Class PrintRangeACPlan

        ''' <summary>
        ''' Die Seite wird in Millimetern gezeichnet (PrintEngine setzt PageUnit auf Millimeter), so dass
        ''' ein Maß in Millimetern schon die Zeichenkoordinate ist.
        ''' </summary>
        Private Function MillimeterInPixel(ByVal p_mm As Single) As Single
            Return p_mm
        End Function

    End Class

End Namespace
