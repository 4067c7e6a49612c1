' Assigns a wind-load area (corner, edge or disturbance) to the PV modules of each generator unit
' that is a GeneratorEinheitControl. Units are grouped into rows by their top position, and each
' unit gets 1-based row and column field data. Non-corner units with large neighbouring gaps get
' their area reset and recessed corners recorded, or get disturbance zones set. Each module is
' then placed on a grid with two columns per unit and checked against the yellow, blue and red
' matrices in that priority order. Recessed corners collected along the way are applied only after
' all rows are processed.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper
Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    Private Sub setzeBereicheDerModule()
        ' Replaced with a new empty dictionary on each call, so entries from an earlier run are
        ' dropped.
        UebersichtBereiche = New Dictionary(Of System.Drawing.Point, System.Tuple(Of PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich, Integer))
        ' Filled by ZurueckgesetzteEckenDefinierenOben and ZurueckgesetzteEckenDefinierenUnten
        ' during the loop and used only in the final loop.
        Dim markeBereiche As New List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))) ' Speicherfeld für: Einheit und BereichTuple in Reihe

        ' Generatoreinheiten nach Reihen gruppieren
        Dim reihenEinheiten As Dictionary(Of Single, List(Of IGeneratorEinheit)) = PVGeneratorEinheiten.OrderBy(Function(einheit) einheit.Top_cm) _
            .GroupBy(Function(einheit) einheit.Top_cm, Function(schluessel, einheiten) New With {.PositionY = schluessel, .Einheiten = einheiten}) _
            .OrderBy(Function(gruppe) gruppe.PositionY) _
            .ToDictionary(Function(gruppe) gruppe.PositionY, Function(gruppe) gruppe.Einheiten.ToList())

        ' Units with exactly equal Top_cm form one row, and rows are visited in ascending Y, so
        ' reihe 0 is the topmost row. Values(reihe) is read by position, which relies on the
        ' dictionary's insertion order.
        For reihe = 0 To reihenEinheiten.Count - 1 ' wie Lastberechnung
            Dim aktuelleReihe As List(Of IGeneratorEinheit) = reihenEinheiten.Values(reihe)
            For konstruktionsPosition = 0 To aktuelleReihe.Count - 1
                Dim einheitRechteckEcke As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl ' Rechteck-Modul einheit
                einheitRechteckEcke = TryCast(aktuelleReihe(konstruktionsPosition), PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)

                ' Units of any other type get no field data and no area.
                If einheitRechteckEcke Is Nothing Then
                    Continue For
                End If

                'define modulfeld-Data
                Dim modulfelddaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                modulfelddaten = New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten()
                ' The counts are per field and per row, so rows of different length give different
                ' AnzahlModuleWaagrecht values.
                modulfelddaten.AnzahlModuleSenkrecht = reihenEinheiten.Count
                modulfelddaten.AnzahlModuleWaagrecht = aktuelleReihe.Count
                modulfelddaten.IndexReihe = reihe + 1
                modulfelddaten.IndexSpalte = konstruktionsPosition + 1
                einheitRechteckEcke.Modulfelddaten = modulfelddaten

                ' Eckeinheiten der ersten und letzten Reihe ausnehmen
                Dim istKeineEcke As Boolean
                istKeineEcke = False
                ' A unit is a corner only when it is first or last in the first or last row. With
                ' 3 rows of 4, only positions (0,0), (0,3), (2,0) and (2,3) skip the gap checks.
                ' The flag is inverted: True means not a corner.
                If reihe = 0 OrElse reihe = reihenEinheiten.Count - 1 Then
                    If konstruktionsPosition = 0 OrElse konstruktionsPosition = aktuelleReihe.Count - 1 Then
                        istKeineEcke = False
                    Else
                        istKeineEcke = True
                    End If
                Else
                    istKeineEcke = True
                End If

                If istKeineEcke Then
                    ' Gap statuses are checked largest first, so a unit with both a >5 m gap and a
                    ' smaller gap is handled only as >5 m.
                    If einheitRechteckEcke.StatusAbstandKumunliert.Contains(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter) Then
                        Status_Bereich_Zuruecksetzen(einheitRechteckEcke)
                        If einheitRechteckEcke.StatusAbstandOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter Then
                            ZurueckgesetzteEckenDefinierenOben(einheitRechteckEcke, reihenEinheiten.Values(reihe), markeBereiche)
                        End If
                        If einheitRechteckEcke.StatusAbstandUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter Then
                            ZurueckgesetzteEckenDefinierenUnten(einheitRechteckEcke, reihenEinheiten.Values(reihe), markeBereiche)
                        End If
                        ' For >5 m gaps, a disturbance zone is set only when istZwischen accepts
                        ' the row index against the range 2 to count-3.
                        If istZwischen(2, reihenEinheiten.Count - 3, reihe) Then
                            StoerStellenUndSchneisseSetzen(einheitRechteckEcke, Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter)
                        End If
                    ElseIf einheitRechteckEcke.StatusAbstandKumunliert.Contains(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter) Then
                        StoerStellenUndSchneisseSetzen(einheitRechteckEcke, Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter)
                    ElseIf einheitRechteckEcke.StatusAbstandKumunliert.Contains(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung) Then
                        StoerStellenUndSchneisseSetzen(einheitRechteckEcke, Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung)
                    End If
                End If

                ' Counts down from count-1 so the leftmost module, taken by ascending X, gets the
                ' lowest column. With two modules at position 1, the columns are 2*2-1 = 3 and
                ' then 2*2-0 = 4.
                Dim modulRest As Integer = einheitRechteckEcke.PV_Module.Count - 1
                For Each PVModul As Galnelio.Dachzeichnung.Controls.PVModul In einheitRechteckEcke.PV_Module.OrderBy(Function(modul) modul.Position.X)
                    Dim moduldaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                    moduldaten = New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten()
                    moduldaten.AnzahlModuleSenkrecht = reihenEinheiten.Count
                    moduldaten.AnzahlModuleWaagrecht = aktuelleReihe.Count * 2
                    moduldaten.IndexReihe = reihe + 1
                    moduldaten.IndexSpalte = (konstruktionsPosition + 1) * 2 - modulRest ' *2 --> bezieht sich auf Spalten.

                    ' Gelbe Eck-Ebene
                    Dim gelberEckbereich = getMatrixGelberEckbereich(moduldaten, True, True, True, True)
                    ' Blaue Rand-Ebene
                    Dim blauerRandbereich = getMatrixBlauerRandbereich(moduldaten, gelberEckbereich, True, True, True, True)
                    ' Rote Stoerebene
                    Dim roterRandbereich = getMatrixRoterRandbereich(moduldaten, gelberEckbereich, blauerRandbereich, True, True, True, True)

                    ' Yellow takes precedence over blue and blue over red. A module found in none
                    ' of the three matrices gets no SetzeBereich call.
                    If gelberEckbereich.ContainsKey(moduldaten.IndexReihe) AndAlso gelberEckbereich(moduldaten.IndexReihe).Contains(moduldaten.IndexSpalte) Then
                        SetzeBereich(PVModul.Location, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck)
                    ElseIf blauerRandbereich.ContainsKey(moduldaten.IndexReihe) AndAlso blauerRandbereich(moduldaten.IndexReihe).Contains(moduldaten.IndexSpalte) Then
                        SetzeBereich(PVModul.Location, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Rand)
                    ElseIf roterRandbereich.ContainsKey(moduldaten.IndexReihe) AndAlso roterRandbereich(moduldaten.IndexReihe).Contains(moduldaten.IndexSpalte) Then
                        SetzeBereich(PVModul.Location, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
                    End If
                    modulRest -= 1
                Next
            Next
        Next

        ' zurückversetzte Ecken setzen
        For Each eintrag As KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean)) In markeBereiche
            ' Runs only after every module of every row has been classified.
            ZurueckgesetzteEckeSetzen(eintrag.Key, eintrag.Value.Item1, eintrag.Value.Item2, eintrag.Value.Item3, eintrag.Value.Item4)
        Next
    End Sub

End Class
End Namespace
