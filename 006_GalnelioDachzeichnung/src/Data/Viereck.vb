' Viereck is a rectangular roof object whose width and depth, in metres, sit on top of the shared
' Dachobjekt data. It reads and writes these two values as the XML elements Breite and Tiefe, next
' to the base elements. Two objects are equal when the base comparison agrees and, for Viereck
' instances, both dimensions match. The instance Equals, the IEquatable Equals and the = operator
' all route to the shared Equals. It also builds four corner points from a start position and
' turns itself into a display control whose sizes are given in centimetres.
Option Strict On

Imports System.Xml
Imports Galnelio.Sprache
Imports Galnelio.Helper


Namespace Data

    Partial Public Class Viereck

        Inherits Dachobjekt

        Implements IEquatable(Of Data.Viereck)


        ''' <summary>
        ''' Width in metres; it becomes the X extent of the corners and the A_cm size of the
        ''' control.
        ''' </summary>
        Private m_B_Breite_m As Decimal
        ''' <summary>
        ''' Depth in metres; it becomes the Y extent of the corners and the B_cm size of the
        ''' control.
        ''' </summary>
        Private m_T_Tiefe_m As Decimal

        ''' <summary>
        ''' Handles one element at the reader's current position by its local name.
        ''' ReadElementString consumes the element, and any other name is passed to the base class,
        ''' whose result is returned.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean

            Dim StartElementName As String

            StartElementName = p_reader.LocalName

            Select Case StartElementName
                Case "Breite"
                    m_B_Breite_m = XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case "Tiefe"
                    m_T_Tiefe_m = XMLStringToDecimal(p_reader.ReadElementString(), 0)
                Case Else
                    ' if the tag is new and not known
                    ' skip this part
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True

        End Function

        Public Overrides Sub WriteXml(p_writer As XmlWriter)

            ' The base data is written first, so Breite and Tiefe follow the base elements;
            ' reading matches by name, so their order does not matter there.
            MyBase.WriteXml(p_writer)

            ' Data-Line
            p_writer.WriteElementString("Breite", XmlConvert.ToString(m_B_Breite_m))

            ' Data-Line
            p_writer.WriteElementString("Tiefe", XmlConvert.ToString(m_T_Tiefe_m))

        End Sub

        Overloads Function Equals(p_obj As Data.Viereck) As Boolean Implements IEquatable(Of Data.Viereck).Equals

            ' The = operator sends this to the shared Equals, so all equality paths agree.
            Return (Me = p_obj)

        End Function

        ''' <summary>
        ''' The base comparison must succeed first. The two dimensions are only compared when the
        ''' first argument is a Viereck; otherwise the base result alone decides.
        ''' </summary>
        Public Overloads Shared Function Equals(p_objA As Object, p_objB As Object) As Boolean

            If (Dachobjekt.Equals(p_objA, p_objB) = False) Then
                ' keine Übereinstimmung
                Return False

            ElseIf (TypeOf p_objA Is Data.Viereck) Then

                Dim ViereckA As Data.Viereck = CType(p_objA, Data.Viereck)
                Dim ViereckB As Data.Viereck = CType(p_objB, Data.Viereck)

                If (ViereckA.m_B_Breite_m <> ViereckB.m_B_Breite_m) Then
                    ' keine Übereinstimmung
                    Return False

                ElseIf (ViereckA.m_T_Tiefe_m <> ViereckB.m_T_Tiefe_m) Then
                    ' keine Übereinstimmung
                    Return False

                Else
                    Return True
                End If

            Else
                Return True
            End If

        End Function

        Public Overrides Function Equals(obj As Object) As Boolean

            Return Data.Viereck.Equals(Me, obj)

        End Function

        Public Overloads Shared Operator =(p_objA As Data.Viereck, p_objB As Data.Viereck) As Boolean

            Return Data.Viereck.Equals(p_objA, p_objB)

        End Operator

        Public Overloads Shared Operator <>(p_objA As Data.Viereck, p_objB As Data.Viereck) As Boolean

            ' Defined as the negation of =, so both operators stay consistent.
            Return (Not (p_objA = p_objB))

        End Operator

        Public Overrides Function Clone() As Object

            ' Builds a new instance from this one through the constructor that takes a Viereck.
            Return New Galnelio.Dachzeichnung.Data.Viereck(Me)

        End Function

        Public Property B_Breite_m As Decimal
            Get
                Return m_B_Breite_m
            End Get
            Set(value As Decimal)
                m_B_Breite_m = value
            End Set
        End Property

        Public Property T_Tiefe_m As Decimal
            Get
                Return m_T_Tiefe_m
            End Get
            Set(value As Decimal)
                m_T_Tiefe_m = value
            End Set
        End Property

        ''' <summary>
        ''' Corners go counter-clockwise from the bottom-left start point, assuming Y points up.
        ''' Example: start (1, 2), Breite 3, Tiefe 4 gives (1, 2), (1, 6), (4, 6), (4, 2).
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(p_startX_m As Single, p_startY_m As Single)

            Dim bapoTemp As List(Of System.Drawing.PointF)

            bapoTemp = New List(Of System.Drawing.PointF)()

            ' von Links-Unten ausgehend

            bapoTemp.Add(New System.Drawing.PointF(p_startX_m, p_startY_m))

            bapoTemp.Add(New System.Drawing.PointF(p_startX_m, p_startY_m + m_T_Tiefe_m))

            bapoTemp.Add(New System.Drawing.PointF(p_startX_m + m_B_Breite_m, p_startY_m + m_T_Tiefe_m))

            bapoTemp.Add(New System.Drawing.PointF(p_startX_m + m_B_Breite_m, p_startY_m))

            ListeEckpunkteVonLinksUnten_m = bapoTemp

        End Sub

        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, _
                                                p_factorX As Single, _
                                                p_factory As Single, _
                                                p_offsetX As Single, _
                                                p_offsetY As Single) As Controls.Dachobjekt

            ' Properties
            Dim coachTempDachobjekt As Galnelio.Dachzeichnung.Controls.Dachobjekt

            ' set the parameter
            coachTempDachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)

            ' Converts metres to centimetres: a Breite of 1.25 gives an A_cm of 125, and Tiefe
            ' maps to B_cm the same way.
            coachTempDachobjekt.A_cm = CType(Me.B_Breite_m * 100I, Single)
            coachTempDachobjekt.B_cm = CType(Me.T_Tiefe_m * 100I, Single)
            coachTempDachobjekt.Bild = Me.Bild
            coachTempDachobjekt.BildAnzeigen = Me.BildAnzeigen

            ' Marks the control as a rectangular roof cutout, whatever the base control had set.
            coachTempDachobjekt.FormDesDachausschnittes = enumFormenStoerobjekt.Viereck

            coachTempDachobjekt.ID = Me.ID
            coachTempDachobjekt.Name = Me.Name

            coachTempDachobjekt.Selected = Me.Selected

            coachTempDachobjekt.Typ = enumDisturbObjektType.Dachausschnitt

            Return coachTempDachobjekt

        End Function

    End Class

End Namespace
