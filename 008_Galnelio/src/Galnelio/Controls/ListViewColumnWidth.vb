' Holds one list view column's current and default width, tagged with the list view name and
' column index, and round-trips these four values as XML attributes on a single element. ReadXml
' fills the fields from attributes and then consumes the element, while WriteXml writes only those
' attributes. Value equality compares all four fields and drives both the Equals overloads and the
' = and <> operators.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Controls
    Public Class ListViewColumnWidth
        Implements IXmlSerializable, IEquatable(Of ListViewColumnWidth)

        Public Delegate Function delegateGetListViewColumnWidth(p_fullName As String, p_ColumnIndex As Integer) As ListViewColumnWidth
        Public Delegate Sub delegateSaveListViewColumnWidth(p_ListViewColumnWidth As ListViewColumnWidth)

        Private m_NameListView As String
        Private m_ColumnIndex As Integer
        Private m_Width As Integer
        Private m_DefaultWidth As Integer

#Region "IXmlSerializable"

        Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing 'Not used
        End Function

        Public Overridable Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' An element with no attributes leaves every field at its prior value, such as the
            ' empty name, index 0 and widths of -1 set by the parameterless constructor.
            ' GetAttribute returns Nothing for a missing attribute, so the name can become Nothing
            ' here.
            If reader.HasAttributes Then
                m_NameListView = reader.GetAttribute("NameListView")
                m_ColumnIndex = Galnelio.Helper.XML.XMLStringToInt32(reader.GetAttribute("ColumnIndex"), 0)
                m_Width = Galnelio.Helper.XML.XMLStringToInt32(reader.GetAttribute("Width"), 0)
                m_DefaultWidth = Galnelio.Helper.XML.XMLStringToInt32(reader.GetAttribute("DefaultWidth"), 0)
            End If
            ' Consumes the element and moves the reader past it, so the surrounding deserializer
            ' continues at the next node. ReadElementString throws if the element has child
            ' elements.
            reader.ReadElementString()
        End Sub

        ''' <summary>
        ''' The writer is already inside the element when this runs, so only attributes are written
        ''' and the element stays empty. This is the form ReadXml expects.
        ''' </summary>
        Public Overridable Overloads Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteAttributeString("NameListView", m_NameListView)
            writer.WriteAttributeString("ColumnIndex", XmlConvert.ToString(m_ColumnIndex))
            writer.WriteAttributeString("Width", XmlConvert.ToString(m_Width))
            writer.WriteAttributeString("DefaultWidth", XmlConvert.ToString(m_DefaultWidth))
        End Sub

#End Region

        Public Function Copy() As ListViewColumnWidth
            ' DefaultWidth is copied as it is, including -1, so the copy is Equal to its source.
            Dim copyResult As New ListViewColumnWidth(m_NameListView, m_ColumnIndex, m_Width, m_DefaultWidth)
            copyResult.m_DefaultWidth = m_DefaultWidth
            Return copyResult
        End Function

#Region "IEquatable(Of ListViewColumnWidth)"

        ' Implement IEquatable(Of ListViewColumnWidth)
        Public Overloads Function Equals(p_obj As ListViewColumnWidth) As Boolean Implements System.IEquatable(Of ListViewColumnWidth).Equals
            Return ListViewColumnWidth.Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(p_objA As ListViewColumnWidth, p_objB As ListViewColumnWidth) As Boolean
            ' Two Nothing values count as equal, and exactly one Nothing counts as unequal.
            If p_objA Is Nothing Or p_objB Is Nothing Then
                Return p_objA Is Nothing And p_objB Is Nothing
            Else
                ' String.Equals treats Nothing and an empty string as different. A deserialized
                ' record that lacks NameListView is therefore not equal to one built with New().
                Return p_objA.m_ColumnIndex = p_objB.m_ColumnIndex _
                    AndAlso p_objA.m_DefaultWidth = p_objB.m_DefaultWidth _
                     AndAlso String.Equals(p_objA.m_NameListView, p_objB.m_NameListView) _
                      AndAlso p_objA.m_Width = p_objB.m_Width

            End If
        End Function

        Public Overloads Shared Operator =(p_objA As ListViewColumnWidth, p_objB As ListViewColumnWidth) As Boolean
            Return ListViewColumnWidth.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(p_objA As ListViewColumnWidth, p_objB As ListViewColumnWidth) As Boolean
            Return Not ListViewColumnWidth.Equals(p_objA, p_objB)
        End Operator

#End Region

        Public Sub New()
            m_NameListView = String.Empty
            ' Nothing assigned to an Integer is 0.
            m_ColumnIndex = Nothing
            m_Width = -1
            m_DefaultWidth = -1
        End Sub

        ''' <summary>
        ''' DefaultWidth starts as p_Width and is replaced only when another value is given.
        ''' New("lv", 2, 120) yields DefaultWidth 120, and New("lv", 2, 120, 80) yields 80. An
        ''' explicit -1 cannot be stored this way, because it falls back to the width.
        ''' </summary>
        Public Sub New(p_NameListView As String, p_ColumnIndex As Integer, p_Width As Integer, Optional p_DefaultWidth As Integer = -1)
            m_DefaultWidth = p_Width
            m_NameListView = p_NameListView
            m_ColumnIndex = p_ColumnIndex
            m_Width = p_Width
            If p_DefaultWidth <> -1 Then m_DefaultWidth = p_DefaultWidth
        End Sub

#Region "Properties"
        Public Property NameListView() As String
            Get
                Return m_NameListView
            End Get
            Set(ByVal value As String)
                m_NameListView = value
            End Set
        End Property

        Public Property ColumnIndex() As Integer
            Get
                Return m_ColumnIndex
            End Get
            Set(ByVal value As Integer)
                m_ColumnIndex = value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return m_Width
            End Get
            Set(ByVal value As Integer)
                m_Width = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning through this setter is the only public way to store a default of -1 alongside
        ''' a real width.
        ''' </summary>
        Public Property DefaultWidth() As Integer
            Get
                Return m_DefaultWidth
            End Get
            Set(ByVal value As Integer)
                m_DefaultWidth = value
            End Set
        End Property
#End Region

    End Class
End Namespace
