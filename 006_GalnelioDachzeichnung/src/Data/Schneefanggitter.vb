' Holds a rectangular roof object's width, depth and height as decimals, and carries them through
' XML, equality, corner generation, 3D points and the drawing control. WriteXml writes the base
' data first and then three numbered elements, which ReadXmlSelect picks out again while handing
' every other element to the base class. The corner list built by erzeugeEckpunkte_m supplies the
' start position that toControl reads from its first entry.
Imports System.Xml

Namespace Data
Partial Public Class Schneefanggitter
    Inherits Dachobjekt
    Implements IEquatable(Of Schneefanggitter)

#Region "Attribute"
    ''' <summary>
    ''' Width, depth and height are read as metres: toControl multiplies width and depth by 100 for
    ''' centimetres, and the height becomes the Z of every 3D corner.
    ''' </summary>
    Private m_a_Breite_m As Decimal
    Private m_b_Tiefe_m As Decimal
    Private m_z_Hoehe_m As Decimal
#End Region

#Region "variablen"
#End Region

#Region "consts"
#End Region

#Region "Ereignisse"
#End Region

#Region "Konstruktion"
#End Region

#Region "Methoden"
#End Region

#Region "Eigenschaften"

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        ' An empty LocalName and any unknown name go to the base class, so base elements are read
        ' by the same loop.
        Select Case p_reader.LocalName
            Case ""
                Return MyBase.ReadXmlSelect(p_reader)
            Case "8"
                ' ReadElementString consumes the whole element and moves the reader past it, so
                ' the caller must not advance it again.
                m_a_Breite_m = XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case "9"
                m_b_Tiefe_m = XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case "10"
                m_z_Hoehe_m = XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        ' True signals that one of this class's own elements was consumed.
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
        ' XmlConvert writes culture-invariant text, so ReadXmlSelect's XmlConvert.ToDecimal parses
        ' it the same on any locale.
        p_writer.WriteElementString("8", XmlConvert.ToString(m_a_Breite_m))
        p_writer.WriteElementString("9", XmlConvert.ToString(m_b_Tiefe_m))
        p_writer.WriteElementString("10", XmlConvert.ToString(m_z_Hoehe_m))
    End Sub

    ''' <summary>
    ''' The True flag turns any call into a compile error, which steers callers to Clone.
    ''' </summary>
    <Obsolete("Clone() verwenden", True)>
    Public Overloads Function Copy() As Schneefanggitter
        Return New Schneefanggitter(Me.ID, Me.Name, Me.Bild, Me.BildAnzeigen, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, Me.a_Breite_m, Me.b_Tiefe_m, Me.z_Hoehe_m)
    End Function

    ''' <summary>
    ''' Prüft ob alle Eigenschaften des Schneefanggitters identisch sind.
    ''' </summary>
    Public Overloads Function Equals(p_obj As Schneefanggitter) As Boolean Implements System.IEquatable(Of Schneefanggitter).Equals
        Return Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' prüft, ob die übergebenen Schneefanggitter die gleichen Werte enthalten.
    ''' </summary>
    Public Overloads Shared Function Equals(p_objA As Object, p_objB As Object) As Boolean
        ' Base properties must match first. Only when both objects pass that test and the first is
        ' a Schneefanggitter are the three sizes compared as well.
        If Dachobjekt.Equals(p_objA, p_objB) Then
            If TypeOf p_objA Is Schneefanggitter Then
                Dim l_objA As Schneefanggitter = CType(p_objA, Schneefanggitter)
                Dim l_objB As Schneefanggitter = CType(p_objB, Schneefanggitter)
                ' Decimal comparison ignores trailing zeros, so 1.50 and 1.5 count as equal, but
                ' width 1.5 against 2 returns False.
                If (l_objA.m_a_Breite_m = l_objB.m_a_Breite_m) Then
                    If (l_objA.m_b_Tiefe_m = l_objB.m_b_Tiefe_m) Then
                        If (l_objA.m_z_Hoehe_m = l_objB.m_z_Hoehe_m) Then
                            Return True
                        End If
                        Return False
                    End If
                    Return False
                End If
                Return False
            End If
            ' A first argument of another type returns the base result unchanged.
            Return True
        End If

        Return False
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

    Public Shared Operator =(p_objA As Schneefanggitter, p_objB As Schneefanggitter) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(p_objA As Schneefanggitter, p_objB As Schneefanggitter) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator


    Public Overrides Function Clone() As Object
        Return New Schneefanggitter(Me)
    End Function


    Public Property a_Breite_m() As Decimal
        Get
            Return Me.m_a_Breite_m
        End Get
        Set(ByVal Value As Decimal)
            Me.m_a_Breite_m = Value
        End Set
    End Property

    Public Property b_Tiefe_m() As Decimal
        Get
            Return Me.m_b_Tiefe_m
        End Get
        Set(ByVal Value As Decimal)
            Me.m_b_Tiefe_m = Value
        End Set
    End Property

    Public Property z_Hoehe_m() As Decimal
        Get
            Return Me.m_z_Hoehe_m
        End Get
        Set(ByVal Value As Decimal)
            Me.m_z_Hoehe_m = Value
        End Set
    End Property

    Private Sub erzeugeEckpunkte_m(p_startX_m As Single, p_startY_m As Single)

        Dim newListeEckpunkteVonLinksUnten_m As List(Of PointF)
        newListeEckpunkteVonLinksUnten_m = New List(Of PointF)
        ' The corners run from the start point up by the depth, right by the width, then down. For
        ' example, start (1, 2), width 3 and depth 0.5 give (1,2), (1,2.5), (4,2.5), (4,2).
        newListeEckpunkteVonLinksUnten_m.Add(New PointF(p_startX_m, p_startY_m))
        newListeEckpunkteVonLinksUnten_m.Add(New PointF(p_startX_m, p_startY_m + Me.m_b_Tiefe_m))
        newListeEckpunkteVonLinksUnten_m.Add(New PointF(p_startX_m + Me.m_a_Breite_m, p_startY_m + Me.m_b_Tiefe_m))
        newListeEckpunkteVonLinksUnten_m.Add(New PointF(p_startX_m + Me.m_a_Breite_m, p_startY_m))
        ' The list is replaced as a whole instead of being changed in place.
        ListeEckpunkteVonLinksUnten_m = newListeEckpunkteVonLinksUnten_m

    End Sub


    Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As List(Of Verschattung.Point3D),
                                                         ByVal p_HauptDachFirstHoehe_m As Double,
                                                         ByVal p_HauptDachBreite_m As Double,
                                                         ByVal p_HauptDachTiefe_m As Double,
                                                         ByVal p_Neigung_bogenmass As Double) As List(Of Verschattung.Point3D)
        ' The first four points get the height in place, and the same list is returned. A list
        ' shorter than four entries raises an ArgumentOutOfRangeException.
        p_ListePunkte3DohneZ_m(0).Z = z_Hoehe_m
        p_ListePunkte3DohneZ_m(1).Z = z_Hoehe_m
        p_ListePunkte3DohneZ_m(2).Z = z_Hoehe_m
        p_ListePunkte3DohneZ_m(3).Z = z_Hoehe_m
        Return p_ListePunkte3DohneZ_m
    End Function

    Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, p_factorX As Single, p_factory As Single, p_offsetX As Single, p_offsetY As Single) As Controls.Dachobjekt
        Dim l_Control As Controls.Dachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
        l_Control.A_cm = Me.a_Breite_m * 100
        l_Control.B_cm = Me.b_Tiefe_m * 100
        l_Control.Bild = Me.Bild
        l_Control.BildAnzeigen = Me.BildAnzeigen
        l_Control.FormDesDachausschnittes = enumFormenStoerobjekt.Viereck
        l_Control.ID = Me.ID
        l_Control.Name = Me.Name
        l_Control.Selected = Me.Selected
        l_Control.Typ = enumDisturbObjektType.Schneefanggitter
        ' The start position comes from the first corner, the lower-left one from
        ' erzeugeEckpunkte_m. An empty corner list fails here. For example, X = 0.4 m gives
        ' StartX_cm = 40.
        l_Control.StartX_cm = Me.ListeEckpunkteVonLinksUnten_m.Item(0).X * 100
        l_Control.StartY_cm = Me.ListeEckpunkteVonLinksUnten_m.Item(0).Y * 100
        Return l_Control
    End Function

#End Region

End Class
End Namespace
