' Draws a small line symbol into a given rectangle on the print surface of the owning
' PrintRangeACPlan. The symbol is a white-filled box with three short horizontal segments across
' its middle height, the first two ending in a small step upward, all drawn with one pen. The box
' is then outlined with the same pen.
Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PVscout.PrintRange

#Region "Enums"
    Private Enum Ausrichtung
        Links
        Zentriert
        Rechts
        MitteLinks
        MitteRechts
    End Enum

    Private Enum Alignment
        LinksOben
        LinksMitte
        LinksUnten
        MitteOben
        Zentriert
        MitteUnten
        RechtsOben
        RechtsMitte
        RechtsUnten
    End Enum

#End Region

#Region "Print"

    ''' <summary>
    ''' Besitzer and Stift must both be assigned before ZeichneSymbol is called, because the empty
    ''' constructor sets neither.
    ''' </summary>
    Friend Class SymbolZeichner
        Public Stift As Pen
        Public Besitzer As PrintRangeACPlan

        Public Sub New()

        End Sub

        Public Sub ZeichneSymbol(ByVal p_NARect As Rectangle)
            Dim b As Single
            Dim punkte As List(Of Point)

            Call Besitzer.PrintEngine.doPrintRectangle(Brushes.White, p_NARect)
            punkte = New List(Of Point)
            ' The width is split into seven steps, so a width of 70 gives b = 10 and the segments
            ' run from X+10 to X+60, leaving one step of margin on each side.
            b = CSng(p_NARect.Width / 7)

            punkte.Add(New Point(CInt(p_NARect.X + b), CInt(p_NARect.Y + p_NARect.Height / 2)))
            punkte.Add(New Point(CInt(p_NARect.X + b * 2), CInt(p_NARect.Y + p_NARect.Height / 2)))
            ' This point sits 2 units above the middle, so the segment ends in a small rise and
            ' the next segment starts again at middle height.
            punkte.Add(New Point(CInt(p_NARect.X + b * 3), CInt(p_NARect.Y + p_NARect.Height / 2 - 2)))
            Call Besitzer.PrintEngine.Graphics.DrawLines(Stift, punkte.ToArray())
            ' The list is cleared so the next DrawLines call does not join this segment to the
            ' next one.
            Call punkte.Clear()

            punkte.Add(New Point(CInt(p_NARect.X + b * 3), CInt(p_NARect.Y + p_NARect.Height / 2)))
            punkte.Add(New Point(CInt(p_NARect.X + b * 4), CInt(p_NARect.Y + p_NARect.Height / 2)))
            punkte.Add(New Point(CInt(p_NARect.X + b * 5), CInt(p_NARect.Y + p_NARect.Height / 2 - 2)))
            Call Besitzer.PrintEngine.Graphics.DrawLines(Stift, punkte.ToArray())
            Call punkte.Clear()

            punkte.Add(New Point(CInt(p_NARect.X + b * 5), CInt(p_NARect.Y + p_NARect.Height / 2)))
            punkte.Add(New Point(CInt(p_NARect.X + b * 6), CInt(p_NARect.Y + p_NARect.Height / 2)))
            Call Besitzer.PrintEngine.Graphics.DrawLines(Stift, punkte.ToArray())
            Call punkte.Clear()

            ' The outline is drawn last so that it lies on top of the white fill and the segment
            ' ends.
            Call Besitzer.PrintEngine.doPrintRectangle(Stift, p_NARect)
        End Sub

    End Class

#End Region

End Class
End Namespace
