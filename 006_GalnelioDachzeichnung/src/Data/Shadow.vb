' Holds one shadow cast by an object: its shadow quadrilaterals as 2D points, the object's 3D
' outline, an identifier, a moment and three sun values. The constructors, the properties and
' ReadXml fill the fields, and WriteXml writes them back under element names taken from the field
' names. ShadowRegion_cm builds a GDI+ Region from the stored points when it is first read and
' keeps it cached. isEmpty is built on that region, CompareTo orders shadows by SolarHeight, and
' Equals compares every stored field.
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports Galnelio.Verschattung
Imports Galnelio.Zeichnung.Helper.XML

Namespace Data
''' <summary>
''' Beschreibt ein einzelnes Polygon Delta der Verschattung
''' </summary>
Public Class Shadow
    Implements IXmlSerializable
    Implements IComparable

#Region " Member "
    ''' <summary>
    ''' Region, die die Polygon-Liste denoniert, perfor. Intern verwendetes Feature
    ''' </summary>
    Private m_regShadow_cm As Region
    ''' <summary>
    ''' Shadow quadrilaterals, four consecutive points per object point; a (0,0) point after the
    ''' first entry cuts the list short when the region is built.
    ''' </summary>
    Private m_ShadowPoints_m As List(Of PointF)
    ''' <summary>
    ''' Object outline; only X and Y are used, as the polygon cut out of the shadow region.
    ''' </summary>
    Private m_ShadyObjectPoints3DAnticlockwise_m As List(Of Point3D)
    Private m_ShadyID As String
    Private m_Moment As Date
    Private m_SolarHeight As Double
    Private m_SolarAzimuth As Double
    Private m_SunPos_zd As Double

#End Region

#Region " XML Serialisierung "

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the child elements in any order, matching each local name against a field name.
    ''' Unknown elements are skipped, and fields without an element keep their current values. The
    ''' cached region is not reset here, so it is only rebuilt from the read data if it was never
    ''' built before.
    ''' </summary>
    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        ' An empty element such as <Shadow/> has no children and no end tag, so it is consumed
        ' whole and nothing is read.
        If reader.IsEmptyElement Then
            reader.ReadElementString()
            Exit Sub
        End If
        Dim strStartElement As String = reader.LocalName
        reader.ReadStartElement(strStartElement)
        ' Loops until this object's own end tag is reached; nested point lists are consumed by the
        ' helper calls.
        While Not (reader.LocalName = strStartElement And reader.NodeType = XmlNodeType.EndElement)
            If reader.NodeType = XmlNodeType.Element Then
                Select Case reader.LocalName
                    Case NameOf(m_ShadyID)
                        m_ShadyID = reader.ReadElementString()
                    Case NameOf(m_Moment)
                        m_Moment = XmlConvert.ToDateTime(reader.ReadElementString, XmlDateTimeSerializationMode.Utc)
                    Case NameOf(m_ShadowPoints_m)
                        m_ShadowPoints_m = Galnelio.Helper.XML.XMLtoPointFArray(reader)
                    Case NameOf(m_ShadyObjectPoints3DAnticlockwise_m)
                        m_ShadyObjectPoints3DAnticlockwise_m = XMLtoPoint3DArray(reader)
                    Case NameOf(m_SolarHeight)
                        m_SolarHeight = XmlConvert.ToDouble(reader.ReadElementString)
                    Case NameOf(m_SolarAzimuth)
                        m_SolarAzimuth = XmlConvert.ToDouble(reader.ReadElementString)
                    Case NameOf(m_SunPos_zd)
                        m_SunPos_zd = XmlConvert.ToDouble(reader.ReadElementString)
                    Case Else
                        reader.Skip()
                End Select
            Else
                ' Advances past text, whitespace or comment nodes; at the end of the stream it
                ' returns without reading an end tag.
                If reader.Read = False Then Exit Sub
            End If
        End While
        reader.ReadEndElement()
    End Sub

    ''' <summary>
    ''' The element names come from NameOf on the fields, so renaming a field changes the XML format
    ''' and must match the cases in ReadXml.
    ''' </summary>
    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml

        writer.WriteElementString(NameOf(m_ShadyID), m_ShadyID)
        writer.WriteElementString(NameOf(m_Moment), XmlConvert.ToString(m_Moment, XmlDateTimeSerializationMode.Utc))

        ' A null list writes no element, and ReadXml then leaves that list as it was.
        If m_ShadowPoints_m Is Nothing = False Then
            writer.WriteStartElement(NameOf(m_ShadowPoints_m))
            Galnelio.Helper.XML.AddPointFArrayToXML(writer, m_ShadowPoints_m.ToArray)
            writer.WriteEndElement()
        End If

        If m_ShadyObjectPoints3DAnticlockwise_m Is Nothing = False Then
            writer.WriteStartElement(NameOf(m_ShadyObjectPoints3DAnticlockwise_m))
            addPoint3DArrayToXML(writer, m_ShadyObjectPoints3DAnticlockwise_m.ToArray)
            writer.WriteEndElement()
        End If

        writer.WriteElementString(NameOf(m_SolarHeight), XmlConvert.ToString(m_SolarHeight))
        writer.WriteElementString(NameOf(m_SolarAzimuth), XmlConvert.ToString(m_SolarAzimuth))
        writer.WriteElementString(NameOf(m_SunPos_zd), XmlConvert.ToString(m_SunPos_zd))

    End Sub

    ''' <summary>
    ''' Orders by SolarHeight only. Nothing or any other type throws InvalidCastException, and CDec
    ''' throws OverflowException when either height is NaN, infinite or outside the Decimal range.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is Shadow = False Then
            Throw New InvalidCastException
        Else
            Return Decimal.Compare(CDec(Me.SolarHeight), CDec(CType(obj, Shadow).SolarHeight))
        End If
    End Function

#End Region

#Region " CTor "
    ''' <summary>
    ''' Leaves the region unbuilt, so ShadowRegion_cm computes it on first access.
    ''' </summary>
    Public Sub New()
        m_regShadow_cm = Nothing
    End Sub

    ''' <summary>
    ''' Stores the caller's list references directly, so later changes to those lists show up here.
    ''' A region that has already been built does not follow them.
    ''' </summary>
    Public Sub New(
                  ByVal p_ShadyID As String,
                  ByVal p_Moment As Date,
                  ByVal p_ShadowPoints_m As List(Of PointF),
                  ByVal p_ShadyObjectPoints3DAnticlockwise_m As List(Of Point3D),
                  ByVal p_SolarHeight As Double,
                  ByVal p_SolarAzimuth As Double,
                  ByVal p_SunPos_zd As Double
                  )

        MyClass.New()
        Me.ShadyID = p_ShadyID
        Me.Moment = p_Moment
        Me.ShadowPoints_m = p_ShadowPoints_m
        Me.ShadyObjectPoints3DAnticlockwise_m = p_ShadyObjectPoints3DAnticlockwise_m
        Me.SolarHeight = p_SolarHeight
        Me.SolarAzimuth = p_SolarAzimuth
        Me.SunPos_zd = p_SunPos_zd

    End Sub

    ''' <summary>
    ''' Copies the array into a new list. A null or empty array leaves the outline Nothing, and
    ''' ShadowRegion_cm cannot be built then.
    ''' </summary>
    Public Sub New(
                  ByVal p_ShadyID As String,
                  ByVal p_Moment As Date,
                  ByVal p_ShadowPoints_m As List(Of PointF),
                  ByVal p_ShadyObjectPoints3DAnticlockwise_m As Point3D(),
                  ByVal p_SolarHeight As Double,
                  ByVal p_SolarAzimuth As Double,
                  ByVal p_SunPos_zd As Double
                  )

        MyClass.New()
        Me.ShadyID = p_ShadyID
        Me.Moment = p_Moment
        Me.ShadowPoints_m = p_ShadowPoints_m
        If p_ShadyObjectPoints3DAnticlockwise_m Is Nothing = False AndAlso p_ShadyObjectPoints3DAnticlockwise_m.Length > 0 Then
            Me.ShadyObjectPoints3DAnticlockwise_m = New List(Of Point3D)
            For Each ShadyObjectPoint3D As Galnelio.Verschattung.Point3D In p_ShadyObjectPoints3DAnticlockwise_m
                Me.ShadyObjectPoints3DAnticlockwise_m.Add(ShadyObjectPoint3D)
            Next
        End If
        Me.SolarHeight = p_SolarHeight
        Me.SolarAzimuth = p_SolarAzimuth
        Me.SunPos_zd = p_SunPos_zd

    End Sub
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Reading ShadowRegion_cm here builds the region if it has not been built yet. An unbuildable
    ''' point set yields an empty region, so the result is True for it.
    ''' </summary>
    Public Shared Function isEmpty(p_shadow As Shadow, p_Graphics As Graphics) As Boolean
        If p_shadow Is Nothing Then Return True
        If p_shadow.ShadowRegion_cm Is Nothing Then Return True
        If p_shadow.ShadowRegion_cm.IsEmpty(p_Graphics) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Goes through the list constructor, so the copy shares both point lists with this instance;
    ''' only the cached region is not carried over.
    ''' </summary>
    Public Function Copy() As Shadow

        Return New Shadow(ShadyID, m_Moment, m_ShadowPoints_m, m_ShadyObjectPoints3DAnticlockwise_m, m_SolarHeight, m_SolarAzimuth, m_SunPos_zd)

    End Function

    Public Shared Overloads Function Equals(p1 As Object, p2 As Object) As Boolean

        If p1 Is p2 Then Return True

        If p1 Is Nothing Then Return False
        If p2 Is Nothing Then Return False
        If p1.GetType IsNot p2.GetType Then Return False

        If (TypeOf p1 Is Shadow = False) Then Return True

        Dim ColParam1 As Shadow = CType(p1, Shadow)
        Dim ColParam2 As Shadow = CType(p2, Shadow)

        ' String.Compare is case-sensitive and culture-aware.
        If String.Compare(ColParam1.m_ShadyID, ColParam2.m_ShadyID) <> 0 Then Return False
        If ColParam1.m_Moment <> ColParam2.m_Moment Then Return False
        If Galnelio.Helper.Compare.Equals(ColParam1.m_ShadowPoints_m, ColParam2.m_ShadowPoints_m) = False Then Return False
        If Galnelio.Helper.Compare.Equals(Of Point3D)(ColParam1.m_ShadyObjectPoints3DAnticlockwise_m, ColParam2.m_ShadyObjectPoints3DAnticlockwise_m) = False Then Return False
        If ColParam1.m_SolarHeight <> ColParam2.m_SolarHeight Then Return False
        If ColParam1.m_SolarAzimuth <> ColParam2.m_SolarAzimuth Then Return False
        If ColParam1.m_SunPos_zd <> ColParam2.m_SunPos_zd Then Return False
        Return True
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

    ''' <summary>
    ''' A constant hash keeps the rule that equal instances have equal hashes, since Equals compares
    ''' mutable fields.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return 1
    End Function

#End Region

#Region "Properties"
    ''' <summary>
    ''' Builds the region lazily and caches it. Later changes made through the setters do not
    ''' rebuild it. The shadow list must hold at least one point, and the object list must not be
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property ShadowRegion_cm As Region
        Get
            If m_regShadow_cm Is Nothing Then
                Dim blnBreak As Boolean
                Dim pthTempShadow As GraphicsPath

                Dim points(3) As PointF

                Dim All2DPoints As List(Of PointF) = New List(Of PointF)
                Dim All2DObjectsPoints As List(Of PointF) 'Grundriss

                ' Truncation at a (0,0) point only applies when the first point is not (0,0). If
                ' the list starts at the origin, every point is taken.
                blnBreak = True
                If m_ShadowPoints_m.Item(0).X = 0 And m_ShadowPoints_m.Item(0).Y = 0 Then
                    blnBreak = False
                End If

                'Füllen der All2DPoints
                For i As Integer = 0 To m_ShadowPoints_m.Count - 1
                    If blnBreak AndAlso m_ShadowPoints_m.Item(i).X = 0 AndAlso m_ShadowPoints_m.Item(i).Y = 0 Then Exit For
                    ' Every coordinate is multiplied by 100, so 1.5 becomes 150 in the region.
                    All2DPoints.Add(New PointF(m_ShadowPoints_m(i).X * 100, m_ShadowPoints_m(i).Y * 100))
                Next
                For Each ShadyObjectPoint3D As Point3D In m_ShadyObjectPoints3DAnticlockwise_m
                    All2DPoints.Add(
                        New PointF(CDec(ShadyObjectPoint3D.X) * (100),
                                    CDec(ShadyObjectPoint3D.Y) * (100)))
                Next

                ' Counts differ only when a (0,0) point ended the shadow list early. In that case
                ' nothing is drawn and an empty region is returned.
                If (m_ShadowPoints_m.Count + m_ShadyObjectPoints3DAnticlockwise_m.Count) = All2DPoints.Count Then
                    'Schatten-Hülle
                    pthTempShadow = New GraphicsPath
                    ' Needs at least four points: the first quadrilateral starts the region.
                    points(0) = All2DPoints.Item(0)
                    points(1) = All2DPoints.Item(1)
                    points(2) = All2DPoints.Item(2)
                    points(3) = All2DPoints.Item(3)
                    pthTempShadow.AddPolygon(points)
                    m_regShadow_cm = New Region(pthTempShadow)
                    pthTempShadow.Dispose()

                    'Quadripoints
                    For i As Integer = 1 To m_ShadyObjectPoints3DAnticlockwise_m.Count - 1

                        pthTempShadow = New GraphicsPath
                        points(0) = All2DPoints.Item(i * 4 + 0)
                        points(1) = All2DPoints.Item(i * 4 + 1)
                        points(2) = All2DPoints.Item(i * 4 + 2)
                        points(3) = All2DPoints.Item(i * 4 + 3)
                        pthTempShadow.AddPolygon(points)
                        Using regTemp As New Region(pthTempShadow)
                            m_regShadow_cm.Union(regTemp)
                        End Using
                        pthTempShadow.Dispose()
                    Next

                    'Füllen der All2DObjectsPoints
                    All2DObjectsPoints = New List(Of PointF)
                    For i As Integer = 0 To m_ShadyObjectPoints3DAnticlockwise_m.Count - 1
                        ' Index 4n+i assumes the shadow list holds exactly 4n points, where n is
                        ' the number of object points. The outline then starts right after them:
                        ' with n = 3, points 12, 13 and 14.
                        All2DObjectsPoints.Add(All2DPoints.Item(m_ShadyObjectPoints3DAnticlockwise_m.Count * 4 + i))
                    Next
                    pthTempShadow = New GraphicsPath
                    pthTempShadow.AddPolygon(All2DObjectsPoints.ToArray)
                    Using regTemp As New Region(pthTempShadow)
                        ' Removing the object's own outline leaves only the part of the shadow
                        ' outside it.
                        m_regShadow_cm.Exclude(regTemp)
                    End Using
                    pthTempShadow.Dispose()
                End If

                ' Ensures the getter never returns Nothing, so callers can test emptiness
                ' directly.
                If m_regShadow_cm Is Nothing Then
                    m_regShadow_cm = New Region()
                    m_regShadow_cm.MakeEmpty()
                End If
                Return m_regShadow_cm
            Else
                Return m_regShadow_cm
            End If
        End Get
    End Property

    ''' <summary>
    ''' The setter does not clear the cached region.
    ''' </summary>
    Public Property ShadowPoints_m As List(Of PointF)
        Get
            Return m_ShadowPoints_m
        End Get
        Set(value As List(Of PointF))
            m_ShadowPoints_m = value
        End Set
    End Property

    Public Property ShadyObjectPoints3DAnticlockwise_m As List(Of Point3D)
        Get
            Return m_ShadyObjectPoints3DAnticlockwise_m
        End Get
        Set(value As List(Of Point3D))
            m_ShadyObjectPoints3DAnticlockwise_m = value
        End Set
    End Property

    Public Property ShadyID As String
        Get
            Return m_ShadyID
        End Get
        Set(value As String)
            m_ShadyID = value
        End Set
    End Property

    Public Property Moment As Date
        Get
            Return m_Moment
        End Get
        Set(value As Date)
            m_Moment = value
        End Set
    End Property

    Public Property SolarHeight As Double
        Get
            Return m_SolarHeight
        End Get
        Set(value As Double)
            m_SolarHeight = value
        End Set
    End Property

    Public Property SolarAzimuth As Double
        Get
            Return m_SolarAzimuth
        End Get
        Set(value As Double)
            m_SolarAzimuth = value
        End Set
    End Property

    Public Property SunPos_zd As Double
        Get
            Return m_SunPos_zd
        End Get
        Set(value As Double)
            m_SunPos_zd = value
        End Set
    End Property
#End Region
End Class
End Namespace
