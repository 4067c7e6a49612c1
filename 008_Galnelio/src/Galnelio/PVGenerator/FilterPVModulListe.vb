' Holds named PV module filters in a string-keyed dictionary and round-trips them through XML.
' setFilter alone fills the dictionary, creating it on first use, and ReadXml calls it once per
' parsed entry. WriteXml walks the same dictionary, wraps each filter in an element that carries
' its name as an attribute, and hands the filter body to FilterPVModule's own ReadXml and
' WriteXml.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.PVGenerator
Public Class FilterPVModulListe
    Implements System.Xml.Serialization.IXmlSerializable

#Region " Declarations "

    ''' <summary>
    ''' Nothing until the first setFilter call and never reset afterwards, so removing every filter
    ''' leaves an empty dictionary. Keys compare case-sensitively.
    ''' </summary>
    Private m_DicPVModule As Dictionary(Of String, FilterPVModule)

#End Region

#Region " Public Methods "

    Public Function GetSchema() As Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function ' GetSchema

    ''' <summary>
    ''' The list element's name is taken from whatever element the reader is on, not fixed. The
    ''' PVModulFilterName attribute of each PVModulFilterName element becomes the key, and loaded
    ''' filters replace same-named ones already present.
    ''' </summary>
    Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Dim strListeName As String
        Dim strFilterName As String = "PVModulFilterName"
        Dim strFilter As String = "FilterPVModul"
        Dim strElementName As String = ""
        Dim strFilterElement As String = ""
        Dim m_Filter As FilterPVModule = Nothing

        ' A self-closing list element has no end tag for the loop to stop at, so it is consumed
        ' and nothing loads.
        If p_reader.IsEmptyElement Then
            p_reader.ReadElementString()
            Return
        End If

        p_reader.MoveToContent()
        strListeName = p_reader.LocalName

        'Lädt die Filter aus der XML Datei
        p_reader.ReadStartElement(strListeName)
        Do While Not (p_reader.LocalName = strListeName _
                      And p_reader.NodeType() = XmlNodeType.EndElement)
            If p_reader.NodeType() = XmlNodeType.Element Then
                If p_reader.LocalName = strFilterName Then
                    strElementName = p_reader.GetAttribute(strFilterName)
                    m_Filter = New FilterPVModule
                    strFilterElement = p_reader.LocalName
                    p_reader.ReadStartElement(strFilterElement)
                    Do While Not (p_reader.LocalName = strFilterElement _
                                  And p_reader.NodeType() = XmlNodeType.EndElement)
                        If p_reader.NodeType() = XmlNodeType.Element Then
                            If p_reader.LocalName = strFilter Then
                                ' FilterPVModule.ReadXml must move the reader past this element,
                                ' otherwise the inner loop meets it again.
                                m_Filter.ReadXml(p_reader)
                            Else
                                p_reader.ReadElementString()
                            End If
                        Else
                            ' At end of input the method returns, and the filter being read is not
                            ' stored.
                            If Not p_reader.Read() Then Return
                        End If
                    Loop
                    ' The inner loop stops on this entry's end tag without consuming it; the outer
                    ' loop's Read then steps past it.
                    setFilter(strElementName, m_Filter)
                Else
                    ' Other elements are stepped into, not skipped, so entries nested one level
                    ' deeper, such as inside the PVModulfilterListe element WriteXml emits, are
                    ' still found.
                    p_reader.Read()
                End If
            Else
                If Not p_reader.Read() Then Return
            End If
        Loop
        p_reader.ReadEndElement()

    End Sub ' ReadXml

    ''' <summary>
    ''' Writes nothing when the dictionary is missing or empty. Entries with a null or empty name or
    ''' a Nothing filter are left out, so {"A": f1, "": f2, "B": Nothing} yields one
    ''' PVModulFilterName element, for A.
    ''' </summary>
    Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim strListeName As String = "PVModulfilterListe"
        Dim strFilterName As String = "PVModulFilterName"
        Dim strFilter As String = "FilterPVModul"

        Dim m_ModulfilterEnum As Dictionary(Of String, FilterPVModule).Enumerator

        If m_DicPVModule IsNot Nothing Then
            If m_DicPVModule.Count > 0 Then
                'Speichert die Filter in die XML Datei
                p_writer.WriteStartElement(strListeName)
                m_ModulfilterEnum = m_DicPVModule.GetEnumerator
                Do While m_ModulfilterEnum.MoveNext
                    If Not String.IsNullOrEmpty(m_ModulfilterEnum.Current.Key) Then
                        If m_ModulfilterEnum.Current.Value IsNot Nothing Then
                            p_writer.WriteStartElement(strFilterName)
                            p_writer.WriteAttributeString(strFilterName, m_ModulfilterEnum.Current.Key)
                            p_writer.WriteStartElement(strFilter)
                            m_ModulfilterEnum.Current.Value.WriteXml(p_writer)
                            p_writer.WriteEndElement()
                            p_writer.WriteEndElement()
                        End If
                    End If
                Loop
                p_writer.WriteEndElement()
            End If
        End If
    End Sub ' WriteXml

#End Region

#Region " Operators "

    ''' <summary>
    ''' Both operators delegate to the shared Equals, so either side may be Nothing.
    ''' </summary>
    Shared Operator =(ByVal p_objA As FilterPVModulListe, _
                      ByVal p_objB As FilterPVModulListe) As Boolean
        Return FilterPVModulListe.Equals(p_objA, p_objB)
    End Operator ' =

    Shared Operator <>(ByVal p_objA As FilterPVModulListe, _
                       ByVal p_objB As FilterPVModulListe) As Boolean
        Return Not FilterPVModulListe.Equals(p_objA, p_objB)
    End Operator ' <>

    Overloads Function Equals(ByVal p_obj As FilterPVModulListe) As Boolean
        Return FilterPVModulListe.Equals(Me, p_obj)
    End Function ' Equals

    ''' <summary>
    ''' Two Nothing lists are equal, and so are two lists whose dictionaries are both Nothing. A
    ''' Nothing dictionary never equals an existing one, even an empty one. Otherwise each key of
    ''' p_objA must map in p_objB to a filter that FilterPVModule's &lt;&gt; does not flag.
    ''' </summary>
    Shared Overloads Function Equals(ByVal p_objA As FilterPVModulListe, _
                                     ByVal p_objB As FilterPVModulListe) As Boolean

        If (CObj(p_objA) Is Nothing) And (CObj(p_objB) Is Nothing) Then
            Return True

        ElseIf (CObj(p_objA) Is Nothing) Or (CObj(p_objB) Is Nothing) Then
            Return False

        Else
            If (p_objA.m_DicPVModule Is Nothing) And (p_objB.m_DicPVModule Is Nothing) Then
                Return True

            ElseIf (p_objA.m_DicPVModule Is Nothing) Or _
                   (p_objB.m_DicPVModule Is Nothing) Then
                Return False

            Else
                ' Equal counts plus every key of A present in B means equal key sets; {x} against
                ' {x, y} fails here, 1 versus 2.
                If p_objA.m_DicPVModule.Count <> p_objB.m_DicPVModule.Count Then Return False

                Dim m_ModulfilterEnum = p_objA.m_DicPVModule.GetEnumerator
                Do While m_ModulfilterEnum.MoveNext
                    If Not p_objB.m_DicPVModule.ContainsKey(m_ModulfilterEnum.Current.Key) Then
                        Return False
                    ElseIf p_objB.m_DicPVModule(m_ModulfilterEnum.Current.Key) <> p_objA.m_DicPVModule(m_ModulfilterEnum.Current.Key) Then
                        Return False
                    End If
                Loop
            End If

        End If

        Return True

    End Function ' Equals

#End Region

    ''' <summary>
    ''' Returns a fresh list, empty when no filters exist, in the dictionary's enumeration order.
    ''' </summary>
    Public Function getNamen() As List(Of String)
        Dim m_Namenliste As New List(Of String)
        If (Not m_DicPVModule Is Nothing) Then
            For Each strFiltername As String In m_DicPVModule.Keys()
                m_Namenliste.Add(strFiltername)
            Next
        End If
        Return m_Namenliste
    End Function ' getNamen

    ''' <summary>
    ''' Returns the first key, in enumeration order, whose filter matches under
    ''' FilterPVModule.Equals, or String.Empty when ContainsValue or that scan finds no match.
    ''' </summary>
    Public Function getName(ByVal p_Filter As FilterPVModule) As String
        If m_DicPVModule Is Nothing Then Return String.Empty
        If Not m_DicPVModule.ContainsValue(p_Filter) Then Return String.Empty
        For Each modulfilter As KeyValuePair(Of String, FilterPVModule) In m_DicPVModule
            If FilterPVModule.Equals(modulfilter.Value, p_Filter) Then Return modulfilter.Key
        Next
        Return String.Empty
    End Function ' getName

    ''' <summary>
    ''' A name that is not present is ignored.
    ''' </summary>
    Public Sub loescheFilter(ByVal p_Filtername As String)
        If m_DicPVModule Is Nothing Then Return
        Me.m_DicPVModule.Remove(p_Filtername)
    End Sub ' loescheFilter

    ''' <summary>
    ''' Inserts or replaces by name, so the last filter set for a name wins; a Nothing filter is
    ''' stored but skipped by WriteXml.
    ''' </summary>
    Public Sub setFilter(ByVal p_Name As String, _
                         ByVal p_Filter As FilterPVModule)
        If m_DicPVModule Is Nothing Then m_DicPVModule = New Dictionary(Of String, FilterPVModule)

        If m_DicPVModule.ContainsKey(p_Name) Then
            m_DicPVModule(p_Name) = p_Filter
        Else
            m_DicPVModule.Add(p_Name, p_Filter)
        End If
    End Sub ' setFilter

    ''' <summary>
    ''' Returns Nothing both for an unknown name and for a name stored with a Nothing filter.
    ''' </summary>
    Public Function getFilter(ByVal p_Name As String) As FilterPVModule
        If m_DicPVModule Is Nothing Then Return Nothing
        If m_DicPVModule.ContainsKey(p_Name) Then
            Return m_DicPVModule.Item(p_Name)
        Else
            Return Nothing
        End If
    End Function ' getFilter

End Class ' FilterPVModulListe
End Namespace
