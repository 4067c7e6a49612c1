' Models a triangular dormer on a roof by its base width a and sloped side d, both in metres, on
' top of the shared Dachobjekt behaviour. The two values pass through XML reading and writing,
' equality and cloning, while the corner points live in the inherited
' ListeEckpunkteVonLinksUnten_m. For 3D output, getTempListePunkte3DMitZ_m appends an apex as a
' fourth point, which the three triangles from getTempListeEckpunkteIndicies reference as index 3.
' toControl converts metres to centimetres for the drawing control, and getFurtherShadyObjects
' adds the dormer's roof edge as an extra shading object.
Imports Galnelio.Helper
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Math
Imports System.Xml
Imports System.Xml.Serialization
Namespace Data
Partial Public Class Dreiecksgaube
    Inherits Dachobjekt
    Implements IEquatable(Of Dreiecksgaube)

    ''' <summary>
    ''' Width a of the triangle's base in metres; together with d it fixes the height in
    ''' calcHoehe_m.
    ''' </summary>
    Private m_a_Breite_m As Decimal
    ''' <summary>
    ''' Length d of each sloped side in metres, from a base corner to the apex.
    ''' </summary>
    Private m_d_Schraege_m As Decimal
    
#Region "Xml-Serialisierung"
    ''' <summary>
    ''' Returns True once one of the two own elements has been consumed; any other element name goes
    ''' to the base class, whose result is returned.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "Breite_a_m"
                Me.m_a_Breite_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0)

            Case "SchraegeDreieckHoehe_d_m"
                Me.m_d_Schraege_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0)

            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Base elements come first, then the two own elements under the names ReadXmlSelect expects,
    ''' written with XmlConvert so the decimal format does not depend on culture.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
        MyBase.WriteXml(p_writer)
        p_writer.WriteElementString("Breite_a_m", XmlConvert.ToString(Me.m_a_Breite_m))
        p_writer.WriteElementString("SchraegeDreieckHoehe_d_m", XmlConvert.ToString(Me.m_d_Schraege_m))
    End Sub
#End Region
    ''' <summary>
    ''' Corner points are appended one by one to the inherited list, so a null list throws here.
    ''' </summary>
    Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_Bild As Image, ByVal p_BildAnzeigen As Boolean, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal, ByVal p_a_Breite_m As Decimal, ByVal p_d_Schraege_m As Decimal, ByVal p_ListeEckpunkte As List(Of PointF))
        MyBase.New(p_ID, p_Name, p_Bild, p_BildAnzeigen)
        Me.m_a_Breite_m = p_a_Breite_m
        Me.m_d_Schraege_m = p_d_Schraege_m
        For Each p As PointF In p_ListeEckpunkte
            Me.ListeEckpunkteVonLinksUnten_m.Add(New PointF(p.X, p.Y))
        Next

    End Sub
    ''' <summary>
    ''' Marked as an error, so any call fails to compile; Clone is the replacement.
    ''' </summary>
    <System.Obsolete("Clone() verwenden", True)> _
    Public Function Copy() As Dreiecksgaube
        Return New Dreiecksgaube(MyBase.ID, MyBase.Name, MyBase.Bild, MyBase.BildAnzeigen, CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X), CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y), Me.a_Breite_m, Me.d_Schraege_m, Me.ListeEckpunkteVonLinksUnten_m)
    End Function

#Region "Equals"
    Public Overloads Function Equals(ByVal p_obj As Dreiecksgaube) As Boolean Implements IEquatable(Of Galnelio.Dachzeichnung.Data.Dreiecksgaube).Equals
        Return Equals(Me, p_obj)
    End Function
    ''' <summary>
    ''' Base fields must match first. Only when A is a Dreiecksgaube are a and d compared as well,
    ''' with B cast to the same type; otherwise the base result alone decides.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        If Not Dachobjekt.Equals(p_objA, p_objB) Then
            Return False
        End If
        If TypeOf p_objA Is Dreiecksgaube Then
            Dim objA As Dreiecksgaube = DirectCast(p_objA, Dreiecksgaube)
            Dim objB As Dreiecksgaube = DirectCast(p_objB, Dreiecksgaube)
            If Not objA.m_a_Breite_m = objB.m_a_Breite_m Then
                Return False
            End If
            If Not objA.m_d_Schraege_m = objB.m_d_Schraege_m Then
                Return False
            End If
            Return True
        Else
            Return True
        End If

    End Function

    Public Overloads Shared Operator =(ByVal p_objA As Dreiecksgaube, ByVal p_objB As Dreiecksgaube) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Dreiecksgaube, ByVal p_objB As Dreiecksgaube) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Delegates to a constructor taking a Dreiecksgaube, which is why Copy is blocked in its
    ''' favour.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New Dreiecksgaube(Me)
    End Function


#End Region

    Public Property a_Breite_m As Decimal
        Get
            Return Me.m_a_Breite_m
        End Get
        Set(ByVal value As Decimal)
            Me.m_a_Breite_m = value
        End Set
    End Property
    Public Property d_Schraege_m As Decimal
        Get
            Return Me.m_d_Schraege_m
        End Get
        Set(ByVal value As Decimal)
            Me.m_d_Schraege_m = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the 2D corners left, apex, right. The apex sits at half width, and its y is the
    ''' triangle height divided by the sine of the main roof pitch, which is that height measured
    ''' along the sloped roof plane. Example: height 1.2 m at 30 degrees gives 1.2 / 0.5 = 2.4 m
    ''' above the start. The list is replaced, not extended.
    ''' </summary>
    Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single, ByVal p_HauptDachNeigung_bogenmass As Decimal)
        Dim lst As List(Of PointF)
        lst = New List(Of PointF)
        lst.Clear()
        lst.Add(New PointF(p_startX_m, p_startY_m))
        lst.Add(New PointF(p_startX_m + CSng(Me.m_a_Breite_m / 2), CSng(p_startY_m + CDbl(Me.calcHoehe_m) / Sin(CDbl(p_HauptDachNeigung_bogenmass)))))
        lst.Add(New PointF(p_startX_m + CSng(Me.m_a_Breite_m), p_startY_m))
        Me.ListeEckpunkteVonLinksUnten_m = lst
    End Sub

    ''' <summary>
    ''' Takes the flat points from getTempListePunkte3DOhneZ_m, whose count must equal the number of
    ''' faces, and appends the apex.
    ''' </summary>
    Public Overrides Function getTempListePunkte3DMitZ_m(ByVal p_DachEckpunkte As System.Collections.Generic.List(Of RoofPoint), ByVal p_DachneigungInBogenmass As Double) As System.Collections.Generic.List(Of Point3D)
        Dim lst As List(Of Point3D) = Me.getTempListePunkte3DOhneZ_m(p_DachEckpunkte)
        Debug.Assert(lst.Count = Me.getTempListeEckpunkteIndicies.Count)
        Dim x_links_unten As Decimal = Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X
        Dim y_links_unten As Decimal = Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y

        '(aLu/oL) = linksUntenInDerMitte(oben/unten/Links)
        Dim aL As Decimal = 0
        Dim aR As Decimal = Me.m_d_Schraege_m

        'Z = ehoehe = Höhe des Punktes über der Processing-Ebene (z.B. Flachdachhöhe),
        ' da Dreiecksgaube an Dachschräge anliegt, unterscheidet sich die Höhe an der Dachschräge
        ' und an der Flachdachebene
        'L = Lot
        'SeL = Schnittpunkt Lot und Ebene
        'U = Unten
        'DS = Dachschräge und Schnittpunkt Lot und Dachschräge
        Dim laengeZU_m As Decimal = aL * Sin(Helper.Math.rad(90.0) - p_DachneigungInBogenmass)
        ' laengeZDS_m = d * cos(pitch) becomes the apex height. Y1_m, by Pythagoras, equals d *
        ' sin(pitch), its run up the roof. Example: d = 1.5 m at 30 degrees gives Z about 1.30 m
        ' and Y1 0.75 m.
        Dim laengeZDS_m As Decimal = (aL + aR) * Sin(Helper.Math.rad(90.0) - p_DachneigungInBogenmass)

        Dim Z1_m As Decimal = CDec(System.Math.Sqrt(System.Math.Pow(aL, 2) - System.Math.Pow(laengeZU_m, 2)))
        Dim laengeSeLZU_m As Decimal = laengeZU_m / Tan(p_DachneigungInBogenmass)
        Dim Y1_m As Decimal = CDec(System.Math.Sqrt(System.Math.Pow(aL + aR, 2) - System.Math.Pow(laengeZDS_m, 2)))

        Dim laengeSeLZDS_m As Decimal = laengeZDS_m / Sin(p_DachneigungInBogenmass)

        lst.Add(New Point3D(x_links_unten + (Me.a_Breite_m / 2), y_links_unten + Y1_m, laengeZDS_m))
        Return lst
    End Function

    ''' <summary>
    ''' Three triangles over four points, each sharing index 3, the apex appended by
    ''' getTempListePunkte3DMitZ_m; the order within each list sets the winding.
    ''' </summary>
    Public Overrides Function getTempListeEckpunkteIndicies() As System.Collections.Generic.List(Of System.Collections.Generic.List(Of Integer))
        Dim lst As List(Of List(Of Integer)) = New List(Of List(Of Integer))()
        lst.Add(New List(Of Integer) From {0, 1, 3})
        lst.Add(New List(Of Integer) From {2, 3, 1})
        lst.Add(New List(Of Integer) From {0, 3, 2})
        Return lst
    End Function

    ''' <summary>
    ''' Sets Z of the first three entries to 0 in the list passed in and returns that same list, so
    ''' the list needs at least three points.
    ''' </summary>
    Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As System.Collections.Generic.List(Of Point3D), ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As System.Collections.Generic.List(Of Point3D)
        p_ListePunkte3DohneZ_m(0).Z = 0
        p_ListePunkte3DohneZ_m(1).Z = 0
        p_ListePunkte3DohneZ_m(2).Z = 0
        Return p_ListePunkte3DohneZ_m
    End Function

    ''' <summary>
    ''' Metre values are multiplied by 100 for the control, e.g. a = 1.8 m gives A_cm 180. The start
    ''' is the first corner point, so the corner list must not be empty.
    ''' </summary>
    Public Overrides Function toControl(ByRef p_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Galnelio.Dachzeichnung.Controls.Dachobjekt
        Dim tmpControl As Controls.Dachobjekt = Nothing
        tmpControl = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
        tmpControl.A_cm = CSng(Me.a_Breite_m * 100)
        tmpControl.Bild = Me.Bild
        tmpControl.BildAnzeigen = Me.BildAnzeigen
        tmpControl.FormDesDachausschnittes = enumFormenStoerobjekt.Unbekannt
        tmpControl.ID = Me.ID
        tmpControl.Name = Me.Name
        tmpControl.Selected = Me.Selected
        tmpControl.Typ = enumDisturbObjektType.GaubeDreieck
        tmpControl.StartX_cm = Me.ListeEckpunkteVonLinksUnten_m(0).X * 100
        tmpControl.StartY_cm = Me.ListeEckpunkteVonLinksUnten_m(0).Y * 100
        Return tmpControl
    End Function

    ''' <summary>
    ''' The dormer's roof edge, built from this instance, is the only extra shading object.
    ''' </summary>
    Public Overrides Function getFurtherShadyObjects() As Galnelio.Verschattung.IShady()
        Dim tmpList As New List(Of IShady)
        tmpList.Add(New Controls.DreiecksgaubeDachkante(Me))
        Return tmpList.ToArray
    End Function

    ''' <summary>
    ''' Height of the triangle from slope side d and half width a/2, e.g. d = 1.5 m, a = 1.8 m gives
    ''' sqrt(2.25 - 0.81) = 1.2 m; if d is shorter than a/2, the difference is taken as zero, so
    ''' the height is 0.
    ''' </summary>
    Public Function calcHoehe_m() As Decimal
        Return CDec(System.Math.Sqrt(System.Math.Max(0, (CDbl(Me.m_d_Schraege_m) ^ 2) - (CDbl(Me.m_a_Breite_m / 2) ^ 2))))
    End Function

    ''' <summary>
    ''' Inverse of the geometry in calcHoehe_m: d is half the width over the cosine of the dormer
    ''' pitch, which is given in degrees. Example: a = 1.8 m at 45 degrees gives 0.9 / 0.707, about
    ''' 1.27 m, and calcHoehe_m then yields 0.9 m.
    ''' </summary>
    Public Shared Function calcSchraegeD_m(ByVal p_a_Breite_m As Decimal, ByVal p_GaubenDachneigungAlpha_grad As Decimal) As Decimal
        Return (p_a_Breite_m / 2) / Cos(Helper.Math.rad(p_GaubenDachneigungAlpha_grad))
    End Function

End Class
End Namespace
