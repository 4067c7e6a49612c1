Namespace Galnelio.PVscout

    ''' <summary>
    ''' Kurzformen für das Zeichnen von Texten (PrintRangeACPlan.druckeTabellenText).
    ''' </summary>
    Public NotInheritable Class VBVereinfacher

        ''' <summary>Die Ausrichtung eines Textes, wie System.Drawing.StringAlignment.</summary>
        Public Enum DrawStringAlignment
            StringAlignmentNear = StringAlignment.Near
            StringAlignmentCenter = StringAlignment.Center
            StringAlignmentFar = StringAlignment.Far
        End Enum

    End Class

End Namespace
