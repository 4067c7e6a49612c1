Namespace Galnelio.PVscout

    Partial Public Class PrintRangeACPlan

        ''' <summary>Die Strichstärke (mm) der normalen Linien, wie beim Auslegungsdruck (m_penBlackAuslegungNormal, 0.25).</summary>
        Private Const NORMAL_STROKE_WIDTH As Single = 0.25F

        ''' <summary>
        ''' Die Schriften des Plans, einmal angelegt und von allen Seiten geteilt (declareFonts und die
        ''' Beschriftung des AC-Anschlussplans nehmen sie), aus den get*-Funktionen der Schriften.
        ''' </summary>
        Private Shared ReadOnly CST_fontArial2Regular As Font = getArial2Regular()
        Private Shared ReadOnly CST_fontArial4Regular As Font = getArial4Regular()
        Private Shared ReadOnly CST_fontArial5Regular As Font = getArial5Regular()
        Private Shared ReadOnly CST_fontArial6Regular As Font = getArial6Regular()
        Private Shared ReadOnly CST_fontArial8Regular As Font = getArial8Regular()
        Private Shared ReadOnly CST_fontArial10Regular As Font = getArial10Regular()
        Private Shared ReadOnly CST_fontArial12Regular As Font = getArial12Regular()
        Private Shared ReadOnly CST_fontArial13Regular As Font = getArial13Regular()
        Private Shared ReadOnly CST_fontArial16Regular As Font = getArial16Regular()
        Private Shared ReadOnly CST_fontArial6Bold As Font = getArial6Bold()
        Private Shared ReadOnly CST_fontArial8Bold As Font = getArial8Bold()
        Private Shared ReadOnly CST_fontArial10Bold As Font = getArial10Bold()
        Private Shared ReadOnly CST_fontArial12Bold As Font = getArial12Bold()
        Private Shared ReadOnly CST_fontArial21Bold As Font = getArial21Bold()
        Private Shared ReadOnly CST_fontArial18Kursiv As Font = getArialArial18Kursiv()
        Private Shared ReadOnly CST_fontArial10Kursiv As Font = getArialArial10Kursiv()

        ''' <summary>
        ''' Die Seite wird in Millimetern gezeichnet (PrintEngine setzt PageUnit auf Millimeter), so dass
        ''' ein Maß in Millimetern schon die Zeichenkoordinate ist.
        ''' </summary>
        Private Function MillimeterInPixel(ByVal p_mm As Single) As Single
            Return p_mm
        End Function

        ''' <summary>
        ''' Ein Maß des Layouts (mm) in Zeichenkoordinaten, wie MillimeterInPixel: die Seite wird in
        ''' Millimetern gezeichnet, Skaliere(1) ist also 1.
        ''' </summary>
        Private Function Skaliere(ByVal p_mm As Single) As Single
            Return Me.MillimeterInPixel(p_mm)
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
