' Holds one rail of a roof drawing, with a position in centimetres, rafter and roof beam ids, a
' two-dimensional size, an optional list of module field ids and a rail kind, and carries these
' through XML. WriteXml first lets the base Item write its elements and then appends one element
' per rail field. ReadXml walks the children of the wrapping element and hands each one to
' ReadXmlSelect, which fills the matching field or passes unknown names to the base. The copy
' constructor, Clone and Equals share the same set of fields, so a new field has to be added to
' all of them and to both XML methods to keep clones equal and round trips complete.
Imports System.Drawing
Imports System.Xml

Namespace Data
  Partial Public Class Rail
    Inherits Item

#Region "Menber"

    ' Datenhaltung
    Private m_positionInCM As PointF
    ''' <summary>
    ''' Stays -1 unless it is set through the property, a constructor or a RafterID element.
    ''' </summary>
    Private m_RafterID As Integer = -1
    Private m_RoofbeamID As Integer = -1
    ''' <summary>
    ''' Width is written as the RailSize element and Height as the CrossRailSize element.
    ''' </summary>
    Private m_RailSize As SizeF
    ''' <summary>
    ''' May be Nothing. WriteXml then writes no list element, and a copy keeps Nothing rather than
    ''' getting an empty list.
    ''' </summary>
    Private m_ModulfeldIDList As List(Of Integer)
    Private m_ArtDerSchiene As enumArtDerSchiene

#End Region


#Region "Implement IXMLSerialize"
    ''' <summary>
    ''' Dieses Objekt kann mit der Methode ReadXml deserialisiert werden.
    ''' </summary>
    ''' <returns>Immer null. Weitere Informationen siehe Hilfe</returns>
    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
      Return Nothing
    End Function

    ''' <summary>
    ''' Liest aus einem XML-File die Daten, um einen Rail zu rekonstruieren.
    ''' </summary>
    ''' <param name="p_reader"></param>
    Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)
      ' Any exception ends reading and is passed on to the caller. Fields read before the failure
      ' keep their new values, and the rest keep their previous ones.
      Try
        ' An empty wrapping element has no children, so it is consumed whole and every field keeps
        ' its value.
        Dim IsEmpty As Boolean = p_reader.IsEmptyElement

        If IsEmpty Then
          p_reader.ReadElementString()
          Exit Sub
        End If

        Dim name As String = p_reader.LocalName

        ' The wrapping element's name is kept so that the loop stops only at its own end tag.
        p_reader.ReadStartElement(name)

        Do While True
          ' End tags with other names are not matched here and are passed over by Read below.
          If p_reader.LocalName = name And p_reader.NodeType = System.Xml.XmlNodeType.EndElement Then
            p_reader.ReadEndElement()
            Exit Do
          End If

          If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
            ' ReadXmlSelect consumes an element it recognises; otherwise Skip drops the element
            ' with all its children, so each pass moves the reader forward.
            If Not Me.ReadXmlSelect(p_reader) Then
              p_reader.Skip()
            End If
          Else
            ' Read returns False only at the end of the input, and the wrapping end tag is then
            ' never read.
            If Not p_reader.Read() Then
              Exit Sub
            End If
          End If

        Loop

      Catch ex As Exception
        Throw
      End Try
    End Sub

    Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
      Dim LocalName As String = p_reader.LocalName

      Select Case LocalName
        Case NameOf(PositionInCM) & "_X"
          ' XmlConvert uses invariant formatting, so 12.5 is read the same way in every locale, as
          ' WriteXml writes it.
          m_positionInCM.X = XmlConvert.ToSingle(p_reader.ReadElementString())

        Case NameOf(PositionInCM) & "_Y"
          m_positionInCM.Y = XmlConvert.ToSingle(p_reader.ReadElementString())

        Case RailXMLCodes.RafterID
          m_RafterID = XmlConvert.ToInt32(p_reader.ReadElementString())

        Case RailXMLCodes.RoofbeamID
          m_RoofbeamID = XmlConvert.ToInt32(p_reader.ReadElementString())

        Case RailXMLCodes.Select
          Me.Selected = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)

        Case RailXMLCodes.RailSize
          m_RailSize.Width = XmlConvert.ToSingle(p_reader.ReadElementString())

        Case RailXMLCodes.CrossRailSize
          m_RailSize.Height = XmlConvert.ToSingle(p_reader.ReadElementString())

        Case RailXMLCodes.ModulfeldIDList
          ' The list is replaced, not appended to. An empty list element gives an empty list,
          ' while a missing element leaves the previous list in place.
          Me.ModulfeldIDList = New List(Of Integer)

          ' A self-closed list element has no end tag, so a single Read moves past it.
          If p_reader.IsEmptyElement Then
            p_reader.Read()
            Return True
          End If

          p_reader.ReadStartElement(RailXMLCodes.ModulfeldIDList)

          Do While True
            ' The list's own end tag is consumed here; any other end tag is left for the outer
            ' loop in ReadXml.
            If p_reader.LocalName = RailXMLCodes.ModulfeldIDList Or p_reader.NodeType = System.Xml.XmlNodeType.EndElement Then
              If p_reader.LocalName = RailXMLCodes.ModulfeldIDList Then
                p_reader.ReadEndElement()
              End If
              Exit Do
            End If

            If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
              Dim elementName As String = p_reader.LocalName

              ' Only ModulfeldID children are taken: two such children holding 3 and 7 give the
              ' list {3, 7}, and any other child is skipped.
              If elementName = RailXMLCodes.ModulfeldID Then
                Me.ModulfeldIDList.Add(XmlConvert.ToInt32(p_reader.ReadElementString()))
              Else
                p_reader.Skip()
              End If
            Else
              If Not p_reader.Read() Then
                Return MyBase.ReadXmlSelect(p_reader)
              End If
            End If
          Loop

        Case RailXMLCodes.ArtDerSchiene
          ' The enum is parsed by its name, which WriteXml writes with getEnumName. An unknown
          ' name throws, and ReadXml passes it on to its caller.
          m_ArtDerSchiene = CType(System.Enum.Parse(GetType(enumArtDerSchiene), p_reader.ReadElementString()), enumArtDerSchiene)

        Case Else
          ' Names not known to Rail go to Item, whose result tells ReadXml whether to skip the
          ' element.
          Return MyBase.ReadXmlSelect(p_reader)
      End Select

      Return True
    End Function

    ''' <summary>
    ''' Schreibt die Daten, die zur Rekonstruktion des Rails nötig sind, in ein XML-File
    ''' </summary>
    ''' <param name="p_writer"></param>
    Public Overrides Sub WriteXml(p_writer As System.Xml.XmlWriter)
      ' Base elements are written first, at the same child level as the rail's own elements, which
      ' is why ReadXmlSelect passes unknown names on to the base.
      MyBase.WriteXml(p_writer)

      ' Angabe der Daten in der Zeichnung
      p_writer.WriteElementString(NameOf(PositionInCM) & "_X", XmlConvert.ToString(m_positionInCM.X))
      p_writer.WriteElementString(NameOf(PositionInCM) & "_Y", XmlConvert.ToString(m_positionInCM.Y))
      p_writer.WriteElementString(RailXMLCodes.RafterID, XmlConvert.ToString(m_RafterID))
      p_writer.WriteElementString(RailXMLCodes.RoofbeamID, XmlConvert.ToString(m_RoofbeamID))
      p_writer.WriteElementString(RailXMLCodes.Select, XmlConvert.ToString(Me.Selected))

      p_writer.WriteElementString(RailXMLCodes.RailSize, XmlConvert.ToString(Me.RailSize.Width))
      p_writer.WriteElementString(RailXMLCodes.CrossRailSize, XmlConvert.ToString(Me.RailSize.Height))

      ' With no list, no element is written, so reading the XML back leaves the reader's current
      ' list unchanged instead of making it empty.
      If Me.ModulfeldIDList IsNot Nothing Then
        p_writer.WriteStartElement(RailXMLCodes.ModulfeldIDList)
        For index As Integer = 0 To Me.ModulfeldIDList.Count - 1
          p_writer.WriteElementString(RailXMLCodes.ModulfeldID, XmlConvert.ToString(Me.ModulfeldIDList(index)))
        Next

        p_writer.WriteEndElement()
      End If

      ' The kind is written by name, the form that Enum.Parse in ReadXmlSelect expects.
      p_writer.WriteElementString(RailXMLCodes.ArtDerSchiene, Galnelio.Helper.Enum.getEnumName(GetType(enumArtDerSchiene), m_ArtDerSchiene))
    End Sub

#End Region
    Public Property PositionInCM() As PointF
      Get
        Return m_positionInCM
      End Get
      Set
        m_positionInCM = Value
      End Set
    End Property
    Public Property RafterID() As Integer
      Get
        Return m_RafterID
      End Get
      Set
        m_RafterID = Value
      End Set
    End Property
    Public Property RoofbeamID() As Integer
      Get
        Return m_RoofbeamID
      End Get
      Set
        m_RoofbeamID = Value
      End Set
    End Property
    Public Property RailSize() As SizeF
      Get
        Return m_RailSize
      End Get
      Set
        m_RailSize = Value
      End Set
    End Property
    Public Property ModulfeldIDList() As List(Of Integer)
      Get
        Return m_ModulfeldIDList
      End Get
      Set(value As List(Of Integer))
        m_ModulfeldIDList = value
      End Set
    End Property
    Public Property ArtDerSchiene() As enumArtDerSchiene
      Get
        Return m_ArtDerSchiene
      End Get
      Set(value As enumArtDerSchiene)
        m_ArtDerSchiene = value
      End Set
    End Property

    Public ReadOnly Property SchienenLaenge_m As Decimal
      Get
        ' Takes the larger of the two dimensions and multiplies it by 0.001, so dimensions of 2400
        ' by 40 give 2.4.
        Return CDec((Math.Max(Me.getAbmessungen_mm().Height, Me.getAbmessungen_mm.Width)) * 0.001)
      End Get
    End Property

    Public ReadOnly Property SchienenBreite_m As Decimal
      Get
        ' Takes the smaller of the two dimensions, so the same 2400 by 40 gives 0.04.
        Return CDec((Math.Min(Me.getAbmessungen_mm().Height, Me.getAbmessungen_mm.Width)) * 0.001)
      End Get
    End Property

    ''' <summary>
    ''' Copy of p_Rail.
    ''' </summary>
    Public Sub New(p_Rail As Rail)
      ' The source rail also serves as the Item for the base constructor, and its list is copied
      ' by the full constructor.
      Me.New(p_Rail, p_Rail.m_positionInCM, p_Rail.m_RafterID, p_Rail.m_RoofbeamID, p_Rail.m_RailSize, p_Rail.m_ModulfeldIDList, p_Rail.m_ArtDerSchiene)
    End Sub

    Public Sub New(p_item As Item,
                   p_positionInCM As PointF,
                   p_RafterID As Integer,
                   p_RoofbeamID As Integer,
                   p_RailSize As SizeF,
                   p_ModulfeldIDList As List(Of Integer),
                   p_ArtDerSchiene As enumArtDerSchiene)
      MyBase.New(p_item)

      Me.PositionInCM = New PointF(p_positionInCM.X, p_positionInCM.Y)
      Me.RafterID = p_RafterID
      Me.RoofbeamID = p_RoofbeamID
      Me.RailSize = New SizeF(p_RailSize)
      ' The ids are copied one by one, so the new rail and the source never share one list object.
      If p_ModulfeldIDList IsNot Nothing Then
        Me.ModulfeldIDList = New List(Of Integer)
        For Each element In p_ModulfeldIDList
          Me.ModulfeldIDList.Add(element)
        Next
      Else
        Me.ModulfeldIDList = Nothing
      End If

      Me.ArtDerSchiene = p_ArtDerSchiene
    End Sub
#Region "Implement ICloneable"
    Public Overrides Function Equals(p_Obj As Object) As Boolean
      Return Rail.Equals(Me, CType(p_Obj, Object))
    End Function

    Public Overloads Shared Function Equals(objA As System.Object, objB As System.Object) As Boolean
      ' The base comparison comes first. If objA passes it but is not a Rail, the result is True
      ' without any rail field being compared.
      If Not (Item.Equals(objA, objB)) Then
        Return False
      ElseIf Not (TypeOf objA Is Rail) Then
        Return True
      End If

      Dim lhs As Rail = CType(objA, Rail)
      Dim rhs As Rail = CType(objB, Rail)

      ' Position and size are compared exactly as floats, so 1.0 and 1.0000001 count as different.
      If Not (lhs.PositionInCM.Equals(rhs.PositionInCM)) Then
        Return False
      ElseIf Not (lhs.RafterID = rhs.RafterID) Then
        Return False
      ElseIf Not (lhs.RoofbeamID = rhs.RoofbeamID) Then
        Return False
      ElseIf Not (lhs.RailSize.Equals(rhs.RailSize)) Then
        Return False
      ElseIf Not (Galnelio.Helper.Compare.Equals(Of Integer)(lhs.ModulfeldIDList, rhs.ModulfeldIDList)) Then
        Return False
      End If

      ' The rail kind is the last field checked; two rails are equal only when every field above
      ' matches.
      If Not (lhs.ArtDerSchiene = rhs.ArtDerSchiene) Then
        Return False
      End If

      Return True

    End Function

    ''' <summary>
    ''' Both operators go through the shared Equals, so the Item comparison also applies to them.
    ''' </summary>
    Public Shared Operator =(p_objA As Rail, p_objB As Rail) As Boolean
      Return Equals(p_objA, p_objB)
    End Operator
    Public Shared Operator <>(p_objA As Rail, p_objB As Rail) As Boolean
      Return Not Equals(p_objA, p_objB)
    End Operator

    Public Overrides Function Clone() As Object
      ' Cloning uses the copy constructor, so the clone has its own list and compares equal to the
      ' original.
      Return New Rail(Me)
    End Function
#End Region

  End Class
End Namespace
