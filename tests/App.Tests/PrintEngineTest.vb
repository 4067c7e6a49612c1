Imports System.Drawing
Imports Galnelio.Druck
Imports Xunit

''' <summary>
''' Die Druckgrundlage legt einen Text und eine Tabelle auf Seiten, die als Bilder (150 dpi) für
''' die PDF-Ausgabe entstehen.
''' </summary>
Public Class PrintEngineTest

    ''' <summary>Engine mit schlichtem Rahmen: der ganze bedruckbare Bereich.</summary>
    Private Class TestEngine
        Inherits PrintEngine

        Public Sub New()
            MyBase.New(True, Nothing, Nothing)
        End Sub

        Public Overrides Function doPrintFrame(ByVal p_auchDrucken As Boolean, ByVal p_DruckeAuchAnwenderInformationen As Boolean, Optional ByVal p_HauptUeberschrift As String = "", Optional ByVal p_ExtraInfos As Boolean = False, Optional ByVal p_ForceBanner As Boolean = False, Optional ByVal p_akutelleDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing) As RectangleF
            Return PrintingArea
        End Function
    End Class

    ''' <summary>Zwei Seiten, je eine Überschrift und eine Tabelle 2 x 3 Zellen zu 40 x 8 mm.</summary>
    Private Class TabellenBereich
        Inherits PrintRange

        Private m_seite As Integer
        Public SeitenanzahlBeimDruck As Integer
        Public ErsteSeiteImBereich As New List(Of Boolean)

        Public Overrides Function hasMorePages() As Boolean
            Return m_seite < 2
        End Function

        Public Overrides Function print() As Boolean
            Dim area As RectangleF = Engine.doPrintFrame(True, True)
            Dim font As New Font(FontFamily.GenericSansSerif, 10)
            m_seite = m_seite + 1
            SeitenanzahlBeimDruck = Engine.TotalPages
            ErsteSeiteImBereich.Add(Engine.isCurrentPageFirstPageInRage())
            Engine.doPrintText("Seite " & m_seite, font, New RectangleF(area.X, area.Y, area.Width, 10), PrintEngine.Alignment.LinksOben)
            For zeile As Integer = 0 To 2
                For spalte As Integer = 0 To 1
                    Engine.doPrintRectangle(New Pen(Color.Black, 0.5F), area.X + spalte * 40, 40 + zeile * 8, 40, 8)
                Next
            Next
            Return True
        End Function

        Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
            Engine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
        End Sub

        Public Overrides Function Landscape() As Boolean
            Return False
        End Function

        Public Overrides Sub reset()
            ' Die Engine druckt einmal zum Zählen der Seiten und dann wirklich.
            m_seite = 0
            ErsteSeiteImBereich.Clear()
        End Sub
    End Class

    ''' <summary>Eine Seite mit einer zusammengesetzten Region, wie die Schatten der Dachzeichnung: zwei
    ''' Vielecke bei 50 bis 80 mm vereinigt, ein Loch ausgenommen und mit einem Rechteck geschnitten.</summary>
    Private Class RegionBereich
        Inherits PrintRange

        Private m_gedruckt As Boolean

        Public Overrides Function hasMorePages() As Boolean
            Return Not m_gedruckt
        End Function

        Public Overrides Function print() As Boolean
            Dim vieleck As New Drawing2D.GraphicsPath()
            vieleck.AddPolygon({New PointF(50, 50), New PointF(80, 50), New PointF(80, 65), New PointF(50, 65)})
            Dim region As New Region(vieleck)
            vieleck = New Drawing2D.GraphicsPath()
            vieleck.AddPolygon({New PointF(50, 65), New PointF(80, 65), New PointF(80, 80), New PointF(50, 80)})
            region.Union(New Region(vieleck))
            vieleck = New Drawing2D.GraphicsPath()
            vieleck.AddPolygon({New PointF(70, 70), New PointF(75, 70), New PointF(75, 75), New PointF(70, 75)})
            region.Exclude(New Region(vieleck))
            region.Intersect(New Region(New RectangleF(40, 40, 50, 50)))
            Engine.doPrintRegion(Brushes.Black, region)
            m_gedruckt = True
            Return True
        End Function

        Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
            Engine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
        End Sub

        Public Overrides Function Landscape() As Boolean
            Return False
        End Function

        Public Overrides Sub reset()
            m_gedruckt = False
        End Sub
    End Class

    Private Shared Function istDunkel(ByVal p_bild As Bitmap, ByVal p_x_mm As Single, ByVal p_y_mm As Single) As Boolean
        ' 150 dpi: 1 mm = 150 / 25.4 = 5.9 Pixel
        Dim farbe As Color = p_bild.GetPixel(CInt(p_x_mm * 150 / 25.4), CInt(p_y_mm * 150 / 25.4))
        Return farbe.GetBrightness() < 0.5
    End Function

    <Fact>
    Public Sub TextUndTabelle_ZweiSeitenAlsBilder()
        Dim engine As New TestEngine()
        Dim bereich As New TabellenBereich()
        engine.addPrintRage(bereich)

        engine.startPrintingPDF(Nothing, "Test", False, True, Nothing, False, True)

        Dim bilder As List(Of Image) = engine.PrintToImage.BilderListe
        Assert.Equal(2, bilder.Count)
        ' Die Seitenzahl steht schon beim Druck der ersten Seite fest.
        Assert.Equal(2, bereich.SeitenanzahlBeimDruck)
        Assert.Equal(New Boolean() {True, False}, bereich.ErsteSeiteImBereich.ToArray())

        Dim seite As Bitmap = DirectCast(bilder(0), Bitmap)
        ' A4 hoch bei 150 dpi: 210 / 25.4 * 150 = 1240, 297 / 25.4 * 150 = 1754 Pixel
        Assert.Equal(1240, seite.Width)
        Assert.Equal(1754, seite.Height)
        ' Linker Rand 20 mm: die Tabelle beginnt bei x = 20; ihre Linie y = 48 (40 + 8) ist bei
        ' x = 40 schwarz, die Zellmitte (x = 40, y = 44) bleibt weiß, rechts neben der Tabelle (x = 110) auch.
        Assert.True(istDunkel(seite, 40, 48))
        Assert.True(istDunkel(seite, 60, 40))
        Assert.False(istDunkel(seite, 40, 44))
        Assert.False(istDunkel(seite, 110, 48))

        ' Der Text "Seite 1" steht oben links im Bereich (ab x = 20, y = 10).
        Dim textGefunden As Boolean = False
        For x As Single = 20 To 35 Step 0.2F
            For y As Single = 10 To 15 Step 0.2F
                If istDunkel(seite, x, y) Then textGefunden = True
            Next
        Next
        Assert.True(textGefunden)
    End Sub

    ''' <summary>
    ''' Die zusammengesetzte Region steht auf dem Seitenbild bei ihren mm: gefüllt bei 60/60 und 78/78 mm, das
    ''' Loch bei 72/72 mm und das Feld oben links (bei 10/10 mm, wo 50 bis 80 Pixel liegen) bleiben weiß.
    ''' Vorher füllte Mono sie in Pixeln, als kleine Figur in der Ecke der Seite.
    ''' </summary>
    <Fact>
    Public Sub ZusammengesetzteRegion_StehtBeiIhrenMillimetern()
        Dim engine As New TestEngine()
        engine.addPrintRage(New RegionBereich())

        engine.startPrintingPDF(Nothing, "Test", False, True, Nothing, False, True)

        Dim seite As Bitmap = DirectCast(engine.PrintToImage.BilderListe.Single(), Bitmap)
        Assert.True(istDunkel(seite, 60, 60))
        Assert.True(istDunkel(seite, 78, 78))
        Assert.False(istDunkel(seite, 72, 72))
        Assert.False(istDunkel(seite, 10, 10))
    End Sub

    <Fact>
    Public Sub MeasureString_InMillimetern_UmbruchAufBreite()
        Dim engine As New TestEngine()
        Dim font As New Font(FontFamily.GenericSansSerif, 10)
        Dim einzeilig As SizeF = engine.MeasureString("Wechselrichter", font)
        Dim umgebrochen As SizeF = engine.MeasureString("Wechselrichter Wechselrichter Wechselrichter", font, einzeilig.Width * 1.5F)

        ' 10 pt = 3.5 mm; eine Zeile ist gut 3.5 bis 6 mm hoch
        Assert.InRange(einzeilig.Height, 3.5F, 6.0F)
        ' Drei Wörter auf 1,5 Wortbreiten: je Zeile ein Wort, also etwa dreifache Höhe
        Assert.InRange(umgebrochen.Height, einzeilig.Height * 2.5F, einzeilig.Height * 3.5F)
    End Sub

End Class
