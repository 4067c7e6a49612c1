' Drives the multi-page printout of a roof drawing as a sequence of sections, each switched on by
' one m_Seite… Boolean flag. A caller calls hasMorePages and print in turn: hasMorePages ORs the
' flags together, and print renders exactly one page of the first section whose flag is still set.
' The sections are taken in a fixed order. A section ends when its drucke_… routine returns True;
' print then clears that flag and reports the change to printEngine. print returns False only when
' every flag it checks is cleared, which ends the loop.
Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

    ''' <summary>
    ''' True while any listed flag is still set. The local weitereSeiten starts False and is never
    ''' changed, so it does not affect the result.
    ''' </summary>
    Public Overrides Function hasMorePages() As Boolean
        Dim weitereSeiten As Boolean = False
        Return weitereSeiten Or m_SeiteGesamtansichtDrucken Or m_SeiteAluGridDrucken Or m_SeiteAluGridInfoDrucken Or m_SeiteFixZInfoDrucken Or m_SeiteZenlalioInfoDrucken Or m_SeiteDachhakenrasterDrucken Or m_SeiteDachBallastgegenAbheben Or m_SeiteVerschattungDrucken Or m_SeiteInfoBloeckeDrucken Or m_SeiteBemassungAbsolutAussenDrucken Or m_SeiteBemassungAbsolutInnenDrucken Or m_SeiteBemassungAussenabmessungenDrucken Or m_SeiteBemassungRelativAussenDrucken Or m_SeiteStrangverschaltungDeckblattDrucken Or m_SeiteStrangverschaltungDrucken Or m_SeiteStrangverschaltungVerkabelungDrucken Or weitereSeiten
    End Function

    ''' <summary>
    ''' Each call draws at most one page. The order of the If blocks fixes the order of sections in
    ''' the printout. For example, suppose the overview and shading flags are set and the overview
    ''' routine needs two pages. On call one, drucke_DachzeichnungSkizze returns False, so the flag
    ''' stays set and print returns True. On call two it returns True and the overview flag is
    ''' cleared. On call three the shading section begins.
    ''' </summary>
    Public Overrides Function print() As Boolean

        ' This stays False and is passed as the fourth argument of every doPrintFrame call that
        ' uses it.
        Dim aktuelleSeiteopt As Boolean = False
        Dim infoBloeckeOpt As Boolean

        ' Before the page is drawn, setMultiSeitenAnzahl pairs an entry of dictAnzahlen with this
        ' section's page count. The frame that doPrintFrame returns is handed to the section's
        ' drawing routine, along with the DachSeite value that selects what is drawn.
        If (m_SeiteGesamtansichtDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(9), SeitenAnzahl_Gesamtansicht)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.Gesamtansicht)) Then
                m_SeiteGesamtansichtDrucken = False
                ' This runs only after the section has finished. The now-False flag is passed on,
                ' so printEngine knows the multi-page section is done.
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(9), SeitenAnzahl_Gesamtansicht, m_SeiteGesamtansichtDrucken)
            End If
            ' Returns True whether or not the section finished. A section that still has pages
            ' keeps its flag and is resumed on the next call.
            Return True
        End If

        ' This block passes the same dictAnzahlen entry, page count and flag to printEngine as the
        ' overview block. Only the flag it clears and the DachSeite value are its own.
        If (m_SeiteAluGridDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(9), SeitenAnzahl_Gesamtansicht)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.AluGrid)) Then
                m_SeiteAluGridDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(9), SeitenAnzahl_Gesamtansicht, m_SeiteGesamtansichtDrucken)
            End If
            Return True
        End If

        If (m_SeiteDachhakenrasterDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(10), SeitenAnzahl_Dachhakenraster)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.Dachhakenraster)) Then
                m_SeiteDachhakenrasterDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(10), SeitenAnzahl_Dachhakenraster, m_SeiteDachhakenrasterDrucken)
            End If
            Return True
        End If

        ' This block draws with DachSeite.Dachhakenraster, the same value as the roof hook grid
        ' block. It has its own dictAnzahlen entry and page count.
        If (m_SeiteDachBallastgegenAbheben) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(20), SeitenAnzahl_DachBallastabheben)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.Dachhakenraster)) Then
                m_SeiteDachBallastgegenAbheben = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(20), SeitenAnzahl_DachBallastabheben, m_SeiteDachBallastgegenAbheben)
            End If
            Return True
        End If

        If (m_SeiteVerschattungDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(11), SeitenAnzahl_Verschattung)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.Verschattung)) Then
                m_SeiteVerschattungDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(11), SeitenAnzahl_Verschattung, m_SeiteVerschattungDrucken)
            End If
            Return True
        End If

        ' Info blocks use drucke_InfoBloecke instead of the sketch routine. Here getSeitenTitel
        ' receives True as its third argument, and doPrintFrame receives a literal False in fourth
        ' place.
        If (m_SeiteInfoBloeckeDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(12), SeitenAnzahl_InfoBloecke)
            infoBloeckeOpt = True
            If (drucke_InfoBloecke(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, infoBloeckeOpt), False, False, m_DDZ), m_DDZ)) Then
                m_SeiteInfoBloeckeDrucken = False
                ' The block index is set back to zero once the section is complete, so any later
                ' print run starts at index zero.
                m_aktuellerBlockIndex = 0
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(12), SeitenAnzahl_InfoBloecke, m_SeiteInfoBloeckeDrucken)
            End If
            Return True
        End If

        If (m_SeiteBemassungAbsolutAussenDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(15), SeitenAnzahl_BemassungAbsolutAussen)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.BemasstAbsolutAusserhalb)) Then
                m_SeiteBemassungAbsolutAussenDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(15), SeitenAnzahl_BemassungAbsolutAussen, m_SeiteBemassungAbsolutAussenDrucken)
            End If
            Return True
        End If

        If (m_SeiteBemassungAbsolutInnenDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(13), SeitenAnzahl_BemassungAbsolutInnen)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.BemasstAbsolutInnerhalb)) Then
                m_SeiteBemassungAbsolutInnenDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(13), SeitenAnzahl_BemassungAbsolutInnen, m_SeiteBemassungAbsolutInnenDrucken)
            End If
            Return True
        End If

        If (m_SeiteBemassungAussenabmessungenDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(14), SeitenAnzahl_BemassungAussenabmessungen)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.BemassungAussenabmessungen)) Then
                m_SeiteBemassungAussenabmessungenDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(14), SeitenAnzahl_BemassungAussenabmessungen, m_SeiteBemassungAussenabmessungenDrucken)
            End If
            Return True
        End If

        'Relativ Aussen
        If (m_SeiteBemassungRelativAussenDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(16), SeitenAnzahl_BemassungRelativAussen)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.BemasstRelativAusserhalb)) Then
                m_SeiteBemassungRelativAussenDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(16), SeitenAnzahl_BemassungRelativAussen, m_SeiteBemassungRelativAussenDrucken)
            End If
            Return True
        End If

        ' The cover sheet is drawn straight onto printEngine.PrintingArea without doPrintFrame, so it
        ' gets no title frame.
        If (m_SeiteStrangverschaltungDeckblattDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(4), SeitenAnzahl_StrangverschaltungDeckblatt)
            If (drucke_StrangverschaltungDeckblatt(printEngine.PrintingArea, m_DDZ)) Then
                m_SeiteStrangverschaltungDeckblattDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(4), SeitenAnzahl_StrangverschaltungDeckblatt, m_SeiteStrangverschaltungDeckblattDrucken)
            End If
            Return True
        End If

        ' This block registers the cover sheet's dictAnzahlen entry and page count, not a count of
        ' its own.
        If (m_SeiteStrangverschaltungDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(4), SeitenAnzahl_StrangverschaltungDeckblatt)
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText(""), m_DDZ, False), aktuelleSeiteopt, False, m_DDZ), m_DDZ, DachSeite.Strangverschaltung)) Then
                m_SeiteStrangverschaltungDrucken = False
                ' The wiring section is switched on only when the cable list between junction
                ' boxes and PV modules exists and has at least one entry. That section's If block
                ' comes after this one, so it starts on the next call. If the list is Nothing or
                ' empty, its flag is forced to False, and the wiring section is skipped even if
                ' the flag was set earlier.
                If (m_DDZ.ListeKabelZwischenAnschlussDosenPVModul IsNot Nothing AndAlso m_DDZ.ListeKabelZwischenAnschlussDosenPVModul.Count > 0) Then
                    m_SeiteStrangverschaltungVerkabelungDrucken = True
                Else
                    m_SeiteStrangverschaltungVerkabelungDrucken = False
                End If
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(4), SeitenAnzahl_StrangverschaltungDeckblatt, m_SeiteStrangverschaltungDrucken)
            End If
            Return True
        End If

        If (m_SeiteStrangverschaltungVerkabelungDrucken) Then
            printEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(4), SeitenAnzahl_StrangverschaltungVerkabelung)
            ' Unlike the other sketch pages, this one gets its title from a non-empty text key,
            ' and doPrintFrame receives Nothing instead of m_DDZ as its last argument.
            If (drucke_DachzeichnungSkizze(printEngine.doPrintFrame(True, False, getSeitenTitel(printEngine.getText("Strangverschaltung (Verdrahtung)"), m_DDZ, False), aktuelleSeiteopt, False, Nothing), m_DDZ, DachSeite.StrangverschaltungVerkabelung)) Then
                m_SeiteStrangverschaltungVerkabelungDrucken = False
                printEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(4), SeitenAnzahl_StrangverschaltungVerkabelung, m_SeiteStrangverschaltungVerkabelungDrucken)
            End If
            Return True
        End If

        ' This is reached only when none of the flags checked above is set, so the print loop
        ' stops.
        Return False
    End Function


End Class
End Namespace
