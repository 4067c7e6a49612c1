' Models a rectangular solar-thermal unit on a roof, with width, depth and height in metres. It
' reads and writes these on top of the base roof-object XML and compares instances by base
' equality plus the three dimensions. From a start point it builds four corner points, lifts them
' to the unit's height for 3D use, and converts everything to centimetres for a drawing control.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Xml
Imports Galnelio.Dachzeichnung.Controls

Namespace Data
Partial Public Class SolarthermieAnlage
    Inherits Dachobjekt
    Implements IEquatable(Of SolarthermieAnlage)
    ''' <summary>
    ''' Width, depth and height in metres; Decimal keeps the XML values exact, and they only become
    ''' Single when geometry is built.
    ''' </summary>
    Private m_a_Breite_m, m_b_Tiefe_m, m_h_Hoehe_m As Decimal

#Region "XML lesen / schreiben"
    ''' <summary>
    ''' Called once per element the reader is on: the three dimension elements are consumed here and
    ''' return True, while the root element and any other name go to the base class to decide.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
        Dim oXmlElementName As String

        oXmlElementName = p_reader.LocalName
        If oXmlElementName = "Dach_15_Solarthermieanlage" Then
            Return MyBase.ReadXmlSelect(p_reader)
        ElseIf oXmlElementName = "a_Breite" Then
            ' ReadElementString moves the reader past the element, and XmlConvert parses
            ' culture-independently, so "2.5" always uses a dot; text that is not a number throws
            ' FormatException.
            m_a_Breite_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
        ElseIf oXmlElementName = "b_Tiefe" Then
            m_b_Tiefe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
        ElseIf oXmlElementName = "h_Hoehe" Then
            m_h_Hoehe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
        Else
            Return MyBase.ReadXmlSelect(p_reader)
        End If

        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' The base fields come first, then the three dimensions; the element names must match the
        ' ones ReadXmlSelect checks, or the values are lost on the next load.
        MyBase.WriteXml(p_writer)
        p_writer.WriteElementString("a_Breite", XmlConvert.ToString(m_a_Breite_m))
        p_writer.WriteElementString("b_Tiefe", XmlConvert.ToString(m_b_Tiefe_m))
        p_writer.WriteElementString("h_Hoehe", XmlConvert.ToString(m_h_Hoehe_m))
    End Sub
#End Region

    ''' <summary>
    ''' The True flag makes any call to Copy a compile error, so callers must use Clone.
    ''' </summary>
    <Obsolete("Clone() verwenden", True)> _
    Public Function Copy() As SolarthermieAnlage
        Return New SolarthermieAnlage(Me.ID, Me.Name, Me.Bild, Me.BildAnzeigen, CType(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, Decimal), CType(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, Decimal), Me.a_Breite_m, Me.b_Tiefe_m, Me.h_Hoehe_m)
    End Function

#Region "vereinfachtes Objekt"
    Public Overloads Function Equals(ByVal p_obj As SolarthermieAnlage) As Boolean Implements IEquatable(Of SolarthermieAnlage).Equals
        Return Equals(CType(Me, Object), CType(p_obj, Object))
    End Function

    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        ' The base comparison must pass first; only then are the dimensions compared, and Decimal
        ' comparison treats 1.0 and 1.00 as equal.
        If Dachobjekt.Equals(p_objA, p_objB) Then
            If TypeOf p_objA Is SolarthermieAnlage Then
                Dim oObjA As SolarthermieAnlage = CType(p_objA, SolarthermieAnlage)
                Dim oObjB As SolarthermieAnlage = CType(p_objB, SolarthermieAnlage)
                If oObjA.m_a_Breite_m <> oObjB.m_a_Breite_m Then
                    Return False
                End If
                If oObjA.m_b_Tiefe_m <> oObjB.m_b_Tiefe_m Then
                    Return False
                End If
                If oObjA.m_h_Hoehe_m <> oObjB.m_h_Hoehe_m Then
                    Return False
                End If
                Return True
            Else
                ' Base-equal objects that are not SolarthermieAnlage count as equal without any
                ' dimension check.
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(CType(Me, Object), obj)
    End Function

    Public Shared Operator =(ByVal p_objA As SolarthermieAnlage, ByVal p_objB As SolarthermieAnlage) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As SolarthermieAnlage, ByVal p_objB As SolarthermieAnlage) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

    Public Overrides Function Clone() As Object
        Return New SolarthermieAnlage(Me)
    End Function
#End Region

    Public Property a_Breite_m() As Decimal
        Get
            Return m_a_Breite_m
        End Get
        Set(ByVal Value As Decimal)
            m_a_Breite_m = Value
        End Set
    End Property

    Public Property b_Tiefe_m() As Decimal
        Get
            Return m_b_Tiefe_m
        End Get
        Set(ByVal Value As Decimal)
            m_b_Tiefe_m = Value
        End Set
    End Property

    Public Property h_Hoehe_m() As Decimal
        Get
            Return m_h_Hoehe_m
        End Get
        Set(ByVal Value As Decimal)
            m_h_Hoehe_m = Value
        End Set
    End Property

    ''' <summary>
    ''' Corners run from the start point up by the depth, across by the width, then back down; for
    ''' example, start (2,1) with width 3 and depth 1.5 gives (2,1), (2,2.5), (5,2.5), (5,1).
    ''' </summary>
    Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
        Dim oListeEckpunkte As List(Of System.Drawing.PointF)
        oListeEckpunkte = New List(Of System.Drawing.PointF)
        oListeEckpunkte.Add(New System.Drawing.PointF(p_startX_m, p_startY_m))
        oListeEckpunkte.Add(New System.Drawing.PointF(p_startX_m, p_startY_m + CType(m_b_Tiefe_m, Single)))
        oListeEckpunkte.Add(New System.Drawing.PointF(p_startX_m + CType(m_a_Breite_m, Single), p_startY_m + CType(m_b_Tiefe_m, Single)))
        oListeEckpunkte.Add(New System.Drawing.PointF(p_startX_m + CType(m_a_Breite_m, Single), p_startY_m))
        ListeEckpunkteVonLinksUnten_m = oListeEckpunkte
    End Sub

    ''' <summary>
    ''' Only Z is set: the first four points all get the unit's height, so the list must hold at
    ''' least four points. The roof dimensions and slope parameters are not used, and the caller's
    ''' list is changed in place and returned.
    ''' </summary>
    Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As List(Of Verschattung.Point3D), _
                                                     ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, _
                                                     ByVal p_Neigung_bogenmass As Double) As List(Of Verschattung.Point3D)
        With p_ListePunkte3DohneZ_m
            .Item(0).Z = Me.h_Hoehe_m
            .Item(1).Z = Me.h_Hoehe_m
            .Item(2).Z = Me.h_Hoehe_m
            .Item(3).Z = Me.h_Hoehe_m
        End With
        Return p_ListePunkte3DohneZ_m
    End Function

    ''' <summary>
    ''' The control works in centimetres, so each metre value is multiplied by 100; a width of 2.5 m
    ''' becomes A_cm 250.
    ''' </summary>
    Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt
        Dim oElement As Controls.Dachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
        oElement.A_cm = CType(Me.a_Breite_m * 100, Single)
        oElement.B_cm = CType(Me.b_Tiefe_m * 100, Single)
        oElement.Bild = Me.Bild
        oElement.BildAnzeigen = Me.BildAnzeigen
        oElement.FormDesDachausschnittes = enumFormenStoerobjekt.Viereck
        oElement.ID = Me.ID
        oElement.Name = Me.Name
        oElement.Selected = Me.Selected
        oElement.Typ = enumDisturbObjektType.Thermie
        oElement.Z_cm = CType(Me.h_Hoehe_m * 100, Single)
        ' The first corner in ListeEckpunkteVonLinksUnten_m is the start point, so the list must
        ' already hold at least one point when this runs.
        oElement.StartX_cm = Me.ListeEckpunkteVonLinksUnten_m(0).X * 100
        oElement.StartY_cm = Me.ListeEckpunkteVonLinksUnten_m(0).Y * 100
        Return oElement
    End Function
End Class
End Namespace
