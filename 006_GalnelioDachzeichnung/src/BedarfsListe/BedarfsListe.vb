' Holds a rail bill of materials: three lists of BedarfslisteItem entries for different rail kinds
' and nine integer piece counts, with hand-written XML serialization, copying and comparison.
' WriteXml emits an Eintrag element with the lists and counts as child elements. ReadXml reads
' whatever wrapper element it is positioned on and matches children by name, so their order in the
' XML does not matter. The shared getSchienenFuerBedarfsliste turns Rail objects of one
' ArtDerSchiene into entries grouped by measured length, in the list type the constructor and
' properties take. Lists are shared by reference between an instance, its Copy and whoever
' supplied them, and equality compares those references rather than list contents.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung.Controls

Namespace BedarfsListe
    Public Class BedarfsListe
        Implements IXmlSerializable

#Region "IXmlSerializable Member"


        ''' <summary>
        ''' Each of the three lists is written as one element holding its items and read back only
        ''' from children named Eintrag; a list that is Nothing is left out of the XML entirely.
        ''' </summary>
        Private m_ListeQuerMontageSchienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem)

        Private m_ListeGrundMontageSchienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem)

        Private m_ListeMittelQuerSchienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem)

        ''' <summary>
        ''' The nine counts from here on are each written as one element named exactly after the
        ''' field and read back by that same name, so renaming a field without changing both string
        ''' literals breaks the round trip.
        ''' </summary>
        Private m_AnzahlDerSchnittpunkteDerSchienen As Integer

        Private m_AnzahlDerSchnittpunkteMittelschieneGrundschiene As Integer

        Private m_AnzahlAufstaenderungsStuetzen_St As Integer

        Private m_AnzahlBefestigungsmittel_St As Integer

        Private m_AnzahlConsolenElemente_St As Integer

        Private m_AnzahlIndachElemente_St As Integer

        Private m_AnzahlMittelklemmen_St As Integer

        Private m_AnzahlEndklemmen_St As Integer

        Private m_AnzahlDialogVertrebungAufstaenderung_St As Integer

        ''' <summary>
        ''' No schema is supplied; the XML layout is defined only by ReadXml and WriteXml below.
        ''' </summary>
        Public Function GetSchema() As Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads in place into Me, so fields whose elements are absent keep the values they had
        ''' before, for a new instance the empty lists and zeros set by New().
        ''' </summary>
        Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' Any exception thrown while reading, such as a FormatException from a non-numeric
            ' count, is caught and discarded, so fields read before it keep their new values and
            ' the rest keep their old ones.
            Try
                ' A self-closed wrapper like <Eintrag /> has no children; it is consumed and every
                ' field stays as it was.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                ' Skips whitespace or declarations so LocalName below is the wrapper element's
                ' name, whatever it is called.
                p_reader.MoveToContent()

                Dim element As String = p_reader.LocalName
                ' The wrapper's name is remembered so the loop can stop at its matching end tag;
                ' for example, after reading <Eintrag> the loop runs until </Eintrag>.
                p_reader.ReadStartElement(element)

                ' Each branch below must leave the reader past the node it handled, otherwise this
                ' loop would see the same node again.
                Do While Not (p_reader.LocalName = element And p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        Dim name As String = p_reader.LocalName

                        ' The three list branches follow the same pattern and differ only in the
                        ' field they fill.
                        If name = "m_ListeQuerMontageSchienen" Then
                            ' An empty list written by WriteXml comes out self-closed, so this
                            ' branch consumes it and keeps the existing list, which after New() is
                            ' an empty one.
                            If p_reader.IsEmptyElement Then
                                p_reader.Read()
                            Else
                                Dim QuerMontageSchieneneElement As String = p_reader.LocalName
                                p_reader.ReadStartElement(QuerMontageSchieneneElement)
                                ' A fresh list replaces the current one, so entries already in the
                                ' field before reading are dropped rather than appended to.
                                Me.m_ListeQuerMontageSchienen = New List(Of BedarfslisteItem)

                                Do While Not (p_reader.LocalName = QuerMontageSchieneneElement And p_reader.NodeType = XmlNodeType.EndElement)
                                    If p_reader.NodeType = XmlNodeType.Element Then
                                        Dim itemName As String = p_reader.LocalName
                                        ' The reader is handed to BedarfslisteItem.ReadXml while
                                        ' positioned on the Eintrag start tag; that method must
                                        ' consume the whole element for this loop to advance.
                                        If itemName = "Eintrag" Then
                                            Dim ListeItem As New BedarfslisteItem()
                                            ListeItem.ReadXml(p_reader)
                                            Me.m_ListeQuerMontageSchienen.Add(ListeItem)
                                        Else
                                            ' Other children are consumed with ReadElementString,
                                            ' which expects text-only content.
                                            p_reader.ReadElementString()
                                        End If
                                    ElseIf Not p_reader.Read() Then
                                        Return
                                    End If
                                Loop

                                ' Consumes the list's own end tag so the outer loop continues with
                                ' the next sibling.
                                p_reader.ReadEndElement()
                            End If

                        ElseIf name = "m_ListeGrundMontageSchienen" Then
                            If p_reader.IsEmptyElement Then
                                p_reader.Read()
                            Else
                                Dim GrundMontageSchieneneElement As String = p_reader.LocalName
                                p_reader.ReadStartElement(GrundMontageSchieneneElement)
                                Me.m_ListeGrundMontageSchienen = New List(Of BedarfslisteItem)

                                Do While Not (p_reader.LocalName = GrundMontageSchieneneElement And p_reader.NodeType = XmlNodeType.EndElement)
                                    If p_reader.NodeType = XmlNodeType.Element Then
                                        Dim itemName As String = p_reader.LocalName
                                        If itemName = "Eintrag" Then
                                            Dim LiTeItem As New BedarfslisteItem()
                                            LiTeItem.ReadXml(p_reader)
                                            Me.m_ListeGrundMontageSchienen.Add(LiTeItem)
                                        Else
                                            p_reader.ReadElementString()
                                        End If
                                    ElseIf Not p_reader.Read() Then
                                        Return
                                    End If
                                Loop

                                p_reader.ReadEndElement()
                            End If

                        ElseIf name = "m_ListeMittelQuerSchienen" Then
                            If p_reader.IsEmptyElement Then
                                p_reader.Read()
                            Else
                                Dim MittelQuerSchienenElement As String = p_reader.LocalName
                                p_reader.ReadStartElement(MittelQuerSchienenElement)
                                Me.m_ListeMittelQuerSchienen = New List(Of BedarfslisteItem)

                                Do While Not (p_reader.LocalName = MittelQuerSchienenElement And p_reader.NodeType = XmlNodeType.EndElement)
                                    If p_reader.NodeType = XmlNodeType.Element Then
                                        Dim itemName As String = p_reader.LocalName
                                        If itemName = "Eintrag" Then
                                            Dim ListeItem As New BedarfslisteItem()
                                            ListeItem.ReadXml(p_reader)
                                            Me.m_ListeMittelQuerSchienen.Add(ListeItem)
                                        Else
                                            p_reader.ReadElementString()
                                        End If
                                    ElseIf Not p_reader.Read() Then
                                        Return
                                    End If
                                Loop

                                p_reader.ReadEndElement()
                            End If

                        ElseIf name = "m_AnzahlDerSchnittpunkteDerSchienen" Then
                            ' XmlConvert parses the invariant integer form written by WriteXml,
                            ' for example "42"; text like "4.5" or an empty element throws and
                            ' ends reading through the catch.
                            Me.m_AnzahlDerSchnittpunkteDerSchienen = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlDerSchnittpunkteMittelschieneGrundschiene" Then
                            Me.m_AnzahlDerSchnittpunkteMittelschieneGrundschiene = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlAufstaenderungsStuetzen_St" Then
                            Me.m_AnzahlAufstaenderungsStuetzen_St = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlBefestigungsmittel_St" Then
                            Me.m_AnzahlBefestigungsmittel_St = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlConsolenElemente_St" Then
                            Me.m_AnzahlConsolenElemente_St = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlIndachElemente_St" Then
                            Me.m_AnzahlIndachElemente_St = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlDialogVertrebungAufstaenderung_St" Then
                            Me.m_AnzahlDialogVertrebungAufstaenderung_St = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlEndklemmen_St" Then
                            Me.m_AnzahlEndklemmen_St = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        ElseIf name = "m_AnzahlMittelklemmen_St" Then
                            Me.m_AnzahlMittelklemmen_St = Xml.XmlConvert.ToInt32(p_reader.ReadElementString())

                        Else
                            ' An unrecognised element is only advanced past its start tag, so its
                            ' content nodes are then visited by this loop in turn.
                            p_reader.Read()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Return
                    End If
                Loop

                ' Consumes the wrapper's end tag, leaving the reader on the node after it for the
                ' caller.
                p_reader.ReadEndElement()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Always wraps the output in an Eintrag element, and ReadXml accepts any wrapper name, so
        ''' the element can also be read back under a different name.
        ''' </summary>
        Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            p_writer.WriteStartElement("Eintrag")

            ' A list set to Nothing through a property is skipped here; reading that XML into a
            ' new instance yields an empty list instead, so Nothing does not survive a round trip.
            If Me.m_ListeQuerMontageSchienen IsNot Nothing Then
                p_writer.WriteStartElement("m_ListeQuerMontageSchienen")
                ' ToArray takes a snapshot, so the loop iterates a separate array rather than the
                ' list itself.
                For Each item As BedarfslisteItem In Me.m_ListeQuerMontageSchienen.ToArray()
                    item.WriteXml(p_writer)
                Next
                p_writer.WriteEndElement()
            End If

            If Me.m_ListeGrundMontageSchienen IsNot Nothing Then
                p_writer.WriteStartElement("m_ListeGrundMontageSchienen")
                For Each item As BedarfslisteItem In Me.m_ListeGrundMontageSchienen.ToArray()
                    item.WriteXml(p_writer)
                Next
                p_writer.WriteEndElement()
            End If

            If Me.m_ListeMittelQuerSchienen IsNot Nothing Then
                p_writer.WriteStartElement("m_ListeMittelQuerSchienen")
                For Each item As BedarfslisteItem In Me.m_ListeMittelQuerSchienen.ToArray()
                    item.WriteXml(p_writer)
                Next
                p_writer.WriteEndElement()
            End If

            ' The counts are always written, including zeros, in a fixed order that ReadXml does
            ' not rely on.
            p_writer.WriteElementString("m_AnzahlDerSchnittpunkteDerSchienen", Xml.XmlConvert.ToString(Me.m_AnzahlDerSchnittpunkteDerSchienen))
            p_writer.WriteElementString("m_AnzahlDerSchnittpunkteMittelschieneGrundschiene", Xml.XmlConvert.ToString(Me.m_AnzahlDerSchnittpunkteMittelschieneGrundschiene))
            p_writer.WriteElementString("m_AnzahlAufstaenderungsStuetzen_St", Xml.XmlConvert.ToString(Me.m_AnzahlAufstaenderungsStuetzen_St))
            p_writer.WriteElementString("m_AnzahlBefestigungsmittel_St", Xml.XmlConvert.ToString(Me.m_AnzahlBefestigungsmittel_St))
            p_writer.WriteElementString("m_AnzahlConsolenElemente_St", Xml.XmlConvert.ToString(Me.m_AnzahlConsolenElemente_St))
            p_writer.WriteElementString("m_AnzahlIndachElemente_St", Xml.XmlConvert.ToString(Me.m_AnzahlIndachElemente_St))
            p_writer.WriteElementString("m_AnzahlDialogVertrebungAufstaenderung_St", Xml.XmlConvert.ToString(Me.m_AnzahlDialogVertrebungAufstaenderung_St))
            p_writer.WriteElementString("m_AnzahlEndklemmen_St", Xml.XmlConvert.ToString(Me.m_AnzahlEndklemmen_St))
            p_writer.WriteElementString("m_AnzahlMittelklemmen_St", Xml.XmlConvert.ToString(Me.m_AnzahlMittelklemmen_St))

            p_writer.WriteEndElement()

        End Sub

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Starts every list empty and every count at zero; ReadXml depends on this for elements
        ''' missing from the XML.
        ''' </summary>
        Public Sub New()
            Me.m_ListeQuerMontageSchienen = New List(Of BedarfslisteItem)
            Me.m_ListeGrundMontageSchienen = New List(Of BedarfslisteItem)
            Me.m_ListeMittelQuerSchienen = New List(Of BedarfslisteItem)
            Me.m_AnzahlDerSchnittpunkteDerSchienen = 0
            Me.m_AnzahlDerSchnittpunkteMittelschieneGrundschiene = 0
            Me.m_AnzahlAufstaenderungsStuetzen_St = 0
            Me.m_AnzahlBefestigungsmittel_St = 0
            Me.m_AnzahlConsolenElemente_St = 0
            Me.m_AnzahlIndachElemente_St = 0
            Me.m_AnzahlEndklemmen_St = 0
            Me.m_AnzahlMittelklemmen_St = 0
            Me.m_AnzahlDialogVertrebungAufstaenderung_St = 0
        End Sub

        ''' <summary>
        ''' The lists are stored as the very objects passed in, not copied, and may be Nothing;
        ''' later changes to a passed list show up in this instance.
        ''' </summary>
        Public Sub New(ByVal p_ListeQuerMontageSchienen As List(Of BedarfslisteItem),
                       ByVal p_ListeGrundSchienen As List(Of BedarfslisteItem),
                       ByVal p_ListeMittelQuerSchienen As List(Of BedarfslisteItem),
                       ByVal p_AnzahlDerSchnittpunkteDerSchienen As Integer,
                       ByVal p_AnzahlDerSchnittpunkteMittelschieneGrundschiene As Integer,
                       ByVal p_AnzahlAufstaenderungsStuetzen_St As Integer,
                       ByVal p_AnzahlBefestigungsmittel_St As Integer,
                       ByVal p_AnzahlConsolenElemente_St As Integer,
                       ByVal p_AnzahlIndachElemente_St As Integer,
                       ByVal p_AnzahlEndklemmen_St As Integer,
                       ByVal p_AnzahlMittelklemmen_St As Integer,
                       ByVal p_AnzahlDialogVertrebungAufstaenderung_St As Integer)
            ' Runs the default initialisation first, though every field is overwritten right
            ' after.
            Me.New()

            Me.m_ListeQuerMontageSchienen = p_ListeQuerMontageSchienen
            Me.m_ListeGrundMontageSchienen = p_ListeGrundSchienen
            Me.m_ListeMittelQuerSchienen = p_ListeMittelQuerSchienen
            Me.m_AnzahlDerSchnittpunkteDerSchienen = p_AnzahlDerSchnittpunkteDerSchienen
            Me.m_AnzahlDerSchnittpunkteMittelschieneGrundschiene = p_AnzahlDerSchnittpunkteMittelschieneGrundschiene
            Me.m_AnzahlAufstaenderungsStuetzen_St = p_AnzahlAufstaenderungsStuetzen_St
            Me.m_AnzahlBefestigungsmittel_St = p_AnzahlBefestigungsmittel_St
            Me.m_AnzahlConsolenElemente_St = p_AnzahlConsolenElemente_St
            Me.m_AnzahlIndachElemente_St = p_AnzahlIndachElemente_St
            Me.m_AnzahlEndklemmen_St = p_AnzahlEndklemmen_St
            Me.m_AnzahlMittelklemmen_St = p_AnzahlMittelklemmen_St
            Me.m_AnzahlDialogVertrebungAufstaenderung_St = p_AnzahlDialogVertrebungAufstaenderung_St

        End Sub

        ''' <summary>
        ''' Gives a new object with the same counts but the same three list instances, so adding an
        ''' entry to a list of the copy also adds it to the original.
        ''' </summary>
        Public Function Copy() As BedarfsListe
            Return New BedarfsListe(Me.m_ListeQuerMontageSchienen,
                                    Me.m_ListeGrundMontageSchienen,
                                    Me.m_ListeMittelQuerSchienen,
                                    Me.m_AnzahlDerSchnittpunkteDerSchienen,
                                    Me.m_AnzahlDerSchnittpunkteMittelschieneGrundschiene,
                                    Me.m_AnzahlAufstaenderungsStuetzen_St,
                                    Me.m_AnzahlBefestigungsmittel_St,
                                    Me.m_AnzahlConsolenElemente_St,
                                    Me.m_AnzahlIndachElemente_St,
                                    Me.m_AnzahlEndklemmen_St,
                                    Me.m_AnzahlMittelklemmen_St,
                                    Me.m_AnzahlDialogVertrebungAufstaenderung_St)
        End Function

        ''' <summary>
        ''' Compares the three lists by reference, since List(Of T) does not override Equals, and
        ''' the nine counts by value; an instance and its Copy are equal, while two instances with
        ''' separately built but identical lists are not.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As BedarfsListe, ByVal objB As BedarfsListe) As Boolean
            ' Null tests use Is rather than =, so they do not call the overloaded operator below
            ' and recurse.
            If objA Is Nothing And objB Is Nothing Then Return True
            If Not objA Is Nothing And objB Is Nothing Then Return False
            If objA Is Nothing And Not objB Is Nothing Then Return False

            ' ListeQuerMontageSchienen is read through its property, whose getter replaces a
            ' Nothing field with a new empty list before the comparison.
            If Not objA.ListeQuerMontageSchienen.Equals(objB.ListeQuerMontageSchienen) Then Return False
            If Not objA.ListeGrundMontageSchienen.Equals(objB.ListeGrundMontageSchienen) Then Return False
            If Not objA.ListeMittelQuerSchienen.Equals(objB.ListeMittelQuerSchienen) Then Return False
            ' All nine counts must match exactly; the first difference returns False without
            ' checking the rest.
            If Not objA.AnzahlDerSchnittpunkteDerSchienen = objB.AnzahlDerSchnittpunkteDerSchienen Then Return False
            If Not objA.AnzahlDerSchnittpunkteMittelschieneGrundschiene = objB.AnzahlDerSchnittpunkteMittelschieneGrundschiene Then Return False
            If Not objA.AnzahlAufstaenderungsStuetzen_St = objB.AnzahlAufstaenderungsStuetzen_St Then Return False
            If Not objA.AnzahlBefestigungsmittel_St = objB.AnzahlBefestigungsmittel_St Then Return False
            If Not objA.AnzahlConsolenElemente_St = objB.AnzahlConsolenElemente_St Then Return False
            If Not objA.AnzahlIndachElemente_St = objB.AnzahlIndachElemente_St Then Return False
            If Not objA.AnzahlEndklemmen_St = objB.AnzahlEndklemmen_St Then Return False
            If Not objA.AnzahlMittelklemmen_St = objB.AnzahlMittelklemmen_St Then Return False
            If Not objA.AnzahlDialogVertrebungAufstaenderung_St = objB.AnzahlDialogVertrebungAufstaenderung_St Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Both operators delegate to the shared Equals, so two Nothing references compare equal
        ''' and Nothing never equals an instance.
        ''' </summary>
        Public Shared Operator =(ByVal objA As BedarfsListe, ByVal objB As BedarfsListe) As Boolean
            If BedarfsListe.Equals(objA, objB) Then Return True
            Return False
        End Operator

        Public Shared Operator <>(ByVal objA As BedarfsListe, ByVal objB As BedarfsListe) As Boolean
            If BedarfsListe.Equals(objA, objB) Then Return False
            Return True
        End Operator

#End Region

#Region "Public Properties"


        ''' <summary>
        ''' Unlike the other two list properties, the getter never returns Nothing: it creates and
        ''' stores an empty list on first access after the field was set to Nothing.
        ''' </summary>
        Public Property ListeQuerMontageSchienen() As List(Of BedarfslisteItem)
            Get
                If Me.m_ListeQuerMontageSchienen Is Nothing Then
                    Me.m_ListeQuerMontageSchienen = New List(Of BedarfslisteItem)
                End If
                Return Me.m_ListeQuerMontageSchienen
            End Get
            Set(ByVal value As List(Of BedarfslisteItem))
                Me.m_ListeQuerMontageSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the field as it is, which is Nothing after a setter call with Nothing.
        ''' </summary>
        Public Property ListeGrundMontageSchienen() As List(Of BedarfslisteItem)
            Get
                Return Me.m_ListeGrundMontageSchienen
            End Get
            Set(ByVal value As List(Of BedarfslisteItem))
                Me.m_ListeGrundMontageSchienen = value
            End Set
        End Property

        Public Property ListeMittelQuerSchienen() As List(Of BedarfslisteItem)
            Get
                Return Me.m_ListeMittelQuerSchienen
            End Get
            Set(ByVal value As List(Of BedarfslisteItem))
                Me.m_ListeMittelQuerSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' The count properties are plain pass-throughs with no range checks, so negative values
        ''' are stored and serialized as they are.
        ''' </summary>
        Public Property AnzahlDerSchnittpunkteDerSchienen() As Integer
            Get
                Return Me.m_AnzahlDerSchnittpunkteDerSchienen
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlDerSchnittpunkteDerSchienen = value
            End Set
        End Property

        Public Property AnzahlDerSchnittpunkteMittelschieneGrundschiene() As Integer
            Get
                Return Me.m_AnzahlDerSchnittpunkteMittelschieneGrundschiene
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlDerSchnittpunkteMittelschieneGrundschiene = value
            End Set
        End Property

        Public Property AnzahlAufstaenderungsStuetzen_St() As Integer
            Get
                Return Me.m_AnzahlAufstaenderungsStuetzen_St
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlAufstaenderungsStuetzen_St = value
            End Set
        End Property

        Public Property AnzahlBefestigungsmittel_St() As Integer
            Get
                Return Me.m_AnzahlBefestigungsmittel_St
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlBefestigungsmittel_St = value
            End Set
        End Property

        Public Property AnzahlConsolenElemente_St() As Integer
            Get
                Return Me.m_AnzahlConsolenElemente_St
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlConsolenElemente_St = value
            End Set
        End Property

        Public Property AnzahlIndachElemente_St() As Integer
            Get
                Return Me.m_AnzahlIndachElemente_St
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlIndachElemente_St = value
            End Set
        End Property

        Public Property AnzahlMittelklemmen_St() As Integer
            Get
                Return Me.m_AnzahlMittelklemmen_St
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlMittelklemmen_St = value
            End Set
        End Property

        Public Property AnzahlEndklemmen_St() As Integer
            Get
                Return Me.m_AnzahlEndklemmen_St
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlEndklemmen_St = value
            End Set
        End Property

        Public Property AnzahlDialogVertrebungAufstaenderung_St() As Integer
            Get
                Return Me.m_AnzahlDialogVertrebungAufstaenderung_St
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlDialogVertrebungAufstaenderung_St = value
            End Set
        End Property


#End Region

#Region "Static Methods"

        ''' <summary>
        ''' Builds entries for one ArtDerSchiene by counting rails per distinct length; rails of
        ''' other kinds are ignored, and an empty input or no matching rail gives an empty list.
        ''' </summary>
        Public Shared Function getSchienenFuerBedarfsliste(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_artderSchiene As enumArtDerSchiene) As List(Of BedarfslisteItem)
            Dim resultListe As List(Of BedarfslisteItem)
            ' Keyed by length with the number of rails of that length as value; the
            ' SortedDictionary makes the result come out in ascending length order.
            Dim dicListe As New SortedDictionary(Of Decimal, Integer)
            For Each item As Galnelio.Dachzeichnung.Controls.Rail In p_ListeSchienen
                If item.ArtDerSchiene = p_artderSchiene Then

                    Dim laenge As Decimal = 0
                    ' The length is the extent of the rail's millimetre outline bounds along its
                    ' direction: width for horizontal rails, height otherwise.
                    If item.istHorizontal Then
                        laenge = item.GetGraphicsPath_mm.GetBounds.Width
                    Else
                        laenge = item.GetGraphicsPath_mm.GetBounds.Height
                    End If
                    Dim keyInteger As Integer

                    ' Lengths are grouped only when exactly equal, so for example 1200 and 1200.5
                    ' give two separate entries.
                    If dicListe.ContainsKey(laenge) Then
                        keyInteger = dicListe.Item(laenge)
                        keyInteger += 1

                        dicListe(laenge) = keyInteger
                    Else
                        dicListe.Add(laenge, 1)
                    End If

                End If
            Next


            resultListe = New List(Of BedarfslisteItem)
            For Each key As Decimal In dicListe.Keys
                ' Each entry gets 0, the count and the length in that order; for example matching
                ' rails of 2400, 1200 and 2400 give (0, 1, 1200) followed by (0, 2, 2400).
                Dim newItem = New BedarfslisteItem(0, dicListe(key), key)
                resultListe.Add(newItem)
            Next

            Return resultListe
        End Function

#End Region

    End Class
End Namespace
