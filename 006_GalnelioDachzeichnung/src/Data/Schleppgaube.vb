' Models a rectangular roof object given by a lower-left start point plus a_Breite_m along X,
' b_Tiefe_m along Y and h_Hoehe_m as height, all in metres. The three sizes are written to and
' read from XML by element name next to the base Dachobjekt data, and equality checks them after
' the base comparison. erzeugeEckpunkte_m stores the four plan corners in
' ListeEckpunkteVonLinksUnten_m, which toControl reads to place the control in centimetres. For
' the 3D calculation, getTempListePunkte3DMitZ_m appends two raised points to the base outline,
' and getTempListeEckpunkteIndicies names faces over those points by index, so both depend on the
' same point order.
Imports System.Drawing
Imports Galnelio.Verschattung
Imports System.Linq
Imports System.Xml
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper.Math

Namespace Data
Partial Public Class Schleppgaube
    Inherits Dachobjekt
    Implements IEquatable(Of Schleppgaube)

#Region "XML"

#Region "ReadXmlSelect"

    ''' <summary>
    ''' Returns True when this class consumed the element; unknown names go to the base, whose
    ''' result is passed back unchanged, so reading order of the size elements does not matter.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "Dachobjekt"
                MyBase.ReadXml(p_reader)
            Case "Tiefe"
                ' XmlConvert parses culture-invariantly, matching the XmlConvert.ToString calls in
                ' WriteXml.
                m_b_Tiefe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "Breite"
                m_a_Breite_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "Hoehe"
                m_h_Hoehe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function


#End Region

#Region "WriteXML"

    Public Overrides Sub WriteXml(p_writer As XmlWriter)
        ' Base data is written first; the three sizes follow in Breite, Tiefe, Hoehe order, which
        ' ReadXmlSelect does not depend on because it dispatches by name.
        MyBase.WriteXml(p_writer)
        p_writer.WriteElementString("Breite", XmlConvert.ToString(m_a_Breite_m))
        p_writer.WriteElementString("Tiefe", XmlConvert.ToString(m_b_Tiefe_m))
        p_writer.WriteElementString("Hoehe", XmlConvert.ToString(m_h_Hoehe_m))
    End Sub

#End Region

#End Region

#Region "Konstruktor"

#Region "Copy/Die Clone Methode sollte verwendet werden!"
    ''' <summary>
    ''' The True flag makes every call a compile error, so callers must go through Clone.
    ''' </summary>
    <Obsolete("Clone() verwenden", True)>
    Public Overloads Function Copy() As Schleppgaube
        Return New Schleppgaube(Me.ID, Me.Name, Me.Bild, Me.BildAnzeigen,
                                Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y,
                                Me.a_Breite_m, Me.b_Tiefe_m, Me.h_Hoehe_m)


    End Function

#End Region

#Region "Clone"

    ''' <summary>
    ''' Delegates to the copy constructor taking a Schleppgaube.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New Schleppgaube(Me)
    End Function

#End Region


#End Region

#Region "Eigene Eigenschaften"
    ''' <summary>
    ''' Backing fields in metres; Decimal keeps the exact comparison in Equals free of binary
    ''' rounding.
    ''' </summary>
    Private m_a_Breite_m, m_b_Tiefe_m, m_h_Hoehe_m As Decimal

#Region "Breite"

    Public Property a_Breite_m() As Decimal
        Get
            Return m_a_Breite_m
        End Get
        Set(value As Decimal)
            m_a_Breite_m = value
        End Set
    End Property

#End Region

#Region "Tiefe"

    Public Property b_Tiefe_m() As Decimal
        Get
            Return m_b_Tiefe_m
        End Get
        Set(value As Decimal)
            m_b_Tiefe_m = value
        End Set
    End Property

#End Region

#Region "Hoehe"

    Public Property h_Hoehe_m() As Decimal
        Get
            Return m_h_Hoehe_m
        End Get
        Set(value As Decimal)
            m_h_Hoehe_m = value
        End Set
    End Property

#End Region



#End Region


#Region "Methode zum erzeugen der eckpunkte im Standart-Koordinatensystem-Richtung Süden"
    ''' <summary>
    ''' Corners run from the start point up, across and down, e.g. start (1,2), Breite 3, Tiefe 1.5
    ''' gives (1,2), (1,3.5), (4,3.5), (4,2); the Decimal sizes are narrowed to Single.
    ''' </summary>
    Private Sub erzeugeEckpunkte_m(p_startX_m As Single, p_startY_m As Single)
        Dim liste As New List(Of PointF)
        Dim startPoint As New PointF(p_startX_m, p_startY_m)
        liste.Clear()
        ''Punkt1 links unten
        liste.Add(New PointF(startPoint.X, startPoint.Y))
        ''Punkt2 links oben
        liste.Add(New PointF(startPoint.X, startPoint.Y + Me.b_Tiefe_m))
        ''Punkt3 rechts oben
        liste.Add(New PointF(startPoint.X + Me.m_a_Breite_m, startPoint.Y + Me.b_Tiefe_m))
        ''Punkt4 rechts unten
        liste.Add(New PointF(startPoint.X + Me.m_a_Breite_m, startPoint.Y))
        ' toControl reads index 0 of this list as the start point, so it must be filled before
        ' conversion.
        ListeEckpunkteVonLinksUnten_m = liste
    End Sub


#End Region

#Region "3DPunkte fuer Toleranz-, und echte Verschattungsberechnung"

    Public Overrides Function getTempListePunkte3DMitZ_m( _
                p_DachEckpunkte As List(Of RoofPoint),
                p_DachneigungInBogenmass As Double) As List(Of Point3D)
        Dim liste As List(Of Point3D) = Me.getTempListePunkte3DOhneZ_m(p_DachEckpunkte)
        Dim lo_x_m As Decimal = Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X
        Dim lo_y_m As Decimal = Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
        Dim h_Dach_m As Decimal = Me.h_Hoehe_m
        Dim h_m As Decimal = 0
        ' mitte_b_m is h_Hoehe_m times sin(rad(90) minus the slope) and becomes the Z of the two
        ' new points.
        Dim mitte_b_m As Decimal = System.Math.Sin(rad(90) - p_DachneigungInBogenmass) * h_Dach_m
        Dim mitte_b2_m As Decimal = System.Math.Sin(rad(90) - p_DachneigungInBogenmass) * (h_Dach_m + h_m)

        ' The other leg of a right triangle with hypotenuse h_Hoehe_m; with h 2 and a sine of 0.6,
        ' b is 1.2 and d is sqrt(4 - 1.44) = 1.6.
        Dim mitte_d_m As Decimal = System.Math.Sqrt(h_Dach_m ^ 2 - mitte_b_m ^ 2)
        Dim mitte_c_m As Double = mitte_b_m / System.Math.Tan(p_DachneigungInBogenmass)
        Dim mitte_d2_m As Decimal = System.Math.Sqrt((h_Dach_m + h_m) ^ 2 - mitte_b2_m ^ 2)
        Dim mitte_c2_m As Double = mitte_b2_m / System.Math.Sin(p_DachneigungInBogenmass)

        ' The two appended points span the full width at Y offset mitte_d_m, becoming indices 4
        ' and 5 when the base list has four entries.
        liste.Add(New Point3D(lo_x_m, lo_y_m + mitte_d_m, mitte_b_m))
        liste.Add(New Point3D(lo_x_m + a_Breite_m, lo_y_m + mitte_d_m, mitte_b_m))

        Return liste
    End Function

#End Region

#Region "Bestimmung der Modulreihenfolge bei der SVG-Erzeugung"

    ''' <summary>
    ''' Four faces over the six points: two quadrilaterals, [4,1,2,5] and [0,4,5,3], and two
    ''' triangles, [0,1,4] and [3,2,5], each joining one side corner pair to a raised point.
    ''' </summary>
    Public Overrides Function getTempListeEckpunkteIndicies() As List(Of List(Of Integer))
        Dim result As New List(Of List(Of Integer))
        result.Add(New List(Of Integer))
        result.Last.Add(4)
        result.Last.Add(1)
        result.Last.Add(2)
        result.Last.Add(5)
        result.Add(New List(Of Integer))
        result.Last.Add(0)
        result.Last.Add(1)
        result.Last.Add(4)
        result.Add(New List(Of Integer))
        result.Last.Add(3)
        result.Last.Add(2)
        result.Last.Add(5)
        result.Add(New List(Of Integer))
        result.Last.Add(0)
        result.Last.Add(4)
        result.Last.Add(5)
        result.Last.Add(3)

        Return result
    End Function

#End Region

#Region "Punkte-Liste sortieren"

    Public Overrides Function getPoints3DClockwise_m(p_ListePunkte3DohneZ_m As List(Of Point3D), p_HauptDachFirstHoehe_m As Double, p_HauptDachBreite_m As Double, p_HauptDachTiefe_m As Double, p_Neigung_bogenmass As Double) As List(Of Point3D)
        ''Die Punkte-Liste sind schon sortiert
        p_ListePunkte3DohneZ_m(0).Z = Me.h_Hoehe_m
        p_ListePunkte3DohneZ_m(1).Z = 0
        p_ListePunkte3DohneZ_m(2).Z = 0
        p_ListePunkte3DohneZ_m(3).Z = Me.h_Hoehe_m
        Return p_ListePunkte3DohneZ_m
    End Function

#End Region

#Region "toControl"
    Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt
        Dim res As Controls.Dachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
        ' Metres become centimetres, e.g. a Breite of 2.5 gives A_cm 250.
        res.A_cm = Me.a_Breite_m * 100
        res.B_cm = Me.b_Tiefe_m * 100
        res.Bild = Me.Bild
        res.BildAnzeigen = Me.BildAnzeigen
        res.FormDesDachausschnittes = enumFormenStoerobjekt.Unbekannt
        res.ID = Me.ID
        res.Name = Me.Name
        res.Selected = Me.Selected
        res.Typ = enumDisturbObjektType.GaubeRechteck
        res.Z_cm = Me.h_Hoehe_m * 100
        res.StartX_cm = Me.ListeEckpunkteVonLinksUnten_m(0).X * 100
        res.StartY_cm = Me.ListeEckpunkteVonLinksUnten_m(0).Y * 100
        Return res
    End Function
#End Region

    Public Overloads Function Equals(p_obj As Schleppgaube) As Boolean Implements IEquatable(Of Schleppgaube).Equals
        Return Me.Equals(Me, p_obj)
    End Function

    Public Overloads Shared Function Equals(p_objA As Object, p_objB As Object) As Boolean
        ' The base comparison decides first; a base mismatch is final.
        If Not Dachobjekt.Equals(p_objA, p_objB) Then Return False
        ' When the first object is not a Schleppgaube, base equality alone is the answer.
        If Not TypeOf p_objA Is Schleppgaube Then Return True
        Dim objA As Schleppgaube = CType(p_objA, Schleppgaube)
        Dim objB As Schleppgaube = CType(p_objB, Schleppgaube)
        ' Exact Decimal comparison of each size, so 1.0 and 1.00 compare equal but any other
        ' difference fails.
        If objA.m_a_Breite_m <> objB.m_a_Breite_m Then Return False
        If objA.m_b_Tiefe_m <> objB.m_b_Tiefe_m Then Return False
        If objA.m_h_Hoehe_m <> objB.m_h_Hoehe_m Then Return False
        Return True
    End Function

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Return Me.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Both operators route through the shared Equals, so they follow the same base-then-size
    ''' rules.
    ''' </summary>
    Public Shared Operator =(p_objA As Schleppgaube, p_objB As Schleppgaube) As Boolean
        Return Schleppgaube.Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(p_objA As Schleppgaube, p_objB As Schleppgaube) As Boolean
        Return Not Schleppgaube.Equals(p_objA, p_objB)
    End Operator

End Class


End Namespace
