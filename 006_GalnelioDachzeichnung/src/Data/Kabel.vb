' Holds one cable as an item: its shape, how it was laid out, its run as a list of points in
' millimetres, and its length in centimetres. WriteXml writes the base item's data first and then
' these four values, and ReadXml walks the child elements, handing each to ReadXmlSelect, which
' passes unknown names to the base class. Both constructors give the new cable its own point list.
' Equality first defers to Item.Equals and then compares the four cable values, and the operators
' and Clone build on that comparison and on the copy constructor.
Imports System.Xml
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung.Data

Namespace Data
Public Partial Class Kabel
    Inherits Item

    Dim m_FormDesKabels As enumFormDesKabels
    Dim m_wieWurdeKabelangelegt As enumAnlegeArtDesKabels
    Dim m_listeVerlaufKabel_mm As Generic.List(Of Drawing.PointF)
    Dim m_laengeKabel_cm As Double

#Region "Properties"
    Public Overloads Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty element is consumed and leaves every field unchanged. Otherwise the loop runs until
    ''' the end tag with the same local name as the start tag, so nested elements with other names
    ''' do not stop it.
    ''' </summary>
    Overloads Overrides Sub ReadXml(ByVal p_reader As XmlReader)
        Try
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            Dim readName As String = p_reader.LocalName
            p_reader.ReadStartElement(readName)
            While Not (p_reader.LocalName = readName And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    ' Elements that no ReadXmlSelect level recognises are skipped whole, so their
                    ' children are never read as cable values.
                    If Not ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                ElseIf Not p_reader.Read() Then
                    Exit Sub
                End If
            End While
            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
        Dim readName As String
        readName = p_reader.LocalName
        Select Case readName
            Case "FormDesKabels"
                ' Enum.Parse matches the written name case-sensitively and throws if it is not a
                ' member, so the text must be a name that WriteXml wrote.
                m_FormDesKabels = System.Enum.Parse(GetType(enumFormDesKabels), p_reader.ReadElementString())
            Case "AnlegeArtDesKabels"
                m_wieWurdeKabelangelegt = System.Enum.Parse(GetType(enumAnlegeArtDesKabels), p_reader.ReadElementString())
            ' The element holds the point list written by AddPointFArrayToXML in WriteXml; if the
            ' element is absent, the field keeps its current value.
            Case "listeVerlaufKabel_mm"
                listeVerlaufKabel_mm = New Generic.List(Of PointF)
                listeVerlaufKabel_mm = XMLtoPointFArray(p_reader)
            Case "laengeKabel_cm"
                m_laengeKabel_cm = XMLStringToDouble(p_reader.ReadElementString(), 0)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overloads Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
        MyBase.WriteXml(p_writer)
        ' The element names here must match the Select cases in ReadXmlSelect, or a value written
        ' here is skipped on reading.
        p_writer.WriteElementString("FormDesKabels", Helper.Enum.getEnumName(GetType(enumFormDesKabels), m_FormDesKabels))
        p_writer.WriteElementString("AnlegeArtDesKabels", Helper.Enum.getEnumName(GetType(enumAnlegeArtDesKabels), m_wieWurdeKabelangelegt))
        ' No list element is written while the field is still Nothing, so a cable whose list was
        ' never touched round-trips without one.
        If Not m_listeVerlaufKabel_mm Is Nothing Then
            p_writer.WriteStartElement("listeVerlaufKabel_mm")
            AddPointFArrayToXML(p_writer, m_listeVerlaufKabel_mm.ToArray)
            p_writer.WriteEndElement()
        End If
        ' XmlConvert writes the double culture-invariantly, for example 12.5 stays "12.5" on any
        ' system locale.
        p_writer.WriteElementString("laengeKabel_cm", XmlConvert.ToString(m_laengeKabel_cm))
    End Sub

    Public Property FormDesKabels() As enumFormDesKabels
        Get
            Return m_FormDesKabels
        End Get
        Set(ByVal value As enumFormDesKabels)
            m_FormDesKabels = value
        End Set
    End Property

    Public Property AnlegeArtDesKabels() As enumAnlegeArtDesKabels
        Get
            Return m_wieWurdeKabelangelegt
        End Get
        Set(ByVal value As enumAnlegeArtDesKabels)
            m_wieWurdeKabelangelegt = value
        End Set
    End Property

    Public Property listeVerlaufKabel_mm() As Generic.List(Of Drawing.PointF)
        Get
            ' Reading the property creates an empty list on first use and stores it, so callers
            ' can add points without a null check.
            If m_listeVerlaufKabel_mm Is Nothing Then m_listeVerlaufKabel_mm = New Generic.List(Of PointF)
            Return m_listeVerlaufKabel_mm
        End Get
        Set(ByVal value As Generic.List(Of Drawing.PointF))
            m_listeVerlaufKabel_mm = value
        End Set
    End Property

    Property laengeKabel_cm() As Double
        Get
            Return m_laengeKabel_cm
        End Get
        Set(ByVal value As Double)
            m_laengeKabel_cm = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Copy of p_Kabel, with its own list of points.
    ''' </summary>
    Sub New(ByVal p_Kabel As Kabel)
        MyBase.New(p_Kabel)
        m_FormDesKabels = p_Kabel.m_FormDesKabels
        m_wieWurdeKabelangelegt = p_Kabel.m_wieWurdeKabelangelegt
        ' The point list is copied and not shared, so changing the copy's points leaves the source
        ' cable unchanged; a Nothing list stays Nothing.
        If p_Kabel.m_listeVerlaufKabel_mm IsNot Nothing Then m_listeVerlaufKabel_mm = New Generic.List(Of PointF)(p_Kabel.m_listeVerlaufKabel_mm)
        m_laengeKabel_cm = p_Kabel.m_laengeKabel_cm
    End Sub

    ''' <summary>
    ''' Calls no base constructor explicitly, so the base's parameterless constructor runs and its
    ''' values stay at their defaults.
    ''' </summary>
    Sub New(ByVal p_FormDesKabels As enumFormDesKabels, ByVal p_wieWurdeKabelangelegt As enumAnlegeArtDesKabels, ByVal p_listeVerlaufKabel_mm As Generic.List(Of Drawing.PointF), ByVal p_laengeKabel_cm As Double)
        Me.FormDesKabels = p_FormDesKabels
        m_wieWurdeKabelangelegt = p_wieWurdeKabelangelegt
        ' With a Nothing list the field stays Nothing, and the property getter later supplies an
        ' empty list.
        If Not p_listeVerlaufKabel_mm Is Nothing Then
            listeVerlaufKabel_mm = New Generic.List(Of PointF)
            For Each point As PointF In p_listeVerlaufKabel_mm
                listeVerlaufKabel_mm.Add(New PointF(point.X, point.Y))
            Next
        End If
        laengeKabel_cm = p_laengeKabel_cm
    End Sub

#Region "Methode"
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Dim objA As Kabel
        Dim objB As Kabel
        ' When Item.Equals holds but p1 is not a Kabel, the result is True without comparing any
        ' cable values.
        If Item.Equals(p1, p2) Then
            If TypeOf p1 Is Kabel Then
                objA = DirectCast(p1, Kabel)
                objB = DirectCast(p2, Kabel)
                If objA.FormDesKabels = objB.FormDesKabels Then
                    If objA.m_wieWurdeKabelangelegt = objB.m_wieWurdeKabelangelegt Then
                        ' Going through the property replaces a Nothing list with an empty one on
                        ' both objects before the comparison, and stores that empty list in each
                        ' field.
                        If Compare.Equals(objA.listeVerlaufKabel_mm, objB.listeVerlaufKabel_mm) Then
                            ' The lengths must match exactly as doubles, so 10.0 and 10.0000001
                            ' count as different.
                            If objA.laengeKabel_cm = objB.laengeKabel_cm Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Else
            Return False
        End If
        Return False
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

    ''' <summary>
    ''' The operators and the instance Equals all go through the Shared Equals, so all of them apply
    ''' the same rules.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal p_objA As Kabel, ByVal p_objB As Kabel) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Kabel, ByVal p_objB As Kabel) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

    Public Overrides Function Clone() As Object
        Return New Kabel(Me)
    End Function

#End Region
End Class
End Namespace
