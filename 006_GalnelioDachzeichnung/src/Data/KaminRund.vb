' Models a round chimney as a roof object with width, depth and height in metres, and adds these
' three values to the base class's XML reading and writing, its equality and its conversion to an
' editor control. For shading, getTempListePunkte3DMitZ_m extends the base footprint points with
' four raised points. getTempListeEckpunkteIndicies names the five four-point faces over that
' eight-point list, so the point order of the one must match the indices of the other.
' getPoints3DClockwise_m sets heights on a four-point list in place. toControl reads the first
' stored corner point, so the corner list must be filled before it is called.
Imports System.Xml

Namespace Data
    Partial Public Class KaminRund
        Inherits Dachobjekt
        Implements IEquatable(Of KaminRund)

        ''' <summary>
        ''' Dimensions in metres: a_ and b_ span the footprint along X and Y in erzeugeEckpunkte_m,
        ''' and h_ is the height used for Z.
        ''' </summary>
        Private m_a_Breite_m As Decimal
        Private m_b_Tiefe_m As Decimal
        Private m_h_Hoehe_m As Decimal

        ''' <summary>
        ''' Called once per element while reading. It returns True after consuming one of the three
        ''' dimension elements and otherwise defers to Dachobjekt, so the shared fields are still
        ''' read. XmlConvert keeps the number format culture-invariant.
        ''' </summary>
        Overrides Function ReadXmlSelect(ByVal p_reader As Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "a_Breite_m" : Me.m_a_Breite_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
                Case "b_Tiefe_m" : Me.m_b_Tiefe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
                Case "h_Hoehe_m" : Me.m_h_Hoehe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
                Case Else : Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            ' Base elements are written first, then the three dimensions, under the same names
            ' that ReadXmlSelect matches.
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString("a_Breite_m", XmlConvert.ToString(m_a_Breite_m))
            p_writer.WriteElementString("b_Tiefe_m", XmlConvert.ToString(m_b_Tiefe_m))
            p_writer.WriteElementString("h_Hoehe_m", XmlConvert.ToString(m_h_Hoehe_m))
        End Sub

        ''' <summary>
        ''' The True argument turns any call to Copy into a compile error, so Clone has to be used
        ''' instead.
        ''' </summary>
        <Obsolete("Clone() verwenden", True)>
        Function Copy() As KaminRund
            Return New KaminRund(ID, Name, Bild, BildAnzeigen, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, Me.a_Breite_m, Me.b_Tiefe_m, Me.h_Hoehe_m)
        End Function

        Public Overloads Function Equals(ByVal p_obj As KaminRund) As Boolean Implements IEquatable(Of KaminRund).Equals
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            Dim objA As KaminRund
            Dim objB As KaminRund

            ' Base fields must match before the chimney dimensions are looked at.
            If Not Dachobjekt.Equals(p_objA, p_objB) Then Return False

            ' When the first argument is not a KaminRund, the base comparison alone decides the
            ' result.
            If TypeOf p_objA Is KaminRund Then
                objA = CType(p_objA, KaminRund)
            Else
                Return True
            End If

            objB = CType(p_objB, KaminRund)

            ' Exact Decimal comparison with no tolerance, although 1.0 and 1.00 still count as
            ' equal.
            If objA.m_a_Breite_m <> objB.m_a_Breite_m Then Return False
            If objA.m_b_Tiefe_m <> objB.m_b_Tiefe_m Then Return False
            If objA.m_h_Hoehe_m <> objB.m_h_Hoehe_m Then Return False

            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As KaminRund, ByVal p_objB As KaminRund) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As KaminRund, ByVal p_objB As KaminRund) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function Clone() As Object
            Return New KaminRund(Me)
        End Function

        Public Property a_Breite_m() As Decimal
            Get
                Return Me.m_a_Breite_m
            End Get
            Set(ByVal value As Decimal)
                Me.m_a_Breite_m = value
            End Set
        End Property

        Public Property b_Tiefe_m() As Decimal
            Get
                Return Me.m_b_Tiefe_m
            End Get
            Set(ByVal value As Decimal)
                Me.m_b_Tiefe_m = value
            End Set
        End Property

        Public Property h_Hoehe_m() As Decimal
            Get
                Return Me.m_h_Hoehe_m
            End Get
            Set(ByVal value As Decimal)
                Me.m_h_Hoehe_m = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the footprint rectangle from the given corner as (x,y), (x,y+b), (x+a,y+b),
        ''' (x+a,y). For a 0.4 by 0.3 footprint at (2,1) that gives (2,1), (2,1.3), (2.4,1.3),
        ''' (2.4,1). toControl takes item 0 as the start corner.
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
            Dim ListeEckpunkte_m As List(Of PointF)
            ListeEckpunkte_m = New List(Of PointF)()
            ListeEckpunkte_m.Add(New PointF(p_startX_m, p_startY_m))
            ListeEckpunkte_m.Add(New PointF(p_startX_m, p_startY_m + CSng(Me.m_b_Tiefe_m)))
            ListeEckpunkte_m.Add(New PointF(p_startX_m + CSng(Me.m_a_Breite_m), p_startY_m + CSng(Me.m_b_Tiefe_m)))
            ListeEckpunkte_m.Add(New PointF(p_startX_m + CSng(Me.m_a_Breite_m), p_startY_m))
            Me.ListeEckpunkteVonLinksUnten_m = ListeEckpunkte_m
        End Sub

        Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As List(Of Verschattung.Point3D), ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As List(Of Verschattung.Point3D)
            ' Breite des Dachobjektes ermitteln
            Dim minimum As Single = Single.MaxValue
            ' The Y span of all given points is taken as the object's width along the slope. An
            ' empty list leaves an infinite span, which cannot be converted to Decimal.
            Dim maximum As Single = Single.MinValue
            For Each punkt As Verschattung.Point3D In p_ListePunkte3DohneZ_m
                If Convert.ToSingle(punkt.Y) > maximum Then
                    maximum = Convert.ToSingle(punkt.Y)
                End If
                If Convert.ToSingle(punkt.Y) < minimum Then
                    minimum = Convert.ToSingle(punkt.Y)
                End If
            Next
            Dim dachobjektBreite_m As Decimal
            dachobjektBreite_m = CType(Math.Abs(minimum - maximum), Decimal)

            ' Punkte oberhalb der Dachhaut liegen auf gleicher Höhe
            Dim high_Z_m As Decimal
            high_Z_m = Me.h_Hoehe_m

            ' Punkte unterhalb der Dachhaut liegen auf unterschiedlicher Höhe
            Dim low_Z_m As Decimal
            ' Low points drop by the span times the sine of the slope, clamped at zero. Example: a
            ' span of 0.5 m, h of 1.2 m and a slope of 30° give 1.2 - 0.5*0.5 = 0.95 m, while a
            ' span of 3 m would clamp to 0.
            low_Z_m = CType(Math.Max(0, Me.h_Hoehe_m - dachobjektBreite_m * Math.Sin(p_Neigung_bogenmass)), Decimal)

            ' Items 0 and 3 get the full height and items 1 and 2 the lowered one, so the list
            ' needs at least four points in that order. The passed list itself is changed and
            ' returned.
            p_ListePunkte3DohneZ_m.Item(0).Z = high_Z_m
            p_ListePunkte3DohneZ_m.Item(1).Z = low_Z_m
            p_ListePunkte3DohneZ_m.Item(2).Z = low_Z_m
            p_ListePunkte3DohneZ_m.Item(3).Z = high_Z_m

            ' Die Reihenfolge der Punkte, dürfen am Kamin nicht geändert werden.
            ' Sonst "verdreht sich der Kamin"
            Return p_ListePunkte3DohneZ_m
        End Function

        Public Overrides Function getTempListePunkte3DMitZ_m(ByVal p_DachEckpunkte As List(Of RoofPoint), ByVal p_DachneigungInBogenmass As Double) As List(Of Verschattung.Point3D)
            Dim ListePunkte3D As List(Of Verschattung.Point3D)
            Dim koord_X_m As Decimal
            Dim koord_Y_m As Decimal
            Dim HypoDach_m As Decimal
            Dim GkDach_m As Decimal
            Dim high_Z_m As Decimal
            Dim low_Z_m As Decimal
            Dim GkAbstand_m As Decimal

            ' Base points come from getTempListePunkte3DOhneZ_m. The four points added below are
            ' the ones getTempListeEckpunkteIndicies refers to as indices 4 to 7.
            ListePunkte3D = Me.getTempListePunkte3DOhneZ_m(p_DachEckpunkte)
            koord_X_m = Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X
            koord_Y_m = Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y

            ' Punkte oberhalb der Dachhaut liegen auf gleicher Höhe
            HypoDach_m = CType(Me.b_Tiefe_m * Math.Cos(Helper.Math.rad(90) - p_DachneigungInBogenmass), Decimal)
            ' Since cos(90° - slope) equals sin(slope), the line above gives b*sin(slope), and
            ' GkDach is the height left over after it. high_Z here is h*sin(slope), and it serves
            ' as a Y offset for points 5 and 6.
            GkDach_m = Me.h_Hoehe_m - HypoDach_m
            high_Z_m = Me.h_Hoehe_m * Math.Cos(Helper.Math.rad(90) - p_DachneigungInBogenmass)

            ' Punkte unterhalb der Dachhaut liegen auf unterschiedlicher Höhe
            GkAbstand_m = GkDach_m * Math.Sin(p_DachneigungInBogenmass)
            ' HypoDach is reused for b*cos(slope), taken from b² - (b*sin)², and low_Z is the
            ' hypotenuse of that and GkDach. Example: b 0.5, h 1.0 and a slope of 30° give b*sin
            ' 0.25, GkDach 0.75, high_Z 0.5, GkAbstand 0.375, b*cos ≈ 0.433, low_Z ≈ 0.866, and a
            ' Z of about 0.65 for points 7 and 8.
            HypoDach_m = CType(Math.Sqrt(Math.Pow(Me.b_Tiefe_m, 2) - Math.Pow(HypoDach_m, 2)), Decimal)
            low_Z_m = CType(Math.Sqrt(Math.Pow(HypoDach_m, 2) + Math.Pow(GkDach_m, 2)), Decimal)

            ' Point 5
            ListePunkte3D.Add(New Verschattung.Point3D(koord_X_m, koord_Y_m + high_Z_m, low_Z_m))

            ' Point 6
            ListePunkte3D.Add(New Verschattung.Point3D(koord_X_m + Me.a_Breite_m, koord_Y_m + high_Z_m, low_Z_m))

            ' Point 7
            ListePunkte3D.Add(New Verschattung.Point3D(koord_X_m + Me.a_Breite_m, koord_Y_m + Me.b_Tiefe_m + GkAbstand_m, GkDach_m * Math.Cos(p_DachneigungInBogenmass)))

            ' Point 8
            ListePunkte3D.Add(New Verschattung.Point3D(koord_X_m, koord_Y_m + Me.b_Tiefe_m + GkAbstand_m, GkDach_m * Math.Cos(p_DachneigungInBogenmass)))

            Return ListePunkte3D
        End Function

        ''' <summary>
        ''' Five faces over the eight points. Each of the four sides pairs a footprint edge with the
        ''' matching top edge, with top points 4, 5, 6 and 7 sitting over footprint points 0, 3, 2
        ''' and 1. No face closes the footprint, and reordering points or indices twists the faces.
        ''' </summary>
        Public Overrides Function getTempListeEckpunkteIndicies() As List(Of List(Of Integer))
            Dim Indies As List(Of List(Of Integer))
            Dim punkte As List(Of Integer)

            Indies = New List(Of List(Of Integer))()

            punkte = New List(Of Integer)
            punkte.Add(0)
            punkte.Add(4)
            punkte.Add(5)
            punkte.Add(3)
            Indies.Add(punkte)

            punkte = New List(Of Integer)
            punkte.Add(3)
            punkte.Add(5)
            punkte.Add(6)
            punkte.Add(2)
            Indies.Add(punkte)

            punkte = New List(Of Integer)
            punkte.Add(2)
            punkte.Add(6)
            punkte.Add(7)
            punkte.Add(1)
            Indies.Add(punkte)

            punkte = New List(Of Integer)
            punkte.Add(1)
            punkte.Add(7)
            punkte.Add(4)
            punkte.Add(0)
            Indies.Add(punkte)

            ' Top face, joining the four added points in their added order.
            punkte = New List(Of Integer)
            punkte.Add(4)
            punkte.Add(5)
            punkte.Add(6)
            punkte.Add(7)
            Indies.Add(punkte)

            Return Indies
        End Function

        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt
            Dim control As Controls.Dachobjekt

            control = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
            ' Metre values are scaled to centimetres for the control, so 0.4 m becomes 40.
            control.A_cm = Me.a_Breite_m * 100
            control.B_cm = Me.b_Tiefe_m * 100
            control.Bild = Me.Bild
            control.BildAnzeigen = Me.BildAnzeigen
            ' The cutout shape is set to the four-cornered form.
            control.FormDesDachausschnittes = enumFormenStoerobjekt.Viereck
            control.ID = Me.ID
            control.Name = Me.Name
            control.Selected = Me.Selected
            control.Typ = enumDisturbObjektType.KaminRund
            control.Z_cm = Me.h_Hoehe_m * 100
            ' The start position comes from the first corner of ListeEckpunkteVonLinksUnten_m, so
            ' that list must already be filled, for example by erzeugeEckpunkte_m.
            control.StartX_cm = Me.ListeEckpunkteVonLinksUnten_m.Item(0).X * 100
            control.StartY_cm = Me.ListeEckpunkteVonLinksUnten_m.Item(0).Y * 100
            Return control
        End Function

    End Class
End Namespace
