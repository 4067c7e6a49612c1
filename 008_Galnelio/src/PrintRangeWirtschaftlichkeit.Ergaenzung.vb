Imports System.Drawing

Partial Public Class PrintRangeWirtschaftlichkeit

    ''' <summary>
    ''' Geschrieben nach den Aufrufern (DruckeDiagramm, DruckeTabelle, DruckeOverview): der Startpunkt, ab
    ''' dem Tabellen, Diagramme und Übersicht gezeichnet werden (m_Wirtschaftlichkeit_StartPunkt), ist die
    ''' obere linke Ecke des Druckbereichs, den doPrintFrame unter dem Seitenkopf lässt (in mm), in den
    ''' Display-Einheiten der Seite, hier den Bildpunkten des Seitenbilds (DpiX je Zoll).
    ''' </summary>
    Private Function getStartPunkt(ByVal p_printingArea As RectangleF) As Point
        Return New Point(CInt(p_printingArea.X / 25.4F * PrintEngine.Graphics.DpiX), CInt(p_printingArea.Y / 25.4F * PrintEngine.Graphics.DpiY))
    End Function

End Class
