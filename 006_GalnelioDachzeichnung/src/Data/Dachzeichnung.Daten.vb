' Builds the outline shapes drawn for one kind of roof region, each shape a GraphicsPath of corner
' points on a plane whose origin is the lower-left roof corner. Three kinds are computed from the
' roof size: edge strips from the per-side edge widths, flat-roof edge strips from a fifth of the
' building height, and a band of width 2 around the outside of the roof. Every other kind picks
' one of the class's item collections, sometimes filtered by rail or batten type or swapped for
' the faulty-module lists, and turns each item's stored corner list into one path. A wish index
' narrows that output to a single item. The F and G zone kinds give an empty array, while a
' collection lookup that yields Nothing makes the whole result Nothing.
Imports System.Math
Imports System.Xml.Serialization
Imports Galnelio.Typ
Imports Galnelio.[Interface]
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.General

Namespace Data

    Partial Public Class Dachzeichnung
        Implements IXmlSerializable

        ''' <summary>
        ''' Returns one path per region part in the order they are added, built fresh on each call.
        ''' p_wunschIndex -1 selects every item of the chosen collection, and any other value
        ''' selects only the item at that position. p_ModuleMitFehlern is read only for the three PV
        ''' module kinds; all other kinds ignore it.
        ''' </summary>
        Protected Overridable Function getEckpunkteVonLinksUnten_m(ByVal p_ArtDerPunkte As ArtDerRegions, _
                ByVal p_wunschIndex As Integer, _
                Optional ByVal p_ModuleMitFehlern As Boolean = False) As Drawing2D.GraphicsPath()

            ' Starts as Nothing but is replaced by an empty list before the kind is examined.
            ' After that, only a collection lookup below that yields Nothing can leave it Nothing
            ' at the check after the Select.
            Dim ListeAlleDachkonstruktionen As List(Of Item) = Nothing

            Dim Liste As List(Of Drawing2D.GraphicsPath) = Nothing

            Dim PunktLinksUnten As PointF
            Dim PunktUntenRandLinks As PointF
            Dim PunktUntenRandRechts As PointF
            Dim PunktRechtsUnten As PointF
            Dim PunktRechtsRandUnten As PointF
            Dim PunktRechtsRandOben As PointF
            Dim PunktRechtsOben As PointF
            Dim PunktObenRandRechts As PointF
            Dim PunktObenRandLinks As PointF
            Dim PunktLinksOben As PointF
            Dim PunktLinksRandOben As PointF
            Dim PunktLinksRandUnten As PointF
            Dim GrpRandLinks As Drawing2D.GraphicsPath
            Dim GrpRandOben As Drawing2D.GraphicsPath
            Dim GrpRandRechts As Drawing2D.GraphicsPath
            Dim GrpRandUnten As Drawing2D.GraphicsPath
            Dim PunktFlachLinksUnten As PointF
            Dim PunktFlachUntenRandLinks As PointF
            Dim PunktFlachUntenRandRechts As PointF
            Dim PunktFlachRechtsUnten As PointF
            Dim PunktFlachRechtsRandUnten As PointF
            Dim PunktFlachRechtsRandOben As PointF
            Dim PunktFlachRechtsOben As PointF
            Dim PunktFlachObenRandRechts As PointF
            Dim PunktFlachObenRandLinks As PointF
            Dim PunktFlachLinksOben As PointF
            Dim PunktFlachLinksRandOben As PointF
            Dim PunktFlachLinksRandUnten As PointF
            Dim GrpFlachRandLinks As Drawing2D.GraphicsPath
            Dim GrpFlachRandOben As Drawing2D.GraphicsPath
            Dim GrpFlachRandRechts As Drawing2D.GraphicsPath
            Dim GrpFlachRandUnten As Drawing2D.GraphicsPath
            ' Width of the flat-roof edge strip, the same on all four sides, computed from the
            ' building height.
            Dim RandBreite_m As Decimal
            Dim GrpAussenLinks As Drawing2D.GraphicsPath
            Dim GrpAussenOben As Drawing2D.GraphicsPath
            Dim GrpAussenRechts As Drawing2D.GraphicsPath
            Dim GrpAussenUnten As Drawing2D.GraphicsPath
            Dim PunktDachLinksUnten As PointF
            Dim PunktDachRechtsUnten As PointF
            Dim PunktDachRechtsOben As PointF
            Dim PunktDachLinksOben As PointF
            Dim PunktAussenLinksUnten As PointF
            Dim PunktAussenUntenLinks As PointF
            Dim PunktAussenObenLinks As PointF
            Dim PunktAussenLinksOben As PointF
            Dim PunktAussenUntenRechts As PointF
            Dim PunktAussenRechtsUnten As PointF
            Dim PunktAussenRechtsOben As PointF
            Dim PunktAussenObenRechts As PointF
            ' Width of the band drawn outside the roof, set to 2 below. A larger value widens all
            ' four bands and the corner squares held by the left and right bands.
            Dim AussenAbstand_m As Decimal
            Dim ListeHilfsSchienenObj As List(Of Rail)
            Dim HilfsSchieneObj As Rail
            Dim ListeHilfsSchienen As List(Of Rail)
            Dim HilfsSchiene As Rail
            Dim ListeHilfsSchienenAussen As List(Of Rail)
            Dim HilfsSchieneAussen As Rail
            Dim ListeHilfDC As List(Of Dachkonstruktion)
            Dim HilfsDachkonstruktion As Dachkonstruktion
            Dim ListeHilfDCAussen As List(Of Dachkonstruktion)
            Dim HilfsDachkonstruktionAussen As Dachkonstruktion
            Dim index As Integer
            Dim GrpEckpunkte As Drawing2D.GraphicsPath

            ' Both lists are created up front, so every early return and every kind with no
            ' matching case yields an empty array rather than Nothing.
            Liste = New List(Of Drawing2D.GraphicsPath)
            ListeAlleDachkonstruktionen = New List(Of Item)

            ' These zone kinds have no outline in this method. The caller gets an empty array, and
            ' none of the branches below is reached for them.
            Select Case p_ArtDerPunkte
                Case ArtDerRegions.ZoneFalle,
                     ArtDerRegions.ZoneFlinks,
                     ArtDerRegions.ZoneFrechts,
                     ArtDerRegions.ZoneGalle,
                     ArtDerRegions.ZoneGlinks,
                     ArtDerRegions.ZoneGunten,
                     ArtDerRegions.ZoneGrechts,
                     ArtDerRegions.ZoneGOben,
                     ArtDerRegions.ZoneFlinksOben,
                     ArtDerRegions.ZoneFrechtsOben,
                     ArtDerRegions.ZoneFflachDachAlle,
                     ArtDerRegions.ZoneGflachDachAlle
                    Return Liste.ToArray()
            End Select

            ' Each strip uses its own side's edge width, and the roof size is divided by 1000 to
            ' match those values. Example: a roof 10000 wide with m_RandLinks_m 0.5 gives a left
            ' strip from x 0 to 0.5 over the full height.
            If p_ArtDerPunkte = ArtDerRegions.ZoneRand Then

                PunktLinksUnten = New PointF(0, 0)
                PunktUntenRandLinks = New PointF(CSng(0 + m_RandLinks_m), 0)
                PunktUntenRandRechts = New PointF(CSng(Dachgroesse.Width / 1000 - m_RandRechts_m), 0)
                PunktRechtsUnten = New PointF(Dachgroesse.Width / 1000, 0)
                PunktRechtsRandUnten = New PointF(Dachgroesse.Width / 1000, CSng(m_RandUnten_m))
                PunktRechtsRandOben = New PointF(Dachgroesse.Width / 1000, CSng(Dachgroesse.Height / 1000 - m_RandOben_m))
                PunktRechtsOben = New PointF(Dachgroesse.Width / 1000, Dachgroesse.Height / 1000)
                PunktObenRandRechts = New PointF(CSng(Dachgroesse.Width / 1000 - m_RandRechts_m), Dachgroesse.Height / 1000)
                PunktObenRandLinks = New PointF(CSng(m_RandLinks_m), Dachgroesse.Height / 1000)
                PunktLinksOben = New PointF(0, Dachgroesse.Height / 1000)
                PunktLinksRandOben = New PointF(0, CSng(Dachgroesse.Height / 1000 - m_RandOben_m))
                PunktLinksRandUnten = New PointF(0, CSng(m_RandUnten_m))

                ' The left and right strips run the full height and the bottom and top strips the
                ' full width, so each corner square is covered by two strips.
                GrpRandLinks = New Drawing2D.GraphicsPath
                ' AddLines adds an open figure of four points. The edge from the last point back
                ' to the first is not stored, though a fill treats the figure as closed.
                GrpRandLinks.AddLines(New PointF() {PunktLinksUnten, PunktLinksOben, PunktObenRandLinks, PunktUntenRandLinks})

                GrpRandRechts = New Drawing2D.GraphicsPath
                GrpRandRechts.AddLines(New PointF() {PunktUntenRandRechts, PunktObenRandRechts, PunktRechtsOben, PunktRechtsUnten})

                GrpRandUnten = New Drawing2D.GraphicsPath
                GrpRandUnten.AddLines(New PointF() {PunktLinksUnten, PunktLinksRandUnten, PunktRechtsRandUnten, PunktRechtsUnten})

                GrpRandOben = New Drawing2D.GraphicsPath
                GrpRandOben.AddLines(New PointF() {PunktLinksRandOben, PunktLinksOben, PunktRechtsOben, PunktRechtsRandOben})

                ' The order left, right, bottom, top fixes which array position holds which side.
                ' The flat-roof and outside branches add their paths in the same order.
                Liste.Add(GrpRandLinks)
                Liste.Add(GrpRandRechts)
                Liste.Add(GrpRandUnten)
                Liste.Add(GrpRandOben)

            ElseIf p_ArtDerPunkte = ArtDerRegions.ZoneRandFlachDachEinFuenftelGebaeudeHoehe Then

                RandBreite_m = 0
                ' The zero assignment is overwritten at once. Example: a building height of 10000
                ' gives 10000 / 1000 / 5 - 0.01 = 1.99 for every strip. A height of 0 gives -0.01,
                ' which puts the strips just outside the roof edge. A width over half the roof
                ' width makes the opposite strips cross.
                RandBreite_m = CDec(Gebaeudehoehe / 1000 / 5 - 0.01)

                ' The points follow the same names and layout as the edge-strip branch, but with
                ' one width on every side instead of four separate widths.
                PunktFlachLinksUnten = New PointF(0, 0)
                PunktFlachUntenRandLinks = New PointF(CSng(0 + RandBreite_m), 0)
                PunktFlachUntenRandRechts = New PointF(Dachgroesse.Width / 1000 - CSng(RandBreite_m), 0)
                PunktFlachRechtsUnten = New PointF(Dachgroesse.Width / 1000, 0)
                PunktFlachRechtsRandUnten = New PointF(Dachgroesse.Width / 1000, CSng(RandBreite_m))
                PunktFlachRechtsRandOben = New PointF(Dachgroesse.Width / 1000, Dachgroesse.Height / 1000 - CSng(RandBreite_m))
                PunktFlachRechtsOben = New PointF(Dachgroesse.Width / 1000, Dachgroesse.Height / 1000)
                PunktFlachObenRandRechts = New PointF(Dachgroesse.Width / 1000 - CSng(RandBreite_m), Dachgroesse.Height / 1000)
                PunktFlachObenRandLinks = New PointF(CSng(RandBreite_m), Dachgroesse.Height / 1000)
                PunktFlachLinksOben = New PointF(0, Dachgroesse.Height / 1000)
                PunktFlachLinksRandOben = New PointF(0, Dachgroesse.Height / 1000 - CSng(RandBreite_m))
                PunktFlachLinksRandUnten = New PointF(0, CSng(RandBreite_m))

                ' As in the edge-strip branch, the left and right strips span the full height and
                ' the bottom and top strips the full width, so the corner squares overlap.
                GrpFlachRandLinks = New Drawing2D.GraphicsPath
                GrpFlachRandLinks.AddLines(New PointF() {PunktFlachLinksUnten, PunktFlachLinksOben, PunktFlachObenRandLinks, PunktFlachUntenRandLinks})

                GrpFlachRandRechts = New Drawing2D.GraphicsPath
                GrpFlachRandRechts.AddLines(New PointF() {PunktFlachUntenRandRechts, PunktFlachObenRandRechts, PunktFlachRechtsOben, PunktFlachRechtsUnten})

                GrpFlachRandUnten = New Drawing2D.GraphicsPath
                GrpFlachRandUnten.AddLines(New PointF() {PunktFlachLinksUnten, PunktFlachLinksRandUnten, PunktFlachRechtsRandUnten, PunktFlachRechtsUnten})

                GrpFlachRandOben = New Drawing2D.GraphicsPath
                GrpFlachRandOben.AddLines(New PointF() {PunktFlachLinksRandOben, PunktFlachLinksOben, PunktFlachRechtsOben, PunktFlachRechtsRandOben})

                Liste.Add(GrpFlachRandLinks)
                Liste.Add(GrpFlachRandRechts)
                Liste.Add(GrpFlachRandUnten)
                Liste.Add(GrpFlachRandOben)

            ElseIf p_ArtDerPunkte = ArtDerRegions.ZoneOutOfRoof Then

                ' The outside band is fixed at 2 and does not depend on any roof setting.
                AussenAbstand_m = 2

                PunktDachLinksUnten = New PointF(0, 0)
                PunktDachRechtsUnten = New PointF(Dachgroesse.Width / 1000, 0)
                PunktDachRechtsOben = New PointF(Dachgroesse.Width / 1000, Dachgroesse.Height / 1000)
                PunktDachLinksOben = New PointF(0, Dachgroesse.Height / 1000)
                ' The left band runs from y -2 to height + 2, and so does the right band, so these
                ' two own the corner squares. The bottom and top bands span only x 0 to the roof
                ' width, so no two bands overlap. Example: for a roof 10000 by 6000, the right
                ' band covers x 10 to 12 and y -2 to 8, and the top band covers x 0 to 10 and y 6
                ' to 8.
                PunktAussenLinksUnten = New PointF(CSng(0 - AussenAbstand_m), CSng(0 - AussenAbstand_m))
                PunktAussenUntenLinks = New PointF(0, CSng(0 - AussenAbstand_m))
                PunktAussenObenLinks = New PointF(0, Dachgroesse.Height / 1000 + CSng(AussenAbstand_m))
                PunktAussenLinksOben = New PointF(CSng(0 - AussenAbstand_m), Dachgroesse.Height / 1000 + CSng(AussenAbstand_m))
                PunktAussenUntenRechts = New PointF(Dachgroesse.Width / 1000, CSng(0 - AussenAbstand_m))
                PunktAussenRechtsUnten = New PointF(Dachgroesse.Width / 1000 + CSng(AussenAbstand_m), CSng(0 - AussenAbstand_m))
                PunktAussenRechtsOben = New PointF(Dachgroesse.Width / 1000 + CSng(AussenAbstand_m), Dachgroesse.Height / 1000 + CSng(AussenAbstand_m))
                PunktAussenObenRechts = New PointF(Dachgroesse.Width / 1000, Dachgroesse.Height / 1000 + CSng(AussenAbstand_m))

                GrpAussenLinks = New Drawing2D.GraphicsPath
                GrpAussenLinks.AddLines(New PointF() {PunktAussenLinksUnten, PunktAussenUntenLinks, PunktAussenObenLinks, PunktAussenLinksOben})

                GrpAussenRechts = New Drawing2D.GraphicsPath
                GrpAussenRechts.AddLines(New PointF() {PunktAussenUntenRechts, PunktAussenRechtsUnten, PunktAussenRechtsOben, PunktAussenObenRechts})

                GrpAussenUnten = New Drawing2D.GraphicsPath
                ' The inner edge of the bottom band lies on the roof's lower edge, from the right
                ' corner back to the left.
                GrpAussenUnten.AddLines(New PointF() {PunktAussenUntenLinks, PunktAussenUntenRechts, PunktDachRechtsUnten, PunktDachLinksUnten})

                GrpAussenOben = New Drawing2D.GraphicsPath
                GrpAussenOben.AddLines(New PointF() {PunktDachLinksOben, PunktDachRechtsOben, PunktAussenObenRechts, PunktAussenObenLinks})

                ' Same left, right, bottom, top order as the other geometric branches.
                Liste.Add(GrpAussenLinks)
                Liste.Add(GrpAussenRechts)
                Liste.Add(GrpAussenUnten)
                Liste.Add(GrpAussenOben)

            Else

                ' Every remaining kind draws stored items. The case picks the collection, and the
                ' loop below turns each item's corner list into one path.
                Select Case p_ArtDerPunkte

                    Case ArtDerRegions.Pfetten
                        ' Pfetten and Sparren both take the whole ListeDachkonstruktion without
                        ' filtering by type, so the two kinds give the same paths.
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Dachkonstruktion)(ListeDachkonstruktion)

                    Case ArtDerRegions.Sparren
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Dachkonstruktion)(ListeDachkonstruktion)

                    Case ArtDerRegions.BuegelOben
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Buegel)(BuegelOben)

                    Case ArtDerRegions.BuegelGlas
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Buegel)(BuegelGlas)

                    Case ArtDerRegions.PVModulfelder
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Modulfield)(ListeModulfelder)

                    Case ArtDerRegions.Schienen
                        ' Only rails of type Grundschiene are kept. Cross rails and middle cross
                        ' rails have their own cases further down.
                        ListeHilfsSchienenObj = New List(Of Rail)

                        For Each HilfsSchieneObj In ListeSchienen
                            If HilfsSchieneObj.Art = enumArtDerSchiene.Grundschiene Then
                                ListeHilfsSchienenObj.Add(HilfsSchieneObj)
                            End If
                        Next
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Rail)(ListeHilfsSchienenObj)

                    Case ArtDerRegions.Stoerobjekte
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Dachobjekt)(ListeDachobjekte)

                    Case ArtDerRegions.KabelZwischenDenAnschlussDosen
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Kabel)(ListeKabelZwischenAnschlussDosenPVModul)

                    Case ArtDerRegions.Traufschuerze
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(TraufSchuerze)

                    Case ArtDerRegions.ModulfeldMaximaleAusdehnung
                        ' This list is assigned as it stands, without conversion. If it is
                        ' Nothing, the method ends through the Nothing check and returns Nothing.
                        ListeAlleDachkonstruktionen = m_ListeDachabmessungen

                    Case ArtDerRegions.SeitenBlechObenLinks
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(SeitenBlecheObenLinks)

                    Case ArtDerRegions.MittelQuerlattung
                        ' Querlattung is filtered to items whose Art is the middle cross batten
                        ' constant. The Querlattung case keeps the plain cross battens from the
                        ' same collection.
                        ListeHilfDCAussen = New List(Of Dachkonstruktion)

                        For Each HilfsDachkonstruktionAussen In Querlattung
                            If HilfsDachkonstruktionAussen.Art = Dachkonstruktion.DACHKONSTRUKTION_MITTELQUERLATTUNG Then
                                ListeHilfDCAussen.Add(HilfsDachkonstruktionAussen)
                            End If
                        Next
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Dachkonstruktion)(ListeHilfDCAussen)

                    Case ArtDerRegions.PVModuleHoch
                        ' With p_ModuleMitFehlern set, the list from
                        ' getListePVModuleMitFehlernHoch replaces all upright modules, so only
                        ' those modules are outlined.
                        If p_ModuleMitFehlern = True Then
                            ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(getListePVModuleMitFehlernHoch())
                        Else
                            ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(PvModuleHoch)
                        End If

                    Case ArtDerRegions.Querlattung
                        ListeHilfDC = New List(Of Dachkonstruktion)

                        For Each HilfsDachkonstruktion In Querlattung
                            If HilfsDachkonstruktion.Art = Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG Then
                                ListeHilfDC.Add(HilfsDachkonstruktion)
                            End If
                        Next
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Dachkonstruktion)(ListeHilfDC)

                    Case ArtDerRegions.StrangverschaltungAnfang
                        ' Uses the modules chosen by getModuleUnterAnschlussdosen for the cable
                        ' start. The StrangverschaltungEnde case asks for KabelEnde instead.
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(getModuleUnterAnschlussdosen(enumFormDesKabels.KabelAnfang))

                    Case ArtDerRegions.MittelQuerSchienen
                        ' Only rails of type Mittelquerschiene are kept from ListeSchienen.
                        ListeHilfsSchienenAussen = New List(Of Rail)

                        For Each HilfsSchieneAussen In ListeSchienen
                            If HilfsSchieneAussen.Art = enumArtDerSchiene.Mittelquerschiene Then
                                ListeHilfsSchienenAussen.Add(HilfsSchieneAussen)
                            End If
                        Next
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Rail)(ListeHilfsSchienenAussen)

                    Case ArtDerRegions.SeitenBlechLinks
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(SeitenBlecheLinks)

                    Case ArtDerRegions.PVModuleQuer
                        ' Same switch as for upright modules, using the faulty list for landscape
                        ' modules.
                        If p_ModuleMitFehlern = True Then
                            ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(getListePVModuleMitFehlernQuer())
                        Else
                            ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(PvModuleQuer)
                        End If

                    Case ArtDerRegions.StrangverschaltungEnde
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(getModuleUnterAnschlussdosen(enumFormDesKabels.KabelEnde))

                    Case ArtDerRegions.FirstBlechMitte
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(FirstBlecheMitte)

                    Case ArtDerRegions.FirstBlechLinks
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(FirstBlecheLinks)

                    Case ArtDerRegions.QuerSchienen
                        ' Only rails of type Querschiene are kept from ListeSchienen.
                        ListeHilfsSchienen = New List(Of Rail)

                        For Each HilfsSchiene In ListeSchienen
                            If (HilfsSchiene.Art = enumArtDerSchiene.Querschiene) Then
                                ListeHilfsSchienen.Add(HilfsSchiene)
                            End If
                        Next
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Rail)(ListeHilfsSchienen)

                    ' Nothing is selected for these kinds. The list from the start stays empty,
                    ' the loop adds nothing, and an empty array is returned.
                    Case ArtDerRegions.SchienenZugesaegt,
                         ArtDerRegions.QuerschienenZugesaegt,
                         ArtDerRegions.MittelQuerschienenZugesaegt,
                         ArtDerRegions.ZoneFalle,
                         ArtDerRegions.ZoneFlinks,
                         ArtDerRegions.ZoneFrechts,
                         ArtDerRegions.ZoneGalle,
                         ArtDerRegions.ZoneGlinks,
                         ArtDerRegions.ZoneGunten,
                         ArtDerRegions.ZoneGrechts,
                         ArtDerRegions.PVModulreihen,
                         ArtDerRegions.PVModulspalten,
                         ArtDerRegions.ZoneFlinksOben,
                         ArtDerRegions.ZoneFrechtsOben,
                         ArtDerRegions.ZoneGOben,
                         ArtDerRegions.ZoneFflachDachAlle,
                         ArtDerRegions.ZoneGflachDachAlle,
                         ArtDerRegions.ZoneRandFlachDachEinFuenftelGebaeudeHoehe,
                         ArtDerRegions.ZoneOutOfRoof,
                         ArtDerRegions.ZoneRand

                    Case ArtDerRegions.FirstBlechRechts
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(FirstBlecheRechts)

                    Case ArtDerRegions.AnschlussDosen
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of AnschlussDosePVModul)(ListeAnschlussDosenPVModul)

                    Case ArtDerRegions.SeitenBlechObenRechts
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(SeitenBlecheObenRechts)

                    Case ArtDerRegions.SeitenBlechRechts
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Verblechung)(SeitenBlecheRechts)

                    Case ArtDerRegions.BuegelProfil
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Buegel)(BuegelProfil)

                    Case ArtDerRegions.PVModule
                        ' Same switch over the full module list. With the flag set, only modules
                        ' from getListePVModuleMitFehlern are outlined.
                        If p_ModuleMitFehlern = True Then
                            ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(getListePVModuleMitFehlern())
                        Else
                            ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of PVModul)(ListePVModule)
                        End If

                    Case ArtDerRegions.BuegelFuerBemassung
                        ' The brackets come from getFuerBemassungRelevanteBuegel rather than from
                        ' a stored collection.
                        ListeAlleDachkonstruktionen = Item.convertToListOfItem(Of Buegel)(getFuerBemassungRelevanteBuegel())
                End Select

                ' wenn es aus irgend einem Grund noch keine Liste gibt, beende die Funktion hier bereits.
                If ListeAlleDachkonstruktionen Is Nothing Then
                    ' Leads to a return of Nothing, not an empty array, so callers must test for
                    ' both results.
                    GoTo keineWeitereBearbeitung
                End If

                ' For an empty collection the loop body never runs and an empty array results.
                ' Positions start at 0 in the selected, possibly filtered, list, not in the
                ' underlying collection.
                For index = 0 To ListeAlleDachkonstruktionen.Count - 1
                    ' ========================================
                    ' wenn zur angegebenen ArtDerRegion einzelne Items
                    ' eingezeichnet werden sollen, wird hier die Zuweisung durchgeführt
                    ' und danach das Item ausgezeichnet.
                    ' Immer beginnend beim Index 0

                    If p_wunschIndex = -1 OrElse p_wunschIndex = index Then
                        ' Items with no corner list add no path. With p_wunschIndex -1, a path's
                        ' position in the result can then be lower than its item's position.
                        ' Example: if item 1 of items 0 to 2 has no corners, item 2's path ends up
                        ' at position 1.
                        If ListeAlleDachkonstruktionen(index).ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
                            GrpEckpunkte = New Drawing2D.GraphicsPath
                            ' The corner points are taken as stored, with no scaling or offset,
                            ' and form one open figure per item.
                            GrpEckpunkte.AddLines(ListeAlleDachkonstruktionen(index).ListeEckpunkteVonLinksUnten_m.ToArray())
                            Liste.Add(GrpEckpunkte)
                        End If
                    End If
                Next

            End If

            ' A wish index past the last item, or any negative value other than -1, matches no
            ' item and gives an empty array.
            Return Liste.ToArray()

' Reached only through the jump taken when no item list was obtained.
keineWeitereBearbeitung:
            Return Nothing

        End Function


    End Class

End Namespace
