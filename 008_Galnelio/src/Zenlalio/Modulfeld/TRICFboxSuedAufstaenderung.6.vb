' Sorts the TRICF modules of a module field into corner, edge and disturbance zones (Eck, Rand,
' Stoer) and enters each one into the placement grid. Columns and rows are first numbered by their
' distinct X and Y positions. The modules are then grouped into rows sorted by X. Each TRICF
' module gets its Modulfelddaten, is checked against rules on its gap statuses and is then
' overridden by the yellow, blue and red zone matrices. Zones that need separate treatment are
' only collected during the loop and applied after every module has been placed.
Imports PVscout.Gestellsystem.Zenlalio
Imports Zenlalio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
  Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Prozeduren"
    ''' <summary>
    ''' Mutates Bereich and Modulfelddaten on the inherited PvModule entries. Modules that are not
    ''' PVModulTRICF still count towards row sizes and indices but get no Modulfelddaten, zone or
    ''' grid entry.
    ''' </summary>
    Private Sub setzeBereicheDerModule()

      'Spaltenpositionen durchnummerieren
      Dim SpaltenNummern As New Dictionary(Of Single, Integer)
      ' Group By yields each distinct X once, sorted ascending, so the numbers are dense and
      ' 1-based: X positions 0, 1.7 and 3.4 become columns 1, 2 and 3.
      Dim SpaltenPositionen As List(Of Single) = (From Element In PvModule
                                                  Group By SpaltenPosition = Element.PositionX Into Group
                                                  Order By SpaltenPosition
                                                  Select SpaltenPosition).ToList()
      For Spalte As Integer = 1 To SpaltenPositionen.Count
        If Not SpaltenNummern.ContainsKey(SpaltenPositionen(Spalte - 1)) Then
          SpaltenNummern.Add(SpaltenPositionen(Spalte - 1), Spalte)
        End If
      Next Spalte

      'Reihenpositionen durchnummerieren
      Dim ReihenNummern As New Dictionary(Of Single, Integer)
      ' Same numbering for the distinct Y positions. The indexer lookups further down throw if the
      ' module's ReihenPosition or SpaltenPosition is not one of the collected keys.
      Dim ReihenPositionen As List(Of Single) = (From Element In PvModule
                                                 Group By ReihenPosition = Element.PositionY Into Group
                                                 Order By ReihenPosition
                                                 Select ReihenPosition).ToList()
      For Reihe As Integer = 1 To ReihenPositionen.Count
        If Not ReihenNummern.ContainsKey(ReihenPositionen(Reihe - 1)) Then
          ReihenNummern.Add(ReihenPositionen(Reihe - 1), Reihe)
        End If
      Next Reihe

      'Zusammengehörige gesonderte Bereiche
      Dim GesonderteBereiche As New List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean)))
      Dim BearbeiteteModule As New Dictionary(Of Integer, PVModul)

      'Module nach Reihen gruppieren, innerhalb der Reihe nach Spalten sortiert
      Dim ModulReihen As Dictionary(Of Single, List(Of PVModul)) = (From Element In PvModule
                                                                    Order By Element.PositionX
                                                                    Group By ReihenPosition = Element.PositionY Into Group
                                                                    Order By ReihenPosition).ToDictionary(Function(Zeile) Zeile.ReihenPosition, Function(Zeile) Zeile.Group.ToList())

      ' These matrices are recomputed for every module from that module's Modulfelddaten, so they
      ' hold no state between iterations.
      Dim matrixBlauerRand As Dictionary(Of Integer, List(Of Integer))
      Dim matrixRoterRand As Dictionary(Of Integer, List(Of Integer))
      Dim matrixGelberEck As Dictionary(Of Integer, List(Of Integer))

      For AufReihe As Integer = 0 To ModulReihen.Count - 1
        ' Rows were added to ModulReihen in ascending Y order, so index 0 is the lowest Y row.
        ' Each row list is already sorted by X.
        Dim ModuleDerReihe As List(Of PVModul) = ModulReihen.Values.ElementAtOrDefault(AufReihe)

        For AufSpalte As Integer = 0 To ModuleDerReihe.Count - 1
          If TypeOf ModuleDerReihe(AufSpalte) Is PVModulTRICF Then
            Dim Modul As PVModulTRICF = DirectCast(ModuleDerReihe(AufSpalte), PVModulTRICF)

            If Not BearbeiteteModule.ContainsKey(Modul.ModulID) Then
              ' IndexReihe and IndexSpalte are 1-based positions within the row lists, so a gap in
              ' a row shifts the column index. The field-wide numbers come from SpaltenNummern and
              ' ReihenNummern instead.
              Dim DesignModulfeldDaten As New BasisGestellZenlalio.Modulfelddaten
              DesignModulfeldDaten.AnzahlModuleSenkrecht = ModulReihen.Count
              DesignModulfeldDaten.AnzahlModuleWaagrecht = ModuleDerReihe.Count
              DesignModulfeldDaten.IndexReihe = AufReihe + 1
              DesignModulfeldDaten.IndexSpalte = AufSpalte + 1
              DesignModulfeldDaten.IndexSpalteModulfeld = SpaltenNummern(Modul.SpaltenPosition)
              DesignModulfeldDaten.IndexReiheModulfeld = ReihenNummern(Modul.ReihenPosition)
              Modul.Modulfelddaten = DesignModulfeldDaten

              '#######################
              '#       PRÜFUNGEN     #
              '#######################

              Dim AbstaendePruefen As Boolean = False
              ' Every module outside the first row is checked. In the first row only inner modules
              ' are checked: in a row of 4, indices 1 and 2 pass and 0 and 3 do not. A
              ' single-module first row is never checked.
              If AufReihe <> 0 Then
                AbstaendePruefen = True
              ElseIf AufSpalte = 0 Then
                AbstaendePruefen = False
              ElseIf AufSpalte <> ModuleDerReihe.Count - 1 Then
                AbstaendePruefen = True
              Else
                AbstaendePruefen = False
              End If

              If AbstaendePruefen Then
                If Modul.StatusAbstandKumunliert.Contains(EnumStatusAbstaende.Groesser5Meter) Then

                  ' These two Eck rules can both fire and are not exclusive of the >5 m top-gap
                  ' block below, which may still overwrite Bereich.
                  If (Modul.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter OrElse Modul.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter) AndAlso Modul.StatusAbstandOben = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Modul.Bereich = BasisGestellZenlalio.Bereich.Eck
                  End If

                  If Modul.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter AndAlso (Modul.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse Modul.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter) Then
                    Modul.Bereich = BasisGestellZenlalio.Bereich.Eck
                  End If

                  ' With a top gap over 5 m, a side gap over 5 m starts a separately treated zone
                  ' instead of setting Bereich directly. Modules flagged IstGesondertBehandelt
                  ' start no zone.
                  If Modul.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter Then

                    'Gesonderten Bereich nach rechts vermerken
                    If Modul.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter AndAlso Not Modul.IstGesondertBehandelt Then
                      ' Zone boundaries start at the module itself and are extended by the scan.
                      ' Example: current module at X 0 and a right neighbour at 1.7 whose top gap
                      ' is also over 5 m, followed by one that is not, gives End 1.7.
                      Dim BereichReihe As Double = Modul.ReihenPosition
                      Dim BereichStart As Double = Modul.SpaltenPosition
                      Dim BereichEnde As Double = Modul.PositionX
                      Dim ReiheRechts As List(Of PVModul) = ModulReihen.Values.ElementAtOrDefault(AufReihe)
                      ' The scan starts right of the current module and ends at the first TRICF
                      ' module whose top gap is not over 5 m. Non-TRICF modules are passed over
                      ' without ending the zone.
                      For IndexRechts As Integer = AufSpalte + 1 To ReiheRechts.Count - 1
                        Dim ModulRechts As PVModulTRICF = TryCast(ReiheRechts(IndexRechts), PVModulTRICF)
                        If ModulRechts IsNot Nothing Then
                          If ModulRechts.StatusAbstandOben <> EnumStatusAbstaende.Groesser5Meter Then
                            Exit For
                          End If
                          BereichEnde = ModulRechts.PositionX
                        End If
                      Next IndexRechts
                      ' GesondertenBereichVermerken also receives the list collected so far. The
                      ' returned pair's Boolean flags mark the direction, here (True, False) for
                      ' rightwards, and are handed unchanged to GesondertenBereichSetzen at the
                      ' end.
                      GesonderteBereiche.Add(GesondertenBereichVermerken(GesonderteBereiche, BereichReihe, BereichStart, BereichEnde, True, False))
                    End If

                    'Gesonderten Bereich nach links vermerken
                    If Modul.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso Not Modul.IstGesondertBehandelt Then
                      ' Mirror of the rightward case: End stays at the module's own X and Start
                      ' moves left.
                      Dim BereichLinksReihe As Double = Modul.ReihenPosition
                      Dim BereichLinksStart As Double = Modul.SpaltenPosition
                      Dim BereichLinksEnde As Double = Modul.PositionX
                      Dim ReiheLinks As List(Of PVModul) = ModulReihen.Values.ElementAtOrDefault(AufReihe)
                      ' The scan runs from the module left of the current one towards the start of the row,
                      ' with the same stop rule as the rightward scan.
                      For IndexLinks As Integer = AufSpalte - 1 To 0 Step -1
                        Dim ModulLinks As PVModulTRICF = TryCast(ReiheLinks(IndexLinks), PVModulTRICF)
                        If ModulLinks IsNot Nothing Then
                          If ModulLinks.StatusAbstandOben <> EnumStatusAbstaende.Groesser5Meter Then
                            Exit For
                          End If
                          BereichLinksStart = ModulLinks.PositionX
                        End If
                      Next IndexLinks
                      ' The flags (False, True) mark this zone as leftwards.
                      GesonderteBereiche.Add(GesondertenBereichVermerken(GesonderteBereiche, BereichLinksReihe, BereichLinksStart, BereichLinksEnde, False, True))
                    End If

                    ' Compares the side statuses by their underlying enum values. When both are
                    ' below 4 and the module is not separately treated, it becomes Stoer,
                    ' overriding any Eck set above.
                    If Modul.StatusAbstandRechts < 4 AndAlso Modul.StatusAbstandLinks < 4 AndAlso Not Modul.IstGesondertBehandelt Then
                      Modul.Bereich = BasisGestellZenlalio.Bereich.Stoer
                    End If

                  ElseIf Modul.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter Then
                    vermerkeAbstand(Modul)
                    ' Marks each TRICF neighbour on the open side as Stoer; other module types in
                    ' the list are ignored.
                    For Each Nachbar As PVModul In Modul.RechteNachbarn
                      Dim NachbarTRICF As PVModulTRICF = TryCast(Nachbar, PVModulTRICF)
                      If NachbarTRICF IsNot Nothing Then
                        NachbarTRICF.Bereich = BasisGestellZenlalio.Bereich.Stoer
                      End If
                    Next Nachbar

                  ElseIf Modul.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter Then
                    vermerkeAbstand(Modul)
                    For Each Nachbar As PVModul In Modul.LinkeNachbarn
                      Dim NachbarTRICF As PVModulTRICF = TryCast(Nachbar, PVModulTRICF)
                      If NachbarTRICF IsNot Nothing Then
                        NachbarTRICF.Bereich = BasisGestellZenlalio.Bereich.Stoer
                      End If
                    Next Nachbar

                  ElseIf Modul.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    ' A 1–5 m side gap without the larger-gap cases only records the gap; Bereich
                    ' is left as is.
                    vermerkeAbstand(Modul)

                  ElseIf Modul.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    vermerkeAbstand(Modul)
                  End If

                ElseIf Modul.StatusAbstandKumunliert.Contains(EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter) Then

                  ' A 1–5 m top gap gives Eck if either side is 1–5 m, below 1 m or equal to the
                  ' module unit dimension, and Stoer otherwise.
                  If Modul.StatusAbstandOben = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    If Modul.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse
                       Modul.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse
                       Modul.StatusAbstandRechts = EnumStatusAbstaende.Kleiner1Meter OrElse
                       Modul.StatusAbstandLinks = EnumStatusAbstaende.Kleiner1Meter OrElse
                       Modul.StatusAbstandRechts = EnumStatusAbstaende.GleichModulEinheitAbmessung OrElse
                       Modul.StatusAbstandLinks = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
                      Modul.Bereich = BasisGestellZenlalio.Bereich.Eck
                    Else
                      Modul.Bereich = BasisGestellZenlalio.Bereich.Stoer
                    End If
                  End If

                  ' A side gap of 1–5 m is only recorded when both top and bottom are Normal,
                  ' below 1 m or equal to the unit dimension. The right and left blocks are
                  ' independent, so both sides can be recorded for one module.
                  If Modul.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter AndAlso
                     (Modul.StatusAbstandOben = EnumStatusAbstaende.Normal OrElse Modul.StatusAbstandOben = EnumStatusAbstaende.Kleiner1Meter OrElse Modul.StatusAbstandOben = EnumStatusAbstaende.GleichModulEinheitAbmessung) AndAlso
                     (Modul.StatusAbstandUnten = EnumStatusAbstaende.Normal OrElse Modul.StatusAbstandUnten = EnumStatusAbstaende.Kleiner1Meter OrElse Modul.StatusAbstandUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung) Then
                    vermerkeAbstand(Modul)
                  End If

                  If Modul.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter AndAlso
                     (Modul.StatusAbstandOben = EnumStatusAbstaende.Normal OrElse Modul.StatusAbstandOben = EnumStatusAbstaende.Kleiner1Meter OrElse Modul.StatusAbstandOben = EnumStatusAbstaende.GleichModulEinheitAbmessung) AndAlso
                     (Modul.StatusAbstandUnten = EnumStatusAbstaende.Normal OrElse Modul.StatusAbstandUnten = EnumStatusAbstaende.Kleiner1Meter OrElse Modul.StatusAbstandUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung) Then
                    vermerkeAbstand(Modul)
                  End If

                End If
              End If

              'Eck-, Rand- und Störbereiche aus den Matrizen übernehmen
              matrixGelberEck = getMatrixGelberEckbereich(DesignModulfeldDaten, True, True)
              ' Order matters: the blue matrix is built from the yellow one, and the red from
              ' both.
              matrixBlauerRand = getMatrixBlauerRandbereich(DesignModulfeldDaten, matrixGelberEck, True, True)
              matrixRoterRand = getMatrixRoterRandbereich(DesignModulfeldDaten, matrixGelberEck, matrixBlauerRand, True, True)

              ' Priority is Eck, then Rand, then Stoer. A hit overrides whatever the gap rules
              ' set, while a module in no matrix keeps its earlier Bereich.
              If matrixGelberEck.ContainsKey(DesignModulfeldDaten.IndexReihe) AndAlso matrixGelberEck(DesignModulfeldDaten.IndexReihe).Contains(DesignModulfeldDaten.IndexSpalte) Then
                Modul.Bereich = BasisGestellZenlalio.Bereich.Eck
              ElseIf matrixBlauerRand.ContainsKey(DesignModulfeldDaten.IndexReihe) AndAlso matrixBlauerRand(DesignModulfeldDaten.IndexReihe).Contains(DesignModulfeldDaten.IndexSpalte) Then
                Modul.Bereich = BasisGestellZenlalio.Bereich.Rand
              ElseIf matrixRoterRand.ContainsKey(DesignModulfeldDaten.IndexReihe) AndAlso matrixRoterRand(DesignModulfeldDaten.IndexReihe).Contains(DesignModulfeldDaten.IndexSpalte) Then
                Modul.Bereich = BasisGestellZenlalio.Bereich.Stoer
              End If

              ' Point takes the column as X and the row as Y, both as the row-local 1-based
              ' indices computed above.
              Dim Rasterposition As New Point(DesignModulfeldDaten.IndexSpalte, DesignModulfeldDaten.IndexReihe)
              setzeModulInRaster(Rasterposition, Modul.Ausrichtung, Modul.ModulID)
            End If
          End If
        Next AufSpalte
      Next AufReihe

      'Gesonderte Bereiche setzen
      For Each GesonderterBereich As KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean)) In GesonderteBereiche
        ' Runs only after the loop, so each separately treated zone is applied after every
        ' module's matrix-based zone has been assigned.
        GesondertenBereichSetzen(GesonderterBereich.Key, GesonderterBereich.Value.Item1, GesonderterBereich.Value.Item2)
      Next GesonderterBereich
    End Sub
#End Region

  End Class
End Namespace
