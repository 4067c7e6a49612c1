' Rebuilds, for every circuit of a combination, the list of plug-and-socket pairs (SteckerBuchse)
' that its cabling needs. calcbuchsenundStecker walks each Verschaltung's cable runs and
' identifies the peripheral at each end. It finds the end a run arrives at (Nach) and the end it
' leaves (Von) by comparing references with getPerepherie. It then asks getVerbindung for the
' STECKER and the BUCHSE half that match the relevant component's connection type. A pair is added
' when both halves resolve and the type is neither KLEMME nor UNBEKANNT, with counts taken from
' the PV generator's inputs or strings or from a module connector's Anzahl. The list on
' Verkabelung is cleared first, so each call replaces the pairs of the previous one.
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Stufe
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Interface.Elektrik
Imports System.Xml.Serialization


Partial Public Class Projekt
    Implements IXmlSerializable

#Region "Schaltung"



#Region "Buchsen und stecker"

    ''' <summary>
    ''' Five separate If blocks test Strecke.Nach against the inverter, the DC disconnector, module
    ''' connector 1, module connector 2 and the Y plug. Each block then looks at Strecke.Von to
    ''' choose the count and to decide whether a counterpart pair for the source side is added as
    ''' well. Every pair is built as SteckerBuchse(Buchse, Stecker, peripheral, count). A run whose
    ''' Nach matches none of these peripherals adds nothing.
    ''' </summary>
    Private Sub calcbuchsenundStecker(ByVal p_kombination As Kombination.Data)

        ' All working variables are declared once and reused for every circuit and every run. That
        ' is why the DCF, MV1, MV2 and Y plug blocks reset their counterpart halves and counts
        ' before use; otherwise values from an earlier run would carry over.
        Dim tmpVerschaltung As Verschaltung
        Dim Strecke As StreckeList
        Dim tmpStrecke As IStrecke

        'Wechselrichter
        Dim WRStecker As Verbindung
        Dim WRBuchse As Verbindung
        Dim WRSteckerBuchse As SteckerBuchse
        Dim DCFWRStecker As Verbindung
        Dim DCFWRBuchse As Verbindung
        Dim DCFWRSteckerBuchse As SteckerBuchse
        Dim MV1WRStecker As Verbindung
        Dim MV1WRBuchse As Verbindung
        Dim MV1WRSteckerBuchse As SteckerBuchse
        Dim YSTWRStecker As Verbindung
        Dim YSTWRBuchse As Verbindung
        Dim YSTWRSteckerBuchse As SteckerBuchse
        ' Index of the inverter's MPP tracker, from 0 to AnzahlMPPT - 1. It selects both the
        ' module and the string count used for that tracker's pair.
        Dim iMPPT As Integer
        Dim tmpModul As IPVModul
        Dim ModulStecker As Verbindung
        Dim ModulBuchse As Verbindung
        Dim ModulSteckerBuchse As SteckerBuchse

        'DC-Freischalter
        Dim DCFAnzahl As Integer
        ' DCFAnzahl is the count for the disconnector's own pair, and DCFGegenAnzahl is the count
        ' for the counterpart at the Von end. A counterpart is only added when its count is above
        ' zero.
        Dim DCFGegenAnzahl As Integer
        Dim DCFStecker As Verbindung
        Dim DCFBuchse As Verbindung
        Dim DCFGegenStecker As Verbindung
        Dim DCFGegenBuchse As Verbindung
        Dim DCFSteckerBuchse As SteckerBuchse
        Dim DCFGegenSteckerBuchse As SteckerBuchse

        'Modulverbinder 1
        Dim MV1Anzahl As Integer
        ' Same roles as the DCF counts, but for runs that end at module connector 1.
        Dim MV1GegenAnzahl As Integer
        Dim MV1Stecker As Verbindung
        Dim MV1Buchse As Verbindung
        Dim MV1GegenStecker As Verbindung
        Dim MV1GegenBuchse As Verbindung
        Dim MV1SteckerBuchse As SteckerBuchse
        Dim MV1GegenSteckerBuchse As SteckerBuchse

        'Modulverbinder 2
        Dim MV2Anzahl As Integer
        ' Same roles as the DCF counts, but for runs that end at module connector 2.
        Dim MV2GegenAnzahl As Integer
        Dim MV2Stecker As Verbindung
        Dim MV2Buchse As Verbindung
        Dim MV2GegenStecker As Verbindung
        Dim MV2GegenBuchse As Verbindung
        Dim MV2SteckerBuchse As SteckerBuchse
        Dim MV2GegenSteckerBuchse As SteckerBuchse

        'Y-Stecker
        Dim YSTAnzahl As Integer
        ' Same roles as the DCF counts, but for runs that end at the Y plug; here only a run from
        ' the PV field sets the counterpart count.
        Dim YSTGegenAnzahl As Integer
        Dim YSTStecker As Verbindung
        Dim YSTBuchse As Verbindung
        Dim YSTGegenStecker As Verbindung
        Dim YSTGegenBuchse As Verbindung
        Dim YSTSteckerBuchse As SteckerBuchse
        Dim YSTGegenSteckerBuchse As SteckerBuchse


        ' Only the circuits returned by getVerschaltungen(False) are processed. A circuit without
        ' Verkabelung or without StreckenListe is skipped entirely, so its SteckerBuchsen list is
        ' neither cleared nor rebuilt.
        For Each tmpVerschaltung In p_kombination.getVerschaltungen(False)

            If tmpVerschaltung.Verkabelung IsNot Nothing AndAlso tmpVerschaltung.Verkabelung.StreckenListe IsNot Nothing Then

                ' Clearing before rebuilding stops repeated calls from piling up the same pairs
                ' again. If the list is Nothing it stays Nothing until the first Add below creates
                ' it.
                If tmpVerschaltung.Verkabelung.SteckerBuchsen IsNot Nothing Then
                    tmpVerschaltung.Verkabelung.SteckerBuchsen.Clear()
                End If

                For Each Strecke In tmpVerschaltung.Verkabelung.StreckenListe.ToArray()

                    ' Every non-null entry of getStrecken runs all five blocks with the same
                    ' Strecke.Von and Strecke.Nach. A StreckeList with two non-null entries
                    ' therefore adds each matching pair twice. tmpStrecke itself is used only for
                    ' the null test.
                    For Each tmpStrecke In Strecke.getStrecken

                        If tmpStrecke IsNot Nothing Then

                            '1. Strecke endet am Wechselrichter
                            If Strecke.Nach Is getPerepherie(Galnelio.Typ.PerepherieIndex.WR) Then

                                ' The inverter's own pair needs a plug-type connection (not KLEMME
                                ' or UNBEKANNT) and a Hersteller that is not the empty string. Its
                                ' count is the generator's number of inputs, getAnzahlEingaenge.
                                If Not tmpVerschaltung.Wechselrichter.Anschluss.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.Wechselrichter.Anschluss.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) AndAlso Not tmpVerschaltung.Wechselrichter.Hersteller.Equals("") Then
                                    WRStecker = getVerbindung(tmpVerschaltung.Wechselrichter.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                    WRBuchse = getVerbindung(tmpVerschaltung.Wechselrichter.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                    ' Both halves must resolve. If getVerbindung gives Nothing for
                                    ' either half, no pair is added for this end and the rest of
                                    ' the block goes on.
                                    If WRStecker IsNot Nothing AndAlso WRBuchse IsNot Nothing Then
                                        WRSteckerBuchse = New SteckerBuchse(WRBuchse, WRStecker, Strecke.Nach, tmpVerschaltung.getPVGenerator.getAnzahlEingaenge)
                                        ' The list is created lazily with the first pair. A
                                        ' circuit that never qualifies keeps SteckerBuchsen as
                                        ' Nothing, or as an empty list if it was cleared above.
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(WRSteckerBuchse)
                                    End If
                                End If

                                ' These Von tests sit inside the inverter block, so the
                                ' source-side pairs below are added only for runs that end at the
                                ' inverter. Each of them is placed at Strecke.Von and still needs
                                ' the inverter's Hersteller check.
                                If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.DCF) Then
                                    ' On the disconnector side of an inverter run, the type comes
                                    ' from the article's DCAnschluss, and the count is the
                                    ' generator's input count rather than a disconnector count.
                                    If tmpVerschaltung.DCFreischalter.Artikel IsNot Nothing AndAlso Not tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) AndAlso Not tmpVerschaltung.Wechselrichter.Hersteller.Equals("") Then
                                        DCFWRStecker = getVerbindung(tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss, Galnelio.Typ.Stecker.STECKER)
                                        DCFWRBuchse = getVerbindung(tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        If DCFWRStecker IsNot Nothing AndAlso DCFWRBuchse IsNot Nothing Then
                                            DCFWRSteckerBuchse = New SteckerBuchse(DCFWRBuchse, DCFWRStecker, Strecke.Von, tmpVerschaltung.getPVGenerator.getAnzahlEingaenge)
                                            If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                                tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                            End If
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(DCFWRSteckerBuchse)
                                        End If
                                    End If
                                End If

                                If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.MV1) Then
                                    ' From module connector 1 straight to the inverter, the pair
                                    ' is typed by Modulverbinder1.Artikel.Anschluss. It also takes
                                    ' the generator's input count, not Modulverbinder1.Anzahl.
                                    If tmpVerschaltung.Modulverbinder1.Artikel IsNot Nothing AndAlso Not tmpVerschaltung.Modulverbinder1.Artikel.Anschluss.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.Modulverbinder1.Artikel.Anschluss.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) AndAlso Not tmpVerschaltung.Wechselrichter.Hersteller.Equals("") Then
                                        MV1WRStecker = getVerbindung(tmpVerschaltung.Modulverbinder1.Artikel.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                        MV1WRBuchse = getVerbindung(tmpVerschaltung.Modulverbinder1.Artikel.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        If MV1WRStecker IsNot Nothing AndAlso MV1WRBuchse IsNot Nothing Then
                                            MV1WRSteckerBuchse = New SteckerBuchse(MV1WRBuchse, MV1WRStecker, Strecke.Von, tmpVerschaltung.getPVGenerator.getAnzahlEingaenge)
                                            If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                                tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                            End If
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(MV1WRSteckerBuchse)
                                        End If
                                    End If
                                End If

                                If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.YST) Then
                                    ' The Y plug side of an inverter run uses the Eingang
                                    ' connection type for both halves. Its count is the
                                    ' generator's input count.
                                    If tmpVerschaltung.YStecker IsNot Nothing AndAlso Not tmpVerschaltung.YStecker.Eingang.Anschlussart.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.YStecker.Eingang.Anschlussart.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) AndAlso Not tmpVerschaltung.Wechselrichter.Hersteller.Equals("") Then
                                        YSTWRStecker = getVerbindung(tmpVerschaltung.YStecker.Eingang.Anschlussart, Galnelio.Typ.Stecker.STECKER)
                                        YSTWRBuchse = getVerbindung(tmpVerschaltung.YStecker.Eingang.Anschlussart, Galnelio.Typ.Stecker.BUCHSE)
                                        If YSTWRStecker IsNot Nothing AndAlso YSTWRBuchse IsNot Nothing Then
                                            YSTWRSteckerBuchse = New SteckerBuchse(YSTWRBuchse, YSTWRStecker, Strecke.Von, tmpVerschaltung.getPVGenerator.getAnzahlEingaenge)
                                            If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                                tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                            End If
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(YSTWRSteckerBuchse)
                                        End If
                                    End If
                                End If

                                ' When the PV field feeds the inverter directly, one module-side
                                ' pair is built per MPP tracker instead of a single pair.
                                If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.PV) Then
                                    ' Example: an inverter with AnzahlMPPT = 2 whose trackers
                                    ' carry 3 and 2 strings yields two pairs, with counts 3 and 2,
                                    ' if both modules have a plug-type connection. AnzahlMPPT = 0
                                    ' adds nothing.
                                    For iMPPT = 0 To tmpVerschaltung.Wechselrichter.AnzahlMPPT - 1
                                        If Not tmpVerschaltung.Wechselrichter.Hersteller.Equals("") Then
                                            ' getPVModul(iMPPT) may give Nothing for a tracker.
                                            ' That tracker is then skipped, and the other trackers
                                            ' are still handled.
                                            tmpModul = tmpVerschaltung.getPVModul(iMPPT)
                                            If tmpModul IsNot Nothing AndAlso Not tmpModul.Anschluss.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpModul.Anschluss.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) Then
                                                ModulStecker = getVerbindung(tmpModul.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                                ModulBuchse = getVerbindung(tmpModul.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                                If ModulStecker IsNot Nothing AndAlso ModulBuchse IsNot Nothing Then
                                                    ' The count is the string count of this tracker
                                                    ' only, getStringanzahl(iMPPT), not the generator's
                                                    ' total.
                                                    ModulSteckerBuchse = New SteckerBuchse(ModulBuchse, ModulStecker, Strecke.Von, tmpVerschaltung.getPVGenerator.getStringanzahl(iMPPT))
                                                    If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                                        tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                                    End If
                                                    tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(ModulSteckerBuchse)
                                                End If
                                            End If
                                        End If
                                    Next
                                End If

                            End If

                            '2. Strecke endet am DC-Freischalter
                            If Strecke.Nach Is getPerepherie(Galnelio.Typ.PerepherieIndex.DCF) Then

                                ' Unlike the inverter block, this block does not test the
                                ' inverter's Hersteller. It only needs a disconnector Artikel
                                ' whose DCAnschluss is a plug type.
                                If tmpVerschaltung.DCFreischalter.Artikel IsNot Nothing AndAlso Not tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) Then

                                    DCFStecker = getVerbindung(tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss, Galnelio.Typ.Stecker.STECKER)
                                    DCFBuchse = getVerbindung(tmpVerschaltung.DCFreischalter.Artikel.DCAnschluss, Galnelio.Typ.Stecker.BUCHSE)
                                    ' Reset for each run, because a Von that matches none of MV1,
                                    ' YST or PV must leave no counterpart and count 0, not the
                                    ' values from a previous run.
                                    DCFGegenStecker = Nothing
                                    DCFGegenBuchse = Nothing
                                    DCFAnzahl = 0
                                    DCFGegenAnzahl = 0

                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.MV1) Then
                                        ' From module connector 1, both the disconnector pair and
                                        ' the counterpart use Modulverbinder1.Anzahl. The
                                        ' counterpart is typed by that connector's Anschluss.
                                        DCFAnzahl = tmpVerschaltung.Modulverbinder1.Anzahl
                                        DCFGegenStecker = getVerbindung(tmpVerschaltung.Modulverbinder1.Artikel.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                        DCFGegenBuchse = getVerbindung(tmpVerschaltung.Modulverbinder1.Artikel.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        DCFGegenAnzahl = tmpVerschaltung.Modulverbinder1.Anzahl
                                    End If

                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.YST) Then
                                        ' The count is the string count halved and rounded up: 5
                                        ' strings give Ceiling(2.5) = 3, and 4 give 2. The
                                        ' counterpart halves are Nothing and DCFGegenAnzahl stays
                                        ' 0, so no source-side pair follows.
                                        DCFAnzahl = CInt(Math.Ceiling(tmpVerschaltung.getPVGenerator.getStringanzahl / 2))
                                        DCFGegenStecker = Nothing
                                        DCFGegenBuchse = Nothing
                                    End If

                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.PV) Then
                                        ' Directly from the PV field, both pairs use the
                                        ' generator's total string count. The counterpart takes
                                        ' the type of tmpVerschaltung.PVModul rather than the
                                        ' per-tracker module used in the inverter block.
                                        DCFAnzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                        DCFGegenStecker = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                        DCFGegenBuchse = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        DCFGegenAnzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                    End If

                                    ' The disconnector's own pair is added even when Von matched
                                    ' none of the three sources; its count is then 0.
                                    If DCFStecker IsNot Nothing AndAlso DCFBuchse IsNot Nothing Then
                                        DCFSteckerBuchse = New SteckerBuchse(DCFBuchse, DCFStecker, Strecke.Nach, DCFAnzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(DCFSteckerBuchse)
                                    End If

                                    ' A counterpart needs both halves and a count above zero. This
                                    ' rules it out for Y plug sources and for unmatched sources,
                                    ' whose counterpart count stays 0.
                                    If DCFGegenStecker IsNot Nothing AndAlso DCFGegenBuchse IsNot Nothing AndAlso DCFGegenAnzahl > 0 Then
                                        DCFGegenSteckerBuchse = New SteckerBuchse(DCFGegenBuchse, DCFGegenStecker, Strecke.Von, DCFGegenAnzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(DCFGegenSteckerBuchse)
                                    End If

                                End If

                            End If

                            '3. Strecke endet am Modulverbinder 1
                            If Strecke.Nach Is getPerepherie(Galnelio.Typ.PerepherieIndex.MV1) Then

                                ' Runs ending at module connector 1 follow the same scheme as the
                                ' disconnector. The recognised sources are module connector 2, the
                                ' Y plug and the PV field.
                                If tmpVerschaltung.Modulverbinder1.Artikel IsNot Nothing AndAlso Not tmpVerschaltung.Modulverbinder1.Artikel.Anschluss.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.Modulverbinder1.Artikel.Anschluss.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) Then

                                    MV1Stecker = getVerbindung(tmpVerschaltung.Modulverbinder1.Artikel.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                    MV1Buchse = getVerbindung(tmpVerschaltung.Modulverbinder1.Artikel.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                    MV1GegenStecker = Nothing
                                    MV1GegenBuchse = Nothing
                                    MV1Anzahl = 0
                                    MV1GegenAnzahl = 0

                                    ' In a chain where module connector 2 feeds module connector
                                    ' 1, both pairs take Modulverbinder2.Anzahl, and the
                                    ' counterpart is typed by connector 2's Anschluss.
                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.MV2) Then
                                        MV1Anzahl = tmpVerschaltung.Modulverbinder2.Anzahl
                                        MV1GegenStecker = getVerbindung(tmpVerschaltung.Modulverbinder2.Artikel.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                        MV1GegenBuchse = getVerbindung(tmpVerschaltung.Modulverbinder2.Artikel.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        MV1GegenAnzahl = tmpVerschaltung.Modulverbinder2.Anzahl
                                    End If

                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.YST) Then
                                        ' Same rounding as at the disconnector: 3 strings give
                                        ' Ceiling(1.5) = 2. No counterpart is built.
                                        MV1Anzahl = CInt(Math.Ceiling(tmpVerschaltung.getPVGenerator.getStringanzahl / 2))
                                        MV1GegenStecker = Nothing
                                        MV1GegenBuchse = Nothing
                                    End If

                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.PV) Then
                                        ' From the PV field, both pairs use the total string
                                        ' count, and the counterpart is typed by
                                        ' PVModul.Anschluss.
                                        MV1Anzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                        MV1GegenStecker = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                        MV1GegenBuchse = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        MV1GegenAnzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                    End If

                                    ' As with the disconnector, this pair is added with count 0
                                    ' when Von matched none of the recognised sources.
                                    If MV1Stecker IsNot Nothing AndAlso MV1Buchse IsNot Nothing Then
                                        MV1SteckerBuchse = New SteckerBuchse(MV1Buchse, MV1Stecker, Strecke.Nach, MV1Anzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(MV1SteckerBuchse)
                                    End If

                                    ' The counterpart is placed at Strecke.Von. It is skipped when
                                    ' MV1GegenAnzahl is 0, which covers Y plug sources and
                                    ' unmatched sources.
                                    If MV1GegenStecker IsNot Nothing AndAlso MV1GegenBuchse IsNot Nothing AndAlso MV1GegenAnzahl > 0 Then
                                        MV1GegenSteckerBuchse = New SteckerBuchse(MV1GegenBuchse, MV1GegenStecker, Strecke.Von, MV1GegenAnzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(MV1GegenSteckerBuchse)
                                    End If

                                End If

                            End If

                            '4. Strecke endet am Modulverbinder 2
                            If Strecke.Nach Is getPerepherie(Galnelio.Typ.PerepherieIndex.MV2) Then

                                ' Runs ending at module connector 2 recognise only the Y plug and
                                ' the PV field as sources. Any other Von leaves the count at 0 and
                                ' builds no counterpart.
                                If tmpVerschaltung.Modulverbinder2.Artikel IsNot Nothing AndAlso Not tmpVerschaltung.Modulverbinder2.Artikel.Anschluss.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.Modulverbinder2.Artikel.Anschluss.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) Then

                                    MV2Stecker = getVerbindung(tmpVerschaltung.Modulverbinder2.Artikel.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                    MV2Buchse = getVerbindung(tmpVerschaltung.Modulverbinder2.Artikel.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                    MV2GegenStecker = Nothing
                                    MV2GegenBuchse = Nothing
                                    MV2Anzahl = 0
                                    MV2GegenAnzahl = 0

                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.YST) Then
                                        ' Halved string count rounded up, with no counterpart: 1
                                        ' string gives Ceiling(0.5) = 1.
                                        MV2Anzahl = CInt(Math.Ceiling(tmpVerschaltung.getPVGenerator.getStringanzahl / 2))
                                        MV2GegenStecker = Nothing
                                        MV2GegenBuchse = Nothing
                                    End If

                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.PV) Then
                                        ' From the PV field, both pairs use the total string
                                        ' count, and the counterpart is typed by
                                        ' PVModul.Anschluss.
                                        MV2Anzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                        MV2GegenStecker = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                        MV2GegenBuchse = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        MV2GegenAnzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                    End If

                                    ' The connector's own pair is built whenever both halves
                                    ' resolve, even with count 0.
                                    If MV2Stecker IsNot Nothing AndAlso MV2Buchse IsNot Nothing Then
                                        MV2SteckerBuchse = New SteckerBuchse(MV2Buchse, MV2Stecker, Strecke.Nach, MV2Anzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(MV2SteckerBuchse)
                                    End If

                                    ' The counterpart needs both halves and a count above zero, so
                                    ' only the PV field source produces one here.
                                    If MV2GegenStecker IsNot Nothing AndAlso MV2GegenBuchse IsNot Nothing AndAlso MV2GegenAnzahl > 0 Then
                                        MV2GegenSteckerBuchse = New SteckerBuchse(MV2GegenBuchse, MV2GegenStecker, Strecke.Von, MV2GegenAnzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(MV2GegenSteckerBuchse)
                                    End If

                                End If

                            End If

                            '5. Strecke endet am Y-Stecker
                            If Strecke.Nach Is getPerepherie(Galnelio.Typ.PerepherieIndex.YST) Then

                                ' Both ends of the Y plug must be usable: Eingang and Ausgang must
                                ' be present, and neither may be KLEMME or UNBEKANNT.
                                If tmpVerschaltung.YStecker.Eingang IsNot Nothing AndAlso tmpVerschaltung.YStecker.Ausgang IsNot Nothing AndAlso Not tmpVerschaltung.YStecker.Eingang.Anschlussart.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.YStecker.Eingang.Anschlussart.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) AndAlso Not tmpVerschaltung.YStecker.Ausgang.Anschlussart.Equals(Galnelio.Typ.Anschluss.KLEMME) AndAlso Not tmpVerschaltung.YStecker.Ausgang.Anschlussart.Equals(Galnelio.Typ.Anschluss.UNBEKANNT) Then

                                    ' This pair mixes the two ends: the STECKER half is typed by
                                    ' the Ausgang connection, and the BUCHSE half by the Eingang
                                    ' connection.
                                    YSTStecker = getVerbindung(tmpVerschaltung.YStecker.Ausgang.Anschlussart, Galnelio.Typ.Stecker.STECKER)
                                    YSTBuchse = getVerbindung(tmpVerschaltung.YStecker.Eingang.Anschlussart, Galnelio.Typ.Stecker.BUCHSE)
                                    YSTGegenStecker = Nothing
                                    YSTGegenBuchse = Nothing
                                    YSTAnzahl = 0
                                    YSTGegenAnzahl = 0

                                    ' Only a run from the PV field gives the Y plug a count and a
                                    ' counterpart, both set to the total string count. From any
                                    ' other source the Y plug pair is still added, with count 0.
                                    If Strecke.Von Is getPerepherie(Galnelio.Typ.PerepherieIndex.PV) Then
                                        YSTAnzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                        YSTGegenStecker = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.STECKER)
                                        YSTGegenBuchse = getVerbindung(tmpVerschaltung.PVModul.Anschluss, Galnelio.Typ.Stecker.BUCHSE)
                                        YSTGegenAnzahl = tmpVerschaltung.getPVGenerator.getStringanzahl
                                    End If

                                    If YSTStecker IsNot Nothing AndAlso YSTBuchse IsNot Nothing Then
                                        ' The Y plug's own pair is placed at Strecke.Nach and uses
                                        ' the mixed Ausgang and Eingang halves resolved above.
                                        YSTSteckerBuchse = New SteckerBuchse(YSTBuchse, YSTStecker, Strecke.Nach, YSTAnzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(YSTSteckerBuchse)
                                    End If

                                    ' The counterpart is placed at the PV field end (Strecke.Von).
                                    ' It is typed by PVModul.Anschluss and built only when that
                                    ' type resolves to both halves.
                                    If YSTGegenStecker IsNot Nothing AndAlso YSTGegenBuchse IsNot Nothing AndAlso YSTGegenAnzahl > 0 Then
                                        YSTGegenSteckerBuchse = New SteckerBuchse(YSTGegenBuchse, YSTGegenStecker, Strecke.Von, YSTGegenAnzahl)
                                        If tmpVerschaltung.Verkabelung.SteckerBuchsen Is Nothing Then
                                            tmpVerschaltung.Verkabelung.SteckerBuchsen = New SteckerBuchseListe
                                        End If
                                        tmpVerschaltung.Verkabelung.SteckerBuchsen.Add(YSTGegenSteckerBuchse)
                                    End If

                                End If

                            End If

                        End If

                    Next

                Next

            End If

        Next
    End Sub

#End Region

#End Region


End Class
