' Keeps candidate combinations grouped per roof as a list of lists, whose outer positions line up
' with a parallel list of roof IDs. Each public method first turns a roof ID into a position with
' IndexOf and then works on that roof's inner list. Combinations are added, replaced,
' deduplicated, removed, compared, copied, summed into a bill of materials and reordered by
' several two-phase sorts that rank by inverter count, power ratio or specific yield. Persistence
' goes through IXmlSerializable: WriteXml emits one KombinationenParDach element per roof with its
' ID_Dach, and ReadXml rebuilds both lists from that layout. The two lists must always change
' together, or roof IDs point at the wrong combinations.
Imports Galnelio.Auslegung
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio
''' <summary>
''' Container of Kombination objects keyed by roof ID; both backing lists are created only by the
''' first add or by reading XML, so a new instance holds Nothing in both.
''' </summary>
Public Class KombinationListe
    Implements IXmlSerializable

    Friend komb As Kombination

    ''' <summary>
    ''' Roof IDs in the order their lists were created; the ID at position i owns
    ''' m_arrKombinationen(i). Example: IDs {5, 9} mean roof 9's combinations sit at outer position
    ''' 1. addKombination appends an ID only when IndexOf does not find it.
    ''' </summary>
    Private m_IDtoIndex As List(Of Integer)
    ''' <summary>
    ''' One inner list per roof, in the same order as m_IDtoIndex; the inner order is the ranking
    ''' the sort methods produce and the order that index-based access uses.
    ''' </summary>
    Private m_arrKombinationen As List(Of List(Of Kombination))

    ''' <summary>
    ''' Returning Nothing is the usual IXmlSerializable answer; the XML layout is defined only by
    ''' ReadXml and WriteXml.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Consumes the element the serializer positions it on, whatever its name, and fills the lists
    ''' from its arrKombinationen child. Roof lists and IDs are appended to what the instance
    ''' already holds, so reading into a filled instance adds roofs rather than replacing them. Any
    ''' exception is written to the console and swallowed, leaving whatever was read so far.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try

            Dim name As String
            Dim anzahlDachflaechen As Integer
            Dim kombi As Kombination
            Dim DachIndex As Integer
            Dim arrName As String, parDachName As String
            Dim arrKombinationen As List(Of Kombination)
            Dim k_XMLName As String
            Dim k_attributeName As String

            ' An empty element such as <x/> has no children; ReadElementString moves past it so
            ' the caller's reader stays in step.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            ' The wrapper name is remembered so the loop below can stop at its matching end tag.
            name = reader.LocalName
            reader.ReadStartElement(name)

            ' The loop ends at the wrapper's end tag; non-element nodes such as whitespace are
            ' stepped over one Read at a time, and running out of input leaves the method.
            Do Until reader.LocalName = name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    k_XMLName = reader.LocalName
                    If k_XMLName = "arrKombinationen" Then

                        ' Reset for each arrKombinationen element, so a missing attribute counts
                        ' as zero.
                        anzahlDachflaechen = 0
                        Do While reader.MoveToNextAttribute()
                            k_attributeName = reader.Name
                            ' The attribute name must match WriteXml
                            ' exactly. Only whether the value is positive matters; the number of
                            ' roof lists comes from the KombinationenParDach elements actually
                            ' present.
                            If k_attributeName = "Anzahl_Dachflaechen" Then
                                anzahlDachflaechen = XmlConvert.ToInt32(reader.Value)
                            End If
                        Loop

                        If anzahlDachflaechen > 0 Then
                            DachIndex = 0
                            arrName = "arrKombinationen"
                            ' ReadStartElement first moves the reader from the last attribute back
                            ' to its owning element, then steps inside it.
                            reader.ReadStartElement(arrName)

                            ' Each KombinationenParDach child becomes one roof list; any other
                            ' node inside arrKombinationen is stepped over node by node.
                            Do Until reader.LocalName = arrName And reader.NodeType = XmlNodeType.EndElement
                                If reader.NodeType = XmlNodeType.Element Then
                                    If reader.LocalName = "KombinationenParDach" Then
                                        parDachName = reader.LocalName
                                        reader.ReadStartElement(parDachName)
                                        ' A fresh inner list per roof element; it is added even
                                        ' when no Kombination element is found, so the roof count
                                        ' follows the number of KombinationenParDach elements.
                                        arrKombinationen = New List(Of Kombination)

                                        ' Reads until </KombinationenParDach>; Kombination and
                                        ' ID_Dach elements are recognised in any order inside it.
                                        Do Until reader.LocalName = parDachName And reader.NodeType = XmlNodeType.EndElement
                                            If reader.NodeType = XmlNodeType.Element Then
                                                If reader.LocalName = "Kombination" Then
                                                    kombi = New Kombination
                                                    ' Kombination.ReadXml reads the combination's own
                                                    ' content; the checks that follow look at whatever
                                                    ' node it stops on.
                                                    kombi.ReadXml(reader)
                                                    arrKombinationen.Add(kombi)
                                                    DachIndex += 1
                                                End If

                                                If reader.LocalName = "ID_Dach" Then
                                                    If m_IDtoIndex Is Nothing Then
                                                        m_IDtoIndex = New List(Of Integer)
                                                    End If
                                                    ' IDs are appended in document order, and WriteXml
                                                    ' writes one ID_Dach per roof element, so the nth ID
                                                    ' read belongs to the nth roof list.
                                                    m_IDtoIndex.Add(Helper.XML.XMLStringToInt32(reader.ReadElementString(), 0))
                                                    ' Continue Do skips the Read below, because
                                                    ' ReadElementString has already moved past
                                                    ' </ID_Dach>.
                                                    Continue Do
                                                End If
                                            End If
                                            If Not reader.Read() Then Exit Do
                                        Loop    '</KombinationenParDach>

                                        ' The outer list is created on the first roof read and
                                        ' then reused for every later roof.
                                        If m_arrKombinationen Is Nothing Then
                                            m_arrKombinationen = New List(Of List(Of Kombination))
                                        End If
                                        m_arrKombinationen.Add(arrKombinationen)
                                    Else
                                        If Not reader.Read() Then Exit Do
                                    End If
                                Else
                                    If Not reader.Read() Then Exit Do
                                End If
                            Loop    '</arrKombinationen>
                        Else
                            reader.Read()
                        End If
                    Else
                        ' Any other child element is consumed by ReadElementString, which expects
                        ' text-only content, so the loop resumes at the next sibling.
                        reader.ReadElementString()
                    End If
                Else
                    If Not reader.Read() Then Exit Sub
                End If
            Loop

            ' Consumes the wrapper's end tag so the caller continues after this object.
            reader.ReadEndElement()

        Catch ex As Exception
            Console.WriteLine("Laden - " & ex.Message & " - " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the content; the surrounding element is written by the caller, as the
    ''' IXmlSerializable contract requires. An instance with no roof lists writes nothing, and
    ''' ReadXml then finds no arrKombinationen child and leaves both lists as they are.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        If m_arrKombinationen IsNot Nothing Then
            If m_arrKombinationen.Count > 0 Then

                writer.WriteStartElement("arrKombinationen")
                ' Example: three roof lists give Anzahl_Dachflaechen="3".
                writer.WriteAttributeString("Anzahl_Dachflaechen", CStr(m_arrKombinationen.Count))
                Dim dachIndex As Integer
                dachIndex = 0

                ' alle Kombinationen im Array speichern: Zeilen (Dächer) = Array-Elemente; Kombinationen innerhalb einer Zeile(Dach) = Arrays im Array
                For Each arrKombinationenParDach As List(Of Kombination) In m_arrKombinationen
                    writer.WriteStartElement("KombinationenParDach")

                    ' The Kombination start and end tags are written here and the combination
                    ' fills in its own content, matching the element name ReadXml looks for.
                    For Each kombi As Kombination In arrKombinationenParDach
                        writer.WriteStartElement("Kombination")

                        kombi.WriteXml(writer)

                        writer.WriteEndElement()    '</Kombination>
                    Next
                    ' The ID of the roof at position dachIndex, written after its combinations;
                    ' m_IDtoIndex must hold at least as many entries as there are roof lists.
                    writer.WriteElementString("ID_Dach", XmlConvert.ToString(CInt(m_IDtoIndex(dachIndex))))
                    dachIndex += 1

                    writer.WriteEndElement()    '</KombinationenParDach>
                Next

                writer.WriteEndElement()    '</arrKombinationen>
            End If
        End If
    End Sub

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds a new instance through addKombination, taking each entry's Kombination.Copy result
    ''' and the roof's ID in order. Example: IDs {4, 7} with lists [[a, b], [c]] give a copy with
    ''' IDs {4, 7} and lists [[Copy of a, Copy of b], [Copy of c]].
    ''' </summary>
    Public Function Copy() As KombinationListe

        Dim arr As New KombinationListe

        For iDach As Integer = 0 To m_arrKombinationen.Count - 1
            For iKombination As Integer = 0 To m_arrKombinationen(iDach).Count - 1
                ' The copy keeps the original roof IDs, and a roof with no combinations gets no
                ' entry. At least one roof must exist, since m_arrKombinationen is read here
                ' without a check.
                arr.addKombination(m_arrKombinationen(iDach)(iKombination).Copy, m_IDtoIndex(iDach))
            Next
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Shared comparison by content: two Nothing instances are equal, and one Nothing against an
    ''' instance is unequal. Roofs are matched by outer position, not by ID, so the same
    ''' combinations stored under different roof IDs compare equal.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As KombinationListe, ByVal objB As KombinationListe) As Boolean

        'Wenn beide Objekte vorhanden, weitere Validierung durchführen
        If Not objA Is Nothing AndAlso Not objB Is Nothing Then
            'Wenn Arrays nicht gefüllt, dann true eeturnen.  Ansonsten false
            If objA.getKombinationsliste Is Nothing Or objB.getKombinationsliste Is Nothing Then
                ' At this point at least one side has no roof lists, so the two are equal only
                ' when both have none.
                If Not objA.getKombinationsliste Is Nothing Or Not objB.getKombinationsliste Is Nothing Then
                    Return False
                End If

                Return True
            End If
        ElseIf objA Is Nothing AndAlso objB Is Nothing Then
            Return True
        Else
            Return False
        End If

        Dim i As Integer
        Dim j As Integer

        ' The number of roofs must match, and roofs are compared by position. The number of
        ' combinations per roof must match as well.
        If Not objA.getKombinationsliste Is Nothing And Not objB.getKombinationsliste Is Nothing Then
            ' Example: 2 roofs against 3 roofs returns False without looking at any combination.
            If CInt(objA.getKombinationsliste.Count) = CInt(objB.getKombinationsliste.Count) Then

                For i = 0 To objA.getKombinationsliste.Count - 1
                    If objA.getKombinationsliste()(i).Count <> objB.getKombinationsliste()(i).Count Then Return False
                    For j = 0 To objA.getKombinationsliste()(i).Count - 1
                        ' Entries are paired by position with Kombination.Equals, so the same
                        ' combinations in a different order compare unequal.
                        If Not Kombination.Equals(objA.getKombinationsliste()(i)(j), objB.getKombinationsliste()(i)(j)) Then
                            Return False
                        End If
                    Next
                Next

            Else
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same structural test as Equals, but each pair of entries is compared with
    ''' Kombination.EqualsOhneVerkabelung; roof IDs are not compared either.
    ''' </summary>
    Public Overloads Shared Function EqualsOhneVerkabelung(ByVal objA As KombinationListe, ByVal objB As KombinationListe) As Boolean

        Dim i As Integer
        Dim j As Integer
        If objA Is Nothing And objB Is Nothing Then
            Return True
        ElseIf objA Is Nothing = False And objB Is Nothing Then
            Return False
        ElseIf objA Is Nothing And objB Is Nothing = False Then
            Return False
        End If

        If objA.getKombinationsliste Is Nothing Or objB.getKombinationsliste Is Nothing Then
            ' With at least one list missing, the reference test Is gives True only when both are
            ' Nothing.
            Return objA.getKombinationsliste Is objB.getKombinationsliste
        End If
        If objA.getKombinationsliste.Count <> objB.getKombinationsliste.Count Then Return False

        ' Walks objA's roofs and combinations by position and compares each with objB's entry at
        ' the same place.
        For i = 0 To objA.getKombinationsliste.Count - 1
            ' A roof with a different number of entries ends the comparison before any entry of
            ' that roof is looked at.
            If objA.getKombinationsliste()(i).Count <> objB.getKombinationsliste()(i).Count Then Return False
            For j = 0 To objA.getKombinationsliste()(i).Count - 1
                If Not Kombination.EqualsOhneVerkabelung(objA.getKombinationsliste()(i)(j), objB.getKombinationsliste()(i)(j)) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Default property: obj(dachID, i) addresses combination i of the roof with that ID. The ID
    ''' must be registered, since IndexOf returns -1 for an unknown ID and the list access then
    ''' throws. The getter returns Nothing only while no roof lists exist.
    ''' </summary>
    Default Public Property Index(ByVal p_DachID As Integer, ByVal p_Index As Integer) As Kombination

        Get


            If Not m_arrKombinationen Is Nothing Then

                Return m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID))(p_Index)
            Else
                Return Nothing
            End If
        End Get

        Set(ByVal Value As Kombination)
            m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID))(p_Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of combinations on the roof, or 0 when the roof is unknown or nothing is
    ''' stored. Example: IDs {2, 6} with lists of 3 and 5 entries give getLength(6) = 5 and
    ''' getLength(1) = 0.
    ''' </summary>
    Public Function getLength(ByVal p_DachID As Integer) As Integer

        If Not m_IDtoIndex Is Nothing Then
            If m_IDtoIndex.IndexOf(p_DachID) <> -1 Then

                If Not m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)) Is Nothing Then
                    Return m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count
                End If
            End If
        End If
        Return 0
    End Function

    Public Function getKombinationsliste() As List(Of List(Of Kombination))
        Return Me.m_arrKombinationen
    End Function

    ''' <summary>
    ''' Replaces entry p_index on a known roof. For an unknown roof it appends the combination as
    ''' that roof's first entry and ignores p_index; for example, with no roof 3, setKombination(k,
    ''' 5, 3) creates roof 3 holding only k.
    ''' </summary>
    Public Sub setKombination(ByVal p_neueKombination As Kombination, ByVal p_index As Integer, ByVal p_DachID As Integer)

        If m_IDtoIndex Is Nothing Then

            m_IDtoIndex = New List(Of Integer)
            m_arrKombinationen = New List(Of List(Of Kombination))
        End If

        If m_IDtoIndex.IndexOf(p_DachID) <> -1 Then
            ' p_index must lie inside the roof's list, because List.Item replaces an entry but
            ' does not grow the list.
            Me.m_arrKombinationen.Item(m_IDtoIndex.IndexOf(p_DachID)).Item(p_index) = p_neueKombination
        Else
            addKombination(p_neueKombination, p_DachID)
        End If

    End Sub

    ''' <summary>
    ''' addKombination under the name the design search calls it by.
    ''' </summary>
    Public Function addVerschaltungsOption(ByVal p_neueKombination As Kombination, ByVal p_DachID As Integer) As Boolean
        ' Returns the result of addKombination, which is True in every path.
        Return addKombination(p_neueKombination, p_DachID)
    End Function

    ''' <summary>
    ''' Appends to the roof's list and creates the roof when its ID is new. A new ID goes to the end
    ''' of m_IDtoIndex, so its position equals the current number of roof lists, and the new inner
    ''' list appended below lands at the matching position. Returns True in every path.
    ''' </summary>
    Public Function addKombination(ByVal p_neueKombination As Kombination, ByVal p_DachID As Integer) As Boolean

        Dim arrKombinationen As List(Of Kombination)

        If m_IDtoIndex Is Nothing Then
            m_IDtoIndex = New List(Of Integer)
            m_arrKombinationen = New List(Of List(Of Kombination))
        End If

        If m_IDtoIndex.IndexOf(p_DachID) = -1 Then
            m_IDtoIndex.Add(p_DachID)
        End If

        ' Starts the outer list when only the ID list exists.
        If Me.m_arrKombinationen Is Nothing Then

            m_arrKombinationen = New List(Of List(Of Kombination))
            arrKombinationen = New List(Of Kombination)
            arrKombinationen.Add(p_neueKombination)
            m_arrKombinationen.Add(arrKombinationen)

        Else
            ' A position past the last list means the roof is new. Example: IDs {5, 7} with two
            ' lists; adding for ID 9 gives IDs {5, 7, 9} and position 2, and since Count - 1 = 1 <
            ' 2, a new list is appended as position 2.
            If Me.m_arrKombinationen.Count - 1 < m_IDtoIndex.IndexOf(p_DachID) Then
                arrKombinationen = New List(Of Kombination)
                arrKombinationen.Add(p_neueKombination)
                m_arrKombinationen.Add(arrKombinationen)

            Else
                m_arrKombinationen.Item(m_IDtoIndex.IndexOf(p_DachID)).Add(p_neueKombination)
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Keeps the first of each group of entries that Kombination.Equals considers equal, keeps
    ''' their order and drops Nothing entries. Example: [A, B, A2, Nothing, C] with A2 equal to A
    ''' becomes [A, B, C]. Each candidate is compared with every kept entry, so the work grows with
    ''' the square of the list length. The roof ID must be registered whenever any roof lists exist.
    ''' </summary>
    Public Sub entpferneDoppeltekombintaionen(ByVal p_WunschAnzahlPVModule As Integer, ByVal p_DachID As Integer)
        'Schleife für Kombinationsliste 
        ' Objekte zu 1. Element im Array hinzufügen
        ' Wenn schon vorhanden, dann weitere Schleife, die Vorhandene Objekte checkt
        ' Werden zu vorhandenen keine gleichen Objekte gefunden, dann adden

        Dim kombiItem As Kombination
        Dim kombiCheck As Kombination
        Dim arrTemp As List(Of Kombination)

        Dim bDoppelt As Boolean

        If Not Me.m_arrKombinationen Is Nothing Then
            If Me.m_arrKombinationen.Count = 0 Then
                Exit Sub
            Else
                ' arrTemp stays Nothing until the first non-Nothing entry arrives, which is how
                ' the loop recognises the first entry to keep.
                arrTemp = Nothing
            End If

            'Alle Kombinationen werden temporär zwischengespeichert
            For Each kombiCheck In Me.m_arrKombinationen.Item(m_IDtoIndex.IndexOf(p_DachID))

                If Not kombiCheck Is Nothing Then
                    'Falls noch nichts drin, dann item kombiCheck als 1. Feld in Array arrTemp
                    '(Variable schon definiert)
                    If arrTemp Is Nothing Then
                        arrTemp = New List(Of Kombination)
                        arrTemp.Add(kombiCheck)
                    Else
                        bDoppelt = False

                        'Bis zum Ende des Arrays wird jeder Eintrag überprüft.
                        For Each kombiItem In arrTemp

                            If Kombination.Equals(kombiItem, kombiCheck) Then
                                bDoppelt = True
                                Exit For
                            End If
                        Next

                        If bDoppelt = False Then
                            arrTemp.Add(kombiCheck)
                        End If
                    End If

                End If

            Next

            ' The roof's slot gets a new list, so a list obtained earlier through getKombinationen
            ' no longer shows this roof's entries. If every entry was Nothing, the roof ends up
            ' with an empty list.
            Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)) = New List(Of Kombination)

            'Arraytemp 1 zu 1 kopieren und arrKombinationen updaten
            If Not arrTemp Is Nothing Then
                For Each kombiItem In arrTemp
                    Me.m_arrKombinationen.Item(m_IDtoIndex.IndexOf(p_DachID)).Add(kombiItem)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the combination only if every enabled phase imbalance check passes. The fixed check
    ''' uses 4600, and the manual check multiplies its value by 1000, so a manual value of 4.6 gives
    ''' the same limit. Both checks can be enabled at once. If either fails, the method returns
    ''' False and the list is unchanged; otherwise it returns addKombination's True.
    ''' </summary>
    Public Function addKombinationAndCheckUnsymmetrie(ByVal p_neueKombination As Kombination, ByVal p_DachID As Integer, ByVal p_PhasenSchieflastGroesser4600Wbeachten As Boolean, ByVal p_PhasenSchieflastManuellBeachten As Boolean, ByVal p_PhasenSchieflastManuellWert As Decimal) As Boolean
        If p_PhasenSchieflastGroesser4600Wbeachten = True Then
            If Not p_neueKombination.PhasenschieflastAufACSeiteEingehalten(4600) Then
                Return False
            End If
        End If
        If p_PhasenSchieflastManuellBeachten = True Then
            If Not p_neueKombination.PhasenschieflastAufACSeiteEingehalten(p_PhasenSchieflastManuellWert * 1000) Then
                Return False
            End If
        End If

        Return addKombination(p_neueKombination, p_DachID)
    End Function

    ''' <summary>greift auf eine bestimmte Kombination zu. Muss ein Zugriff via property (Index) erfolgen, so ist auch der Value zu ermitteln</summary>
    ''' <param name="index">Index der Kombination</param>
    ''' <returns>Value</returns>
    ''' <remarks></remarks>
    Public Function getKombination(ByVal index As Integer, ByVal p_DachID As Integer) As Kombination
        Dim DachIndex As Integer
        If Not m_IDtoIndex Is Nothing Then

            ' Returns Nothing for an unknown roof, for no stored lists, or for an index past the
            ' end, such as index 4 on a roof with 3 entries; the index must not be negative.
            DachIndex = m_IDtoIndex.IndexOf(p_DachID)

            If DachIndex = -1 Then
                Return Nothing
            End If

            If Not m_arrKombinationen Is Nothing Then
                ''Falls indexierte Stelle nicht belegt, Abbruch
                If m_arrKombinationen(DachIndex).Count - 1 < index Then

                    Return Nothing
                Else

                    'Getter-Funktion
                    Return m_arrKombinationen(DachIndex)(index)
                End If
            Else
                Return Nothing
            End If

        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the roof's own list rather than a copy, so a caller that adds or removes items
    ''' changes this instance. Returns Nothing for an unknown roof or an empty instance.
    ''' </summary>
    Public Function getKombinationen(ByVal p_DachID As Integer) As List(Of Kombination)

        If Not m_IDtoIndex Is Nothing Then

            If m_IDtoIndex.IndexOf(p_DachID) <> -1 Then
                Return m_arrKombinationen.Item(m_IDtoIndex.IndexOf(p_DachID))
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The roof ID must be registered and p_index must be in range; the removal shifts the later
    ''' entries of that roof down by one.
    ''' </summary>
    Public Sub removeAt(ByVal p_DachID As Integer, ByVal p_index As Integer)
        If Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)) Is Nothing Then Exit Sub
        Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).RemoveAt(p_index)
    End Sub

    ''' <summary>löscht alle Kombinationen zu einem bestimmtem Dach</summary>
    ''' <param name="p_DachID">ID des Daches/Feldes</param>
    ''' <remarks>andere Dächer werden nicht verändert</remarks>
    Public Sub removeKombinationen(ByVal p_DachID As Integer)

        If Not Me.m_IDtoIndex Is Nothing Then

            If Me.m_IDtoIndex.IndexOf(p_DachID) <> -1 Then

                ' The list is removed at the ID's position before the ID itself is removed,
                ' because in the other order IndexOf would return -1. Both lists shrink at the
                ' same position, so later roofs stay aligned with their IDs.
                Me.m_arrKombinationen.RemoveAt(m_IDtoIndex.IndexOf(p_DachID))
                Me.m_IDtoIndex.Remove(p_DachID)
            End If
        End If

    End Sub

    ''' <summary>löscht alle Kombinationen auf allen Dächern</summary>
    ''' <remarks></remarks>
    Public Sub ClearAll()

        ' The lists and their roof IDs are dropped together.
        Me.m_arrKombinationen = Nothing
        ' With Nothing in both fields the instance is back in its initial state, and the next add
        ' creates both lists again.
        Me.m_IDtoIndex = Nothing

    End Sub

    ''' <summary>löscht alle Kombinationen zu einem bestimmtem Dach</summary>
    ''' <param name="p_DachID">ID des Daches/Feldes</param>
    ''' <remarks>andere Dächer werden nicht verändert</remarks>
    Public Sub Clear(ByVal p_DachID As Integer)

        ' Performs the same removal as removeKombinationen, but needs at least one roof added or
        ' read, since m_IDtoIndex is used here without a check.
        If Me.m_IDtoIndex.IndexOf(p_DachID) <> -1 Then

            Me.m_arrKombinationen.RemoveAt(m_IDtoIndex.IndexOf(p_DachID))
            Me.m_IDtoIndex.Remove(p_DachID)

        End If

    End Sub


    ''' <summary>
    ''' Adds the material of the chosen combinations into one new BillOfMaterials. p_DachID = -1
    ''' selects every registered roof and p_KombinationsIndex = -1 selects every combination, and
    ''' the four pairings of these choices select the branches below. Example: IDs {3, 8}, p_DachID
    ''' -1 and index 0 add the first combination of roof 3 and of roof 8. An unknown roof, a missing
    ''' index or an instance with no roofs yields an empty bill.
    ''' </summary>
    Public Function calcBillOfMaterials(ByVal p_DachID As Integer _
                                        , ByVal p_FeldID As Integer _
                                        , ByVal p_KombinationsIndex As Integer _
                                        , ByVal p_AnzahlZusaetzlicherStecker As Integer _
                                        ) As Stueckliste.BillOfMaterials
        Dim kombi As Kombination
        Dim bom As New Stueckliste.BillOfMaterials

        If Not m_IDtoIndex Is Nothing Then

            If p_DachID <> -1 Then

                If p_KombinationsIndex <> -1 Then
                    If Me.m_IDtoIndex.IndexOf(p_DachID) <> -1 Then
                        ' getKombination is called once to test and once to use; both calls return
                        ' the same entry.
                        If Not getKombination(p_KombinationsIndex, p_DachID) Is Nothing Then
                            getKombination(p_KombinationsIndex, p_DachID).calcBillOfMaterials(bom, p_DachID, p_FeldID, p_AnzahlZusaetzlicherStecker)
                        End If
                    End If

                Else
                    If Me.m_IDtoIndex.IndexOf(p_DachID) <> -1 Then
                        For Each kombi In Me.getKombinationen(p_DachID)
                            If Not kombi Is Nothing Then
                                kombi.calcBillOfMaterials(bom, p_DachID, p_FeldID, p_AnzahlZusaetzlicherStecker)
                            End If
                        Next
                    End If
                End If
            Else
                If p_KombinationsIndex <> -1 Then

                    For i As Integer = 0 To m_IDtoIndex.Count - 1
                        If Not getKombination(p_KombinationsIndex, m_IDtoIndex.Item(i)) Is Nothing Then
                            getKombination(p_KombinationsIndex, m_IDtoIndex.Item(i)).calcBillOfMaterials(bom, p_DachID, p_FeldID, p_AnzahlZusaetzlicherStecker)
                        End If
                    Next

                Else

                    For i As Integer = 0 To m_IDtoIndex.Count - 1
                        ' Each ID comes from m_IDtoIndex itself, so getKombinationen finds a list
                        ' for it.
                        For Each kombi In getKombinationen(m_IDtoIndex.Item(i))
                            If Not kombi Is Nothing Then
                                kombi.calcBillOfMaterials(bom, p_DachID, p_FeldID, p_AnzahlZusaetzlicherStecker)
                            End If
                        Next
                    Next

                End If
            End If
        End If

        Return bom
    End Function

    ''' <summary>
    ''' Works on the first roof list by position, whatever its ID, and calls the combination's
    ''' method of the same name on each of its entries; other roofs are left untouched.
    ''' </summary>
    Public Sub KorregiereAnschlussklemmenMitMPPT()
        If Not m_arrKombinationen Is Nothing Then
            If Not m_arrKombinationen(0) Is Nothing Then
                If m_arrKombinationen(0).Count > 0 Then
                    For i As Integer = 0 To m_arrKombinationen(0).Count - 1
                        m_arrKombinationen(0)(i).KorregiereAnschlussklemmenMitMPPT()
                    Next
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sort orders accepted by sortiere; each routine picks a primary ranking key and, in most
    ''' cases, a tie-break key.
    ''' </summary>
    Public Enum Sortierarten
        AnzWR_LV
        LV_Ertrag
        Ertrag_LV
        PreisLeistung
        AnzWR_PR
    End Enum

    ''' <summary>
    ''' Dispatches to one sort routine for the roof's list and passes p_arrEinstrahlung and
    ''' p_arrMittTemperatur on to the routines that take them.
    ''' </summary>
    Public Sub sortiere(ByVal p_arrEinstrahlung() As Int32, ByVal p_arrMittTemperatur() As Decimal, ByVal art As Sortierarten, ByVal p_DachID As Integer)
        Select Case art
            Case Sortierarten.AnzWR_PR
                Me.sortiere_AnzahlWR_PR(p_arrEinstrahlung, p_arrMittTemperatur, p_DachID)
            Case Sortierarten.AnzWR_LV
                Me.sortiere_AnzWR_LV(p_arrEinstrahlung, p_DachID)

            Case Sortierarten.LV_Ertrag
                Me.sortiere_LV_Ertrag(p_arrEinstrahlung, p_arrMittTemperatur, p_DachID)

            Case Sortierarten.Ertrag_LV
                Me.sortiere_Ertrag_LV(p_arrEinstrahlung, p_arrMittTemperatur, p_DachID)

            ' No routine is called for PreisLeistung, so the list keeps its order.
            Case Sortierarten.PreisLeistung


        End Select
    End Sub

    ''' <summary>
    ''' Overload without a sort choice; art is fixed to AnzWR_LV, so only that branch runs.
    ''' </summary>
    Public Sub sortiere(ByVal p_arrEinstrahlung() As Int32, ByVal p_arrMittTemperatur() As Decimal, ByVal p_DachID As Integer)

        Dim art As KombinationListe.Sortierarten

        art = Sortierarten.AnzWR_LV

        Select Case art
            Case Sortierarten.AnzWR_PR
                Me.sortiere_AnzahlWR_PR(p_arrEinstrahlung, p_arrMittTemperatur, p_DachID)
            Case Sortierarten.AnzWR_LV
                Me.sortiere_AnzWR_LV(p_arrEinstrahlung, p_DachID)

            Case Sortierarten.LV_Ertrag
                Me.sortiere_LV_Ertrag(p_arrEinstrahlung, p_arrMittTemperatur, p_DachID)

            Case Sortierarten.Ertrag_LV
                Me.sortiere_Ertrag_LV(p_arrEinstrahlung, p_arrMittTemperatur, p_DachID)

            Case Sortierarten.PreisLeistung

        End Select

    End Sub

    ' --------------------------------- Sortierfunktionen

    'vorläufig
    Private Sub sortiere_AnzWR_LV(ByVal p_arrEinstrahlung() As Int32, ByVal p_DachID As Integer)

        ' Orders the roof's combinations by ascending inverter count and, among equal counts, by
        ' descending calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent. Phase one is a
        ' selection sort into a list of copies; phase two walks those copies and fills each
        ' position with the unused copy of the same count that has the highest ratio. Example: A
        ' (2 inverters, ratio 90), B (1, 80) and C (2, 110) become [B, A, C] after phase one and
        ' [B, C, A] after phase two.
        Dim minAnzWRUndLV As Decimal

        ' Positions already placed; in phase one they index the roof's list, in phase two the list
        ' of copies.
        Dim abgearbeiteteIndizes As ArrayList

        Dim anzAktWR As Decimal
        Dim indexMinimum As Integer

        Dim arrKombinationen As List(Of Kombination)

        Dim j As Integer, k As Integer, m As Integer, n As Integer
        Dim anzWRUndLVinDiesemPRGDurchlauf As Decimal

        Try

            If Not Me.m_arrKombinationen Is Nothing Then

                arrKombinationen = New List(Of Kombination)

                ' The copies only give the work list its length, since phase one overwrites every
                ' slot. An unknown p_DachID throws here, before anything changes, and ends in the
                ' catch block.
                For Each kombi As Kombination In m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID))
                    arrKombinationen.Add(CType(kombi.Copy, Kombination))
                Next

                minAnzWRUndLV = Decimal.MaxValue
                indexMinimum = -1
                anzAktWR = 0
                abgearbeiteteIndizes = New ArrayList

                For j = 0 To Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count - 1
                    For k = 0 To Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count - 1

                        ' The strict < keeps the earliest position among equal counts, so ties
                        ' keep their original order.
                        anzAktWR = CDec(Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(k).calcAnzahlWechselrichter)

                        ' wenn anz < min, dann neue minanz und neues minindex defnieren, index in angearbeiteteIndizes einfügen
                        '  wenn index sich noch nicht in abgearbeitete Indizes befindet

                        If anzAktWR < minAnzWRUndLV And abgearbeiteteIndizes.IndexOf(k) = -1 Then
                            minAnzWRUndLV = anzAktWR
                            indexMinimum = k
                        End If
                    Next

                    'neuen kleinsten Wert definieren
                    minAnzWRUndLV = Decimal.MaxValue
                    abgearbeiteteIndizes.Add(indexMinimum)
                    arrKombinationen.Item(j) = CType(Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(indexMinimum).Copy, Kombination)
                    indexMinimum = -1
                Next

                ' wenn es verschiedene Kombis mit derselben niedrigsten Anzahl an WR gibt, 
                ' und die wird von einer Kombi übertroffen, dann die absoluten LV nehmen
                Dim minPR As Decimal

                minPR = Decimal.MinValue

                abgearbeiteteIndizes.Clear()
                indexMinimum = -1

                'PR aus Projekt global, weil nur eine Validierung und keine feature-neueentwicklung
                Dim PR As Decimal

                ' PR comes from the global project g_projekt and is the factor passed to every
                ' ratio calculation.
                PR = g_projekt.Leistungs_Faktor

                For n = 0 To arrKombinationen.Count - 1

                    ' Because phase one sorted by count, the count at position n names the group
                    ' whose best remaining entry belongs at n.
                    anzWRUndLVinDiesemPRGDurchlauf = CDec(arrKombinationen(n).calcAnzahlWechselrichter)

                    For m = 0 To arrKombinationen.Count - 1

                        Dim performance_ratio As Decimal = arrKombinationen(m).calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent(PR)

                        If performance_ratio > minPR And abgearbeiteteIndizes.IndexOf(m) = -1 _
                            And CDec(arrKombinationen(m).calcAnzahlWechselrichter) = anzWRUndLVinDiesemPRGDurchlauf _
                            Then
                            minPR = performance_ratio
                            indexMinimum = CInt(m)
                        End If
                    Next

                    minPR = Int32.MinValue
                    abgearbeiteteIndizes.Add(indexMinimum)


                    ' The roof's list is overwritten slot by slot with the results of Copy, in the
                    ' new order.
                    m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(CInt(n)) _
                        = CType(arrKombinationen(indexMinimum).Copy, Kombination)
                    indexMinimum = -1

                Next
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message & " - " & ex.StackTrace)
        End Try

    End Sub


    'vorläufig
    Private Sub sortiere_LV_Ertrag(ByVal p_arrEinstrahlung() As Int32, ByVal p_arrMittTemperaturen() As Decimal, ByVal p_DachID As Integer)

        ' Orders the roof's combinations by descending
        ' calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent and, among equal ratios, by
        ' descending calcSpezErtrag_kWh_pro_kW computed from p_arrEinstrahlung,
        ' p_arrMittTemperaturen and getAbriegelungsfaktor. It follows the same two phases as
        ' sortiere_AnzWR_LV, with groups formed by exact equality of the ratio. Example: ratios
        ' 100, 120, 100 with yields 900, 950, 1000 give the order [second, third, first].
        Dim arrKombinationen As List(Of Kombination)

        Dim j As Integer, k As Integer, m As Integer, n As Integer

        Dim abgearbeiteteIndizes As ArrayList

        Dim max7 As Decimal
        Dim indexMaximum As Integer
        Dim mporeis As Decimal
        Dim spezertrag_aktuellesDach As Integer
        Dim PR As Decimal

        Try

            If Not Me.m_arrKombinationen Is Nothing Then

                arrKombinationen = New List(Of Kombination)

                For Each kombi As Kombination In m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID))
                    arrKombinationen.Add(CType(kombi.Copy, Kombination))
                Next

                max7 = Decimal.MinValue
                indexMaximum = -1
                mporeis = 0
                abgearbeiteteIndizes = New ArrayList
                PR = g_projekt.Leistungs_Faktor

                For j = 0 To Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count - 1
                    For k = 0 To Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count - 1

                        ' The strict > keeps the earliest position among equal ratios, so phase
                        ' one leaves ties in their original order.
                        mporeis = Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(k).calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent(PR)

                        ' wenn anz < min, dann neue minanz und neues minindex defnieren, index in angearbeiteteIndizes einfügen
                        '  wenn index sich noch nicht in abgearbeitete Indizes befindet

                        If mporeis > max7 And abgearbeiteteIndizes.IndexOf(k) = -1 Then
                            max7 = mporeis
                            indexMaximum = k
                        End If

                    Next
                    max7 = Decimal.MinValue
                    abgearbeiteteIndizes.Add(indexMaximum)
                    arrKombinationen.Item(j) = CType(m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(indexMaximum).Copy, Kombination)
                    indexMaximum = -1
                Next

                Dim spezertrag_letztesDach As Integer = Int32.MinValue

                abgearbeiteteIndizes.Clear()

                indexMaximum = -1

                For n = 0 To arrKombinationen.Count - 1
                    ' The ratio of the copy at position n names the group from which this position
                    ' is filled.
                    mporeis = arrKombinationen(n).calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent(PR)

                    For m = 0 To arrKombinationen.Count - 1

                        ' The yield is recomputed for every pair of positions, so phase two calls
                        ' calcSpezErtrag_kWh_pro_kW once per pair.
                        spezertrag_aktuellesDach = arrKombinationen(m).calcSpezErtrag_kWh_pro_kW(p_arrEinstrahlung, p_arrMittTemperaturen, getAbriegelungsfaktor)

                        'andere Kombination überschreitet aktuell maximal erreichten Spezertrag
                        If spezertrag_aktuellesDach > spezertrag_letztesDach _
                            And (abgearbeiteteIndizes.IndexOf(m) = -1) _
                            And arrKombinationen(m).calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent(PR) = mporeis _
                            Then

                            spezertrag_letztesDach = spezertrag_aktuellesDach
                            indexMaximum = m
                        End If

                    Next

                    spezertrag_letztesDach = Int32.MinValue
                    abgearbeiteteIndizes.Add(indexMaximum)

                    Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(n) = CType(arrKombinationen(indexMaximum).Copy, Kombination)

                    indexMaximum = -1
                Next
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message & " - " & ex.StackTrace)
        End Try

    End Sub


    'vorläufig
    Private Sub sortiere_Ertrag_LV(ByVal p_arrEinstrahlung() As Int32, ByVal p_arrMittTemperatur() As Decimal, ByVal p_DachID As Integer)

        ' Uses the reverse key order of sortiere_LV_Ertrag: descending calcSpezErtrag_kWh_pro_kW
        ' first, then descending calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent among equal
        ' yields. Example: yields 900, 1000, 900 with ratios 110, 90, 130 give the order [second,
        ' third, first].
        Dim arrKombinationen As List(Of Kombination)

        Dim i As Integer, k As Integer, m As Integer

        Dim abgearbeiteteIndizes As ArrayList

        Dim max3 As Decimal
        Dim indexMaximum As Integer
        Dim mporeis As Decimal
        Dim spezertrag_aktuellesDach As Integer
        Dim PR As Decimal

        Try

            If Not Me.m_arrKombinationen Is Nothing Then

                arrKombinationen = New List(Of Kombination)

                For Each kombi As Kombination In m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID))
                    arrKombinationen.Add(CType(kombi.Copy, Kombination))
                Next

                max3 = Decimal.MinValue
                indexMaximum = -1
                spezertrag_aktuellesDach = 0
                abgearbeiteteIndizes = New ArrayList

                For m = 0 To m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count - 1
                    For k = 0 To m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count - 1

                        spezertrag_aktuellesDach = m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(k).calcSpezErtrag_kWh_pro_kW(p_arrEinstrahlung, p_arrMittTemperatur, getAbriegelungsfaktor)

                        ' wenn anz < min, dann neue minanz und neues minindex defnieren, index in angearbeiteteIndizes einfügen
                        '  wenn index sich noch nicht in abgearbeitete Indizes befindet
                        If spezertrag_aktuellesDach > max3 And abgearbeiteteIndizes.IndexOf(k) = -1 Then
                            max3 = spezertrag_aktuellesDach
                            indexMaximum = k
                        End If

                    Next
                    max3 = Decimal.MinValue
                    abgearbeiteteIndizes.Add(indexMaximum)
                    arrKombinationen.Item(m) = CType(Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(indexMaximum).Copy, Kombination)
                    indexMaximum = -1
                Next

                max3 = Decimal.MinValue

                abgearbeiteteIndizes.Clear()

                indexMaximum = -1

                PR = g_projekt.Leistungs_Faktor

                For i = 0 To arrKombinationen.Count - 1

                    ' The yield at position i names the group, and only entries with exactly the
                    ' same integer yield compete for this position.
                    spezertrag_aktuellesDach = arrKombinationen(i).calcSpezErtrag_kWh_pro_kW(p_arrEinstrahlung, p_arrMittTemperatur, getAbriegelungsfaktor)

                    For k = 0 To arrKombinationen.Count - 1

                        mporeis = arrKombinationen(k).calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent(PR)

                        'andere Kombination mit demselben Spezertrag überschreitet aktuell maximal erreichtes Leistungsverhältnis
                        If mporeis > max3 _
                            And (abgearbeiteteIndizes.IndexOf(k) = -1) _
                            And spezertrag_aktuellesDach = arrKombinationen(k).calcSpezErtrag_kWh_pro_kW(p_arrEinstrahlung, p_arrMittTemperatur, getAbriegelungsfaktor) _
                            Then

                            max3 = mporeis
                            indexMaximum = k
                        End If

                    Next

                    max3 = Decimal.MinValue
                    abgearbeiteteIndizes.Add(indexMaximum)

                    Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Item(i) = CType(arrKombinationen(indexMaximum).Copy, Kombination)
                    indexMaximum = -1

                Next

            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message & " - " & ex.StackTrace)
        End Try

    End Sub

    'vorläufig
    Private Sub sortiere_AnzahlWR_PR(ByVal p_arrEinstrahlung() As Int32, ByVal p_arrMittTemperatur() As Decimal, ByVal p_DachID As Integer)

        ' Sorts the roof's list in place by ascending inverter count through List.Sort and
        ' CompareKombiNachAnzWRUndLV. List.Sort is not stable, so combinations with equal counts
        ' may change their relative order.
        Dim k As Integer

        Try
            If Me.m_arrKombinationen Is Nothing Then Exit Sub
            ' This sort works on the list of the roof p_DachID. The return values of the two
            ' calculations below are discarded.
            If m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)) Is Nothing Then Exit Sub

            ' für die Anzahl der Kombis
            For k = 0 To m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Count - 1
                m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID))(k).calcSpezErtrag_kWh_pro_kW(p_arrEinstrahlung, p_arrMittTemperatur, getAbriegelungsfaktor)
                m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID))(k).calcPerformanceRatio(p_arrEinstrahlung, p_arrMittTemperatur)
            Next k

            ' Sorts the list object that the roof already holds, so lists obtained earlier through
            ' getKombinationen see the new order.
            Me.m_arrKombinationen(m_IDtoIndex.IndexOf(p_DachID)).Sort(AddressOf CompareKombiNachAnzWRUndLV)

        Catch ex As Exception
            Console.WriteLine(ex.Message & " - " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Comparison delegate for List.Sort that looks only at inverter counts; for example, 1 against
    ''' 3 inverters gives -1. calcAnzahlWechselrichter is called again for each test, up to six
    ''' times per comparison.
    ''' </summary>
    Private Function CompareKombiNachAnzWRUndLV(ByVal x As Kombination, ByVal y As Kombination) As Integer

        If x.calcAnzahlWechselrichter < y.calcAnzahlWechselrichter Then
            Return -1
        ElseIf x.calcAnzahlWechselrichter = y.calcAnzahlWechselrichter Then
            Return 0
        ElseIf x.calcAnzahlWechselrichter > y.calcAnzahlWechselrichter Then
            Return 1
        End If

    End Function

    ''' <summary>
    ''' Converts each combination of the roof whose ID is 0 into a DataList entry, passing p_Neigung
    ''' and p_Ausrichtung through. The lookup is by ID, unlike KorregiereAnschlussklemmenMitMPPT,
    ''' which works by position. Returns an empty list when no roof has ID 0.
    ''' </summary>
    Public Function KonvertToData(ByVal p_Neigung As Double, ByVal p_Ausrichtung As Double) As Auslegung.Kombination.DataList
        Dim p_List As New Auslegung.Kombination.DataList
        If getKombinationen(0) IsNot Nothing Then
            For i As Integer = 0 To getKombinationen(0).Count - 1
                p_List.addKombination(getKombination(i, 0).KonvertToDataList(p_Neigung, p_Ausrichtung))
            Next
        End If
        Return p_List
    End Function
End Class
End Namespace
