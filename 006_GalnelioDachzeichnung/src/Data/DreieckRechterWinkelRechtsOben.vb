' Models a right-triangle roof cut-out by its base length and height in metres, and moves those
' two values through XML loading, XML saving, equality checks, cloning and conversion to a drawing
' control. ReadXmlSelect and WriteXml use the same element names, and each hands every other
' element to Dachobjekt, so the shared fields round-trip alongside the two sizes. The shared
' Equals holds the comparison logic that the instance Equals overloads and both operators call.
' toControl converts the metre values to centimetres and tags the control with this shape's form.
Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing
Imports Galnelio.Sprache

Namespace Data
    Partial Public Class DreieckRechterWinkelRechtsOben
        Inherits Dachobjekt
        Implements IEquatable(Of DreieckRechterWinkelRechtsOben)


        ''' <summary>
        ''' Base length in metres; it becomes the control's A_cm and the horizontal extent of the
        ''' corner points.
        ''' </summary>
        Private m_G_Grundlinie_m As Decimal
        ''' <summary>
        ''' Height in metres; it becomes the control's B_cm and the vertical extent of the corner
        ''' points.
        ''' </summary>
        Private m_H_Hoehe_m As Decimal

#Region "Formular mit Daten füllen"
        ''' <summary>
        ''' Returns True when the current element is one of this class's two sizes; any other
        ''' element goes to the base class, whose result is returned.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As Xml.XmlReader) As Boolean
            Dim Name As String = p_reader.LocalName

            Select Case Name
                Case "G_Grundlinie_m"
                    ' ReadElementString consumes the whole element, so the reader is already past
                    ' it when the caller continues.
                    m_G_Grundlinie_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), Nothing)
                Case "H_Hoehe_m"
                    m_H_Hoehe_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), Nothing)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True

        End Function

#End Region

#Region "Dateiinhalt erstellen"
        Public Overrides Sub WriteXml(ByVal p_writer As Xml.XmlWriter)
            ' Base fields are written first, then the two sizes under the same names that
            ' ReadXmlSelect matches.
            MyBase.WriteXml(p_writer)
            ' XmlConvert writes a culture-independent decimal string, so the file reads back the
            ' same under any locale.
            p_writer.WriteElementString("G_Grundlinie_m", Xml.XmlConvert.ToString(m_G_Grundlinie_m))
            p_writer.WriteElementString("H_Hoehe_m", Xml.XmlConvert.ToString(m_H_Hoehe_m))
        End Sub

#End Region

#Region "Membervariablen"

        Public Overloads Function Equals(ByVal p_obj As DreieckRechterWinkelRechtsOben) As Boolean Implements IEquatable(Of DreieckRechterWinkelRechtsOben).Equals
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            Dim itemA As DreieckRechterWinkelRechtsOben
            Dim itemB As DreieckRechterWinkelRechtsOben
            ' Base fields are compared first; if they differ, the sizes are not checked.
            If (Not Dachobjekt.Equals(p_objA, p_objB)) Then
                Return False
            End If
            If (TypeOf p_objA Is DreieckRechterWinkelRechtsOben) Then
                itemA = CType(p_objA, DreieckRechterWinkelRechtsOben)
            Else
                ' When the first object is not this type, the base comparison alone decides the
                ' result.
                Return True
            End If
            itemB = CType(p_objB, DreieckRechterWinkelRechtsOben)
            ' The sizes are compared as exact Decimal values, with no tolerance.
            If (itemA.m_G_Grundlinie_m <> itemB.m_G_Grundlinie_m) Then
                Return False
            End If
            If (itemA.m_H_Hoehe_m <> itemB.m_H_Hoehe_m) Then
                Return False
            End If
            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        Public Shared Operator =(ByVal p_objA As DreieckRechterWinkelRechtsOben, ByVal p_objB As DreieckRechterWinkelRechtsOben) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As DreieckRechterWinkelRechtsOben, ByVal p_objB As DreieckRechterWinkelRechtsOben) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function Clone() As Object
            ' Clones through the copy constructor that takes this instance.
            Return New DreieckRechterWinkelRechtsOben(Me)
        End Function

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

#Region "Eckpunkte erstellen"


        ''' <summary>
        ''' Eckpunkte berechnen
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
            Dim liste As New List(Of Drawing.PointF)()
            ' Corners are listed in the order left, right, right. With start (1, 2), G = 3 and H =
            ' 4, this gives (1, 6), (4, 6) and (4, 2), so the right angle is at (x+G, y+H).
            liste.Add(New PointF(p_startX_m, p_startY_m + CSng(m_H_Hoehe_m)))
            liste.Add(New PointF(p_startX_m + CSng(m_G_Grundlinie_m), p_startY_m + CSng(m_H_Hoehe_m)))
            liste.Add(New PointF(p_startX_m + CSng(m_G_Grundlinie_m), p_startY_m))

            Me.ListeEckpunkteVonLinksUnten_m = liste 'hier werden die Punkte ohne Verzerrung durch Abbild erstellt. Maßeinheit=m

        End Sub

#End Region

#Region "Einfuegen in Liste"


        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, p_factorX As Single, p_factory As Single, p_offsetX As Single, p_offsetY As Single) As Galnelio.Dachzeichnung.Controls.Dachobjekt
            Dim item As Galnelio.Dachzeichnung.Controls.Dachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
            ' Metres become centimetres before narrowing to Single; for example, 1.25 m gives 125.
            item.A_cm = CSng((Me.G_Grundlinie_m * 100))
            item.B_cm = CSng((Me.H_Hoehe_m * 100))
            item.Bild = Me.Bild
            item.BildAnzeigen = Me.BildAnzeigen
            item.FormDesDachausschnittes = enumFormenStoerobjekt.DreieckRechterWinkelRechtsOben   'Key ist immer nur enumFormenStoerobjekt.DreieckRechterWinkelRechtsOben
            item.ID = Me.ID
            item.Name = Me.Name

            item.Selected = Me.Selected
            ' Every instance is marked as a roof cut-out, whatever else the base control sets.
            item.Typ = enumDisturbObjektType.Dachausschnitt
            Return item
        End Function

#End Region

    End Class
End Namespace
