' Keeps an ordered list of Projektverlauf entries and serializes it to and from XML through
' IXmlSerializable. ReadXml consumes a wrapper element and appends one Projektverlauf for each
' matching child. WriteXml writes only the entries and leaves the wrapper to the caller. Every
' method works on the list that the List property creates on first read, and equality compares
' entries pairwise in order.
Imports System.Xml

Namespace Galnelio
Public Class ProjektverlaufListe
    Implements System.Xml.Serialization.IXmlSerializable


#Region "Fields"

    ''' <summary>
    ''' Shared by all instances and only read through CountItemsMax.
    ''' </summary>
    Private Shared m_countMaxItems As Integer = 10

#End Region


#Region "Methods_Serialisierung"

    Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Entries are appended to the existing List rather than replacing it. Any exception is printed
    ''' to the console and swallowed, so a failed read can leave List partly filled and the reader
    ''' in mid-document.
    ''' </summary>
    Public Overridable Overloads Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            Dim elementName As String
            ' An empty wrapper such as <x/> holds no entries, and ReadElementString moves the
            ' reader past it.
            If reader.IsEmptyElement Then
                elementName = reader.ReadElementString
            Else
                ' The wrapper's name is kept so the loop can recognise its own closing tag.
                elementName = reader.LocalName
                reader.ReadStartElement(elementName)
                Do
                    Select Case True
                        Case (reader.LocalName = elementName) And (reader.NodeType = XmlNodeType.EndElement)
                            Exit Do
                        Case (reader.NodeType = XmlNodeType.Element)
                            Select Case reader.LocalName
                                Case CnXmlNode.Projektverlauf
                                    Dim obj As New Projektverlauf
                                    obj.ReadXml(reader)
                                    Me.List.Add(obj)
                                Case Else
                                    ' Unknown child elements are read as text and discarded so the
                                    ' loop moves on.
                                    reader.ReadElementString()
                            End Select
                        Case Else
                            ' Whitespace, comments and other non-element nodes are stepped over.
                            ' At the end of input the sub returns without reading the end element.
                            If Not reader.Read() Then Exit Sub
                    End Select

                Loop Until False
                ' Consumes the wrapper's closing tag, leaving the reader on the node after it.
                reader.ReadEndElement()
            End If
        Catch ex As Exception
            Console.WriteLine("RAHMEN - Load Error: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' No wrapper element is written here; each entry writes its own element.
    ''' </summary>
    Public Overridable Overloads Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim verlauf As Projektverlauf
        For Each verlauf In Me.List
            verlauf.WriteXml(writer)
        Next
    End Sub


#End Region


#Region "Properties"

    Public Shared ReadOnly Property CountItemsMax As Integer
        Get
            Return m_countMaxItems
        End Get
    End Property

    Private m_List As List(Of Projektverlauf)
    Public Property List() As List(Of Projektverlauf)
        Get
            ' Because the list is created lazily, the getter never returns Nothing, even after
            ' Nothing was assigned through the setter.
            If m_List Is Nothing Then
                m_List = New List(Of Projektverlauf)
            End If
            Return m_List
        End Get
        Set(ByVal Value As List(Of Projektverlauf))
            m_List = Value
        End Set
    End Property

#End Region


#Region "Methods_special"

    Public Overridable Overloads Function Copy() As List(Of Projektverlauf)
        If Me Is Nothing Then Return Nothing ' no data to copy
        Dim projektverlaufListeCopy As List(Of Projektverlauf) = New List(Of Projektverlauf)()
        ' With onlyBaseClass False the work goes to CopySpezial, so what ends up in the new list
        ' depends on that method.
        Me.CopyTo(CObj(projektverlaufListeCopy), False)
        Return projektverlaufListeCopy
    End Function

    Public Overridable Overloads Sub CopyTo(ByRef p_projektverlaufListe As Object, ByVal onlyBaseClass As Boolean)
        Dim objThis As Object
        If onlyBaseClass Then
            objThis = Me
            CopySpezial2(objThis, p_projektverlaufListe, onlyBaseClass)
        Else
            objThis = Me
            CopySpezial(objThis, p_projektverlaufListe, onlyBaseClass, Nothing)
        End If
    End Sub

    Sub New()
    End Sub

    ''' <summary>
    ''' The lists are equal only when their counts match and their entries match pairwise in order,
    ''' so [A, B] and [B, A] differ. A Nothing argument gives False.
    ''' </summary>
    Public Overloads Function Equals(you As ProjektverlaufListe) As Boolean
        If you Is Nothing Then Return False
        If Me.List Is Nothing And you.List Is Nothing Then Return True
        If Not Me.List Is Nothing And you.List Is Nothing Then Return False
        If Me.List Is Nothing And Not you.List Is Nothing Then Return False
        If Not Me.List Is Nothing And Not you.List Is Nothing Then
            If Me.List.Count <> you.List.Count Then Return False
            Dim index As Integer = 0
            Dim objectOrig As Projektverlauf
            For Each objectOrig In Me.List
                If Not (objectOrig.Equals(you.List(index))) Then
                    Return False
                End If
                index += 1
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unlike the instance overload, neither argument may be Nothing, because List is read from
    ''' both without a check.
    ''' </summary>
    Public Overloads Shared Function Equals(objA As ProjektverlaufListe, objB As ProjektverlaufListe) As Boolean
        If objA.List Is Nothing And objB.List Is Nothing Then Return True
        If Not objA.List Is Nothing And objB.List Is Nothing Then Return False
        If objA.List Is Nothing And Not objB.List Is Nothing Then Return False
        If Not objA.List Is Nothing And Not objB.List Is Nothing Then
            If objA.List.Count <> objB.List.Count Then Return False
            Dim index As Integer = 0
            Dim objectOrig As Projektverlauf
            For Each objectOrig In objA.List
                If Not Projektverlauf.Equals(objectOrig, objB.List(index)) Then Return False
                index += 1
            Next
        End If
        Return True
    End Function


    ''' <summary>
    ''' Matches on Name and User only, so an entry with the same name and user but other differing
    ''' data still counts as contained. p_obj must not be Nothing.
    ''' </summary>
    Public Overloads Function Contains(p_obj As Projektverlauf) As Boolean
        Dim listObj As Projektverlauf
        For Each listObj In List
            If listObj.Name = p_obj.Name And listObj.User = p_obj.User Then Return True
        Next
        Return False
    End Function

#End Region

End Class
End Namespace
