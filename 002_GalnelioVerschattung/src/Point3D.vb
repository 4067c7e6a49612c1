''' <summary>
''' Represents an ordered triple of real numbers
''' going by the structural definition of a point(x, y, z)
''' </summary>
<System.Diagnostics.DebuggerDisplay("Point3D = ({X}, {Y}, {Z})")> _
Public Class Point3D
    Implements System.Xml.Serialization.IXmlSerializable
    Implements System.IEquatable(Of Point3D)

    ''' <summary>
    ''' Point3D.Empty is (0, 0, 0)
    ''' </summary>
    Public Shared Empty As New Point3D(0, 0, 0)


#Region "IXmlSerializable"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

#Region "Deserialize Point3D from XML"
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' Attribute names must match those written by WriteXml. A missing attribute gives
        ' Nothing, which XmlConvert.ToDecimal rejects with an exception.
        Me.m_X = System.Xml.XmlConvert.ToDecimal(reader.GetAttribute("X"))
        Me.m_Y = System.Xml.XmlConvert.ToDecimal(reader.GetAttribute("Y"))
        Me.m_Z = System.Xml.XmlConvert.ToDecimal(reader.GetAttribute("Z"))
        ' Moves the reader past this element so the calling serializer continues with the next
        ' node. This relies on the element having no child content, which WriteXml never
        ' writes.
        reader.Read()
    End Sub
#End Region

#Region "Serialize Point3D to XML"
    Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' XmlConvert formats independently of the current culture, so the values read back the
        ' same on any locale.
        p_writer.WriteAttributeString("X", System.Xml.XmlConvert.ToString(Me.m_X))
        p_writer.WriteAttributeString("Y", System.Xml.XmlConvert.ToString(Me.m_Y))
        p_writer.WriteAttributeString("Z", System.Xml.XmlConvert.ToString(Me.m_Z))
    End Sub
#End Region

#End Region

#Region "New"

    ''' <summary>
    ''' New Point3D(0, 0, 0)
    ''' </summary>
    Sub New()
        ' XmlSerializer needs a parameterless constructor. All coordinates stay 0.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' New Point3D with given coordinates
    ''' </summary>
    Sub New(ByVal p_x As Decimal, ByVal p_y As Decimal, ByVal p_z As Decimal)
        MyBase.New()
        Me.m_X = p_x
        Me.m_Y = p_y
        Me.m_Z = p_z
    End Sub

#End Region

#Region "Equals"

    Public Overloads Function Equals(ByVal p_obj As Point3D) As Boolean Implements IEquatable(Of Point3D).Equals
        Return Point3D.Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Compares 2 Point3D for equality. 
    ''' Return True if x,y and z are equal
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Point3D, ByVal p_objB As Point3D) As Boolean
        ' The null cases must be settled before any member is read. Two Nothing values count
        ' as equal, one Nothing as unequal.
        If p_objA Is Nothing And p_objB Is Nothing Then Return True
        If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
        If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
        ' Decimal comparison ignores scale, so 1.0 and 1.00 are equal.
        If p_objA.X = p_objB.X AndAlso _
           p_objA.Y = p_objB.Y AndAlso _
           p_objA.Z = p_objB.Z Then Return True
        Return False
    End Function

#End Region

#Region "Copy"

    ''' <summary>
    ''' Returns a copy of itself
    ''' </summary>
    Public Function Copy() As Point3D
        ' The fields are Decimal values, so the copy shares nothing with this instance.
        Return New Point3D(Me.m_X, Me.m_Y, Me.m_Z)
    End Function

#End Region

#Region "Operator"
    ''' <summary>
    ''' = and &lt;&gt; compare coordinates, not references. Use Is to test identity.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As Point3D, ByVal p_objB As Point3D) As Boolean
        Return Point3D.Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Point3D, ByVal p_objB As Point3D) As Boolean
        Return Not Point3D.Equals(p_objA, p_objB)
    End Operator

#End Region

#Region " X, Y, Z"

    ''' <summary>
    ''' The backing fields are hidden in the debugger because DebuggerDisplay already shows X, Y
    ''' and Z.
    ''' </summary>
    <System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)> _
    Private m_X As Decimal

    <System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)> _
    Private m_Y As Decimal

    <System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)> _
    Private m_Z As Decimal

    ''' <summary>
    ''' x-coordinate of Point3D
    ''' </summary>
    Public Property X() As Decimal
        Get
            Return Me.m_X
        End Get
        Set(ByVal value As Decimal)
            Me.m_X = value
        End Set
    End Property

    ''' <summary>
    ''' y-coordinate of Point3D
    ''' </summary>
    Public Property Y() As Decimal
        Get
            Return Me.m_Y
        End Get
        Set(ByVal value As Decimal)
            Me.m_Y = value
        End Set
    End Property

    ''' <summary>
    ''' z-coordinate of Point3D
    ''' </summary>
    Public Property Z() As Decimal
        Get
            Return Me.m_Z
        End Get
        Set(ByVal value As Decimal)
            Me.m_Z = value
        End Set
    End Property

#End Region

#Region "isNullOrEmpty, isEmpty"

    ''' <summary>
    ''' Returns True if Point3D obj is nothing or empty 
    ''' </summary>
    Public Shared Function isNullOrEmpty(ByVal p_obj As Point3D) As Boolean
        If p_obj Is Nothing Then Return True
        Return p_obj.isEmpty()
    End Function

    ''' <summary>
    ''' Returns True if Point3D is Empty
    ''' </summary>
    Public Function isEmpty() As Boolean
        ' Empty is one shared instance with settable coordinates, so this compares against its
        ' current values.
        Return Point3D.Equals(Me, Point3D.Empty)
    End Function

#End Region

#Region "Point3DtoPointFxy, Point3DtoPointFyz, Point3DtoPointFxz"

    ''' <summary>
    ''' Converts Point3D into a Point2D
    ''' </summary>
    Public Shared Function Point3DtoPointFxy(ByVal p_point3D As Point3D) As System.Drawing.PointF
        ' Converting Decimal to Single keeps about 7 significant digits, e.g. 1234567.89
        ' becomes 1234568. A Nothing argument throws.
        Return New System.Drawing.PointF(Convert.ToSingle(p_point3D.X), Convert.ToSingle(p_point3D.Y))
    End Function

    ''' <summary>
    ''' Converts Point3D into a Point2D
    ''' </summary>
    Public Shared Function Point3DtoPointFyz(ByVal p_point3D As Point3D) As System.Drawing.PointF
        Return New System.Drawing.PointF(Convert.ToSingle(p_point3D.Y), Convert.ToSingle(p_point3D.Z))
    End Function

    ''' <summary>
    ''' Converts Point3D into a Point2D
    ''' </summary>
    Public Shared Function Point3DtoPointFxz(ByVal p_point3D As Point3D) As System.Drawing.PointF
        Return New System.Drawing.PointF(Convert.ToSingle(p_point3D.X), Convert.ToSingle(p_point3D.Z))
    End Function

    ''' <summary>
    ''' Converts a list of Point3D into a list of Point2D in the xy-plane
    ''' </summary>
    Public Shared Function Point3DtoPointFxy(ByVal p_listPoint3D As List(Of Point3D)) As List(Of System.Drawing.PointF)
        ' A Nothing list yields Nothing, not an empty list. A Nothing element inside the list
        ' throws.
        If p_listPoint3D Is Nothing Then Return Nothing
        Dim l_listPointF As New List(Of System.Drawing.PointF)
        Dim l_point3D As Point3D
        For Each l_point3D In p_listPoint3D
            l_listPointF.Add(New System.Drawing.PointF(Convert.ToSingle(l_point3D.X), Convert.ToSingle(l_point3D.Y)))
        Next
        Return l_listPointF
    End Function

#End Region

End Class
