' Holds an ordered list of option strings and lets XmlSerializer read and write it as child
' elements of one wrapper element. WriteXml emits elements named Option1, Option2 and so on, and
' ReadXml appends the text of each child element in document order, so a written list reads back
' in the same order. The List property creates the backing list on demand. Copy and CopyTo pass
' the object-to-object copying to ModPVscout helpers. The shared Equals compares two instances
' item by item.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema

Namespace Galnelio
''' --------------------------------------------------
''' <summary>
''' <para>These class is usefull if you want use abwicklung (item for choose one element) in your class</para>
''' </summary>
''' <example>
'''  <code lang="vbnet">
'''        Dim ABW As New Galnelio.Abwicklung()
'''        </code>
''' </example>
'''---------------------------------------------------
Public Class Abwicklung
    Implements IXmlSerializable

#Region "attributes"

    ''' <summary>
    ''' Stays Nothing until the List getter or ReadXml first needs it.
    ''' </summary>
    Private m_List As List(Of String)

#End Region

#Region "properties"

    Public Property List() As List(Of String)
        Get
            ' Creating the list on first read means callers of List never receive Nothing, even
            ' after the setter was given Nothing.
            If Me.m_List Is Nothing Then
                m_List = New List(Of String)
            End If
            Return m_List
        End Get
        Set(ByVal value As List(Of String))
            m_List = value
        End Set
    End Property

#End Region

#Region "methods"

    'methods

    ''' --------------------------------------------------
    ''' <summary>
    ''' <para>Copy this instance to new instance.</para>
    ''' </summary>
    ''' <returns>Return new instance of this instance</returns>
    '''---------------------------------------------------
    Public Overridable Function Copy() As Abwicklung
        If Me Is Nothing Then Return Nothing
        Dim temp As New Abwicklung()
        ' False selects the full CopySpezial path rather than the base-only CopySpezial2 path.
        Me.CopyTo(CObj(temp), False)
        Return temp
    End Function


    ''' --------------------------------------------------
    ''' <summary>
    ''' <para>Copy instance content to exixting instance</para>
    ''' </summary>
    ''' <param name="p_Abwicklung">Exixting instance for copy content</param>
    ''' <param name="onlyBaseClass">method to copy only base content? (true/false)</param>
    '''---------------------------------------------------
    Public Overridable Sub CopyTo(ByRef p_Abwicklung As Object, ByVal onlyBaseClass As Boolean)
        'Call the clone method of the type.
        If Not onlyBaseClass Then
            ' p_Abwicklung is ByRef, so the helper may assign a different object to the caller's
            ' variable.
            Dim objThis As Object = Me
            ModPVscout.CopySpezial(objThis, p_Abwicklung, onlyBaseClass, Nothing)
        Else
            Dim objThis As Object = Me
            ModPVscout.CopySpezial2(objThis, p_Abwicklung, onlyBaseClass)
        End If

    End Sub

#End Region

#Region "constructors"

    'constructors
    ''' --------------------------------------------------
    ''' <summary>
    ''' <para>Creating instance.</para>
    ''' </summary>
    '''---------------------------------------------------
    Public Sub New()
        MyBase.New()

        ' Runs after the base constructor, so the helper sees a fully created instance.
        ModPVscout.eigenschaftenStandardWerte(Of Abwicklung)(Me)
    End Sub

#End Region

#Region "shared methods"

    'shared methods
    Public Shared Function Equals(ByVal objA As Abwicklung, ByVal objB As Abwicklung) As Boolean

        ' Null cases are settled first; two Nothing arguments count as equal.
        If Not objA Is Nothing And objB Is Nothing Then
            Return False
        ElseIf objA Is Nothing And Not objB Is Nothing Then
            Return False
        ElseIf objA Is Nothing And objB Is Nothing Then
            Return True
        ElseIf Not objA Is Nothing And Not objB Is Nothing Then
            If Not (objA.List Is Nothing) And objB.List Is Nothing Then
                Return False
            ElseIf objA.List Is Nothing And Not objB.List Is Nothing Then
                Return False
            ElseIf objA.List Is Nothing And objB.List Is Nothing Then
                Return True
            ElseIf Not (objA.List Is Nothing) And Not objB.List Is Nothing Then
                ' Lists must match in length and then at each index, using case-sensitive string
                ' Equals; for example {"a","b"} against {"a","B"} passes the count check and fails
                ' at index 1.
                If objA.List.Count <> objB.List.Count Then Return False
                For i As Integer = 0 To objA.List.Count - 1 Step 1
                    If Not objA.List(i).Equals(objB.List(i)) Then Return False
                Next
            End If
        End If
        Return True
    End Function

#End Region

    Public Overridable Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema

        ' Returning Nothing is the usual answer for IXmlSerializable.GetSchema.
        Return Nothing

    End Function

    ''' --------------------------------------------------
    ''' <summary>
    ''' <para>Read XML to instance</para>
    ''' </summary>
    ''' <param name="reader"></param>
    '''---------------------------------------------------
    Public Overridable Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml

        Try
            Dim name As String
            ' A self-closing wrapper such as <X/> is consumed and adds no items.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            name = reader.LocalName
            reader.ReadStartElement(name)
            ' Loops until the closing tag of the wrapper whose name was saved above.
            Do Until reader.LocalName = name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    If Me.m_List Is Nothing Then
                        Me.m_List = New List(Of String)()
                    End If
                    ' The child's name is ignored and its text is appended to any existing items,
                    ' so reading into a filled instance adds to it rather than replacing it.
                    Me.m_List.Add(reader.ReadElementString())
                Else
                    ' Non-element nodes such as whitespace are skipped; if the stream ends first,
                    ' the method returns without reading an end tag.
                    If Not reader.Read() Then
                        Return
                    End If
                End If
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            ' Errors are written to the console and not rethrown, so the caller gets no exception
            ' and keeps whatever items were read before the error.
            System.Console.WriteLine("ERROR: " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub

    ''' --------------------------------------------------
    ''' <summary>
    ''' <para>Write instance to xml</para>
    ''' </summary>
    ''' <param name="writer"></param>
    '''---------------------------------------------------
    Public Overridable Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml

        Dim i = 1
        For Each Item As String In Me.m_List

            ' Numbering starts at 1, so three items become Option1, Option2 and Option3.
            writer.WriteElementString("Option" & i, Item)
            i += 1
        Next

    End Sub

End Class
End Namespace
