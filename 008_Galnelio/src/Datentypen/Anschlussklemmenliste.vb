' Holds the terminal list of a string wiring as an array of Anschlussklemme slots, which may
' contain Nothing entries, and exposes it through the IDataList interface and XML serialization.
' ReadXml walks to the list element and hands it to ReadAnschlussklemmen, which sizes the array
' from the Count attribute and lets each Anschlussklemme read its own element; WriteXml produces
' the same shape. setAnschlussklemme creates the array on first use and fills or updates single
' slots, while the get methods sum or scan the slots and skip Nothing ones. The last region maps
' further names onto these same operations, so all of them read and write the single field
' m_arrAnschlussklemmen.
Imports Galnelio.Interface.Strangverschaltung.Anschlussklemme

Namespace Datentypen

    Partial Public Class Anschlussklemmenliste
        Implements Xml.Serialization.IXmlSerializable
        Implements Galnelio.Interface.Strangverschaltung.Anschlussklemme.IDataList

        ''' <summary>
        ''' Slot i is terminal i; a slot stays Nothing until set, and the field itself is Nothing
        ''' until setAnschlussklemme, a ReadXml with content or the property setter assigns an
        ''' array.
        ''' </summary>
        Private m_arrAnschlussklemmen() As Anschlussklemme

#Region "Serialisierung"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' The XML layout is defined only by ReadXml and WriteXml, so no schema is supplied.
            Return Nothing
        End Function

        ''' <summary>
        ''' Consumes the wrapping element, reads the list element when it appears and skips every
        ''' other child element. Exceptions are caught below and written to the console, so a caller
        ''' never sees them and the field keeps its old value if reading fails before the
        ''' assignment.
        ''' </summary>
        Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

            Try
                Dim l_ParentNode As String

                ' Wenn das XML einen leeren Eintrag hat, kann der nächste Node nicht gelesen oder KEIN EndNode verlangt werden. UNbedingt Abfrage auf Leer
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                ' The wrapping element's name is kept so the loop stops at its own end tag, not at
                ' the end tag of a child.
                l_ParentNode = p_reader.LocalName
                p_reader.ReadStartElement(l_ParentNode)

                Dim l_name As String

                While Not (p_reader.LocalName = l_ParentNode And p_reader.NodeType = Xml.XmlNodeType.EndElement)
                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        l_name = p_reader.LocalName
                        Select Case l_name
                            Case Datentypen_CXml_AnschlussklemmenListe.Herr
                                ReadAnschlussklemmen(p_reader)
                            Case Else
                                ' Unknown elements are read as text-only elements and dropped;
                                ' ReadElementString throws on an element that has child elements,
                                ' which ends the read through the Catch.
                                p_reader.ReadElementString()
                        End Select
                    Else
                        ' Text, whitespace or comments between elements are stepped over; Read
                        ' returns False only at the end of the input, which leaves without reading
                        ' the end tag.
                        If Not p_reader.Read() Then Exit Sub
                    End If
                End While
                p_reader.ReadEndElement()
            Catch ex As Exception
                System.Console.WriteLine("Fehler in " & Me.GetType.Namespace & "." & Me.GetType.Name & ex.Message & ";" & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' The Count attribute fixes the array size before any child is read, and each
        ''' Anschlussklemme child goes into the next slot in document order.
        ''' </summary>
        Private Sub ReadAnschlussklemmen(ByRef reader As System.Xml.XmlReader)

            Dim l_AnzAnschlussklemmen As Integer
            Dim l_Index As Integer
            Dim temp() As Anschlussklemme
            Dim tempname As String

            ' Count is required: a missing attribute gives Nothing, which XmlConvert.ToInt32
            ' rejects, and the exception reaches the Catch in ReadXml. Example: Count="3" gives
            ' temp(2), slots 0 to 2; Count="0" gives ReDim temp(-1), an empty array.
            l_AnzAnschlussklemmen = Xml.XmlConvert.ToInt32(reader.GetAttribute(Datentypen_CXml_AnschlussklemmenListe.Count))
            ReDim temp(l_AnzAnschlussklemmen - 1)

            ' An empty list element still assigns the array, with Count slots that are all
            ' Nothing.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                m_arrAnschlussklemmen = temp
                Exit Sub
            End If

            l_Index = 0
            tempname = reader.LocalName
            reader.ReadStartElement(tempname)

            While Not (reader.LocalName = tempname And reader.NodeType = Xml.XmlNodeType.EndElement)
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    If reader.LocalName = Datentypen_CXml_Anschlussklemme.Anschlussklemme Then
                        Dim td As New Anschlussklemme
                        ' The child reads its own element; the loop only moves on if this call
                        ' advances the reader past it.
                        td.ReadXml(reader)

                        ' More Anschlussklemme children than Count overrun temp and throw into the
                        ' Catch of ReadXml, leaving the field unchanged; fewer children leave the
                        ' trailing slots Nothing.
                        temp(l_Index) = td
                        l_Index += 1
                    Else
                        reader.ReadElementString()
                    End If
                Else
                    If Not reader.Read() Then
                        ' At the end of the input the slots read so far are kept.
                        m_arrAnschlussklemmen = temp
                        Exit Sub
                    End If
                End If
            End While
            reader.ReadEndElement()
            m_arrAnschlussklemmen = temp
        End Sub

        ''' <summary>
        ''' Writes nothing at all when the field is Nothing, so reading the result back leaves the
        ''' field of a new instance Nothing.
        ''' </summary>
        Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            If Not m_arrAnschlussklemmen Is Nothing Then
                p_writer.WriteStartElement(Datentypen_CXml_AnschlussklemmenListe.Herr)
                ' UBound + 1 equals the array length; for an empty array UBound is -1, which gives
                ' Count="0".
                p_writer.WriteAttributeString(Datentypen_CXml_AnschlussklemmenListe.Count, (UBound(m_arrAnschlussklemmen) + 1).ToString)

                ' One element is written for every slot, including Nothing slots, so the element
                ' count matches the Count attribute and entries keep their positions. A Nothing slot
                ' is an element without attributes and reads back as an entry with zero values.
                For Each av As Anschlussklemme In m_arrAnschlussklemmen
                    p_writer.WriteStartElement(Datentypen_CXml_Anschlussklemme.Anschlussklemme)
                    If av IsNot Nothing Then
                        av.WriteXml(p_writer)
                    End If
                    p_writer.WriteEndElement()
                Next
                p_writer.WriteEndElement()
            End If
        End Sub
#End Region

#Region " Konstruktor "    '===================================================

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " Copy "

        ''' <summary>
        ''' Each filled slot gets a new Anschlussklemme built from its AnzahlModuleProString,
        ''' AnzahlStrings and Mppt, so the copy shares no terminal objects with this list. Nothing
        ''' slots stay Nothing, and without an array the copy has none either.
        ''' </summary>
        Public Function Copy() As Anschlussklemmenliste
            Dim l_arrAnschlussklemmen() As Anschlussklemme
            If Not m_arrAnschlussklemmen Is Nothing Then
                ReDim l_arrAnschlussklemmen(Me.getAnschlussklemmen.GetLength(0) - 1)
                For i As Integer = 0 To Me.getAnschlussklemmen.GetLength(0) - 1
                    Try
                        If i >= 0 And i <= Me.getAnschlussklemmen.GetLength(0) - 1 Then
                            If Me.getAnschlussklemme(i) IsNot Nothing Then
                                l_arrAnschlussklemmen(i) = New Anschlussklemme(Me.getAnschlussklemme(i).AnzahlModuleProString, Me.getAnschlussklemme(i).AnzahlStrings, Me.getAnschlussklemme(i).Mppt)
                            End If
                        End If
                    Catch ex As Exception
                        System.Console.WriteLine("Fehler in " & Me.GetType.Namespace & "." & Me.GetType.Name & ex.StackTrace & ";" & ex.Message)
                    End Try
                Next
            End If
            Return New Anschlussklemmenliste(l_arrAnschlussklemmen)
        End Function

#End Region

#Region " Begrenzte öffentliche Eigenschaften und Methoden (Klassendesigner erlaubt keine Methoden fur Listen) "    '============================

        ''' <summary>
        ''' Starts with the total module count and appends, for each filled slot, its string count,
        ''' the text "Anzahl: ", its modules per string and ". ", with no separator after the total.
        ''' Example: terminals with 2 strings of 10 and 1 string of 8 give "282Anzahl: 10. 1Anzahl:
        ''' 8. ".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim l_strName As String
            l_strName = String.Empty
            l_strName = l_strName & Me.getAnzahlModule.ToString("") & ""
            If Me.ArrAnschlussklemmen IsNot Nothing Then
                For Each aakl As Anschlussklemme In Me.ArrAnschlussklemmen
                    If aakl IsNot Nothing Then
                        Dim m_strName(4) As String
                        m_strName(0) = l_strName
                        m_strName(1) = aakl.AnzahlStrings.ToString
                        m_strName(2) = "Anzahl: "
                        m_strName(3) = aakl.AnzahlModuleProString.ToString
                        m_strName(4) = ". "
                        l_strName = String.Concat(m_strName)
                    Else
                        l_strName = l_strName & ""
                    End If
                Next
            End If
            Return l_strName
        End Function

        ''' <summary>
        ''' Two Nothing lists are equal and a Nothing list equals no other list; otherwise the
        ''' arrays are compared by Galnelio.Helper.Compare.Equals, so equality depends on the
        ''' terminals and not on object identity.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Anschlussklemmenliste, ByVal p_objB As Anschlussklemmenliste) As Boolean
            If p_objA Is Nothing = True And p_objB Is Nothing = True Then Return True
            If p_objA Is Nothing = False And p_objB Is Nothing = True Then Return False
            If p_objA Is Nothing = True And p_objB Is Nothing = False Then Return False
            If Galnelio.Helper.Compare.Equals(Of Anschlussklemme)(p_objA.ArrAnschlussklemmen, p_objB.ArrAnschlussklemmen) = False Then Return False
            Return True
        End Function

        Public Overloads Function Equals(ByVal p_obj As Anschlussklemmenliste) As Boolean
            ' Me is passed as the first argument, so a Nothing argument gives False.
            Return Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' = and &lt;&gt; both go through the shared Equals, so comparing two Nothing lists with =
        ''' gives True without a separate Is check.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As Anschlussklemmenliste, ByVal p_objB As Anschlussklemmenliste) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Anschlussklemmenliste, ByVal p_objB As Anschlussklemmenliste) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator
#End Region


#Region " Begrenzte öffentliche Eigenschaften und Methoden (Klassendesigner erlaubt keine Methoden fur Listen)"    '============================

        ''' <summary>
        ''' Get and Set hand over the array itself, so changes through the returned array change
        ''' this list, and an assigned array becomes its storage.
        ''' </summary>
        Public Property ArrAnschlussklemmen() As Anschlussklemme()
            Get
                'return array of Anschlussklemmen
                Return m_arrAnschlussklemmen
            End Get
            Set(ByVal value As Anschlussklemme())
                m_arrAnschlussklemmen = value
            End Set
        End Property

        ''' <summary>
        ''' Compares every slot with slot 0, slot 0 included, through Anschlussklemme.Equals.
        ''' Without an array, or with an empty one, slot 0 is never touched and the result is True.
        ''' </summary>
        Public Function alleKlemmenGleichVerschaltet() As Boolean
            If Not m_arrAnschlussklemmen Is Nothing Then
                For Each ak In m_arrAnschlussklemmen
                    If Anschlussklemme.Equals(m_arrAnschlussklemmen(0), ak) = False Then
                        Return False
                    End If
                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' Drops the whole array, so the next setAnschlussklemme creates a new one.
        ''' </summary>
        Public Sub resetAnschlussklemmen(ByVal p_AnzahlAnschlussklemmen As Integer)
            m_arrAnschlussklemmen = Nothing
        End Sub

        ''' <summary>
        ''' The array is created only when none exists; later calls ignore p_AnzahlAnschlussklemmen.
        ''' An index outside the array is ignored without an error.
        ''' </summary>
        Public Sub setAnschlussklemme(ByVal p_AnzahlAnschlussklemmen As Integer, ByVal p_index As Integer, ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer, ByVal p_Mppt As Integer)
            If m_arrAnschlussklemmen Is Nothing Then
                ReDim m_arrAnschlussklemmen(p_AnzahlAnschlussklemmen)
            End If
            If p_index >= 0 And p_index <= m_arrAnschlussklemmen.GetLength(0) - 1 Then
                If m_arrAnschlussklemmen(p_index) Is Nothing Then
                    ' A new terminal takes all three values as given, -1 included.
                    m_arrAnschlussklemmen(p_index) = New Anschlussklemme(p_AnzModuleProString, p_AnzStrings, p_Mppt)
                Else
                    ' An existing terminal is updated value by value, with -1 meaning keep the
                    ' current value, and p_Mppt is not applied. Example: (n, 2, -1, 3, m) on a
                    ' filled slot 2 keeps its modules per string and sets its strings to 3.
                    If p_AnzModuleProString <> -1 Then m_arrAnschlussklemmen(p_index).AnzahlModuleProString = p_AnzModuleProString    ' Nur die Anschlussklemme wird ueberliefert
                    If p_AnzStrings <> -1 Then m_arrAnschlussklemmen(p_index).AnzahlStrings = p_AnzStrings
                End If
            End If
        End Sub

        ''' <summary>
        ''' Counts terminals whose modules per string times strings is positive, so slots that are
        ''' Nothing or have 0 strings or 0 modules are left out. Example: 2 strings of 10, 0 strings
        ''' of 8 and one Nothing slot give 1.
        ''' </summary>
        Public Function getAnzahlbeschalteterAnschlussklemmen() As Integer
            Dim l_AnzahlVerschalteterAnschlussklemmen As Integer = 0
            If Not m_arrAnschlussklemmen Is Nothing Then
                For Each AnSlKl In m_arrAnschlussklemmen
                    If Not AnSlKl Is Nothing Then
                        If AnSlKl.AnzahlModuleProString * AnSlKl.AnzahlStrings > 0 Then
                            l_AnzahlVerschalteterAnschlussklemmen += 1
                        End If
                    End If
                Next
            End If
            Return l_AnzahlVerschalteterAnschlussklemmen
        End Function

        ''' <summary>
        ''' Returns Nothing both for an empty slot and for an index outside 0 to Length - 1, so
        ''' callers cannot tell the two cases apart.
        ''' </summary>
        Public Function getAnschlussklemme(ByVal p_index As Integer) As Anschlussklemme
            If m_arrAnschlussklemmen Is Nothing Then
                Return Nothing
            Else
                If p_index >= 0 And p_index <= m_arrAnschlussklemmen.GetLength(0) - 1 Then
                    Return m_arrAnschlussklemmen(p_index)
                End If
            End If
            Return Nothing
        End Function

        Public Function getAnschlussklemmen() As Anschlussklemme()
            If m_arrAnschlussklemmen Is Nothing Then Return Nothing
            Return m_arrAnschlussklemmen
        End Function

        ''' <summary>
        ''' The Anschlussklemme array is returned as IData() through array covariance; it is the
        ''' same array, so storing an IData that is not an Anschlussklemme into it throws
        ''' ArrayTypeMismatchException.
        ''' </summary>
        Public ReadOnly Property Anschlussklemmen() As IData() Implements IDataList.Anschlussklemmen
            Get
                Return Me.getAnschlussklemmen
            End Get
        End Property

        ''' <summary>
        ''' Sums strings times modules per string over the filled slots. Example: 2 strings of 10
        ''' and 1 string of 8 give 20 + 8 = 28; no array gives 0.
        ''' </summary>
        Public Function getAnzahlModule() As Integer
            Dim AnzahlModule As Integer = 0
            If Not m_arrAnschlussklemmen Is Nothing Then
                For i As Integer = 0 To m_arrAnschlussklemmen.GetLength(0) - 1
                    If Not m_arrAnschlussklemmen(i) Is Nothing Then
                        AnzahlModule += m_arrAnschlussklemmen(i).AnzahlStrings * m_arrAnschlussklemmen(i).AnzahlModuleProString
                    End If
                Next
            Else
                Return 0
            End If
            Return AnzahlModule
        End Function

        ''' <summary>
        ''' Sums the strings of all filled slots; the example above gives 2 + 1 = 3.
        ''' </summary>
        Public Function getAnzahlStraenge() As Integer
            Dim AnzahlStraenge As Integer = 0
            If Not m_arrAnschlussklemmen Is Nothing Then
                For i As Integer = 0 To m_arrAnschlussklemmen.GetLength(0) - 1
                    If Not m_arrAnschlussklemmen(i) Is Nothing Then
                        AnzahlStraenge += m_arrAnschlussklemmen(i).AnzahlStrings
                    End If
                Next
            Else
                Return 0
            End If
            Return AnzahlStraenge
        End Function

        ''' <summary>
        ''' Starts from Integer.MinValue, so an empty array or one with only Nothing slots returns
        ''' that value, while no array returns 0.
        ''' </summary>
        Public Function getMaxAnzahlModuleProString() As Integer
            If m_arrAnschlussklemmen Is Nothing Then Return 0
            Dim AnzahlModuleProStrang As Integer = Integer.MinValue
            For i As Integer = 0 To m_arrAnschlussklemmen.GetLength(0) - 1
                If Not m_arrAnschlussklemmen(i) Is Nothing Then
                    If AnzahlModuleProStrang < m_arrAnschlussklemmen(i).AnzahlModuleProString Then AnzahlModuleProStrang = m_arrAnschlussklemmen(i).AnzahlModuleProString
                End If
            Next
            Return AnzahlModuleProStrang
        End Function

        Public Function getMinAnzahlModuleProString() As Integer
            ' Nothing converted to Integer is 0, so no array gives 0; an array with only Nothing
            ' slots returns Integer.MaxValue.
            If m_arrAnschlussklemmen Is Nothing Then Return Nothing
            Dim AnzahlModuleProStrang As Integer = Integer.MaxValue
            For i As Integer = 0 To m_arrAnschlussklemmen.GetLength(0) - 1
                If Not m_arrAnschlussklemmen(i) Is Nothing Then
                    If AnzahlModuleProStrang > m_arrAnschlussklemmen(i).AnzahlModuleProString Then AnzahlModuleProStrang = m_arrAnschlussklemmen(i).AnzahlModuleProString
                End If
            Next
            Return AnzahlModuleProStrang
        End Function

        ''' <summary>
        ''' Same pattern as getMaxAnzahlModuleProString: 0 without an array, Integer.MinValue when
        ''' no slot is filled.
        ''' </summary>
        Public Function getMaxAnzahlStraenge() As Integer
            If m_arrAnschlussklemmen Is Nothing Then Return 0
            Dim l_maxAnzahlStraenge As Integer = Integer.MinValue
            For i As Integer = 0 To m_arrAnschlussklemmen.GetLength(0) - 1
                If Not m_arrAnschlussklemmen(i) Is Nothing Then
                    If l_maxAnzahlStraenge < m_arrAnschlussklemmen(i).AnzahlStrings Then l_maxAnzahlStraenge = m_arrAnschlussklemmen(i).AnzahlStrings
                End If
            Next
            Return l_maxAnzahlStraenge
        End Function

        ''' <summary>
        ''' Same pattern as getMinAnzahlModuleProString: 0 without an array, Integer.MaxValue when
        ''' no slot is filled.
        ''' </summary>
        Public Function getMinAnzahlStraenge() As Integer
            If m_arrAnschlussklemmen Is Nothing Then Return 0
            Dim l_minAnzahlStraenge As Integer = Integer.MaxValue
            For i As Integer = 0 To m_arrAnschlussklemmen.GetLength(0) - 1
                If Not m_arrAnschlussklemmen(i) Is Nothing Then
                    If l_minAnzahlStraenge > m_arrAnschlussklemmen(i).AnzahlStrings Then l_minAnzahlStraenge = m_arrAnschlussklemmen(i).AnzahlStrings
                End If
            Next
            Return l_minAnzahlStraenge
        End Function

        ''' <summary>
        ''' Strings are numbered from 0 across the terminals in array order, and the result is the
        ''' modules per string of the terminal holding string p_Strang. Example: terminal 0 with 2
        ''' strings and terminal 1 with 3 strings number them 0-1 and 2-4, so p_Strang 3 returns the
        ''' value of terminal 1.
        ''' </summary>
        Public Function getAnzahlModuleVonStraeng(ByVal p_Strang As Integer) As Integer
            Dim l_StrangAnfang As Integer
            Dim l_StrangNr As Integer
            If Not m_arrAnschlussklemmen Is Nothing Then
                l_StrangAnfang = 0
                For i As Integer = 0 To m_arrAnschlussklemmen.GetLength(0) - 1
                    For l_StrangNr = 0 To m_arrAnschlussklemmen(i).AnzahlStrings - 1
                        If l_StrangAnfang = p_Strang Then Return m_arrAnschlussklemmen(i).AnzahlModuleProString
                        l_StrangAnfang = l_StrangAnfang + 1
                    Next
                Next
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' True only for a filled slot whose modules per string times strings is non-zero, so
        ''' unlike getAnzahlbeschalteterAnschlussklemmen a negative product counts here; an index
        ''' past the end gives False.
        ''' </summary>
        Public Function istAnschlussklemmengesetzt(ByVal p_Anschlussklemme As Integer) As Boolean
            If Not getAnschlussklemmen() Is Nothing Then
                If p_Anschlussklemme <= getAnschlussklemmen().GetLength(0) - 1 Then
                    If Not getAnschlussklemmen()(p_Anschlussklemme) Is Nothing Then
                        If getAnschlussklemmen()(p_Anschlussklemme).AnzahlModuleProString * getAnschlussklemmen()(p_Anschlussklemme).AnzahlStrings <> 0 Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Each slot is converted with KonvertToData and its MPPT is then taken from the list at
        ''' the same position; slots past the end of the list keep the MPPT from the conversion.
        ''' Example: three terminals and the list {1, 2} set MPPT 1 and 2 on the first two only.
        ''' </summary>
        Public Function KonvertToDataList(ByVal p_ListeMPPTVerteilung As List(Of Integer)) As Galnelio.Auslegung.Anschlussklemme.DataList
            Dim l_DataList As New Galnelio.Auslegung.Anschlussklemme.DataList
            Dim l_arrData() As Galnelio.Auslegung.Anschlussklemme.Data
            With l_DataList
                ReDim l_arrData(Me.ArrAnschlussklemmen.Length - 1)
                For i As Integer = 0 To Me.ArrAnschlussklemmen.Length - 1
                    l_arrData(i) = Me.ArrAnschlussklemmen(i).KonvertToData
                    If p_ListeMPPTVerteilung.Count - 1 >= i Then l_arrData(i).MPPT = p_ListeMPPTVerteilung.Item(i)
                Next
                .ArrAnschlussklemmen = l_arrData
            End With
            Return l_DataList
        End Function

#End Region

#Region "Namen der Verschaltung"
        ' The same operations under the names Galnelio.Verschaltung calls them by.

        ''' <summary>
        ''' setAnschlussklemme: the wiring fills its terminals through Add.
        ''' </summary>
        Public Sub Add(ByVal p_AnzahlAnschlussklemmen As Integer, ByVal p_index As Integer, ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer, ByVal p_Mppt As Integer)
            setAnschlussklemme(p_AnzahlAnschlussklemmen, p_index, p_AnzModuleProString, p_AnzStrings, p_Mppt)
        End Sub

        ''' <summary>
        ''' getAnschlussklemme: Nothing for an empty slot or an index outside the list.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal p_index As Integer) As Anschlussklemme
            Get
                Return getAnschlussklemme(p_index)
            End Get
        End Property

        ''' <summary>
        ''' Number of slots, empty ones included (0 without an array).
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                If m_arrAnschlussklemmen Is Nothing Then Return 0
                Return m_arrAnschlussklemmen.Length
            End Get
        End Property

        ''' <summary>
        ''' The slots as an array (an empty one without an array, so GetLength works).
        ''' </summary>
        ''' <summary>Die Stränge aller Klemmen (wie der DC-Plan sie zählt).</summary>
        Public ReadOnly Property AnzahlStraengeGesamt() As Integer
            Get
                Return getAnzahlStraenge()
            End Get
        End Property

        ''' <summary>Die Strangzuordnung: die Anschlussklemmen mit ihren Strängen und Modulen je Strang.</summary>
        Public Function getStrangZuordnungAlsArray() As Anschlussklemme()
            ' ToArray gives an empty array instead of Nothing, so callers can loop over the result
            ' without a Nothing check.
            Return ToArray()
        End Function

        ''' <summary>Die Module aller Stränge der Zuordnung.</summary>
        Public Function getGesamtmodulanzahl() As Integer
            Return getAnzahlModule()
        End Function

        ''' <summary>
        ''' Returns the field itself when there is one, so writes into the result reach this list;
        ''' only the empty fallback is a new array.
        ''' </summary>
        Public Function ToArray() As Anschlussklemme()
            If m_arrAnschlussklemmen Is Nothing Then Return New Anschlussklemme() {}
            Return m_arrAnschlussklemmen
        End Function

        Public ReadOnly Property Klemmen() As Anschlussklemme()
            Get
                ' Unlike ToArray, this returns Nothing when there is no array.
                Return getAnschlussklemmen()
            End Get
        End Property

        Public ReadOnly Property AnzahlStrings() As Integer
            Get
                ' AnzahlStrings, StrangAnzahl and AnzahlStraengeGesamt all return the same
                ' getAnzahlStraenge sum.
                Return getAnzahlStraenge()
            End Get
        End Property

        Public ReadOnly Property StrangAnzahl() As Integer
            Get
                Return getAnzahlStraenge()
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the slots of ToArray, Nothing ones included, and yields nothing without an
        ''' array; For Each over a list instance goes through this method.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator
            Return ToArray().GetEnumerator()
        End Function
        ''' <summary>
        ''' setAnschlussklemme under the names the calculating methods use for one terminal.
        ''' </summary>
        Public Sub setzeAnschluss(ByVal p_AnzahlAnschlussklemmen As Integer, ByVal p_index As Integer, ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer, ByVal p_Mppt As Integer)
            ' Same effect as Add: the array is created only on the first call and -1 keeps
            ' existing values.
            setAnschlussklemme(p_AnzahlAnschlussklemmen, p_index, p_AnzModuleProString, p_AnzStrings, p_Mppt)
        End Sub

        Public Sub StringAnschliessen(ByVal p_AnzahlAnschlussklemmen As Integer, ByVal p_index As Integer, ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer, ByVal p_Mppt As Integer)
            ' Same effect as Add and setzeAnschluss.
            setAnschlussklemme(p_AnzahlAnschlussklemmen, p_index, p_AnzModuleProString, p_AnzStrings, p_Mppt)
        End Sub

        Public Sub Zuruecksetzen(ByVal p_AnzahlAnschlussklemmen As Integer)
            ' Drops the array like resetAnschlussklemmen; the count argument has no effect on the
            ' result.
            resetAnschlussklemmen(p_AnzahlAnschlussklemmen)
        End Sub

        Public Function gib_Klemme(ByVal p_index As Integer) As Anschlussklemme
            Return getAnschlussklemme(p_index)
        End Function

        Public ReadOnly Property AnzahlModule() As Integer
            Get
                ' Same total as getGesamtmodulanzahl: strings times modules per string, summed
                ' over the filled slots.
                Return getAnzahlModule()
            End Get
        End Property

#End Region

    End Class

End Namespace
