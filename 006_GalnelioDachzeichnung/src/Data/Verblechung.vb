' Stores one cladding piece (Verblechung) for the drawing: its position and size in centimetres,
' its kind, and the IDs of the modules it belongs to, and it reads and writes all of these as XML.
' WriteXml emits the base Item's elements first and then this class's elements. ReadXml walks the
' child elements of the root and hands each one to ReadXmlSelect, which recognises its own names
' and passes everything else to the base class. Copying goes through the copy constructor, which
' Clone also uses, so each copy gets its own module ID list.
Imports System.Drawing
Imports System.Xml

Namespace Data
Partial Public Class Verblechung
    Inherits Item

    ''' <summary>
    ''' Width and Length are stored in the Width and Height of m_ArtDerVerblechungSize, so "Length"
    ''' maps to SizeF.Height.
    ''' </summary>
    Private Const CONST_ArtDerVerblechungWidth As String = "ArtDerVerblechungWidth"
    Private Const CONST_ArtDerVerblechungLength As String = "ArtDerVerblechungLength"
    Private Const CONST_ModulIDs As String = "ModulIDs"
    Private Const CONST_ModulID As String = "ModulID"

    Private m_positionInCM As PointF

    Private m_ArtDerVerblechungSize As SizeF
    Private m_ArtDerVerblechung As ArtDerVerblechung
    Private m_ModulIDs As List(Of Integer)

#Region "IXMLSerializable"

    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty root element is consumed and leaves every field unchanged. Otherwise the loop runs
    ''' until the root's end tag, so the order of the child elements does not matter.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            Dim rootName As String = p_reader.LocalName

            p_reader.ReadStartElement(rootName)

            While Not (p_reader.LocalName = rootName And p_reader.NodeType = XmlNodeType.EndElement)
                ' Child elements go to ReadXmlSelect, and any it does not claim are skipped whole.
                ' Other nodes, such as whitespace, are stepped over with Read. If the stream ends
                ' early, the method returns without reading an end element.
                If p_reader.NodeType = XmlNodeType.Element Then
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.ReadElementString()
                    End If
                Else
                    If Not p_reader.Read() Then
                        Return
                    End If
                End If
            End While

            p_reader.ReadEndElement()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when this class consumed the element. Names it does not know are handled by the
    ''' base class's ReadXmlSelect.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim po_localName As String = p_reader.LocalName

        Select Case po_localName
            Case CONST_ArtDerVerblechungWidth
                Me.m_ArtDerVerblechungSize.Width = XmlConvert.ToSingle(p_reader.ReadElementString)
            Case CONST_ArtDerVerblechungLength
                Me.m_ArtDerVerblechungSize.Height = XmlConvert.ToSingle(p_reader.ReadElementString)
            Case "ArtDerVerblechung"
                ' The value is parsed by enum member name, matching the name that WriteXml writes.
                Me.m_ArtDerVerblechung = CType([Enum].Parse(GetType(ArtDerVerblechung), p_reader.ReadElementString), ArtDerVerblechung)
            Case CONST_ModulIDs
                ' Any IDs already held are replaced by a new list, so the IDs read from the file
                ' are not merged with earlier ones.
                Me.ModulIDs = New List(Of Integer)()
                p_reader.ReadStartElement(CONST_ModulIDs)
                While Not (p_reader.LocalName = CONST_ModulIDs Or p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        Select Case p_reader.LocalName
                            Case CONST_ModulID
                                Me.ModulIDs.Add(XmlConvert.ToInt32(p_reader.ReadElementString()))
                            Case Else
                                p_reader.ReadElementString()
                        End Select
                    Else
                        If Not p_reader.Read() Then
                            Return MyBase.ReadXmlSelect(p_reader)
                        End If
                    End If
                End While
                If p_reader.LocalName = CONST_ModulIDs Then
                    p_reader.ReadEndElement()
                End If
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' The base class writes first, so its elements come before the cladding fields. Reading still
    ''' works because elements are matched by name and not by position.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
        p_writer.WriteElementString(CONST_ArtDerVerblechungWidth, XmlConvert.ToString(Me.VerblechungSize_cm.Width))
        p_writer.WriteElementString(CONST_ArtDerVerblechungLength, XmlConvert.ToString(Me.VerblechungSize_cm.Height))
        p_writer.WriteElementString("ArtDerVerblechung", Galnelio.Helper.Enum.getEnumName(GetType(ArtDerVerblechung), Me.m_ArtDerVerblechung))
        ' The ModulIDs getter creates an empty list when none exists. Because of that, an item
        ' with no modules writes an empty ModulIDs element.
        If Not Me.ModulIDs Is Nothing Then
            p_writer.WriteStartElement(CONST_ModulIDs)
            For i = 0 To Me.ModulIDs.Count - 1
                p_writer.WriteElementString(CONST_ModulID, XmlConvert.ToString(Me.ModulIDs(i)))
            Next
            p_writer.WriteEndElement()
        End If

    End Sub

#End Region

    Public Overloads Property PositionInCM As PointF
        Get
            Return Me.m_positionInCM
        End Get
        Set(value As PointF)
            Me.m_positionInCM = value
        End Set
    End Property

    Public Overloads Property VerblechungSize_cm As SizeF
        Get
            Return Me.m_ArtDerVerblechungSize
        End Get
        Set(value As SizeF)
            Me.m_ArtDerVerblechungSize = value
        End Set
    End Property

    Public Property ArtDerVerblechung As ArtDerVerblechung
        Get
            Return Me.m_ArtDerVerblechung
        End Get
        Set(value As ArtDerVerblechung)
            Me.m_ArtDerVerblechung = value
        End Set
    End Property

    ''' <summary>
    ''' The longer side of getAbmessungen_mm, converted from millimetres to metres. For example, 800
    ''' x 2500 mm gives a length of 2.5.
    ''' </summary>
    Public ReadOnly Property VerblechungLaenge_m As Decimal
        Get
            Dim ret As New Decimal(Math.Max(Me.getAbmessungen_mm.Height, Me.getAbmessungen_mm.Width) * 0.001)
            Return ret
        End Get
    End Property
    ''' <summary>
    ''' The shorter side, converted the same way. The 800 x 2500 mm example gives a width of 0.8.
    ''' </summary>
    Public ReadOnly Property VerblechungBreite_m As Decimal
        Get
            Dim ret As New Decimal(Math.Min(Me.getAbmessungen_mm.Height, Me.getAbmessungen_mm.Width) * 0.001)
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets list of moduls this object is for.
    ''' </summary>
    ''' <value>
    ''' The list of moduls this object is for.
    ''' </value>
    Public Shadows Property ModulIDs() As List(Of Integer)
        Get
            If Me.m_ModulIDs Is Nothing Then
                Me.m_ModulIDs = New List(Of Integer)()
            End If
            Return Me.m_ModulIDs
        End Get
        Set(value As List(Of Integer))
            Me.m_ModulIDs = value
        End Set
    End Property


#Region "Construct"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copy of p_Verblechung with its own list of module IDs.
    ''' </summary>
    Public Sub New(ByVal p_Verblechung As Verblechung)
        MyBase.New(p_Verblechung)
        m_positionInCM = p_Verblechung.m_positionInCM
        m_ArtDerVerblechungSize = p_Verblechung.m_ArtDerVerblechungSize
        m_ArtDerVerblechung = p_Verblechung.m_ArtDerVerblechung
        If p_Verblechung.m_ModulIDs IsNot Nothing Then m_ModulIDs = New List(Of Integer)(p_Verblechung.m_ModulIDs)
    End Sub

    ''' <summary>
    ''' The position and size are rebuilt from their components. The IDs are appended to a new list,
    ''' so the caller's list is not shared. p_ModulIDS must not be Nothing, because AddRange rejects
    ''' a null collection.
    ''' </summary>
    Public Sub New(p_item As Item, ByVal p_positionInCM As PointF, ByVal p_BuegelSize As SizeF, ByVal p_ArtDerVerblechung As ArtDerVerblechung, ByVal p_ModulIDS As List(Of Integer))
        MyBase.New(p_item)
        Me.PositionInCM = New PointF(p_positionInCM.X, p_positionInCM.Y)
        Me.VerblechungSize_cm = New SizeF(p_BuegelSize)
        Me.ArtDerVerblechung = p_ArtDerVerblechung
        Me.ModulIDs.AddRange(p_ModulIDS)
    End Sub

#End Region

    Public Overloads Overrides Function Equals(p_Obj As Object) As Boolean
        Return Verblechung.Equals(Me, p_Obj)
    End Function

    ''' <summary>
    ''' Item.Equals is checked first. When both objects are Verblechung, equality also needs the
    ''' same position, size and kind, and the module IDs are not compared. In every other case, the
    ''' result depends on Item.Equals alone.
    ''' </summary>
    Public Overloads Shared Function Equals(objA As Object, objB As Object) As Boolean
        If Not Item.Equals(objA, objB) Then Return False
        If (TypeOf objA Is Verblechung AndAlso TypeOf objB Is Verblechung) Then
            Dim _Verblechung1 As Verblechung = objA
            Dim _verblechung2 As Verblechung = objB
            If Not _Verblechung1.PositionInCM.Equals(_verblechung2.PositionInCM) Then Return False
            If Not _Verblechung1.VerblechungSize_cm.Equals(_verblechung2.VerblechungSize_cm) Then Return False
            If _Verblechung1.ArtDerVerblechung <> _verblechung2.ArtDerVerblechung Then Return False
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Both operators use the shared two-argument Equals, so they agree with the instance Equals.
    ''' </summary>
    Public Shared Operator =(p_objA As Verblechung, p_objB As Verblechung) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(p_objA As Verblechung, p_objB As Verblechung) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

    Public Overrides Function Clone() As Object
        Return New Verblechung(Me)
    End Function


End Class
End Namespace
