' Groups PV generator units into connected fields, lays floor rails along their rows and counts
' supports per column. erzeugeZusammenGefassteModulFelder takes a set of modules and links each
' generator unit to its left, right, upper and lower neighbour by comparing edges within a
' spacing. It then floods those links into separate connected groups, and each group becomes a new
' instance of this class. On an instance, setzeGestellsystem rebuilds Schienen from the rows of
' linked units. setzeGestellsystemInRoofelemente later copies those rails into the roof elements
' and adds the support count to the BedarfsListe. The row and column groupings are recomputed from
' the neighbour links on every read, so the links must be set before rails or supports are
' computed.
Imports Calnovia.Montagesysteme

Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Interfaces
Imports Galnelio.Typ
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem
Imports PVscout.Montage

Namespace SelraRio.Modulfeld
    Public Class Miralux3AufstaenderungOstWest
        Inherits PVscout.Gestellsystem.StatischesModulfeld
#Region "Eigenschaften"

#Region "Schienen"

        ''' <summary>
        ''' Backing list created lazily by the getter; assigning Nothing through the setter only
        ''' makes the next read create a fresh empty list.
        ''' </summary>
        Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)

        Public Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Rebuilt on every read: the distinct generator units of all modules in PvModule, in order
        ''' of first appearance. The Contains check makes this quadratic in the module count.
        ''' </summary>
        Public ReadOnly Property PVGeneratorEinheiten As List(Of Controls.IGeneratorEinheit)
            Get
                Dim tListeEinheiten As New List(Of Controls.IGeneratorEinheit)

                For Each tModul As Controls.PVModul In Me.PvModule
                    If Not tListeEinheiten.Contains(tModul.PvGeneratorEinheit) Then
                        tListeEinheiten.Add(tModul.PvGeneratorEinheit)
                    End If
                Next

                Return tListeEinheiten
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

#End Region

#End Region

#Region "Methoden"

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub

        Protected Overrides Function getHakenProQmTheoretisch() As Double

        End Function

        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            'nur wegen Interface
        End Sub

        Public Overrides Sub setzeGestellsystem()
            ' Clearing first keeps repeated calls from piling up duplicate rails, because
            ' setzeBodenschienen only appends.
            Me.Schienen.Clear()
            Me.setzeBodenschienen()
        End Sub

        Public Shadows ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest
            Get
                ' CType throws InvalidCastException when the drawing's Gestellsystem is of another
                ' type, so this property only works with that system configured.
                Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest)
            End Get
        End Property

        Protected Sub setzeBodenschienen()
            ' Passes rail width and vertical spacing in metres; the private overload halves both
            ' and converts them to millimetres.
            Me.setzeBodenschienen(
                Gestellsystem.SchienenbreiteEindimensional_m,
                Gestellsystem.VertikalAbstand_m(False),
                Me.RoofElemente,
                Me.Skalierungsfaktor)
        End Sub

        ''' <summary>
        ''' A unit without an upper neighbour starts a column. Each column is keyed by X_Links_mm,
        ''' so iteration runs left to right, and columns sharing a left edge share one list. Without
        ''' neighbour links from erzeugeZusammenGefassteModulFelder, every unit counts as a column
        ''' top.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitSpalte))
            Get
                Dim tZsmHgndeListe As New SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitSpalte))
                Dim tObersteEinheiten As New List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl)

                'Ersteinheit finden
                For Each tPvGeneratorEinheit As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl In Me.PVGeneratorEinheiten
                    If Not tPvGeneratorEinheit.hatOberenNachbar Then
                        tObersteEinheiten.Add(tPvGeneratorEinheit)
                    End If
                Next


                'daten erfassen
                For Each tObereEinheit As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl In tObersteEinheiten
                    Dim tSpalte As New PVscout.Gestellsystem.SelraRio.GeneratorEinheitSpalte(tObereEinheit)
                    If Not tZsmHgndeListe.ContainsKey(tSpalte.X_Links_mm) Then
                        tZsmHgndeListe.Add(tSpalte.X_Links_mm, New List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitSpalte))
                    End If
                    tZsmHgndeListe(tSpalte.X_Links_mm).Add(tSpalte)
                Next

                Return tZsmHgndeListe

            End Get
        End Property

        ''' <summary>
        ''' Mirror of the column grouping: a unit without a left neighbour starts a row, and rows
        ''' are keyed by Y_Oben_mm so they come out in ascending Y order.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben As SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitReihe))
            Get
                Dim tZsmHgndeListe As New SortedDictionary(Of Double, List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitReihe))
                Dim tLinksteEinheiten As New List(Of Controls.IGeneratorEinheit)

                'Ersteinheit finden
                For Each tPvGeneratorEinheit As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl In Me.PVGeneratorEinheiten
                    If Not tPvGeneratorEinheit.hatLinkenNachbar Then
                        tLinksteEinheiten.Add(tPvGeneratorEinheit)
                    End If
                Next


                'daten erfassen
                For Each tObereEinheit As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl In tLinksteEinheiten
                    Dim tReihe As New PVscout.Gestellsystem.SelraRio.GeneratorEinheitReihe(tObereEinheit)
                    If Not tZsmHgndeListe.ContainsKey(tReihe.Y_Oben_mm) Then
                        tZsmHgndeListe.Add(tReihe.Y_Oben_mm, New List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitReihe))
                    End If
                    tZsmHgndeListe(tReihe.Y_Oben_mm).Add(tReihe)
                Next

                Return tZsmHgndeListe

            End Get
        End Property

        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            ' Only appends the given rails, so rails already in the list stay; p_bfm plays no part
            ' here.
            Me.Schienen.AddRange(p_schienen)
        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

            ' The rails are added by reference, so later changes to a Rail show in both lists.
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)

            ' Each column of n elements needs n + 1 supports; columns of 3 and 2 elements give 4 +
            ' 3 = 7.
            Dim tAnzahlStuetzenProSpalte As Int32 = 0

            ' Each access to the property rebuilds the whole grouping: once for the keys, then
            ' again for every key lookup. The grouping is deterministic, so the keys match.
            For Each tSpalteDouble As Double In Me.ZusammenhaengendePvGeneratorEinheitenVonLinks.Keys
                For Each tSpalte As Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitSpalte In Me.ZusammenhaengendePvGeneratorEinheitenVonLinks(tSpalteDouble)
                    tAnzahlStuetzenProSpalte += tSpalte.AnzahlElemente + 1
                Next
            Next

            ' Added to the existing count rather than replacing it, so a second call counts the
            ' supports again.
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += tAnzahlStuetzenProSpalte



        End Sub
        ''' <summary>
        ''' Works in two passes. First it collects, for each rail height, the horizontal segments
        ''' covered by rows. Then it merges the segments at each height and creates one Rail per
        ''' merged segment.
        ''' </summary>
        Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, ByVal VertikalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)
            Dim tVerschiebung_mm As Single
            Dim tSchienenbreiteEinfach_mm As Single
            Dim tReflektionsKey As Double
            Dim tEreignisrechteck As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
            Dim tY As Double
            Dim tHoehe As Double


            ' Metres times 500 gives half the value in millimetres: a 0.04 m rail gives 20 mm and
            ' a 0.1 m spacing gives 50 mm.
            tSchienenbreiteEinfach_mm = SchienenbreiteEindimensional_m * 500.0F
            tVerschiebung_mm = VertikalAbstand_m * 500.0F
            ' Tolerance in millimetres for snapping a new upper rail height onto a height already
            ' in the dictionary.
            tReflektionsKey = 2
            'Einzelne Strecken bilden, die in die Schienen geschrieben werden sollen
            'Das Ergebnis ist die Liste (tEreignisrechteck) 
            'sie enthält die Strecken (Breite, Höhe) für die startpositionen (Zeiger)
            For Each tPvGeneratorEinheitSpalte As List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitReihe) In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values
                ' These start values from the first row are overwritten for every row in the loop
                ' below.
                Dim tY1 As Double = tPvGeneratorEinheitSpalte(0).Y_Oben_mm - tSchienenbreiteEinfach_mm - tVerschiebung_mm
                Dim tY2 As Double = tPvGeneratorEinheitSpalte(0).Y_Unten_mm + tVerschiebung_mm - tSchienenbreiteEinfach_mm
                For Each tPvGeneratorEinheit As Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitReihe In tPvGeneratorEinheitSpalte
                    ' The upper rail sits above the row top by half the spacing plus half the rail
                    ' width. With Y_Oben 1000 and the values above this gives 930, and an existing
                    ' key at 931 would be reused so nearly equal heights share rails.
                    tY1 = findeKey(New List(Of Double)(tEreignisrechteck.Keys), tPvGeneratorEinheit.Y_Oben_mm - tSchienenbreiteEinfach_mm - tVerschiebung_mm, tReflektionsKey)
                    ' The lower rail is not snapped, so it only merges with a key of exactly equal
                    ' value; in the example it lies at Y_Unten + 50 - 20.
                    tY2 = tPvGeneratorEinheit.Y_Unten_mm + tVerschiebung_mm - tSchienenbreiteEinfach_mm

                    If Not tEreignisrechteck.ContainsKey(tY1) Then
                        tEreignisrechteck.Add(tY1, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    If Not tEreignisrechteck.ContainsKey(tY2) Then
                        tEreignisrechteck.Add(tY2, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If

                    tHoehe = tPvGeneratorEinheit.Laenge_mm
                    ' Because tHoehe equals Laenge_mm, this reduces to X_Links_mm, and the segment
                    ' is built from the row's left edge and that edge plus its length.
                    tY = tPvGeneratorEinheit.X_Links_mm + tPvGeneratorEinheit.Laenge_mm / 2 - tHoehe / 2
                    ' Upper and lower rail get the same horizontal segment, so every row is
                    ' carried by a pair of rails.
                    tEreignisrechteck(tY1).Add(New Galnelio.Dachzeichnung.Strecke(tY, tPvGeneratorEinheit.X_Links_mm + tHoehe))
                    tEreignisrechteck(tY2).Add(New Galnelio.Dachzeichnung.Strecke(tY, tPvGeneratorEinheit.X_Links_mm + tHoehe))
                Next
            Next

            'In Schienen (Modulfeld) eintragen.
            'Für jede Höhenlage in tEreignisrechteck 
            'alle überdeckenden Strecken bilden
            For Each tPair As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In tEreignisrechteck
                Dim tVereinigterStreckenZug As List(Of Galnelio.Dachzeichnung.Strecke)
                Dim tRail As Galnelio.Dachzeichnung.Controls.Rail

                tVereinigterStreckenZug = Galnelio.Dachzeichnung.Strecke.bildeStrecken(tPair.Value)

                For Each tStrecke As Galnelio.Dachzeichnung.Strecke In tVereinigterStreckenZug
                    Dim tAbmessungen As SizeF
                    Dim tKnotenpunkt As PointF

                    ' Millimetres divided by 10 gives centimetres for the rail position.
                    tKnotenpunkt = New PointF(tStrecke.Start / 10, tPair.Key / 10)

                    ' The width is the full rail width in centimetres (metres times 100), so 0.04
                    ' m gives 4 cm, twice the 20 mm half-width used for the offsets.
                    tAbmessungen = New SizeF(tStrecke.Laenge / 10, SchienenbreiteEindimensional_m * 100.0F)

                    tRail = New Galnelio.Dachzeichnung.Controls.Rail(tKnotenpunkt, skalierungsFaktor, RoofElemente, tAbmessungen, New List(Of Integer), enumArtDerSchiene.Bodenschiene)

                    ' Each new floor rail is created in the selected state.
                    tRail.Selected = True

                    Me.Schienen.Add(tRail)
                Next


            Next


        End Sub

        ''' <summary>
        ''' Collects the distinct generator units of the given modules. The shared overload then
        ''' splits them into connected fields, with the Quer spacings as the allowed gap between
        ''' neighbours.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As System.Collections.Generic.ICollection(Of Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
            Dim tQuerLaufendeModule As New List(Of Controls.PVModul)
            Dim tPvGeneratorEinheiten As List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl)
            Dim tListeModulFelder As List(Of IModulFeld)

            For Each tModul As Controls.PVModul In p_ListeModule
                If Not tModul.Hochkant Then
                    tQuerLaufendeModule.Add(tModul)
                End If
            Next

            tPvGeneratorEinheiten = New List(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl)
            For Each tModul As Controls.PVModul In p_ListeModule
                ' CType throws when a module's unit is some other IGeneratorEinheit type; each
                ' unit enters the list once, even when it holds several modules.
                If Not tPvGeneratorEinheiten.Contains(CType(tModul.PvGeneratorEinheit, PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl)) Then
                    tPvGeneratorEinheiten.Add(CType(tModul.PvGeneratorEinheit, PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl))
                End If
            Next

            ' The overload returns Nothing for an empty unit list, and If turns that into an empty
            ' list so callers always get a collection.
            tListeModulFelder = New List(Of IModulFeld)(If(Me.erzeugeZusammenGefassteModulFelder(tPvGeneratorEinheiten, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach), New List(Of IModulFeld)))

            Return tListeModulFelder
        End Function

        ''' <summary>
        ''' Flattens the modules of all given units into one list, without duplicates across units,
        ''' in order of first appearance.
        ''' </summary>
        Protected Shared Function getModuleAusGeneratorEinheiten(ByVal feld As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim tListeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            For Each tGeneratorEinheit As Controls.IGeneratorEinheit In feld
                For Each tModul As Controls.PVModul In tGeneratorEinheit.PV_Module
                    If Not tListeModule.Contains(tModul) Then
                        tListeModule.Add(tModul)
                    End If
                Next
            Next

            Return tListeModule

        End Function

        ''' <summary>
        ''' Rewrites the neighbour links of every given unit, then groups the units into connected
        ''' fields and wraps each field's modules in a new instance. Returns Nothing when no units
        ''' are given.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal pvGeneratorEinheiten As ICollection(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl), _
                                                            ByVal p_AbstandHorizontal_mm As Double, _
                                                            ByVal p_AbstandVertikal_mm As Double, _
                                                            ByRef r_dach As UserRoofComplete) As System.Collections.Generic.ICollection(Of IModulFeld)

            ' One percent slack turns a 20 mm spacing into 20.2 mm, so small rounding in positions
            ' still counts as adjacency.
            Dim tEinheitenAbstandAbweichungProzent As Double = 0.01  '0,01 = 1%

            p_AbstandHorizontal_mm *= (1 + tEinheitenAbstandAbweichungProzent)
            p_AbstandVertikal_mm *= (1 + tEinheitenAbstandAbweichungProzent)


            'nachbarn initialisieren
            For Each tPVGeneratorEinheitControl As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl In pvGeneratorEinheiten
                tPVGeneratorEinheitControl.LinkerNachbar = Nothing
                tPVGeneratorEinheitControl.RechterNachbar = Nothing
                tPVGeneratorEinheitControl.ObererNachbar = Nothing
                tPVGeneratorEinheitControl.UntererNachbar = Nothing
            Next

            'nachbarn eintragen
            For Each tPVGeneratorEinheitControl1 As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl In pvGeneratorEinheiten
                ' Edges are stored in centimetres; times 10 gives millimetres to match the
                ' spacings.
                Dim tGrenzeLinks As Single = CType(tPVGeneratorEinheitControl1, Controls.IGeneratorEinheit).Left_cm * 10
                Dim tGrenzeRechts As Single = CType(tPVGeneratorEinheitControl1, Controls.IGeneratorEinheit).Right_cm * 10
                Dim tGrenzeOben As Single = CType(tPVGeneratorEinheitControl1, Controls.IGeneratorEinheit).Top_cm * 10
                Dim tGrenzeUnten As Single = CType(tPVGeneratorEinheitControl1, Controls.IGeneratorEinheit).Bottom_cm * 10

                ' Every ordered pair is visited, so each pair is tested twice. A side holds only
                ' one neighbour, so a later match overwrites an earlier one while the earlier
                ' partner keeps its reverse link; findeVerbundeneEinheit picks up such one-sided
                ' links.
                For Each tPVGeneratorEinheitControl2 In pvGeneratorEinheiten
                    If tPVGeneratorEinheitControl1 Is tPVGeneratorEinheitControl2 Then
                        Continue For
                    End If


                    Dim tGrenzeLinksNachbar As Single = CType(tPVGeneratorEinheitControl2, Controls.IGeneratorEinheit).Left_cm * 10
                    Dim tGrenzeRechtsNachbar As Single = CType(tPVGeneratorEinheitControl2, Controls.IGeneratorEinheit).Right_cm * 10
                    Dim tGrenzeObenNachbar As Single = CType(tPVGeneratorEinheitControl2, Controls.IGeneratorEinheit).Top_cm * 10
                    Dim tGrenzeUntenNachbar As Single = CType(tPVGeneratorEinheitControl2, Controls.IGeneratorEinheit).Bottom_cm * 10

                    ' Left neighbour: its right edge lies strictly left of this left edge, with a
                    ' gap of at most the spacing. For a left edge of 1000 mm and a neighbour right
                    ' edge of 980 mm, 980 + 20.2 = 1000.2 >= 1000, so they link.
                    If tGrenzeRechtsNachbar + p_AbstandHorizontal_mm >= tGrenzeLinks AndAlso tGrenzeRechtsNachbar < tGrenzeLinks Then
                        ' Overlap only tests whether the neighbour's top or bottom lies within
                        ' this unit's range. A neighbour longer at both ends fails here but passes
                        ' when the pair is tested the other way round.
                        If (tGrenzeObenNachbar >= tGrenzeOben AndAlso tGrenzeObenNachbar <= tGrenzeUnten) OrElse
                            (tGrenzeUntenNachbar >= tGrenzeOben AndAlso tGrenzeUntenNachbar <= tGrenzeUnten) Then
                            tPVGeneratorEinheitControl1.LinkerNachbar = tPVGeneratorEinheitControl2
                            tPVGeneratorEinheitControl2.RechterNachbar = tPVGeneratorEinheitControl1
                        End If
                    End If

                    If tGrenzeLinksNachbar - p_AbstandHorizontal_mm <= tGrenzeRechts AndAlso tGrenzeLinksNachbar > tGrenzeRechts Then
                        If (tGrenzeObenNachbar >= tGrenzeOben AndAlso tGrenzeObenNachbar <= tGrenzeUnten) OrElse
                           (tGrenzeUntenNachbar >= tGrenzeOben AndAlso tGrenzeUntenNachbar <= tGrenzeUnten) Then
                            tPVGeneratorEinheitControl1.RechterNachbar = tPVGeneratorEinheitControl2
                            tPVGeneratorEinheitControl2.LinkerNachbar = tPVGeneratorEinheitControl1
                        End If
                    End If


                    ' Upper neighbour: its bottom edge lies strictly above this top edge within
                    ' the spacing; horizontal overlap follows the same rule as the vertical one
                    ' above.
                    If tGrenzeUntenNachbar + p_AbstandVertikal_mm >= tGrenzeOben AndAlso tGrenzeUntenNachbar < tGrenzeOben Then
                        If (tGrenzeLinksNachbar >= tGrenzeLinks AndAlso tGrenzeLinksNachbar <= tGrenzeRechts) OrElse
                           (tGrenzeRechtsNachbar >= tGrenzeLinks AndAlso tGrenzeRechtsNachbar <= tGrenzeRechts) Then
                            tPVGeneratorEinheitControl1.ObererNachbar = tPVGeneratorEinheitControl2
                            tPVGeneratorEinheitControl2.UntererNachbar = tPVGeneratorEinheitControl1
                        End If
                    End If


                    ' This test uses >=, so a unit whose top exactly touches this bottom counts as
                    ' the lower neighbour, unlike the strict tests on the other sides.
                    If tGrenzeObenNachbar - p_AbstandVertikal_mm <= tGrenzeUnten AndAlso tGrenzeObenNachbar >= tGrenzeUnten Then
                        If (tGrenzeLinksNachbar >= tGrenzeLinks AndAlso tGrenzeLinksNachbar <= tGrenzeRechts) OrElse
                           (tGrenzeRechtsNachbar >= tGrenzeLinks AndAlso tGrenzeRechtsNachbar <= tGrenzeRechts) Then
                            tPVGeneratorEinheitControl1.UntererNachbar = tPVGeneratorEinheitControl2
                            tPVGeneratorEinheitControl2.ObererNachbar = tPVGeneratorEinheitControl1
                        End If
                    End If

                Next
            Next

            'Zusammenhaengende Felder bilden
            Dim tGEFuerFelder = New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)(pvGeneratorEinheiten)
            Dim tModulFeld As List(Of IModulFeld) = Nothing
            ' Each pass starts at the first remaining unit, floods its links and keeps adding
            ' linked units until none is found. It then builds a field and removes that field's
            ' units, so every unit ends up in one field.
            While (tGEFuerFelder.Count > 0)

                Dim tZsmHngdeFeld As New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
                tZsmHngdeFeld = Miralux3AufstaenderungOstWest.erzeugeZusammenhaengendesFeld(CType(tGEFuerFelder.Item(0), PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl), tZsmHngdeFeld)
                Dim verbundeneEinheit = findeVerbundeneEinheit(tGEFuerFelder, tZsmHngdeFeld)
                While verbundeneEinheit IsNot Nothing
                    tZsmHngdeFeld = Miralux3AufstaenderungOstWest.erzeugeZusammenhaengendesFeld(verbundeneEinheit, tZsmHngdeFeld)
                    verbundeneEinheit = findeVerbundeneEinheit(tGEFuerFelder, tZsmHngdeFeld)
                End While
                ' Created only once a field exists, so the result stays Nothing for an empty unit
                ' list.
                If tModulFeld Is Nothing Then
                    tModulFeld = New List(Of IModulFeld)
                End If

                ' DatenZeichnung is cast with CType, which throws if the roof holds another
                ' drawing data type.
                tModulFeld.Add(New Miralux3AufstaenderungOstWest(
                               Miralux3AufstaenderungOstWest.getModuleAusGeneratorEinheiten(tZsmHngdeFeld),
                               r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))

                For Each tGeEinheit In tZsmHngdeFeld
                    tGEFuerFelder.Remove(tGeEinheit)
                Next

            End While
            Return tModulFeld

        End Function

        Private Shared Function findeVerbundeneEinheit(ByVal p_einheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit), ByVal p_feld As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl
            ' Returns the first remaining unit that is not yet in the field but has any of its
            ' four links pointing into it; this reaches units linked only one way. Returns Nothing
            ' when no such unit remains.
            Return p_einheiten.OfType(Of PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl)().FirstOrDefault(Function(e) Not p_feld.Contains(e) AndAlso (p_feld.Contains(e.LinkerNachbar) OrElse p_feld.Contains(e.RechterNachbar) OrElse p_feld.Contains(e.ObererNachbar) OrElse p_feld.Contains(e.UntererNachbar)))
        End Function

        ''' <summary>
        ''' Depth-first flood over the four neighbour links; it mutates the given list and returns
        ''' that same list. The Contains check before each recursion stops at visited units, so
        ''' cyclic links terminate.
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal pvGeneratoreinheit As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl, _
                                                 ByVal p_ZusamemnHaengendeeinheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then
                p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)
            End If
            If pvGeneratoreinheit.hatLinkenNachbar Then
                Dim tNachbar As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl = pvGeneratoreinheit.LinkerNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(tNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(tNachbar)
                    p_ZusamemnHaengendeeinheiten = Miralux3AufstaenderungOstWest.erzeugeZusammenhaengendesFeld(tNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If

            If pvGeneratoreinheit.hatRechtenNachbar Then
                Dim tNachbar As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl = pvGeneratoreinheit.RechterNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(tNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(tNachbar)
                    p_ZusamemnHaengendeeinheiten = Miralux3AufstaenderungOstWest.erzeugeZusammenhaengendesFeld(tNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If

            If pvGeneratoreinheit.hatOberenNachbar Then
                Dim tNachbar As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl = pvGeneratoreinheit.ObererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(tNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(tNachbar)
                    p_ZusamemnHaengendeeinheiten = Miralux3AufstaenderungOstWest.erzeugeZusammenhaengendesFeld(tNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If

            If pvGeneratoreinheit.hatUnterenNachbar Then
                Dim tNachbar As PVscout.Gestellsystem.SelraRio.GeneratorEinheitControl = pvGeneratoreinheit.UntererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(tNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(tNachbar)
                    p_ZusamemnHaengendeeinheiten = Miralux3AufstaenderungOstWest.erzeugeZusammenhaengendesFeld(tNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            Return p_ZusamemnHaengendeeinheiten
        End Function

        ''' <summary>
        ''' Returns the first key within p_tol of p_ref in list order, else p_ref itself;
        ''' Double.MinValue serves as the not-found marker.
        ''' </summary>
        Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
            Dim tKey As Double = Double.MinValue
            For Each tCd As Double In p_Keys
                If Math.Abs(tCd - p_ref) <= p_tol Then
                    tKey = tCd
                    Exit For
                End If
            Next

            If tKey = Double.MinValue Then
                tKey = p_ref
            End If

            Return tKey

        End Function

        ''' <summary>
        ''' Same search as findeKeyLinks. The setzeBodenschienen pass gives it keys from a
        ''' SortedDictionary, so among several keys in range the smallest wins; with p_ref 930 and
        ''' tolerance 2, keys 929 and 931 both match and 929 is returned.
        ''' </summary>
        Private Function findeKey(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
            Dim tKey As Double = Double.MinValue
            For Each tCd As Double In p_Keys
                If Math.Abs(tCd - p_ref) <= p_tol Then
                    tKey = tCd
                    Exit For
                End If
            Next

            If tKey = Double.MinValue Then
                tKey = p_ref
            End If

            Return tKey

        End Function

#End Region

    End Class
End Namespace
