' Keeps a set of FilterPVSpeicher filters under their names and writes them to and reads them from
' XML through IXmlSerializable. Filters reach the dictionary only through setFilter, which creates
' it on first use, so every other method first handles a dictionary that is still Nothing.
' WriteXml puts each name in an xsi:type attribute of a Filtername element and passes the filter
' itself to FilterPVSpeicher.WriteXml inside a PVFilter element. ReadXml walks that same shape and
' hands each PVFilter back to FilterPVSpeicher.ReadXml before storing the filter with setFilter.
' Equality compares the name sets and, per name, the filters.
Namespace Galnelio.PVGenerator
'''<summary>
''' eine Liste von Filtern
''' </summary>
Public Class FilterPVSpeicherListe
    Implements System.Xml.Serialization.IXmlSerializable


    ''' <summary>
    ''' Maps filter name to filter. Stays Nothing until the first setFilter call, including after
    ''' the constructor and after reading an empty element.
    ''' </summary>
    Private m_DicFilterPVSpeicher As Dictionary(Of String, FilterPVSpeicher)

    Public Sub New()

    End Sub
#Region "Xml serialization"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function
    ''' <summary>
    ''' Einlesen der Filterliste mit den Namen der Filter und ihren Filterwerten
    ''' </summary>
    ''' <param name="p_reader"></param>
    Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim name As String
        Dim filter As FilterPVSpeicher
        Dim FilterName1 As String
        Dim FilterName2 As String

        ' ein leeres Element enthält keine Filter
        If p_reader.IsEmptyElement Then
            p_reader.ReadElementString()
            Return
        End If

        ' lesen des start elements
        p_reader.MoveToContent()
        ' The wrapper name is taken from the current element instead of being fixed, so the loop
        ' ends at whatever closing tag matches the caller's element.
        name = p_reader.LocalName
        p_reader.ReadStartElement(name)

        ' lese alle Filter ein
        Do While Not (p_reader.LocalName = name And p_reader.NodeType = Xml.XmlNodeType.EndElement)
            If p_reader.NodeType = Xml.XmlNodeType.Element Then
                Dim Elementname As String = p_reader.LocalName
                If Elementname = "Filtername" Then
                    ' lese den Namen des Filters
                    FilterName2 = p_reader.GetAttribute("xsi:type")
                    filter = New FilterPVSpeicher()
                    ' lese den Start des Elements des Filters
                    FilterName1 = p_reader.LocalName
                    p_reader.ReadStartElement(FilterName1)
                    Do While Not (p_reader.LocalName = FilterName1 And p_reader.NodeType = Xml.XmlNodeType.EndElement)
                        If p_reader.NodeType = Xml.XmlNodeType.Element Then
                            Dim Feldname As String = p_reader.LocalName
                            ' Only the PVFilter child is parsed as filter data. Any other child
                            ' element is read past and ignored.
                            If Feldname = "PVFilter" Then
                                filter.ReadXml(p_reader)
                            Else
                                p_reader.ReadElementString()
                            End If
                        ElseIf Not p_reader.Read() Then
                            Return
                        End If
                    Loop
                    ' A repeated name replaces the earlier filter, because setFilter overwrites
                    ' existing keys.
                    setFilter(FilterName2, filter)
                Else
                    p_reader.Read()
                End If
            ElseIf Not p_reader.Read() Then
                Return
            End If
        Loop
        ' lese das Ende der Filtereinstellungen
        p_reader.ReadEndElement()
    End Sub


    ''' <summary>
    ''' Serialisierung der Filter  --> speichern der Filterwerte
    ''' </summary>
    ''' <param name="p_writer"></param>
    Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Nothing at all is written, not even Filterliste, when there is no dictionary or it is
        ' empty. Example: {"A": f} gives Filterliste > Filtername xsi:type="A" > PVFilter
        ' containing f's own XML.
        If m_DicFilterPVSpeicher Is Nothing = False Then
            If m_DicFilterPVSpeicher.Count > 0 Then
                p_writer.WriteStartElement("Filterliste")
                Dim e As Dictionary(Of String, PVGenerator.FilterPVSpeicher).Enumerator = m_DicFilterPVSpeicher.GetEnumerator()
                Do While e.MoveNext()
                    ' Entries with an empty name or a Nothing filter are left out, so they are
                    ' missing after reading back.
                    If Not String.IsNullOrEmpty(e.Current.Key) Then
                        If Not e.Current.Value Is Nothing Then
                            p_writer.WriteStartElement("Filtername")
                            p_writer.WriteAttributeString("xsi:type", e.Current.Key)
                            p_writer.WriteStartElement("PVFilter")
                            e.Current.Value.WriteXml(p_writer)
                            p_writer.WriteEndElement()
                            p_writer.WriteEndElement()
                        End If
                    End If
                Loop
                p_writer.WriteEndElement()
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' gleicheit abfragen
    ''' </summary>
    ''' <param name="p_obj"></param>
    Public Overloads Function Equals(ByVal p_obj As FilterPVSpeicherListe) As Boolean
        ' Passes Me as the first argument to the shared overload, so a Nothing argument compares
        ' unequal.
        Return Equals(Me, p_obj)
    End Function
    ''' <summary>
    ''' gleicheit abfragen
    ''' </summary>
    ''' <param name="p_objA"></param>
    ''' <param name="p_objB"></param>
    Public Overloads Shared Function Equals(ByVal p_objA As FilterPVSpeicherListe, ByVal p_objB As FilterPVSpeicherListe) As Boolean
        If p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        End If
        If p_objA Is Nothing And p_objB IsNot Nothing Then
            Return False
        End If
        If p_objA IsNot Nothing And p_objB Is Nothing Then
            Return False
        End If

        ' Two lists that have never had a filter set count as equal.
        If p_objA.m_DicFilterPVSpeicher Is Nothing And p_objB.m_DicFilterPVSpeicher Is Nothing Then
            Return True
        End If

        ' A list with no dictionary never equals one that has a dictionary, even if that
        ' dictionary is empty.
        If p_objA.m_DicFilterPVSpeicher Is Nothing And p_objB.m_DicFilterPVSpeicher Is Nothing = False OrElse _
            p_objA.m_DicFilterPVSpeicher Is Nothing = False And p_objB.m_DicFilterPVSpeicher Is Nothing Then
            Return False
        End If

        ' Equal counts plus every key of A found in B means the key sets are identical.
        If p_objA.m_DicFilterPVSpeicher.Count <> p_objB.m_DicFilterPVSpeicher.Count Then
            Return False
        End If
        For Each itema As KeyValuePair(Of String, FilterPVSpeicher) In p_objA.m_DicFilterPVSpeicher
            If p_objB.m_DicFilterPVSpeicher.ContainsKey(itema.Key) = False Then
                Return False
            End If
            ' Filters are compared with FilterPVSpeicher's own <> operator.
            If p_objB.m_DicFilterPVSpeicher.Item(itema.Key) <> p_objA.m_DicFilterPVSpeicher.Item(itema.Key) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' gleichheit testen
    ''' wenn a = b gib WAHR zurück sonst FALSCH
    ''' </summary>
    ''' <param name="p_objA"></param>
    ''' <param name="p_objB"></param>
    Public Overloads Shared Operator =(ByVal p_objA As FilterPVSpeicherListe, ByVal p_objB As FilterPVSpeicherListe) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator
    ''' <summary>
    ''' ungleichheit testen
    ''' wenn a &lt;&gt; b gib WAHR zurück sonst FALSCH
    ''' </summary>
    ''' <param name="p_objA"></param>
    ''' <param name="p_objB"></param>
    Public Overloads Shared Operator <>(ByVal p_objA As FilterPVSpeicherListe, ByVal p_objB As FilterPVSpeicherListe) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator
    ''' <summary>
    ''' gib die Namen des Filters zurück
    ''' </summary>
    Public Function getNamen() As List(Of String)
        ' Returns a new list of the keys, in dictionary enumeration order, so changing it does not
        ' affect the stored filters. With no dictionary it is empty.
        Dim nameliste As New List(Of String)
        If m_DicFilterPVSpeicher Is Nothing = False Then
            For Each filtername As String In m_DicFilterPVSpeicher.Keys
                nameliste.Add(filtername)
            Next
        End If
        Return nameliste
    End Function
    ''' <summary>
    ''' gibt den namen des Filters zurück
    ''' </summary>
    ''' <param name="p_Filter"></param>
    Public Function getName(ByVal p_Filter As FilterPVSpeicher) As String
        ' Returns an empty string when there is no dictionary or the filter is not among the
        ' values. Otherwise the loop returns the first name whose filter matches by
        ' FilterPVSpeicher.Equals.
        If m_DicFilterPVSpeicher Is Nothing OrElse m_DicFilterPVSpeicher.ContainsValue(p_Filter) = False Then
            Return String.Empty
        End If
        For Each item As KeyValuePair(Of String, FilterPVSpeicher) In m_DicFilterPVSpeicher
            If FilterPVSpeicher.Equals(item.Value, p_Filter) Then
                Return item.Key
            End If
        Next
        Return String.Empty
    End Function
    ''' <summary>
    ''' lösche den Filter mit dem Namen
    ''' </summary>
    ''' <param name="p_Filtername">Name des Filters</param>
    Public Sub loescheFilter(ByVal p_Filtername As String)
        If m_DicFilterPVSpeicher Is Nothing Then
            Return
        End If
        ' Dictionary.Remove does nothing for an unknown name.
        m_DicFilterPVSpeicher.Remove(p_Filtername)
    End Sub
    ''' <summary>
    ''' hinzufügen eines Filters in die Liste
    ''' </summary>
    ''' <param name="p_Name"></param>
    ''' <param name="p_Filter"></param>
    Public Sub setFilter(ByVal p_Name As String, ByVal p_Filter As FilterPVSpeicher)
        ' Creates the dictionary on first use. Every other method relies on this being the only
        ' place that creates it.
        If m_DicFilterPVSpeicher Is Nothing Then
            m_DicFilterPVSpeicher = New Dictionary(Of String, FilterPVSpeicher)
        End If
        ' Adds or replaces. Example: setFilter("A", f1) then setFilter("A", f2) leaves one entry,
        ' A → f2.
        If m_DicFilterPVSpeicher.ContainsKey(p_Name) = False Then
            m_DicFilterPVSpeicher.Add(p_Name, p_Filter)
        Else
            m_DicFilterPVSpeicher.Item(p_Name) = p_Filter
        End If
    End Sub
    ''' <summary>
    ''' hole den dem Filter zugeordneten Filterwert
    ''' </summary>
    ''' <param name="p_Name"></param>
    Public Function getFilter(ByVal p_Name As String) As FilterPVSpeicher
        ' Returns Nothing both for an unknown name and when no filter was ever set, so callers
        ' must check the result.
        If m_DicFilterPVSpeicher Is Nothing Then
            Return Nothing
        End If
        If m_DicFilterPVSpeicher.ContainsKey(p_Name) Then
            Return m_DicFilterPVSpeicher.Item(p_Name)
        End If
        Return Nothing
    End Function

End Class
End Namespace
