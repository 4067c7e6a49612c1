Namespace Galnelio.PVscout

    Partial Public Class PrintRangeACPlan

        ''' <summary>
        ''' Die Seite wird in Millimetern gezeichnet (PrintEngine setzt PageUnit auf Millimeter), so dass
        ''' ein Maß in Millimetern schon die Zeichenkoordinate ist.
        ''' </summary>
        Private Function MillimeterInPixel(ByVal p_mm As Single) As Single
            Return p_mm
        End Function

        ''' <summary>
        ''' Die ganze Seite in Millimetern (Breite und Höhe nach der Ausrichtung), wie PaperSize_mm.
        ''' </summary>
        Private Function getGesamtBreite() As Size
            Return Me.PaperSize_mm
        End Function

        ''' <summary>True, wenn der Plan im Querformat gedruckt wird, wie Querformat.</summary>
        Private ReadOnly Property IsQuerformat As Boolean
            Get
                Return Me.Querformat
            End Get
        End Property

    End Class

End Namespace
