' Holds a growable array of KabelStreckeListe entries, keyed by their StartIndex and EndIndex, and
' serializes it to and from XML through IXmlSerializable. addStreckeliste stores copies: it
' replaces an entry with the same start and end pair or appends a new one, and Copy rebuilds the
' array through that same path. WriteXml writes an "arrVerkableungStreckeListe" element with a
' Count attribute and one "ELEMENT_NAME" child per entry. ReadXml expects that layout inside an
' enclosing element and sizes the array from Count before filling it. KonvertiereZuSLA passes each
' entry's KonvertiereZuSL result to a new StreckeListeArray.
Namespace Datentypen
    Public Class KabelStreckeListenArr
        Implements System.Xml.Serialization.IXmlSerializable

        ''' <summary>
        ''' Nothing stands for an empty collection. getLength, Equals, WriteXml and KonvertiereZuSLA
        ''' all treat it as zero entries.
        ''' </summary>
        Public m_arrVerkableungStreckeListeArr() As KabelStreckeListe = Nothing


        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' The name of the element the reader is on is kept in end1, so the loop stops at its
        ''' matching end tag. Any child other than arrVerkableungStreckeListe is skipped whole with
        ''' ReadElementString.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim end1 As String = reader.LocalName
                reader.ReadStartElement(end1)

                Do Until reader.LocalName = end1 And reader.NodeType = Xml.XmlNodeType.EndElement
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case "arrVerkableungStreckeListe"
                                Dim count As Integer = System.Xml.XmlConvert.ToInt32(reader.GetAttribute("Count"))
                                ' Count="3" gives slots 0 to 2, and Count="0" gives an empty
                                ' array. Count must be at least the number of ELEMENT_NAME
                                ' children, because arr is filled in order and never resized.
                                ' Fewer children leave the trailing slots Nothing.
                                Dim arr(count - 1) As KabelStreckeListe

                                If Not reader.IsEmptyElement Then
                                    Dim i As Integer = 0
                                    Dim end2 As String = reader.LocalName
                                    reader.ReadStartElement(end2)
                                    Do Until reader.LocalName = end2 And reader.NodeType = Xml.XmlNodeType.EndElement
                                        If reader.NodeType = Xml.XmlNodeType.Element Then
                                            ' Only ELEMENT_NAME children are kept, each in the
                                            ' next slot in document order. Any other node is
                                            ' stepped over one Read at a time.
                                            If reader.LocalName = "ELEMENT_NAME" Then
                                                Dim tmpItem As New KabelStreckeListe
                                                tmpItem.ReadXml(reader)
                                                arr(i) = tmpItem
                                                i += 1
                                            Else
                                                reader.Read()
                                            End If
                                        Else
                                            If Not reader.Read Then Exit Do
                                        End If
                                    Loop

                                    ' This consumes the end tag of arrVerkableungStreckeListe, so
                                    ' the outer loop resumes after it.
                                    reader.ReadEndElement()
                                    m_arrVerkableungStreckeListeArr = arr
                                Else
                                    ' A self-closing element such as <arrVerkableungStreckeListe
                                    ' Count="0"/> has no end tag, so ReadElementString consumes it
                                    ' in one step.
                                    reader.ReadElementString()
                                    m_arrVerkableungStreckeListeArr = arr
                                    Exit Select
                                End If

                            Case Else
                                reader.ReadElementString()

                        End Select

                    Else
                        If Not reader.Read Then Exit Sub
                    End If
                Loop

                ' This consumes the end tag of the enclosing element whose name was saved in end1.
                reader.ReadEndElement()

            Catch ex As Exception
                ' The message is logged and the exception is rethrown unchanged.
                System.Console.WriteLine("Type: " + ex.Message + " " + ex.StackTrace)
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Only arrVerkableungStreckeListe is written here, inside whatever element the caller has
        ''' opened. This matches ReadXml, which reads the enclosing element's start and end tags
        ''' itself.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            Dim item As KabelStreckeListe

            writer.WriteStartElement("arrVerkableungStreckeListe")
            ' getLength returns 0 when the array is Nothing.
            writer.WriteAttributeString("Count", getLength().ToString)

            If m_arrVerkableungStreckeListeArr IsNot Nothing Then
                For Each item In m_arrVerkableungStreckeListeArr
                    writer.WriteStartElement("ELEMENT_NAME")
                    item.WriteXml(writer)
                    writer.WriteEndElement()
                Next
            End If

            writer.WriteEndElement()
        End Sub

        Public Function getLength() As Integer
            If m_arrVerkableungStreckeListeArr Is Nothing Then Return 0
            Return m_arrVerkableungStreckeListeArr.GetLength(0)
        End Function

        ''' <summary>
        ''' Returns False only when an entry with the same start and end pair already has equal
        ''' content; in that case nothing changes. A pair with different content is replaced by a
        ''' copy, and an unseen pair is appended as a copy.
        ''' </summary>
        Public Function addStreckeliste(ByVal p_neueStreckenliste As KabelStreckeListe) As Boolean

            If m_arrVerkableungStreckeListeArr Is Nothing Then
                m_arrVerkableungStreckeListeArr = New KabelStreckeListe() {p_neueStreckenliste.Copy}
                Return True
            Else
                ' On an append, ReDim Preserve uses the old length as the new upper bound. For
                ' example, length 2 becomes 3, and the copy goes into index 2.
                Dim i As Integer

                'Ist Kabelstrecke bereits vorhanden
                For i = 0 To m_arrVerkableungStreckeListeArr.GetLength(0) - 1
                    ' Only the first entry matching both StartIndex and EndIndex is considered.
                    ' Adding (4,7) to entries (1,4) and (4,7) replaces slot 1, while adding (7,9)
                    ' appends.
                    If m_arrVerkableungStreckeListeArr(i).StartIndex = p_neueStreckenliste.StartIndex AndAlso m_arrVerkableungStreckeListeArr(i).EndIndex = p_neueStreckenliste.EndIndex Then
                        If KabelStreckeListe.Equals(m_arrVerkableungStreckeListeArr(i), p_neueStreckenliste) Then
                            Return False
                        End If
                        m_arrVerkableungStreckeListeArr(i) = p_neueStreckenliste.Copy
                        Return True
                    End If
                Next

                'neues Arraylänge mit einem mehr als vorher
                ReDim Preserve m_arrVerkableungStreckeListeArr(m_arrVerkableungStreckeListeArr.GetLength(0))

                'Neue Verkabelungsstreckeneliste anhängen
                m_arrVerkableungStreckeListeArr(m_arrVerkableungStreckeListeArr.GetLength(0) - 1) = p_neueStreckenliste.Copy

                Return True

            End If

        End Function

        ''' <summary>
        ''' This returns the stored array itself, so changes to its slots change this object.
        ''' </summary>
        Public Function getkabelstreckenlistenarr() As KabelStreckeListe()
            Return m_arrVerkableungStreckeListeArr
        End Function
        ''' <summary>
        ''' Returns a copy of the first entry with this StartIndex, so edits to the result do not
        ''' reach the array. Use setkabelstreckelistearrMitStartindex to write it back.
        ''' </summary>
        Public Function getKabelStreckenMitStartIndex(ByVal p_Startindex As Integer) As KabelStreckeListe
            If m_arrVerkableungStreckeListeArr Is Nothing Then Return Nothing
            For Each item In m_arrVerkableungStreckeListeArr
                If item.StartIndex = p_Startindex Then
                    Return item.Copy
                End If
            Next


            'Rückgabe wenn keine Kabelstreckeliste gefunden wurde die dem angegebene Eingangsparameter ensprach.
            Return Nothing

        End Function

        ''' <summary>
        ''' Every entry with this StartIndex is replaced, regardless of EndIndex. The passed object
        ''' is stored as is, not copied. An empty array is left unchanged.
        ''' </summary>
        Public Sub setkabelstreckelistearrMitStartindex(ByVal p_Startindex As Integer, ByVal p_kabelstreckenliste As KabelStreckeListe)
            If m_arrVerkableungStreckeListeArr Is Nothing Then Return
            For i As Integer = 0 To m_arrVerkableungStreckeListeArr.GetLength(0) - 1
                If m_arrVerkableungStreckeListeArr(i).StartIndex = p_Startindex Then
                    m_arrVerkableungStreckeListeArr(i) = p_kabelstreckenliste
                End If

            Next
        End Sub

        Public Function addVerkableungStrecke(ByVal p_neueStreckeliste As KabelStreckeListe) As Boolean
            addVerkableungStrecke = addStreckeliste(p_neueStreckeliste)
        End Function

        Public Sub Clear()
            ReDim Preserve m_arrVerkableungStreckeListeArr(0)

            ' After Clear the array is Nothing, so getLength returns 0 until a list is
            ' added again.
            m_arrVerkableungStreckeListeArr = Nothing
        End Sub

        ''' <summary>
        ''' Each entry goes through addStreckeliste, so entries that share a start and end pair
        ''' collapse into one slot in the copy. The last of them wins unless its content equals the
        ''' one already stored.
        ''' </summary>
        Public Function Copy() As KabelStreckeListenArr
            Dim neuerKabelStreckeListenArr As New KabelStreckeListenArr

            If m_arrVerkableungStreckeListeArr IsNot Nothing Then
                For Each item In m_arrVerkableungStreckeListeArr
                    neuerKabelStreckeListenArr.addStreckeliste(item.Copy)
                Next
            End If

            Copy = neuerKabelStreckeListenArr
        End Function

        ''' <summary>
        ''' The comparison is by position, so the same lists in another order count as different.
        ''' An array that is Nothing counts as empty.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As KabelStreckeListenArr, ByVal objB As KabelStreckeListenArr) As Boolean
            ' Two Nothing arguments are equal, and a single Nothing argument is not equal to the
            ' other.
            If objA Is Nothing And Not (objB Is Nothing) Then Return False
            If Not (objA Is Nothing) And objB Is Nothing Then Return False
            If objA Is Nothing And objB Is Nothing Then Return True

            If objA.getLength <> objB.getLength Then Return False
            For i As Integer = 0 To objA.getLength - 1
                ' Entries are compared slot by slot through KabelStreckeListe.Equals.
                If Not KabelStreckeListe.Equals(objA.m_arrVerkableungStreckeListeArr(i), objB.m_arrVerkableungStreckeListeArr(i)) Then
                    Return False
                End If
            Next

            Return True

        End Function

        Public Function KonvertiereZuSLA() As Galnelio.Auslegung.Verkabelung.StreckeListeArray
            Dim StreckeListeArray As Galnelio.Auslegung.Verkabelung.StreckeListeArray

            StreckeListeArray = New Galnelio.Auslegung.Verkabelung.StreckeListeArray

            ' An empty collection yields an empty StreckeListeArray, never Nothing.
            If Me.m_arrVerkableungStreckeListeArr Is Nothing Then Return StreckeListeArray

            For i As Integer = 0 To Me.m_arrVerkableungStreckeListeArr.GetLength(0) - 1
                StreckeListeArray.addStreckeliste(Me.m_arrVerkableungStreckeListeArr(i).KonvertiereZuSL)
            Next

            Return StreckeListeArray
        End Function
    End Class
End Namespace
