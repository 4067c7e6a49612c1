Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung

    ''' <summary>
    ''' Die Breite eines Teils des Schaltbilds in mm: sein Anteil (m_AuslegungProcent...Width) an
    ''' der Breite des Schaltbilds, wie die Teile des Schaltbilds ihre Breiten rechnen.
    ''' </summary>
    Private Function berechneBreite_mm(ByVal p_anteil As Single) As Single
        Return p_anteil * Me.m_AuslegungSchaltbildWidth
    End Function

    ''' <summary>
    ''' Der Titel einer Seite der Auslegung: die Hauptüberschrift, wie die Druckmaschine sie für die
    ''' Seite setzt (auf der ersten Seite des Bereichs oder mit p_immer die volle).
    ''' </summary>
    Private Function getSeitenTitel(ByVal p_Titel As String, ByVal p_immer As Boolean) As String
        Return Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite(p_Titel, p_immer OrElse PrintEngine.isCurrentPageFirstPageInRage())
    End Function

    ''' <summary>
    ''' Die Anzahl der parallelen Stränge rechts unten an den Strich einer Kabelstrecke, wie
    ''' zeichneVerkablungsAnzahlStraenge.
    ''' </summary>
    Private Sub ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(ByVal p_width As Single, ByVal p_anzahlStraenge As Integer)
        Me.zeichneVerkablungsAnzahlStraenge(p_width, p_anzahlStraenge)
    End Sub

    ''' <summary>
    ''' Die Bezeichnung einer Kabelstrecke unter ihren Strich, wie zeichneVerkabelungStreckeBezeichnung.
    ''' </summary>
    Private Sub ZeichneKabelstrangNachRechtsUntenAmLinierten(ByVal p_width As Single, ByVal p_StreckenBezeichnung As String)
        Me.zeichneVerkabelungStreckeBezeichnung(p_width, p_StreckenBezeichnung)
    End Sub

    ''' <summary>
    ''' Der Bereich unter einem gedruckten Teil: um p_x/p_y verschoben und um ebenso viel kleiner, wie
    ''' transformRectangleF.
    ''' </summary>
    Private Function moveRectangle(ByVal p_rect As RectangleF, ByVal p_x As Single, ByVal p_y As Single) As RectangleF
        Return Me.transformRectangleF(p_rect, p_x, p_y)
    End Function

    ''' <summary>
    ''' Unter einer Überschrift der Höhe p_y eine Trennlinie über die Breite des Bereichs (dünn, wie
    ''' druckeAuslegungRahmen), dann der Bereich darunter, wie transformRectangleF.
    ''' </summary>
    Private Function TrennLinieBuilder(ByVal p_rect As RectangleF, ByVal p_x As Single, ByVal p_y As Single) As RectangleF
        PrintEngine.doPrintLine(New Pen(Color.Black, 0.1F), p_rect.Left, p_rect.Top + p_y, p_rect.Right, p_rect.Top + p_y)
        Return Me.transformRectangleF(p_rect, p_x, p_y)
    End Function

    ''' <summary>
    ''' Die Höhe eines Teils des Schaltbilds in mm: sein Anteil an der Höhe des Schaltbilds
    ''' (aus PrintRangeAuslegung.9 geschrieben), wie berechneBreite_mm die Breite rechnet.
    ''' </summary>
    Private Function BerechneHoeheAusProzent(ByVal p_anteil As Single) As Single
        Return p_anteil * Me.m_AuslegungSchaltbildHeight
    End Function

    ''' <summary>Die Breite eines Teils des Schaltbilds in mm, wie berechneBreite_mm.</summary>
    Private Function berechneBreite(ByVal p_anteil As Single) As Single
        Return Me.berechneBreite_mm(p_anteil)
    End Function

    ''' <summary>Die Breite eines Teils des Schaltbilds in mm, wie berechneBreite_mm.</summary>
    Private Function berechneSchaltbildBreite(ByVal p_anteil As Single) As Single
        Return Me.berechneBreite_mm(p_anteil)
    End Function

    ''' <summary>Die Anzahl der parallelen Stränge an den Strich einer Kabelstrecke, wie zeichneVerkablungsAnzahlStraenge.</summary>
    Private Sub druckeAnzahlStraenge(ByVal p_width As Single, ByVal p_anzahlStraenge As Integer)
        Me.zeichneVerkablungsAnzahlStraenge(p_width, p_anzahlStraenge)
    End Sub

    ''' <summary>Die Bezeichnung einer Kabelstrecke unter ihren Strich, wie zeichneVerkabelungStreckeBezeichnung.</summary>
    Private Sub druckeKabelstrecke(ByVal p_width As Single, ByVal p_StreckenBezeichnung As String)
        Me.zeichneVerkabelungStreckeBezeichnung(p_width, p_StreckenBezeichnung)
    End Sub

    ''' <summary>Der Rahmen eines Schaltbilds, wie druckeAuslegungRahmen.</summary>
    Private Sub initialisiereDruckbereich(ByVal p_printingArea As RectangleF)
        Me.druckeAuslegungRahmen(p_printingArea)
    End Sub

    ''' <summary>Der Rahmen eines Schaltbilds, wie initialisiereDruckbereich.</summary>
    Private Sub setzeDruckbereich(ByVal p_printingArea As RectangleF)
        Me.initialisiereDruckbereich(p_printingArea)
    End Sub

    ''' <summary>Der Rahmen eines Schaltbilds, wie druckeAuslegungRahmen.</summary>
    Private Sub initialisiereSchaltbild(ByVal p_printingArea As RectangleF)
        Me.druckeAuslegungRahmen(p_printingArea)
    End Sub

    ''' <summary>Die Druckmaschine, die diesen Bereich druckt.</summary>
    Private ReadOnly Property m_engine As PrintEngine
        Get
            Return Me.PrintEngine
        End Get
    End Property

    ''' <summary>Schreibt einen Text in ein Rechteck des Bereichs, wie doPrintText der Druckmaschine.</summary>
    Private Sub DrucktextAnPrintRange(ByVal p_engine As Galnelio.Druck.PrintEngine, ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As RectangleF, ByVal p_alignment As Galnelio.Druck.PrintEngine.Alignment)
        p_engine.doPrintText(p_text, p_font, p_rect, p_alignment)
    End Sub

    ''' <summary>
    ''' Das Schaltbild einer Verschaltung im Block der Auslegung: der Block der berechneten Verschaltung,
    ''' die der Auslegungssatz hält (zeichneVerschaltungsBlock wählt die Zeichnung nach ihren Teilen).
    ''' </summary>
    Private Sub drawSchaltbild(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        If p_verschaltung Is Nothing OrElse p_verschaltung.BerechneteVerschaltung Is Nothing Then Return
        Me.zeichneVerschaltungsBlock(p_printingArea, p_verschaltung.BerechneteVerschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    ''' <summary>Wechselrichter mit Generator, wie zeichneWrMitGenerator.</summary>
    Private Sub zeichneWrGenerator(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        Me.zeichneWrMitGenerator(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    ''' <summary>Wechselrichter mit Generator und DC-Freischalter, wie zeichneWrMitGeneratorUndDCF.</summary>
    Private Sub zeichneWrGeneratorMitFreischalter(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        Me.zeichneWrMitGeneratorUndDCF(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    ''' <summary>Die Zeichenfläche der aktuellen Seite.</summary>
    Private ReadOnly Property g As Graphics
        Get
            Return Me.PrintEngine.Graphics
        End Get
    End Property

    ''' <summary>Ob ein Teil der Verschaltung gesetzt ist.</summary>
    Private Function istBelegt(ByVal p_teil As Object) As Boolean
        Return p_teil IsNot Nothing
    End Function

    ''' <summary>Ob eine Liste von Teilen der Verschaltung gesetzt ist und Einträge hat.</summary>
    Private Function hatEintraege(ByVal p_liste As Object) As Boolean
        If p_liste Is Nothing Then Return False
        If TypeOf p_liste Is System.Collections.ICollection Then
            Return DirectCast(p_liste, System.Collections.ICollection).Count > 0
        End If
        If TypeOf p_liste Is System.Collections.IEnumerable Then
            Return DirectCast(p_liste, System.Collections.IEnumerable).GetEnumerator().MoveNext()
        End If
        Return True
    End Function

    ''' <summary>Ob die Kabelstrecke im Strang schon gezählt ist, wie verkabelungKabelstreckenListContainsKabelStrecke.</summary>
    Private Function istKabelStreckeBereitsVorhanden(ByVal p_kabelStrecke As Global.PVscout.Artikel.KabelStrecke) As Boolean
        Return Me.verkabelungKabelstreckenListContainsKabelStrecke(p_kabelStrecke)
    End Function

    ''' <summary>Ob die Kabelstrecke zwei Zeilen braucht (doppelte Verkabelung), wie checkDoppelteVerkabelung.</summary>
    Private Function benoetigtKabelStreckeZweiZeilen(ByVal p_kabelStrecke As Global.PVscout.Artikel.KabelStrecke) As Boolean
        Return Me.checkDoppelteVerkabelung(p_kabelStrecke)
    End Function

    ''' <summary>
    ''' Der Halbkreis der Schirmung über der Verbindungsleitung, in der Mitte des Abschnitts (p_x vom
    ''' Cursor), so hoch wie der Strich einer Kabelstrecke.
    ''' </summary>
    Private Sub zeichneSchirmungsHalbkreis(ByVal p_x As Single)
        Dim radius As Single = m_verkabelungStrichHoehe / 2
        Dim mitteY As Single = m_CursorY + (m_AuslegungSchaltbildHeight / 2)
        If radius <= 0 Then Return
        PrintEngine.doPrintArc(m_penBlackAuslegungNormal, m_CursorX + p_x - radius, mitteY - radius, 2 * radius, 2 * radius, 180, 180)
    End Sub

    ''' <summary>
    ''' Die Anzahl der Stränge oben und unten an den Strich einer Kabelstrecke, wie
    ''' zeichneVerkablungsAnzahlStraenge mit zwei Zahlen.
    ''' </summary>
    Private Sub ZeichneAbstandZwischenPunktenFarbigBeschriften(ByVal p_width As Single, ByVal p_anzahlOben As Integer, ByVal p_anzahlUnten As Integer, ByVal p_OffsetY1 As Single, ByVal p_OffsetY2 As Single)
        Me.zeichneVerkablungsAnzahlStraenge(p_width, p_anzahlOben, p_anzahlUnten, p_OffsetY1, p_OffsetY2)
    End Sub

End Class
End Namespace
