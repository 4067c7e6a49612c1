' Holds colour presets for the edge zones of a grid of solar-module cells and writes them into
' AuflastData.ArrayModule, a two-dimensional array indexed by row, then column.
' GetFarbVoreinstellungen_nurNordwinde turns a colour key into a list of offset entries.
' UebertrageFarbVoreinstellungen_nurNordwinde or UebertrageFarbVoreinstellungen_AluGrid100
' resolves each entry against the array's upper bounds, mirrors it and merges the colours.
' UebertrageFarbVoreinstellungen_Wiederholungen_nurNordwinde then repeats one reference row and
' one reference column over the interior, copying whatever they hold at call time.
' SetColors_InaktiveModule marks excluded cells, whose names follow GetControlNameFormat and are
' parsed back by GetReihenUndSpaltenIndex.
Imports Calnovia.Globals

''' <summary>
''' Every member is Public and the module declares no fields of its own. All state that is read or
''' written lives in AuflastData (ArrayModule, SchluesselFarbgebung, Profil,
''' lstAusgeschlosseneModule), so each result depends on that object's contents at the moment of the
''' call.
''' </summary>
Module Funktionen_Auflast

    ''' <summary>
    ''' Die Farben der randnahen Module sind in Abhängigkeit des gewählten Profils (z.B. AluLight, AluGrid100)
    ''' und der ausgewählten Basis-Farbgebung (z.B. ohneWindsafe_ab10Grad_kleiner20cm) 
    ''' </summary>
    Public Function GetFarbVoreinstellungen_nurNordwinde(ByVal par_SchluesselFarbgebung As enumSchluesselFarbgebung) _
        As List(Of Solarmodul_FarbVoreinstellung)

        ' A new list is built on every call, so callers may change or discard it freely. If
        ' par_SchluesselFarbgebung matches none of the cases below, nothing is added and the list
        ' comes back empty. Both transfer methods then loop zero times and the grid keeps its
        ' colours.
        Dim lstFarbVoreinstellungen As New List(Of Solarmodul_FarbVoreinstellung)

        ' Inside the With block each bare .Add appends to lstFarbVoreinstellungen. List.Add never
        ' replaces an element, so an offset repeated across the edge groups below stays in the
        ' list once per repetition. Each copy is applied separately by the transfer methods.
        With lstFarbVoreinstellungen

            ' Each case is a fixed table, and there is no Case Else. The transfer methods read
            ' five values from every entry: OffsetVonReihenindexMin, OffsetVonReihenindexMax,
            ' OffsetVonSpaltenindexMin, OffsetVonSpaltenindexMax and Farbe. A -9999 in a Min field
            ' makes them count back from the upper bound using the Max field instead. The
            ' Solarmodul_FarbVoreinstellung constructor decides which argument fills which field,
            ' so the case comments below speak of first to fourth argument.
            Select Case par_SchluesselFarbgebung
                ' The first-argument entries run over first values 0 to 6 and third values 0 to 2,
                ' narrowing to one entry at first value 6. The second-argument entries cover
                ' second value 0 with third values up to 8, and second values 1 to 4 with shorter
                ' runs. Several offsets are added more than once with different colours: first
                ' value 0 with third value 0 is added as Gelb here and as Blau again under
                ' Ostkante.
                Case enumSchluesselFarbgebung.ohneWindsafe_ab10Grad_AttikaKleiner50cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Rot))

                    ' For first values 1 to 3 the run over third values 0 to 2 is Blau, Blau, Rot.
                    ' First value 0, just above, starts the same run with Gelb instead of Blau.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))

                    ' First value 4 is the first run in this block made only of Rot. The runs then
                    ' shorten to two entries for first value 5 and one for first value 6, giving a
                    ' stepped edge.
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    ' These entries have -9999 in the first argument and a number in the second,
                    ' the opposite form to the block above, and every colour is Rot. Second value
                    ' 0 spans third values 0 to 7, second value 1 spans 0 and 1, and second values
                    ' 2 to 4 have only third value 0.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Blau))
                    ' These repeat offsets of the first block of this case: first values 0 to 6
                    ' with third value 0. First value 0 was added there as Gelb and is added here
                    ' as Blau. Both entries stay in the list and are applied one after the other,
                    ' each merged through Math.Min in UebertrageFarbVoreinstellungen_nurNordwinde.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' This block repeats the Westkante block above and adds one extra entry,
                    ' second value 0 with third value 8. All entries are Rot, so apart from that
                    ' last offset it only makes the list longer.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 8, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))


                ' Unlike the previous key, no entry here has first value 0, and all colours are
                ' Blau or Rot. The first block covers first values 1 to 6. The block under
                ' Westkante also uses the first argument (first values 2 to 7, third value 0).
                ' Only the block under Ostkante uses the second argument (second values 0 to 3,
                ' third value 0).
                Case enumSchluesselFarbgebung.ohneWindsafe_ab10Grad_AttikaKleiner100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Blau))
                    ' For first values 1 to 3 the run over third values 0 to 2 is Blau, Blau, Rot.
                    ' First value 4 turns all three Rot, and first values 5 and 6 keep only third
                    ' values 0 and 1.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' These repeat third value 0 for first values 2 to 6, which the block above
                    ' already set, all in Rot; only first value 7 is a new offset. For first
                    ' values 2 and 3 the earlier entry was Blau, so those cells receive both a
                    ' Blau and a Rot entry.
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    ' These are the only second-argument entries of this key: second values 0 to 3
                    ' with third value 0, all Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))

                ' Every entry of this key is Rot. The first-argument entries start at third value
                ' 1 for first values 1 to 3 and at third value 0 for first values 4 and 5. The set
                ' equals the mitWindsafe_ab10Grad_AttikaAb100cm table further down, except that
                ' the later table has one extra entry at first value 6. Editing one table does not
                ' change the other.
                Case enumSchluesselFarbgebung.ohneWindsafe_ab10Grad_AttikaAb100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Rot))
                    ' First value 3 reaches third value 4, one step further than first values 1
                    ' and 2. The runs then fall back to three entries for first value 4 and two
                    ' for first value 5.
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' First values 4 and 5 with third value 0 already appear in the block above,
                    ' so first value 3 at third value 0 is the only new offset here.
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))

                ' This key has the largest first-argument range of the ohneWindsafe keys: first
                ' values 0 to 10. It has a first block, a Westkante block in second-argument form,
                ' an Ostkante block back in first-argument form, and an unlabelled second-argument
                ' block at the end.
                Case enumSchluesselFarbgebung.ohneWindsafe_kleiner10Grad_AttikaKleiner50cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))

                    ' From first value 1 the runs grow: five entries for first value 1 and six for
                    ' first values 2 to 4. First values 1 to 3 start with two Gelb, and first
                    ' value 4 starts with four Blau, before each run ends in Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 5, -9999, enumColorsBelegung.Rot))

                    ' First values 5 to 8 each get Rot at third values 0 to 2, and first values 9
                    ' and 10 only at 0 and 1. No Gelb or Blau appears past first value 4 in this
                    ' block.
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(10, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(10, -9999, 1, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))

                    ' In this block only second value 0 contains Blau: Rot at third value 0, Blau
                    ' at 1 to 4, and Rot at 5 to 7. Second values 1 to 7 each get Rot at third
                    ' values 0 and 1.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 1, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' The Ostkante entries use the first argument again: one Rot for first value
                    ' 2, two for first value 3, and three each for first values 4 to 10. Many
                    ' repeat offsets that the first block gave Gelb or Blau; for example, first
                    ' value 2 with third value 0 was Gelb there.
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(10, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(10, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(10, -9999, 2, -9999, enumColorsBelegung.Rot))

                    ' This block overlaps the Westkante block. Second value 0 with third value 0
                    ' is Rot again and third values 1 to 4 are Blau again. Third values 5 to 8 are
                    ' now Blau, where Westkante had Rot for 5 to 7. Second values 1 to 7 now reach
                    ' third value 2.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 8, -9999, enumColorsBelegung.Blau))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 2, -9999, enumColorsBelegung.Rot))

                ' The first-argument table starts with a single entry at first value 1, third
                ' value 4. It continues with runs of six or seven entries for first values 2 to 4
                ' and four Rot entries for first values 5 and 6. Besides the Westkante and
                ' Ostkante blocks, this key has a third group under Nordkante, again in
                ' second-argument form.
                Case enumSchluesselFarbgebung.ohneWindsafe_kleiner10Grad_AttikaKleiner100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))

                    ' First value 2 is Rot, three Blau, then two Rot over third values 0 to 5.
                    ' First value 3 carries the only Gelb entries of this key, at third values 0
                    ' and 1.
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 5, -9999, enumColorsBelegung.Rot))


                    ' First value 4 has the longest first-argument run of this key: six Blau at
                    ' third values 0 to 5 and Rot at 6. First values 5 and 6 then each get Rot at
                    ' third values 0 to 3.
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 5, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 6, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 3, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))

                    ' After two Rot entries, the run for second value 0 switches to Blau for third
                    ' values 2 to 5.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Blau))

                    ' Second value 1 is Rot over third values 0 to 5. Second value 2 has Blau
                    ' again at third values 2 to 4, and second values 3 to 6 are Rot at third
                    ' values 0 to 3.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 4, -9999, enumColorsBelegung.Blau))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 3, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' These first-argument entries mostly repeat offsets of the first block. First
                    ' value 3 with third value 0 is Blau here but Gelb there. First value 4 with
                    ' third values 0 to 2 is Rot here but Blau there.
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Nordkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    ' The Nordkante entries start one third value later for each second value.
                    ' Second value 0 starts at third value 0 (one Rot, then seven Blau up to 7).
                    ' Second value 1 starts at third value 1 and second value 2 at third value 2,
                    ' both Rot up to third value 7.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Blau))

                    ' Second value 1 at third values 1 to 5 was already Rot in the Westkante
                    ' block. Second value 2 at third values 2 to 4 was Blau there and is Rot here.
                    ' Both sets of entries stay in the list.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 7, -9999, enumColorsBelegung.Rot))

                ' The first-argument table runs from first value 2 to 9. Here Gelb sits inside the
                ' runs rather than at their start: first value 3 has Gelb at third values 1 to 3,
                ' and first value 4 at third values 2 and 3. First values 7 to 9 share one pattern
                ' that starts at third value 1.
                Case enumSchluesselFarbgebung.ohneWindsafe_kleiner10Grad_AttikaAb100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))


                    ' First value 3 starts and ends with Rot around three Gelb and one Blau. First
                    ' value 4 has Blau on both sides of its Gelb pair, then a final Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 5, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 6, -9999, enumColorsBelegung.Rot))

                    ' First values 5 and 6 are Rot over third values 0 to 5. First values 7 to 9
                    ' each repeat Rot, Blau, Blau, Blau, Rot over third values 1 to 5 and have no
                    ' entry at third value 0.
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 5, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))

                    ' Second value 0 gets Rot, Rot, Blau, Rot, Rot over third values 1 to 5. The
                    ' two entries after it add third values 1 and 2 again in Rot, so those offsets
                    ' occur twice with the same colour.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))

                    ' Second value 1 with third value 2 was already added in Rot at the top of
                    ' this block. Second value 2 then covers third values 2 to 7, and second value
                    ' 3 only third value 2.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))

                    ' Nordkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))

                    ' Nordkante for this key is three single Rot entries at third value 1, for
                    ' second values 4, 5 and 6.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))

                ' The first-argument side is long at first value 0 (third values 0 to 8) and short
                ' elsewhere. First value 1 has four entries, first value 2 three, first values 3
                ' to 5 two each, and first value 6 one. Westkante is a single second-argument run
                ' of Rot. Ostkante repeats first values 0 to 4 with other colours, then adds a
                ' second run at second value 0.
                Case enumSchluesselFarbgebung.mitWindsafe_ab10Grad_AttikaKleiner50cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    ' First value 0 starts with three Gelb, then one Blau and five Rot up to third
                    ' value 8.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 8, -9999, enumColorsBelegung.Rot))

                    ' First values 1 and 2 still start with Gelb. From first value 3 each run is
                    ' Blau at third value 0 and Rot at 1, and first value 6 has only Rot at third
                    ' value 0.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    ' Westkante here is second value 0 over third values 0 to 8, all Rot, with
                    ' nothing for higher second values.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 8, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    ' These repeat first value 0 at third values 0 to 5 and make third values 2 to
                    ' 5 Blau. The first block had Gelb at 2, Blau at 3, and Rot at 4 and 5. First
                    ' value 1 is now Blau, then Rot up to third value 5.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Blau))

                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))

                    ' First value 2 with third value 0 is Blau here but was Gelb in the first
                    ' block. First values 3 and 4 with third value 0 are Rot here but were Blau
                    ' there.
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Second value 0 over third values 0 to 5 in Rot is a subset of the Westkante
                    ' run above, so these entries only add repeats.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))

                ' This key follows the same layout as ohneWindsafe_ab10Grad_AttikaKleiner100cm. It
                ' has first-argument entries starting at first value 1, a Westkante block still in
                ' first-argument form at third value 0, and an Ostkante block of second values at
                ' third value 0. The details differ: first value 1 with third value 0 is Rot here
                ' and Blau there, and the ranges reach first value 8 and second value 4.
                Case enumSchluesselFarbgebung.mitWindsafe_ab10Grad_AttikaKleiner100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' First value 1 is Rot, Blau, Rot over third values 0 to 2, first value 2 is
                    ' Blau, Blau, Rot, and first value 3 is Blau, Rot, Rot. After that only Rot
                    ' follows, one entry fewer per step down to first value 6, and first value 7
                    ' has a single entry.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' These add Rot at third value 0 for first values 2 to 8. For first values 2
                    ' and 3 the block above gave that offset Blau.
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    ' Second values 0 to 4 with third value 0, all Rot; these are the only
                    ' second-argument entries of this key.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))


                ' These are the same entries as ohneWindsafe_ab10Grad_AttikaAb100cm plus first
                ' value 6 with third value 0. Every entry is Rot.
                Case enumSchluesselFarbgebung.mitWindsafe_ab10Grad_AttikaAb100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' First values 4 and 5 with third value 0 are already in the block above, so
                    ' first value 3 at third value 0 is the only new offset.
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))

                ' This key has four blocks. The first-argument table has Gelb at the start of
                ' first values 0 to 3. Westkante covers second values 0 and 1. Ostkante is back in
                ' first-argument form and reaches third value 9. Nordkante covers second values 0
                ' to 7 with two entries each.
                Case enumSchluesselFarbgebung.mitWindsafe_kleiner10Grad_AttikaKleiner50cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    ' First value 0 runs over third values 0 to 8 as two Gelb, two Blau and five
                    ' Rot. First value 1 is Gelb, Gelb, Blau, Rot, Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 8, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))

                    ' First values 2 and 3 get only Gelb at third values 0 and 1. First values 4
                    ' to 7 get a single Rot at third value 0, and no Blau follows them in this
                    ' block.
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Gelb))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Gelb))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Gelb))
                    ' Second value 0 starts with Gelb and Blau, then Rot up to third value 8.
                    ' Second value 1 is Rot for third values 0 to 5.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 8, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Rot))
                    ' These revisit first value 0 from third value 1 to 9 and mostly give Rot
                    ' where the first block had Gelb or Blau. Third value 1 was Gelb there and is
                    ' Rot here, third value 2 is Blau in both, and third value 9 is new.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 8, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 9, -9999, enumColorsBelegung.Rot))

                    ' First value 1 at third values 0 and 1 is Rot here and Gelb in the first
                    ' block. First values 2 and 3 start with Blau where the first block had Gelb.
                    ' First values 4 to 7 get two or three Rot entries instead of one.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))

                    ' Nordkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Blau))
                    ' Every Nordkante entry except second value 0 with third value 0 (Blau) is
                    ' Rot. They cover third values 0 and 1 for second values 0 to 7. Second value
                    ' 0 with third value 0 was Gelb in the Westkante block.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 1, -9999, enumColorsBelegung.Rot))


                ' First value 0 runs Blau, Blau, Gelb, so here Gelb follows Blau within a run.
                ' First values 1 to 8 follow with runs of three to seven entries. Then come a
                ' Westkante block in second-argument form, a Nordkante block in first-argument
                ' form and an Ostkante block in second-argument form.
                Case enumSchluesselFarbgebung.mitWindsafe_kleiner10Grad_AttikaKleiner100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Blau))

                    ' First value 1 starts with three Gelb, then Blau and three Rot. First value 2
                    ' is four Blau and a Rot. First value 3 carries the last Gelb of this block,
                    ' at third value 0.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Rot))

                    ' From first value 4 the runs shrink: six entries for first value 4, five for
                    ' 5, four for 6 and 7, and three for 8. From here on, only the first two
                    ' entries of first value 4 are Blau.
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 2, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Blau))
                    ' Second value 0 is Blau, Blau, Rot over third values 0 to 2. Second values 1
                    ' to 4 are Rot over the same three third values.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))


                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))


                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))

                    ' Nordkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Blau))
                    ' Nordkante here uses the first argument and overlaps the first block. First
                    ' value 0 with third value 2 was Gelb there and is Blau here. Third values 3
                    ' to 6 go from Blau to Rot, and third value 7 is new.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))

                    ' First value 1 is Rot over third values 0 to 7, adding Rot where the first
                    ' block had three Gelb and one Blau. First values 2 to 8 then get two or three
                    ' Rot entries each.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 2, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))

                    ' Ostkante here has second value 0 only at third value 1, second value 1 at
                    ' third values 0 and 1, and second values 2 to 4 at third values 0 to 2, all
                    ' Rot. Second value 0 with third value 1 was Blau in the Westkante block.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))


                ' The first-argument side reaches first value 6. For first values 3 and 4, Blau
                ' sits between Rot entries; first value 4, for example, reads Blau, Blau, Rot,
                ' Blau, Rot. Westkante runs to second value 9, Nordkante runs to first value 6
                ' again, and an unlabelled second-argument block closes the case.
                Case enumSchluesselFarbgebung.mitWindsafe_kleiner10Grad_AttikaAb100cm

                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))

                    ' First value 1 is Gelb, Blau, then Rot up to third value 6. First value 2 is
                    ' Rot over third values 0 to 6.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 6, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 4, -9999, enumColorsBelegung.Rot))


                    ' First value 5 has no entry at third value 0, and first value 6 starts at
                    ' third value 2. So lower third values for these first values get no entry
                    ' from this block.
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 3, -9999, enumColorsBelegung.Blau))


                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 3, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    ' Second value 0 covers third values 1 to 4, second values 1 and 2 cover 2 to
                    ' 4, and second values 3 to 9 cover 2 and 3, all Rot. No entry in this block
                    ' has third value 0.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 8, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 8, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 9, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 9, 3, -9999, enumColorsBelegung.Rot))

                    ' Nordkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' Nordkante uses the first argument. First value 0 gets Rot over third values
                    ' 0 to 7, which adds Rot entries at offsets the first block gave Gelb and
                    ' Blau.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))

                    ' First value 1 starts at third value 1 with Blau. First values 2, 3, 4 and 6
                    ' have Rot at third values 1 and 2, and first value 5 also at third value 0.
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))


                    ' This unlabelled block is in second-argument form: second value 0 only at
                    ' third value 1, and second values 1 to 9 at third values 0 and 1, all Rot.
                    ' Together with Westkante, second values 3 to 9 end up with entries at third
                    ' values 0 to 3.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 8, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 8, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 9, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 9, 1, -9999, enumColorsBelegung.Rot))


                ' Every AluLight entry has a number in the first argument and -9999 in the second.
                ' The first block's runs shorten as the first value grows: nine entries for first
                ' value 0, seven for 1, then six, five, four, three each for first values 5 to 7,
                ' two for 8 and one for 9.
                Case enumSchluesselFarbgebung.AluLight
                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    ' First value 0 is three Gelb, two Blau and four Rot over third values 0 to 8.
                    ' First value 1 is Gelb, two Blau and four Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 8, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))

                    ' First values 2 to 5 start with Blau (three, three, two and two entries)
                    ' before Rot. From first value 6 only Rot remains.
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 5, -9999, enumColorsBelegung.Rot))


                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))


                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' The Westkante block repeats first values 0 and 1 over third values 0 to 9 in
                    ' Rot. This adds third value 9 for first value 0 and third values 7 to 9 for
                    ' first value 1. The two final entries are first values 2 and 4 with third
                    ' value 0; first value 3 gets no entry in this block.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 8, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 9, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 7, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 8, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 9, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Rot))

                ' Every entry of this key has -9999 in the first argument and a number in the
                ' second. Some entries also have -9999 in the third argument and a number in the
                ' fourth: in the first block from second value 2 on, and in the Westkante block
                ' from second value 1 on. No other case in this method uses that form.
                Case enumSchluesselFarbgebung.AluGrid100_AttikaKleiner50cm
                    ' Ecken und südliche Kante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Blau))
                    ' Second value 0 is Blau over third values 0 to 7. The next eight entries add
                    ' the same offsets again, with Gelb at third values 0 and 1.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Blau))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Blau))

                    ' Second value 1 is Gelb, Blau, then Rot up to third value 7. Second values 2
                    ' to 6 start with Blau at third value 0, and second value 7 starts with Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))
                    ' This entry and the ones like it below have -9999 in the third argument and 0
                    ' in the fourth. They add Rot for second values 2 to 7 through the other
                    ' column field.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, -9999, 0, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Gelb))
                    ' Westkante repeats second value 0: Gelb at third value 0, Blau at 1 and 2,
                    ' and Rot from 3 to 7. Compared with the Blau and Gelb entries above, third
                    ' values 3 to 7 now also have a Rot entry.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))

                    ' Second value 1 gets Gelb at third value 0, Rot at 1 to 6, and Rot through
                    ' the fourth argument at 0 and 1. Second values 2 to 7 each get one
                    ' third-argument entry at 0 (Blau for 2 and 3, Rot from 4 on) and one
                    ' fourth-argument entry at 0.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Gelb))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, -9999, 0, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, -9999, 1, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, -9999, 0, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, -9999, 0, enumColorsBelegung.Rot))


                ' This key uses both argument forms. First-argument entries cover first values 0
                ' to 9, with Blau only at the start of runs. Westkante covers second values 0 to
                ' 4. Ostkante revisits first value 0, then adds a second-argument block that ends
                ' with single entries at third value 1 for second values 2 to 9.
                Case enumSchluesselFarbgebung.AluGrid100_AttikaKleiner100cm

                    ' Ecken und Südkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Blau))
                    ' First value 0 is Blau at third values 0 and 1, then Rot up to 7. First
                    ' values 1 to 5 each start with one Blau at third value 0, then Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))

                    ' From first value 6 no Blau remains. The runs shrink from three entries to
                    ' two for first values 7 and 8 and one for first value 9.
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 0, -9999, enumColorsBelegung.Rot))


                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    ' Second value 0 is Rot over third values 0 to 6. Second value 1 has Blau in
                    ' the middle of its run at third values 2 and 3, and second value 2 at 1 to 3.
                    ' Second value 3 is Rot over 0 to 4, and second value 4 starts at third value
                    ' 1.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 4, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' First value 0 is added again over third values 0 to 7, now all Rot,
                    ' alongside the Blau entries of the first block at third values 0 and 1.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))

                    ' Second value 0 is added again over third values 0 to 7 in Rot, which extends
                    ' the Westkante run by third value 7. Second value 1 gets Rot at third values
                    ' 1 to 3, including 2 and 3 where Westkante set Blau.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))

                    ' Second values 2 to 9 each get one Rot entry at third value 1. Second values
                    ' 5 to 9 have no other entry in this key.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 8, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 9, 1, -9999, enumColorsBelegung.Rot))

                ' This key has the same layout as the Kleiner100cm key with longer ranges. First
                ' values run from 0 to 11, every run from first value 0 to 7 starts with Blau, and
                ' a final second-argument column of Rot at third value 2 runs to second value 11.
                Case enumSchluesselFarbgebung.AluGrid100_AttikaAb100cm

                    ' Ecken und Südkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Blau))
                    ' First value 0 is three Blau, then Rot up to third value 7. First values 1 to
                    ' 3 are one Blau, then Rot up to 7. First values 4 to 7 are one Blau followed
                    ' by two or three Rot.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(2, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(3, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(4, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(5, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(6, -9999, 3, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 0, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(7, -9999, 2, -9999, enumColorsBelegung.Rot))

                    ' From first value 8 on there is only Rot: three entries for 8, two for 9 and
                    ' 10, and one for 11.
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(8, -9999, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(9, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(10, -9999, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(10, -9999, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(11, -9999, 0, -9999, enumColorsBelegung.Rot))

                    ' Westkante
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    ' Second value 0 has entries only at third values 0 and 1, and second value 1
                    ' is Rot at 0 to 6. Second values 2 and 3 carry this block's Blau entries.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 6, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 1, -9999, enumColorsBelegung.Rot))
                    ' Second value 2 has Blau at third values 2 and 3, and second value 3 at 1 to
                    ' 3, both with Rot around them. Second values 4 and 5 add Rot further in,
                    ' starting at third values 1 and 3.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 1, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 3, -9999, enumColorsBelegung.Blau))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 5, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 4, -9999, enumColorsBelegung.Rot))

                    ' Ostkante
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 0, -9999, enumColorsBelegung.Rot))
                    ' Ostkante revisits first value 0 at third values 0 to 7 and first value 1 at
                    ' 1 to 7, all Rot. For first value 0 these sit alongside the three Blau
                    ' entries of the first block.
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(0, -9999, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(1, -9999, 7, -9999, enumColorsBelegung.Rot))

                    ' Second value 0 is added again over third values 0 to 7, and second value 1
                    ' at 2 to 4. Then each second value from 2 to 11 gets one Rot entry at third
                    ' value 2.
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 0, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 1, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 4, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 5, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 6, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 0, 7, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 3, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 1, 4, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 2, 2, -9999, enumColorsBelegung.Rot))

                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 3, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 4, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 5, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 6, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 7, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 8, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 9, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 10, 2, -9999, enumColorsBelegung.Rot))
                    .Add(New Solarmodul_FarbVoreinstellung(-9999, 11, 2, -9999, enumColorsBelegung.Rot))

            End Select

        End With

        ' The list keeps the order in which entries were added, and the transfer methods apply
        ' them in that order.
        Return lstFarbVoreinstellungen

    End Function

    ''' <summary>
    ''' Params: "SplitContainerAluGrid100_0_0"
    ''' Returns {0, 0}
    ''' </summary>
    Public Function GetReihenUndSpaltenIndex(ByVal par_ControlName As String) As Integer()

        ' idx(1) declares two elements in VB, indexes 0 and 1. The name is split on '_' and tokens
        ' 1 and 2 are read, so the prefix must not contain an underscore. "pnlModul_3_5" gives {3,
        ' 5}, but "pnl_Modul_3_5" would hand "Modul" to CInt.
        Dim idx(1) As Integer

        ' Split on "SplitContainerAluGrid100_2_11" yields three tokens. Tokens after index 2 are
        ' ignored, so "x_1_2_extra" still gives {1, 2}.
        Dim sTokens() As String = par_ControlName.Split("_"c)

        ' CInt throws InvalidCastException on text it cannot convert to a number. A name with
        ' fewer than two underscores makes sTokens(1) or sTokens(2) throw
        ' IndexOutOfRangeException. Neither exception is caught here.
        idx(0) = CInt(sTokens(1))
        idx(1) = CInt(sTokens(2))

        ' The indices are not checked against the grid here; SetColors_InaktiveModule runs
        ' IsValidModul on them before using them.
        Return idx

    End Function

    ''' <summary>
    ''' Writes every preset entry into AuflastData.ArrayModule, mirroring across columns only. Each
    ''' entry writes one cell plus the cell in the same row at the mirrored column index. The row is
    ''' the Min offset counted from index 0, or, when that is -9999, the Max offset counted back
    ''' from the last row.
    ''' </summary>
    Public Sub UebertrageFarbVoreinstellungen_nurNordwinde(ByVal par_FarbModule As List(Of Solarmodul_FarbVoreinstellung))

        ' idxSpalteGegenueber mirrors idxSpalte across the column range as UpperBound(1) -
        ' idxSpalte. With UpperBound(1) = 11, column 2 pairs with 9 and column 0 pairs with 11.
        Dim idxReihe, idxSpalte, idxSpalteGegenueber As Integer
        Dim neueFarbe As enumColorsBelegung

        ' Entries are applied in list order. The mirrored cell is overwritten from the primary
        ' cell's value, so a later entry can change a cell that an earlier entry set as its
        ' primary cell.
        For Each fm As Solarmodul_FarbVoreinstellung In par_FarbModule
            With fm

                ' A -9999 in OffsetVonReihenindexMin selects the Max field, counted back from the
                ' last row: with UpperBound(0) = 14 and OffsetVonReihenindexMax = 1, the row is
                ' 13. If both row fields are -9999, the row becomes UpperBound(0) + 9999, and
                ' IsValidModul skips the entry.
                If (.OffsetVonReihenindexMin <> -9999) Then
                    idxReihe = .OffsetVonReihenindexMin
                Else
                    idxReihe = AuflastData.ArrayModule.GetUpperBound(0) - .OffsetVonReihenindexMax
                End If

                ' Both branches yield the same pair {c, UpperBound(1) - c}; they differ only in
                ' which one becomes idxSpalte. With UpperBound(1) = 11, OffsetVonSpaltenindexMin =
                ' 2 gives 2 and 9, and OffsetVonSpaltenindexMax = 2 gives 9 and 2.
                If (.OffsetVonSpaltenindexMin <> -9999) Then
                    idxSpalte = .OffsetVonSpaltenindexMin
                    ' Min offset 0 with UpperBound(1) = 11 pairs column 0 with column 11, the two
                    ' outer columns.
                    idxSpalteGegenueber = AuflastData.ArrayModule.GetUpperBound(1) - .OffsetVonSpaltenindexMin
                Else
                    idxSpalte = AuflastData.ArrayModule.GetUpperBound(1) - .OffsetVonSpaltenindexMax
                    idxSpalteGegenueber = .OffsetVonSpaltenindexMax
                End If

                ' Only the primary cell is checked. If idxSpalte lies in 0..UpperBound(1), so does
                ' UpperBound(1) - idxSpalte, so the mirrored write stays in range. Offsets larger
                ' than the grid, such as 10 with an upper bound of 5, give negative or too-large
                ' indices, and the entry is skipped.
                If (IsValidModul(idxReihe, idxSpalte) = False) Then Continue For

                ' Colours are compared by their integer enum values. The result is the smaller of
                ' the primary cell's current Farbe and the entry's Farbe, so an entry can only
                ' lower the primary cell. For example, current 3 with entry 1 gives 1, and current
                ' 1 with entry 3 keeps 1.
                neueFarbe = CType(Math.Min(CInt(AuflastData.ArrayModule(idxReihe, idxSpalte).Farbe), CInt(.Farbe)), enumColorsBelegung)

                ' The mirrored cell receives the value computed from the primary cell, not from
                ' its own current Farbe. When idxSpalte equals idxSpalteGegenueber (the middle
                ' column of an odd column count), both writes hit the same cell.
                AuflastData.ArrayModule(idxReihe, idxSpalte).Farbe = neueFarbe
                AuflastData.ArrayModule(idxReihe, idxSpalteGegenueber).Farbe = neueFarbe

                ' Anzeigefarbe of both cells is set to the new value, so any display colour they
                ' held before is replaced here.
                AuflastData.ArrayModule(idxReihe, idxSpalte).Anzeigefarbe = neueFarbe
                AuflastData.ArrayModule(idxReihe, idxSpalteGegenueber).Anzeigefarbe = neueFarbe

            End With
        Next fm

    End Sub

    ''' <summary>
    ''' Resolves offsets the same way as UebertrageFarbVoreinstellungen_nurNordwinde, but mirrors
    ''' rows too. Each entry addresses up to four cells: (row, col), (row, mirrored col), (mirrored
    ''' row, col) and (mirrored row, mirrored col). All four receive one common colour.
    ''' </summary>
    Public Sub UebertrageFarbVoreinstellungen_AluGrid100(ByVal par_FarbModule As List(Of Solarmodul_FarbVoreinstellung))

        Dim idxReihe, idxSpalte, idxReiheGegenueber, idxSpalteGegenueber As Integer
        Dim neueFarbe As enumColorsBelegung
        ' arrFarben(4) has five slots, 0 to 4: the current colours of the four cells plus the
        ' entry's colour. The array is reused across iterations, and every slot is rewritten
        ' before each use.
        Dim arrFarben(4) As Integer

        ' Entries are applied one after another in list order. A group of four cells named by
        ' several entries is recomputed once per entry, each time from its then-current colours.
        For Each fm As Solarmodul_FarbVoreinstellung In par_FarbModule
            With fm

                ' With UpperBound(0) = 9, OffsetVonReihenindexMin = -9999 and
                ' OffsetVonReihenindexMax = 2 give idxReihe 7 and idxReiheGegenueber 2.
                ' OffsetVonReihenindexMin = 2 gives the same pair the other way round. So an entry
                ' using the Min field and one using the Max field with the same number reach the
                ' same rows.
                If (.OffsetVonReihenindexMin <> -9999) Then
                    idxReihe = .OffsetVonReihenindexMin
                    idxReiheGegenueber = AuflastData.ArrayModule.GetUpperBound(0) - .OffsetVonReihenindexMin
                Else
                    idxReihe = AuflastData.ArrayModule.GetUpperBound(0) - .OffsetVonReihenindexMax
                    idxReiheGegenueber = .OffsetVonReihenindexMax
                End If

                ' With UpperBound(1) = 11 and OffsetVonSpaltenindexMin = 0, idxSpalte is 0 and
                ' idxSpalteGegenueber is 11. Together with the rows from the example above, the
                ' entry touches cells (7,0), (7,11), (2,0) and (2,11).
                If (.OffsetVonSpaltenindexMin <> -9999) Then
                    idxSpalte = .OffsetVonSpaltenindexMin
                    idxSpalteGegenueber = AuflastData.ArrayModule.GetUpperBound(1) - .OffsetVonSpaltenindexMin
                Else
                    idxSpalte = AuflastData.ArrayModule.GetUpperBound(1) - .OffsetVonSpaltenindexMax
                    idxSpalteGegenueber = .OffsetVonSpaltenindexMax
                End If

                ' As in UebertrageFarbVoreinstellungen_nurNordwinde, a valid primary cell implies
                ' that both mirrored indices are valid. So all four reads and writes below stay in
                ' range.
                If (IsValidModul(idxReihe, idxSpalte) = False) Then Continue For

                ' The enum Farbe values are stored as Integer by implicit conversion. All four
                ' cells are read before any is written, so the common value does not depend on
                ' which of the four the entry names.
                arrFarben(0) = AuflastData.ArrayModule(idxReihe, idxSpalte).Farbe
                arrFarben(1) = AuflastData.ArrayModule(idxReihe, idxSpalteGegenueber).Farbe
                arrFarben(2) = AuflastData.ArrayModule(idxReiheGegenueber, idxSpalte).Farbe
                arrFarben(3) = AuflastData.ArrayModule(idxReiheGegenueber, idxSpalteGegenueber).Farbe
                arrFarben(4) = .Farbe

                ' The value Statik.GetMinInteger returns for the five numbers is cast back to
                ' enumColorsBelegung and becomes the group's colour. With an odd row or column
                ' count, the middle row or column makes some of the four positions the same cell,
                ' which is then read and written more than once.
                neueFarbe = CType(Statik.GetMinInteger(arrFarben), enumColorsBelegung)

                ' Farbe and Anzeigefarbe are set to the same value in all four cells, so after
                ' each entry the four mirrored positions agree. Any earlier Anzeigefarbe on them,
                ' including Schwarz, is replaced.
                AuflastData.ArrayModule(idxReihe, idxSpalte).Farbe = neueFarbe
                AuflastData.ArrayModule(idxReihe, idxSpalteGegenueber).Farbe = neueFarbe
                AuflastData.ArrayModule(idxReiheGegenueber, idxSpalte).Farbe = neueFarbe
                AuflastData.ArrayModule(idxReiheGegenueber, idxSpalteGegenueber).Farbe = neueFarbe

                AuflastData.ArrayModule(idxReihe, idxSpalte).Anzeigefarbe = neueFarbe
                AuflastData.ArrayModule(idxReihe, idxSpalteGegenueber).Anzeigefarbe = neueFarbe
                AuflastData.ArrayModule(idxReiheGegenueber, idxSpalte).Anzeigefarbe = neueFarbe
                AuflastData.ArrayModule(idxReiheGegenueber, idxSpalteGegenueber).Anzeigefarbe = neueFarbe


            End With
        Next fm

    End Sub

    ''' <summary>
    ''' Prüft, ob es sich um einen Index für einen gültigen Solarmodul-Platz handelt.
    ''' </summary>
    Public Function IsValidModul(ByVal par_idxReihe As Integer, ByVal par_idxSpalte As Integer) As Boolean
        ' The Is < 0 and Is > UpperBound(0) cases reject rows outside 0..UpperBound(0). A row
        ' inside falls through both cases, and the column check follows. With UpperBound(0) = 9,
        ' rows -1 and 10 return False, while 0 and 9 pass.
        Select Case par_idxReihe
            Case Is < 0
                Return False
            Case Is > AuflastData.ArrayModule.GetUpperBound(0)
                Return False
        End Select

        ' The column gets the same check against UpperBound(1). The bounds are read from
        ' AuflastData.ArrayModule on every call, so the result follows whichever array is assigned
        ' at that moment. If ArrayModule is Nothing, GetUpperBound throws NullReferenceException.
        Select Case par_idxSpalte
            Case Is < 0
                Return False
            Case Is > AuflastData.ArrayModule.GetUpperBound(1)
                Return False
        End Select

        ' Reached only when both indices lie inside the array. This is purely a range check and
        ' ignores the cell's Status.
        Return True

    End Function

    ''' <summary>
    ''' Fills the interior of the grid by repeating one reference row and one reference column,
    ''' chosen by AuflastData.SchluesselFarbgebung. It copies whatever those cells hold when it
    ''' runs, so the edge presets must already be transferred for them to be repeated.
    ''' </summary>
    Public Sub UebertrageFarbVoreinstellungen_Wiederholungen_nurNordwinde()

        ' idxVergleichszeileWest is the row copied downward and idxVergleichsspalteNord is the
        ' column copied to the right. offsetSpalteWest is subtracted from the row upper bound to
        ' end the row copy early; the code uses it only for rows.
        Dim idxVergleichsspalteNord, idxVergleichszeileWest As Integer
        Dim offsetSpalteWest As Integer

        ' arrModule refers to the same array object as AuflastData.ArrayModule, because arrays are
        ' reference types. It is used only for the upper bounds; all reads and writes go through
        ' AuflastData.ArrayModule.
        Dim arrModule(,) As Solarmodul_Belegungsplan
        arrModule = AuflastData.ArrayModule

        ' There is no Case Else, so for an unlisted key all three values stay 0. The row loop then
        ' copies row 0 into rows 1 to UpperBound(0), and the column loop copies column 0 into
        ' columns 1 to UpperBound(1). Every cell ends up with the Farbe of cell (0,0).
        Select Case AuflastData.SchluesselFarbgebung

            ' Example on a grid with UpperBound(0) = 19 and UpperBound(1) = 24: rows 7 to 17
            ' become copies of row 6 (19 - 2 = 17), and rows 18 and 19 keep their colours. Columns
            ' 9 to 16 become copies of column 8 (24 - 8 = 16).
            Case enumSchluesselFarbgebung.ohneWindsafe_ab10Grad_AttikaKleiner50cm
                idxVergleichszeileWest = 6
                idxVergleichsspalteNord = 8
                offsetSpalteWest = 2

            ' An offsetSpalteWest of 0 lets the row copy run to the last row: with UpperBound(0) =
            ' 19, rows 8 to 19 copy row 7.
            Case enumSchluesselFarbgebung.ohneWindsafe_ab10Grad_AttikaKleiner100cm
                idxVergleichszeileWest = 7
                idxVergleichsspalteNord = 3
                offsetSpalteWest = 0

            Case enumSchluesselFarbgebung.ohneWindsafe_ab10Grad_AttikaAb100cm
                idxVergleichszeileWest = 6
                idxVergleichsspalteNord = 5
                offsetSpalteWest = 1

            ' With UpperBound(0) = 19, the row copy covers rows 11 to 15 (19 - 4). On a grid with
            ' 14 rows, UpperBound(0) = 13, the range 11 to 9 is empty and no row is copied.
            Case enumSchluesselFarbgebung.ohneWindsafe_kleiner10Grad_AttikaKleiner50cm
                idxVergleichszeileWest = 10
                idxVergleichsspalteNord = 8
                offsetSpalteWest = 4

            Case enumSchluesselFarbgebung.ohneWindsafe_kleiner10Grad_AttikaKleiner100cm
                idxVergleichszeileWest = 6
                idxVergleichsspalteNord = 7
                offsetSpalteWest = 4

            ' With reference row 10 and offset 7, UpperBound(0) must be at least 18 before any row
            ' is copied (11 To UpperBound(0) - 7).
            Case enumSchluesselFarbgebung.ohneWindsafe_kleiner10Grad_AttikaAb100cm
                idxVergleichszeileWest = 10
                idxVergleichsspalteNord = 7
                offsetSpalteWest = 7

            Case enumSchluesselFarbgebung.mitWindsafe_ab10Grad_AttikaKleiner50cm
                idxVergleichszeileWest = 6
                idxVergleichsspalteNord = 5
                offsetSpalteWest = 1

            Case enumSchluesselFarbgebung.mitWindsafe_ab10Grad_AttikaKleiner100cm
                idxVergleichszeileWest = 8
                idxVergleichsspalteNord = 3
                offsetSpalteWest = 0

            Case enumSchluesselFarbgebung.mitWindsafe_ab10Grad_AttikaAb100cm
                idxVergleichszeileWest = 8
                idxVergleichsspalteNord = 5
                offsetSpalteWest = 1

            ' Here the reference column is 9. The column copy covers 10 to UpperBound(1) - 9, so
            ' it needs UpperBound(1) of at least 19, i.e. 20 columns.
            Case enumSchluesselFarbgebung.mitWindsafe_kleiner10Grad_AttikaKleiner50cm
                idxVergleichszeileWest = 7
                idxVergleichsspalteNord = 9
                offsetSpalteWest = 2

            Case enumSchluesselFarbgebung.mitWindsafe_kleiner10Grad_AttikaKleiner100cm
                idxVergleichszeileWest = 8
                idxVergleichsspalteNord = 7
                offsetSpalteWest = 2

            Case enumSchluesselFarbgebung.mitWindsafe_kleiner10Grad_AttikaAb100cm
                idxVergleichszeileWest = 6
                idxVergleichsspalteNord = 7
                offsetSpalteWest = 3

            ' Reference row 10, column 9, offset 0. With UpperBound(1) = 14 the column loop runs
            ' from 10 to 5 and copies nothing. Rows from 11 to the last row copy row 10 whenever
            ' the grid has more than 11 rows.
            Case enumSchluesselFarbgebung.AluLight
                idxVergleichszeileWest = 10
                idxVergleichsspalteNord = 9
                offsetSpalteWest = 0

            ' For the AluGrid100 keys, offsetSpalteWest is the reference row plus one (7 and 8, 9
            ' and 10, 11 and 12). So the rows left unchanged after the copied range equal in
            ' number the rows from 0 up to and including the reference row.
            Case enumSchluesselFarbgebung.AluGrid100_AttikaKleiner50cm
                idxVergleichszeileWest = 7
                idxVergleichsspalteNord = 7
                offsetSpalteWest = 8

            Case enumSchluesselFarbgebung.AluGrid100_AttikaKleiner100cm
                idxVergleichszeileWest = 9
                idxVergleichsspalteNord = 7
                offsetSpalteWest = 10

            ' Example with UpperBound(0) = 29: rows 12 to 17 copy row 11. Rows 0 to 11 and rows 18
            ' to 29, twelve each, keep their own colours.
            Case enumSchluesselFarbgebung.AluGrid100_AttikaAb100cm
                idxVergleichszeileWest = 11
                idxVergleichsspalteNord = 7
                offsetSpalteWest = 12


        End Select

        Dim idxReiheWest, idxSpalteWest As Integer
        Dim idxReiheNord, idxSpalteNord As Integer

        ' Zeilen übertragen (Wiederholung der Randbereiche)

        For idxReiheWest = idxVergleichszeileWest + 1 To arrModule.GetUpperBound(0) - offsetSpalteWest
            ' Every column of the target row is copied, edges included, so the reference row's
            ' edge colours also replace the edge entries of the target rows.
            For idxSpalteWest = 0 To arrModule.GetUpperBound(1)
                ' The source row idxVergleichszeileWest is never a target, because targets start
                ' one row after it. Since all offsets are non-negative, the source row lies inside
                ' the array whenever the loop runs.
                AuflastData.ArrayModule(idxReiheWest, idxSpalteWest).Farbe = AuflastData.ArrayModule(idxVergleichszeileWest, idxSpalteWest).Farbe
                ' Anzeigefarbe is set from the newly copied Farbe, replacing any display colour,
                ' including Schwarz set by SetColors_InaktiveModule; Status is left unchanged.
                ' Calling SetColors_InaktiveModule after this method keeps excluded cells
                ' displayed in Schwarz.
                AuflastData.ArrayModule(idxReiheWest, idxSpalteWest).Anzeigefarbe = AuflastData.ArrayModule(idxReiheWest, idxSpalteWest).Farbe
            Next idxSpalteWest
        Next idxReiheWest

        ' Spalten übertragen

        For idxSpalteNord = idxVergleichsspalteNord + 1 To arrModule.GetUpperBound(1) - idxVergleichsspalteNord
            ' The column copy runs after the row copy, so it spreads rows that were already
            ' overwritten above. Its range ends at UpperBound(1) - idxVergleichsspalteNord, which
            ' leaves as many columns unchanged on the right as lie left of the reference column.
            ' With UpperBound(1) = 24 and reference 7, columns 8 to 17 copy column 7, and columns
            ' 18 to 24 keep theirs.
            For idxReiheNord = 0 To arrModule.GetUpperBound(0)
                ' The whole column is copied, including the top and bottom rows that the edge
                ' presets set.
                AuflastData.ArrayModule(idxReiheNord, idxSpalteNord).Farbe = AuflastData.ArrayModule(idxReiheNord, idxVergleichsspalteNord).Farbe
                AuflastData.ArrayModule(idxReiheNord, idxSpalteNord).Anzeigefarbe = AuflastData.ArrayModule(idxReiheNord, idxSpalteNord).Farbe
            Next idxReiheNord
        Next idxSpalteNord

        ' This clears only the local reference; AuflastData.ArrayModule and its contents are
        ' unaffected.
        arrModule = Nothing

    End Sub

    ''' <summary>
    ''' Sucht aus allen Solarmodulen, welche ganz oder teilweise unter Modul-Schatten liegen,
    ''' die Solarmodule/Dachflächen heraus, welche inaktiv sind
    ''' und setzt deren Farbbelegung auf schwarz
    ''' </summary>
    Public Sub SetColors_InaktiveModule()

        ' Each name in AuflastData.lstAusgeschlosseneModule is parsed with
        ' GetReihenUndSpaltenIndex, so it must follow a format from GetControlNameFormat. Names
        ' whose indices fall outside the grid are skipped.
        Dim idxReihe, idxSpalte As Integer
        Dim arrTemp() As Integer

        ' The loop only marks the listed cells. A cell marked inactive earlier but no longer
        ' listed is not reset here.
        For Each strInaktiv As String In AuflastData.lstAusgeschlosseneModule

            ' If a name cannot be parsed, GetReihenUndSpaltenIndex throws, the loop ends, and the
            ' remaining names are not processed.
            arrTemp = GetReihenUndSpaltenIndex(strInaktiv)
            idxReihe = arrTemp(0)
            idxSpalte = arrTemp(1)

            If (IsValidModul(idxReihe, idxSpalte) = False) Then Continue For

            ' Status becomes inaktiv and Anzeigefarbe becomes Schwarz, while Farbe keeps its
            ' preset value. A name listed twice only repeats these assignments.
            AuflastData.ArrayModule(idxReihe, idxSpalte).Status = enumModulstatus.inaktiv
            AuflastData.ArrayModule(idxReihe, idxSpalte).Anzeigefarbe = enumColorsBelegung.Schwarz

            ' Visits the 3×3 block around the cell, including the cell itself, and calls
            ' AktualisiereAnzeigefarbe on each position inside the grid. At a corner such as
            ' (0,0), only four of the nine positions pass IsValidModul. Because the centre is
            ' included, its AktualisiereAnzeigefarbe runs after the Schwarz assignment above.
            For i As Integer = idxReihe - 1 To idxReihe + 1
                For k As Integer = idxSpalte - 1 To idxSpalte + 1
                    If (IsValidModul(i, k) = True) Then
                        AuflastData.ArrayModule(i, k).AktualisiereAnzeigefarbe()
                    End If
                Next k
            Next i

        Next strInaktiv
    End Sub

    ''' <summary>
    ''' Wenn sich der ControlName an der 2. und 3. Stelle durch die Reihe und Spalte unterscheidet, ist das Format "GetControlNameFormat" Funktion anzugeben.
    ''' Das Format für den aktuellen Control-Namen erhält man mit der GetControlNameFormat()-Funktion
    ''' </summary>
    Public Function GetControlNameFormat() As String
        ' Returns a composite format string for String.Format, with the row as {0} and the column
        ' as {1}. String.Format(GetControlNameFormat(), 2, 7) gives "SplitContainerAluGrid100_2_7"
        ' for AluGrid100 and "pnlModul_2_7" for every other profile. Neither prefix contains an
        ' underscore, so GetReihenUndSpaltenIndex finds row and column at tokens 1 and 2.
        Select Case AuflastData.Profil
            Case AuflastProfil.AluGrid100
                Return "SplitContainerAluGrid100_{0}_{1}"

            ' Case Else covers every other value of AuflastData.Profil, so any profile still
            ' yields a name that GetReihenUndSpaltenIndex can parse.
            Case Else
                Return "pnlModul_{0}_{1}"

        End Select

    End Function

End Module
