' Builds every combination of module counts for a list of PV generators, each described by a
' DachInfo, and orders the variants of a single roof around its current module count.
' GetModulVariationsPVGeneratoren reads each generator's module count and step width through
' GetModulAnzahlListeMitModulVarianz. It takes the generator subsets from getGeneratorenVerteilung
' and raises the counts of the selected generators step by step from zero. Every state is recorded
' as a deep copy from GetNeuePVGeneratorInfo, and FuegeHinzu with IstDachListeEnthalen drops
' duplicates. The sort functions read each roof's predicted module count through getDach.
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports PVscout.Dachzeichnung
Imports ModPVscout

Namespace Galnelio.Auslegung
Public Module ModAllgemeinModulvarianz

    ''' <summary>
    ''' Appends a copy of p_Hinzugeugen unless an entry with the same module counts already exists,
    ''' and returns the same list instance. The copy matters because callers keep changing
    ''' aktuelltemodulanzahl after this call, and a stored reference would change along with it.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function FuegeHinzu(ByVal p_returnlist As List(Of List(Of DachInfo)), ByVal p_Hinzugeugen As List(Of DachInfo)) As List(Of List(Of DachInfo))
        If Not IstDachListeEnthalen(p_Hinzugeugen, p_returnlist) Then
            p_returnlist.Add(GetNeuePVGeneratorInfo(p_Hinzugeugen))
        End If
        Return p_returnlist
    End Function
    ''' <summary>
    ''' Gibt alle Modulvariationen zurück.
    ''' </summary>
    ''' <param name="p_ListePVGeneratoren"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Friend Function GetModulVariationsPVGeneratoren(ByVal p_ListePVGeneratoren As List(Of DachInfo)) As List(Of List(Of DachInfo))
        Dim ListeInitModulanzahlen As New List(Of Integer)
        Dim AnzahlVarianden As Integer
        Dim ResultSet As New List(Of List(Of DachInfo))
        Dim GeneratorenverteilungListe As List(Of List(Of Boolean))

        ' Item1 holds the current module counts and Item2 the step widths, one pair per generator
        ' in input order. The upper limit and the number of variants below are both derived from
        ' these.
        Dim ModulanzahlModulvarianz As Tuple(Of List(Of Integer), List(Of Integer)) = GetModulAnzahlListeMitModulVarianz(p_ListePVGeneratoren)
        For Each DachInfo As DachInfo In p_ListePVGeneratoren
            ListeInitModulanzahlen.Add(0)
        Next
        AnzahlVarianden = 1
        Dim ModulAnzahlMaxintemals As New List(Of Integer)
        Dim z As Integer = 0
        For z = 0 To ModulanzahlModulvarianz.Item1.Count - 1
            ModulAnzahlMaxintemals.Add(ModulanzahlModulvarianz.Item1(z) + ModulanzahlModulvarianz.Item2(z))
            ' Upper limit per generator is count + step, and the target number of variants is the
            ' product of (count + step + 1). Example: counts 4 and 2 with step 1 give limits 5 and
            ' 3, so 6 * 4 = 24 variants.
            AnzahlVarianden = AnzahlVarianden * (ModulanzahlModulvarianz.Item1(z) + ModulanzahlModulvarianz.Item2(z) + 1)
        Next

        Dim LetzeVarianteModul As List(Of DachInfo) = GetNeuePVGeneratorInfo(p_ListePVGeneratoren)
        Dim y As Integer = 0
        For y = 0 To ModulAnzahlMaxintemals.Count - 1
            ' Item1(y) is this generator's own AnzahlModule, so the subtraction sets every start
            ' count to 0. The first stored result is therefore the all-zero combination, and the
            ' search climbs from there.
            LetzeVarianteModul(y).AnzahlModule = LetzeVarianteModul(y).AnzahlModule - ModulanzahlModulvarianz.Item1(y)
        Next
        ResultSet.Add(LetzeVarianteModul)

        ' A separate working copy is used so that the increments do not alter the start entry
        ' already stored in ResultSet.
        Dim aktuelltemodulanzahl As List(Of DachInfo) = GetNeuePVGeneratorInfo(LetzeVarianteModul)
        GeneratorenverteilungListe = getGeneratorenVerteilung(p_ListePVGeneratoren.Count)
        ' In this first pass aktuelltemodulanzahl is not reset between masks, so counts reached
        ' under one mask carry over into the next mask, and every intermediate state is recorded.
        For Each Generatorenverteilung As List(Of Boolean) In GeneratorenverteilungListe
            Dim i As Integer = 0
            For i = 0 To Generatorenverteilung.Count - 1
                Dim j As Integer = 0

                For j = 0 To ModulAnzahlMaxintemals(i) - 1
                    Dim Schrittweite = LetzeVarianteModul(i).ModulAnzahlVariationSchrittweite


                    ' The guard keeps each count at or below its limit. With step 1, the j loop
                    ' runs exactly enough times to climb from 0 to the limit; later iterations add
                    ' nothing, and FuegeHinzu discards the repeats.
                    If Generatorenverteilung.Item(i) AndAlso (aktuelltemodulanzahl.Item(i).AnzahlModule + Schrittweite) <= ModulAnzahlMaxintemals(i) Then
                        aktuelltemodulanzahl.Item(i).AnzahlModule += Schrittweite
                    End If
                    ResultSet = FuegeHinzu(ResultSet, aktuelltemodulanzahl)
                Next
            Next
        Next
            ' Repeated once per generator, this phase restarts from every combination found so
            ' far, which reaches combinations the accumulated first pass skipped. ResultSet is
            ' copied into ResultSet2 because FuegeHinzu grows ResultSet, and enumerating a List
            ' while it is modified throws InvalidOperationException.
            For k As Integer = 0 To LetzeVarianteModul.Count - 1
                    Dim ResultSet2 As New List(Of List(Of DachInfo))

                    For Each haufen As List(Of DachInfo) In ResultSet
                        Dim andereAtualelltemodulanzahl = GetNeuePVGeneratorInfo(haufen)
                        ResultSet2.Add(andereAtualelltemodulanzahl)
                    Next

                    For Each ResultSet2Elemnt As List(Of DachInfo) In ResultSet2

                        For Each Generatorenverteilung As List(Of Boolean) In GeneratorenverteilungListe
                            ' Each mask starts again from the snapshot entry instead of continuing
                            ' from the previous mask's counts.
                            aktuelltemodulanzahl = GetNeuePVGeneratorInfo(ResultSet2Elemnt)


                            Dim i As Integer = 0
                        For i = 0 To Generatorenverteilung.Count - 1
                            Dim j As Integer = 0

                            For j = 0 To ModulAnzahlMaxintemals(i) - 1
                                Dim Schrittweite = LetzeVarianteModul(i).ModulAnzahlVariationSchrittweite

                                If Generatorenverteilung.Item(i) AndAlso (aktuelltemodulanzahl.Item(i).AnzahlModule + Schrittweite) <= ModulAnzahlMaxintemals(i) Then
                                    aktuelltemodulanzahl.Item(i).AnzahlModule += Schrittweite
                                End If

                                ResultSet = FuegeHinzu(ResultSet, aktuelltemodulanzahl)

                                ' Stops as soon as the target count is reached. Example: a single
                                ' generator with count 4 and step 1 already yields 0..5, six
                                ' entries, in the first pass, so this returns after the first
                                ' duplicate is rejected.
                                If ResultSet.Count = AnzahlVarianden Then
									Return ResultSet
                                End If

                            Next
                        Next
                        Next

                    Next
            Next

        ' Reached only when the loops finish without ResultSet reaching AnzahlVarianden.
        Return ResultSet
    End Function

    ''' <summary>
    ''' Gibt die Modulvariation für einene Generator Zurück
    ''' </summary>
    ''' <param name="p_ListePVGeneratoren"></param>
    ''' <returns>Liste von Modulanzahlen sortiert nach der GeneratorId</returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Friend Function GetModulAnzahlListeMitModulVarianz(ByVal p_ListePVGeneratoren As List(Of DachInfo)) As Tuple(Of List(Of Integer), List(Of Integer))
        ' Collects the two parallel lists in input order; an empty input gives two empty lists.
        Dim returnListeModulanzahl As New List(Of Integer)
        Dim returnListeModulanzahlSchritt As New List(Of Integer)
        For Each DachInfo As DachInfo In p_ListePVGeneratoren

            returnListeModulanzahl.Add(DachInfo.AnzahlModule)
            returnListeModulanzahlSchritt.Add(DachInfo.ModulAnzahlVariationSchrittweite)


        Next
        Dim returnTubple As New Tuple(Of List(Of Integer), List(Of Integer))(returnListeModulanzahl, returnListeModulanzahlSchritt)
        Return returnTubple

    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function IstDachListeEnthalen(ByVal p_Temp As List(Of DachInfo), ByVal p_Ergebnis As List(Of List(Of DachInfo))) As Boolean
        ' Compares only AnzahlModule, position by position, and ignores all other fields. A
        ' Nothing or empty result list gives False. p_Temp is indexed with each entry's positions,
        ' so both lists must have the same length.
        If Not p_Ergebnis Is Nothing AndAlso p_Ergebnis.Count > 0 Then
            For Each EintragITem In p_Ergebnis

                Dim Zaehlen = 0
                For i As Integer = 0 To EintragITem.Count - 1

                    Dim ppp = EintragITem(i)

                    If ppp.AnzahlModule = p_Temp(i).AnzahlModule Then
                        Zaehlen += 1

                    End If

                Next
                ' A match needs every position to agree. Example: [2,3] matches a stored [2,3],
                ' but a stored [2,4] gives Zaehlen 1 against a length of 2.
                If Zaehlen = p_Temp.Count Then
                    Return True

                End If
            Next
        End If
        Return False
    End Function

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function CheckVarianzRelevanterGeneratoren(ByVal p_Inc As List(Of Integer), ByVal p_Vergleich As List(Of Integer), ByVal p_GerneratorVerteilung As List(Of Boolean)) As Boolean
        ' Returns True when at least one generator selected by the mask still has p_Inc below
        ' p_Vergleich; an all-false mask returns False. Example: mask [T,F], p_Inc [5,0] and
        ' p_Vergleich [5,9] give False, because the only selected generator has reached its limit.
        Dim AktuellAller = True
        ' Atemp is a separate list, so clearing flags below leaves the caller's mask unchanged.
        Dim Atemp = New List(Of Boolean)
        For Each GeneratorEnte In p_GerneratorVerteilung
            If GeneratorEnte Then
                AktuellAller = False
            End If
            Atemp.Add(GeneratorEnte)
        Next
        If AktuellAller Then
            Return False
        End If
        Dim i As Integer = 0
        For i = 0 To p_Vergleich.Count - 1
            If p_GerneratorVerteilung(i) Then
                Dim VergleichMaxvon = p_Vergleich(i)
                If p_Inc(i) >= VergleichMaxvon Then
                    Atemp(i) = False

                End If
            End If
        Next

        For Each Falsemagic As Boolean In Atemp
            If Falsemagic Then
                Return True
            End If
        Next

        Return False

    End Function

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
      Private Function GetNeuePVGeneratorInfo(ByVal p_PvGeneratorInfo As List(Of DachInfo)) As List(Of DachInfo)
        ' Builds a new DachInfo for each entry through the ten-field constructor, keeping order
        ' and length. Changing AnzahlModule on the result therefore does not touch the input's
        ' objects.
        Dim NeueDeahGeneratorInfoListe As New List(Of DachInfo)
        For i As Integer = 0 To p_PvGeneratorInfo.Count - 1
            Dim NeuerEinrag As New DachInfo(p_PvGeneratorInfo(i).DachID, p_PvGeneratorInfo(i).IPVModul, p_PvGeneratorInfo(i).AnzahlModule, p_PvGeneratorInfo(i).Ausrichtung, p_PvGeneratorInfo(i).Neigung, p_PvGeneratorInfo(i).OriginaleDachID, p_PvGeneratorInfo(i).Dachname, p_PvGeneratorInfo(i).ModulAnzahlVariationNegativ, p_PvGeneratorInfo(i).ModulAnzahlVariationPositiv, p_PvGeneratorInfo(i).ModulAnzahlVariationSchrittweite)
            NeueDeahGeneratorInfoListe.Add(NeuerEinrag)
        Next

        Return NeueDeahGeneratorInfoListe

    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function getGeneratorenVerteilung(ByVal p_AnzahlGeneratoren As Integer) As List(Of List(Of Boolean))
        ' Yields 2^n. Convert.ToInt32 throws OverflowException for n of 31 or more, because 2^31
        ' exceeds Int32.MaxValue.
        Dim kombinationen2hoch__anzahlGeneraoren = Convert.ToInt32(Math.Pow(2, p_AnzahlGeneratoren))

        'Als maximale Binärzahl z.B mit der Anzahl der Generatoren als Stellen 1111111 benutzt
        Dim biiinaereZahl As Integer = kombinationen2hoch__anzahlGeneraoren - 1

        Dim BinRes As New List(Of String)
        'Schleife geht von der Dezimalzahl 0 bist maxvonanzahlgenerator-1

        For j As Integer = 0 To biiinaereZahl

            'Dezimal Zahl wird als Binär-zahl konvertiert
            Dim tmp = j
            Dim res = ""
            ' Produces the binary digits with the most significant digit first by prepending the
            ' lowest bit and shifting right; j = 5 gives "101".
            While tmp <> 0
                Dim tmpString = tmp And 1
                res = tmpString & res
                tmp = tmp >> 1

            End While

            ' Left-pads the string with zeros to n digits, so for n = 3, j = 1 becomes "001".
            ' Position 0 therefore stands for the highest bit.
            While res.Length <> p_AnzahlGeneratoren
                res = 0 & res

            End While
            BinRes.Add(res)
        Next

        'Sortiert die Binärzahl in die Richtige Liste ein.
        Dim returnListe As New List(Of List(Of Boolean))
        For Each BinEntry In BinRes
            Dim BinInListe As New List(Of Boolean)
            For i As Integer = 0 To BinEntry.Length - 1
                If BinEntry(i) = "0"c Then
                    BinInListe.Add(False)

                Else
                    BinInListe.Add(True)
                End If

            Next
            ' Keeps only masks that contain at least one True, which drops j = 0 and leaves 2^n −
            ' 1 masks in ascending order of j. For n = 2 this gives [F,T], [T,F], [T,T]; for n = 0
            ' it gives an empty list.
            For Each tbjjValue As Boolean In BinInListe
                If tbjjValue Then
                    returnListe.Add(BinInListe)
                    Exit For
                End If

            Next

        Next
        Return returnListe
    End Function


    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Function sortDachinfoListeNachAktuellenDach(ByVal p_DachinfoListeListe As List(Of List(Of DachInfo)), ByVal p_InitDachinfoListeListe As List(Of DachInfo)) As List(Of List(Of DachInfo))
        ' More than one roof goes to the multi-roof path; one roof or none goes to the single-roof
        ' path, where an empty list fails at index 0.
        If p_InitDachinfoListeListe.Count > 1 Then
            Return sortDachinfoListeMultiDachNachAktuellenDach(p_DachinfoListeListe, p_InitDachinfoListeListe)
        Else
            Return sortDachinfoListeEinzelDachNachAktuellenDach(p_DachinfoListeListe, p_InitDachinfoListeListe)
        End If
    End Function

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Function sortDachinfoListeMultiDachNachAktuellenDach(ByVal p_DachinfoListeListe As List(Of List(Of DachInfo)), ByVal p_InitDachinfoListeListe As List(Of DachInfo)) As List(Of List(Of DachInfo))
        Dim m_AktuelleModulanzahl As Integer = 0
        Dim m_MaxModulanzahl As Integer = 0
        ' Sums the current module counts and the predicted module counts of all roofs. The
        ' DirectCast throws InvalidCastException if getDach returns something other than a
        ' DatenDachzeichnung.
        For Each item As DachInfo In p_InitDachinfoListeListe
            '########Summieren der Initiallistenanzahl
            m_AktuelleModulanzahl = m_AktuelleModulanzahl + item.AnzahlModule
            '#########Summiern der Max ModulanzahlDaaen
            m_MaxModulanzahl = m_MaxModulanzahl + DirectCast(getDach(item.DachID), DatenDachzeichnung).getPrognostizierteModulanzahl()
        Next
        Dim counter As Integer = 0
        For Each itm As List(Of DachInfo) In p_DachinfoListeListe
            Dim i As Integer = 0
            Dim y As Integer = p_InitDachinfoListeListe.Count
            Dim w As Boolean = True


        Next


        Return Nothing
    End Function

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Function sortDachinfoListeEinzelDachNachAktuellenDach(ByVal p_DachinfoListeListe As List(Of List(Of DachInfo)), ByVal p_InitDachinfoListeListe As List(Of DachInfo)) As List(Of List(Of DachInfo))
        ' Treats p_DachinfoListeListe as indexed by module count, so index n holds the variant
        ' with n modules. The list needs at least max + 1 entries, otherwise
        ' ArgumentOutOfRangeException is thrown.
        Dim m_AktuelleModulanzahl As Integer = p_InitDachinfoListeListe(0).AnzahlModule
        Dim m_MaxModulanzahl As Integer = DirectCast(getDach(p_InitDachinfoListeListe(0).DachID), DatenDachzeichnung).getPrognostizierteModulanzahl()
        Dim i As Integer = 1
        Dim returnlisteliste As New List(Of List(Of DachInfo))
        Dim minusListe As New List(Of List(Of DachInfo))
        Dim plusListe As New List(Of List(Of DachInfo))

        ' Takes the variants above the current count, in ascending order.
        For i = m_AktuelleModulanzahl + 1 To m_MaxModulanzahl
            minusListe.Add(p_DachinfoListeListe(i))

        Next

        ' Takes the variants from the current count down to 0.
        For i = m_AktuelleModulanzahl To 0 Step -1
            plusListe.Add(p_DachinfoListeListe(i))
        Next


        ' Interleaves the two lists. Example: current 3, max 5 gives minusListe 4,5 and plusListe
        ' 3,2,1,0, so the result order is 4,3,5,2,1,0.
        For i = 0 To m_MaxModulanzahl
            If minusListe.Count > i Then
                returnlisteliste.Add(minusListe(i))
            End If
            If plusListe.Count > i Then
                returnlisteliste.Add(plusListe(i))
            End If
        Next

        Return returnlisteliste
    End Function

End Module
End Namespace
