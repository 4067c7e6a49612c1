' Describes a hook article that adds a list of suitable roof-covering types and a statics value
' table to its base article, and reads and writes both as XML. ReadXml walks the child elements
' and hands each one to ReadXmlSelect, which handles this class's elements and passes every other
' name to the base class. WriteXml writes the base content first and then the two optional blocks
' under the same element names. The default property loads the statics table from embedded
' resources on first use, and the article-number tests identify screw and TRFix variants by string
' comparison.
Imports System.Xml

Namespace elmenia.Artikel
''' <summary>
''' Klasse zur Beschreibung eines Hakens 
''' </summary>
Public Class Haken
    Inherits Galnelio.Artikel.Haken

#Region " XML-Konstanten "

    ''' <summary>
    ''' Element names shared by ReadXmlSelect and WriteXml; renaming one side breaks the round trip
    ''' of stored data.
    ''' </summary>
    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
    Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"
    Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"

#End Region

#Region " Member "

    ''' <summary>
    ''' Filled by XML reading, by the setter, or lazily by the default property from resources;
    ''' Equals compares this field directly.
    ''' </summary>
    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
    Private m_GeeigneteDacheindeckungstypen As ICollection(Of Galnelio.Typ.Dacheindeckung)

#End Region

    Public Function getBefestigungsmittelName() As String
        Return Me.getBeschreibung1
    End Function

    ''' <summary>
    ''' Carried over by Copy but neither written nor read by the XML methods here.
    ''' </summary>
    Friend istBefestigungDirektAufDacheindeckung As Boolean

#Region " Geerbte Funktionen "

#Region " Serialisation "

    ''' <summary>
    ''' Einlesen des Objektes aus einem XmlReader als CDATA
    ''' </summary>
    ''' <param name="p_reader">Referenz auf den XmlReader</param>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Dim ElementName As String

        Try
            ' An empty element has no children, so it is consumed in one step and no field
            ' changes.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
            Else
                ElementName = p_reader.LocalName
                p_reader.ReadStartElement(ElementName)
                Do
                    ' The loop stops only at the end tag with the start element's name, so the
                    ' trailing ReadEndElement consumes exactly that tag.
                    If p_reader.LocalName = ElementName And p_reader.NodeType = System.Xml.XmlNodeType.EndElement Then
                        Exit Do
                    End If

                    If p_reader.NodeType = XmlNodeType.Element Then

                        ' True means ReadXmlSelect has already advanced past the element; False
                        ' leaves the reader on it, so Skip jumps over the whole subtree.
                        If Me.ReadXmlSelect(p_reader) Then
                            'Nächstes Element bzw. Endblock kann bearbeitet werden
                        Else
                            'Feature wird nicht unterstützt, entsprechendes Element überlesen
                            p_reader.Skip()
                        End If
                    Else
                        'Nächstes Element oder Endblock kann gelesen werden
                        If Not p_reader.Read() Then Exit Sub
                    End If
                Loop
                p_reader.ReadEndElement()
            End If
        Catch ex As Exception
            ' Exceptions propagate unchanged to the caller.
            Throw
        End Try

    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        'INFO: DieserTeil wurde ermittelt durch: base.ReadXmlSelect(p_reader) = schreibe den Inhalt, plus jener Teil, der noch nicht von dir übernommen wurde

        Dim aName As String
        Dim aDacheindeckung As Galnelio.Typ.Dacheindeckung

        aName = p_reader.LocalName
        Select Case aName
            Case "UNREADABLE_1"
                Me.ReadXml(p_reader)
            Case "UNREADABLE_2"
                MyBase.ReadXml(p_reader)
            Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN
                If p_reader.IsEmptyElement Then
                    p_reader.Read()
                Else
                    ' Any previously held collection is replaced, not merged, as soon as a
                    ' non-empty container element is read.
                    GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)
                    p_reader.Read()
                    Do Until p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN OrElse p_reader.NodeType = XmlNodeType.EndElement
                        ' Text and whitespace nodes have an empty LocalName, so they are read past
                        ' before the name test.
                        Do While String.IsNullOrEmpty(p_reader.LocalName)
                            p_reader.Read()
                        Loop
                        ' Only Dacheindeckung children become entries; any other child element is
                        ' skipped with its subtree.
                        If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then
                            aDacheindeckung = New Galnelio.Typ.Dacheindeckung
                            aDacheindeckung.ReadXml(p_reader)
                            GeeigneteDacheindeckungstypen.Add(aDacheindeckung)
                        ElseIf p_reader.NodeType = XmlNodeType.Element Then
                            p_reader.Skip()
                        End If
                    Loop
                    ' Consumes the container's own end tag so the caller's loop resumes on the
                    ' next sibling.
                    If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                        p_reader.ReadEndElement()
                    End If
                End If
            Case c_XML_ELEMENT_STATIKWERTETABELLE
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
                m_StatikWerteTabelle.ReadXml(p_reader)
            Case Else
                ' Unhandled names go to the base class, whose result tells ReadXml whether to skip
                ' the element.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        ' Marks the element as handled for ReadXml.
        Return True
    End Function

    ''' <summary>
    ''' Schreiben des Objektes im XML-Format als CDATA
    ''' </summary>
    ''' <param name="p_writer">Referenz auf den XmlWriter</param>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' Base content comes first; ReadXmlSelect accepts the elements in any order, so this order
        ' only fixes the output layout.
        MyBase.WriteXml(p_writer)

        ' Nothing writes no element at all, so reading the output leaves the collection untouched.
        If GeeigneteDacheindeckungstypen IsNot Nothing Then
            p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)
            For Each DE As Galnelio.Typ.Dacheindeckung In GeeigneteDacheindeckungstypen
                p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                DE.WriteXml(p_writer)
                p_writer.WriteEndElement() 'Dacheindeckung
            Next
            p_writer.WriteEndElement() 'GeeigneteDacheindeckungstypen
        End If

        If m_StatikWerteTabelle IsNot Nothing Then
            p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            m_StatikWerteTabelle.WriteXml(p_writer)
            p_writer.WriteEndElement() 'StatikWerteTabelle
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean
        If (p_objA Is Nothing And p_objB Is Nothing) Then
            Return True
        ElseIf p_objA Is Nothing Or p_objB Is Nothing Then
            Return False
        Else
            If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
                Return False
            ElseIf p_objA.istEinSet = p_objB.istEinSet Then
                ' Compares the stored field rather than the default property, so equality never
                ' triggers a resource load. Suitable roof-covering types do not take part in
                ' equality.
                Return Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle)
            Else
                Return False
            End If

        End If
    End Function

    Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean
        Return Haken.Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Routes through the shared Equals, so comparing with Nothing returns a result instead of
    ''' dereferencing.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean
        Return Haken.Equals(objA, objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean
        Return Not Haken.Equals(objA, objB)
    End Operator

    Public Overloads Function Copy() As Haken
        Dim objClone = New Haken

        objClone.UpdateDatum = Me.UpdateDatum
        objClone.Artikelnummer = Me.Artikelnummer
        objClone.Hersteller = Me.Hersteller
        objClone.Beschreibung1 = Me.Beschreibung1
        objClone.Einheit = Me.Einheit
        objClone.Image = Me.Image
        objClone.HerstellerID = Me.HerstellerID
        objClone.HerstellerWeb = Me.HerstellerWeb
        objClone.VersionsNummer = Me.VersionsNummer
        objClone.BestellNummer = Me.BestellNummer
        objClone.VersionsZusatzNummer = Me.VersionsZusatzNummer
        objClone.Preis = Me.Preis
        objClone.Beschreibung2 = Me.Beschreibung2
        objClone.Verpackungseinheit = Me.Verpackungseinheit
        objClone.IstEigenerArtikel = Me.IstEigenerArtikel

        'Dies sind Member für Haken / Profile
        objClone.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
        If Me.m_GeeigneteDacheindeckungstypen IsNot Nothing Then
            ' A new list holding the same entries, so adding or removing entries on the clone does
            ' not affect the original.
            objClone.m_GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(Me.m_GeeigneteDacheindeckungstypen)
        End If
        objClone.istBefestigungDirektAufDacheindeckung = Me.istBefestigungDirektAufDacheindeckung

        Return objClone
    End Function

    ''' <summary>
    ''' The material type only affects the resource name when no table with values is loaded yet.
    ''' After that, the cached table is returned for every material.
    ''' </summary>
    Default Public Property StatikWerteTabelle(ByVal p_MaterialArt As Galnelio.Typ.Materialart) As Galnelio.Statik.StatikWerteTabelle
        Get
            Dim aName As String
            Dim aXML As String
            Dim RM As System.Resources.ResourceManager
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse _
                m_StatikWerteTabelle.Werte.Count = 0 Then

                ' Resource key example: article number "34.01" with aluminium gives "_34.01_AL",
                ' then "_34_01_AL" after the dot replacement. Numbers other than "34.01" and "30"
                ' get no suffix.
                aName = "_" + Me.Artikelnummer
                If Me.istTRFixMitBlechSchraube AndAlso p_MaterialArt = Galnelio.Typ.Materialart.Aluminium Then
                    aName &= "_AL"
                ElseIf Me.istTRFixMitBlechSchraube AndAlso p_MaterialArt = Galnelio.Typ.Materialart.Stahl Then
                    aName &= "_ES"
                End If
                aName = aName.Replace(".", "_")
                RM = (My.Resources.Resources.ResourceManager)
                ' GetString returns Nothing for an unknown key, so the existing field, possibly
                ' Nothing or empty, is returned unchanged.
                aXML = RM.GetString(aName)
                If Not String.IsNullOrEmpty(aXML) Then
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(aXML))
                End If
            End If
            Return m_StatikWerteTabelle
        End Get
        Set(ByVal Value As Galnelio.Statik.StatikWerteTabelle)
            m_StatikWerteTabelle = Value
        End Set
    End Property

    Public Property GeeigneteDacheindeckungstypen As ICollection(Of Galnelio.Typ.Dacheindeckung)
        Get
            Return m_GeeigneteDacheindeckungstypen
        End Get
        Set(ByVal value As ICollection(Of Galnelio.Typ.Dacheindeckung))
            m_GeeigneteDacheindeckungstypen = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' TRFix articles show their second description, all others their first.
        If Me.istTRFix Then
            Return Me.getBeschreibung2
        Else
            Return Me.getBeschreibung1
        End If
    End Function

    Public Overrides Function istStockSchraube() As Boolean
        If Me.istStockschraubeBeHolz OrElse Me.istStockschraubeBeStahl OrElse Me.istStockschraubeKA2Hv Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function istStockschraubeKA2Hv() As Boolean
        Dim BEZ As String

        BEZ = Me.Artikelnummer

        '7 ... SC2Hv ... Stockschraube zur Befestigung an Holz und Beton
        If BEZ >= "7" AndAlso BEZ <= "7.9999999999" Then
            Return True
        End If
        Return False
    End Function

    Public Function istStockschraubeBeStahl() As Boolean
        Dim BEZ As String
        BEZ = Me.Artikelnummer
        '10.04 STOCKSCHRAUBE M 14 LAENGE 40 S - 235
        '10.20 STOCKSCHRAUBE M 16 LAENGE 40 S - 235

        '10.40 STOCKSCHRAUBE M 14 LAENGE 40 S - 355
        '10.56 STOCKSCHRAUBE M 16 LAENGE 40 S - 355
        If BEZ >= "10.02" AndAlso BEZ <= "10.9" Then
            Return True
        End If
        Return False
    End Function

    Public Function istStockschraubeBeHolz() As Boolean
        Dim BEZ As String
        BEZ = Me.Artikelnummer
        ' By the same string ordering, "11.10" passes because '1' is below '6', while "11.61"
        ' fails because it extends "11.6".
        If BEZ >= "11" AndAlso BEZ <= "11.6" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function istTRFixMitBlechSchraube() As Boolean
        Dim BEZ As String

        BEZ = Me.Artikelnummer
        ' "30" also counts as TRFixS and as TRFix, so the resource suffix in the default property
        ' applies to it as well.
        If BEZ = "34.01" OrElse BEZ = "30" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function istTRFixS() As Boolean
        Dim BEZ As String

        BEZ = Me.Artikelnummer
        If BEZ = "46.01" OrElse BEZ = "30" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function istTRFixL() As Boolean
        ' Pure negation: any article that is not TRFixS, even one for which istTRFix is false,
        ' reports True.
        Return Not Me.istTRFixS
    End Function

    Public Function istTRFix() As Boolean
        Dim BEZ As String

        BEZ = Me.Artikelnummer
        ' The union of the TRFixS numbers, the sheet-metal-screw numbers and "46.2".
        If BEZ = "30" OrElse BEZ = "46.01" OrElse BEZ = "34.01" OrElse BEZ = "46.2" Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

    ' Aus den Aufrufern (Bildschirm elmenia): Eigenschaften des Hakens, gehalten wie gesetzt.
    Public Property MitSchraube As Boolean
    ''' <summary>
    ''' Neither auto-property is written or read by the XML methods here, and a Copy starts both at
    ''' False.
    ''' </summary>
    Public Property istJustierbar As Boolean

End Class
End Namespace
