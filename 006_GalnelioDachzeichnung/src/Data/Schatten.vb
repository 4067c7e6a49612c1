' Models a rectangular shadow area on the roof drawing, with a width and a depth in metres on top
' of the shared Dachobjekt data. The XML methods read and write only these two dimensions and
' leave every other element to the base class. Equality first asks Dachobjekt.Equals and then
' compares both dimensions, and the operators and instance overloads all go through that one
' shared check. The corner list built here supplies the start point that toControl copies, in
' centimetres, into the control object for the drawing surface.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung
Imports System.Xml


Namespace Data
Partial Public Class Schatten
    Inherits Dachobjekt
    Implements IEquatable(Of Schatten)


#Region " XML-Schnittstelle "

    ''' <summary>
    ''' Reads only the Tiefe and Breite elements. Any other element name is passed to the base
    ''' class, and its return value is passed back unchanged.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

        Select Case p_reader.LocalName
            Case "Tiefe"
                ' XmlConvert.ToDecimal uses the invariant XML number format, so "2.5" is read the
                ' same under every culture, and a non-numeric value throws a FormatException.
                m_b_Tiefe_m = XmlConvert.ToDecimal(p_reader.ReadElementString())

            Case "Breite"
                m_a_Breite_m = XmlConvert.ToDecimal(p_reader.ReadElementString())

            Case Else
                'Daten aus vererbter Klasse laden
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        'XMLReader.Read() wurde schon in ReadElementString() durchgeführt.
        Return True

    End Function


    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)

        'Daten der Vaterklasse speichern
        MyBase.WriteXml(p_writer)

        ' Written after the base elements. ReadXmlSelect matches elements by name, so the order
        ' Breite, Tiefe does not have to match the order of the reading cases.
        p_writer.WriteElementString("Breite", XmlConvert.ToString(m_a_Breite_m))
        p_writer.WriteElementString("Tiefe", XmlConvert.ToString(m_b_Tiefe_m))

    End Sub


#End Region


#Region ". Clone "

    ''' <summary> Kopie eines Schattens erzeugen. </summary>
    <System.Obsolete("Clone() verwenden", True)> _
    Public Function Copy() As Schatten

        Return New Schatten(Me.ID, Me.Name, Me.Bild,
                            Me.BildAnzeigen,
                            CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m().X),
                            CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m().Y),
                            Me.a_Breite_m, Me.b_Tiefe_m)

    End Function

#End Region


#Region " IEquatable "

    Public Overloads Function Equals(ByVal p_obj As Schatten) As Boolean Implements System.IEquatable(Of Schatten).Equals

        Return Schatten.Equals(Me, p_obj)

    End Function

    ''' <summary>
    ''' Acts as the common equality check. The base comparison must pass before both arguments are
    ''' converted to Schatten and their dimensions are compared.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

        Dim objA As Schatten
        Dim objB As Schatten


        If Not Dachobjekt.Equals(p_objA, p_objB) Then

            Return False

        End If

        objA = p_objA
        objB = p_objB


        ' Decimal comparison ignores the scale, so a width of 2.50 equals a width of 2.5.
        If objA.m_a_Breite_m <> objB.m_a_Breite_m Then

            Return False

        ElseIf objA.m_b_Tiefe_m <> objB.m_b_Tiefe_m Then

            Return False

        End If


        Return True

    End Function


    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Schatten.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Both operators call the same shared Equals, so = and &lt;&gt; always give opposite results
    ''' for the same pair.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As Schatten, ByVal p_objB As Schatten) As Boolean
        Return Schatten.Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Schatten, ByVal p_objB As Schatten) As Boolean
        Return Not Schatten.Equals(p_objA, p_objB)
    End Operator

#End Region


#Region " Clone "

    ''' <summary> Kopie erzeugen </summary>
    Public Overrides Function Clone() As Object
        Return New Schatten(Me)
    End Function

#End Region


#Region " Eigenschaften "

    Private m_a_Breite_m As Decimal
    Public Property a_Breite_m() As Decimal
        Get
            Return m_a_Breite_m
        End Get
        Set(ByVal Value As Decimal)
            m_a_Breite_m = Value
        End Set
    End Property


    Private m_b_Tiefe_m As Decimal
    Public Property b_Tiefe_m() As Decimal
        Get
            Return m_b_Tiefe_m
        End Get
        Set(ByVal Value As Decimal)
            m_b_Tiefe_m = Value
        End Set
    End Property

#End Region


    ''' <summary> Liste mit den Eckpunkten erzeugen. Die Punkte liegen in der Zeichnungsebene. Punkt unten links ist der Startpunkt. </summary>
    Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)

        ' Corners go in the order lower left, upper left, upper right, lower right. For example,
        ' start (1, 2) with width 3 and depth 0.5 gives (1, 2), (1, 2.5), (4, 2.5), (4, 2).
        Dim liste As New System.Collections.Generic.List(Of System.Drawing.PointF)

        liste.Add(New PointF(p_startX_m, p_startY_m))
        liste.Add(New PointF(p_startX_m, p_startY_m + Me.m_b_Tiefe_m))
        liste.Add(New PointF(p_startX_m + Me.m_a_Breite_m, p_startY_m + Me.m_b_Tiefe_m))
        liste.Add(New PointF(p_startX_m + Me.m_a_Breite_m, p_startY_m))

        ' Replaces the whole corner list. toControl takes the start position from its first entry,
        ' which is the lower-left corner.
        ListeEckpunkteVonLinksUnten_m = liste

    End Sub


    Public Overrides Function getPoints3DClockwise_m(
                                   ByVal p_ListePunkte3DohneZ_m As List(Of Verschattung.Point3D),
                                   ByVal p_HauptDachFirstHoehe_m As Double,
                                   ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double,
                                   ByVal p_Neigung_bogenmass As Double) As List(Of Verschattung.Point3D)


        ' Returns the given list unchanged, so the roof height, size and slope parameters have no
        ' effect on a shadow's points.
        Return p_ListePunkte3DohneZ_m

    End Function


    ''' <summary> Replikat vom Schatten vom Dachobjekt- Controlobjekt erzeugen und die Eigenschaft eingeben. </summary>
    ''' <param name="p_roofElemente"> enthält den Startpoint der Zeichnung.    </param>
    Public Overrides Function toControl(ByRef p_roofElemente As Galnelio.Dachzeichnung.RoofElemente,
                               ByVal p_factorX As Single, ByVal p_factory As Single,
                               ByVal p_offsetX As Single, ByVal p_offsetY As Single) _
                        As Galnelio.Dachzeichnung.Controls.Dachobjekt

        ' The base call sets the shared control properties first. The lines below then overwrite
        ' them with the shadow values, converted from metres to centimetres (for example, 2.5 m
        ' becomes 250 cm).
        Dim selTmp As Galnelio.Dachzeichnung.Controls.Dachobjekt

        'Gemeinsame Eigenschaften des Baseobjects setzen
        selTmp = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)


        'Werte übertragen.
        selTmp.A_cm = Me.a_Breite_m * 100
        selTmp.B_cm = Me.b_Tiefe_m * 100
        selTmp.Bild = Me.Bild
        selTmp.BildAnzeigen = Me.BildAnzeigen

        ' The shape stays Unbekannt, and Typ marks the control as a shadow.
        selTmp.FormDesDachausschnittes = enumFormenStoerobjekt.Unbekannt
        selTmp.ID = Me.ID
        selTmp.Name = Me.Name
        selTmp.Selected = Me.Selected
        selTmp.Typ = enumDisturbObjektType.Schatten

        ' Only the base call uses the scale factors and offsets. The start point here is the
        ' unscaled lower-left corner, multiplied by 100 to give centimetres.
        selTmp.StartX_cm = Me.ListeEckpunkteVonLinksUnten_m.Item(0).X * 100
        selTmp.StartY_cm = Me.ListeEckpunkteVonLinksUnten_m.Item(0).Y * 100


        Return selTmp

    End Function

End Class
End Namespace
