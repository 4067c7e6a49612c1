' Routes each colouring call of the wiring row to a stage routine of the row, passing the colour
' through unchanged, with no state of its own. Several names end in the same stage, so a change to
' one stage routine affects all of its aliases. For example, setzeFarbeLinie34,
' setzeFarbeLinie34ZumYStecker, zeichneKabel34, faerbeVerkabelungMV2bisYStecker,
' faerbeVerkabelungMV2bisPV and markiereVerkabelungMV2bisYStecker all reach zeichneStufe34. Stages
' 01, 12, 23, 34 and 5 take only a colour, while stages 1, 2, 3, 4 and 45 also take a Boolean that
' some aliases forward and others fix.
Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem

    ' Die Verkabelungszeile färbt die Bauteile (Bild/Komponente 1-4) und die Leitungen zwischen
    ' ihnen (Linie/Kabel 01-45) unter diesen Namen; gezeichnet werden sie von den Stufen-Routinen
    ' der Zeile (zeichneStufe1 .. zeichneStufe45). Wo die Stufe einen Schalter mehr nimmt als der
    ' Aufruf, gilt der Wert, den die Geschwister-Aufrufe übergeben (False).

    Protected Sub setzeFarbeBild1(ByVal p_color As Color)
        ' Stage 1 is drawn here with its flag fixed, whereas faerbeDCTrennschalter forwards the
        ' caller's flag to the same routine.
        zeichneStufe1(False, p_color)
    End Sub

    Protected Sub setzeFarbeBild2(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        ' The caller's flag is forwarded unchanged, the same as in zeichneKomponente2 and
        ' faerbeMV1.
        zeichneStufe2(p_ZeichneStufe, p_color)
    End Sub

    Protected Sub setzeFarbeBild3(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        zeichneStufe3(p_ZeichneStufe, p_color)
    End Sub

    Protected Sub setzeFarbeBild4(ByVal p_Abzweigung As Boolean, ByVal p_color As Color)
        ' The flag reaches zeichneStufe4 unchanged, exactly as in faerbeYStecker, so both names
        ' draw identically for equal arguments.
        zeichneStufe4(p_Abzweigung, p_color)
    End Sub

    Protected Sub setzeFarbeLinie01(ByVal p_color As Color)
        zeichneStufe01(p_color)
    End Sub

    Protected Sub setzeFarbeLinie12(ByVal p_color As Color)
        zeichneStufe12(p_color)
    End Sub

    Protected Sub setzeFarbeLinie23(ByVal p_color As Color)
        zeichneStufe23(p_color)
    End Sub

    Protected Sub setzeFarbeLinie34(ByVal p_color As Color)
        zeichneStufe34(p_color)
    End Sub

    Protected Sub setzeFarbeLinie34ZumYStecker(ByVal p_color As Color)
        ' This draws exactly what setzeFarbeLinie34 draws; the Y-connector name adds no separate
        ' drawing.
        zeichneStufe34(p_color)
    End Sub

    Protected Sub setzeFarbeLinie45(ByVal p_AnzahlDerLeitungen As Boolean, ByVal p_color As Color)
        ' The Boolean is passed straight to zeichneStufe45, whereas zeichneKabel45 and
        ' faerbeVerkabelungMV2bisPV fix it to False.
        zeichneStufe45(p_AnzahlDerLeitungen, p_color)
    End Sub

    Protected Sub zeichneKabel01(ByVal p_color As Color)
        zeichneStufe01(p_color)
    End Sub

    Protected Sub zeichneKabel12(ByVal p_color As Color)
        zeichneStufe12(p_color)
    End Sub

    Protected Sub zeichneKabel23(ByVal p_color As Color)
        zeichneStufe23(p_color)
    End Sub

    Protected Sub zeichneKabel34(ByVal p_color As Color)
        zeichneStufe34(p_color)
    End Sub

    Protected Sub zeichneKabel45(ByVal p_color As Color)
        zeichneStufe45(False, p_color)
    End Sub

    Protected Sub zeichneKomponente1(ByVal p_color As Color)
        zeichneStufe1(False, p_color)
    End Sub

    Protected Sub zeichneKomponente2(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        zeichneStufe2(p_ZeichneStufe, p_color)
    End Sub

    Protected Sub zeichneKomponente3(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        zeichneStufe3(p_ZeichneStufe, p_color)
    End Sub

    ' Dieselben Stufen unter den Namen, mit denen die Verkabelungszeile Bauteile und Leitungen
    ' färbt (faerbe...) und markiert (markiere...).
    Protected Sub faerbeDCTrennschalter(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        zeichneStufe1(p_ZeichneStufe, p_color)
    End Sub

    Protected Sub faerbeMV1(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        zeichneStufe2(p_ZeichneStufe, p_color)
    End Sub

    Protected Sub faerbeMV2(ByVal p_ZeichneStufe As Boolean, ByVal p_color As Color)
        zeichneStufe3(p_ZeichneStufe, p_color)
    End Sub

    Protected Sub faerbeMV2(ByVal p_color As Color)
        ' This overload without a flag behaves like faerbeMV2(False, p_color).
        zeichneStufe3(False, p_color)
    End Sub

    Protected Sub faerbeYStecker(ByVal p_Abzweigung As Boolean, ByVal p_color As Color)
        zeichneStufe4(p_Abzweigung, p_color)
    End Sub

    Protected Sub faerbePVModule(ByVal p_color As Color)
        ' This is the only routing in the row that reaches zeichneStufe5.
        zeichneStufe5(p_color)
    End Sub

    Protected Sub faerbeVerkabelungWRbisDCTrennschalter(ByVal p_color As Color)
        zeichneStufe01(p_color)
    End Sub

    Protected Sub faerbeVerkabelungDCTrennschalterbisMV1(ByVal p_color As Color)
        zeichneStufe12(p_color)
    End Sub

    Protected Sub faerbeVerkabelungMV1bisMV2(ByVal p_color As Color)
        zeichneStufe23(p_color)
    End Sub

    Protected Sub faerbeVerkabelungMV2bisYStecker(ByVal p_color As Color)
        zeichneStufe34(p_color)
    End Sub

    ''' <summary>Ohne Y-Stecker läuft das Kabel vom zweiten Modulverteiler über beide Leitungsbilder zum Generator.</summary>
    Protected Sub faerbeVerkabelungMV2bisPV(ByVal p_color As Color)
        ' Both line stages receive the same colour, so this call equals
        ' faerbeVerkabelungMV2bisYStecker followed by zeichneKabel45 with that colour.
        zeichneStufe34(p_color)
        zeichneStufe45(False, p_color)
    End Sub

    Protected Sub faerbeVerkabelungYSteckerbisPV(ByVal p_AnzahlDerLeitungen As Boolean, ByVal p_color As Color)
        zeichneStufe45(p_AnzahlDerLeitungen, p_color)
    End Sub

    Protected Sub markiereVerkabelungWRbisDCTrennschalter(ByVal p_color As Color)
        ' Marking uses the same stage routine as faerbeVerkabelungWRbisDCTrennschalter, so only
        ' the colour the caller passes tells a marked line from a coloured one.
        zeichneStufe01(p_color)
    End Sub

    Protected Sub markiereVerkabelungMV2bisYStecker(ByVal p_color As Color)
        zeichneStufe34(p_color)
    End Sub

End Class
End Namespace
