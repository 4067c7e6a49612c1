' Builds the cable-run lists (StreckeList) for one interconnection of the chosen combination. Each
' list is stored in that interconnection's StreckeListeArray, both on the first entry of
' g_projekt.Kombination and on the entry of g_projekt.KombinationListe that Data.Equals finds
' equal to it. One handler takes a user-edited list and, for connection lines, inserts each run's
' counterpart with the opposite connector. The other picks a default run by cross-section through
' FindeKabelIndex and repeats it per roof or per distribution count. Both pair a connection line
' with its mating run through findeKabelStreckeMitInversenStecker, and both store the same list
' object in both places.
Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Verkabelung
Imports Strecke = Galnelio.Auslegung.Verkabelung.Strecke

Public Partial Module ModPVscout

    ''' <summary>
    ''' Stores the edited runs in the interconnection at p_VerschaltungsIndex under the start id's
    ''' value; sender and func are not read.
    ''' </summary>
    Private Sub frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte_change(sender As Object, func As Object, ByVal p_kabelStreckenListe As Object, p_VerschaltungsIndex As Integer, p_startId As Object, p_endId As Object)

    Dim VerkabelungsStreckenlist As StreckeList
    Dim kabelStreckenDatabase As List(Of PVscout.Artikel.KabelStrecke)
    Dim kabelStreckenListe As List(Of Strecke)
    Dim kabelStrecke As PVscout.Artikel.KabelStrecke
    Dim gewaehltestrecke As Strecke
    Dim aktuelleKombination As Galnelio.Auslegung.Kombination.Data
    Dim i As Integer
    Dim GesamtIndex As Integer
    Dim streckenArray As Galnelio.[Interface].Elektrik.IStrecke()

        Dim defaultEinfacheleitung As Decimal = 0D

        ' GesamtIndex counts entries up to the first one equal to the chosen combination; with no
        ' match it ends at the list's length, and the later write to the list is skipped when
        ' getKombination returns Nothing there.
        GesamtIndex = 0
        For Each aktuelleKombination In g_projekt.KombinationListe.getKombinationen
            If Galnelio.Auslegung.Kombination.Data.Equals(g_projekt.Kombination.getKombination(0), aktuelleKombination) Then
                Exit For
            End If
            GesamtIndex += 1
        Next

        VerkabelungsStreckenlist = New StreckeList(CType(p_startId, PerepherieIndex).getWert, CType(p_endId, PerepherieIndex).getWert)

        ' Only the first run's type decides the branch: if it is a connection line, the list is
        ' rebuilt with counterparts; otherwise the passed list object itself is stored.
        If Typ.Base.Equals(CType(p_kabelStreckenListe, StreckeList).getStrecke(0).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) Then
            ' Catalogue entries are converted to Strecke so the counterpart search can compare
            ' them; with no catalogue the list stays Nothing and every search returns Nothing.
            kabelStreckenDatabase = getKabelStreckenDatabase()
            kabelStreckenListe = Nothing

            If Not kabelStreckenDatabase Is Nothing Then
                kabelStreckenListe = New List(Of Strecke)
                For Each kabelStrecke In kabelStreckenDatabase
                    kabelStreckenListe.Add(kabelStrecke.KonvertiereZuIStrecke())
                Next
            End If

            streckenArray = CType(p_kabelStreckenListe, StreckeList).ToArray
            For i = 0 To streckenArray.Length - 1
                gewaehltestrecke = CType(streckenArray(i), Strecke)
                VerkabelungsStreckenlist.addStrecke(gewaehltestrecke)

                If Typ.Base.Equals(gewaehltestrecke.StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) Then
                    ' The counterpart goes directly after its partner, and the search result is
                    ' passed on even when it is Nothing.
                    VerkabelungsStreckenlist.addStrecke(findeKabelStreckeMitInversenStecker(kabelStreckenListe, gewaehltestrecke))
                End If
            Next
        Else
            VerkabelungsStreckenlist = CType(p_kabelStreckenListe, StreckeList)
        End If

        ' The same list object is set on the chosen combination and, below, on its list entry, so
        ' later changes to it show in both.
        g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStreckeListeArr.setStreckeliste(CType(p_startId, PerepherieIndex).getWert, VerkabelungsStreckenlist)

        If Not g_projekt.KombinationListe.getKombination(GesamtIndex) Is Nothing Then
            g_projekt.KombinationListe.getKombination(GesamtIndex).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStreckeListeArr.setStreckeliste(CType(p_startId, PerepherieIndex).getWert, VerkabelungsStreckenlist)
        End If

    End Sub

    ''' <summary>
    ''' Fills an interconnection with a default cable list. One valid run is chosen by
    ''' FindeKabelIndex and copied p_AnzahlStrecken times or, when a distribution list is given,
    ''' p_ListeAnazhlAufAskVerteilung(i1) times for each ASK index i1. Each copy gets the roof of
    ''' its ASK index. Nothing is written when getGueltigeKabelStreckeUndsetzeAdapter returns
    ''' Nothing.
    ''' </summary>
    Private Sub sucheUndSetzeDefaultKabelStrecke(p_VerschaltungsIndex As Integer, p_startId As Object, p_endId As Object,
                                                 p_defaultEinfachekabellaenge As Decimal, p_AnzahlStrecken As Integer,
                                                 p_ListeAnazhlAufAskVerteilung As List(Of Integer))

        Dim kabelStreckenListe As New List(Of Strecke)
        kabelStreckenListe = getGueltigeKabelStreckeUndsetzeAdapter(p_VerschaltungsIndex, p_startId, p_endId, p_defaultEinfachekabellaenge)

        If kabelStreckenListe Is Nothing Then
            Exit Sub
        End If


        Dim VerkabelungsStreckenlist As StreckeList
        Dim IndexListe As Integer = 0
        ' Finds IndexListe, the chosen combination's position in KombinationListe. If the chosen
        ' combination already has a StreckeListeArray, that array is kept and the loop ends.
        ' Otherwise fresh arrays are created on it and on the list entry, creating Verkabelung
        ' where it is missing.
        For Each Kombination In g_projekt.KombinationListe.getKombinationen
            If Galnelio.Auslegung.Kombination.Data.Equals(g_projekt.Kombination.getKombination(0), Kombination) Then
                If g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung Is Nothing Then
                    g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung = New Galnelio.Auslegung.Verkabelung.Data
                End If

                If Not g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStreckeListeArr Is Nothing Then
                    Exit For
                End If

                g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStreckeListeArr = New StreckeListeArray
                If g_projekt.KombinationListe.getKombination(IndexListe).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung Is Nothing Then
                    g_projekt.KombinationListe.getKombination(IndexListe).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung = New Galnelio.Auslegung.Verkabelung.Data
                End If
                g_projekt.KombinationListe.getKombination(IndexListe).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStreckeListeArr = New StreckeListeArray
                Exit For
            End If
            IndexListe += 1
        Next


        VerkabelungsStreckenlist = New StreckeList(CType(p_startId, PerepherieIndex).getWert, CType(p_endId, PerepherieIndex).getWert)
        ' index is -1 only when the list is Nothing; otherwise it is a found position, or 0 when
        ' no cross-section matched.
        Dim index As Integer = FindeKabelIndex(kabelStreckenListe, p_startId, p_endId)


        If p_ListeAnazhlAufAskVerteilung Is Nothing OrElse p_ListeAnazhlAufAskVerteilung.Count = 0 Then' Bei Kombination 1 kann es keine nachtraegliche aufask verteilung geben deshalb hier immer 1 als multiplikator der anzahl strecken

            If index <> -1 Then
                ' i is both the repeat counter and the ASK index whose roof is assigned, so copy i
                ' lands on the roof of ASK i.
                For i As Integer = 0 To p_AnzahlStrecken - 1
                    ' An exception in one repetition is swallowed without notice and the loop goes
                    ' on; the distribution branch below shows it in a message box instead.
                    Try
                        ' Metre goods get a fixed single length of 10 m before they are copied.
                        If Typ.Base.Equals(kabelStreckenListe(index).StreckenTyp, Typ.Strecke.METERWARE) Then
                            kabelStreckenListe(index).EinfacheLaenge_m = 10
                        End If

                        ' The template entry is changed in place and then copied, so each added
                        ' copy keeps its own DachID while the template keeps the last one set.
                        kabelStreckenListe(index).DachID = g_projekt.KombinationListe.getKombination(IndexListe).getVerschaltungen(False)(p_VerschaltungsIndex).getDachVonASKIndex(i)
                        VerkabelungsStreckenlist.addStrecke(kabelStreckenListe(index).copy)


                        If Typ.Base.Equals(kabelStreckenListe(index).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) Then
                            ' The counterpart is a copy of the entry returned by the search, on the
                            ' same roof, added right after its run.
                            Dim gegenstrecke As Strecke = findeKabelStreckeMitInversenStecker(kabelStreckenListe, kabelStreckenListe(index))
                            If Not gegenstrecke Is Nothing Then
                                gegenstrecke = gegenstrecke.copy
                                gegenstrecke.DachID = kabelStreckenListe(index).DachID
                            End If
                            VerkabelungsStreckenlist.addStrecke(gegenstrecke)
                        End If

                    Catch ex As Exception
                    End Try
                Next
            End If
        Else
            ' Example: a distribution {2, 0, 1} adds two runs on the roof of ASK 0, none for ASK 1
            ' and one on the roof of ASK 2; for connection lines each run is followed by its
            ' counterpart.
            For i1 As Integer = 0 To p_ListeAnazhlAufAskVerteilung.Count - 1
                If index <> -1 AndAlso p_ListeAnazhlAufAskVerteilung(i1) > 0 Then
                    For i2 As Integer = 0 To p_ListeAnazhlAufAskVerteilung(i1) - 1
                        Try
                            If Typ.Base.Equals(kabelStreckenListe(index).StreckenTyp, Typ.Strecke.METERWARE) Then
                                kabelStreckenListe(index).EinfacheLaenge_m = 10
                            End If

                            kabelStreckenListe(index).DachID = g_projekt.KombinationListe.getKombination(IndexListe).getVerschaltungen(False)(p_VerschaltungsIndex).getDachVonASKIndex(i1)
                            VerkabelungsStreckenlist.addStrecke(kabelStreckenListe(index).copy)


                            If Typ.Base.Equals(kabelStreckenListe(index).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) Then
                                Dim gegenstrecke As Strecke = findeKabelStreckeMitInversenStecker(kabelStreckenListe, kabelStreckenListe(index))
                                If Not gegenstrecke Is Nothing Then
                                    gegenstrecke = gegenstrecke.copy
                                    gegenstrecke.DachID = kabelStreckenListe(index).DachID
                                End If
                                VerkabelungsStreckenlist.addStrecke(gegenstrecke)
                            End If

                        Catch ex As Exception
                            ' Shows the error and continues with the next repetition.
                            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                        End Try
                    Next
                End If
            Next
        End If

        ' The built list is appended to the array, not set under a key as in the change handler.
        g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStreckeListeArr.addStreckeliste(VerkabelungsStreckenlist)
        ' The chosen combination is usually the list entry itself (SchreibeKombinationInProjektFrmMain takes the
        ' alternatives page's entry); then the one array must not get the list twice.
        If g_projekt.KombinationListe.getKombination(IndexListe) IsNot g_projekt.Kombination.getKombination(0) Then
            g_projekt.KombinationListe.getKombination(IndexListe).getVerschaltungen(False)(p_VerschaltungsIndex).Verkabelung.KabelStreckeListeArr.addStreckeliste(VerkabelungsStreckenlist)
        End If

    End Sub

    ''' <summary>
    ''' Returns the first non-Nothing run that matches the given one in single length,
    ''' cross-section, run type and Anschluss but has a different connector, which makes it the
    ''' mating piece of a connection line. Returns Nothing when either argument is Nothing or when
    ''' no entry matches.
    ''' </summary>
    Public Function findeKabelStreckeMitInversenStecker(ByVal p_arrKabelstrecke As List(Of Strecke), P_Kabelstecke As Strecke) As Strecke
        If p_arrKabelstrecke Is Nothing OrElse P_Kabelstecke Is Nothing Then
            Return Nothing
        End If

        For Each kabelstrecke As Strecke In p_arrKabelstrecke
            If Not kabelstrecke Is Nothing AndAlso
                kabelstrecke.EinfacheLaenge_m = P_Kabelstecke.EinfacheLaenge_m AndAlso
                kabelstrecke.Kabel.Nennquerschnitt_mm2 = P_Kabelstecke.Kabel.Nennquerschnitt_mm2 AndAlso
                Typ.Base.Equals(kabelstrecke.StreckenTyp, P_Kabelstecke.StreckenTyp) AndAlso
                Not Typ.Stecker.Equals(kabelstrecke.Stecker, P_Kabelstecke.Stecker) AndAlso
                Typ.Base.Equals(kabelstrecke.Anschluss, P_Kabelstecke.Anschluss) Then
                Return kabelstrecke
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the default run by cross-section, testing the end id first and then the start id. PV
    ''' and YST take the first 6 mm² run, MV1 the last 16 mm² run, DCF the last 6 mm² run and a WR
    ''' start the last 4 mm² run. Both branches of each connector test give the same index, so the
    ''' connector has no effect. Returns -1 only for a Nothing list and 0 when nothing matches.
    ''' </summary>
    Private Function FindeKabelIndex(ByVal p_kabelstrecken As List(Of Strecke), p_startId As Object, p_endId As Object) As Integer


        If p_kabelstrecken Is Nothing Then
            Return -1
        End If

        ' Example: cross-sections {4, 6, 6} give 1. With no 6 mm² entry the search falls through
        ' to the start-id test.
        If PerepherieIndex.Equals(CType(p_endId, PerepherieIndex), PerepherieIndex.PV) Then
            For j As Integer = 0 To p_kabelstrecken.Count - 1
                If p_kabelstrecken(j).Kabel.Nennquerschnitt_mm2 = 6.0 Then
                    If (Typ.Base.Equals(p_kabelstrecken(j).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) AndAlso Typ.Stecker.Equals(p_kabelstrecken(j).Stecker, Typ.Stecker.STECKER)) Then
                        Return j
                    Else
                        Return j
                    End If
                End If
            Next
        End If

        If PerepherieIndex.Equals(CType(p_endId, PerepherieIndex), PerepherieIndex.YST) Then
            For j As Integer = 0 To p_kabelstrecken.Count - 1
                If p_kabelstrecken(j).Kabel.Nennquerschnitt_mm2 = 6.0 Then
                    If (Typ.Base.Equals(p_kabelstrecken(j).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) AndAlso Typ.Stecker.Equals(p_kabelstrecken(j).Stecker, Typ.Stecker.STECKER)) Then
                        Return j
                    Else
                        Return j
                    End If
                End If
            Next
        End If

        If PerepherieIndex.Equals(CType(p_endId, PerepherieIndex), PerepherieIndex.MV1) Then
            Dim j As Integer = 0
            Dim index As Integer = 0
            ' Looks at entry j-1, so entries 0 to Count-1 are tested, and the last match is
            ' kept. Example: cross-sections {4, 16, 6, 16} give 3.
            For j = 0 To p_kabelstrecken.Count
                If j > 0 Then
                    If p_kabelstrecken(j - 1).Kabel.Nennquerschnitt_mm2 = 16.0 Then
                        If (Typ.Base.Equals(p_kabelstrecken(j - 1).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) AndAlso Typ.Stecker.Equals(p_kabelstrecken(j - 1).Stecker, Typ.Stecker.STECKER)) Then
                            index = j - 1
                        Else
                            index = j - 1
                        End If
                    End If
                End If
            Next
            Return index
        End If

        ' Same last-match scan as for MV1, but for 6 mm²; with no match index stays 0.
        If PerepherieIndex.Equals(CType(p_endId, PerepherieIndex), PerepherieIndex.DCF) Then
            Dim j As Integer = 0
            Dim index As Integer = 0
            For j = 0 To p_kabelstrecken.Count
                If j > 0 Then
                    If p_kabelstrecken(j - 1).Kabel.Nennquerschnitt_mm2 = 6.0 Then
                        If (Typ.Base.Equals(p_kabelstrecken(j - 1).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) AndAlso Typ.Stecker.Equals(p_kabelstrecken(j - 1).Stecker, Typ.Stecker.STECKER)) Then
                            index = j - 1
                        Else
                            index = j - 1
                        End If
                    End If
                End If
            Next
            Return index
        End If


        ' Reached when the end id is none of the four tested above, or when PV or YST found no 6
        ' mm² run; example: {4, 6, 4} gives 2.
        If PerepherieIndex.Equals(CType(p_startId, PerepherieIndex), PerepherieIndex.WR) Then
            Dim j As Integer = 0
            Dim index As Integer = 0
            For j = 0 To p_kabelstrecken.Count
                If j > 0 Then
                    If p_kabelstrecken(j - 1).Kabel.Nennquerschnitt_mm2 = 4.0 Then
                        If (Typ.Base.Equals(p_kabelstrecken(j - 1).StreckenTyp, Typ.Strecke.ANSCHLUSSLEITUNG) AndAlso Typ.Stecker.Equals(p_kabelstrecken(j - 1).Stecker, Typ.Stecker.STECKER)) Then
                            index = j - 1
                        Else
                            index = j - 1
                        End If
                    End If
                End If
            Next
            Return index

        End If

        ' Also returned for an empty list, so callers get position 0 even then.
        Return 0
    End Function


End Module
