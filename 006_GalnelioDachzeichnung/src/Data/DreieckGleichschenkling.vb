' Models an isosceles triangular roof cutout on top of the shared Dachobjekt behaviour, described
' by two decimal measurements in metres: a base line and a height. The XML reader and writer
' handle these two elements themselves and pass everything else to the base class, and base data
' is written before them. Equality first defers to the base comparison and then compares both
' measurements. Corner points are derived from a start point, and toControl hands the measurements
' to a UI control in centimetres.
Imports System.Xml
Imports Galnelio.Dachzeichnung.Controls

Namespace Data

    Partial Public Class DreieckGleichschenkling
        Inherits Dachobjekt
        Implements IEquatable(Of DreieckGleichschenkling)

        Private m_G_Grundlinie_m As Decimal
        Private m_H_Hoehe_m As Decimal

#Region "Properties"
        Public Property G_Grundlinie_m() As Decimal
            Get
                Return m_G_Grundlinie_m
            End Get
            Set(ByVal value As Decimal)
                m_G_Grundlinie_m = value
            End Set
        End Property

        Public Property H_Hoehe_m() As Decimal
            Get
                Return m_H_Hoehe_m
            End Get
            Set(ByVal value As Decimal)
                m_H_Hoehe_m = value
            End Set
        End Property

#End Region

#Region "XML Lesen und Schreiben"
        ''' <summary>
        ''' Returns True when the current element was consumed here. A value that cannot be read
        ''' falls back to 0, and unknown element names go to the base reader, whose result is
        ''' returned as is.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case Is = Sprache.XmlDachzeichnung.H_Hoehe_m
                    H_Hoehe_m = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0)
                Case Is = Sprache.XmlDachzeichnung.G_Grundlinie_m
                    G_Grundlinie_m = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)

            ' XmlConvert formats the decimal without regard to the current culture.
            p_writer.WriteElementString(Sprache.XmlDachzeichnung.G_Grundlinie_m, System.Xml.XmlConvert.ToString(m_G_Grundlinie_m))

            p_writer.WriteElementString(Sprache.XmlDachzeichnung.H_Hoehe_m, System.Xml.XmlConvert.ToString(m_H_Hoehe_m))

        End Sub

#End Region
#Region "IEquatable Interface"
        Public Overloads Function Equals(ByVal p_obj As DreieckGleichschenkling) As Boolean Implements IEquatable(Of DreieckGleichschenkling).Equals
            Return DreieckGleichschenkling.Equals(Me, p_obj)
        End Function
#End Region
#Region "Equals Methoden"

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            If Not Dachobjekt.Equals(p_objA, p_objB) Then
                Return False
            End If

            Dim objX As DreieckGleichschenkling
            Dim objY As DreieckGleichschenkling

            ' Once the base comparison has passed, an argument that is not this type counts as
            ' equal without its measurements being compared.
            If Not TypeOf (p_objA) Is DreieckGleichschenkling Then
                Return True
            End If

            objX = CType(p_objA, DreieckGleichschenkling)
            objY = CType(p_objB, DreieckGleichschenkling)

            ' Decimal comparison is exact, so 2.50 and 2.5 count as equal, but no tolerance is
            ' applied.
            If ((Not objX.m_G_Grundlinie_m = objY.m_G_Grundlinie_m)) Then
                Return False
            End If
            If ((Not objX.m_H_Hoehe_m = objY.m_H_Hoehe_m)) Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return DreieckGleichschenkling.Equals(Me, obj)
        End Function

        Public Shared Operator =(ByVal p_objA As DreieckGleichschenkling, ByVal p_objB As DreieckGleichschenkling) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As DreieckGleichschenkling, ByVal p_objB As DreieckGleichschenkling) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

#End Region

        ''' <summary>
        ''' Copies through the constructor that takes an existing instance.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New DreieckGleichschenkling(Me)
        End Function

        ''' <summary>
        ''' Builds three corners in the order left, apex, right. For example, start (0,0) with base
        ''' 4 and height 2 gives (0,0), (2,2), (4,0): the apex sits at half the base, and the height
        ''' is added to Y.
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
            Dim Liste As List(Of System.Drawing.PointF)

            Liste = New List(Of System.Drawing.PointF)
            Liste.Add(New PointF(p_startX_m, p_startY_m))
            Liste.Add(New PointF(p_startX_m + CSng(m_G_Grundlinie_m / 2), p_startY_m + CSng(m_H_Hoehe_m)))
            Liste.Add(New PointF(p_startX_m + CSng(m_G_Grundlinie_m), p_startY_m))

            ListeEckpunkteVonLinksUnten_m = Liste
        End Sub

        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt
            Dim ctrl As Controls.Dachobjekt

            ' The base builds the control from the shared data, and the following lines set the
            ' shape-specific values. Metres become centimetres here, so a 1.25 m base gives A_cm
            ' 125.
            ctrl = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
            ctrl.A_cm = CSng(Me.G_Grundlinie_m * 100)
            ctrl.B_cm = CSng(Me.H_Hoehe_m * 100)

            ctrl.Bild = Me.Bild
            ctrl.BildAnzeigen = Me.BildAnzeigen
            ctrl.FormDesDachausschnittes = enumFormenStoerobjekt.DreieckGleichschenkling

            ctrl.ID = Me.ID
            ctrl.Name = Me.Name
            ctrl.Selected = Me.Selected
            ctrl.Typ = enumDisturbObjektType.Dachausschnitt

            Return ctrl
        End Function

    End Class

End Namespace
