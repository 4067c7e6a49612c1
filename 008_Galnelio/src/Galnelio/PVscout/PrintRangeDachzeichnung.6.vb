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

#Region "Legende"

    Private Function TranslateText(ByVal p_PrintEngine As PrintEngine, ByVal p_TextNummer As Integer) As String
      Return p_PrintEngine.getText(p_TextNummer)
    End Function

    ''' <summary>
    ''' Druckt den Text in den Bereich und gibt seine Größe zurück.
    ''' </summary>
    Private Function PrintText(ByVal p_PrintEngine As PrintEngine, ByVal p_Text As String, ByVal p_Font As Font, ByVal p_Brush As Brush, ByVal p_Bereich As RectangleF, ByVal p_Alignment As Galnelio.Druck.PrintEngine.Alignment) As SizeF
      Return p_PrintEngine.doPrintTextAndMeasure(p_Text, p_Font, p_Brush, p_Bereich, p_Alignment)
    End Function

    Private Function MeasureText(ByVal p_PrintEngine As PrintEngine, ByVal p_TextNummer As Integer, ByVal p_Font As Font, ByVal p_Breite As Single) As SizeF
      Return p_PrintEngine.MeasureString(p_PrintEngine.getText(p_TextNummer), p_Font, p_Breite)
    End Function

    ''' <summary>
    ''' Druckt die Überschrift des Legendenbereichs und gibt die Höhe zurück, um die der Bereich
    ''' danach nach unten rückt.
    ''' </summary>
    Private Function GetBreiteEingabeinfobereich(ByVal p_PrintEngine As PrintEngine, ByVal p_auchDrucken As Boolean, ByVal p_Bereich As RectangleF, ByVal p_Text As String, ByVal p_Font As Font) As Single
      Dim groesse As SizeF = p_PrintEngine.MeasureString(p_Text, p_Font, p_Bereich.Width)
      If p_auchDrucken Then
        p_PrintEngine.doPrintText(p_Text, p_Font, New RectangleF(p_Bereich.X, p_Bereich.Y, p_Bereich.Width, groesse.Height), Galnelio.Druck.PrintEngine.Alignment.LinksOben)
      End If
      Return groesse.Height + 1
    End Function

    Private Function PrintBereich(ByVal p_PrintEngine As PrintEngine, ByVal p_Bereich As RectangleF, ByVal p_dx As Single, ByVal p_dy As Single) As RectangleF
      Return p_PrintEngine.transformRectangleF(p_Bereich, p_dx, p_dy)
    End Function

    ''' <summary>
    ''' Farbfeld der Legende: Seitenfarbe, darauf das Muster des Pinsels, schwarz umrandet.
    ''' </summary>
    Private Sub PrintHatchRectangle(ByVal p_PrintEngine As PrintEngine, ByVal p_Brush As Brush, ByVal p_Hintergrund As Color, ByVal p_x As Single, ByVal p_y As Single, ByVal p_Breite As Single, ByVal p_Hoehe As Single)
      Using hintergrund As New SolidBrush(p_Hintergrund), rand As New Pen(Color.Black, 0.1F)
        p_PrintEngine.doPrintRectangle(hintergrund, p_x, p_y, p_Breite, p_Hoehe)
        p_PrintEngine.doPrintRectangle(p_Brush, p_x, p_y, p_Breite, p_Hoehe)
        p_PrintEngine.doPrintRectangle(rand, p_x, p_y, p_Breite, p_Hoehe)
      End Using
    End Sub

    Private ReadOnly Property GetDefaultFont() As Font
      Get
        Return m_FontInfoblock
      End Get
    End Property

    Private Function GetUeberschriftFont() As Font
      Return m_FontBlockUeberschrift
    End Function

    Private ReadOnly Property GetSchriftFarbe() As Color
      Get
        Return Color.Black
      End Get
    End Property

    Private Function GetPageColor() As Color
      Return Color.White
    End Function

    Private Function GetRandFarbe() As Color
      Return m_colDachRand
    End Function

    Private Function GetStrangFarbe() As Color
      Return m_colStrangverschaltung
    End Function

#End Region

#Region "Seiten, Schriften, Farben"

    ''' <summary>
    ''' Titel einer Seite der Dachzeichnung: steht auf der ersten Seite des Bereichs und, mit
    ''' p_immer, auf jeder (PrintEngine.getHauptUeberschriftBySeite).
    ''' </summary>
    Private Function getSeitenTitel(ByVal p_Titel As String, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_immer As Boolean) As String
      Return Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite(p_Titel, p_immer OrElse PrintEngine.isCurrentPageFirstPageInRage())
    End Function

    ''' <summary>Schwarzweißdruck, wie beim Anlegen angegeben.</summary>
    Private Function istGraustufendruck() As Boolean
      Return m_schwarzweiss
    End Function

    Private ReadOnly Property FontStandard() As Font
      Get
        Return m_FontInfoblock
      End Get
    End Property

    Private ReadOnly Property FontFat() As Font
      Get
        Return m_FontBlockUeberschrift
      End Get
    End Property

    Private ReadOnly Property FontUeberschrift() As Font
      Get
        Return m_FontBlockUeberschrift
      End Get
    End Property

    Private ReadOnly Property FontInfozeile600() As Font
      Get
        Return m_FontFusszeileDachhaken
      End Get
    End Property

    ''' <summary>
    ''' Die Farbe als Grauwert gleicher Helligkeit (0,299 R + 0,587 G + 0,114 B), Alpha bleibt.
    ''' </summary>
    Private Function Graustufe(ByVal p_Farbe As Color) As Color
      Dim grau As Integer = CInt(0.299 * p_Farbe.R + 0.587 * p_Farbe.G + 0.114 * p_Farbe.B)
      Return Color.FromArgb(p_Farbe.A, grau, grau, grau)
    End Function

#End Region

  End Class

End Namespace
