' Describes a rectangular roof object with width, depth and height in metres, stored as XML
' elements, compared by value and turned into a drawing control. ReadXmlSelect and WriteXml handle
' the three dimension elements themselves and leave every other element to Dachobjekt.
' erzeugeEckpunkte_m fills ListeEckpunkteVonLinksUnten_m, and toControl later reads its first
' corner as the start point, so the corners must exist before toControl runs.
' getPoints3DClockwise_m gives four footprint points their heights. Equals and the = and <>
' operators all go through the shared Equals.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Sprache

Namespace Data


   Public Class SATAnlage
      Inherits Dachobjekt
      Implements IEquatable(Of SATAnlage)

      ''' <summary>
      ''' Width along X in metres; it sets the X extent of the corners built by erzeugeEckpunkte_m.
      ''' </summary>
      Private m_a_Breite_m As Decimal

      ''' <summary>
      ''' Depth along Y in metres; it sets the Y extent of the corners.
      ''' </summary>
      Private m_b_Tiefe_m As Decimal

      ''' <summary>
      ''' Height in metres, used as the upper Z in getPoints3DClockwise_m and as Z_cm in toControl.
      ''' </summary>
      Private m_h_Hoehe_m As Decimal

      ''' <summary>
      ''' Called once per element; returns True when this class consumed the element, otherwise
      ''' passes on the base class's answer.
      ''' </summary>
      Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

         Dim key As String

         key = p_reader.LocalName
         Select Case key
            Case "BreiteInMeter"
               ' XmlConvert parses culture-invariantly, so "1.25" reads the same on any locale,
               ' and ReadElementString moves the reader past the element.
               m_a_Breite_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "TiefeInMeter"
               m_b_Tiefe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "HoeheInMeter"
               m_h_Hoehe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case Else
               Return MyBase.ReadXmlSelect(p_reader)
         End Select
         Return True
      End Function

      Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
         ' Base elements are written first; reading dispatches on element names, so ReadXmlSelect
         ' does not depend on this order.
         MyBase.WriteXml(p_writer)
         p_writer.WriteElementString("BreiteInMeter", XmlConvert.ToString(m_a_Breite_m))
         p_writer.WriteElementString("TiefeInMeter", XmlConvert.ToString(m_b_Tiefe_m))
         p_writer.WriteElementString("HoeheInMeter", XmlConvert.ToString(m_h_Hoehe_m))
      End Sub

      ''' <summary>
      ''' Because the error flag is True, any call to Copy fails to compile, which leaves Clone as
      ''' the usable copy.
      ''' </summary>
      <Obsolete("Clone() verwenden", True)>
      Public Shadows Function Copy() As SATAnlage
         Return New SATAnlage(Me.ID, Me.Name, Me.Bild, Me.BildAnzeigen, CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X), CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y), Me.a_Breite_m, Me.b_Tiefe_m, Me.h_Hoehe_m)


      End Function

      Public Overloads Function Equals(ByVal p_obj As SATAnlage) As Boolean Implements IEquatable(Of SATAnlage).Equals

         Return SATAnlage.Equals(Me, CType(p_obj, Object))

      End Function

      ''' <summary>
      ''' Compares the base fields first and then the three dimensions, exactly as Decimal values.
      ''' </summary>
      Public Shared Overloads Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

         Dim AO As SATAnlage
         Dim BO As SATAnlage

         If Not Dachobjekt.Equals(CType(p_objA, Object), CType(p_objB, Object)) Then
            Return False
         End If

         ' When A is not a SATAnlage, the base comparison alone decides the result.
         If Not (TypeOf p_objA Is SATAnlage) Then
            Return True
         End If

         AO = CType(p_objA, SATAnlage)
         BO = CType(p_objB, SATAnlage)

         If AO.m_a_Breite_m <> BO.m_a_Breite_m OrElse
            AO.m_b_Tiefe_m <> BO.m_b_Tiefe_m Then
            Return False
         Else
            If AO.m_h_Hoehe_m <> BO.m_h_Hoehe_m Then
               Return False
            Else
               Return True
            End If
         End If

      End Function

      Public Overrides Overloads Function Equals(obj As Object) As Boolean
         Return SATAnlage.Equals(Me, CType(obj, Object))
      End Function

      Public Shared Operator =(ByVal p_objA As SATAnlage, ByVal p_objB As SATAnlage) As Boolean

         Return SATAnlage.Equals(p_objA, CType(p_objB, Object))

      End Operator


      Public Shared Operator <>(ByVal p_objA As SATAnlage, ByVal p_objB As SATAnlage) As Boolean

         Return Not SATAnlage.Equals(p_objA, CType(p_objB, Object))

      End Operator

      ''' <summary>
      ''' The copy constructor makes the clone a SATAnlage rather than a plain Dachobjekt.
      ''' </summary>
      Public Overrides Function Clone() As Object
         Return New SATAnlage(Me)
      End Function

      Public Property a_Breite_m As Decimal
         Get
            Return m_a_Breite_m
         End Get
         Set(ByVal p_value As Decimal)
            m_a_Breite_m = p_value
         End Set
      End Property

      Public Property b_Tiefe_m As Decimal
         Get
            Return m_b_Tiefe_m
         End Get
         Set(ByVal p_value As Decimal)
            m_b_Tiefe_m = p_value
         End Set
      End Property

      Public Property h_Hoehe_m As Decimal
         Get
            Return m_h_Hoehe_m
         End Get
         Set(ByVal p_value As Decimal)
            m_h_Hoehe_m = p_value
         End Set
      End Property

      ''' <summary>
      ''' Builds corners clockwise from bottom-left, e.g. start (2, 1), width 1.2, depth 0.8 gives
      ''' (2, 1), (2, 1.8), (3.2, 1.8), (3.2, 1).
      ''' </summary>
      Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)

         Dim PointsVonLinksUnten_m As List(Of PointF)

         PointsVonLinksUnten_m = New List(Of PointF)
         PointsVonLinksUnten_m.Add(New PointF(p_startX_m, p_startY_m)) ' links unten
         PointsVonLinksUnten_m.Add(New PointF(p_startX_m, p_startY_m + CSng(m_b_Tiefe_m))) ' links oben
         PointsVonLinksUnten_m.Add(New PointF(p_startX_m + CSng(m_a_Breite_m), p_startY_m + CSng(m_b_Tiefe_m))) ' rechts oben
         PointsVonLinksUnten_m.Add(New PointF(p_startX_m + CSng(m_a_Breite_m), p_startY_m)) ' rechts unten

         ListeEckpunkteVonLinksUnten_m = PointsVonLinksUnten_m

      End Sub

      ''' <summary>
      ''' The Y span of the given points is the slope length; the low edge drops by span times
      ''' sin(slope). For example, height 1.5, span 2 and a slope of 30° give 1.5 - 2 × 0.5 = 0.5,
      ''' while a span of 4 would give -0.5, which is clamped to 0.
      ''' </summary>
      Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As List(Of Verschattung.Point3D), ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As List(Of Verschattung.Point3D)

         Dim minY As Single = Single.MaxValue
         Dim maxY As Single = Single.MinValue
         Dim Breite As Decimal

         Dim TiefeMax As Decimal
         Dim TiefeMin As Decimal

         For Each p As Verschattung.Point3D In p_ListePunkte3DohneZ_m
            If Convert.ToSingle(p.Y) > maxY Then
               maxY = Convert.ToSingle(p.Y)
            End If

            If Convert.ToSingle(p.Y) < minY Then
               minY = Convert.ToSingle(p.Y)
            End If

         Next

         Breite = CDec(Math.Abs(minY - maxY))

         TiefeMax = h_Hoehe_m
         TiefeMin = CDec(Math.Max(0, Convert.ToDouble(h_Hoehe_m) - Convert.ToDouble(Breite) * Math.Sin(p_Neigung_bogenmass)))

         ' Points 0 and 3 get the full height and points 1 and 2 the lowered one, so the list
         ' needs at least four points in that order; Z is set on the caller's points and the same
         ' list is returned.
         p_ListePunkte3DohneZ_m(0).Z = TiefeMax
         p_ListePunkte3DohneZ_m(1).Z = TiefeMin
         p_ListePunkte3DohneZ_m(2).Z = TiefeMin
         p_ListePunkte3DohneZ_m(3).Z = TiefeMax

         Return p_ListePunkte3DohneZ_m


      End Function

      Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt

         Dim CT As Controls.Dachobjekt

         CT = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)

         ' Metres become centimetres, e.g. 0.85 m gives 85.
         CT.A_cm = CSng(Me.a_Breite_m * 100)
         CT.B_cm = CSng(Me.b_Tiefe_m * 100)
         CT.Bild = Me.Bild
         CT.BildAnzeigen = Me.BildAnzeigen

         CT.FormDesDachausschnittes = enumFormenStoerobjekt.Viereck
         CT.ID = Me.ID
         CT.Name = Me.Name
         CT.Selected = Me.Selected
         CT.Typ = enumDisturbObjektType.Satellitenschuessel
         CT.Z_cm = CSng(Me.h_Hoehe_m * 100)

         ' Index 0 is the bottom-left corner from erzeugeEckpunkte_m, so that list must already be
         ' filled.
         CT.StartX_cm = CSng(Me.ListeEckpunkteVonLinksUnten_m(0).X * 100)
         CT.StartY_cm = CSng(Me.ListeEckpunkteVonLinksUnten_m(0).Y * 100)

         Return CT

      End Function

   End Class

End Namespace
