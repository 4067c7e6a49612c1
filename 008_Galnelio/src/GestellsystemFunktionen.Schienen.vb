' Rail and fixing-point placement that the makers' module fields and the overhang corrections
' (GestellsystemFunktionen.4/.6) call: base rails across the roof structure, their extension to a
' structure member, and the fixing points where rails cross the structure. All positions in cm
' on the roof, as the drawing's rails, points and structure members give them.
Partial Module GestellsystemFunktionen

    ''' <summary>Drawn size of a fixing point in cm (as the makers' own points).</summary>
    Private Const c_BefestigungspunktGroesse_cm As Integer = 10

    ''' <summary>
    ''' Sets a fixing point at every crossing of a rail with a structure member: for vertical members
    ''' (rafters, raised seams) on horizontal rails, for horizontal members (purlins) on vertical
    ''' rails. The point sits on the member's centre line (its left or top edge plus half of
    ''' p_BreiteDK_cm) and on the rail's centre line, where that line crosses the rail's span.
    ''' The points are added unselected; the callers select them afterwards.
    ''' Example: rail from x 100 to 500 at y 200 (4 cm high), rafter at left 160, 8 cm wide, from y 0
    ''' to 900: a point centred at (164, 202), i.e. its corner at (159, 197).
    ''' </summary>
    Public Sub setzeBefestigungspunkteDkKreuzungsPunkt(ByRef BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint),
                                                       ByVal Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                                       ByVal DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion),
                                                       ByVal RoofElemente As Object,
                                                       ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                                       ByVal BreiteDK_cm As Double)
        Dim dach As Galnelio.Dachzeichnung.RoofElemente = DirectCast(RoofElemente, Galnelio.Dachzeichnung.RoofElemente)
        For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In Schienen
            For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DachKonstruktionen
                Dim x_cm As Double
                Dim y_cm As Double
                If DachKonstruktionenAusrichtungVertikal Then
                    If Not schiene.istHorizontal() Then Continue For
                    x_cm = CDbl(dk.left_cm) + BreiteDK_cm / 2
                    y_cm = (schiene.Top_cm + schiene.Bottom_cm) / 2
                    If x_cm < schiene.Left_cm OrElse x_cm > schiene.Right_cm Then Continue For
                Else
                    If schiene.istHorizontal() Then Continue For
                    x_cm = (schiene.Left_cm + schiene.Right_cm) / 2
                    y_cm = CDbl(dk.top_cm(True)) + BreiteDK_cm / 2
                    If y_cm < schiene.Top_cm OrElse y_cm > schiene.Bottom_cm Then Continue For
                End If
                Dim punkt As New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(CSng(x_cm - c_BefestigungspunktGroesse_cm / 2), CSng(y_cm - c_BefestigungspunktGroesse_cm / 2)),
                                             dach.GetFactor(), dach, -1, c_BefestigungspunktGroesse_cm)
                punkt.Selected = False
                BefestigungsPunkte.Add(punkt)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets the base rails of a two-layer system on the structure members under the module field
    ''' (parallel to them): from the members in DkUnter, ordered across the field, the first and
    ''' the last are taken and, between them, each member after which the next one would lie further
    ''' than p_MaxAbstand_m from the last one taken. A rail p_Schienenbreite_m wide runs along the
    ''' centre line of each member taken (its left or top edge plus half of BreiteDK_cm) over the
    ''' field's extent, lengthened by p_Zugabe_cm at both ends. Without modules or members no rail is
    ''' set.
    ''' Example: rafter centres at 0, 80, 160 and 240 cm, 2 m allowed: rails on 0, 160 (240 lies
    ''' more than 2 m from 0) and 240; with 1.2 m allowed on all four.
    ''' </summary>
    Public Sub setzeGrundSchienenParalellZurDk(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                               ByVal PvModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                               ByVal DkUnter As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion),
                                               ByVal MaximaleBreite_m As Double,
                                               ByVal MaximaleHoehe_m As Double,
                                               ByVal p_MaxAbstand_m As Double,
                                               ByVal p_Schienenbreite_m As Double,
                                               ByVal BreiteDK_cm As Double,
                                               ByVal Skalierungsfaktor As Single,
                                               ByVal RoofElemente As Object,
                                               ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                               ByVal p_Zugabe_cm As Double)
        If PvModule Is Nothing OrElse PvModule.Count = 0 OrElse DkUnter Is Nothing OrElse DkUnter.Count = 0 Then Return

        Dim links_cm As Double = PvModule.Min(Function(m) m.Left_cm)
        Dim rechts_cm As Double = PvModule.Max(Function(m) m.Right_cm)
        Dim oben_cm As Double = PvModule.Min(Function(m) m.Top_cm)
        Dim unten_cm As Double = PvModule.Max(Function(m) m.Bottom_cm)
        Dim schienenbreite_cm As Single = CSng(p_Schienenbreite_m * 100)

        ' Centre lines of the members across the field, in ascending order.
        Dim mitten As New List(Of Double)
        For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DkUnter
            Dim mitte_cm As Double = If(DachKonstruktionenAusrichtungVertikal, CDbl(dk.left_cm), CDbl(dk.top_cm(True))) + BreiteDK_cm / 2
            If Not mitten.Contains(mitte_cm) Then mitten.Add(mitte_cm)
        Next
        mitten.Sort()

        Dim gewaehlt As New List(Of Double)
        gewaehlt.Add(mitten(0))
        For i As Integer = 1 To mitten.Count - 1
            If i = mitten.Count - 1 Then
                gewaehlt.Add(mitten(i))
            ElseIf p_MaxAbstand_m <= 0 OrElse mitten(i + 1) - gewaehlt(gewaehlt.Count - 1) > p_MaxAbstand_m * 100 Then
                gewaehlt.Add(mitten(i))
            End If
        Next

        For Each mitte_cm As Double In gewaehlt
            Dim position As PointF
            Dim groesse As SizeF
            If DachKonstruktionenAusrichtungVertikal Then
                position = New PointF(CSng(mitte_cm - schienenbreite_cm / 2), CSng(oben_cm - p_Zugabe_cm))
                groesse = New SizeF(schienenbreite_cm, CSng(unten_cm - oben_cm + 2 * p_Zugabe_cm))
            Else
                position = New PointF(CSng(links_cm - p_Zugabe_cm), CSng(mitte_cm - schienenbreite_cm / 2))
                groesse = New SizeF(CSng(rechts_cm - links_cm + 2 * p_Zugabe_cm), schienenbreite_cm)
            End If
            Schienen.Add(New Galnelio.Dachzeichnung.Controls.Rail(position, Skalierungsfaktor, DirectCast(RoofElemente, Galnelio.Dachzeichnung.RoofElemente), groesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene))
        Next
    End Sub

    ''' <summary>
    ''' Centres the base rail of a module group on the structure member p_Dachkonstruktion at the
    ''' group's edge: of the base rails parallel to the member that lie alongside the group, the
    ''' one nearest to the member is moved across so that its centre line lies on the member's
    ''' centre line (its left or top edge plus half of BreiteDachkonstruktion_m). A rail already
    ''' within p_Toleranz_cm of it stays where it is.
    ''' Example: member at left 300, 0.08 m wide (centre 304), rail 4 cm wide at left 290 (centre
    ''' 292): the rail moves to left 302.
    ''' </summary>
    Public Sub setzeGrundSchienenParalellZurDk(ByVal p_Dachkonstruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion,
                                               ByVal p_Modulgruppe As List(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                               ByVal GrundtraegerSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                               ByVal Schienenbreite_m As Double,
                                               ByVal BreiteDachkonstruktion_m As Double,
                                               ByVal skalierungsFaktor As Single,
                                               ByVal RoofElemente As Object,
                                               ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                               ByVal p_Toleranz_cm As Double)
        If p_Dachkonstruktion Is Nothing OrElse p_Modulgruppe Is Nothing OrElse p_Modulgruppe.Count = 0 Then Return

        Dim dkMitte_cm As Double = If(DachKonstruktionenAusrichtungVertikal, CDbl(p_Dachkonstruktion.left_cm), CDbl(p_Dachkonstruktion.top_cm(True))) + BreiteDachkonstruktion_m * 100 / 2
        Dim gruppeOben_cm As Double = p_Modulgruppe.Min(Function(m) m.Top_cm)
        Dim gruppeUnten_cm As Double = p_Modulgruppe.Max(Function(m) m.Bottom_cm)
        Dim gruppeLinks_cm As Double = p_Modulgruppe.Min(Function(m) m.Left_cm)
        Dim gruppeRechts_cm As Double = p_Modulgruppe.Max(Function(m) m.Right_cm)

        Dim naechste As Galnelio.Dachzeichnung.Controls.Rail = Nothing
        Dim naechsterAbstand_cm As Double = Double.MaxValue
        For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In GrundtraegerSchienen
            Dim mitte_cm As Double
            If DachKonstruktionenAusrichtungVertikal Then
                If schiene.istHorizontal() Then Continue For
                If schiene.Bottom_cm < gruppeOben_cm OrElse schiene.Top_cm > gruppeUnten_cm Then Continue For
                mitte_cm = (schiene.Left_cm + schiene.Right_cm) / 2
            Else
                If Not schiene.istHorizontal() Then Continue For
                If schiene.Right_cm < gruppeLinks_cm OrElse schiene.Left_cm > gruppeRechts_cm Then Continue For
                mitte_cm = (schiene.Top_cm + schiene.Bottom_cm) / 2
            End If
            If Math.Abs(mitte_cm - dkMitte_cm) < naechsterAbstand_cm Then
                naechsterAbstand_cm = Math.Abs(mitte_cm - dkMitte_cm)
                naechste = schiene
            End If
        Next
        If naechste Is Nothing OrElse naechsterAbstand_cm <= p_Toleranz_cm Then Return

        If DachKonstruktionenAusrichtungVertikal Then
            naechste.positionInCM = New PointF(CSng(dkMitte_cm - naechste.RailSize.Width / 2), naechste.positionInCM.Y)
        Else
            naechste.positionInCM = New PointF(naechste.positionInCM.X, CSng(dkMitte_cm - naechste.RailSize.Height / 2))
        End If
    End Sub

    ''' <summary>
    ''' Utilisation of a support profile in percent: the actual span against the span the load table
    ''' allows (as getAuslastungSchiene). Example: 1.2 m against 1.5 m gives 80.
    ''' </summary>
    Public Function AuslastungTraegerprofil(ByVal p_Abstand_m As Double, ByVal p_Tabellenwert_m As Double) As Double
        Return getAuslastungSchiene(p_Abstand_m, p_Tabellenwert_m)
    End Function

    ''' <summary>
    ''' Whether the area p_Region (cm on the roof) overlaps p_Objekt: an obstacle of the roof (its
    ''' rectangle from origin and size in cm), or an area given as region, path or rectangle (such
    ''' as the part outside the roof). Nothing overlaps nothing.
    ''' </summary>
    Public Function LiegtObjektOutOfRoof(ByVal p_RoofElemente As Object, ByVal p_Region As Region, ByVal p_Objekt As Object) As Boolean
        If p_Region Is Nothing OrElse p_Objekt Is Nothing Then Return False

        Dim flaeche As Region
        If TypeOf p_Objekt Is Region Then
            flaeche = DirectCast(p_Objekt, Region).Clone()
        ElseIf TypeOf p_Objekt Is Drawing2D.GraphicsPath Then
            flaeche = New Region(DirectCast(p_Objekt, Drawing2D.GraphicsPath))
        ElseIf TypeOf p_Objekt Is RectangleF Then
            flaeche = New Region(DirectCast(p_Objekt, RectangleF))
        ElseIf TypeOf p_Objekt Is Galnelio.Dachzeichnung.Controls.Dachobjekt Then
            Dim objekt As Galnelio.Dachzeichnung.Controls.Dachobjekt = DirectCast(p_Objekt, Galnelio.Dachzeichnung.Controls.Dachobjekt)
            flaeche = New Region(New RectangleF(objekt.OriginX_cm, objekt.OriginY_cm, objekt.GroesseF.Width, objekt.GroesseF.Height))
        Else
            Return False
        End If

        Using bild As New Bitmap(1, 1)
            Using g As Graphics = Graphics.FromImage(bild)
                flaeche.Intersect(p_Region)
                Dim ueberlappt As Boolean = Not flaeche.IsEmpty(g)
                flaeche.Dispose()
                Return ueberlappt
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Sets the module-carrier rails of a clamp system: two rails per module row (rails across,
    ''' schienenrichtung_quer) or per module column, each inset from the row's (column's) edges by
    ''' p_SchienenEinrueckungProzent of its height (width) and running past its ends by one end-clamp
    ''' distance plus the tolerance, centred on it. Pieces on one line are joined
    ''' (Strecke.bildeStrecken) into one rail each. Inputs in mm, rails in cm.
    ''' Example: a row 3400 mm long and 1000 mm high at key 0, 0.05 m end clamp, 0.02 m tolerance,
    ''' 25 %: rails at 250 and 750 mm, 3520 mm long, i.e. 25 and 75 cm, 352 cm.
    ''' </summary>
    Public Sub setzeSchienenMontageSchiene(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                           ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte)),
                                           ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulReihe)),
                                           ByVal EndklemmAbstand_m As Decimal,
                                           ByVal Schienenbreite_m As Decimal,
                                           ByVal skalierungsFaktor As Single,
                                           ByVal RoofElemente As Object,
                                           ByVal schienenrichtung_quer As Boolean,
                                           ByVal p_toleranz_m As Decimal,
                                           ByVal p_SchienenEinrueckungProzent As Double)
        Dim zugabe_mm As Double = Convert.ToDouble((2 * EndklemmAbstand_m + p_toleranz_m) * 1000)
        Dim linien As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

        If schienenrichtung_quer Then
            For Each eintrag As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulReihe)) In ModulReihenVonOben
                For Each reihe As Galnelio.Dachzeichnung.Controls.ModulReihe In eintrag.Value
                    Dim laenge_mm As Double = reihe.Laenge_mm + zugabe_mm
                    Dim links_mm As Double = (reihe.X_Links_mm + reihe.X_Rechts_mm) / 2 - laenge_mm / 2
                    Dim einrueckung_mm As Double = reihe.Hoehe_mm * p_SchienenEinrueckungProzent / 100
                    fuegeStreckeHinzu(linien, eintrag.Key + einrueckung_mm, New Galnelio.Dachzeichnung.Strecke(links_mm, links_mm + laenge_mm))
                    fuegeStreckeHinzu(linien, eintrag.Key + reihe.Hoehe_mm - einrueckung_mm, New Galnelio.Dachzeichnung.Strecke(links_mm, links_mm + laenge_mm))
                Next
            Next
        Else
            For Each eintrag As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte)) In ModulSpaltenVonLinks
                For Each spalte As Galnelio.Dachzeichnung.Controls.ModulSpalte In eintrag.Value
                    Dim laenge_mm As Double = spalte.Laenge_mm + zugabe_mm
                    Dim oben_mm As Double = (spalte.Y_Oben_mm + spalte.Y_Unten_mm) / 2 - laenge_mm / 2
                    Dim einrueckung_mm As Double = spalte.ElementBreite_mm * p_SchienenEinrueckungProzent / 100
                    fuegeStreckeHinzu(linien, eintrag.Key + einrueckung_mm, New Galnelio.Dachzeichnung.Strecke(oben_mm, oben_mm + laenge_mm))
                    fuegeStreckeHinzu(linien, eintrag.Key + spalte.ElementBreite_mm - einrueckung_mm, New Galnelio.Dachzeichnung.Strecke(oben_mm, oben_mm + laenge_mm))
                Next
            Next
        End If

        Dim breite_cm As Single = Convert.ToSingle(Schienenbreite_m * 100)
        For Each linie As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In linien
            For Each abschnitt As Galnelio.Dachzeichnung.Strecke In Galnelio.Dachzeichnung.Strecke.bildeStrecken(linie.Value)
                Dim position As PointF
                Dim groesse As SizeF
                If schienenrichtung_quer Then
                    position = New PointF(CSng(abschnitt.Start / 10), CSng(linie.Key / 10))
                    groesse = New SizeF(CSng(abschnitt.Laenge / 10), breite_cm)
                Else
                    position = New PointF(CSng(linie.Key / 10), CSng(abschnitt.Start / 10))
                    groesse = New SizeF(breite_cm, CSng(abschnitt.Laenge / 10))
                End If
                Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(position, skalierungsFaktor, DirectCast(RoofElemente, Galnelio.Dachzeichnung.RoofElemente), groesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Montageschiene)
                schiene.Selected = True
                Schienen.Add(schiene)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets the insertion rails of a one-layer insertion system (the modules slide in between two
    ''' rails): one rail along each edge of every module row (rails across, schienenrichtung_quer) or
    ''' column, in the middle of the gap p_ModulAbstand_m to the neighbour, so that two neighbouring
    ''' rows share the rail between them; each runs past the row's (column's) ends by one end-clamp
    ''' distance plus the tolerance, centred on it, and is Schienenbreite_m wide, centred on its line.
    ''' Pieces on one line are joined (Strecke.bildeStrecken) into one rail each. Inputs in mm, rails
    ''' in cm.
    ''' Example: two rows 3400 mm long and 1000 mm high at keys 0 and 1020 (0.02 m gap), 0.05 m end
    ''' clamp, 0.02 m tolerance: rails on the lines -10, 1010 and 2030 mm, each 3520 mm long.
    ''' </summary>
    Public Sub setzeSchienenEinlegeschienen(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                            ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte)),
                                            ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulReihe)),
                                            ByVal EndklemmAbstand_m As Decimal,
                                            ByVal Schienenbreite_m As Decimal,
                                            ByVal skalierungsFaktor As Single,
                                            ByVal RoofElemente As Object,
                                            ByVal schienenrichtung_quer As Boolean,
                                            ByVal p_toleranz_m As Decimal,
                                            ByVal p_ModulAbstand_m As Decimal)
        Dim zugabe_mm As Double = Convert.ToDouble((2 * EndklemmAbstand_m + p_toleranz_m) * 1000)
        Dim halberAbstand_mm As Double = Convert.ToDouble(p_ModulAbstand_m * 1000) / 2
        Dim linien As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

        If schienenrichtung_quer Then
            For Each eintrag As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulReihe)) In ModulReihenVonOben
                For Each reihe As Galnelio.Dachzeichnung.Controls.ModulReihe In eintrag.Value
                    Dim laenge_mm As Double = reihe.Laenge_mm + zugabe_mm
                    Dim links_mm As Double = (reihe.X_Links_mm + reihe.X_Rechts_mm) / 2 - laenge_mm / 2
                    fuegeStreckeHinzu(linien, Math.Round(eintrag.Key - halberAbstand_mm, 1), New Galnelio.Dachzeichnung.Strecke(links_mm, links_mm + laenge_mm))
                    fuegeStreckeHinzu(linien, Math.Round(eintrag.Key + reihe.Hoehe_mm + halberAbstand_mm, 1), New Galnelio.Dachzeichnung.Strecke(links_mm, links_mm + laenge_mm))
                Next
            Next
        Else
            For Each eintrag As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte)) In ModulSpaltenVonLinks
                For Each spalte As Galnelio.Dachzeichnung.Controls.ModulSpalte In eintrag.Value
                    Dim laenge_mm As Double = spalte.Laenge_mm + zugabe_mm
                    Dim oben_mm As Double = (spalte.Y_Oben_mm + spalte.Y_Unten_mm) / 2 - laenge_mm / 2
                    fuegeStreckeHinzu(linien, Math.Round(eintrag.Key - halberAbstand_mm, 1), New Galnelio.Dachzeichnung.Strecke(oben_mm, oben_mm + laenge_mm))
                    fuegeStreckeHinzu(linien, Math.Round(eintrag.Key + spalte.ElementBreite_mm + halberAbstand_mm, 1), New Galnelio.Dachzeichnung.Strecke(oben_mm, oben_mm + laenge_mm))
                Next
            Next
        End If

        Dim breite_cm As Single = Convert.ToSingle(Schienenbreite_m * 100)
        For Each linie As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In linien
            For Each abschnitt As Galnelio.Dachzeichnung.Strecke In Galnelio.Dachzeichnung.Strecke.bildeStrecken(linie.Value)
                Dim position As PointF
                Dim groesse As SizeF
                If schienenrichtung_quer Then
                    position = New PointF(CSng(abschnitt.Start / 10), CSng(linie.Key / 10) - breite_cm / 2)
                    groesse = New SizeF(CSng(abschnitt.Laenge / 10), breite_cm)
                Else
                    position = New PointF(CSng(linie.Key / 10) - breite_cm / 2, CSng(abschnitt.Start / 10))
                    groesse = New SizeF(breite_cm, CSng(abschnitt.Laenge / 10))
                End If
                Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(position, skalierungsFaktor, DirectCast(RoofElemente, Galnelio.Dachzeichnung.RoofElemente), groesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.EINLEGESCHIENE)
                schiene.Selected = True
                Schienen.Add(schiene)
            Next
        Next
    End Sub

    Private Sub fuegeStreckeHinzu(ByVal r_Linien As SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)), ByVal p_Position_mm As Double, ByVal p_Strecke As Galnelio.Dachzeichnung.Strecke)
        If Not r_Linien.ContainsKey(p_Position_mm) Then r_Linien.Add(p_Position_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
        r_Linien(p_Position_mm).Add(p_Strecke)
    End Sub

    ''' <summary>
    ''' Sets the base rails of a two-layer system freely, across the structure members (horizontal
    ''' rails over vertical members and the other way round), over the module field: as many rails
    ''' as keep them no further apart than p_MaxAbstand_m, at least p_MinAnzahl, with the outer ones
    ''' p_Kragarm_m in from the field's edges (a single rail runs along the middle). Each spans the
    ''' field along its length plus p_Zugabe_cm at both ends and is p_Schienenbreite_m wide.
    ''' Example: field 340 cm high, 0.3 m cantilever, 1.2 m allowed: (340 - 60) / 120 gives 3 gaps,
    ''' 4 rails at 30, 123.3, 216.7 and 310 cm below the field's top.
    ''' </summary>
    Public Sub setzeGrundSchienenFrei(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                      ByVal PvModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                      ByVal DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion),
                                      ByVal MaximaleBreite_m As Double,
                                      ByVal MaximaleHoehe_m As Double,
                                      ByVal p_MaxAbstand_m As Double,
                                      ByVal p_Kragarm_m As Double,
                                      ByVal GeneratorFlaeche_m2 As Double,
                                      ByVal HakenProQm As Double,
                                      ByVal p_Schienenbreite_m As Double,
                                      ByVal Links_m As Double,
                                      ByVal Oben_m As Double,
                                      ByVal BreiteDK_m As Double,
                                      ByVal Skalierungsfaktor As Single,
                                      ByVal RoofElemente As Object,
                                      ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                      ByVal ModulausrichtungHochkant As Boolean,
                                      ByVal p_MinAnzahl As Integer,
                                      ByVal p_Zugabe_cm As Double)
        If PvModule Is Nothing OrElse PvModule.Count = 0 Then Return

        Dim links_cm As Double = PvModule.Min(Function(m) m.Left_cm)
        Dim rechts_cm As Double = PvModule.Max(Function(m) m.Right_cm)
        Dim oben_cm As Double = PvModule.Min(Function(m) m.Top_cm)
        Dim unten_cm As Double = PvModule.Max(Function(m) m.Bottom_cm)
        Dim schienenbreite_cm As Single = CSng(p_Schienenbreite_m * 100)

        Dim quer_cm As Double = If(DachKonstruktionenAusrichtungVertikal, unten_cm - oben_cm, rechts_cm - links_cm)
        Dim kragarm_cm As Double = Math.Min(p_Kragarm_m * 100, quer_cm / 2)
        Dim innen_cm As Double = quer_cm - 2 * kragarm_cm
        Dim anzahl As Integer = 1
        If innen_cm > 0 Then anzahl = If(p_MaxAbstand_m > 0, CInt(Math.Ceiling(innen_cm / (p_MaxAbstand_m * 100))), 1) + 1
        anzahl = Math.Max(anzahl, Math.Max(1, p_MinAnzahl))

        For i As Integer = 0 To anzahl - 1
            Dim mitte_cm As Double = If(anzahl = 1, quer_cm / 2, kragarm_cm + innen_cm * i / (anzahl - 1))
            Dim position As PointF
            Dim groesse As SizeF
            If DachKonstruktionenAusrichtungVertikal Then
                position = New PointF(CSng(links_cm - p_Zugabe_cm), CSng(oben_cm + mitte_cm - schienenbreite_cm / 2))
                groesse = New SizeF(CSng(rechts_cm - links_cm + 2 * p_Zugabe_cm), schienenbreite_cm)
            Else
                position = New PointF(CSng(links_cm + mitte_cm - schienenbreite_cm / 2), CSng(oben_cm - p_Zugabe_cm))
                groesse = New SizeF(schienenbreite_cm, CSng(unten_cm - oben_cm + 2 * p_Zugabe_cm))
            End If
            Schienen.Add(New Galnelio.Dachzeichnung.Controls.Rail(position, Skalierungsfaktor, DirectCast(RoofElemente, Galnelio.Dachzeichnung.RoofElemente), groesse, New List(Of Integer), Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene))
        Next
    End Sub

    ''' <summary>
    ''' Sets fixing points freely along base rails that lie on the structure members: on each rail's
    ''' centre line, the outer ones p_Kragarm_m in from its ends, as many as keep them no further
    ''' apart than p_MaxAbstand_m and give the rail at least its share of the points the field needs
    ''' (HakenProQm times GeneratorFlaeche_m2, spread evenly over the rails). A rail shorter than
    ''' twice the cantilever gets one point in its middle. The points are added unselected; the
    ''' callers select them afterwards.
    ''' Example: one rail 400 cm long, 0.3 m cantilever, 1.2 m allowed, 2 per m² on 2 m²: (400 - 60)
    ''' / 120 gives 3 gaps, 4 points at 30, 143.3, 256.7 and 370 cm along the rail.
    ''' </summary>
    Public Sub setzeBefestigungspunkteFreiAufDk(ByRef BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint),
                                                ByVal GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                                ByVal RoofElemente As Object,
                                                ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                                ByVal BreiteDK_cm As Double,
                                                ByVal p_Kragarm_m As Double,
                                                ByVal HakenProQm As Double,
                                                ByVal p_MaxAbstand_m As Double,
                                                ByVal GeneratorFlaeche_m2 As Double,
                                                ByVal BreiteRandbereichVertikal_m As Double,
                                                ByVal HoeheRandbereichHorizontal_m As Double)
        If GrundSchienen Is Nothing OrElse GrundSchienen.Count = 0 Then Return
        Dim dach As Galnelio.Dachzeichnung.RoofElemente = DirectCast(RoofElemente, Galnelio.Dachzeichnung.RoofElemente)
        Dim anteil As Integer = CInt(Math.Ceiling(HakenProQm * GeneratorFlaeche_m2 / GrundSchienen.Count))

        For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In GrundSchienen
            Dim horizontal As Boolean = schiene.istHorizontal()
            Dim start_cm As Double = If(horizontal, schiene.Left_cm, schiene.Top_cm)
            Dim laenge_cm As Double = If(horizontal, schiene.Right_cm - schiene.Left_cm, schiene.Bottom_cm - schiene.Top_cm)
            Dim mitteQuer_cm As Double = If(horizontal, (schiene.Top_cm + schiene.Bottom_cm) / 2, (schiene.Left_cm + schiene.Right_cm) / 2)
            Dim kragarm_cm As Double = Math.Min(p_Kragarm_m * 100, laenge_cm / 2)
            Dim innen_cm As Double = laenge_cm - 2 * kragarm_cm
            Dim anzahl As Integer = 1
            If innen_cm > 0 Then
                anzahl = If(p_MaxAbstand_m > 0, CInt(Math.Ceiling(innen_cm / (p_MaxAbstand_m * 100))), 1) + 1
                anzahl = Math.Max(anzahl, anteil)
            End If

            For i As Integer = 0 To anzahl - 1
                Dim entlang_cm As Double = start_cm + If(anzahl = 1, laenge_cm / 2, kragarm_cm + innen_cm * i / (anzahl - 1))
                Dim x_cm As Double = If(horizontal, entlang_cm, mitteQuer_cm)
                Dim y_cm As Double = If(horizontal, mitteQuer_cm, entlang_cm)
                Dim punkt As New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(CSng(x_cm - c_BefestigungspunktGroesse_cm / 2), CSng(y_cm - c_BefestigungspunktGroesse_cm / 2)),
                                                                               dach.GetFactor(), dach, -1, c_BefestigungspunktGroesse_cm)
                punkt.Selected = False
                BefestigungsPunkte.Add(punkt)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets the base rails on the structure members under the module field at a prescribed spacing
    ''' (every so many members, given as p_Abstand_m): from the members in DkUnter, ordered across
    ''' the field, the first is taken and then each one lying at least p_Abstand_m (less 1 cm for
    ''' drawing tolerance) past the last one taken. The rails run as in setzeGrundSchienenParalellZurDk.
    ''' Example: rafter centres 0, 80, 160, 240, 320 cm, every second one (1.6 m): rails on 0, 160, 320.
    ''' </summary>
    Public Sub setzeGrundSchienenParalellZurDkNachVorgabe(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail),
                                                          ByVal PvModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                                          ByVal DkUnter As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion),
                                                          ByVal MaximaleBreite_m As Double,
                                                          ByVal MaximaleHoehe_m As Double,
                                                          ByVal p_Abstand_m As Double,
                                                          ByVal p_Schienenbreite_m As Double,
                                                          ByVal BreiteDK_cm As Double,
                                                          ByVal Skalierungsfaktor As Single,
                                                          ByVal RoofElemente As Object,
                                                          ByVal DachKonstruktionenAusrichtungVertikal As Boolean)
        If PvModule Is Nothing OrElse PvModule.Count = 0 OrElse DkUnter Is Nothing OrElse DkUnter.Count = 0 Then Return

        Dim mitten As New List(Of Double)
        For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DkUnter
            Dim mitte_cm As Double = If(DachKonstruktionenAusrichtungVertikal, CDbl(dk.left_cm), CDbl(dk.top_cm(True))) + BreiteDK_cm / 2
            If Not mitten.Contains(mitte_cm) Then mitten.Add(mitte_cm)
        Next
        mitten.Sort()

        Dim gewaehlt As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        Dim letzte_cm As Double = mitten(0)
        For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DkUnter
            Dim mitte_cm As Double = If(DachKonstruktionenAusrichtungVertikal, CDbl(dk.left_cm), CDbl(dk.top_cm(True))) + BreiteDK_cm / 2
            If mitte_cm = mitten(0) Then gewaehlt.Add(dk) : Exit For
        Next
        For i As Integer = 1 To mitten.Count - 1
            If mitten(i) - letzte_cm >= p_Abstand_m * 100 - 1 Then
                letzte_cm = mitten(i)
                For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DkUnter
                    Dim mitte_cm As Double = If(DachKonstruktionenAusrichtungVertikal, CDbl(dk.left_cm), CDbl(dk.top_cm(True))) + BreiteDK_cm / 2
                    If mitte_cm = mitten(i) Then gewaehlt.Add(dk) : Exit For
                Next
            End If
        Next

        ' Each member taken gets its rail; no further member is skipped (spacing 0).
        setzeGrundSchienenParalellZurDk(Schienen, PvModule, gewaehlt, MaximaleBreite_m, MaximaleHoehe_m, 0, p_Schienenbreite_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0)
    End Sub

End Module
