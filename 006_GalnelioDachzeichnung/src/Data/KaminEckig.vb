' Models a rectangular chimney on a roof by its width, depth and height in metres. It turns these
' into 2D corner points for the drawing, into 3D points and face index lists for the shading
' model, and into a drawing control. getTempListePunkte3DMitZ_m appends four top points after the
' base points, and getTempListeEckpunkteIndicies addresses that eight-point order by index, so the
' two must change together. The shared Equals and the = and <> operators compare the three
' dimensions on top of the base comparison. WriteXml writes the element names that ReadXmlSelect
' reads back.
Imports System.Xml
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung

Namespace Data
    Partial Public Class KaminEckig
        Inherits Dachobjekt
        Implements IEquatable(Of KaminEckig)
        '******************************************************************************************
        'Beschreibung: Klasse zur Berechnung von Eckpunkten und C#-seitige Speicherung der Werte
        'Eingabeparameter: Kaminlänge, Kaminbreite, Dachausrichtung
        'Rückgabewerte: keine
        '******************************************************************************************

#Region "Deklarationen"

        ''' <summary>
        ''' Chimney width in metres; it is the X extent of the corner rectangles, and toControl
        ''' multiplies it by 100 for A_cm.
        ''' </summary>
        Private m_a_Breite_m As Decimal
        ''' <summary>
        ''' Chimney depth in metres; it is the Y extent of the corner rectangles and enters the
        ''' slope-dependent heights of the top points.
        ''' </summary>
        Private m_b_Tiefe_m As Decimal
        ''' <summary>
        ''' Chimney height in metres; it is the Z of the upper corners in getPoints3DClockwise_m and
        ''' becomes Z_cm in toControl.
        ''' </summary>
        Private m_h_Hoehe_m As Decimal
        Private m_SoAufFlachdach As Boolean

#Region "Eigenschaften"

        Public Property a_Breite_m As Decimal
            Get
                Return m_a_Breite_m
            End Get
            Set(value As Decimal)
                m_a_Breite_m = value
            End Set
        End Property

        Public Property b_Tiefe_m As Decimal
            Get
                Return m_b_Tiefe_m
            End Get
            Set(value As Decimal)
                m_b_Tiefe_m = value
            End Set
        End Property

        Public Property h_Hoehe_m As Decimal
            Get
                Return m_h_Hoehe_m
            End Get
            Set(value As Decimal)
                m_h_Hoehe_m = value
            End Set
        End Property

        Public Property SoAufFlachdach As Boolean 'Kamin an First von Flachdach anliegend oder auf realem Dach('First von einem Spitzdach auf Flachdach)
            Get
                Return m_SoAufFlachdach
            End Get
            Set(value As Boolean)
                m_SoAufFlachdach = value
            End Set
        End Property

#End Region

#End Region

#Region "Methoden"

        ''' <summary>
        ''' Builds an axis-aligned rectangle from the start point and stores it as the object's
        ''' corner list; start (1,2) with width 0.5 and depth 0.4 gives (1,2), (1,2.4), (1.5,2.4),
        ''' (1.5,2).
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
            Dim pointsList As List(Of Drawing.PointF)

            pointsList = New List(Of System.Drawing.PointF)
            pointsList.Add(New System.Drawing.PointF(p_startX_m, p_startY_m))
            pointsList.Add(New System.Drawing.PointF(p_startX_m, p_startY_m + CSng(Me.m_b_Tiefe_m)))
            pointsList.Add(New System.Drawing.PointF(p_startX_m + CSng(Me.m_a_Breite_m), p_startY_m + CSng(Me.m_b_Tiefe_m)))
            pointsList.Add(New System.Drawing.PointF(p_startX_m + CSng(Me.m_a_Breite_m), p_startY_m))
            Me.ListeEckpunkteVonLinksUnten_m = pointsList
        End Sub

        ''' <summary>
        ''' Returns four corners of an object whose start point is rotated into the drawing frame
        ''' for flat roofs and used unchanged for pitched roofs; senkrechteKante_m and
        ''' waagrechteKante_m are the two edge lengths laid out from that point along the rotated
        ''' axes.
        ''' </summary>
        Public Function erzeugeEckpunkteEinesObjekts(ByVal startX_m As Single, ByVal startY_m As Single, ByVal senkrechteKante_m As Single, ByVal waagrechteKante_m As Single, ByVal p_dachAusrichtung_grad As Integer, ByVal p_istFlachdach As Boolean) As List(Of System.Drawing.PointF)
            Dim deltaY_m As Single
            Dim winkel As Single
            Dim points As List(Of System.Drawing.PointF) = New List(Of Drawing.PointF)

            '"eindacheck" als "variablen eingabe von prv"

            Dim eindacheck As Integer = 0

            Dim x_m As Single
            Dim y_m As Single

            ' deklarationen der variablen in m
            deltaY_m = 0
            winkel = 0

            x_m = startX_m
            y_m = startY_m

            ' For a pitched roof winkel stays 0, so no rotation happens and x_m, y_m keep the
            ' start coordinates.
            If p_istFlachdach = False Then
                ' bei spitzdach achse der Kante ABl wird als x achse erkannt
                winkel = 0
            Else
                'bei Flachdach Achse entlang OA wird als x achse erkannt

                winkel = 180 - p_dachAusrichtung_grad
                ' eindacheck is fixed at 0 above, so only the 270 branch takes effect: winkel =
                ' 270 + 180 - orientation, e.g. orientation 180 gives 270.
                If eindacheck = 2 Then
                    'wenn ausrichten_flachdach "5" dann auf flachdach=180(90+90), geteilt auf 2 dann = 90
                    winkel = 90 + winkel
                ElseIf eindacheck = 1 Then
                    winkel = 180 + winkel
                ElseIf eindacheck = 0 Then
                    winkel = 270 + winkel
                End If

                'nun muss die UNTERSTE KANTE EINES OBJEKTES 2D HORIZONTAL PARALLEL auf die x achse gelegt werden bzw auf den vektor ,den der betrachter ANSieht
                'z.B Achse AA1 havariert üblicherweise nach oben nach rechts, (ohne koordiantenumpdrehung)
                'bei der 2d darstellung nach OBEN BEWEGT= y ACHSE

                'dehwegen wird jedes obejkt parallel auf die x achse gedreht

                If startY_m <> 0 AndAlso startX_m <> 0 Then
                    ' Polar angle of the start point in radians, used below to rotate the point
                    ' about the origin.
                    deltaY_m = Math.Atan(startY_m / startX_m)
                Else
                    ' A zero coordinate is replaced by 0.1 so the division in the arctangent is
                    ' defined; a start on an axis is treated as lying slightly off it.
                    If startX_m = 0 Then startX_m = 0.1
                    If startY_m = 0 Then startY_m = 0.1
                    deltaY_m = Math.Atan(startY_m / startX_m)
                End If

                'bekommen= x und y versetzt in folge drehiwinkel z.B beli AA1 wird x achse aus gehen ab A bis A1 einen drehwinkel von 5 grad
                'schrige verschobene x_m Achse ,also neue x_m waagerechte

                x_m = Math.Sqrt(startX_m * startX_m + startY_m * startY_m) * Math.Cos(winkel / 180 * Math.PI + deltaY_m)
                ' With the previous line this rotates the start point by winkel degrees: start
                ' (1,1) has radius √2 and angle 45°, and adding 270° gives x_m = 1, y_m = -1.
                y_m = Math.Sqrt(startX_m * startX_m + startY_m * startY_m) * Math.Sin(winkel / 180 * Math.PI + deltaY_m)
            End If

            ' The origin adds nothing, so the corners depend only on x_m, y_m and the edges.
            Dim startPointFlachdach As PointF = New Drawing.PointF(0, 0)

            points.Clear()


            ' Y is negated for the drawing's downward axis; with winkel 0, start (1,2), senkrechte
            ' 0.4 and waagrechte 0.5 the four corners are (1,-2), (1,-2.4), (1.5,-2.4), (1.5,-2).
            points.Add(New System.Drawing.PointF(startPointFlachdach.X + x_m, startPointFlachdach.Y - y_m))
            ' In the flat-roof case above (x_m 1, y_m -1, winkel 270) the same edges yield (1,1),
            ' (1.4,1), (1.4,1.5), (1,1.5).
            points.Add(New System.Drawing.PointF(startPointFlachdach.X + (x_m - senkrechteKante_m * Math.Sin(winkel / 180 * Math.PI)), startPointFlachdach.Y - (y_m + senkrechteKante_m * Math.Cos(winkel / 180 * Math.PI))))
            points.Add(New System.Drawing.PointF(startPointFlachdach.X + (x_m - senkrechteKante_m * Math.Sin(winkel / 180 * Math.PI) + waagrechteKante_m * Math.Cos(winkel / 180 * Math.PI)), startPointFlachdach.Y - (y_m + senkrechteKante_m * Math.Cos(winkel / 180 * Math.PI) + waagrechteKante_m * Math.Sin(winkel / 180 * Math.PI))))
            points.Add(New System.Drawing.PointF(startPointFlachdach.X + (x_m + waagrechteKante_m * Math.Cos(winkel / 180 * Math.PI)), startPointFlachdach.Y - (y_m + waagrechteKante_m * Math.Sin(winkel / 180 * Math.PI))))

            Return points
        End Function


        ''' <summary>
        ''' Takes the base points from getTempListePunkte3DOhneZ_m and appends four top points,
        ''' offset from the lower-left corner, whose Y and Z follow the roof pitch; the face indices
        ''' expect this order.
        ''' </summary>
        Public Overrides Function getTempListePunkte3DMitZ_m(p_DachEckpunkte As List(Of RoofPoint), p_DachneigungInBogenmass As Double) As List(Of Point3D)
            Dim tempKaminListe As List(Of Verschattung.Point3D)
            tempKaminListe = getTempListePunkte3DOhneZ_m(p_DachEckpunkte)
            Dim x_offset_m As Decimal = getLinkeUntereEckeBezogenAufUntenLinks_m.X
            Dim y_offset_m As Decimal = getLinkeUntereEckeBezogenAufUntenLinks_m.Y
            Dim hoeheRechterPunktVonVorderkante As Decimal
            Dim hoeheRechterPunktVonVorderkanteBezogenAufHoechstenPunkt_m As Decimal
            Dim hoeheLinkerPunktVonVorderkante As Decimal
            Dim hoeheLinkerPunktVonVorderkanteBezogenAufHoechstenPunkt_m As Decimal
            Dim A_Cm_AB As Decimal
            Dim projektionDerLaengsseiteAufXYEbene As Decimal
            Dim hoeheLinkerPunktVonVorderkanteProjiziert_m As Decimal

            ' Rise of the depth edge on the slope; the left front point gets the rest of the
            ' chimney height.
            hoeheRechterPunktVonVorderkante = CDec(b_Tiefe_m * Math.Cos(Helper.Math.rad(90) - p_DachneigungInBogenmass))
            hoeheLinkerPunktVonVorderkante = CDec(Me.h_Hoehe_m - hoeheRechterPunktVonVorderkante)

            hoeheRechterPunktVonVorderkanteBezogenAufHoechstenPunkt_m = CDec(h_Hoehe_m * Math.Cos(Helper.Math.rad(90) - p_DachneigungInBogenmass))

            hoeheLinkerPunktVonVorderkanteBezogenAufHoechstenPunkt_m = CDec((hoeheLinkerPunktVonVorderkante) * Math.Sin(p_DachneigungInBogenmass))
            ' Horizontal run of the depth edge; with depth 1 and a rise of 0.5 it is √0.75 ≈
            ' 0.866.
            A_Cm_AB = CDec(Math.Sqrt(b_Tiefe_m ^ 2 - hoeheRechterPunktVonVorderkante ^ 2))
            ' With height 2 the left part is 1.5, so this length is √(0.75 + 2.25) = √3 ≈ 1.732
            ' and becomes the Z of the front top points.
            projektionDerLaengsseiteAufXYEbene = CDec(Math.Sqrt(A_Cm_AB ^ 2 + (hoeheLinkerPunktVonVorderkante) ^ 2))
            hoeheLinkerPunktVonVorderkanteProjiziert_m = CDec(hoeheLinkerPunktVonVorderkante * Math.Cos(p_DachneigungInBogenmass))

            ' Points 4 and 5 sit over the front edge and points 6 and 7 over the back edge, each
            ' pair spanning the width.
            tempKaminListe.Add(New Point3D(x_offset_m, y_offset_m + hoeheRechterPunktVonVorderkanteBezogenAufHoechstenPunkt_m, projektionDerLaengsseiteAufXYEbene))
            tempKaminListe.Add(New Point3D(x_offset_m + a_Breite_m, y_offset_m + hoeheRechterPunktVonVorderkanteBezogenAufHoechstenPunkt_m, projektionDerLaengsseiteAufXYEbene))
            tempKaminListe.Add(New Point3D(x_offset_m + a_Breite_m, y_offset_m + b_Tiefe_m + hoeheLinkerPunktVonVorderkanteBezogenAufHoechstenPunkt_m, hoeheLinkerPunktVonVorderkanteProjiziert_m))
            tempKaminListe.Add(New Point3D(x_offset_m, y_offset_m + b_Tiefe_m + hoeheLinkerPunktVonVorderkanteBezogenAufHoechstenPunkt_m, hoeheLinkerPunktVonVorderkanteProjiziert_m))
            Return tempKaminListe
        End Function

        ''' <summary>
        ''' Five quads over the eight-point list: four sides each joining a base edge with the top
        ''' edge above it (top 4,5,6,7 over base 0,3,2,1), then the top face; no bottom face is
        ''' listed.
        ''' </summary>
        Public Overrides Function getTempListeEckpunkteIndicies() As List(Of List(Of Integer))
            'Grundflaeche
            Dim _indicies As New List(Of List(Of Integer))
            'linker Grundriss

            _indicies.Add(New List(Of Integer) From {0, 4, 5, 3})
            _indicies.Add(New List(Of Integer) From {3, 5, 6, 2})
            _indicies.Add(New List(Of Integer) From {2, 6, 7, 1})
            _indicies.Add(New List(Of Integer) From {1, 7, 4, 0})

            _indicies.Add(New List(Of Integer) From {4, 5, 6, 7})

            Return _indicies

        End Function

        ''' <summary>
        ''' Sets Z on the first four points in place and returns the same list, so at least four
        ''' points must be present.
        ''' </summary>
        Public Overrides Function getPoints3DClockwise_m(p_ListePunkte3DohneZ_m As List(Of Point3D), p_HauptDachFirstHoehe_m As Double, p_HauptDachBreite_m As Double, p_HauptDachTiefe_m As Double, p_Neigung_bogenmass As Double) As List(Of Point3D)
            Dim min As Single = Single.MaxValue
            Dim max As Single = Single.MinValue
            For Each punkt In p_ListePunkte3DohneZ_m
                If CSng(punkt.Y) > max Then max = CSng(punkt.Y)
                If CSng(punkt.Y) < min Then min = CSng(punkt.Y)
            Next
            ' Y extent of the given points, used as the distance the slope drops along the
            ' chimney.
            Dim spitzdachTiefe_m As Decimal = CDec(Math.Abs(min - max))

            Dim absolutKaminHoeheEckeOben As Decimal = CDec(Me.h_Hoehe_m)
            ' Lower-side height, clamped at 0: height 1.5, extent 0.8 and a pitch whose sine is
            ' 0.5 give 1.5 − 0.4 = 1.1.
            Dim omsetzeAbsolutHoeheAufKaminLinkeUntere_Ecke As Decimal = CDec(Math.Max(0, Convert.ToDouble(Me.h_Hoehe_m) - Convert.ToDouble(spitzdachTiefe_m) * Math.Sin(p_Neigung_bogenmass)))
            ' Points 0 and 3 keep the full height and points 1 and 2 take the reduced one.
            p_ListePunkte3DohneZ_m(0).Z = absolutKaminHoeheEckeOben
            p_ListePunkte3DohneZ_m(1).Z = omsetzeAbsolutHoeheAufKaminLinkeUntere_Ecke
            p_ListePunkte3DohneZ_m(2).Z = omsetzeAbsolutHoeheAufKaminLinkeUntere_Ecke
            p_ListePunkte3DohneZ_m(3).Z = absolutKaminHoeheEckeOben
            Return p_ListePunkte3DohneZ_m
        End Function


        ''' <summary>
        ''' The base creates the control; sizes are then converted from metres to centimetres, e.g.
        ''' 0.6 m becomes 60 cm.
        ''' </summary>
        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, p_factorX As Single, p_factory As Single, p_offsetX As Single, p_offsetY As Single) As Controls.Dachobjekt
            Dim returnObject As Controls.Dachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
            With returnObject
                .A_cm = CSng(Me.a_Breite_m * 100)
                .B_cm = CSng(Me.b_Tiefe_m * 100)
                .Bild = Me.Bild
                .BildAnzeigen = Me.BildAnzeigen
                .FormDesDachausschnittes = enumFormenStoerobjekt.Viereck

                .ID = Me.ID
                .Name = Me.Name
                .Selected = Me.Selected
                .Typ = enumDisturbObjektType.KaminEckig

                .Z_cm = CSng(Me.h_Hoehe_m * 100)

                ' The start position comes from the first stored corner, so the corner list must
                ' not be empty here.
                .StartX_cm = CSng(Me.ListeEckpunkteVonLinksUnten_m(0).X * 100)
                .StartY_cm = CSng(Me.ListeEckpunkteVonLinksUnten_m(0).Y * 100)
            End With

            Return returnObject

        End Function

#End Region

#Region "Vergleichsmethoden"

        ''' <summary>
        ''' The True flag makes any call a compile error; Clone is the replacement.
        ''' </summary>
        <Obsolete("Clone() benutzen", True)>
        Public Function Copy() As KaminEckig
            Return New KaminEckig(Me)
        End Function

        ''' <summary> Klonen </summary>
        Public Overrides Function Clone() As Object
            ' Uses the copy constructor.
            Return New KaminEckig(Me)
        End Function

        ''' <summary> Vergleichsmethode aller Eigenschaften </summary>
        ''' <param name="p_obj">das zweite Objekt</param>
        ''' <returns> true = objekte gleich</returns>
        Public Overloads Function Equals(ByVal p_obj As KaminEckig) As Boolean Implements IEquatable(Of KaminEckig).Equals
            ' Routes to the shared comparison so the three dimensions are included.
            Return Equals(Me, p_obj)
        End Function

        ''' <summary> Vergleichsmethode aller Eigenschaften </summary>
        ''' <param name="p_objA">erstes Objekt</param>
        ''' <param name="p_objB">zweites Objekt</param>
        ''' <returns> true = objekte gleich</returns>
        Public Overloads Shared Function Equals(ByVal p_objA As KaminEckig, ByVal p_objB As KaminEckig) As Boolean
            ' The base comparison runs first; any difference there ends the check.
            If Not Dachobjekt.Equals(p_objA, p_objB) Then Return False

            ' This holds for every non-null argument; for a null p_objA that passed the base check
            ' the result is True without comparing dimensions.
            If TypeOf p_objA Is KaminEckig Then
                Dim objA As KaminEckig = p_objA
                Dim objB As KaminEckig = p_objB

                If objA.m_a_Breite_m <> objB.m_a_Breite_m Then Return False
                If objA.m_b_Tiefe_m <> objB.m_b_Tiefe_m Then Return False
                If objA.m_h_Hoehe_m <> objB.m_h_Hoehe_m Then Return False

                Return True
            End If

            Return True
        End Function

        ''' <summary> Vergleichsmethode aller Eigenschaften </summary>
        ''' <param name="obj">das zweite Objekt</param>
        ''' <returns> true = objekte gleich</returns>
        Public Overrides Function Equals(obj As Object) As Boolean
            ' Delegates to the base-class comparison with the untyped object.
            Return Dachobjekt.Equals(Me, obj)
        End Function

        ''' <summary> Vergleichsmethode aller Eigenschaften </summary>
        ''' <param name="p_objA">erstes Objekt</param>
        ''' <param name="p_objB">zweites Objekt</param>
        ''' <returns> true = objekte gleich</returns>
        Public Overloads Shared Operator =(ByVal p_objA As KaminEckig, ByVal p_objB As KaminEckig) As Boolean
            ' Both operators go through the shared Equals, so they include the three dimensions.
            Return Equals(p_objA, p_objB)
        End Operator

        ''' <summary> Unvergleichsmethode aller Eigenschaften </summary>
        ''' <param name="p_objA">erstes Objekt</param>
        ''' <param name="p_objB">zweites Objekt</param>
        ''' <returns> true = objekte ungleich</returns>
        Public Overloads Shared Operator <>(ByVal p_objA As KaminEckig, ByVal p_objB As KaminEckig) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

#End Region

#Region "Sprachversionskonforme Methoden"

        ''' <summary>
        ''' Handles one element per call by its local name; returns True once a value has been read,
        ''' otherwise the base result.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Dim namelocal As String

            namelocal = p_reader.LocalName

            ' The chimney's own wrapper element and any unknown name are left to the base class.
            If namelocal = "Kamin_eckig" Then
                Return MyBase.ReadXmlSelect(p_reader)
            ElseIf namelocal = "a_Breite_m" Then
                ' ReadElementString consumes the whole element, and XmlConvert parses the
                ' culture-independent XML number format that WriteXml produces.
                m_a_Breite_m = XmlConvert.ToDecimal(p_reader.ReadElementString)
            ElseIf namelocal = "b_Tiefe_m" Then
                m_b_Tiefe_m = XmlConvert.ToDecimal(p_reader.ReadElementString)
            ElseIf namelocal = "h_Hoehe_m" Then
                m_h_Hoehe_m = XmlConvert.ToDecimal(p_reader.ReadElementString)
            Else
                Return MyBase.ReadXmlSelect(p_reader)
            End If

            Return True

        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            ' Base properties are written first, then the three dimensions under the names
            ' ReadXmlSelect expects.
            MyBase.WriteXml(p_writer)
            'write own specific properties into the xml file
            p_writer.WriteElementString("a_Breite_m", XmlConvert.ToString(m_a_Breite_m))
            p_writer.WriteElementString("b_Tiefe_m", XmlConvert.ToString(m_b_Tiefe_m))
            p_writer.WriteElementString("h_Hoehe_m", XmlConvert.ToString(m_h_Hoehe_m))
        End Sub

#End Region

    End Class

End Namespace
