' Holds a box-shaped roof obstacle with width, depth and height in metres, and turns it into XML,
' 2D corner lists, 3D points and a drawing control. ReadXmlSelect and WriteXml use the element
' names breite, laenge and hoehe, and pass everything else to Dachobjekt. Equality compares the
' base data first and then the three dimensions. For 3D output, getTempListePunkte3DMitZ_m adds
' four corners at the box height after the base points, and getTempListeEckpunkteIndicies names
' its faces by index into that combined list. toControl reads the first entry of
' ListeEckpunkteVonLinksUnten_m, so that list must be filled before it is called.
Imports Galnelio.Verschattung

Namespace Data
Partial Public Class Quader
    Inherits Dachobjekt
    Implements IEquatable(Of Quader)

    ''' <summary>
    ''' horizontale Breite
    ''' </summary>
    ''' <remarks></remarks>
    Private m_a_Breite_m As Decimal 'horizontal

    ''' <summary>
    ''' horizontale Tiefe
    ''' </summary>
    ''' <remarks></remarks>
    Private m_b_Tiefe_m As Decimal

    ''' <summary>
    ''' vertikale Höhe
    ''' </summary>
    ''' <remarks></remarks>
    Private m_h_Hoehe_m As Decimal

    ''' <summary>
    ''' Flag with no effect in this file; it is only stored and returned by SoAufFlachdach and is
    ''' not written or read by the XML methods here.
    ''' </summary>
    Private m_SoAufFlachdach As Boolean

    ''' <summary>
    ''' Called once per element. Known dimension elements are read with ReadElementString, which
    ''' also moves the reader past the element, and then True is returned. "laenge" fills the depth
    ''' field. "dachobjekt" and any unknown name are left to the base class.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Dim strName As String

        strName = p_reader.LocalName
        Select Case (strName)
            Case "dachobjekt"
                Return MyBase.ReadXmlSelect(p_reader)
            Case "breite"
                ' XmlConvert uses the invariant XML number format, so "1.25" reads the same on any
                ' culture and a comma decimal throws a FormatException.
                m_a_Breite_m = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case "laenge"
                m_b_Tiefe_m = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case "hoehe"
                m_h_Hoehe_m = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' The base data is written first, then the three dimensions under the same names that
        ' ReadXmlSelect accepts, so a written Quader reads back into the same fields.
        MyBase.WriteXml(p_writer)

        p_writer.WriteElementString("breite", System.Xml.XmlConvert.ToString(m_a_Breite_m))

        p_writer.WriteElementString("laenge", System.Xml.XmlConvert.ToString(m_b_Tiefe_m))

        p_writer.WriteElementString("hoehe", System.Xml.XmlConvert.ToString(m_h_Hoehe_m))

    End Sub

    ''' <summary>
    ''' Marked as an error, so any call fails to compile and callers must use Clone instead.
    ''' </summary>
    <Obsolete("Clone() benutzen", True)> _
    Public Function Copy() As Quader
        Return New Quader(Me)
    End Function

#Region "Equals"
    Public Overloads Function Equals(ByVal p_obj As Quader) As Boolean Implements System.IEquatable(Of Quader).Equals
        ' Sends the instance comparison to the shared overload, so instance Equals, = and <> all
        ' use the same rule.
        Return Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' sagt, ob zwei Dächer einander gleich sind. Diese Methode betrachtet nicht die Objekte, sondern die Werte.
    ''' </summary>
    ''' <param name="p_objA">erstes Objekt</param>
    ''' <param name="p_objB">zweites Objekt</param>
    ''' <returns>true wenn beide gleich sind, sonst false</returns>
    ''' <remarks>wird für Vergleiche zwischen eingefügtem und eingeholtem Dach aus DB benötigt</remarks>
    Public Overloads Shared Function Equals(ByVal p_objA As Quader, ByVal p_objB As Quader) As Boolean
        ' The base comparison runs first; a mismatch there ends the test before any dimension is
        ' looked at.
        If Not Dachobjekt.Equals(p_objA, p_objB) Then Return False

        ' The parameter is typed Quader, so this is only false when p_objA is Nothing; in that
        ' case the result rests on the base comparison alone.
        If Not TypeOf p_objA Is Quader Then Return True

        Dim moDachobjektA As Quader = p_objA
        Dim moDachobjektB As Quader = p_objB

        ' Decimal compares by value, so 1.5 and 1.50 count as equal.
        If Not moDachobjektA.m_a_Breite_m = moDachobjektB.m_a_Breite_m Then Return False
        If Not moDachobjektA.m_b_Tiefe_m = moDachobjektB.m_b_Tiefe_m Then Return False
        If Not moDachobjektA.m_h_Hoehe_m = moDachobjektB.m_h_Hoehe_m Then Return False

        Return True
    End Function

    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Calls Dachobjekt.Equals directly, so the width, depth and height checks of the shared
        ' Quader overload are not part of this path.
        Return Dachobjekt.Equals(Me, obj)
    End Function

    ''' <inheritdoc cref="Equals(Quader, Quader)"/>
    Public Overloads Shared Operator =(ByVal p_objA As Quader, ByVal p_objB As Quader) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    ''' <inheritdoc cref="Equals(Quader, Quader)"/>
    Public Overloads Shared Operator <>(ByVal p_objA As Quader, ByVal p_objB As Quader) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator
#End Region

#Region "ICloneable"
    Public Overrides Function Clone() As Object
        ' Builds a new instance through the copy constructor and is the replacement for the
        ' obsolete Copy.
        Return New Quader(Me)
    End Function
#End Region

    Public Property a_Breite_m As Decimal
        Get
            Return m_a_Breite_m
        End Get
        Set(ByVal value As Decimal)
            m_a_Breite_m = value
        End Set
    End Property

    Public Property b_Tiefe_m As Decimal
        Get
            Return m_b_Tiefe_m
        End Get
        Set(ByVal value As Decimal)
            m_b_Tiefe_m = value
        End Set
    End Property

    Public Property h_Hoehe_m As Decimal
        Get
            Return m_h_Hoehe_m
        End Get
        Set(ByVal value As Decimal)
            m_h_Hoehe_m = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt an, ob das Störobjekt Schatten auf den Rest des Bereichs des Daches wirft, oder nicht.
    ''' Dies ist erwünscht, wenn es sich bsp. um einen Dachkasten oder einen Satellitenschüssel auf Flachdach handelt.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property SoAufFlachdach As Boolean
        Get
            Return m_SoAufFlachdach
        End Get
        Set(ByVal value As Boolean)
            m_SoAufFlachdach = value
        End Set
    End Property

    ''' <summary>
    ''' Bestimmt die Eckpunkte eines Störobjekts
    ''' </summary>
    ''' <param name="p_startX_m">Position x in Meter</param>
    ''' <param name="p_startY_m">Position y in Meter</param>
    ''' <remarks></remarks>
    Private Shadows Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)

        ' The corners go around the footprint starting at the start point: up by the depth, right
        ' by the width, then back down. With start (1, 2), width 3 and depth 1.5 this gives (1,2),
        ' (1,3.5), (4,3.5), (4,2).
        Dim eckpunkte As New List(Of PointF)

        eckpunkte.Add(New PointF(p_startX_m, p_startY_m))

        eckpunkte.Add(New PointF(p_startX_m, p_startY_m + m_b_Tiefe_m))

        eckpunkte.Add(New PointF(p_startX_m + m_a_Breite_m, p_startY_m + m_b_Tiefe_m))

        eckpunkte.Add(New PointF(p_startX_m + m_a_Breite_m, p_startY_m))

        ' The result replaces the whole list that toControl later reads its start position from.
        ListeEckpunkteVonLinksUnten_m = eckpunkte
    End Sub

    ''' <summary>
    ''' Returns four corners of a rectangle whose sides are senkrechteKante_m and waagrechteKante_m.
    ''' The Y values are negated. On a sloped roof the rectangle is not rotated: start (2,1) with
    ''' edges 1 and 3 gives (2,-1), (2,-2), (5,-2), (5,-1).
    ''' </summary>
    Public Function erzeugeEckpunkteEinesObjekts(ByVal startX_m As Single, ByVal startY_m As Single,
                                     ByVal senkrechteKante_m As Single, ByVal waagrechteKante_m As Single,
                                     ByVal p_dachAusrichtung_grad As Integer, ByVal p_istFlachdach As Boolean) As System.Collections.Generic.List(Of System.Drawing.PointF)
        Dim verschiebungX_m As Single
        Dim verschiebungY_m As Single
        Dim dachAusrichtung_grad As Single
        Dim winkelStammdreieck As Single
        Dim blickrichtung As Integer
        Dim x As Single
        Dim y As Single

        Dim punkteliste As New List(Of PointF)
        ' blickrichtung is never changed after this, so on a flat roof the 270 branch is the one
        ' taken.
        blickrichtung = 0
        dachAusrichtung_grad = 0

        verschiebungX_m = 0
        verschiebungY_m = 0
        winkelStammdreieck = 0
        x = startX_m
        y = startY_m

        If Not p_istFlachdach Then
            dachAusrichtung_grad = 0
        Else
            ' The angle becomes 450 minus the roof orientation. For an orientation of 180 this is
            ' 270 degrees.
            dachAusrichtung_grad = 180 - p_dachAusrichtung_grad
            If blickrichtung = 2 Then
                dachAusrichtung_grad = 90 + dachAusrichtung_grad
            ElseIf blickrichtung = 1 Then
                dachAusrichtung_grad = 180 + dachAusrichtung_grad
            ElseIf blickrichtung = 0 Then
                dachAusrichtung_grad = 270 + dachAusrichtung_grad
            End If

            ' When either coordinate is zero, that coordinate is set to 0.1 before the arctangent,
            ' so the division never has a zero divisor. These changes only affect the local ByVal
            ' copies.
            If (startY_m <> 0 AndAlso startX_m <> 0) Then
                winkelStammdreieck = CSng(Math.Atan(startY_m / startX_m))
            Else
                If startX_m = 0 Then startX_m = 0.1
                If startY_m = 0 Then startY_m = 0.1
                winkelStammdreieck = CSng(Math.Atan(startY_m / startX_m))
            End If
            ' Rotates the start point by the roof angle in polar form, as radius times cos and sin
            ' of the angle plus its own angle. For start (1,1) and 270 degrees: radius √2 at 315
            ' degrees gives x = 1 and y = -1.
            verschiebungX_m = CSng(Math.Sqrt(startX_m * startX_m + startY_m * startY_m) * Math.Cos(dachAusrichtung_grad / 180 * Math.PI + winkelStammdreieck))
            verschiebungY_m = CSng(Math.Sqrt(startX_m * startX_m + startY_m * startY_m) * Math.Sin(dachAusrichtung_grad / 180 * Math.PI + winkelStammdreieck))
            x = verschiebungX_m
            y = verschiebungY_m
        End If

        'Verschieben beginnt am Nullpunkt des Dachobjekts also (final(0/0) anstatt (final/final)
        Dim point As New PointF(0, 0)
        'Punkte an Position realisieren
        punkteliste.Clear()
        ' Continuing that flat-roof example with edges 1 and 2: the corners come out as (1,1),
        ' (2,1), (2,3), (1,3). The rectangle is turned so that the vertical edge runs along +X.
        punkteliste.Add(New PointF(point.X + x, point.Y - y))
        punkteliste.Add(New PointF(CSng(point.X + (x - senkrechteKante_m * Math.Sin(dachAusrichtung_grad / 180 * Math.PI))),
                                CSng(point.Y - (y + senkrechteKante_m * Math.Cos(dachAusrichtung_grad / 180 * Math.PI)))))
        punkteliste.Add(New PointF(CSng(point.X + (x - senkrechteKante_m * Math.Sin(dachAusrichtung_grad / 180 * Math.PI) + waagrechteKante_m * Math.Cos(dachAusrichtung_grad / 180 * Math.PI))),
                                CSng(point.Y - (y + senkrechteKante_m * Math.Cos(dachAusrichtung_grad / 180 * Math.PI) + waagrechteKante_m * Math.Sin(dachAusrichtung_grad / 180 * Math.PI)))))
        punkteliste.Add(New PointF(CSng(point.X + (x + waagrechteKante_m * Math.Cos(dachAusrichtung_grad / 180 * Math.PI))),
                                CSng(point.Y - (y + waagrechteKante_m * Math.Sin(dachAusrichtung_grad / 180 * Math.PI)))))

        Return punkteliste
    End Function

    ''' <summary>
    ''' Gibt die Liste aller Punkte im Uhrzeigersinn zurück (oben links, oben rechts, unten rechts, unten links) um 3D Punkte wandeln zu können
    ''' </summary>
    ''' <param name="p_ListePunkte3DohneZ_m"></param>
    ''' <param name="p_HauptDachFirstHoehe_m"></param>
    ''' <param name="p_HauptDachBreite_m"></param>
    ''' <param name="p_HauptDachTiefe_m"></param>
    ''' <param name="p_Neigung_bogenmass"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As List(Of Galnelio.Verschattung.Point3D),
                                                     ByVal p_HauptDachFirstHoehe_m As Double,
                                                     ByVal p_HauptDachBreite_m As Double,
                                                     ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As List(Of Point3D)
        ' Changes the passed list in place and returns the same instance, with all four corners at
        ' the box height. The list needs at least four entries, or an ArgumentOutOfRangeException
        ' is thrown. The other parameters are not read here.
        p_ListePunkte3DohneZ_m(0).Z = h_Hoehe_m
        p_ListePunkte3DohneZ_m(1).Z = h_Hoehe_m
        p_ListePunkte3DohneZ_m(2).Z = h_Hoehe_m
        p_ListePunkte3DohneZ_m(3).Z = h_Hoehe_m
        Return p_ListePunkte3DohneZ_m
    End Function

    ''' <summary>
    ''' Zeichnet die untere Ebene auf der z-Koordinate auf Null
    ''' </summary>
    ''' <param name="p_DachEckpunkte"></param>
    ''' <param name="p_DachneigungInBogenmass"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function getTempListePunkte3DMitZ_m(p_DachEckpunkte As List(Of RoofPoint), p_DachneigungInBogenmass As Double) As System.Collections.Generic.List(Of Galnelio.Verschattung.Point3D)
        ' The box corners are appended after whatever the base method returns. The indices in
        ' getTempListeEckpunkteIndicies assume that this base list has four points, so the
        ' appended corners become 4 to 7.
        Dim p_listePunkte As List(Of Point3D) = getTempListePunkte3DOhneZ_m(p_DachEckpunkte)

        ' All four added corners are placed relative to the lower-left corner reported by the base
        ' class, going clockwise by width and depth, all at height h_Hoehe_m.
        Dim linksObenX As Decimal = CDec(getLinkeUntereEckeBezogenAufUntenLinks_m.X)
        Dim linksObenY As Decimal = CDec(getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
        Dim linksObenZ As Decimal = h_Hoehe_m

        p_listePunkte.Add(New Galnelio.Verschattung.Point3D(linksObenX, linksObenY, linksObenZ))
        p_listePunkte.Add(New Galnelio.Verschattung.Point3D((linksObenX + a_Breite_m), linksObenY, linksObenZ))
        p_listePunkte.Add(New Galnelio.Verschattung.Point3D((linksObenX + a_Breite_m), (linksObenY + b_Tiefe_m), linksObenZ))
        p_listePunkte.Add(New Galnelio.Verschattung.Point3D(linksObenX, (linksObenY + b_Tiefe_m), linksObenZ))

        Return p_listePunkte
    End Function

    ''' <summary>
    ''' Each side face joins one edge of points 0 to 3 with the matching edge of 4 to 7. The pairs
    ''' are 0↔4, 3↔5, 2↔6 and 1↔7, so the order of the first four points must match this pairing.
    ''' The last face uses only the four corners added at the box height.
    ''' </summary>
    Public Overrides Function getTempListeEckpunkteIndicies() As List(Of List(Of Integer))
        Dim geordneteEckpunkteIndicies As New List(Of List(Of Integer))

        'Seite 1
        geordneteEckpunkteIndicies.Add(New List(Of Integer)() From {0, 4, 5, 3})

        'Seite 2
        geordneteEckpunkteIndicies.Add(New List(Of Integer)() From {3, 5, 6, 2})

        'Seite 3
        geordneteEckpunkteIndicies.Add(New List(Of Integer)() From {2, 6, 7, 1})

        'Seite 4
        geordneteEckpunkteIndicies.Add(New List(Of Integer)() From {1, 7, 4, 0})

        'Grundebene
        geordneteEckpunkteIndicies.Add(New List(Of Integer)() From {4, 5, 6, 7})

        Return geordneteEckpunkteIndicies
    End Function

#Region "toControl"
    Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single,
                                        ByVal p_offsetY As Single) As Controls.Dachobjekt
        'Dachobjekte erzeugen
        Dim objekt As Controls.Dachobjekt

        ' The base class creates the control and sets shared values such as position and scaling.
        ' Here only the box-specific fields are overwritten.
        objekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
        ' Metres are turned into centimetres by multiplying by 100; for example a width of 1.25 m
        ' becomes A_cm = 125.
        objekt.A_cm = CSng((a_Breite_m * 100)) 'aus Meter in cm umwandeln
        objekt.B_cm = CSng((b_Tiefe_m * 100)) 'aus Meter in cm umwandeln
        objekt.Bild = Me.Bild
        objekt.BildAnzeigen = Me.BildAnzeigen
        objekt.FormDesDachausschnittes = enumFormenStoerobjekt.Viereck
        objekt.ID = Me.ID
        objekt.Name = Me.Name
        objekt.Selected = Me.Selected
        objekt.Typ = enumDisturbObjektType.Quader
        objekt.Z_cm = CSng((h_Hoehe_m * 100)) 'z-Achse aus Meter in cm umwandeln
        ' The start position is the first stored corner, converted to cm. If
        ' ListeEckpunkteVonLinksUnten_m is empty, this line throws.
        objekt.StartX_cm = ListeEckpunkteVonLinksUnten_m(0).X * 100
        objekt.StartY_cm = ListeEckpunkteVonLinksUnten_m(0).Y * 100

        Return objekt
    End Function

#End Region
End Class
End Namespace
