Imports System.Drawing.Drawing2D

Namespace Galnelio.PVscout

  Partial Public Class PrintRangeDachzeichnung

    ''' <summary>
    ''' Art der Bemaßung der gedruckten Teile einer Dachzeichnung. Undefiniert (der Vorgabewert)
    ''' wird beim Bemaßen zur Breite.
    ''' </summary>
    Public Enum BemassungsArtenDachzeichnung
      Undefiniert = 0
      keineBemassung
      Keine = keineBemassung
      Breite
      AbsolutAusserhalb
      AbsolutInnerhalb
      RelativAusserhalb
      RelativInnerhalb
    End Enum

    ''' <summary>
    ''' druckt die Items für die Dachzeichnung: die Teile ohne Namen und Bilder, gefüllt und
    ''' umrandet, auf Wunsch bemaßt.
    ''' </summary>
    Private Sub drucke_Dachzeichnung_Items(ByVal p_startPT As PointF _
                                           , ByVal p_arrDachpunkte() As PointF _
                                           , ByVal p_arrItempunkte() As GraphicsPath _
                                           , ByVal p_SolidBrushItemFill As Brush _
                                           , ByVal p_PenItemBorder As Pen _
                                           , ByVal p_faktor As Single _
                                           , ByVal p_checkSchnittmenge As Boolean _
                                           , ByVal p_Bemassung As Boolean _
                                           , Optional ByVal p_BemassungsArt As BemassungsArtenDachzeichnung = Nothing _
                                           , Optional ByVal p_ZweiteFarbe As Brush = Nothing)
      drucke_Dachzeichnung_Items_Spezial(p_startPT, p_arrDachpunkte, p_arrItempunkte, Nothing, Nothing, Nothing, p_SolidBrushItemFill, p_PenItemBorder, p_faktor, p_checkSchnittmenge, p_Bemassung, p_BemassungsArt, p_ZweiteFarbe)
    End Sub

  End Class

End Namespace
