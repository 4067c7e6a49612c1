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
    ''' p_BreiteDK_cm) and on the rail's centre line; members that do not reach the rail give none.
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
                Dim dkOben_cm As Double = CDbl(dk.top_cm(True))
                Dim dkUnten_cm As Double = dkOben_cm + dk.DachkonstruktionsSize_cm.Height
                Dim x_cm As Double
                Dim y_cm As Double
                If DachKonstruktionenAusrichtungVertikal Then
                    If Not schiene.istHorizontal() Then Continue For
                    x_cm = CDbl(dk.left_cm) + BreiteDK_cm / 2
                    y_cm = (schiene.Top_cm + schiene.Bottom_cm) / 2
                    If x_cm < schiene.Left_cm OrElse x_cm > schiene.Right_cm Then Continue For
                    If y_cm < dkOben_cm OrElse y_cm > dkUnten_cm Then Continue For
                Else
                    If schiene.istHorizontal() Then Continue For
                    x_cm = (schiene.Left_cm + schiene.Right_cm) / 2
                    y_cm = dkOben_cm + BreiteDK_cm / 2
                    If y_cm < schiene.Top_cm OrElse y_cm > schiene.Bottom_cm Then Continue For
                    If x_cm < CDbl(dk.left_cm) OrElse x_cm > CDbl(dk.right_cm) Then Continue For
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

End Module
