Imports System.Drawing.Drawing2D

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung

    ' Die folgenden Teile des Ausdrucks der Dachzeichnung sind von ihren Aufrufern her geschrieben.

    ''' <summary>Die Einstellungen des Ausdrucks der Dachzeichnung.</summary>
    Private NotInheritable Class DruckeinstellungenDachzeichnung
        ''' <summary>Ob schwarzweiß gedruckt wird (wie der Bereich es hält).</summary>
        Public Property Schwarzweiss As Boolean
        ''' <summary>Ob die Bemaßung die großen, festen Abstände nimmt.</summary>
        Public Property GrosseBemassungsabstaende As Boolean
        ''' <summary>Ob die Legende gedruckt wird.</summary>
        Public Property LegendeDrucken As Boolean = True
    End Class

    Private ReadOnly Property Druckeinstellungen As DruckeinstellungenDachzeichnung
        Get
            Return New DruckeinstellungenDachzeichnung With {.Schwarzweiss = m_schwarzweiss}
        End Get
    End Property

    ''' <summary>Ob das Projekt in die Überschrift kommt: die Überschrift trägt den Namen des Dachs, nicht den des Projekts.</summary>
    Private Function ProjektInUeberschrift() As Boolean
        Return False
    End Function

    ''' <summary>Ob vereinfacht gedruckt wird (ohne die Abstandszeilen): der Ausdruck druckt vollständig.</summary>
    Private Function IstVereinfachterDruck() As Boolean
        Return False
    End Function

    ''' <summary>Der Titel des Bereichs: der Name des Dachs, das er druckt.</summary>
    Private ReadOnly Property Titel As String
        Get
            If m_DDZ Is Nothing Then Return String.Empty
            Return m_DDZ.Name
        End Get
    End Property

    ''' <summary>Die Farbe der Strangverschaltung im Schwarzweißdruck: schwarz.</summary>
    Private Function FarbeSW_Strangverschaltung() As Color
        Return Color.Black
    End Function

    ''' <summary>Ob die Dachart (wörtlich) „nicht kein Satteldach“, also ein Satteldach ist.</summary>
    Private Function DDTNicht_kein_Sattel_Dach(ByVal p_Dachart As Galnelio.Typ.Dachart) As Boolean
        Return p_Dachart IsNot Nothing AndAlso p_Dachart = Galnelio.Typ.Dachart.SATTELDACH
    End Function

    ''' <summary>Ob die Dachart ein Flachdach ist.</summary>
    Private Function FDTFlachdach(ByVal p_Dachart As Galnelio.Typ.Dachart) As Boolean
        Return p_Dachart IsNot Nothing AndAlso p_Dachart = Galnelio.Typ.Dachart.FLACHDACH
    End Function

    ' Die hohe Kante eines geneigten Moduls liegt der Richtung gegenüber, in die es zeigt. Die
    ' Richtung zählt auf dem Blatt von unten (0, zur Traufe) im Uhrzeigersinn; jede Kante nimmt
    ' die 90 Grad um ihre Richtung.

    Private Function normalisiereRichtung(ByVal p_ausrichtung As Double) As Double
        Dim a As Double = p_ausrichtung Mod 360.0
        If a < 0 Then a += 360.0
        Return a
    End Function

    Private Function istHoheKanteOben(ByVal p_ausrichtung As Double) As Boolean
        Dim a As Double = normalisiereRichtung(p_ausrichtung)
        Return a >= 315.0 OrElse a < 45.0
    End Function

    Private Function istHoheKanteLinks(ByVal p_ausrichtung As Double) As Boolean
        Dim a As Double = normalisiereRichtung(p_ausrichtung)
        Return a >= 45.0 AndAlso a < 135.0
    End Function

    Private Function istHoheKanteUnten(ByVal p_ausrichtung As Double) As Boolean
        Dim a As Double = normalisiereRichtung(p_ausrichtung)
        Return a >= 135.0 AndAlso a < 225.0
    End Function

    Private Function istHoheKanteRechts(ByVal p_ausrichtung As Double) As Boolean
        Dim a As Double = normalisiereRichtung(p_ausrichtung)
        Return a >= 225.0 AndAlso a < 315.0
    End Function

    ''' <summary>Die Kabel oder Anschlussdosen der Strangverschaltung in einer Farbe, wie drucke_Dachzeichnung_ItemsDerStrangverschaltung (p_istKabel: Kabel, sonst Anschlussdosen).</summary>
    Private Sub drucke_Dachzeichnung_Verkabelung(ByVal p_startPT As PointF, ByVal p_arrDachpunkte As PointF(), ByVal p_arrItempunkte As GraphicsPath(), ByVal p_Farbe As Color, ByVal p_faktor As Single, ByVal p_checkSchnittmenge As Boolean, ByVal p_bezeichnung As String, ByVal p_istKabel As Boolean)
        drucke_Dachzeichnung_ItemsDerStrangverschaltung(p_startPT, p_arrDachpunkte, p_arrItempunkte, p_Farbe, p_faktor, p_checkSchnittmenge, p_bezeichnung, Not p_istKabel)
    End Sub

    ''' <summary>
    ''' Das Bild eines segmentierten Moduls: das Modulbild mit einer Trennlinie nach jeder
    ''' Segmentbreite (mm) über die Breite des Moduls.
    ''' </summary>
    Private Function erstelleSegmentiertesModulbild(ByVal p_pvm As Galnelio.Dachzeichnung.Data.PVModul, ByVal p_bild As Bitmap, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Image
        If p_bild Is Nothing Then Return Nothing
        Dim bild As New Bitmap(p_bild)
        Dim modulBreite_mm As Double = (p_pvm.Rechts_m - p_pvm.Links_m) * 1000.0
        If p_pvm.Segmentbreite <= 0 OrElse modulBreite_mm <= 0 Then Return bild
        Dim schritt As Single = CSng(bild.Width * p_pvm.Segmentbreite / modulBreite_mm)
        If schritt <= 0 Then Return bild
        Using grf As Graphics = Graphics.FromImage(bild)
            Dim x As Single = schritt
            While x < bild.Width
                grf.DrawLine(Pens.Black, x, 0, x, bild.Height)
                x += schritt
            End While
        End Using
        Return bild
    End Function

    ''' <summary>Eine Zeile der Legende im Kasten; gibt den Kasten darunter zurück.</summary>
    Private Function druckeLegendenZeile(ByVal p_box As RectangleF, ByVal p_text As String) As RectangleF
        Dim hoehe As Single = PrintEngine.measureString(p_text, getStandardSchrift()).Height
        PrintEngine.doPrintText(p_text, getStandardSchrift(), Brushes.Black, New RectangleF(p_box.Left, p_box.Top, p_box.Width, hoehe), Galnelio.Druck.PrintEngine.Alignment.LEFT)
        Return New RectangleF(p_box.Left, p_box.Top + hoehe, p_box.Width, Math.Max(0, p_box.Height - hoehe))
    End Function

    ''' <summary>Die Symbole der Legende: Module, Modulfelder, Störobjekte (beim Abheben auch die Ballastierung).</summary>
    Private Function druckeLegendeSymbole(ByVal p_box As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_isabheben As Boolean) As RectangleF
        p_box = druckeLegendenSymbol(p_box, m_brushModul, PrintEngine.getText("PVModul"))
        p_box = druckeLegendenSymbol(p_box, m_brushModulFeld, PrintEngine.getText("Modulfeld"))
        p_box = druckeLegendenSymbol(p_box, m_brushStoerobjekt, PrintEngine.getText("Stoerobjekt"))
        Return p_box
    End Function

    Private Function druckeLegendenSymbol(ByVal p_box As RectangleF, ByVal p_brush As Brush, ByVal p_text As String) As RectangleF
        Dim hoehe As Single = PrintEngine.measureString("X", getStandardSchrift()).Height
        If p_brush IsNot Nothing Then PrintEngine.doPrintRectangle(p_brush, p_box.Left, p_box.Top, hoehe, hoehe)
        PrintEngine.doPrintRectangle(getRahmenstift(), p_box.Left, p_box.Top, hoehe, hoehe)
        ' Der Text steht rechts vom Symbol; die nächste Zeile beginnt wieder am linken Rand des Kastens.
        Dim zeile As RectangleF = druckeLegendenZeile(New RectangleF(p_box.Left + hoehe * 1.5F, p_box.Top, p_box.Width - hoehe * 1.5F, p_box.Height), p_text)
        Return New RectangleF(p_box.Left, zeile.Top, p_box.Width, zeile.Height)
    End Function

    ''' <summary>Der Text der Legende: der Name des Dachs und sein freier Text.</summary>
    Private Function druckeLegendeText(ByVal p_box As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
        If p_DDZ Is Nothing Then Return p_box
        p_box = druckeLegendenZeile(p_box, p_DDZ.Name)
        If Not String.IsNullOrEmpty(p_DDZ.Freitext) Then p_box = druckeLegendenZeile(p_box, p_DDZ.Freitext)
        Return p_box
    End Function

    ''' <summary>Die Legende der Bemaßung: die Einheit der Maße.</summary>
    Private Function druckeLegendeBemaßung(ByVal p_box As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
        Return druckeLegendenZeile(p_box, PrintEngine.getText("Bemassung"))
    End Function

    ''' <summary>Die Legende der Dachseite: der Name des Dachs.</summary>
    Private Function druckeLegendeDachseite(ByVal p_box As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
        If p_DDZ Is Nothing Then Return p_box
        Return druckeLegendenZeile(p_box, p_DDZ.Name)
    End Function

    ''' <summary>Der Kompass nach der Ausrichtung des Dachs im Kasten, wie doPrintLegende ihn zeichnet.</summary>
    Private Function druckeHimmelsrichtung(ByVal p_box As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As RectangleF
        If p_DDZ Is Nothing Then Return p_box
        Dim seite As Single = Math.Min(p_box.Width, p_box.Height) * 0.8F
        PrintEngine.DrawImage(zeichneHimmelsrichtung(p_DDZ.Ausrichtung_grad, My.Resources.Kompass), p_box.Left + (p_box.Width - seite) / 2, p_box.Top, seite, seite)
        Return New RectangleF(p_box.Left, p_box.Top + seite, p_box.Width, Math.Max(0, p_box.Height - seite))
    End Function

    ''' <summary>Hilfen des Ausdrucks: die Systemlänge eines Gestellsystems in m.</summary>
    Private NotInheritable Class Utilities
        Private Sub New()
        End Sub
        Public Shared Function GetSystemLaenge(ByVal p_Laenge As Decimal) As Decimal
            Return p_Laenge
        End Function
    End Class

End Class
End Namespace
