' Builds the shared lookup tables of article-number strings that the inherited Haken logic can
' test membership against, grouping roof hooks, clamps, screw sets and SingleFix parts by product
' family and by the substructure they suit. A single shared constructor fills every table once
' from Artikelnummern constants, so no instance state is involved. The tables overlap on purpose:
' a number such as Rapid245V sits in RapidHakenVertikal, Rapidhaken, frankfurterPfanne,
' sparrenGeeignet and HakenMitAufliegenMoeglich at once. A change to one product family therefore
' usually means editing several tables together.
Imports Galnelio.Typ

Namespace Calnovia.Artikel
Partial Public Class Haken
  Inherits Galnelio.Artikel.Haken


  ''' <summary>
  ''' Runs once, before the first shared member access or the first instance of this class. Each
  ''' table is a new mutable List, so an Add or Remove by any caller changes membership for every
  ''' later caller.
  ''' </summary>
  Shared Sub New()

    ' 33 standard hooks: the Eco, VaMax, Universal, slate, plain-tile, bitumen, Tegalit, SystemPP
    ' and Moench-Nonne numbers plus their KlickTop variants; no Rapid number appears here.
    HakenStandard = New List(Of String)(
     {Artikelnummern.EcoG, Artikelnummern.EcoV, Artikelnummern.EcoS135, Artikelnummern.EcoS165,
      Artikelnummern.EcoS195, Artikelnummern.EcoSv, Artikelnummern.EcoS135Rechts, Artikelnummern.EcoS13535,
      Artikelnummern.EcoS135130, Artikelnummern.VaMax, Artikelnummern.VaMaxV, Artikelnummern.Universal,
      Artikelnummern.SchieferPrefa, Artikelnummern.SchieferPrefaV, Artikelnummern.BiberschwanzEinfach,
      Artikelnummern.BiberschwanzUniversal, Artikelnummern.BiberschwanzEinfachMitPlatteVerz,
      Artikelnummern.BiberschwanzEinfachMitPlatteCu, Artikelnummern.BiberschwanzUniversalMitPlatteVerz,
      Artikelnummern.BiberschwanzUniversalMitPlatteCu, Artikelnummern.Bitumen, Artikelnummern.Tegalit,
      Artikelnummern.SystemPP, Artikelnummern.MoenchNonnePfette, Artikelnummern.MoenchNonneSparren,
      Artikelnummern.BitumenKlickTop, Artikelnummern.EcoS135KlickTop, Artikelnummern.EcoSvKlickTop,
      Artikelnummern.EcoVKlickTop, Artikelnummern.TegalitKlickTop, Artikelnummern.UniversalKlickTop,
      Artikelnummern.VaMaxVKlickTop, Artikelnummern.VaMaxKlickTop})

    ' The three vertical Rapid numbers, a subset of Rapidhaken below; a number added here should
    ' normally also be added there.
    RapidHakenVertikal = New List(Of String)(
     {Artikelnummern.Rapid245V, Artikelnummern.Rapid2MaxV, Artikelnummern.Rapid2Universal})

    ' All seven Rapid numbers, including the three vertical ones from RapidHakenVertikal.
    Rapidhaken = New List(Of String)(
     {Artikelnummern.Rapid235, Artikelnummern.Rapid245, Artikelnummern.Rapid255, Artikelnummern.Rapid2Max,
      Artikelnummern.Rapid245V, Artikelnummern.Rapid2MaxV, Artikelnummern.Rapid2Universal})

    ' Holds the seven Rapid numbers, the twelve plain Eco, VaMax and Universal hooks, and only six
    ' KlickTop variants. Slate, plain-tile, bitumen, Tegalit, SystemPP and Moench-Nonne hooks are
    ' left out, so Contains is False for, e.g., BitumenKlickTop.
    frankfurterPfanne = New List(Of String)(
     {Artikelnummern.Rapid235, Artikelnummern.Rapid245, Artikelnummern.Rapid255, Artikelnummern.Rapid2Max,
      Artikelnummern.Rapid245V, Artikelnummern.Rapid2MaxV, Artikelnummern.Rapid2Universal,
      Artikelnummern.EcoG, Artikelnummern.EcoV, Artikelnummern.EcoS135, Artikelnummern.EcoS165,
      Artikelnummern.EcoS195, Artikelnummern.EcoSv, Artikelnummern.EcoS135Rechts, Artikelnummern.EcoS13535,
      Artikelnummern.EcoS135130, Artikelnummern.VaMax, Artikelnummern.VaMaxV, Artikelnummern.Universal,
      Artikelnummern.EcoS135KlickTop, Artikelnummern.EcoSvKlickTop, Artikelnummern.EcoVKlickTop,
      Artikelnummern.UniversalKlickTop, Artikelnummern.VaMaxVKlickTop, Artikelnummern.VaMaxKlickTop})

    'Biberschwanz
    biberschwanz = New List(Of String)(
     {Artikelnummern.BiberschwanzEinfach, Artikelnummern.BiberschwanzUniversal,
      Artikelnummern.BiberschwanzEinfachMitPlatteVerz, Artikelnummern.BiberschwanzEinfachMitPlatteCu,
      Artikelnummern.BiberschwanzUniversalMitPlatteVerz, Artikelnummern.BiberschwanzUniversalMitPlatteCu})

    'Moench Nonne
    moench_nonne = New List(Of String)(
     {Artikelnummern.MoenchNonnePfette, Artikelnummern.MoenchNonneSparren})

    'Bitumen
    bitumen = New List(Of String)(
     {Artikelnummern.Bitumen, Artikelnummern.BitumenKlickTop})

    'Tegalit Sirius
    tegalit = New List(Of String)(
     {Artikelnummern.TegalitKlickTop, Artikelnummern.Tegalit})

    'Schiefer Prefa
    schiefer = New List(Of String)(
     {Artikelnummern.SchieferPrefa, Artikelnummern.SchieferPrefaV})

    'Welldachset
    welldach = New List(Of String)(
     {Artikelnummern.Welldachset_10x200, Artikelnummern.Welldachset_12x200, Artikelnummern.Welldachset_12x300,
      Artikelnummern.Welldachset_10x200_KlickTop, Artikelnummern.Welldachset_12x200_KlickTop,
      Artikelnummern.Welldachset_12x300_KlickTop})

    'Doppel Welldachset
    doppelWelldach = New List(Of String)(
     {Artikelnummern.Doppel_Welldachset_10x200, Artikelnummern.Doppel_Welldachset_12x200,
      Artikelnummern.Doppel_Welldachset_12x300})

    ' The four Fix200 variants, with and without KlickTop and rubber; blechGeeignet repeats all
    ' four.
    trapeze = New List(Of String)(
     {Artikelnummern.Fix200_Standard, Artikelnummern.Fix200_Standard_mitGummi,
      Artikelnummern.Fix200_KlickTop, Artikelnummern.Fix200_KlickTop_mitGummi})

    ' Five seam clamps without the Kalzip clamp, which is kept apart in kalzip so the two groups
    ' can be told apart.
    falze = New List(Of String)(
     {Artikelnummern.Falzklemme_Domico, Artikelnummern.Falzklemme_FischerKlipTec,
      Artikelnummern.Falzklemme_Stehfalzdach, Artikelnummern.Falzklemme_ZambelliRibRoof465,
      Artikelnummern.Falzklemme_ZambelliRibRoof500})

    kalzip = New List(Of String)(
     {Artikelnummern.Falzklemme_Kalzip})

    ' Union of falze and kalzip (six clamps); when a clamp is added to either of those, it must be
    ' added here too or the two lists disagree.
    klemmen = New List(Of String)(
     {Artikelnummern.Falzklemme_Domico, Artikelnummern.Falzklemme_FischerKlipTec,
      Artikelnummern.Falzklemme_Stehfalzdach, Artikelnummern.Falzklemme_ZambelliRibRoof465,
      Artikelnummern.Falzklemme_ZambelliRibRoof500, Artikelnummern.Falzklemme_Kalzip})

    ' Mixes 3 Stockschraubenset, 4 single Stockschraube, the 3 plain Welldachset and the 3
    ' Doppel_Welldachset numbers, 13 in all; the KlickTop Welldachset variants are not part of it.
    stockschraube = New List(Of String)(
     {Artikelnummern.Stockschraubenset_10x200, Artikelnummern.Stockschraubenset_12x200,
      Artikelnummern.Stockschraubenset_12x300, Artikelnummern.Stockschraube_10x160,
      Artikelnummern.Stockschraube_10x200, Artikelnummern.Stockschraube_12x200,
      Artikelnummern.Stockschraube_12x300, Artikelnummern.Welldachset_10x200,
      Artikelnummern.Welldachset_12x200, Artikelnummern.Welldachset_12x300,
      Artikelnummern.Doppel_Welldachset_10x200, Artikelnummern.Doppel_Welldachset_12x200,
      Artikelnummern.Doppel_Welldachset_12x300})

    ' FixPlan numbers appear in no suitability list below, so sparrenGeeignet, pfettenGeeignet and
    ' blechGeeignet all return False for them.
    fixPlan = New List(Of String)(
     {Artikelnummern.FixPlan_12x200, Artikelnummern.FixPlan_12x200_KlickTop,
      Artikelnummern.FixPlan_12x300, Artikelnummern.FixPlan_12x300_KlickTop})

    ' An empty list rather than Nothing, so callers can call Contains or loop without a null
    ' check; Contains is False for every number.
    flachdach = New List(Of String)(New String() {})

    ' Assigned from an array literal rather than a new List. It holds the 33 HakenStandard numbers
    ' in the same order, followed by the 7 Rapidhaken numbers, 40 entries in total; both source
    ' lists need matching edits here.
    HakenMitAufliegenMoeglich = {Artikelnummern.EcoG, Artikelnummern.EcoV, Artikelnummern.EcoS135,
                                 Artikelnummern.EcoS165, Artikelnummern.EcoS195, Artikelnummern.EcoSv,
                                 Artikelnummern.EcoS135Rechts, Artikelnummern.EcoS13535,
                                 Artikelnummern.EcoS135130, Artikelnummern.VaMax, Artikelnummern.VaMaxV,
                                 Artikelnummern.Universal, Artikelnummern.SchieferPrefa,
                                 Artikelnummern.SchieferPrefaV, Artikelnummern.BiberschwanzEinfach,
                                 Artikelnummern.BiberschwanzUniversal, Artikelnummern.BiberschwanzEinfachMitPlatteVerz,
                                 Artikelnummern.BiberschwanzEinfachMitPlatteCu,
                                 Artikelnummern.BiberschwanzUniversalMitPlatteVerz,
                                 Artikelnummern.BiberschwanzUniversalMitPlatteCu, Artikelnummern.Bitumen,
                                 Artikelnummern.Tegalit, Artikelnummern.SystemPP, Artikelnummern.MoenchNonnePfette,
                                 Artikelnummern.MoenchNonneSparren, Artikelnummern.BitumenKlickTop,
                                 Artikelnummern.EcoS135KlickTop, Artikelnummern.EcoSvKlickTop,
                                 Artikelnummern.EcoVKlickTop, Artikelnummern.TegalitKlickTop,
                                 Artikelnummern.UniversalKlickTop, Artikelnummern.VaMaxVKlickTop,
                                 Artikelnummern.VaMaxKlickTop, Artikelnummern.Rapid235, Artikelnummern.Rapid245,
                                 Artikelnummern.Rapid255, Artikelnummern.Rapid2Max, Artikelnummern.Rapid245V,
                                 Artikelnummern.Rapid2MaxV, Artikelnummern.Rapid2Universal}

    ' 42 numbers: Rapid, plain Eco/VaMax/Universal, plain-tile, Moench-Nonne, bitumen, Tegalit,
    ' slate and all Welldachset and Doppel_Welldachset sets. SystemPP and the six
    ' Eco/VaMax/Universal KlickTop variants are absent, so for example EcoS135 is True but
    ' EcoS135KlickTop is False.
    sparrenGeeignet = New List(Of String)(
     {Artikelnummern.Rapid235, Artikelnummern.Rapid245, Artikelnummern.Rapid255, Artikelnummern.Rapid2Max,
      Artikelnummern.Rapid245V, Artikelnummern.Rapid2MaxV, Artikelnummern.Rapid2Universal,
      Artikelnummern.EcoG, Artikelnummern.EcoV, Artikelnummern.EcoS135, Artikelnummern.EcoS165,
      Artikelnummern.EcoS195, Artikelnummern.EcoSv, Artikelnummern.EcoS135Rechts, Artikelnummern.EcoS13535,
      Artikelnummern.EcoS135130, Artikelnummern.VaMax, Artikelnummern.VaMaxV, Artikelnummern.Universal,
      Artikelnummern.BiberschwanzEinfach, Artikelnummern.BiberschwanzUniversal,
      Artikelnummern.BiberschwanzEinfachMitPlatteVerz, Artikelnummern.BiberschwanzEinfachMitPlatteCu,
      Artikelnummern.BiberschwanzUniversalMitPlatteVerz, Artikelnummern.BiberschwanzUniversalMitPlatteCu,
      Artikelnummern.MoenchNonnePfette, Artikelnummern.MoenchNonneSparren, Artikelnummern.Bitumen,
      Artikelnummern.BitumenKlickTop, Artikelnummern.TegalitKlickTop, Artikelnummern.Tegalit,
      Artikelnummern.SchieferPrefa, Artikelnummern.SchieferPrefaV, Artikelnummern.Doppel_Welldachset_10x200,
      Artikelnummern.Doppel_Welldachset_12x200, Artikelnummern.Doppel_Welldachset_12x300,
      Artikelnummern.Welldachset_10x200, Artikelnummern.Welldachset_12x200, Artikelnummern.Welldachset_12x300,
      Artikelnummern.Welldachset_10x200_KlickTop, Artikelnummern.Welldachset_12x200_KlickTop,
      Artikelnummern.Welldachset_12x300_KlickTop})

    ' SystemPP plus the nine Welldachset and Doppel_Welldachset sets. Those nine are also in
    ' sparrenGeeignet, while SystemPP is only here; MoenchNonnePfette is absent and appears only
    ' in sparrenGeeignet.
    pfettenGeeignet = New List(Of String)(
     {Artikelnummern.SystemPP, Artikelnummern.Doppel_Welldachset_10x200, Artikelnummern.Doppel_Welldachset_12x200,
      Artikelnummern.Doppel_Welldachset_12x300, Artikelnummern.Welldachset_10x200, Artikelnummern.Welldachset_12x200,
      Artikelnummern.Welldachset_12x300, Artikelnummern.Welldachset_10x200_KlickTop,
      Artikelnummern.Welldachset_12x200_KlickTop, Artikelnummern.Welldachset_12x300_KlickTop})

    ' Union of trapeze (4) and klemmen (6), 10 numbers; none of them appears in sparrenGeeignet or
    ' pfettenGeeignet.
    blechGeeignet = New List(Of String)(
     {Artikelnummern.Fix200_Standard, Artikelnummern.Fix200_Standard_mitGummi, Artikelnummern.Fix200_KlickTop,
      Artikelnummern.Fix200_KlickTop_mitGummi, Artikelnummern.Falzklemme_Domico,
      Artikelnummern.Falzklemme_FischerKlipTec, Artikelnummern.Falzklemme_Stehfalzdach,
      Artikelnummern.Falzklemme_ZambelliRibRoof465, Artikelnummern.Falzklemme_ZambelliRibRoof500,
      Artikelnummern.Falzklemme_Kalzip})

    ' The four SingleFix variants: VSolo, VProfi, the VSolo montage kit and H.
    SingleFix = New List(Of String)(
     {Artikelnummern.SingleFixVSolo, Artikelnummern.SingleFixVProfi, Artikelnummern.SingleFixVSoloMontageKit,
      Artikelnummern.SingleFixH})

    ' Only VSolo and VProfi, a subset of SingleFix; the montage kit and SingleFixH are excluded,
    ' so a membership test here is False for them.
    SingleFixMitSchiene = New List(Of String)(
     {Artikelnummern.SingleFixVSolo, Artikelnummern.SingleFixVProfi})

  End Sub

End Class
End Namespace
