' A right-angled triangle roof cut-out, sized by a base and a height in metres. The two sizes
' travel as two extra XML elements alongside the base-class data. Equality requires the base-class
' comparison to succeed and then both sizes to match. The triangle can also be turned into corner
' points, or into a control whose sizes are in centimetres.
Imports System.Xml

Namespace Data
Partial Public Class DreieckRechterWinkelLinksUnten
    Inherits Dachobjekt
    Implements IEquatable(Of DreieckRechterWinkelLinksUnten)

    ''' <summary>
    ''' Backing fields for the two sizes; serialization, equality and drawing read them directly,
    ''' bypassing the properties.
    ''' </summary>
    Private m_G_Grundlinie_m As Decimal
    Private m_H_Hoehe_m As Decimal

#Region "Properties"

#Region "Maße"

    Property G_Grundlinie_m As Decimal
        Get
            Return m_G_Grundlinie_m
        End Get
        Set(ByVal value As Decimal)
            m_G_Grundlinie_m = value
        End Set
    End Property

    Property H_Hoehe_m As Decimal
        Get
            Return m_H_Hoehe_m
        End Get
        Set(ByVal value As Decimal)
            m_H_Hoehe_m = value
        End Set
    End Property
#End Region

#End Region

#Region "Methoden"

#Region "Dachobjekt"

#Region "Listenfähigkeit"

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim elementName As String

        elementName = p_reader.LocalName
        ' Only the two size elements are consumed here; any other element goes to the base class,
        ' whose result is returned unchanged.
        Select Case elementName
            Case "G_Grundlinie_m"
                ' The helper is passed 0 as its default value.
                m_G_Grundlinie_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0D)
            Case "H_Hoehe_m"
                m_H_Hoehe_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0D)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' The base-class elements are written first; the reader matches by element name, so it
        ' doesn't depend on this order.
        MyBase.WriteXml(p_writer)
        ' XmlConvert formats the decimal independently of the current culture, which keeps it
        ' readable on machines with different locale settings.
        p_writer.WriteElementString("G_Grundlinie_m", XmlConvert.ToString(m_G_Grundlinie_m))
        p_writer.WriteElementString("H_Hoehe_m", XmlConvert.ToString(m_H_Hoehe_m))

    End Sub
#End Region

#Region "Equals"
    Overloads Function Equals(ByVal p_obj As DreieckRechterWinkelLinksUnten) As Boolean Implements IEquatable(Of DreieckRechterWinkelLinksUnten).Equals
        Return DreieckRechterWinkelLinksUnten.Equals(Me, p_obj)
    End Function

    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        Dim objA As DreieckRechterWinkelLinksUnten
        Dim objB As DreieckRechterWinkelLinksUnten

        ' The base-class comparison must pass first; if p_objA is not a triangle, that result
        ' alone decides.
        If Dachobjekt.Equals(p_objA, p_objB) Then
            If TypeOf p_objA Is DreieckRechterWinkelLinksUnten Then
                objA = p_objA
                objB = p_objB
                ' Exact decimal comparison, so G 3 with H 2 against G 3 with H 2.5 gives False.
                If objA.m_G_Grundlinie_m = objB.m_G_Grundlinie_m Then
                    If objA.m_H_Hoehe_m = objB.m_H_Hoehe_m Then
                        Return True
                    End If
                End If
            Else
                Return True
            End If
        End If
        Return False
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return DreieckRechterWinkelLinksUnten.Equals(Me, obj)
    End Function

    Public Shared Operator =(ByVal p_objA As DreieckRechterWinkelLinksUnten, ByVal p_objB As DreieckRechterWinkelLinksUnten) As Boolean
        Return DreieckRechterWinkelLinksUnten.Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As DreieckRechterWinkelLinksUnten, ByVal p_objB As DreieckRechterWinkelLinksUnten) As Boolean
        Return Not DreieckRechterWinkelLinksUnten.Equals(p_objA, p_objB)
    End Operator

#End Region

    Public Overrides Function Clone() As Object
        ' The copy is built by the constructor that takes an existing instance.
        Return New DreieckRechterWinkelLinksUnten(Me)
    End Function

#End Region

#Region "Dachzeichnung"

    Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
        Dim punkte As List(Of PointF)

        punkte = New List(Of PointF)
        ' The start point is the right-angle corner; the second point lies the height away along
        ' Y, the third the base away along X. For start (1,1), G 4 and H 2 this gives (1,1), (1,3)
        ' and (5,1).
        punkte.Add(New PointF(p_startX_m, p_startY_m))
        punkte.Add(New PointF(p_startX_m, p_startY_m + m_H_Hoehe_m))
        punkte.Add(New PointF(p_startX_m + m_G_Grundlinie_m, p_startY_m))

        Me.ListeEckpunkteVonLinksUnten_m = punkte


    End Sub

#End Region

#Region "Controls"

    Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt
        Dim retVal As Controls.Dachobjekt

        retVal = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
        ' Metres are converted to centimetres, so a base of 1.5 becomes A_cm 150.
        retVal.A_cm = Me.G_Grundlinie_m * 100
        retVal.B_cm = Me.H_Hoehe_m * 100
        retVal.Bild = Me.Bild
        retVal.BildAnzeigen = Me.BildAnzeigen
        ' Tags the control with this triangle shape, so its sizes A and B are read as base and
        ' height.
        retVal.FormDesDachausschnittes = enumFormenStoerobjekt.DreieckRechterWinkelLinksUnten
        retVal.ID = Me.ID
        retVal.Name = Me.Name
        retVal.Selected = Me.Selected
        retVal.Typ = enumDisturbObjektType.Dachausschnitt

        Return retVal
    End Function

#End Region

#End Region
End Class
End Namespace
