' Holds an ordered array of KabelStrecke objects together with a start and an end index, and reads
' and writes them as XML through IXmlSerializable. Entries come in through addStrecke, which
' stores copies, through setkabelstreckeMitStartPosindex, which stores the given object, or
' through ReadXml. They go out through the getters, Copy, Equals and KonvertiereZuSL, which turns
' the list into a StreckeList of IStrecke items with the same indices. A Nothing array stands for
' an empty list, and getLength, the position accessors, WriteXml, Copy and Equals treat it as
' having no entries. The two indices are only stored, copied, serialized and handed on; nothing
' here checks them against the array length.
#Region "Imports"

Imports Galnelio.Auslegung.Verkabelung
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.[Interface].Elektrik
Imports PVscout.Artikel

#End Region

Namespace Datentypen

#Region "Liste der KabelStrecken"
    Public Class KabelStreckeListe
        Implements IXmlSerializable

        ''' <summary>
        ''' Public, so other code can read or replace the array directly; Nothing means no entries,
        ''' and each add grows it by exactly one slot, so its length is the entry count.
        ''' </summary>
        Public m_arrVerkableungStreckeListe() As KabelStrecke

        ''' <summary>
        ''' Stored, serialized, copied and passed to StreckeList as they are; no code here relates
        ''' them to the array positions.
        ''' </summary>
        Dim m_startIndex As Integer
        Dim m_endIndex As Integer

#Region "Konstruktoren"

        ''' <summary>
        ''' Standardkonstrukor
        ''' </summary>
        Sub New()
            m_arrVerkableungStreckeListe = Nothing

        End Sub
        ''' <summary>
        ''' Starts with no entries, like the default constructor, and sets both indices through
        ''' their properties.
        ''' </summary>
        Sub New(ByVal p_Startindex As Integer, ByVal p_endindex As Integer)
            m_arrVerkableungStreckeListe = Nothing
            StartIndex = p_Startindex
            EndIndex = p_endindex
        End Sub
#End Region

#Region "XML Serialization"
        ''' <summary>
        ''' Returning Nothing is the usual answer for IXmlSerializable; the layout is defined by
        ''' ReadXml and WriteXml alone.
        ''' </summary>
        Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function
        ''' <summary>
        ''' Expects the reader on the outer element and reads the list element with its KabelStrecke
        ''' children, the two index elements, and skips any other child. Because WriteXml nests the
        ''' index elements inside the list element, the inner loop stops at the first
        ''' non-KabelStrecke child, and the outer loop then reads the indices and steps past the
        ''' list's end tag.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim tmpKabelstreckenListe As KabelStrecke

            Try
                ' An empty outer element leaves the array and both indices untouched.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                Dim name As String = reader.LocalName
                reader.ReadStartElement(name)

                ' Runs until the end tag of the outer element; non-element nodes are stepped over
                ' with Read, and running out of input returns without reading that end tag.
                Do Until reader.LocalName = name And reader.NodeType = XmlNodeType.EndElement
                    If reader.NodeType = XmlNodeType.Element Then
                        Dim elementName As String = reader.LocalName
                        If elementName = "length:" Then
                            ' XmlConvert.ToInt32 throws on a missing or non-numeric count
                            ' attribute, so such input reaches the catch block and is rethrown.
                            Dim arrayLength As Int32 = XmlConvert.ToInt32(reader.GetAttribute("Length: "))
                            If arrayLength < 0 Then
                                Throw New XmlException("Length: " & arrayLength.ToString())
                            End If

                            Dim arr As New System.Collections.Generic.List(Of KabelStrecke)

                            ' A self-closed list element yields an empty array and returns at
                            ' once, without reading the outer end tag or any index element.
                            If reader.IsEmptyElement Then
                                reader.ReadElementString()
                                m_arrVerkableungStreckeListe = arr.ToArray()
                                Return
                            End If

                            Dim listName As String = reader.LocalName
                            reader.ReadStartElement(listName)

                            Do Until reader.LocalName = listName And reader.NodeType = XmlNodeType.EndElement
                                If reader.NodeType = XmlNodeType.Element Then
                                    ' Each KabelStrecke element is read by a fresh object's own
                                    ' ReadXml; the count check runs after that read, so an excess
                                    ' element is consumed before the exception.
                                    If reader.LocalName = "KabelStrecke" Then
                                        tmpKabelstreckenListe = New KabelStrecke
                                        tmpKabelstreckenListe.ReadXml(reader)

                                        ' The declared count is an upper bound only: with a count
                                        ' of 2, a third KabelStrecke throws, while a single child
                                        ' is accepted and gives one entry.
                                        If arr.Count >= arrayLength Then
                                            Throw New XmlException("Length: " & arrayLength.ToString())
                                        End If
                                        arr.Add(tmpKabelstreckenListe)
                                    Else
                                        ' Any other element, such as the nested index elements,
                                        ' ends the list and is left for the outer loop.
                                        Exit Do
                                    End If
                                ElseIf Not reader.Read() Then
                                    Exit Do
                                End If
                            Loop

                            ' The array is never Nothing after this line: a list written from a
                            ' Nothing array comes back as a zero-length array, which Equals treats
                            ' as different from Nothing.
                            m_arrVerkableungStreckeListe = arr.ToArray()

                        ElseIf elementName = "KabelStreckeListeEndIndex" Then
                            m_endIndex = Galnelio.Helper.XML.XMLStringToInt32(reader.ReadElementString, 0)
                        ElseIf elementName = "KabelStreckeListeStartIndex" Then
                            m_startIndex = Galnelio.Helper.XML.XMLStringToInt32(reader.ReadElementString, 0)
                        Else
                            ' Unknown elements are consumed and ignored so that later ones can
                            ' still be read.
                            reader.ReadElementString()
                        End If
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                Loop

                reader.ReadEndElement()

            Catch ex As Exception
                ' Errors are written to the console and then rethrown. Any index already
                ' read before the error keeps its new value.
                Console.WriteLine("Fehler in: " + "KabelStrecke.KabelstreckeFehelrListe.vb-ReadXML: " + ex.Message + " " + ex.StackTrace)
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Writes one list element whose attribute holds the entry count, then one KabelStrecke
        ''' element per entry, each filled by its own WriteXml, then the end and start index
        ''' elements, and closes the list element last, so the indices end up inside it; the
        ''' serializer writes the outer element.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            Dim Streck As KabelStrecke

            writer.WriteStartElement("length:")
            ' UBound of an empty array is -1, so a Nothing array is written with count 0; three
            ' entries give UBound 2 and a count of 3.
            writer.WriteAttributeString("Length: ", (UBound(If(m_arrVerkableungStreckeListe, New KabelStrecke() {})) + 1).ToString())

            For Each Streck In If(m_arrVerkableungStreckeListe, New KabelStrecke() {})
                writer.WriteStartElement("KabelStrecke")
                Streck.WriteXml(writer)
                writer.WriteEndElement()
            Next

            writer.WriteElementString("KabelStreckeListeEndIndex", XmlConvert.ToString(m_endIndex))
            writer.WriteElementString("KabelStreckeListeStartIndex", XmlConvert.ToString(m_startIndex))
            writer.WriteEndElement()

        End Sub

#End Region

#Region "methods"

        Public Function getLength() As Integer
            ' A list that is Nothing, as after the default constructor or Clear, has length 0.
            If m_arrVerkableungStreckeListe Is Nothing Then Return 0
            Return m_arrVerkableungStreckeListe.GetLength(0)
        End Function

        ''' <summary>
        ''' start Index der Kabelstrecke
        ''' </summary>
        Public Property StartIndex() As Integer
            Get
                Return m_startIndex
            End Get
            Set(ByVal Value As Integer)
                m_startIndex = Value
            End Set
        End Property

        ''' <summary>
        ''' end Index der Kabelstrecke
        ''' </summary>
        Public Property EndIndex() As Integer
            Get
                Return m_endIndex
            End Get
            Set(ByVal Value As Integer)
                m_endIndex = Value
            End Set
        End Property

        ''' <summary>
        ''' fügt dem kOmponentenarray eine Kopie der Kabelstrecke hinzu
        ''' </summary>
        Public Function addStrecke(ByVal p_neueStrecke As KabelStrecke) As Boolean

            ' Stores what p_neueStrecke.Copy returns rather than the argument itself; a Nothing
            ' argument throws NullReferenceException, and every other call returns True.
            If m_arrVerkableungStreckeListe Is Nothing Then
                Dim newarr() As KabelStrecke = {p_neueStrecke.Copy}
                m_arrVerkableungStreckeListe = newarr
            Else
                ' Using the current length as the new upper bound adds exactly one slot: a length
                ' of 2 becomes ReDim (2), length 3, and the new copy goes into index 2.
                ReDim Preserve m_arrVerkableungStreckeListe(m_arrVerkableungStreckeListe.GetLength(0))
                m_arrVerkableungStreckeListe(m_arrVerkableungStreckeListe.GetLength(0) - 1) = p_neueStrecke.Copy
            End If

            Return True
        End Function

        ''' <summary>
        ''' liefert das Array mit allen Kabelstrecken
        ''' </summary>
        Public Function getKabelStreckenListen() As KabelStrecke()
            ' Returns the internal array itself, so changes to its elements affect this list; it
            ' may be Nothing.
            Return m_arrVerkableungStreckeListe
        End Function

        ''' <summary>
        ''' gibt eine bestimmte Kabelstrecke anhand der Positon aus
        ''' </summary>
        ''' <param name="p_PositionsIndex">Kabelstreckennummer</param>
        Public Function getkabelstreckeMitPosindex(ByVal p_PositionsIndex As Integer) As KabelStrecke
            If m_arrVerkableungStreckeListe Is Nothing Then
                Return Nothing
            End If
            ' Valid positions are 0 to length - 1; anything else, like a Nothing array, gives
            ' Nothing instead of an exception.
            If p_PositionsIndex < 0 OrElse p_PositionsIndex > (m_arrVerkableungStreckeListe.GetLength(0) - 1) Then
                Return Nothing
            End If

            Return m_arrVerkableungStreckeListe(p_PositionsIndex)

        End Function

        ''' <summary>
        ''' setzt eine neue Kabelstrecke an die Stelle p_PositionsIndex
        ''' </summary>
        Public Sub setkabelstreckeMitStartPosindex(ByVal p_PositionsIndex As Integer, ByVal p_kabelStrecken As KabelStrecke)
            If m_arrVerkableungStreckeListe Is Nothing Then
                Return
            End If
            ' Out-of-range positions and a Nothing array are ignored silently, so this can only
            ' replace existing entries, never append.
            If p_PositionsIndex < 0 OrElse p_PositionsIndex > (m_arrVerkableungStreckeListe.GetLength(0) - 1) Then
                Return
            End If

            ' Unlike addStrecke, the given object is stored without Copy.
            m_arrVerkableungStreckeListe(p_PositionsIndex) = p_kabelStrecken
        End Sub

        ''' <summary>
        ''' fügt dem kOmponentenarray eine Kopie der Kabelstrecke hinzu
        ''' </summary>
        Public Function addVerkableungStrecke(ByVal p_neueStrecke As KabelStrecke) As Boolean

            ' Behaves exactly like addStrecke, including the copy.
            Return addStrecke(p_neueStrecke)


        End Function

        ''' <summary>
        ''' Setzt die Kabelstreckenliste zurück
        ''' </summary>
        Public Sub Clear()
            ' After these two lines the array is Nothing whatever it held, so getLength returns 0
            ' and the next add starts a new one-element array; StartIndex and EndIndex keep their
            ' values.
            ReDim Preserve m_arrVerkableungStreckeListe(0)
            m_arrVerkableungStreckeListe = Nothing
        End Sub


#End Region

#Region "copy methods"

        ''' <summary>
        ''' erstellt eine Kopie der KabelStreckeListe
        ''' </summary>
        Public Function Copy() As KabelStreckeListe
            ' The new list gets the same indices and the same KabelStrecke objects, not copies, so
            ' a change to an entry through either list is seen by both.
            Dim newObj As New KabelStreckeListe(Me.StartIndex, Me.EndIndex)

            With newObj
                ' A zero-length source array runs no iterations, so the copy's array stays Nothing
                ' rather than empty.
                If Not m_arrVerkableungStreckeListe Is Nothing Then
                    For Each tmp As KabelStrecke In m_arrVerkableungStreckeListe
                        If Not .m_arrVerkableungStreckeListe Is Nothing Then
                            ' Grows by one slot per entry, the same way as addStrecke.
                            ReDim Preserve .m_arrVerkableungStreckeListe(.m_arrVerkableungStreckeListe.GetLength(0))
                            .m_arrVerkableungStreckeListe(.m_arrVerkableungStreckeListe.GetLength(0) - 1) = tmp
                        Else
                            .m_arrVerkableungStreckeListe = New KabelStrecke() {tmp}
                        End If
                    Next
                End If
            End With
            Return newObj
        End Function
#End Region

#Region "Equals"

        ''' <summary>
        ''' Überprüft ob zwei Strecke Listen identisch sind
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As KabelStreckeListe, ByVal objB As KabelStreckeListe) As Boolean

            'Kontrolle der Positionen
            If objA Is Nothing And Not objB Is Nothing Then Return False
            ' Two Nothing lists are equal; a Nothing list is unequal to any list that is not
            ' Nothing.
            If Not objA Is Nothing And objB Is Nothing Then Return False
            If objA Is Nothing And objB Is Nothing Then Return True
            If objA.m_arrVerkableungStreckeListe Is Nothing And Not objB.m_arrVerkableungStreckeListe Is Nothing Then Return False
            If Not objA.m_arrVerkableungStreckeListe Is Nothing And objB.m_arrVerkableungStreckeListe Is Nothing Then Return False
            ' Two Nothing arrays count as equal whatever StartIndex and EndIndex hold; a Nothing
            ' array and a zero-length array are unequal.
            If objA.m_arrVerkableungStreckeListe Is Nothing And objB.m_arrVerkableungStreckeListe Is Nothing Then Return True

            If objA.m_arrVerkableungStreckeListe.GetLength(0) <> objB.m_arrVerkableungStreckeListe.GetLength(0) Then Return False

            ' Entries are compared pairwise in position order with KabelStrecke.Equals, so the
            ' same entries in another order are unequal; the indices are never compared.
            For i As Integer = 0 To objA.m_arrVerkableungStreckeListe.GetLength(0) - 1
                If Not KabelStrecke.Equals(objA.m_arrVerkableungStreckeListe(i), objB.m_arrVerkableungStreckeListe(i)) Then
                    Return False
                End If
            Next

            Return True

        End Function
#End Region

#Region "konverter"
        ''' <summary>
        ''' Erzeugt eine StreckenListe aus der aktuellen StreckenListen. Die zurück gegeben Liste kann zur Kabelverlegung verwendet werden
        ''' </summary>
        Public Function KonvertiereZuSL() As Galnelio.Auslegung.Verkabelung.StreckeList
            ' The result has the same indices and one IStrecke per entry in the same order, each
            ' made by KonvertiereZuIStrecke; the CType cast throws InvalidCastException if a
            ' returned value is not an IStrecke.
            Dim tmpList As New StreckeList
            tmpList.StartIndex = Me.StartIndex
            tmpList.EndIndex = Me.EndIndex

            If Not Me.m_arrVerkableungStreckeListe Is Nothing Then
                For i As Integer = 0 To Me.m_arrVerkableungStreckeListe.GetLength(0) - 1
                    tmpList.addStrecke(CType(Me.m_arrVerkableungStreckeListe(i).KonvertiereZuIStrecke, Galnelio.[Interface].Elektrik.IStrecke))
                Next
            End If

            Return tmpList
        End Function

#End Region

    End Class
#End Region

End Namespace
