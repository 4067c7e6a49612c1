' Holds three lists (module IDs, strand indices and strand colors) and moves them to and from XML
' through IXmlSerializable, one child element per list, using element names from
' Sprache.XmlDachzeichnung and the Helper.XML list routines. Nothing ties the three list lengths
' together; each is checked, copied and compared on its own. The lists start as Nothing and are
' created on the first Add call. Equals and the = and <> operators compare the lists element by
' element, and Copy builds a copy that owns its own lists.
Namespace Data
Public Class Strangverschaltung
    Implements Xml.Serialization.IXmlSerializable

#Region "Felder"
    ''' <summary>
    ''' Each of the three lists stays Nothing until an Add method, a property setter or ReadXml
    ''' assigns it, so every reader of these fields checks for Nothing first.
    ''' </summary>
    Private m_ModulID As List(Of Integer)
    Private m_StrangID As List(Of Integer)
    Private m_StrangFarbe As List(Of Drawing.Color)
#End Region

#Region "IXMLSerializable"
    Public Function GetSchema() As Xml.Schema.XmlSchema Implements Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function
    ''' <summary>
    ''' An empty root element is consumed and leaves the lists unchanged. Lists whose element is
    ''' missing from the XML also keep their current values, and unknown child elements are skipped.
    ''' </summary>
    Public Sub ReadXml(reader As Xml.XmlReader) Implements Xml.Serialization.IXmlSerializable.ReadXml
        Dim rootName As String
        Dim mainName As String
        Try
            If (reader.IsEmptyElement) Then
                reader.ReadElementString()
                Exit Sub
            End If
            rootName = reader.LocalName
            reader.ReadStartElement(rootName)
            Do Until reader.LocalName = rootName And reader.NodeType = Xml.XmlNodeType.EndElement
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    mainName = reader.LocalName
                    ' Element names come from Sprache.XmlDachzeichnung, so reading only matches files
                    ' written with the same element names.
                    If (mainName = Sprache.XmlDachzeichnung.StrangverschaltungModulID) Then
                        ' The two Read calls move past the wrapper's start element and the next
                        ' node, so the list reader starts where it expects. The layout must match
                        ' what WriteListToXML writes inside the same wrapper.
                        reader.Read()
                        reader.Read()
                        m_ModulID = Helper.XML.ReadListFromXML(Of Integer)(reader)
                    ElseIf (mainName = Sprache.XmlDachzeichnung.StrangverschaltungStrangIndex) Then
                        reader.Read()
                        reader.Read()
                        m_StrangID = Helper.XML.ReadListFromXML(Of Integer)(reader)
                    ElseIf (mainName = Sprache.XmlDachzeichnung.StrangverschaltungStrangFarbe) Then
                        reader.Read()
                        reader.Read()
                        m_StrangFarbe = Helper.XML.ReadListFromXML(Of Drawing.Color)(reader)
                    Else
                        reader.Skip()
                    End If
                ElseIf (reader.Read() = False) Then
                    Exit Sub
                End If
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            Throw

        End Try
    End Sub
    ''' <summary>
    ''' Only the child elements are written, because the caller of an IXmlSerializable writes the
    ''' outer element. A list that is Nothing or empty is left out entirely, so an empty list comes
    ''' back as Nothing after a round trip into a new object.
    ''' </summary>
    Public Sub WriteXml(writer As Xml.XmlWriter) Implements Xml.Serialization.IXmlSerializable.WriteXml
        If (Me.m_ModulID IsNot Nothing AndAlso Me.m_ModulID.Count > 0) Then
            writer.WriteStartElement(Sprache.XmlDachzeichnung.StrangverschaltungModulID)
            Helper.XML.WriteListToXML(Of Integer)(writer, Me.m_ModulID)
            writer.WriteEndElement()
        End If
        If (Me.m_StrangID IsNot Nothing AndAlso Me.m_StrangID.Count > 0) Then
            writer.WriteStartElement(Sprache.XmlDachzeichnung.StrangverschaltungStrangIndex)
            Helper.XML.WriteListToXML(Of Integer)(writer, Me.m_StrangID)
            writer.WriteEndElement()
        End If
        If (Me.m_StrangFarbe IsNot Nothing AndAlso Me.m_StrangFarbe.Count > 0) Then
            writer.WriteStartElement(Sprache.XmlDachzeichnung.StrangverschaltungStrangFarbe)
            Helper.XML.WriteListToXML(Of Drawing.Color)(writer, Me.m_StrangFarbe)
            writer.WriteEndElement()
        End If
    End Sub
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' The getters and setters hand over the list reference itself, so a caller that changes the
    ''' returned list changes this object's state.
    ''' </summary>
    Public Property ModulID As List(Of Integer)
        Set(value As List(Of Integer))
            Me.m_ModulID = value
        End Set
        Get
            Return Me.m_ModulID
        End Get
    End Property
    Public Property StrangIndex As List(Of Integer)
        Set(value As List(Of Integer))
            Me.m_StrangID = value
        End Set
        Get
            Return Me.m_StrangID
        End Get
    End Property
    Public Property StrangFarbe As List(Of Drawing.Color)
        Set(value As List(Of Drawing.Color))
            Me.m_StrangFarbe = value
        End Set
        Get
            Return Me.m_StrangFarbe
        End Get
    End Property
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Gleichheitsoperator"
    ''' <summary>
    ''' Hides the inherited Shared Object.Equals for this type. Two Nothing arguments are equal. For
    ''' each list, Nothing on one side and a list on the other gives False, even when that list is
    ''' empty: a ModulID of {} against Nothing is unequal. Two lists match only with the same count
    ''' and the same values in the same order.
    ''' </summary>
    Public Shared Shadows Function Equals(objA As Strangverschaltung, objB As Strangverschaltung) As Boolean
        Dim i As Integer
        Dim j As Integer
        If ((objA Is Nothing And objB IsNot Nothing) OrElse _
            (objA IsNot Nothing And objB Is Nothing)) Then
            Return False
        ElseIf (objA Is Nothing And objB Is Nothing) Then
            Return True
        End If
        If ((objA.m_ModulID Is Nothing And objB.m_ModulID IsNot Nothing) OrElse _
            (objA.m_ModulID IsNot Nothing And objB.m_ModulID Is Nothing)) Then
            Return False
        End If
        If ((objA.m_StrangID Is Nothing And objB.m_StrangID IsNot Nothing) OrElse _
            (objA.m_StrangID IsNot Nothing And objB.m_StrangID Is Nothing)) Then
            Return False
        End If
        If ((objA.m_StrangFarbe Is Nothing And objB.m_StrangFarbe IsNot Nothing) OrElse _
            (objA.m_StrangFarbe IsNot Nothing And objB.m_StrangFarbe Is Nothing)) Then
            Return False
        End If
        If (objA.m_ModulID IsNot Nothing And objB.m_ModulID IsNot Nothing) Then
            If (objA.m_ModulID.Count() <> objB.m_ModulID.Count()) Then
                Return False
            End If
            For i = 0 To objA.m_ModulID.Count - 1
                If (objA.m_ModulID(i) <> objB.m_ModulID(i)) Then
                    Return False
                End If
            Next
        End If
        If (objA.m_StrangID IsNot Nothing And objB.m_StrangID IsNot Nothing) Then
            If (objA.m_StrangID.Count() <> objB.m_StrangID.Count()) Then
                Return False
            End If
            For i = 0 To objA.m_StrangID.Count - 1
                If (objA.m_StrangID(i) <> objB.m_StrangID(i)) Then
                    Return False
                End If
            Next
        End If
        If (objA.m_StrangFarbe IsNot Nothing And objB.m_StrangFarbe IsNot Nothing) Then
            If (objA.m_StrangFarbe.Count() <> objB.m_StrangFarbe.Count()) Then
                Return False
            End If
            For j = 0 To objA.m_StrangFarbe.Count - 1
                ' Drawing.Color equality also looks at how the color was created, so Color.Red and
                ' Color.FromArgb(255, 0, 0) count as different here.
                If (objA.m_StrangFarbe(j) <> objB.m_StrangFarbe(j)) Then
                    Return False
                End If
            Next
        End If
        Return True
    End Function
    ''' <summary>
    ''' Both operators go through the Shared Equals, so Nothing operands are handled without a
    ''' NullReferenceException.
    ''' </summary>
    Public Shared Operator =(objA As Strangverschaltung, objB As Strangverschaltung) As Boolean
        If (Strangverschaltung.Equals(objA, objB)) Then Return True
        Return False
    End Operator
    Public Shared Operator <>(objA As Strangverschaltung, objB As Strangverschaltung) As Boolean
        If (Strangverschaltung.Equals(objA, objB)) Then Return False
        Return True
    End Operator
#End Region

#Region "Methoden"
    ''' <summary>
    ''' The copy gets new lists filled item by item through the Add methods, so later changes to
    ''' either object do not reach the other. A list that is empty on the source stays Nothing on
    ''' the copy, so Equals(original, copy) is False in that case.
    ''' </summary>
    Public Function Copy() As Strangverschaltung
        Dim copy_Item As Strangverschaltung
        copy_Item = New Strangverschaltung()
        If (Me.m_ModulID IsNot Nothing) Then
            For Each item In Me.m_ModulID
                copy_Item.AddModulID(item)
            Next
        End If
        If (Me.m_StrangID IsNot Nothing) Then
            For Each item In Me.m_StrangID
                copy_Item.AddStrangIndex(item)
            Next
        End If
        If (Me.m_StrangFarbe IsNot Nothing) Then
            For Each item In Me.m_StrangFarbe
                copy_Item.AddStrangFarbe(item)
            Next
        End If
        Return copy_Item
    End Function
    ''' <summary>
    ''' Creates the list on first use, so a fresh instance can be filled without setting the
    ''' property first.
    ''' </summary>
    Public Sub AddModulID(p_ModulID As Integer)
        If (Me.m_ModulID Is Nothing) Then Me.m_ModulID = New List(Of Integer)
        Me.m_ModulID.Add(p_ModulID)
    End Sub
    Public Sub AddStrangIndex(p_StrangIndex As Integer)
        If (Me.m_StrangID Is Nothing) Then Me.m_StrangID = New List(Of Integer)
        Me.m_StrangID.Add(p_StrangIndex)
    End Sub
    Public Sub AddStrangFarbe(p_StrangFarbe As Drawing.Color)
        If (Me.m_StrangFarbe Is Nothing) Then Me.m_StrangFarbe = New List(Of Drawing.Color)
        Me.m_StrangFarbe.Add(p_StrangFarbe)
    End Sub
    ''' <summary>
    ''' Returns -1 when there is no list or it is empty. Otherwise the argument is used as a direct
    ''' position: with {7, 9}, GetModulID(1) gives 9 and GetModulID(2) throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function GetModulID(p_ModulIndex As Integer) As Integer
        If (Me.m_ModulID Is Nothing OrElse Me.m_ModulID.Count() = 0) Then
            Return -1
        Else
            Return Me.m_ModulID(p_ModulIndex)
        End If
    End Function
    ''' <summary>
    ''' Same rule as GetModulID: -1 for a missing or empty list, otherwise a direct position lookup
    ''' that throws when the position is out of range.
    ''' </summary>
    Public Function GetStrangIndex(p_StrangIndex As Integer) As Integer
        If (Me.m_StrangID Is Nothing OrElse Me.m_StrangID.Count() = 0) Then
            Return -1
        Else
            Return Me.m_StrangID(p_StrangIndex)
        End If
    End Function
    Public Function GetStrangFarbe(p_Strang As Integer) As Drawing.Color
        ' Never assigned, so it holds the default Color structure, which equals Color.Empty. This
        ' is returned when there are no colors.
        Dim def_Color As Drawing.Color
        If (Me.m_StrangFarbe Is Nothing OrElse Me.m_StrangFarbe.Count() = 0) Then
            Return def_Color
        Else
            Return Me.m_StrangFarbe(p_Strang)
        End If
    End Function
#End Region

End Class
End Namespace
