' Extends the base hook article with a mounting system, a statics value table and a list of
' suitable roof-covering types, and moves all three to and from XML. ReadXml walks the child
' elements and hands each to ReadXmlSelect, which either consumes it or returns False so that it
' is skipped. WriteXml writes the base content first, then the roof coverings, the system and the
' table. When the statics table is empty, it is loaded lazily from embedded resources keyed by the
' article number. The classification helpers compare the article number against resource strings.
Imports System
Imports System.Xml
Imports Galnelio
Imports System.Collections.Generic
Imports Galnelio.Typ

Namespace Renvotro.Artikel

    Public Class Haken
        Inherits Galnelio.Artikel.Haken

#Region "Konstanten"
        Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
        Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"
        Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"
#End Region

#Region "Attribute"
        ''' <summary>
        ''' WriteXml always writes this value, so a hook never read from XML serialises the enum's
        ''' default value.
        ''' </summary>
        Private m_System As Artikel.EnumSystem
        ''' <summary>
        ''' Filled from XML, by the setter, or lazily by the StatikWerteTabelle getter. WriteXml,
        ''' Equals and Copy read the field directly, so they only see a table loaded from resources
        ''' once that getter has run.
        ''' </summary>
        Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
        ''' <summary>
        ''' Stays Nothing until a non-empty list element or the setter fills it; WriteXml omits the
        ''' element while it is Nothing.
        ''' </summary>
        Private m_GeeigneteDacheindeckungstypen As ICollection(Of Dacheindeckung)
#End Region

#Region "ReadXML"
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            ' Any exception is passed on to the caller, with the fields read so far left in place.
            Try
                Dim name As String
                ' An empty element such as <Haken/> has no children and no end tag, so it is
                ' consumed whole and every field keeps its value.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                name = p_reader.LocalName
                p_reader.ReadStartElement(name)
                ' Child elements are consumed whole by ReadXmlSelect or Skip, and other nodes such
                ' as whitespace are stepped over with Read, so the loop stops at this element's
                ' end tag.
                Do While Not (p_reader.LocalName = name And p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Exit Sub
                    End If
                Loop
                p_reader.ReadEndElement()
            Catch exp As Exception
                Throw
            End Try
        End Sub
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim name As String
            name = p_reader.LocalName
            Select Case name
                ' A nested article element is read recursively into this same object, so its
                ' children overwrite fields that were already read.
                Case MyBase.c_XML_ELEMENT_ARTIKEL
                    Me.ReadXml(p_reader)
                Case MyBase.c_XML_ELEMENT_HAKEN
                    ' A nested hook element is read by the base class reader into this same
                    ' object.
                    MyBase.ReadXml(p_reader)
                Case MyBase.c_XML_ELEMENT_SYSTEM
                    ' The element text is the enum member name, in the form WriteXml produces
                    ' through getEnumName.
                    m_System = CType(Helper.Enum.getEnumFromName(GetType(Artikel.EnumSystem), p_reader.ReadElementString()), Artikel.EnumSystem)
                Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                    ' An empty list element is consumed and leaves the existing collection
                    ' unchanged.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        ' A non-empty list element replaces any earlier collection with a fresh
                        ' list.
                        Me.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)()
                        p_reader.Read()
                        Do While Not (p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN OrElse p_reader.NodeType = XmlNodeType.EndElement)
                            ' Whitespace and text nodes have an empty local name, so they are
                            ' passed over until the next element or end tag.
                            Do While String.IsNullOrEmpty(p_reader.LocalName)
                                p_reader.Read()
                            Loop
                            If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then
                                Dim objDacheindeckung As New Galnelio.Typ.Dacheindeckung()
                                ' Each Dacheindeckung element is read by its own ReadXml, which
                                ' leaves the reader on the node after it.
                                objDacheindeckung.ReadXml(p_reader)
                                Me.GeeigneteDacheindeckungstypen.Add(objDacheindeckung)
                            ElseIf p_reader.NodeType = XmlNodeType.Element Then
                                p_reader.Skip()
                            End If
                        Loop
                        ' Only the list's own end tag is consumed here, which leaves the reader on
                        ' the next sibling for the loop in ReadXml.
                        If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                            p_reader.ReadEndElement()
                        End If
                    End If
                Case c_XML_ELEMENT_STATIKWERTETABELLE
                    ' A new table is created for each occurrence, so the last one in the XML wins.
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                    m_StatikWerteTabelle.ReadXml(p_reader)
                Case Else
                    ' If the base returns False, the caller skips the element whole.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            ' True tells ReadXml that the element was consumed and must not be skipped.
            Return True
        End Function
#End Region

#Region "WriteXml"
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            ' Base content comes first; the order after that does not matter to ReadXml, because
            ' every child is dispatched by name.
            MyBase.WriteXml(p_writer)
            If Me.GeeigneteDacheindeckungstypen IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)
                For Each objDacheindeckung As Dacheindeckung In Me.GeeigneteDacheindeckungstypen
                    ' Each roof covering gets its own wrapper element, which ReadXmlSelect looks
                    ' for by name before it hands the reader to Dacheindeckung.ReadXml.
                    p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                    objDacheindeckung.WriteXml(p_writer)
                    p_writer.WriteEndElement()
                Next
                p_writer.WriteEndElement()
            End If
            p_writer.WriteElementString(MyBase.c_XML_ELEMENT_SYSTEM, Helper.Enum.getEnumName(GetType(Artikel.EnumSystem), CInt(m_System)))
            ' This uses the field, not the property, so writing never triggers a load from
            ' resources.
            If m_StatikWerteTabelle IsNot Nothing Then
                p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
                m_StatikWerteTabelle.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub
#End Region

#Region "New"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Equals"
        ''' <summary>
        ''' Two Nothing references are equal, and exactly one Nothing is unequal. Otherwise the base
        ''' article fields, the set flag, the system and the statics table must all match. The
        ''' roof-covering lists are not compared.
        ''' </summary>
        Public Shared Shadows Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean
            If (p_objA Is Nothing And p_objB IsNot Nothing) Then
                Return False
            ElseIf (p_objA IsNot Nothing And p_objB Is Nothing) Then
                Return False
            ElseIf (p_objA Is Nothing And p_objB Is Nothing) Then
                Return True
            Else
                If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
                    Return False
                End If
                If Not p_objA.istEinSet = p_objB.istEinSet Then
                    Return False
                End If
                If Not p_objA.System = p_objB.System Then
                    Return False
                End If
                ' Compares the fields themselves, so a table that the getter would load from
                ' resources is not loaded for this comparison.
                If Not Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle) Then
                    Return False
                End If
                Return True
            End If
        End Function
        Public Shadows Function Equals(ByVal p_obj As Haken) As Boolean
            Return Equals(Me, p_obj)
        End Function
        ''' <summary>
        ''' Both operators go through the shared Equals, so a comparison with Nothing follows the
        ''' null rules above.
        ''' </summary>
        Public Shared Shadows Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Equals(objA, objB)
        End Operator
        Public Shared Shadows Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
            Return Not Equals(objA, objB)
        End Operator
#End Region

#Region "Clone"
        Public Shadows Function Copy() As Haken
            ' Each value is copied one by one, so any field not listed here keeps its default in
            ' the copy.
            Dim objNeu As New Haken
            objNeu.UpdateDatum = (Me.UpdateDatum)
            objNeu.Artikelnummer = ( Me.Artikelnummer)
            objNeu.Hersteller = (Me.Hersteller)
            objNeu.Beschreibung1 = (Me.Beschreibung1)
            objNeu.Einheit = ( Me.Einheit)
            objNeu.Image = (Me.Image)
            objNeu.HerstellerID = (Me.HerstellerID)
            objNeu.HerstellerWeb = ( Me.HerstellerWeb)
            objNeu.VersionsNummer = (Me.VersionsNummer)
            objNeu.BestellNummer = (Me.BestellNummer)
            objNeu.VersionsZusatzNummer = (Me.VersionsZusatzNummer)
            objNeu.System = (Me.System)
            objNeu.Preis = (Me.Preis)
            objNeu.Beschreibung2 = (Me.Beschreibung2)
            objNeu.Verpackungseinheit = (Me.Verpackungseinheit)
            objNeu.IstEigenerArtikel = (Me.IstEigenerArtikel)
            objNeu.istEinSet = Me.istEinSet
            ' This assigns a reference, so the copy and the original share one table and editing
            ' its values affects both. Roof coverings are copied into a new list.
            objNeu.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
            If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
                ' The new list holds the same items as the original, so adding to or removing from
                ' one list does not change the other.
                objNeu.m_GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
            End If
            Return objNeu
        End Function
#End Region

#Region "properties"

        Public Property System() As Artikel.EnumSystem
            Get
                Return m_System
            End Get
            Set(ByVal value As Artikel.EnumSystem)
                m_System = value
            End Set
        End Property

        Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
            Get
                ' The table counts as missing when it is Nothing, has no value list, or has zero
                ' values; in that case a resource key is built from the article number.
                If (m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0) Then
                    Dim ressources As Resources.ResourceManager = My.Resources.ResourceManager
                    Dim str As String = Me.Artikelnummer
                    Dim res As String
                    ' For example, the article number "4711" starts with a digit, so the
                    ' HakenStatikFelderOhneErsetzung text is put in front of it to form the key.
                    If (str.Length > 0 AndAlso Char.IsNumber(str(0))) Then
                        str = My.Resources.HakenStatikFelderOhneErsetzung & str
                    End If
                    If (str.Length > 0) Then
                        ' Every occurrence of the HakenStatikFelderMitErsetzung text is replaced
                        ' with HakenStatikFelderOhneErsetzung before the lookup.
                        str = str.Replace(My.Resources.HakenStatikFelderMitErsetzung, My.Resources.HakenStatikFelderOhneErsetzung)
                        res = ressources.GetString(str)
                        ' If no resource matches, the field is left as it was, may be returned as
                        ' Nothing or empty, and the lookup repeats on every get.
                        If (Not String.IsNullOrEmpty(res)) Then
                            ' The resource text is parsed through a StringReader and cached in the
                            ' field, so later gets return it without a lookup.
                            m_StatikWerteTabelle = New Statik.StatikWerteTabelle(New IO.StringReader(res))
                        End If
                    End If
                End If
                Return m_StatikWerteTabelle
            End Get
            Set(ByVal value As Statik.StatikWerteTabelle)
                m_StatikWerteTabelle = value
            End Set
        End Property

        Public Property GeeigneteDacheindeckungstypen() As ICollection(Of Dacheindeckung)
            Get
                Return m_GeeigneteDacheindeckungstypen
            End Get
            Set(ByVal value As ICollection(Of Dacheindeckung))
                m_GeeigneteDacheindeckungstypen = value
            End Set
        End Property

#End Region

#Region "methods"
        Public Function getBefestigungsmittelName() As String
            ' Both this method and ToString return the first description through getBeschreibung1.
            Return Me.getBeschreibung1()
        End Function

        Public Overrides Function ToString() As String
            Return Me.getBeschreibung1()
        End Function

        Public Function istBefestigungDirektAufDacheindeckung() As Boolean
            ' Articles that istPlan accepts count as direct mounting before the article number is
            ' checked against the list below.
            If (Me.istPlan) Then
                Return True
            End If
            Select Case Me.Artikelnummer
                Case My.Resources.Stockschraube, My.Resources.StockschraubeM12_Bogen, My.Resources.BefestigungsmittelAufDachziegel
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Overrides Function istStockSchraube() As Boolean
            Select Case Me.Artikelnummer
                ' A matching case has no body, so control leaves the Select and reaches Return
                ' True; only Case Else returns False.
                Case My.Resources.Druckschraube, My.Resources.DACStockschraubeSW36_mS, My.Resources.StockschraubeM8
                Case My.Resources.DruckschraubeSW13, My.Resources.StockschraubeM10
                Case My.Resources.StockschraubeM12_X
                Case My.Resources.Ziegelstockschraube, My.Resources.StockschraubeM12
                Case Else : Return False
            End Select
            Return True
        End Function

        Public Function istPlan() As Boolean
            ' True for exactly two article numbers, Haken and HakenStockschraubeM12_Bogen, taken
            ' from resources.
            If Me.Artikelnummer = My.Resources.Haken OrElse Me.Artikelnummer = My.Resources.HakenStockschraubeM12_Bogen Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Function istAnker() As Boolean
            ' True for the Stockschraube and StockschraubeM12_Bogen numbers, which also count as
            ' direct mounting in istBefestigungDirektAufDacheindeckung.
            If Me.Artikelnummer = My.Resources.Stockschraube _
                OrElse Me.Artikelnummer = My.Resources.StockschraubeM12_Bogen Then
                Return True
            Else
                Return False
            End If
        End Function
#End Region
    End Class
End Namespace
