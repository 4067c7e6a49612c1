Namespace Galnelio.PVscout

  Partial Public MustInherit Class PrintEngine

    ''' <summary>
    ''' Schreibt ein Bild der eigenen Seiten mit seiner Bildunterschrift oben links in den Bereich:
    ''' das Bild p_Breite_mm breit (Seitenverhältnis gewahrt), die Unterschrift darunter; gibt die
    ''' verbrauchte Höhe (mm) zurück (aus PrintRangeZusammenfassung.7 geschrieben).
    ''' </summary>
    Public Function writeInto(ByVal p_Breite_mm As Decimal, ByVal p_printingArea As RectangleF, ByVal p_Bild As Image, ByVal p_Text As String) As Decimal
      Dim breite As Single = CSng(p_Breite_mm)
      Dim hoehe As Single = 0
      If p_Bild IsNot Nothing AndAlso p_Bild.Width > 0 Then
        hoehe = breite * p_Bild.Height / p_Bild.Width
        doPrintImage(p_Bild, p_printingArea.Left, p_printingArea.Top, breite, hoehe)
      End If
      If Not String.IsNullOrEmpty(p_Text) Then
        Dim textHoehe As Single = MeasureString(p_Text, m_FontInfoblock, breite).Height
        doPrintText(p_Text, m_FontInfoblock, New RectangleF(p_printingArea.Left, p_printingArea.Top + hoehe, breite, textHoehe), Alignment.LinksOben)
        hoehe += textHoehe
      End If
      Return CDec(hoehe)
    End Function

  End Class

End Namespace
