' Models a rectangular roof window as a Dachobjekt with width a, depth b and height h in metres,
' and adds them to the base XML reading and writing, value equality, cloning and drawing. The
' three Decimal fields feed every geometric method: a extends along X, b along Y, and h becomes
' the Z of the window's points. getTempListePunkte3DMitZ_m and getTempListeEckpunkteIndicies work
' as a pair, one building a point list and the other naming faces by index into it. toControl
' hands the size to the drawing control in centimetres.
Imports System.Xml
Imports Galnelio.Verschattung
Imports Galnelio.Helper.XML

Namespace Data


    Partial Public Class Dachfenster
        Inherits Dachobjekt
        Implements IEquatable(Of Dachfenster)


        Private m_a_Breite_m As Decimal
        Private m_b_Tiefe_m As Decimal
        Private m_h_Hoehe_m As Decimal
        ''' <summary>
        ''' Returns True once one of the three dimension elements has been consumed; any other
        ''' element name goes to the base class, and its result is passed back unchanged.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean


            Dim element As String = p_reader.LocalName
            Select Case element

                Case "a_Breite_m"
                    m_a_Breite_m = XMLStringToDecimal(p_reader.ReadElementString, 0)

                Case "b_Tiefe_m"
                    m_b_Tiefe_m = XMLStringToDecimal(p_reader.ReadElementString, 0)

                Case "h_Hoehe_m"
                    m_h_Hoehe_m = XMLStringToDecimal(p_reader.ReadElementString, 0)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function


        ''' <summary>
        ''' Base elements are written first, then the three dimensions under the same names
        ''' ReadXmlSelect expects. XmlConvert.ToString writes culture-invariant text, so the decimal
        ''' separator does not depend on the machine's locale.
        ''' </summary>
        Public Overrides Sub WriteXml(p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString("a_Breite_m", XmlConvert.ToString(m_a_Breite_m))
            p_writer.WriteElementString("b_Tiefe_m", XmlConvert.ToString(m_b_Tiefe_m))
            p_writer.WriteElementString("h_Hoehe_m", XmlConvert.ToString(m_h_Hoehe_m))
        End Sub

        ''' <summary>
        ''' With the error flag set to True, any call to Copy fails to compile, which steers callers
        ''' to Clone.
        ''' </summary>
        <Obsolete("Clone() verwenden", True)> _
        Public Function Copy() As Dachfenster
            Return New Dachfenster(Me.ID, Me.Name, Me.Bild, Me.BildAnzeigen, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, Me.a_Breite_m, Me.b_Tiefe_m, Me.h_Hoehe_m)
        End Function

        ''' <summary>
        ''' Equals(Me, p_obj) binds to the shared two-argument overload below, so this method, the
        ''' Object override and both operators all apply the same rule.
        ''' </summary>
        Public Overloads Function Equals(p_obj As Dachfenster) As Boolean Implements System.IEquatable(Of Dachfenster).Equals

            Return Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Base equality must hold first. If p_objA is not a Dachfenster, the base result alone
        ''' decides. Otherwise the two objects are equal only when all three dimensions match;
        ''' Decimal comparison treats 1.0 and 1.00 as equal.
        ''' </summary>
        Public Overloads Shared Function Equals(p_objA As Object, p_objB As Object) As Boolean
            If Not Dachobjekt.Equals(p_objA, p_objB) Then
                Return False
            ElseIf Not (TypeOf (p_objA) Is Dachfenster) Then
                Return True
            Else

                Dim objA As Dachfenster = DirectCast(p_objA, Dachfenster)
                Dim objB As Dachfenster = DirectCast(p_objB, Dachfenster)
                If objA.m_a_Breite_m <> objB.m_a_Breite_m Then
                    Return False
                ElseIf objA.m_b_Tiefe_m <> objB.m_b_Tiefe_m Then
                    Return False
                ElseIf objA.m_h_Hoehe_m <> objB.m_h_Hoehe_m Then
                    Return False
                End If

                Return True
            End If


        End Function

        Public Overloads Overrides Function Equals(obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function
        Public Shared Overloads Operator =(p_objA As Dachfenster, p_objB As Dachfenster) As Boolean
            Return Dachfenster.Equals(p_objA, p_objB)

        End Operator

        Public Shared Overloads Operator <>(p_objA As Dachfenster, p_objB As Dachfenster) As Boolean
            Return Not (Dachfenster.Equals(p_objA, p_objB))

        End Operator


        Public Overrides Function Clone() As Object

            Return New Dachfenster(Me)

        End Function

        Property a_Breite_m As Decimal
            Get
                Return m_a_Breite_m
            End Get
            Set(value As Decimal)
                m_a_Breite_m = value
            End Set


        End Property


        Property b_Tiefe_m As Decimal
            Get
                Return m_b_Tiefe_m
            End Get
            Set(value As Decimal)
                m_b_Tiefe_m = value
            End Set


        End Property
        Property h_Hoehe_m As Decimal
            Get
                Return m_h_Hoehe_m
            End Get
            Set(value As Decimal)
                m_h_Hoehe_m = value
            End Set


        End Property
        ''' <summary>
        ''' Builds four corners starting at the given point. For example, a start of (1, 2) with a =
        ''' 0.8 and b = 1.2 gives (1, 2), (1, 3.2), (1.8, 3.2), (1.8, 2). The Decimal sizes are
        ''' narrowed to Single for PointF.
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(p_startX_m As Single, p_startY_m As Single)
            Dim temp As New List(Of PointF)

            temp.Add(New PointF(p_startX_m, p_startY_m))
            temp.Add(New PointF(p_startX_m, p_startY_m + CSng(m_b_Tiefe_m)))
            temp.Add(New PointF(p_startX_m + CSng(m_a_Breite_m), p_startY_m + CSng(m_b_Tiefe_m)))
            temp.Add(New PointF(p_startX_m + CSng(m_a_Breite_m), p_startY_m))

            ListeEckpunkteVonLinksUnten_m = temp

        End Sub

        ''' <summary>
        ''' Sets only the Z of the first four entries to h and reads none of the other parameters.
        ''' The list is changed in place and then returned, so the caller's points change too. A
        ''' list with fewer than four entries throws when it is indexed.
        ''' </summary>
        Public Overrides Function getPoints3DClockwise_m(p_ListePunkte3DohneZ_m As System.Collections.Generic.List(Of Point3D), p_HauptDachFirstHoehe_m As Double, p_HauptDachBreite_m As Double, p_HauptDachTiefe_m As Double, p_Neigung_bogenmass As Double) As System.Collections.Generic.List(Of Point3D)

            p_ListePunkte3DohneZ_m(0).Z = h_Hoehe_m
            p_ListePunkte3DohneZ_m(1).Z = h_Hoehe_m
            p_ListePunkte3DohneZ_m(2).Z = h_Hoehe_m
            p_ListePunkte3DohneZ_m(3).Z = h_Hoehe_m


            Return p_ListePunkte3DohneZ_m
        End Function

        ''' <summary>
        ''' Appends four corners at height h to the list from getTempListePunkte3DOhneZ_m. For
        ''' example, a corner at (2, 3) with a = 1, b = 1.5 and h = 0.5 adds (2, 3, 0.5), (3, 3,
        ''' 0.5), (3, 4.5, 0.5) and (2, 4.5, 0.5).
        ''' </summary>
        Public Overrides Function getTempListePunkte3DMitZ_m(p_DachEckpunkte As List(Of RoofPoint), p_DachneigungInBogenmass As Double) As List(Of Point3D)
            Dim TempListePunkt3D As List(Of Point3D) = getTempListePunkte3DOhneZ_m(p_DachEckpunkte)
            Dim dX As Decimal = getLinkeUntereEckeBezogenAufUntenLinks_m.X
            Dim dY As Decimal = getLinkeUntereEckeBezogenAufUntenLinks_m.Y
            Dim dZ_m As Decimal = h_Hoehe_m

            TempListePunkt3D.Add(New Point3D(dX, dY, dZ_m))
            TempListePunkt3D.Add(New Point3D(dX + a_Breite_m, dY, dZ_m))
            TempListePunkt3D.Add(New Point3D(dX + a_Breite_m, dY + b_Tiefe_m, dZ_m))
            TempListePunkt3D.Add(New Point3D(dX, dY + b_Tiefe_m, dZ_m))
            Return TempListePunkt3D
        End Function

        ''' <summary>
        ''' Gives five faces as quads. Four faces join two of indices 0–3 to two of indices 4–7, and
        ''' the last face is 4, 5, 6, 7. Indices 4–7 name the corners appended by
        ''' getTempListePunkte3DMitZ_m only when the starting list holds exactly four points.
        ''' </summary>
        Public Overrides Function getTempListeEckpunkteIndicies() As List(Of List(Of Integer))

            Dim Index_ As New List(Of List(Of Integer))


            Index_.Add(New List(Of Integer))

            Index_(0).Add(0)
            Index_(0).Add(4)
            Index_(0).Add(5)
            Index_(0).Add(3)


            Index_.Add(New List(Of Integer))
            Index_(1).Add(3)
            Index_(1).Add(5)
            Index_(1).Add(6)
            Index_(1).Add(2)


            Index_.Add(New List(Of Integer))
            Index_(2).Add(2)
            Index_(2).Add(6)
            Index_(2).Add(7)
            Index_(2).Add(1)

            Index_.Add(New List(Of Integer))

            Index_(3).Add(1)
            Index_(3).Add(7)
            Index_(3).Add(4)
            Index_(3).Add(0)


            Index_.Add(New List(Of Integer))
            Index_(4).Add(4)
            Index_(4).Add(5)
            Index_(4).Add(6)
            Index_(4).Add(7)

            Return Index_
        End Function

        ''' <summary>
        ''' The base class builds the control, and its window-specific fields are then overwritten.
        ''' Metres become centimetres, so a = 0.78 m gives A_cm = 78, and the shape is always a
        ''' quadrilateral of type Fenster.
        ''' </summary>
        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, p_factorX As Single, p_factory As Single, p_offsetX As Single, p_offsetY As Single) As Galnelio.Dachzeichnung.Controls.Dachobjekt

            Dim [dO] As Galnelio.Dachzeichnung.Controls.Dachobjekt

            [dO] = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
            [dO].A_cm = Me.a_Breite_m * 100
            [dO].B_cm = Me.b_Tiefe_m * 100
            [dO].Bild = Me.Bild
            [dO].BildAnzeigen = Me.BildAnzeigen
            [dO].FormDesDachausschnittes = enumFormenStoerobjekt.Viereck
            [dO].ID = Me.ID
            [dO].Name = Me.Name
            [dO].Selected = Me.Selected
            [dO].Typ = enumDisturbObjektType.Fenster

            Return [dO]
        End Function


    End Class
End Namespace
