' Item is a polygon-shaped object with an integer ID, a name and a list of corner points. It
' reports geometry from those points: the smallest X and Y, and the bounding size and a
' GraphicsPath with every coordinate multiplied by 1000. The 3D shading methods all lead to a
' clockwise producer that returns Nothing here, so subclasses must override it; the anticlockwise
' variants only reorder its result. Equality, hashing, cloning and XML round-tripping rely on ID,
' name and the point list, while selection and orientation are copied and serialized but never
' compared.
Namespace Data
Public Partial Class Item
    Implements Galnelio.Verschattung.IShady
    Implements System.Xml.Serialization.IXmlSerializable
    Implements IEquatable(Of Item)
    Implements ICloneable

#Region "Fields"
    Private m_ID As Integer
    Private m_Name As String
    ''' <summary>
    ''' Every constructor fills this with its own new list, but the property setter and
    ''' ReadXmlSelect can replace it with any list, including Nothing.
    ''' </summary>
    Private m_listeEckpunkteVonLinksUnten_m As System.Collections.Generic.List(Of PointF)

#End Region
#Region "Properties"

    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal value As Integer)
            m_ID = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the live list, so callers that change it change this item's geometry,
    ''' equality and serialized output.
    ''' </summary>
    Public Property ListeEckpunkteVonLinksUnten_m() As System.Collections.Generic.List(Of PointF)
        Get
            Return m_listeEckpunkteVonLinksUnten_m
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of PointF))
            m_listeEckpunkteVonLinksUnten_m = value
        End Set
    End Property


#Region "Keine Datensicherung"
    ''' <summary>
    ''' Copied by the copy constructor and written and read as XML, but ignored by Equals and
    ''' GetHashCode.
    ''' </summary>
    Private m_Selected As Boolean
    '''<summary>Auswahl</summary>
    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(ByVal value As Boolean)
            m_Selected = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an integer; like Selected it is serialized and cloned but excluded from equality.
    ''' </summary>
    Private m_Ausrichtung_Grad As Integer
    Public Property Ausrichtung_Grad() As Integer
        Get
            Return m_Ausrichtung_Grad
        End Get
        Set(ByVal value As Integer)
            m_Ausrichtung_Grad = value
        End Set
    End Property


#End Region


#End Region

#Region "Constructor"

    Public Sub New()
        ' Passing Nothing for the points makes the main constructor create an empty list, so a
        ' default item starts with ID 0, an empty name and no corners.
        Me.New(0, String.Empty, Nothing)
    End Sub

    ''' <summary>
    ''' Copy of p_Item: ID, name, a copy of its corner points, selection and orientation.
    ''' </summary>
    Public Sub New(ByVal p_Item As Item)
        Me.New(p_Item.m_ID, p_Item.m_Name, p_Item.m_listeEckpunkteVonLinksUnten_m)
        m_Selected = p_Item.m_Selected
        m_Ausrichtung_Grad = p_Item.m_Ausrichtung_Grad
    End Sub

    ''' <summary>
    ''' Points are copied one by one into a fresh list, so later changes to the caller's list do not
    ''' reach this item; a Nothing argument gives an empty list.
    ''' </summary>
    Public Sub New(ByVal p_ID As Integer, ByVal p_name As String, ByVal p_listeEckpunkteVonLinksUnten_m As System.Collections.Generic.List(Of PointF))
        m_ID = p_ID
        m_Name = p_name
        m_listeEckpunkteVonLinksUnten_m = New System.Collections.Generic.List(Of PointF)
        If p_listeEckpunkteVonLinksUnten_m IsNot Nothing Then
            For Each punkt As PointF In p_listeEckpunkteVonLinksUnten_m
                m_listeEckpunkteVonLinksUnten_m.Add(New PointF(punkt.X, punkt.Y))
            Next
        End If
    End Sub

#End Region

#Region "Methods"


#Region "public"

    Public Function getLinkeUntereEckeBezogenAufUntenLinks_m() As PointF
        ' Starts at Single.MaxValue so that any real coordinate is smaller; with no points this
        ' sentinel is returned unchanged.
        Dim linksUntenIstBeiNullNull As New PointF(Single.MaxValue, Single.MaxValue)


        If ListeEckpunkteVonLinksUnten_m Is Nothing Then
            Return linksUntenIstBeiNullNull
        End If
        If ListeEckpunkteVonLinksUnten_m.Count <= 0 Then
            Return linksUntenIstBeiNullNull
        End If
        ' X and Y are minimised separately, so the result need not be an actual corner: points
        ' (2,5) and (4,1) give (2,1).
        For Each tempPoint As PointF In ListeEckpunkteVonLinksUnten_m
            If linksUntenIstBeiNullNull.X > tempPoint.X Then
                linksUntenIstBeiNullNull.X = tempPoint.X
            End If
            If linksUntenIstBeiNullNull.Y > tempPoint.Y Then
                linksUntenIstBeiNullNull.Y = tempPoint.Y
            End If
        Next

        Return linksUntenIstBeiNullNull
    End Function

    Public Function getAbmessungen_mm() As SizeF
        Dim abmessung_mm As SizeF
        Dim GP As Drawing2D.GraphicsPath
        Dim bounds As RectangleF

        abmessung_mm = New SizeF(0, 0)
        ' Only an empty list is caught here, which returns a 0 by 0 size.
        If ListeEckpunkteVonLinksUnten_m.Count <= 0 Then
            Return abmessung_mm
        End If

        GP = New Drawing2D.GraphicsPath
        ' Finally disposes the path even when AddPolygon throws, so the bounds are read before
        ' disposal.
        Try
            GP.AddPolygon(ListeEckpunkteVonLinksUnten_m.ToArray)
            bounds = GP.GetBounds()
        Finally
            GP.Dispose()
        End Try
        ' Bounds are scaled by 1000: corners (0,0), (2,0), (2,1.5) give width 2 and height 1.5,
        ' which become 2000 by 1500.
        abmessung_mm = New SizeF(bounds.Width * 1000, bounds.Height * 1000)

        Return abmessung_mm

    End Function
    Public Function GetGraphicsPath_mm() As Drawing2D.GraphicsPath
        Dim graphicsPath As Drawing2D.GraphicsPath
        Dim listPoints_mm As List(Of PointF)
        Dim pointF_m As PointF
        ' Winding fill mode is set here; the caller owns the returned path and must dispose it.
        graphicsPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        listPoints_mm = New List(Of PointF)

        For Each pointF_m In ListeEckpunkteVonLinksUnten_m
            listPoints_mm.Add(New PointF(pointF_m.X * 1000, pointF_m.Y * 1000))
        Next

        ' With no points an empty path is returned instead of calling AddPolygon.
        If listPoints_mm.Count > 0 Then
            Try
                ' On failure the path is disposed before rethrowing, so no undisposed path
                ' escapes.
                graphicsPath.AddPolygon(listPoints_mm.ToArray)
            Catch
                graphicsPath.Dispose()
                Throw
            End Try
        End If

        Return graphicsPath
    End Function


    Public Overridable Function getPoints3DAnticlockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                                           ByVal p_HauptDachBreite_m As Double, _
                                                           ByVal p_HauptDachTiefe_m As Double, _
                                                           ByVal p_Neigung_bogenmass As Double, _
                                                           ByVal p_DachEckpunkte As List(Of RoofPoint)) As Verschattung.Point3D()

        Dim points3DClockwise_m() As Verschattung.Point3D = Nothing

        points3DClockwise_m = Me.getPoints3DClockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, p_DachEckpunkte)

        If points3DClockwise_m Is Nothing Then
            Return Nothing
        End If


        Dim points3DAnticlockwise_m As New List(Of Verschattung.Point3D)
        ' Keeps the first point and reverses the rest: clockwise A, B, C, D becomes A, D, C, B. An
        ' empty array gives an empty result.
        For intI As Integer = 0 To points3DClockwise_m.Length - 1
            If intI <> 0 Then
                points3DAnticlockwise_m.Add(points3DClockwise_m(points3DClockwise_m.Length - intI))
            Else
                points3DAnticlockwise_m.Add(points3DClockwise_m(0))
            End If
        Next

        Return points3DAnticlockwise_m.ToArray()
    End Function

    Public Overridable Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                                       ByVal p_HauptDachBreite_m As Double, _
                                                       ByVal p_HauptDachTiefe_m As Double, _
                                                       ByVal p_Neigung_bogenmass As Double, _
                                                       ByVal p_DachEckpunkte As List(Of RoofPoint)) As Verschattung.Point3D()

        ' The base class has no 3D shape, so the anticlockwise variant also yields Nothing unless
        ' a subclass overrides this.
        Return Nothing
    End Function

#Region "ICloneable"
    ''' <summary>
    ''' Obsolete with error set to True, so any code that calls Copy or CopyTo fails to compile;
    ''' Clone is the usable path.
    ''' </summary>
    <Obsolete("Clone() benutzen", True)> _
 Public Overridable Function Copy() As Object
        ' Unlike Clone, this copy carries neither the selection nor the orientation.
        Return New Data.Item(Me.m_ID, Me.m_Name, Me.m_listeEckpunkteVonLinksUnten_m)
    End Function
    <Obsolete("Clone() benutzen", True)> _
    Public Sub CopyTo(ByRef r_obj As Object)
        If TypeOf (r_obj) Is Data.Item Then
            ' When the source list is Nothing nothing is copied at all, not even ID or name.
            If ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
                CType(r_obj, Data.Item).ID = Me.ID
                CType(r_obj, Data.Item).Name = Me.Name
                CType(r_obj, Data.Item).ListeEckpunkteVonLinksUnten_m = New System.Collections.Generic.List(Of PointF)
                Dim graphicsPath As PointF
                For Each graphicsPath In ListeEckpunkteVonLinksUnten_m
                    CType(r_obj, Data.Item).ListeEckpunkteVonLinksUnten_m.Add(graphicsPath)
                Next
            End If

        End If
    End Sub
    ''' <summary>
    ''' Delegates to the copy constructor, so the clone gets its own point list plus selection and
    ''' orientation.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Return New Item(Me)
    End Function

#End Region


#End Region


#Region "Shared"

#Region "Equal"
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        ' Also covers both arguments being Nothing, which counts as equal.
        If p_objA Is p_objB Then
            Return True
        End If

        If p_objA Is Nothing Then
            Return False
        End If

        'Nicht equal der Typ
        If p_objB Is Nothing Then
            Return False
        End If
        'geht nicht mit Shared equals, da wenn die Instanzen unterschiedlich sind z.B. 
        'IVP.Schluesselwert.EingabeDateiname und Data.Propertis.Eingabe.Dateiname
        'dann würde the hashKey zweimal existieren.
        If Not p_objA.GetType.Equals(p_objB.GetType) Then
            Return False
        End If
        ' Two objects of the same type that are not Items are reported equal without any further
        ' comparison.
        If Not TypeOf p_objA Is Item Then
            Return True
        End If

        ' Subclass instances pass the type check above and are compared only on these base fields.
        Dim objA As Item = CType(p_objA, Item)
        Dim objB As Item = CType(p_objB, Item)

        If Not objA.m_ID = objB.m_ID Then
            Return False
        End If

        If Not objA.m_Name = objB.m_Name Then
            Return False
        End If

        ' The point lists are compared through Helper.Compare.Equals; Selected and
        ' Ausrichtung_Grad play no part.
        If Not Helper.Compare.Equals(Of System.Drawing.PointF)(objA.m_listeEckpunkteVonLinksUnten_m, _
                                                               objB.m_listeEckpunkteVonLinksUnten_m) Then
            Return False
        End If

        Return True

    End Function

#End Region
#End Region

#Region "IEquatable"

    Public Overloads Function Equals(ByVal p_obj As Data.Item) As Boolean Implements IEquatable(Of Data.Item).Equals

        ' Routes to the shared comparison so the instance, interface and operator forms all agree.
        Return Equals(Me, p_obj)

    End Function

#End Region


#Region "Overrides"

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

    Public Shared Operator =(ByVal p_objA As Item, ByVal p_objB As Item) As Boolean
        ' Because the shared Equals handles Nothing, comparing an item with Nothing through = or
        ' <> does not throw.
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Item, ByVal p_objB As Item) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator


    Public Overrides Function GetHashCode() As Integer
        ' Consistent with Equals, since equal items must share an ID; items with the same ID but
        ' different points just share a hash bucket.
        Return Me.ID
    End Function

#End Region


#Region "Verschattung.IShady Members"

    ''' <summary>
    ''' Same reversal as the five-argument version, applied to the seven-argument clockwise
    ''' producer.
    ''' </summary>
    Public Overridable Function getPoints3DAnticlockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                                           ByVal p_HauptDachBreite_m As Double, _
                                                           ByVal p_HauptDachTiefe_m As Double, _
                                                           ByVal p_Neigung_bogenmass As Double, _
                                                           ByVal p_DachEckpunkte As List(Of RoofPoint), _
                                            ByVal p_HauptDachNeigung_bogenmass As Double, _
                                            ByVal p_AusrichtungHauptdach_Grad As Integer) As Verschattung.Point3D()
        Dim points_m() As Verschattung.Point3D = Nothing

        points_m = Me.getPoints3DClockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, p_DachEckpunkte, p_HauptDachNeigung_bogenmass, p_AusrichtungHauptdach_Grad)

        If points_m Is Nothing Then
            Return Nothing
        End If

        Dim points2DAnticlockwise_m As New List(Of Verschattung.Point3D)
        For intI As Integer = 0 To points_m.Length - 1
            If intI <> 0 Then
                points2DAnticlockwise_m.Add(points_m(points_m.Length - intI))
            Else
                points2DAnticlockwise_m.Add(points_m(0))
            End If
        Next
        Return points2DAnticlockwise_m.ToArray
    End Function

    ''' <summary>
    ''' With no body, this function returns Nothing, so the anticlockwise overload above also
    ''' returns Nothing unless it is overridden.
    ''' </summary>
    Public Overridable Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                                       ByVal p_HauptDachBreite_m As Double, _
                                                       ByVal p_HauptDachTiefe_m As Double, _
                                                       ByVal p_Neigung_bogenmass As Double, _
                                                       ByVal p_DachEckpunkte As List(Of RoofPoint), _
                                            ByVal p_HauptDachNeigung_bogenmass As Double, _
                                            ByVal p_AusrichtungHauptdach_Grad As Integer) As Verschattung.Point3D()

    End Function

    ''' <summary>
    ''' Without the roof corner points.
    ''' </summary>
    Public Overridable Function getPoints3DAnticlockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As Verschattung.Point3D() Implements Verschattung.IShady.getPoints3DAnticlockwise_m
        ' The interface entry points pass Nothing as the roof points, so overriding the
        ' five-argument overloads changes what IShady callers get.
        Return Me.getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, Nothing)
    End Function

    Public Overridable Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As Verschattung.Point3D() Implements Verschattung.IShady.getPoints3DClockwise_m
        Return Me.getPoints3DClockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, Nothing)
    End Function

    Public Overridable Function getShadyID() As String Implements Verschattung.IShady.getShadyID
        ' The shading ID is derived solely from this item's ID.
        Return Galnelio.Zeichnung.Verschattung.ModVerschattung.getShadyIDDisturbObject(Me.ID)
    End Function

    Public Overridable Function getFurtherShadyObjects() As Verschattung.IShady() Implements Verschattung.IShady.getFurtherShadyObjects
        Return Nothing
    End Function

#End Region

#Region "IXmlSerializable Members"


    Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Overridable Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' The item's own element name is remembered so the loop can stop at its matching end tag.
        Dim sThisElementName As String = p_reader.LocalName
        'Wenn es einr empty Element ist, gibt es nichts zu lesen und wir gehen weiter   '<...bin vorhanden/>
        If p_reader.IsEmptyElement Then
            p_reader.ReadElementString()
            Exit Sub
        End If
        p_reader.ReadStartElement(sThisElementName)

        ' Child elements go to ReadXmlSelect, and unknown ones are skipped with ReadElementString.
        ' Other node kinds are stepped over, and running out of input leaves the method without
        ' reading an end tag.
        Do While Not (p_reader.LocalName = sThisElementName And p_reader.NodeType = Xml.XmlNodeType.EndElement)
            If (p_reader.NodeType = Xml.XmlNodeType.Element) Then
                If Not Me.ReadXmlSelect(p_reader) Then
                    p_reader.ReadElementString()
                End If
            Else
                If Not p_reader.Read() Then
                    Exit Sub
                End If
            End If
        Loop


        p_reader.ReadEndElement()

    End Sub
    ''' <summary>
    ''' Overridable hook: a subclass can handle its own element names and defer to this base for the
    ''' rest. Each handled case must consume its whole element, or the ReadXml loop sees the same
    ''' node again.
    ''' </summary>
    Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim sThisElementName As String = p_reader.LocalName
        Select Case sThisElementName
            Case NameOf(ID)
                m_ID = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())
            Case NameOf(Name)
                ' An empty Name element is only stepped over, leaving m_Name as it was, which is
                ' String.Empty for an item from the parameterless constructor.
                If p_reader.IsEmptyElement Then
                    p_reader.Read()
                Else
                    m_Name = p_reader.ReadElementString()
                End If
            Case NameOf(ListeEckpunkteVonLinksUnten_m)
                m_listeEckpunkteVonLinksUnten_m = Helper.XML.XMLtoPointFArray(p_reader)
            Case NameOf(Selected)
                m_Selected = Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)
            Case NameOf(Ausrichtung_Grad)
                m_Ausrichtung_Grad = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

            Case Else
                ' False tells ReadXml the element is unknown and must be skipped.
                Return False

        End Select
        Return True
    End Function


    ''' <summary>
    ''' Writes only child elements; the enclosing element is written by the caller, as
    ''' IXmlSerializable requires. The reader matches children by name, so their order here does not
    ''' matter when reading.
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml


        p_writer.WriteElementString(NameOf(ID), Xml.XmlConvert.ToString(m_ID))
        ' Name is left out when empty or Nothing; reading it back then leaves the default
        ' String.Empty.
        If Not String.IsNullOrEmpty(m_Name) Then
            p_writer.WriteElementString(NameOf(Name), m_Name)
        End If
        p_writer.WriteElementString(NameOf(Selected), Xml.XmlConvert.ToString(m_Selected))

        ' A Nothing point list writes no element, so reading it back keeps whatever list the item
        ' already holds.
        If m_listeEckpunkteVonLinksUnten_m IsNot Nothing Then
            p_writer.WriteStartElement(NameOf(ListeEckpunkteVonLinksUnten_m))
            Helper.XML.AddPointFArrayToXML(p_writer, m_listeEckpunkteVonLinksUnten_m.ToArray())
            p_writer.WriteEndElement()
        End If

        p_writer.WriteElementString(NameOf(Ausrichtung_Grad), Xml.XmlConvert.ToString(m_Ausrichtung_Grad))


    End Sub

#End Region
#Region "Converter"
    Private Shared Function toItemConverter(Of T)(ByVal p_obj As T) As Data.Item
        Return TryCast(p_obj, Data.Item)
    End Function
    Private Shared Function toItemConverter(ByVal p_obj As Object) As Data.Item
        Return TryCast(p_obj, Data.Item)
    End Function
    Public Shared Function convertToListOfItem(ByVal p_ListOf As Object) As Generic.List(Of Data.Item)
        If p_ListOf Is Nothing Then
            Return Nothing
        End If

        ' The call is late-bound on Object, so it works only if the runtime object has a
        ' ConvertAll accepting this converter; elements that are not Items become Nothing.
        Return p_ListOf.ConvertAll(New Converter(Of Object, Data.Item)(AddressOf toItemConverter))
    End Function
    Public Shared Function convertToListOfItem(Of T)(ByVal p_ListOf As Generic.List(Of T)) As Generic.List(Of Data.Item)
        If p_ListOf Is Nothing Then
            Return Nothing
        End If

        ' Strongly typed version: Nothing in gives Nothing out, and each element that is not an
        ' Item maps to Nothing through TryCast.
        Return p_ListOf.ConvertAll(Of Data.Item)(AddressOf toItemConverter(Of T))
    End Function

#End Region

#End Region

End Class
End Namespace
