' Holds how one list view is sorted: its name, the sorted column index and the direction. It can
' be turned into a comparer, flipped between directions, copied, compared by value and written to
' or read from XML as three attributes on one element. The two delegate types let other code fetch
' a sorting by full name and save one back.
Option Explicit On
Option Strict On

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Helper

Namespace Galnelio.Controls

    ''' <summary>
    ''' Class to Serializable the Sorting of Listview 
    ''' </summary>
    Public Class ListViewSorting
        Implements System.Xml.Serialization.IXmlSerializable, IEquatable(Of ListViewSorting)

        ''' <summary>
        ''' Set together with the other two fields by either constructor; all three take part in
        ''' equality, copying and XML.
        ''' </summary>
        Private m_NameListView As String
        Private m_ColumnIndex As Integer
        Private m_ascending As Boolean

        Public Property NameListView() As String
            Get
                Return Me.m_NameListView
            End Get
            Set(ByVal value As String)
                Me.m_NameListView = value
            End Set
        End Property

        Public Property ColumnIndex() As Integer
            Get
                Return Me.m_ColumnIndex
            End Get
            Set(ByVal value As Integer)
                Me.m_ColumnIndex = value
            End Set
        End Property

        Public Property Ascending() As Boolean
            Get
                Return Me.m_ascending
            End Get
            Set(ByVal value As Boolean)
                Me.m_ascending = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            Me.m_NameListView = String.Empty
            Me.m_ColumnIndex = 0
            ' A new instance with no arguments sorts ascending, while ReadXml hands False to its
            ' helper when the ascending attribute is read.
            Me.m_ascending = True
        End Sub

        Public Sub New(ByVal p_NameListView As String, ByVal p_ColumnIndex As Integer, ByVal p_ascending As Boolean)
            MyBase.New()
            Me.m_NameListView = p_NameListView
            Me.m_ColumnIndex = p_ColumnIndex
            Me.m_ascending = p_ascending
        End Sub


        ''' <summary>
        ''' The comparer gets the column and direction as they are at this call, so a later toogle
        ''' or ColumnIndex change needs a fresh comparer.
        ''' </summary>
        Public Function createIComparer() As IComparer
            Return New Helper.Compare.ListViewItemComparer(Me.m_ColumnIndex, Me.m_ascending)
        End Function

        ''' <summary>
        ''' Flips only the direction, so calling it twice brings back the starting state; True
        ''' becomes False and back to True.
        ''' </summary>
        Public Sub toogle()
            Me.m_ascending = Not Me.m_ascending
        End Sub


#Region "IXmlSerializable Member"
        Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Attributes are read only when the element has any; otherwise the fields keep their
        ''' current values.
        ''' </summary>
        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            If reader.HasAttributes Then
                Me.NameListView = reader.GetAttribute(My.Resources.XML_NAME_LISTVIEW)
                Me.ColumnIndex = Galnelio.Helper.XML.XMLStringToInt32(reader.GetAttribute(My.Resources.XML_COLUMN_INDEX), 0)
                Me.Ascending = Galnelio.Helper.XML.XMLStringToBoolean(reader.GetAttribute(My.Resources.XML_ASCENDING), False)
            End If
            ' Called whether or not attributes were present, so the reader always moves past this
            ' element and the caller's deserialization can go on with the next node.
            reader.ReadElementString()
        End Sub

        ''' <summary>
        ''' The serializer has already opened the element, so only the attributes are written here;
        ''' XmlConvert gives culture-independent text such as "true" or "false".
        ''' </summary>
        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            If True Then
                writer.WriteAttributeString(My.Resources.XML_NAME_LISTVIEW, Me.NameListView)
                writer.WriteAttributeString(My.Resources.XML_COLUMN_INDEX, XmlConvert.ToString(Me.ColumnIndex))
                writer.WriteAttributeString(My.Resources.XML_ASCENDING, XmlConvert.ToString(Me.Ascending))
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Returns a separate instance, so toggling the copy leaves this one unchanged.
        ''' </summary>
        Public Function Copy() As ListViewSorting
            Return New ListViewSorting(Me.NameListView, Me.ColumnIndex, Me.Ascending)
        End Function

#Region "Operator Overload Equals, == and NOT ="
        Public Overloads Function Equals(ByVal p_obj As ListViewSorting) As Boolean Implements System.IEquatable(Of ListViewSorting).Equals
            Return ListViewSorting.Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Two Nothing values count as equal and one Nothing against an instance as unequal;
        ''' otherwise name, column and direction must all match, so ("a", 2, True) and ("a", 2,
        ''' False) differ.
        ''' </summary>
        Public Overloads Shared Function [Equals](ByVal p_objA As ListViewSorting, ByVal p_objB As ListViewSorting) As Boolean
            If (p_objA Is Nothing) And (p_objB Is Nothing) Then
                Return True
            ElseIf ((p_objA Is Nothing) And (Not p_objB Is Nothing)) Then
                Return False
            ElseIf ((Not p_objA Is Nothing) And (p_objB Is Nothing)) Then
                Return False
            Else
                ' The shared String.Equals compares by value and accepts Nothing on either side.
                If String.Equals(p_objA.m_NameListView, p_objB.m_NameListView) Then
                    If Object.Equals(p_objA.m_ColumnIndex, p_objB.m_ColumnIndex) Then
                        If Object.Equals(p_objA.m_ascending, p_objB.m_ascending) Then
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
            End If
        End Function

        ''' <summary>
        ''' Both operators go through the shared Equals, so comparing with Nothing needs no separate
        ''' check.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As ListViewSorting, ByVal p_objB As ListViewSorting) As Boolean
            Return ListViewSorting.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As ListViewSorting, ByVal p_objB As ListViewSorting) As Boolean
            Return Not ListViewSorting.Equals(p_objA, p_objB)
        End Operator
#End Region


        Public Delegate Function delegateGetListViewSorting(ByVal p_fullName As String) As ListViewSorting
        Public Delegate Sub delegateSaveListViewSorting(ByVal p_Sorting As ListViewSorting)

    End Class

End Namespace
