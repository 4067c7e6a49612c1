' Models a hook article that adds two optional parts to the base article data: a statics value
' table and a list of suitable roof covering types. ReadXml walks an element's children and passes
' each child element to ReadXmlSelect. ReadXmlSelect reads the two extra elements itself and hands
' any other element to the base class. WriteXml writes the base content first and then each extra
' part that is set. Equality, Copy and the StatikWerteTabelle property all work on the same two
' fields, and a few predicates classify the hook by fixed article numbers.
Imports System.Resources
Imports System.Xml
Imports System.IO


Namespace LANDANEX.Artikel
    Public Class Haken
        Inherits Galnelio.Artikel.Haken

        Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
        Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"
        Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"

        ''' <summary>
        ''' Stays Nothing until it is read from XML, assigned, or loaded by the StatikWerteTabelle
        ''' getter.
        ''' </summary>
        Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
        ''' <summary>
        ''' Nothing means no list was read or assigned, and WriteXml then leaves out the whole
        ''' element.
        ''' </summary>
        Private m_GeeigneteDacheindeckungstypen As ICollection(Of Galnelio.Typ.Dacheindeckung)

        Public Function getBefestigungsmittelName() As String
            Return MyBase.getBeschreibung1()
        End Function

#Region "Xml Operations"
        ''' <summary>
        ''' A self-closing element has no children and no end tag, so ReadElementString consumes it
        ''' and the caller continues after it.
        ''' </summary>
        Public Overrides Sub ReadXml(p_reader As Xml.XmlReader)
            Try
                Dim endTag As String
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                ' The element name is kept so that the loop stops only at an end tag with this
                ' name.
                endTag = p_reader.LocalName
                p_reader.ReadStartElement(endTag)
                Do Until (p_reader.LocalName = endTag) And (p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        ' An unrecognised element is skipped whole, so its children are never read
                        ' as this hook's own fields.
                        If Not ReadXmlSelect(p_reader) Then p_reader.Skip()
                    Else
                        ' Text, whitespace and comments are stepped over. If the stream ends
                        ' before the end tag, the method returns without calling ReadEndElement.
                        If Not p_reader.Read() Then Exit Sub
                    End If
                Loop
                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(p_reader As Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case ""
                    ReadXml(p_reader)
                Case ""
                    MyBase.ReadXml(p_reader)
                Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                    Dim dacheindeckung As Galnelio.Typ.Dacheindeckung
                    ' For an empty container, Read only moves past it and the current collection
                    ' is kept. A newly created hook therefore keeps Nothing here.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        ' A non-empty container replaces any earlier collection instead of adding
                        ' to it.
                        GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)

                        p_reader.Read()
                        Do Until p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN OrElse p_reader.NodeType = XmlNodeType.EndElement
                            ' Nodes without a local name, such as text, are passed over so that
                            ' the checks below see an element or an end tag.
                            Do While String.IsNullOrEmpty(p_reader.LocalName)
                                p_reader.Read()
                            Loop
                            If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then
                                dacheindeckung = New Galnelio.Typ.Dacheindeckung
                                ' Dacheindeckung.ReadXml receives the reader while it is still on
                                ' the Dacheindeckung start tag.
                                dacheindeckung.ReadXml(p_reader)
                                GeeigneteDacheindeckungstypen.Add(dacheindeckung)
                            ElseIf p_reader.NodeType = XmlNodeType.Element Then
                                p_reader.Skip()
                            End If
                        Loop
                        ' The container's end tag is consumed only when the loop stopped on that
                        ' end tag.
                        If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                            p_reader.ReadEndElement()
                        End If
                    End If
                Case c_XML_ELEMENT_STATIKWERTETABELLE
                    ' Each occurrence creates a new table and replaces the earlier one. The
                    ' table's ReadXml receives the reader on the wrapper start tag.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle()
                    m_StatikWerteTabelle.ReadXml(p_reader)
                Case Else
                    ' The base class reports whether it recognised the element. False makes
                    ' ReadXml skip that element.
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            Return True
        End Function

        Public Overrides Sub WriteXml(p_writer As Xml.XmlWriter)
            ' Each roof covering is wrapped in a Dacheindeckung element, which is the name
            ' ReadXmlSelect looks for. An empty list still writes the container element with no
            ' children. Reading that back leaves a newly created hook's list as Nothing.
            MyBase.WriteXml(p_writer)
            If GeeigneteDacheindeckungstypen IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)
                For Each dacheindeckung As Galnelio.Typ.Dacheindeckung In GeeigneteDacheindeckungstypen
                    p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                    dacheindeckung.WriteXml(p_writer)
                    p_writer.WriteEndElement()
                Next
                p_writer.WriteEndElement()
            End If
            If m_StatikWerteTabelle IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
                m_StatikWerteTabelle.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Two Nothing values are equal, and exactly one Nothing is unequal. Otherwise the result
        ''' depends on base Artikel equality, istEinSet and the statics table. The roof covering
        ''' list is not compared.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean
            If (p_objA Is Nothing And p_objB IsNot Nothing) OrElse (p_objA IsNot Nothing And p_objB Is Nothing) Then
                Return False
            ElseIf p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            ElseIf Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
                Return False
            ElseIf p_objA.istEinSet <> p_objB.istEinSet Then
                Return False
            ElseIf Not Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle) Then
                Return False
            Else
                Return True
            End If
        End Function

        Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean
            Return Haken.Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Both operators use the shared Equals, so they handle Nothing the same way it does.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Haken.Equals(objA, objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Not Haken.Equals(objA, objB)
        End Operator

        ''' <summary>
        ''' Roof covering types are copied into a new list.
        ''' </summary>
        Public Function Copy() As Haken
            ' Base properties are copied one by one. The statics table is the same instance in
            ' both hooks, so a change to it shows in both. The list is new, but its Dacheindeckung
            ' items are shared.
            Dim objB As Haken = New Haken()
            objB.UpdateDatum = Me.UpdateDatum
            objB.Artikelnummer = Me.Artikelnummer
            objB.Hersteller = Me.Hersteller
            objB.Beschreibung1 = Me.Beschreibung1
            objB.Einheit = Me.Einheit
            objB.Image = Me.Image
            objB.HerstellerID = Me.HerstellerID
            objB.HerstellerWeb = Me.HerstellerWeb
            objB.VersionsNummer = Me.VersionsNummer
            objB.BestellNummer = Me.BestellNummer
            objB.VersionsZusatzNummer = Me.VersionsZusatzNummer
            objB.Preis = Me.Preis
            objB.Beschreibung2 = Me.Beschreibung2
            objB.Verpackungseinheit = Me.Verpackungseinheit
            objB.IstEigenerArtikel = Me.IstEigenerArtikel
            objB.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
            If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
                objB.m_GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
            End If
            Return objB
        End Function

        Public Property StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
            Get
                ' A missing table, one with no Werte, or one with zero entries counts as absent.
                ' In that case the getter tries to build the table from a resource string keyed by
                ' the article number.
                If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                    Dim ressourcen As ResourceManager = My.Resources.ResourceManager
                    Dim s As String = Me.Artikelnummer
                    If s.Length > 0 AndAlso Char.IsNumber(s(0)) Then
                        s = "" & s
                    End If
                    If s.Length > 0 Then
                        s = s.Replace("", "")
                        ' ResourceManager.GetString returns Nothing for an unknown key. The field
                        ' then stays unchanged, and the getter may return Nothing or the empty
                        ' table.
                        Dim tabelle As String = ressourcen.GetString(s)
                        If Not String.IsNullOrEmpty(tabelle) Then
                            ' A successful load is stored in the field, so later calls return it
                            ' without touching the resources again.
                            m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(tabelle))
                        End If
                    End If
                End If
                Return m_StatikWerteTabelle
            End Get
            Set(value As Galnelio.Statik.StatikWerteTabelle)
                m_StatikWerteTabelle = value
            End Set
        End Property

        Public Property GeeigneteDacheindeckungstypen As ICollection(Of Galnelio.Typ.Dacheindeckung)
            Get
                Return m_GeeigneteDacheindeckungstypen
            End Get
            Set(value As ICollection(Of Galnelio.Typ.Dacheindeckung))
                m_GeeigneteDacheindeckungstypen = value
            End Set
        End Property

        ''' <summary>
        ''' This returns the same text as getBefestigungsmittelName, so the displayed name is the
        ''' fastener name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return MyBase.getBeschreibung1()
        End Function


        ''' <summary>
        ''' True for two article numbers. Because istBefestigungDirektAufDacheindeckung matches only
        ''' one of them, every direct-mount hook also counts as a T-rail fastener.
        ''' </summary>
        Public Function istTRailBefestiger() As Boolean


            Select Case MyBase.Artikelnummer
                Case "TR-461018"
                    Return True
                Case "TR-698008"
                    Return True
                Case Else
                    Return False
            End Select
        End Function


        Public Function istBefestigungDirektAufDacheindeckung() As Boolean
            Select Case MyBase.Artikelnummer
                Case "TR-698008"
                    Return True
                Case Else
                    Return False
            End Select

        End Function

        ''' <summary>
        ''' Only the exact, case-sensitive article number matches, and every other value gives
        ''' False.
        ''' </summary>
        Public Overrides Function istStockSchraube() As Boolean
            Select Case MyBase.Artikelnummer
                Case "SGB-A2 7x50"
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Returns False for every hook, whatever its article number.
        ''' </summary>
        Public Function istPlan() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Both names must match the article number exactly, case included.
        ''' </summary>
        Public Function istAnker() As Boolean
            Select Case MyBase.Artikelnummer
                Case "Xinac Flachdachdurchdringung V4A", "Xinac Flachdach V4A"
                    Return True
                Case Else
                    Return False
            End Select

        End Function


    End Class
End Namespace
