' Extends the base Haken article with two extra XML sections: a list of Dacheindeckung entries and
' a StatikWerteTabelle. It also adds value equality, copying and checks that classify the article
' by its Artikelnummer. ReadXml walks the children of the current element and hands each to
' ReadXmlSelect, which reads the sections it knows and passes the rest to the base class. WriteXml
' writes the base content first and then each section that is set. When no table with values has
' been read, the default property builds a resource key from the Artikelnummer and parses the
' matching embedded XML table.
Imports System.Xml
Imports System.Xml.Schema
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports System.Resources

Namespace IXRATEC.Artikel
Public Class Haken
    Inherits Galnelio.Artikel.Haken

#Region "Member"

    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"

    '-------------------------------------------------------------------------------
    Protected Const c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN As String = "GeeigneteDacheindeckungstypen"

    '-------------------------------------------------------------------------------
    Protected Const c_XML_ELEMENT_DACHEINDECKUNG As String = "Dacheindeckung"

    Protected Const c_XML_ELEMENT_MONTAGEEBENEN As String = "c_XML_ELEMENT_MONTAGEEBENEN"

#End Region

#Region "Properties"

    ''' <summary>
    ''' liefert die Wertetabelle in Abhängigkeit vom Materialtyp
    ''' </summary>
    Private m_StatikWerteTabelle As StatikWerteTabelle

    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' beinhaltet die Liste der geeigneten Dacheindeckungstypen
    ''' </summary>
    Private m_GeeigneteDacheindeckungstypen As ICollection(Of Dacheindeckung)

#End Region

#Region "Methoden"

    '-------------------------------------------------------------------------------
    Public Function getBefestigungsmittelName() As String

        ' Returns the same text as ToString, the first description of the base article.
        Return Me.getBeschreibung1()

    End Function

    '-------------------------------------------------------------------------------
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        ' Any exception while reading is caught and discarded, so the object keeps whatever fields
        ' were read before the failure.
        Try

            ' A self-closing element has no children, so ReadElementString consumes it and nothing
            ' is set.
            If p_reader.IsEmptyElement Then

                p_reader.ReadElementString()
                Return

            End If

            ' Remembers the current element name, so the loop below stops at this element's own
            ' end tag whatever the element is called.
            Dim p_ParseElement As String = p_reader.LocalName

            p_reader.ReadStartElement(p_ParseElement)

            While Not (p_reader.LocalName = p_ParseElement And p_reader.NodeType = XmlNodeType.EndElement)

                If p_reader.NodeType = XmlNodeType.Element Then

                    ' A handled element is consumed by ReadXmlSelect; an unhandled one is skipped
                    ' with its whole subtree so the loop still moves forward.
                    If Me.ReadXmlSelect(p_reader) = False Then

                        p_reader.Skip()

                    End If

                ElseIf Not p_reader.Read() Then

                    Return

                End If

            End While

            p_reader.ReadEndElement()

        Catch ex As Exception

        End Try

    End Sub

    '-------------------------------------------------------------------------------
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        ' Returns True for each element read here; for any other name, the base class decides and
        ' its result is returned.
        Select Case p_reader.LocalName

            ' This element re-enters ReadXml, so its children are dispatched through ReadXmlSelect
            ' again and fill this same object.
            Case c_XML_ELEMENT_MONTAGEEBENEN

                Me.ReadXml(p_reader)

            Case "Basis"

                ' The Basis element is read by the inherited ReadXml.
                MyBase.ReadXml(p_reader)

            Case c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN

                ' An empty wrapper is stepped over and the existing collection is left as it was,
                ' possibly Nothing.
                If p_reader.IsEmptyElement Then

                    p_reader.Read()

                Else

                    ' A non-empty wrapper replaces any earlier collection with a new list.
                    Me.GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)

                    p_reader.Read()

                    ' Stops at the wrapper's name, at any end tag, or at end of input.
                    While p_reader.LocalName <> c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType <> XmlNodeType.EndElement AndAlso Not p_reader.EOF

                        ' Text and whitespace nodes have an empty local name and are stepped over
                        ' here.
                        While String.IsNullOrEmpty(p_reader.LocalName) AndAlso Not p_reader.EOF
                            p_reader.Read()
                        End While

                        If p_reader.LocalName = c_XML_ELEMENT_DACHEINDECKUNG Then

                            Dim Dacheindeckung As New Dacheindeckung

                            ' Each Dacheindeckung reads its own element and is expected to leave
                            ' the reader after it.
                            Dacheindeckung.ReadXml(p_reader)

                            Me.GeeigneteDacheindeckungstypen.Add(Dacheindeckung)

                        ElseIf p_reader.NodeType <> XmlNodeType.EndElement Then

                            ' Unknown child elements are skipped with their content.
                            p_reader.Skip()

                        End If

                    End While

                    ' The wrapper's end tag is consumed only when the loop stopped exactly on it.
                    If p_reader.LocalName = c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN AndAlso p_reader.NodeType = XmlNodeType.EndElement Then

                        p_reader.ReadEndElement()

                    End If

                End If

            Case c_XML_ELEMENT_STATIKWERTETABELLE
                ' Each occurrence creates a new table, so a later element replaces an earlier one.
                Me.m_StatikWerteTabelle = New StatikWerteTabelle
                Me.m_StatikWerteTabelle.ReadXml(p_reader)

            Case Else

                Return MyBase.ReadXmlSelect(p_reader)

        End Select

        Return True

    End Function

    '-------------------------------------------------------------------------------
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)

        ' Sections are written in the order base content, list, table; ReadXmlSelect accepts them
        ' in any order.
        MyBase.WriteXml(p_writer)

        ' Nothing writes no wrapper. An empty list writes a self-closing wrapper, and reading that
        ' back leaves a fresh object's list as Nothing.
        If Not Me.GeeigneteDacheindeckungstypen Is Nothing Then

            ' Collection serialisieren
            p_writer.WriteStartElement(c_XML_ELEMENT_GEEIGNETE_DACHEINDECKUNGSTYPEN)

            For Each Dacheindeckung As Dacheindeckung In Me.GeeigneteDacheindeckungstypen

                ' Each entry is written inside its own Dacheindeckung element, which is the
                ' element name the reading loop looks for.
                p_writer.WriteStartElement(c_XML_ELEMENT_DACHEINDECKUNG)
                Dacheindeckung.WriteXml(p_writer)
                p_writer.WriteEndElement()

            Next

            p_writer.WriteEndElement()

        End If

        ' Writes the stored field, so a resource-loaded table is written only if the default
        ' property has already loaded it.
        If Not Me.m_StatikWerteTabelle Is Nothing Then

            ' Collection serialisieren
            p_writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)

            Me.m_StatikWerteTabelle.WriteXml(p_writer)

            p_writer.WriteEndElement()

        End If

    End Sub

    '-------------------------------------------------------------------------------
    Public Sub New()

    End Sub

    '-------------------------------------------------------------------------------
    Public Overloads Shared Function Equals(ByVal p_objA As Haken, ByVal p_objB As Haken) As Boolean

        ' Ist Parameter A NULL und Parameter B nicht NULL,
        ' so sind die Objekte ungleich
        If p_objA Is Nothing And Not p_objB Is Nothing Then

            Return False

        End If

        ' Ist Parameter A nicht NULL und Parameter B NULL,
        ' so sind die Objekte ungleich
        If Not p_objA Is Nothing And p_objB Is Nothing Then

            Return False

        End If

        ' An dieser Stelle sind Parameter A und Pareter B beide NULL oder beide nicht NULL
        ' Besagt, wir können alle Überprüfungen für p_objA ODER p_objB durchführen

        ' Somit sind p_objA und p_objB NULL, wenn es beide sind (und dadurch auch gleich)
        If p_objA Is Nothing And p_objB Is Nothing Then

            Return True

        End If

        ' Objekte sind ungleich, wenn die Basisklassen nicht gleich sind
        If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then

            ' The comparison of inherited article fields is delegated to the base Artikel.
            Return False

        End If

        ' Objekte sind ungleich, wenn die IsSet Werte der Haken nicht gleich sind
        If Not p_objA.istEinSet = p_objB.istEinSet Then

            Return False

        End If

        ' Compares the stored tables, not the property, so a table that has not been loaded yet
        ' counts as Nothing. The Dacheindeckung list takes no part in equality.
        If Not Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle) Then

            Return False

        End If

        Return True

    End Function

    '-------------------------------------------------------------------------------
    Public Overloads Function Equals(ByVal p_obj As Haken) As Boolean

        Return Haken.Equals(Me, p_obj)

    End Function

    '-------------------------------------------------------------------------------
    Public Overloads Shared Operator =(ByVal objA As Haken, ByVal objB As Haken) As Boolean

        ' Both operators go through the shared Equals, so two Nothing operands compare equal and a
        ' Nothing operand never throws.
        Return Haken.Equals(objA, objB)

    End Operator

    '-------------------------------------------------------------------------------
    Public Overloads Shared Operator <>(ByVal objA As Haken, ByVal objB As Haken) As Boolean

        Return Not Haken.Equals(objA, objB)

    End Operator

    '-------------------------------------------------------------------------------
    Public Overloads Function Copy() As Haken

        ' The copy gets new scalar values but shares the same table and list objects with the
        ' original, so changing the list through one also changes it in the other.
        Dim objA As New Haken

        ' Werte der Klasse
        objA.UpdateDatum = Me.UpdateDatum

        ' Werte der Basisklasse
        objA.Artikelnummer = Me.Artikelnummer
        objA.Hersteller = Me.Hersteller
        objA.Beschreibung1 = Me.Beschreibung1
        objA.Einheit = Me.Einheit
        objA.Image = Me.Image
        objA.HerstellerID = Me.HerstellerID
        objA.HerstellerWeb = Me.HerstellerWeb
        objA.VersionsNummer = Me.VersionsNummer
        objA.BestellNummer = Me.BestellNummer
        objA.VersionsZusatzNummer = Me.VersionsZusatzNummer
        objA.Preis = Me.Preis
        objA.Beschreibung2 = Me.Beschreibung2
        objA.Verpackungseinheit = Me.Verpackungseinheit
        objA.IstEigenerArtikel = Me.IstEigenerArtikel

        ' Werte der Klasse HAKEN
        objA.m_StatikWerteTabelle = Me.m_StatikWerteTabelle
        objA.m_GeeigneteDacheindeckungstypen = Me.m_GeeigneteDacheindeckungstypen

        Return objA

    End Function

    ''' <summary>
    ''' liefert/setzt die Wertetabelle in Abhängigkeit vom Materialtyp
    ''' </summary>
    Default Overloads Property StatikWerteTabelle(ByVal p_MaterialArt As Materialart) As StatikWerteTabelle
        Get

            ' Loads from resources only when no table, or one without values, is stored. The
            ' material argument matters only when the Artikelnummer contains a hyphen.
            If Me.m_StatikWerteTabelle Is Nothing OrElse Me.m_StatikWerteTabelle.Werte Is Nothing OrElse Me.m_StatikWerteTabelle.Werte.Count = 0 Then

                Dim ResourceManager As ResourceManager = My.Resources.ResourceManager
                Dim Key As String = Me.Artikelnummer

                ' A leading digit gets a prefix: "94000146" becomes "Schiene94000146".
                If Key.Length > 0 AndAlso Char.IsNumber(Key(0)) Then

                    Key = "Schiene" & Key

                End If

                If Key.Length > 0 Then

                    ' "Haken" becomes "Schiene"; for a hyphenated number such as "Haken-1",
                    ' Aluminium gives "Schiene-1A" and any other material gives "Schiene-1S".
                    Key = Key.Replace("Haken", "Schiene")

                    If Me.Artikelnummer.IndexOf("-") <> -1 Then

                        If p_MaterialArt = Materialart.Aluminium Then

                            Key &= "A"

                        Else

                            Key &= "S"

                        End If

                    End If

                    ' An unknown key yields Nothing, and the stored field is then returned
                    ' unchanged.
                    Dim XMLText As String = ResourceManager.GetString(Key)

                    If Not String.IsNullOrEmpty(XMLText) Then

                        Me.m_StatikWerteTabelle = New StatikWerteTabelle(New System.IO.StringReader(XMLText))

                    End If

                End If

            End If

            Return Me.m_StatikWerteTabelle
        End Get
        Set(ByVal value As StatikWerteTabelle)
            ' The setter ignores the material argument and replaces the single stored table.
            Me.m_StatikWerteTabelle = value
        End Set
    End Property

    ''' <summary>
    ''' beinhaltet die Liste der geeigneten Dacheindeckungstypen
    ''' </summary>
    Public Property GeeigneteDacheindeckungstypen() As ICollection(Of Dacheindeckung)
        Get
            Return Me.m_GeeigneteDacheindeckungstypen
        End Get
        Set(ByVal value As ICollection(Of Dacheindeckung))
            Me.m_GeeigneteDacheindeckungstypen = value
        End Set
    End Property

    Public Overrides Function ToString() As String

        Return Me.getBeschreibung1()

    End Function

    Public Overrides Function istStockSchraube() As Boolean
        ' The listed numbers have empty Case branches and fall through to the Return True after
        ' the Select.
        Select Case MyBase.Artikelnummer
            Case "94000146" 'Stockschraube verz 8 x 35 mm DIN 933
            Case "94000147" 'Stockschraube verz 8 x 72 mm DIN 933
            Case "94000148" 'Stockschraube A2   6 x 35 mm DIN 933
            Case "94000149" 'Stockschraube A2   6 x 35 mm ISO 4014
            Case "94000150" 'Stockschraube A2   6 x 50 mm ISO 4014
            Case "94000151" 'Stockschraube A2   8 x 35 mm DIN 933
            Case "94000152" 'Stockschraube A2   8 x 72 mm DIN 933
            Case "94000176" 'Stockschraube verz 8 x 35 mm DIN 933

            Case Else
                Return False
        End Select
        Return True
    End Function

    Public Function istBefestigungDirektAufDacheindeckung() As Boolean

        ' Any article for which istPlan is True counts as fastened directly on the Dacheindeckung.
        If Me.istPlan() Then
            Return True
        End If

        Select Case Me.Artikelnummer
            Case "94000368" 'Befestigungsmittel Dacheindeckung Trapez
                Return True
            Case "94000398" 'Befestigungsmittel Dacheindeckung Trapez
                Return True
            Case Else
                Return False
        End Select

    End Function

    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' liefert True für Pläne
    ''' </summary>
    Public Function istPlan() As Boolean

        ' Exactly these two article numbers count as plans.
        If Me.Artikelnummer = "94000686" OrElse Me.Artikelnummer = "94000696" Then

            Return True

        End If

        Return False

    End Function

#End Region

End Class
End Namespace
