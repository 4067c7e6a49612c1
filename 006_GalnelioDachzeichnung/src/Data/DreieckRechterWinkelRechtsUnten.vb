' Models a roof cut-out shaped as a right triangle, given by a base length and a height in metres,
' on top of the shared roof-object base. XML reading and writing handle the two lengths here and
' pass every other element to the base class. Equality first requires the base comparison to
' succeed and then compares both lengths. For display, the object becomes a control sized in
' centimetres and tagged with this triangle shape.
Imports Galnelio.Helper.XML
Imports System.Xml
Imports Galnelio.Dachzeichnung.Controls

Namespace Data
    Partial Public Class DreieckRechterWinkelRechtsUnten
        Inherits Dachobjekt
        Implements IEquatable(Of DreieckRechterWinkelRechtsUnten)

#Region "Properties"


        Dim m_G_Grundlinie_m As Decimal
        Public Property G_Grundlinie_m() As Decimal
            Get
                Return m_G_Grundlinie_m
            End Get
            Set(ByVal value As Decimal)
                m_G_Grundlinie_m = value
            End Set
        End Property

        Dim m_H_Hoehe_m As Decimal
        Public Property H_Hoehe_m() As Decimal
            Get
                Return m_H_Hoehe_m
            End Get
            Set(ByVal value As Decimal)
                m_H_Hoehe_m = value
            End Set
        End Property

#End Region


#Region "Methods"

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "G_Grundlinie_m"
                    ' ReadElementString consumes the whole element, so the reader already stands
                    ' on the next node when True is returned below.
                    m_G_Grundlinie_m = XMLStringToDecimal(p_reader.ReadElementString, Decimal.Zero)

                Case "H_Hoehe_m"
                    m_H_Hoehe_m = XMLStringToDecimal(p_reader.ReadElementString, Decimal.Zero)

                ' The corner list is left to the base class, exactly like any unknown element.
                Case "ListeEckpunkteVonLinksUnten_m"
                    Return MyBase.ReadXmlSelect(p_reader)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            ' True tells the caller that this class consumed the element itself.
            Return True

        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)

            ' Base fields are written first, so the two lengths follow them; reading matches by
            ' element name, so their position is not relied on.
            MyBase.WriteXml(p_writer)
            ' XmlConvert writes culture-invariant text, so the decimal separator does not depend
            ' on the machine locale.
            p_writer.WriteElementString("G_Grundlinie_m", XmlConvert.ToString(m_G_Grundlinie_m))
            p_writer.WriteElementString("H_Hoehe_m", XmlConvert.ToString(m_H_Hoehe_m))

        End Sub


        Public Overloads Function Equals(p_obj As DreieckRechterWinkelRechtsUnten) As Boolean Implements IEquatable(Of DreieckRechterWinkelRechtsUnten).Equals
            Return DreieckRechterWinkelRechtsUnten.Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' should not be used, use instance equals instead
        ''' </summary>
        ''' <param name="p_objA"></param>
        ''' <param name="p_objB"></param>
        ''' <returns></returns>
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

            ' The base comparison runs first, so a difference in shared fields rules out equality
            ' before the lengths are looked at.
            If Not Dachobjekt.Equals(p_objA, p_objB) Then
                Return False
            End If

            ' When the first object is not this triangle type, the base result alone decides.
            If Not TypeOf p_objA Is DreieckRechterWinkelRechtsUnten Then
                Return True
            End If

            Dim objA As DreieckRechterWinkelRechtsUnten = CType(p_objA, DreieckRechterWinkelRechtsUnten)
            Dim objB As DreieckRechterWinkelRechtsUnten = CType(p_objB, DreieckRechterWinkelRechtsUnten)

            ' Decimal comparison is by value, so 2.0 and 2.00 count as equal lengths.
            If Not objA.m_G_Grundlinie_m = objB.m_G_Grundlinie_m Then
                Return False
            End If

            If Not objA.m_H_Hoehe_m = objB.m_H_Hoehe_m Then
                Return False
            End If

            Return True
        End Function


        ''' <summary>
        ''' should not be used, use instance equals instead
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        Public Overloads Overrides Function Equals(obj As Object) As Boolean
            Return DreieckRechterWinkelRechtsUnten.Equals(Me, obj)
        End Function

        ''' <summary>
        ''' Both operators route through the shared Equals, so they include the base comparison too.
        ''' </summary>
        Public Overloads Shared Operator =(p_objA As DreieckRechterWinkelRechtsUnten, p_objB As DreieckRechterWinkelRechtsUnten) As Boolean
            Return DreieckRechterWinkelRechtsUnten.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(p_objA As DreieckRechterWinkelRechtsUnten, p_objB As DreieckRechterWinkelRechtsUnten) As Boolean
            Return Not DreieckRechterWinkelRechtsUnten.Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function Clone() As Object
            Return New DreieckRechterWinkelRechtsUnten(Me)
        End Function

        ''' <summary>
        ''' Builds the corners counter-clockwise from the start point: start, start plus base and
        ''' height, then start plus base only; for start (0,0), base 3 and height 2 this gives
        ''' (0,0), (3,2), (3,0), with the right angle at (3,0).
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)

            Dim ListeGesamt_m As List(Of PointF)

            ListeGesamt_m = New List(Of PointF)

            ListeGesamt_m.Add(New System.Drawing.PointF(p_startX_m, p_startY_m))
            ListeGesamt_m.Add(New System.Drawing.PointF(p_startX_m + m_G_Grundlinie_m, p_startY_m + m_H_Hoehe_m))
            ListeGesamt_m.Add(New System.Drawing.PointF(p_startX_m + m_G_Grundlinie_m, p_startY_m))

            ' Listen neu speichern
            ListeEckpunkteVonLinksUnten_m = ListeGesamt_m

        End Sub

        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt

            Dim ctrl As Controls.Dachobjekt
            ctrl = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)

            ' Metres become centimetres, so a base of 1.25 m gives A_cm = 125.
            ctrl.A_cm = CType(Me.G_Grundlinie_m * 100, Single)
            ctrl.B_cm = CType(Me.H_Hoehe_m * 100, Single)
            ctrl.Bild = Me.Bild
            ctrl.BildAnzeigen = Me.BildAnzeigen
            ' The shape value makes the control treat these sizes as this right triangle rather
            ' than another cut-out form.
            ctrl.FormDesDachausschnittes = enumFormenStoerobjekt.DreieckRechterWinkelRechtsUnten
            ctrl.ID = Me.ID
            ctrl.Name = Me.Name
            ctrl.Selected = Me.Selected
            ctrl.Typ = enumDisturbObjektType.Dachausschnitt
            Return ctrl

        End Function

#End Region


    End Class
End Namespace
