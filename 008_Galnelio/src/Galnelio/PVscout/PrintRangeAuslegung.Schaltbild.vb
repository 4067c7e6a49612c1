Imports Galnelio.Interface.Elektrik

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung

    ' Die Teile des Schaltbilds einer Verschaltung, von ihren Aufrufern her geschrieben: jedes Teil
    ' zeichnet sein Kästchen mit Beschriftung (oder die Leitung zum nächsten Teil) in der Zeile des
    ' Schaltbilds ab m_CursorX und rückt m_CursorX um seine Breite weiter, wie die Teile in .8.

    ''' <summary>Ein Teil des Schaltbilds: Kästchen über die Breite p_anteil, Beschriftung darüber.</summary>
    Private Sub zeichneSchaltbildTeil(ByVal p_textKey As String, ByVal p_anteil As Single)
        Dim breite As Single = berechneBreite(p_anteil)
        Dim hoehe As Single = Math.Min(breite, berechneMaximaleHoehe())
        Dim offsetOben As Single = (m_AuslegungSchaltbildHeight - hoehe) / 2
        PrintEngine.doPrintText(Druckhelfer.getText(p_textKey), m_fontArial8Regular, New RectangleF(m_CursorX, m_CursorY, breite, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleCenter)
        PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, m_CursorX, m_CursorY + offsetOben, breite, hoehe)
        m_CursorX += breite
    End Sub

    ''' <summary>Die Leitung zum nächsten Teil über die Breite p_anteil (nur wenn die Verkabelung gezeichnet wird, sonst bleibt die Strecke frei).</summary>
    Private Sub zeichneSchaltbildLeitung(ByVal p_anteil As Single, ByVal p_verkabelungZeichnenDrucken As Boolean)
        Dim breite As Single = berechneBreite(p_anteil)
        If p_verkabelungZeichnenDrucken Then
            zeichneVerbindungsStreckeZwischenPherepherie(breite)
        End If
        m_CursorX += breite
    End Sub

    Private Sub zeichneWechselrichter(ByVal p_zusatz As Boolean, ByVal p_verschaltung As Verschaltung)
        zeichneSchaltbildTeil(Messages.Wechselrichter, m_AuslegungProcentWechselrichterWidth)
    End Sub

    Private Sub zeichneWechselrichterVerkabelung(ByVal p_zusatz As Boolean, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildLeitung(m_AuslegungProcentDCTrennschalterWechselrichterWidth, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneDCFreischalter(ByVal p_zusatz As Boolean, ByVal p_verschaltung As Verschaltung)
        zeichneSchaltbildTeil(Messages.DCFreischalter, m_AuslegungProcentDCTrennschalterWidth)
    End Sub

    Private Sub zeichneDCFreischalterVerkabelung(ByVal p_zusatz As Boolean, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildLeitung(m_AuslegungProcentModulverteiler1DCTrennschalterWidth, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneZaehler(ByVal p_zusatz As Boolean, ByVal p_verschaltung As Verschaltung)
        zeichneSchaltbildTeil(Messages.Zaehler, m_AuslegungProcentModulverteiler1Width)
    End Sub

    Private Sub zeichneZaehlerVerkabelung(ByVal p_zusatz As Boolean, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildLeitung(m_AuslegungProcentModulverteiler2Modulverteiler1Width, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneSicherung(ByVal p_zusatz As Boolean, ByVal p_verschaltung As Verschaltung)
        zeichneSchaltbildTeil(Messages.Sicherung, m_AuslegungProcentModulverteiler2Width)
    End Sub

    Private Sub zeichneSicherungVerkabelung(ByVal p_zusatz As Boolean, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildLeitung(m_AuslegungProcentYSteckerModulverteiler2Width, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneNetzanschluss(ByVal p_zusatz As Boolean, ByVal p_verschaltung As Verschaltung)
        zeichneSchaltbildTeil(Messages.Netzanschluss, m_AuslegungProcentYSteckerWidth)
    End Sub

    Private Sub zeichneNetzanschlussVerkabelung(ByVal p_zusatz As Boolean, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildLeitung(m_AuslegungProcentPVGeneratorYSteckerverteiler1Width, p_verkabelungZeichnenDrucken)
    End Sub

    ''' <summary>Die Legende unter dem Schaltbild: ihr Titel am linken Rand unter dem Rahmen.</summary>
    Private Sub zeichneLegende(ByVal p_zusatz As Boolean)
        PrintEngine.doPrintText(Druckhelfer.getText(Messages.Legende), m_fontArial8Regular, New RectangleF(m_randLinks, m_CursorY + m_AuslegungSchaltbildHeight - m_AuslegungImRahmenOffsetBottomFuerBeschriftung, m_AuslegungSchaltbildWidth, m_AuslegungImRahmenOffsetBottomFuerBeschriftung), PrintEngine.Alignment.MiddleLeft)
    End Sub

    ''' <summary>Die Bezeichnung des Schaltbilds links oben im Rahmen.</summary>
    Private Sub bezeichneVerschaltung(ByVal p_text As String, ByVal p_verschaltung As Verschaltung)
        PrintEngine.doPrintText(p_text, m_fontArial8Regular, New RectangleF(m_randLinks, m_CursorY, m_AuslegungSchaltbildWidth, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleLeft)
    End Sub

    ''' <summary>Die Bezeichnung des Generators: die Anzahl seiner Module unter dem Schaltbild.</summary>
    Private Sub bezeichneGenerator(ByVal p_verschaltung As Verschaltung)
        Dim anzahl As Integer = getAnzahlPVModuleVonVerschaltung(p_verschaltung)
        PrintEngine.doPrintText(Druckhelfer.getText(Messages.PVGenerator) & " " & anzahl.ToString(), m_fontArial8Regular, New RectangleF(m_randLinks, m_CursorY, m_AuslegungSchaltbildWidth, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleLeft)
    End Sub

    ''' <summary>
    ''' Das Schild eines PV-Moduls (das des MPP p_mpp) im Bereich p_bereich: Rahmen mit der
    ''' Bezeichnung des Moduls; gibt den Bereich darunter zurück (Top = Unterkante des Schilds).
    ''' </summary>
    Private Function zeichnePVmodulschild(ByVal p_bereich As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_mpp As Integer, ByVal p_mitRahmen As Boolean, ByVal p_rechts As Boolean) As RectangleF
        Dim text As String = Druckhelfer.getText(Messages.PVModul) & " " & (p_mpp + 1).ToString()
        Dim hoehe As Single = m_AuslegungImRahmenOffsetTopFuerBeschriftung * 2
        Dim schild As New RectangleF(p_bereich.Left, p_bereich.Top, p_bereich.Width, hoehe)
        PrintEngine.doPrintText(text, m_fontArial8Regular, schild, PrintEngine.Alignment.MiddleLeft)
        If p_mitRahmen Then PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, schild)
        Return New RectangleF(p_bereich.Left, schild.Bottom, p_bereich.Width, Math.Max(0, p_bereich.Height - hoehe))
    End Function

    ''' <summary>Die Bezeichnung der PV-Module der Verschaltung im Bereich (ihre Anzahl).</summary>
    Private Sub bezeichnePVModule(ByVal p_bereich As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_mitRahmen As Boolean, ByVal p_rechts As Boolean)
        Dim text As String = Druckhelfer.getText(Messages.PVModul) & ": " & getAnzahlPVModuleVonVerschaltung(p_verschaltung).ToString()
        PrintEngine.doPrintText(text, m_fontArial8Regular, New RectangleF(p_bereich.Left, p_bereich.Top, p_bereich.Width, m_AuslegungImRahmenOffsetTopFuerBeschriftung * 2), PrintEngine.Alignment.MiddleLeft)
    End Sub

    ' Die Schaltbilder ohne Wechselrichter oder Generator und die Fälle mit MPP: ein MPP-Tracker
    ' sitzt im Wechselrichter, sein Schaltbild ist das ohne MPP; ohne Generator oder Wechselrichter
    ' fehlt nur dessen Teil in der Zeile.

    Private Sub zeichneWrGeneratorMitFreischalterUndMPP(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneWrGeneratorMitFreischalter(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneWrGeneratorMitMPP(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneWrGenerator(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneGeneratorMitFreischalterUndMPP(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneGeneratorMitFreischalter(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneGeneratorMitMPP(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneGenerator(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneVerschaltungMitFreischalterUndMPP(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneVerschaltungMitFreischalter(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    Private Sub zeichneVerschaltungMitMPP(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneVerschaltung(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken)
    End Sub

    ''' <summary>Generator und DC-Freischalter ohne Wechselrichter.</summary>
    Private Sub zeichneGeneratorMitFreischalter(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildZeile(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, True, False, True)
    End Sub

    ''' <summary>Nur der Generator.</summary>
    Private Sub zeichneGenerator(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildZeile(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, True, False, False)
    End Sub

    ''' <summary>Die Verschaltung ohne Generator, mit DC-Freischalter.</summary>
    Private Sub zeichneVerschaltungMitFreischalter(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildZeile(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, False, True, True)
    End Sub

    ''' <summary>Die Verschaltung ohne Generator und DC-Freischalter.</summary>
    Private Sub zeichneVerschaltung(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)
        zeichneSchaltbildZeile(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, False, True, False)
    End Sub

    ''' <summary>Eine Zeile des Schaltbilds aus den gewählten Teilen, im Rahmen wie zeichneWrMitGenerator.</summary>
    Private Sub zeichneSchaltbildZeile(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_mitGenerator As Boolean, ByVal p_mitWechselrichter As Boolean, ByVal p_mitFreischalter As Boolean)
        p_printingArea.Height = m_AuslegungSchaltbildHeight
        druckeAuslegungRahmen(p_printingArea)
        m_CursorY = p_printingArea.Top
        m_CursorX = p_printingArea.Left
        If p_mitGenerator Then
            zeichneSchaltbildTeil(Messages.PVGenerator, m_AuslegungProcentPVGeneratorWidth)
            zeichneSchaltbildLeitung(m_AuslegungProcentPVGeneratorYSteckerverteiler1Width, p_verkabelungZeichnenDrucken)
        End If
        If p_mitFreischalter Then
            zeichneDCFreischalter(False, p_verschaltung)
            zeichneWechselrichterVerkabelung(False, p_verkabelungZeichnenDrucken)
        End If
        If p_mitWechselrichter Then
            zeichneWechselrichter(False, p_verschaltung)
        End If
        If p_verkabelungZeichnenDrucken Then
            bezeichneVerschaltung(Druckhelfer.getText(Messages.Auslegung), p_verschaltung)
        End If
        m_CursorX = m_randLinks
    End Sub

    ' Die Teile des Schaltbilds mit Feld und Modulgruppen (.2 und folgende), von ihren Aufrufern her
    ' geschrieben.

    ''' <summary>Der Wechselrichter links im Bereich; gibt die Höhe des Schaltbilds zurück.</summary>
    Private Function zeichneSchaltungWR(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean) As Single
        m_CursorX = p_printingArea.Left
        druckeVerschaltungWechselrichterSchaltbild(True)
        m_CursorX = p_printingArea.Left
        Return m_AuslegungSchaltbildHeight
    End Function

    ''' <summary>Der Wechselrichter links im Bereich, wie zeichneSchaltungWR.</summary>
    Private Sub zeichneWechselrichterWween(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung)
        zeichneSchaltungWR(p_printingArea, p_verschaltung, False)
    End Sub

    ''' <summary>
    ''' Das Feld (der Generator) im Bereich unter dem Wechselrichter: Kästchen mit Bezeichnung und
    ''' Modulanzahl; gibt seine Breite zurück (die Strangbreite p_strangbreite links davon eingerechnet).
    ''' </summary>
    Private Function zeichneFeldmitErgänzung(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_links As Boolean, ByVal p_strangbreite As Single) As Single
        Dim breite As Single = berechneBreite(m_AuslegungProcentPVGeneratorWidth)
        Dim feld As New RectangleF(p_printingArea.Left + p_strangbreite, m_CursorY, breite, m_AuslegungSchaltbildHeight)
        PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, feld)
        PrintEngine.doPrintText(Druckhelfer.getText(Messages.PVGenerator) & " " & getAnzahlPVModuleVonVerschaltung(p_verschaltung).ToString(), m_fontArial8Regular, feld, PrintEngine.Alignment.MiddleCenter)
        Return breite + p_strangbreite
    End Function

    ''' <summary>Das Feld, wie zeichneFeldmitErgänzung.</summary>
    Private Function zeichneFeldErgänzung(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_links As Boolean, ByVal p_strangbreite As Single) As Single
        Return zeichneFeldmitErgänzung(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, p_links, p_strangbreite)
    End Function

    ''' <summary>Die Umrandung einer Modulgruppe im Bereich; gibt den Bereich darunter zurück.</summary>
    Private Function zeichneUmrandungsRectangle(ByVal p_bereich As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_mitRahmen As Boolean, ByVal p_links As Boolean) As RectangleF
        Dim hoehe As Single = m_AuslegungImRahmenOffsetTopFuerBeschriftung * 2
        If p_mitRahmen Then PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, p_bereich.Left, p_bereich.Top, p_bereich.Width, hoehe)
        Return New RectangleF(p_bereich.Left, p_bereich.Top + hoehe, p_bereich.Width, Math.Max(0, p_bereich.Height - hoehe))
    End Function

    ''' <summary>Die Stränge einer Modulgruppe (MPP p_mpp) im Bereich, wie das Modulschild; gibt den Bereich darunter zurück.</summary>
    Private Function drucktStringInModulGruppe(ByVal p_bereich As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_mpp As Integer, ByVal p_mitRahmen As Boolean, ByVal p_links As Boolean) As RectangleF
        Return zeichnePVmodulschild(p_bereich, p_verschaltung, p_mpp, p_mitRahmen, Not p_links)
    End Function

    ''' <summary>Die Leitung einer Strangruppe zum Wechselrichter: ein Strich über den Bereich, wenn die Verkabelung gezeichnet wird.</summary>
    Private Sub zeichneStringFarbrechtekKombiZuGruppe(ByVal p_bereich As RectangleF, ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_verschaltung As Verschaltung)
        If Not p_verkabelungZeichnenDrucken Then Return
        PrintEngine.doPrintLine(m_penBlackAuslegungNormal, p_bereich.Left, p_bereich.Top, p_bereich.Right, p_bereich.Top)
    End Sub

    ''' <summary>Die Anschlüsse zwischen Generator und Wechselrichter: ein Strich am linken Rand des Bereichs hinauf zum Schaltbild.</summary>
    Private Sub zeichneGeneratorWechselrichterAnschluesse(ByVal p_bereich As RectangleF, ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_verschaltung As Verschaltung)
        If Not p_verkabelungZeichnenDrucken Then Return
        PrintEngine.doPrintLine(m_penBlackAuslegungNormal, p_bereich.Left, p_bereich.Top, p_bereich.Left, m_CursorY)
    End Sub

    ''' <summary>Die Anschlüsse von Wechselrichter und DC-Freischalter mit ihrer Beschriftung, wie die Anschlüsse des Generators.</summary>
    Private Sub zeichneWRDCFanschlüsseUndLabel(ByVal p_bereich As RectangleF, ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_verschaltung As Verschaltung)
        zeichneGeneratorWechselrichterAnschluesse(p_bereich, p_verkabelungZeichnenDrucken, p_verschaltung)
        PrintEngine.doPrintText(Druckhelfer.getText(Messages.DCFreischalter), m_fontArial8Regular, New RectangleF(p_bereich.Left, p_bereich.Top, p_bereich.Width, m_AuslegungImRahmenOffsetTopFuerBeschriftung), PrintEngine.Alignment.MiddleLeft)
    End Sub

    ''' <summary>Die Umrandung des Feldes über die Breite des Schaltbilds in der Zeile des Cursors.</summary>
    Private Sub zeichneFeldumrandung(ByVal p_verkabelungZeichnenDrucken As Boolean, ByVal p_links As Boolean)
        PrintEngine.doPrintRectangle(m_penBlackAuslegungNormal, m_randLinks, m_CursorY, m_AuslegungSchaltbildWidth, m_AuslegungSchaltbildHeight)
    End Sub

    ''' <summary>Die Beschriftung "Strang" links in der Zeile des Cursors.</summary>
    Private Sub zeichneStringmodulInfix(ByVal p_rechts As Boolean)
        PrintEngine.doPrintText(Druckhelfer.getText(Messages.Strang), m_fontArial8Regular, New RectangleF(m_randLinks, m_CursorY, m_AuslegungSchaltbildWidth, m_AuslegungImRahmenOffsetTopFuerBeschriftung), If(p_rechts, PrintEngine.Alignment.RechtsMitte, PrintEngine.Alignment.MiddleLeft))
    End Sub

    ''' <summary>Die Höhe des Zeichens eines Verteilers im Schaltbild: die Höhe, die das Schaltbild seinen Teilen lässt.</summary>
    Private Function getVerteilerHoehe() As Single
        Return berechneMaximaleHoehe()
    End Function

    ''' <summary>Die Anzahl der DC-Freischalter der Verschaltung (0 ohne Freischalterstufe).</summary>
    Private Function GetAnzahlDCTrennschalter(ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung) As Integer
        If p_verschaltung Is Nothing OrElse p_verschaltung.DCFreischalter Is Nothing Then Return 0
        Return p_verschaltung.DCFreischalter.Count
    End Function

End Class
End Namespace
