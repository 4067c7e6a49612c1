' Keeps named inverter filters (FilterWechselrichter) in a dictionary keyed by name, reads and
' writes them as XML, and can hold an order number per name. setFilter, add and ReadXml create the
' dictionary on first use, and ReadXml stores each parsed filter through setFilter. WriteXml
' writes each named, non-null entry as a FilterWR element that wraps the filter's own XML. Equals
' and the = and <> operators compare two lists by their names and the filters stored under them.
' The order numbers kept by add sit in a separate dictionary that neither the XML methods nor
' Equals touch.
Imports System.Xml

Namespace Galnelio.PVGenerator
    Public Class FilterWechselrichterListe
        Implements System.Xml.Serialization.IXmlSerializable
        ''' <summary>
        ''' Stays Nothing until setFilter, add or ReadXml fills it, and Nothing is not the same as
        ''' empty: Equals treats a Nothing dictionary and an empty one as unequal.
        ''' </summary>
        Private m_DicFilterWechselrichter As Dictionary(Of String, FilterWechselrichter)

        ''' <summary>
        ''' Leaves the dictionary Nothing, so a new list writes no XML at all.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "XML Serialisation"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing

        End Function

        ''' <summary>
        ''' An empty element is consumed and leaves the list unchanged. Otherwise the start tag is
        ''' read under whatever name it has, and the loop runs until the matching end tag.
        ''' </summary>
        Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim nodename As String
            Dim elementname As String
            Dim wr_Filter As FilterWechselrichter
            Dim p_name As String
            Dim filternodename As String
            Dim filterelementname As String

            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            'Den Tag auslesen
            p_reader.MoveToContent()
            nodename = p_reader.LocalName
            p_reader.ReadStartElement(nodename)

            'Jetzt kommen die einzelnen Eigenschaften
            Do Until (p_reader.LocalName = nodename) And _
            (p_reader.NodeType = XmlNodeType.EndElement)
                If (p_reader.NodeType = XmlNodeType.Element) Then
                    elementname = CStr(p_reader.LocalName)

                    Select Case elementname
                        ' Each FilterWR carries its key in the Name attribute. Its
                        ' FilterWechselrichter child is handed to the filter's own ReadXml, and
                        ' any other child is skipped with ReadElementString.
                        Case "FilterWR"
                            p_name = p_reader.GetAttribute("Name")
                            wr_Filter = New FilterWechselrichter
                            filternodename = p_reader.LocalName
                            p_reader.ReadStartElement(filternodename)

                            ' This loop stops on the FilterWR end tag without consuming it. The
                            ' outer loop's non-element branch then reads past that tag.
                            Do Until (p_reader.LocalName = filternodename) And _
                            (p_reader.NodeType = XmlNodeType.EndElement)
                                If (p_reader.NodeType = XmlNodeType.Element) Then
                                    filterelementname = CStr(p_reader.LocalName)

                                    Select Case filterelementname
                                        Case "FilterWechselrichter"
                                            wr_Filter.ReadXml(p_reader)
                                        Case Else
                                            p_reader.ReadElementString()
                                    End Select
                                Else
                                    If Not p_reader.Read() Then Return
                                End If
                            Loop

                            ' Goes through setFilter, so a name repeated in the XML keeps only the
                            ' last filter read.
                            Me.setFilter(p_name, wr_Filter)
                        ' Other elements are stepped into, not skipped. When the reader starts on
                        ' an enclosing element, the FilterWechselrichterliste element that
                        ' WriteXml writes lands here, and its FilterWR children are still read.
                        Case Else
                            p_reader.Read()

                    End Select
                Else
                    If Not p_reader.Read() Then Return
                End If
            Loop

            p_reader.ReadEndElement()
        End Sub

        ''' <summary>
        ''' Writes nothing, not even the wrapper element, when the dictionary is Nothing or empty.
        ''' Entries with an empty name or a Nothing filter are left out, so names added only through
        ''' add and never given a filter are not written.
        ''' </summary>
        Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            If (m_DicFilterWechselrichter IsNot Nothing) Then
                If (m_DicFilterWechselrichter.Count > 0) Then
                    ' Headerklasse
                    p_writer.WriteStartElement("FilterWechselrichterliste")
                    For Each kvp As KeyValuePair(Of String, FilterWechselrichter) In m_DicFilterWechselrichter
                        If (Not String.IsNullOrEmpty(kvp.Key)) Then
                            If (kvp.Value IsNot Nothing) Then
                                p_writer.WriteStartElement("FilterWR")
                                p_writer.WriteAttributeString("Name", kvp.Key)
                                p_writer.WriteStartElement("FilterWechselrichter")
                                kvp.Value.WriteXml(p_writer)
                                p_writer.WriteEndElement()
                                p_writer.WriteEndElement()
                            End If
                        End If
                    Next

                    p_writer.WriteEndElement()
                End If
            End If
        End Sub

        Public Overloads Function Equals(ByVal p_obj As FilterWechselrichterListe) As Boolean
            ' Calls the shared overload with Me as the first argument.
            Dim bEqual As Boolean = Equals(Me, p_obj)

            Return bEqual
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As FilterWechselrichterListe, ByVal p_objB As FilterWechselrichterListe) As Boolean
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If p_objA Is Nothing Then Return False
            If p_objB Is Nothing Then Return False

            If p_objA.m_DicFilterWechselrichter Is Nothing And p_objB.m_DicFilterWechselrichter Is Nothing Then Return True
            If p_objA.m_DicFilterWechselrichter Is Nothing And Not p_objB.m_DicFilterWechselrichter Is Nothing Then Return False
            If Not p_objA.m_DicFilterWechselrichter Is Nothing And p_objB.m_DicFilterWechselrichter Is Nothing Then Return False

            ' Two lists are equal when they have the same count and every key of A is in B with a
            ' filter that the FilterWechselrichter <> operator does not report as different. Equal
            ' counts plus every A key found in B means the key sets match.
            If Not p_objA.m_DicFilterWechselrichter Is Nothing And Not p_objB.m_DicFilterWechselrichter Is Nothing Then
                If p_objA.m_DicFilterWechselrichter.Count <> p_objB.m_DicFilterWechselrichter.Count Then Return False
                For Each kvp As KeyValuePair(Of String, Galnelio.PVGenerator.FilterWechselrichter) In p_objA.m_DicFilterWechselrichter
                    If Not p_objB.m_DicFilterWechselrichter.ContainsKey(kvp.Key) Then Return False
                    If p_objB.m_DicFilterWechselrichter.Item(kvp.Key) <> p_objA.m_DicFilterWechselrichter.Item(kvp.Key) Then Return False
                Next

                Return True
            End If

            Return False
        End Function

        Public Shared Operator =(ByVal p_objA As FilterWechselrichterListe, ByVal p_objB As FilterWechselrichterListe) As Boolean
            Return Equals(p_objA, p_objB)

        End Operator

        Public Shared Operator <>(ByVal p_objA As FilterWechselrichterListe, ByVal p_objB As FilterWechselrichterListe) As Boolean
            ' Defined as the negation of =, so both operators share the Nothing handling in
            ' Equals.
            If p_objA = p_objB Then Return False Else Return True

        End Operator
#End Region


        ''' <summary>
        ''' Returns a new list of the keys in the dictionary's enumeration order, or an empty list
        ''' when there is no dictionary. Changing the list does not change the filters.
        ''' </summary>
        Public Function getNamen() As List(Of String)
            Dim FilterNamen As New List(Of String)

            If Not (m_DicFilterWechselrichter Is Nothing) Then
                For Each keyname As String In m_DicFilterWechselrichter.Keys
                    FilterNamen.Add(keyname)

                Next
            End If

            Return FilterNamen
        End Function

        ''' <summary>
        ''' Returns the key of the first entry, in enumeration order, whose filter the shared
        ''' FilterWechselrichter.Equals matches. Returns String.Empty when there is no dictionary or
        ''' no match.
        ''' </summary>
        Public Function getName(ByVal p_Filter As FilterWechselrichter) As String
            If m_DicFilterWechselrichter Is Nothing Then Return String.Empty
            If Not m_DicFilterWechselrichter.ContainsValue(p_Filter) Then Return String.Empty

            For Each kvp As KeyValuePair(Of String, FilterWechselrichter) In m_DicFilterWechselrichter
                If FilterWechselrichter.Equals(kvp.Value, p_Filter) Then Return kvp.Key
            Next

            Return String.Empty

        End Function


        ''' <summary>
        ''' Removing an absent name does nothing. A held order number for the name stays in
        ''' m_Reihenfolge, so getReihenfolgeNr keeps returning it.
        ''' </summary>
        Public Sub loescheFilter(ByVal p_Filtername As String)
            If m_DicFilterWechselrichter Is Nothing Then Return
            m_DicFilterWechselrichter.Remove(p_Filtername)

        End Sub
        ''' <summary>
        ''' Adds the name or replaces its filter in place, and leaves any held order number
        ''' untouched.
        ''' </summary>
        Public Sub setFilter(ByVal p_Name As String, ByVal p_Filter As FilterWechselrichter)
            If m_DicFilterWechselrichter Is Nothing Then
                m_DicFilterWechselrichter = New Dictionary(Of String, FilterWechselrichter)
            End If

            If Not m_DicFilterWechselrichter.ContainsKey(p_Name) Then
                m_DicFilterWechselrichter.Add(p_Name, p_Filter)
            Else
                m_DicFilterWechselrichter.Item(p_Name) = p_Filter

            End If


        End Sub

        ''' <summary>
        ''' Returns Nothing for an unknown name, and also for a name added through add that has not
        ''' yet been given a filter.
        ''' </summary>
        Public Function getFilter(ByVal p_Name As String) As FilterWechselrichter
            If m_DicFilterWechselrichter Is Nothing Then Return Nothing
            If m_DicFilterWechselrichter.ContainsKey(p_Name) Then Return m_DicFilterWechselrichter.Item(p_Name)


            Return Nothing

        End Function

        ' Used by ModPVscout.28, which merges the database's inverter filters into the user's list: each name's order number, held.
        Private m_Reihenfolge As New Dictionary(Of String, Integer)

        ''' <summary>Die Ordnungsnummer des Filters p_Name: die gehaltene, sonst seine Stelle in getNamen (ab 1).</summary>
        Public Function getReihenfolgeNr(ByVal p_Name As String) As Integer
            ' Example: with names A, B, C and no held number for C, IndexOf gives 2, so the result
            ' is 3. A name that is not in the list gives -1 + 1 = 0.
            If m_Reihenfolge.ContainsKey(p_Name) Then Return m_Reihenfolge(p_Name)
            Return getNamen().IndexOf(p_Name) + 1
        End Function

        ''' <summary>Nimmt den Namen p_Name mit der Ordnungsnummer p_ReihenfolgeNr in die Liste auf (ohne eigenen Filter, bis setFilter ihn setzt).</summary>
        Public Sub add(ByVal p_Name As String, ByVal p_ReihenfolgeNr As Integer)
            ' Reserves the name with a Nothing filter. The slot counts for Equals and getNamen,
            ' but WriteXml leaves it out.
            If m_DicFilterWechselrichter Is Nothing Then m_DicFilterWechselrichter = New Dictionary(Of String, FilterWechselrichter)
            If Not m_DicFilterWechselrichter.ContainsKey(p_Name) Then m_DicFilterWechselrichter.Add(p_Name, Nothing)
            ' Overwrites any earlier number for the name, even when the name already existed.
            m_Reihenfolge(p_Name) = p_ReihenfolgeNr
        End Sub
    End Class
End Namespace
