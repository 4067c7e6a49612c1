' Models a hook article that adds a list of suitable roof covering types and a static values table
' to the base article. Both additions are handled in XML reading and writing, equality, copying
' and property access. ReadXml walks the children of the current element and passes each to
' ReadXmlSelect. ReadXmlSelect reads this class's own elements and passes anything else to the
' base class. WriteXml writes the base content first, then the two optional sections. The
' StatikWerteTabelle getter fills a missing or empty table from a project resource keyed by the
' article number.
Imports System.Xml
Namespace Lanvotra.Artikel
''' <summary>
''' Artikelklasse für Haken
''' </summary>
Public Class Haken
    Inherits Galnelio.Artikel.Haken

    ''' <summary>
    ''' Element names shared by reading and writing, so a written hook can be read back into the
    ''' same fields.
    ''' </summary>
    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
    Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"
    Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"
    Protected Const PRODUKT_KEY As String = "PRODUKT_KEY"
    Protected Const ITEM_KEY As String = "ITEM_KEY"

    ''' <summary>
    ''' The fastener name is the first description line.
    ''' </summary>
    Public Function getBefestigungsmittelName() As String
        getBefestigungsmittelName = Me.getBeschreibung1
    End Function

    ''' <summary>
    ''' Reads the current element and its subtree. An empty element is consumed whole and changes no
    ''' field.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Dim l_NodeName As String
        Try
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            l_NodeName = p_reader.LocalName
            p_reader.ReadStartElement(l_NodeName)
            ' Runs until the end tag with the opening element's local name. Child elements that
            ' ReadXmlSelect does not claim are skipped with their subtree, and other nodes are
            ' stepped over one at a time. If the input ends first, the method returns without
            ' reading an end tag.
            While Not (p_reader.LocalName = l_NodeName And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    If Not ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                Else
                    If Not p_reader.Read() Then
                        Exit Sub
                    End If
                End If
            End While
            p_reader.ReadEndElement()
        Catch ex As Exception
            ' Rethrows the caught exception unchanged.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the current element was consumed here or by the base class. ReadXml skips
    ''' any element for which this returns False.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim l_Dacheindeckung As Galnelio.Typ.Dacheindeckung
        Dim l_NodeName As String
        l_NodeName = p_reader.LocalName
        Select Case l_NodeName
            Case PRODUKT_KEY
                ' A PRODUKT_KEY wrapper is read with this class's ReadXml, so its children come
                ' back through this method. ITEM_KEY content goes to the base class reader
                ' instead.
                Me.ReadXml(p_reader)
            Case ITEM_KEY
                MyBase.ReadXml(p_reader)
            Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                ' An empty list element leaves the current list as it is, possibly Nothing. A
                ' non-empty one replaces it with a fresh list.
                If p_reader.IsEmptyElement Then
                    p_reader.Read()
                Else
                    GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)
                    p_reader.Read()
                    ' Stops at the first end element, or at any node carrying the list's own name.
                    While p_reader.LocalName <> c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType <> XmlNodeType.EndElement
                        ' Nameless nodes, such as whitespace text, are stepped over.
                        While String.IsNullOrEmpty(p_reader.LocalName)
                            p_reader.Read()
                        End While
                        ' Each Dacheindeckung element is read by its own ReadXml. Other elements
                        ' are skipped together with their subtree.
                        If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then
                            l_Dacheindeckung = New Galnelio.Typ.Dacheindeckung
                            l_Dacheindeckung.ReadXml(p_reader)
                            GeeigneteDacheindeckungstypen.Add(l_Dacheindeckung)
                        ElseIf p_reader.NodeType = XmlNodeType.Element Then
                            p_reader.Skip()
                        End If
                    End While
                    ' Consumes the end tag only when the loop stopped on this list's own end tag.
                    If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                        p_reader.ReadEndElement()
                    End If
                End If
            Case c_XML_ELEMENT_STATIKWERTETABELLE
                ' Any existing table is replaced, not merged.
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                m_StatikWerteTabelle.ReadXml(p_reader)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Output order is base content, then the list, then the table. Each roof covering is wrapped
    ''' in a Dacheindeckung element, which is the shape ReadXmlSelect expects.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
        'Inhalt der Dacheindeckung Exportieren.
        If Me.GeeigneteDacheindeckungstypen IsNot Nothing Then
            p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)
            For Each l_Item As Galnelio.Typ.Dacheindeckung In Me.GeeigneteDacheindeckungstypen
                p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                l_Item.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If
        ' Reads the field directly, so the resource fallback of the StatikWerteTabelle getter is
        ' not triggered by writing.
        If Not Me.m_StatikWerteTabelle Is Nothing Then 'Inhalt der Statiktabellen exportieren.
            p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            Me.m_StatikWerteTabelle.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If
    End Sub
#Region "Konstruktor"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
#Region "Methoden"
    ''' <summary>
    ''' Two Nothing values are equal, and exactly one Nothing is unequal. Otherwise the base article
    ''' comparison, istEinSet and the static tables must all match. The roof covering lists are not
    ''' compared.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean
        If p_objA Is Nothing And p_objB IsNot Nothing Then
            Return False
        ElseIf p_objA IsNot Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        ElseIf Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then 'Basisvergleich
            Return False
        ElseIf p_objA.istEinSet = p_objB.istEinSet Then 'Haken klassenspezifisch
            If Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle) Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean
        Return Equals(Me, p_obj)
    End Function
    ''' <summary>
    ''' Both operators delegate to the shared Equals, so Nothing operands are handled there.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
        Return Equals(objA, objB)
    End Operator
    Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
        Return Not Equals(objA, objB)
    End Operator
    ''' <summary>
    ''' Copies the base fields one by one. The static table is shared by reference with the
    ''' original. The roof covering list is a new list, so adding or removing entries in the copy
    ''' does not change the original's list.
    ''' </summary>
    Public Overloads Function Copy() As Haken
        Copy = New Haken
        Copy.UpdateDatum = Me.UpdateDatum
        Copy.Artikelnummer = Me.Artikelnummer
        Copy.Hersteller = Me.Hersteller
        Copy.Beschreibung1 = Me.Beschreibung1
        Copy.Einheit = Me.Einheit
        Copy.Image = Me.Image
        Copy.HerstellerID = Me.HerstellerID
        Copy.HerstellerWeb = Me.HerstellerWeb
        Copy.VersionsNummer = Me.VersionsNummer
        Copy.BestellNummer = Me.BestellNummer
        Copy.VersionsZusatzNummer = Me.VersionsZusatzNummer
        Copy.Preis = Me.Preis
        Copy.Beschreibung2 = Me.Beschreibung2
        Copy.Verpackungseinheit = Me.Verpackungseinheit
        Copy.IstEigenerArtikel = Me.IstEigenerArtikel
        Copy.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
        If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
            Copy.m_GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
        End If
    End Function
#End Region
#Region "Eigenschaften"
    Public Property StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
        Get
            Dim l_REturn As String
            Dim l_Key As String
            Dim l_ResourceManager As System.Resources.ResourceManager
            ' Falls back to a resource only when there is no table or the table has no values.
            If Me.m_StatikWerteTabelle Is Nothing OrElse Me.m_StatikWerteTabelle.Werte Is Nothing OrElse Me.m_StatikWerteTabelle.Werte.Count = 0 Then
                l_ResourceManager = Global.My.Resources.Resources.ResourceManager
                l_Key = Me.Artikelnummer
                ' Example: article number "12.34" gets the prefix "_12.34" and then becomes
                ' "_12_34" after the dots are replaced.
                If l_Key.Length > 0 AndAlso Char.IsNumber(l_Key.Chars(0)) Then
                    l_Key = "_" & l_Key
                End If
                ' An empty article number skips the lookup, and the getter returns the field as it
                ' is.
                If l_Key.Length > 0 Then
                    l_Key = l_Key.Replace(".", "_")
                    l_REturn = l_ResourceManager.GetString(l_Key)
                    If Not String.IsNullOrEmpty(l_REturn) Then
                        ' Parses the resource text and caches the table in the field. Later calls
                        ' return it without another lookup. If no resource is found, the field is
                        ' left unchanged.
                        Me.m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(l_REturn))
                    End If
                End If
            End If
            Return Me.m_StatikWerteTabelle
        End Get
        Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
            Me.m_StatikWerteTabelle = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the stored collection itself, not a copy.
    ''' </summary>
    Public Property GeeigneteDacheindeckungstypen As System.Collections.Generic.ICollection(Of Galnelio.Typ.Dacheindeckung)
        Get
            Return m_GeeigneteDacheindeckungstypen
        End Get
        Set(ByVal value As System.Collections.Generic.ICollection(Of Galnelio.Typ.Dacheindeckung))
            m_GeeigneteDacheindeckungstypen = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the first description line.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Me.getBeschreibung1
    End Function
    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
    Private m_GeeigneteDacheindeckungstypen As System.Collections.Generic.ICollection(Of Galnelio.Typ.Dacheindeckung)
#End Region
    ''' <summary>
    ''' Plan hooks count as fastened directly on the roof covering, and so do the listed article
    ''' numbers. Every other article does not.
    ''' </summary>
    Public Function istBefestigungDirektAufDacheindeckung() As Boolean
        If Me.istPlan() Then
            Return True
        End If
        Select Case Me.Artikelnummer
            Case ArtikelIDs._5501185, _
                ArtikelIDs._4482678, _
                ArtikelIDs.Haken_fuer_Isojoint
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' True only for the listed stock screw article numbers and the two further screw numbers.
    ''' </summary>
    Public Overrides Function istStockSchraube() As Boolean
        Select Case Me.Artikelnummer
            Case ArtikelIDs.Stockschraube_08x16, _
                ArtikelIDs.Stockschraube_08x12, _
                ArtikelIDs.Stockschraube_10x12, _
                ArtikelIDs.Stockschraube_10x16, _
                ArtikelIDs.Stockschraube_10x20, _
                ArtikelIDs.Stockschraube_10x25
                Return True
            Case ArtikelIDs._4372085, _
                ArtikelIDs.JUMBO_Schraube_M10x75x100_AR
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' True only for the two isoplan article numbers.
    ''' </summary>
    Public Function istPlan() As Boolean
        If Me.Artikelnummer = ArtikelIDs.Haken_isoplan OrElse Me.Artikelnummer = ArtikelIDs.Haken_isoplanSW Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Both anchor numbers also make istBefestigungDirektAufDacheindeckung return True.
    ''' </summary>
    Public Function istAnker() As Boolean
        If Me.Artikelnummer = ArtikelIDs._5501185 OrElse Me.Artikelnummer = ArtikelIDs._4482678 Then
            Return True
        End If
        Return False
    End Function
End Class
End Namespace
