' Models a gable dormer cut out of a roof as three decimal measures in metres (a width, a side
' length and the rise up to the ridge) on top of what the Dachobjekt base holds. ReadXmlSelect and
' WriteXml store these three as child elements after the base's own data, and equality adds them
' to the base comparison. Clone copies through the copy constructor. A private helper builds a
' five-corner outline from a start point into the base's corner list, which toControl later reads
' for its start position while converting metres to centimetres. 3D points pass through unchanged
' and no extra shading objects are added.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper
Imports System.Math
Imports System.Xml
Imports Galnelio.Verschattung

Namespace Data
Partial Public Class DachausschnittGiebelgaube
    Inherits Dachobjekt
    Implements System.IEquatable(Of DachausschnittGiebelgaube)

    ''' <summary>
    ''' Horizontal extent in metres; the outline places the right-hand corners at start X + a.
    ''' </summary>
    Private m_a_Breite_m As Decimal
    ''' <summary>
    ''' Vertical side length in metres; the outline raises the upper corners by this amount above
    ''' the start Y.
    ''' </summary>
    Private m_b_Schraege_m As Decimal
    ''' <summary>
    ''' Additional rise in metres from the top of the sides to the ridge point in the middle of the
    ''' outline.
    ''' </summary>
    Private m_c_SchraegeHoeheGaubenDach_m As Decimal

    ''' <summary>
    ''' Returns True once one of the three own elements has been consumed, and otherwise lets the
    ''' base handle the element and returns its answer, so an unknown name still reaches the base
    ''' reader.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "a_Breite_m"
                ' The second argument, 0D, is handed to XMLStringToDecimal together with the
                ' element text.
                m_a_Breite_m = XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)
            Case "b_Schraege_m"
                m_b_Schraege_m = XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)
            Case "c_SchraegeHoeheGaubenDach_m"
                m_c_SchraegeHoeheGaubenDach_m = XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' The base data is written first so that the three own elements follow it. The element
        ' names are the same ones ReadXmlSelect matches, so a written object can be read back.
        MyBase.WriteXml(p_writer)
        ' XmlConvert.ToString writes the decimal in culture-invariant XML form, independent of the
        ' current locale.
        p_writer.WriteElementString("a_Breite_m", XmlConvert.ToString(m_a_Breite_m))
        p_writer.WriteElementString("b_Schraege_m", XmlConvert.ToString(m_b_Schraege_m))
        p_writer.WriteElementString("c_SchraegeHoeheGaubenDach_m", XmlConvert.ToString(m_c_SchraegeHoeheGaubenDach_m))
    End Sub

    ''' <summary>
    ''' Erzeugt eine Kopie eines Dachausschnittes
    ''' </summary>
    ''' <remarks>Seit 09.09 durch Clone ersetzt!!
    ''' </remarks>
    <Obsolete("Clone() verwenden", True)> _
    Public Function Copy() As DachausschnittGiebelgaube
        Return New DachausschnittGiebelgaube(Me.ID, _
                                             Me.Name, _
                                             Me.Bild, _
                                             Me.BildAnzeigen, _
                                             Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, _
                                             Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, _
                                             Me.a_Breite_m, _
                                             Me.b_Schraege_m, _
                                             Me.c_SchraegeHoeheGaubenDach_m)
    End Function

    Public Overloads Function Equals(ByVal p_obj As DachausschnittGiebelgaube) As Boolean Implements System.IEquatable(Of DachausschnittGiebelgaube).Equals
        Return Equals(Me, p_obj)
    End Function
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        '------------------------------
        'Ein DachausschnittGiebelgaube gilt als gleich, wenn Name, Breite, Schraege, Gaubendachhoehe gleich sind, da diese Daten sonst nicht veraendert werden
        '------------------------------
        If (Not Dachobjekt.Equals(p_objA, p_objB)) Then Return False
        ' Once the base comparison has passed, an object of another type is judged by that
        ' comparison alone.
        If Not (TypeOf (p_objA) Is DachausschnittGiebelgaube) Then Return True
        Dim gaubeA As DachausschnittGiebelgaube = CType(p_objA, DachausschnittGiebelgaube)
        Dim gaubeB As DachausschnittGiebelgaube = CType(p_objB, DachausschnittGiebelgaube)
        ' Decimal comparisons are exact, so 2.50 and 2.5 count as equal, but any other difference
        ' in a value makes the objects unequal.
        If (gaubeA.m_a_Breite_m <> gaubeB.m_a_Breite_m) Then Return False
        If (gaubeA.m_b_Schraege_m <> gaubeB.m_b_Schraege_m) Then Return False
        If (gaubeA.m_c_SchraegeHoeheGaubenDach_m <> gaubeB.m_c_SchraegeHoeheGaubenDach_m) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Both operators route through the shared Equals, so they give the same result as the instance
    ''' Equals.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal p_objA As DachausschnittGiebelgaube, ByVal p_objB As DachausschnittGiebelgaube) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator
    Public Overloads Shared Operator <>(ByVal p_objA As DachausschnittGiebelgaube, ByVal p_objB As DachausschnittGiebelgaube) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator
    Public Overrides Function [Equals](ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function
    Public Overrides Function Clone() As Object
        Return New DachausschnittGiebelgaube(Me)
    End Function
    Public Property a_Breite_m() As Decimal
        Get
            Return m_a_Breite_m
        End Get
        Set(ByVal value As Decimal)
            m_a_Breite_m = value
        End Set
    End Property

    Public Property b_Schraege_m() As Decimal
        Get
            Return m_b_Schraege_m
        End Get
        Set(ByVal value As Decimal)
            m_b_Schraege_m = value
        End Set
    End Property

    Public Property c_SchraegeHoeheGaubenDach_m() As Decimal
        Get
            Return m_c_SchraegeHoeheGaubenDach_m
        End Get
        Set(ByVal value As Decimal)
            m_c_SchraegeHoeheGaubenDach_m = value
        End Set
    End Property

    'Sendet eine Liste von Punkten, welche die Eckpunkte darstellen.
    Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
        Dim startpunktDerZeichnung As PointF
        startpunktDerZeichnung = New PointF(p_startX_m, p_startY_m)

        Dim ListePunkte As List(Of PointF)

        'at first erstelle eine leere Liste mit dem Geltungsbereich dieser Methode
        ListePunkte = New List(Of PointF)

        ListePunkte.Clear()

        'unten links
        ListePunkte.Add(New PointF(startpunktDerZeichnung.X, _
                                   startpunktDerZeichnung.Y))

        'oben links
        ListePunkte.Add(New PointF(startpunktDerZeichnung.X, _
                                   startpunktDerZeichnung.Y + Me.b_Schraege_m))

        'Gaubenmitte
        ListePunkte.Add(New PointF(startpunktDerZeichnung.X + (a_Breite_m / 2), _
                                   startpunktDerZeichnung.Y + Me.b_Schraege_m + Me.c_SchraegeHoeheGaubenDach_m))

        'oben rechts
        ListePunkte.Add(New PointF(startpunktDerZeichnung.X + a_Breite_m, _
                                   startpunktDerZeichnung.Y + Me.b_Schraege_m))

        'unten rechts
        ListePunkte.Add(New PointF(startpunktDerZeichnung.X + a_Breite_m, _
                                   startpunktDerZeichnung.Y))

        ' The new list replaces the base's corner list, and toControl later reads element 0 of it
        ' as the bottom-left start point.
        MyBase.ListeEckpunkteVonLinksUnten_m = ListePunkte
    End Sub

    ''' <summary>
    ''' Returns the very list instance that was passed in, without adding Z values, and ignores the
    ''' main-roof height, width, depth and pitch.
    ''' </summary>
    Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As System.Collections.Generic.List(Of Point3D), ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As System.Collections.Generic.List(Of Point3D)
        '-----------------
        'do nothing...
        '-----------------
        Return p_ListePunkte3DohneZ_m

    End Function
    Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, _
                                 ByVal p_factorX As Single, _
                                 ByVal p_factory As Single, _
                                 ByVal p_offsetX As Single, _
                                 ByVal p_offsetY As Single) _
                         As Controls.Dachobjekt

        '----------------------
        'call common properties
        '----------------------
        Dim item As Controls.Dachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)

        ' Every metre value is multiplied by 100 for the control, so a = 3 m becomes A_cm = 300.
        item.A_cm = (Me.a_Breite_m * 100)
        item.Bild = Me.Bild
        item.BildAnzeigen = Me.BildAnzeigen
        item.FormDesDachausschnittes = enumFormenStoerobjekt.Unbekannt
        item.ID = Me.ID
        item.Name = Me.Name
        item.Selected = Me.Selected
        item.Typ = enumDisturbObjektType.DachausschnittGiebelgaube
        item.B_cm = (Me.b_Schraege_m) * 100

        '----------------
        'properties of the base class
        '----------------
        item.Z_cm = (Me.c_SchraegeHoeheGaubenDach_m * 100)

        '----------------------
        'set start point
        '----------------------
        Dim startPoint As PointF = Me.ListeEckpunkteVonLinksUnten_m(0)

        item.StartX_cm = (startPoint.X * 100)
        item.StartY_cm = (startPoint.Y * 100)

        Return item
    End Function
    ''' <summary>
    ''' Always returns an empty array, never Nothing, so callers can iterate over the result without
    ''' checking it.
    ''' </summary>
    Public Overrides Function getFurtherShadyObjects() As Verschattung.IShady()

        Dim listShady As New List(Of IShady)

        '------------------------
        'return list
        '------------------------

        Return listShady.ToArray
    End Function

    ''' <summary>
    ''' The Double result of Sqrt is converted back to Decimal on return.
    ''' </summary>
    Public Function calcHoehe_m() As Decimal

        ' Height of the side wall from slant and half width: Sqrt(b² − (a/2)²), e.g. a = 3, b =
        ' 2.5 gives Sqrt(6.25 − 2.25) = 2. If b is shorter than a/2, the difference is taken
        ' as zero, so the height is 0.
        Return Sqrt(System.Math.Max(0.0, ((System.Math.Pow(Me.m_b_Schraege_m, 2)) - (System.Math.Pow((Me.m_a_Breite_m / 2), 2)))))

    End Function
    ''' <summary>
    ''' Gives the slanted roof edge as half the width divided by the cosine of the dormer roof
    ''' pitch. For example, a = 3 and a pitch of 60 degrees give 1.5 / 0.5 = 3. A pitch close to 90
    ''' degrees makes the cosine tend to zero and the result grow without bound.
    ''' </summary>
    Public Shared Function calcSchraegeD_m(ByVal p_a_Breite_m As Decimal, ByVal p_GaubenDachneigungAlpha_grad As Decimal) As Decimal
        Return ((p_a_Breite_m / 2) / Cos(Galnelio.Helper.Math.rad(p_GaubenDachneigungAlpha_grad)))
    End Function

End Class
End Namespace
