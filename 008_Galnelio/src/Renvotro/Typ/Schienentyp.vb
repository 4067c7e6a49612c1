' Holds the data of one rail type: a static value table, an ordered list of profile kinds, an
' article name, a cable-duct flag, a designation and an icon resource name. Objects are built in
' one of three ways: by the full constructor, by the parameterless constructor followed by
' ReadXMLSelect, or by copying. WriteXml and ReadXMLSelect use the same element names, and
' ReadXMLSelect dispatches on the element name, so written XML reads back into the same fields.
' When the static table is missing or empty, its getter rebuilds it from a string resource whose
' key comes from the icon name. Clone goes through the copy constructor, and the instance Equals
' and the = and <> operators all go through the shared Equals.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Renvotro.Typ
	''' <summary>
	''' Schienentyp.vb
	''' 
	''' Schiene, welche die Module auf dem Dach trägt.
	''' 
	''' Verwendung:
	''' GetDatabase_Schienentyp(Name) zur Auswahl eines Objekts.
	''' Objekt hat keine Änderung, nur Ab- oder Zuwahl durch den Anwender.
	''' </summary>
    Partial Public Class Schienentyp
        Inherits Galnelio.BasisKlasse

#Region "XML-Konstante"
		''' <summary>
		''' WriteXml writes these element names and ReadXMLSelect matches them, so renaming one
		''' stops previously written XML from being read into that field.
		''' </summary>
		Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
		Protected Const c_XML_ELEMENT_LISTE_ARTEN As String = "Arten"
		Protected Const c_XML_ELEMENT_ART As String = "Art"
		Protected Const c_XML_ELEMENT_NAME As String = "Name"
        Protected Const c_XML_ELEMENT_KABELKANAL = "Kabelkanal"
        Protected Const c_XML_ELEMENT_BEZEICHNUNG As String = "Bezeichnung"
		Protected Const c_XML_ELEMENT_NAMERESOURCESTREAMICON As String = "NameResourceStreamIcon"
		Protected Const c_XML_ELEMENT_LISTE_BASISSCHIENEN As String = "Basisschienen"
		Protected Const c_XML_ELEMENT_BASISSCHIENE As String = "Basisschiene"
		Protected Const c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN As String = "Modultraegerschienen"
		Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE As String = "Modultraegerschiene"
		Protected Const c_XML_ATTRIBUTE_TYP As String = "Type"
#End Region

#Region "Konstante"
        ''' <summary>
        ''' These are lookup keys for GetDatabase_Schienentyp; GetSchienentypen passes three of
        ''' these four.
        ''' </summary>
        Public Const c_Typ_Universal As String = "TW1_45 Basisprofil"
        Public Const c_Typ_UniversalLight As String = "TW1_42 Basisprofil"
        Public Const c_Typ_Medium As String = "Nemesis Profil 80x42"
        Public Const c_Typ_Chronos As String = "Chronos Clickprofil"
#End Region

        ''' <summary>
        ''' Set by the constructor or by XML reading, or rebuilt lazily by the StatikWerteTabelle
        ''' getter when it is Nothing or has no values.
        ''' </summary>
        Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
        ''' <summary>
        ''' Order matters here, because Equals compares the entries position by position.
        ''' </summary>
        Private m_Arten As List(Of Galnelio.Typ.Profilart)
        Private m_Name As Galnelio.Interface.Artikel.IArtikelText
        Private m_Kabelkanal As Boolean
        Private m_Bezeichnung As String
        ''' <summary>
        ''' Holds the icon name with its .ico suffix when it comes from the full constructor; the
        ''' StatikWerteTabelle getter strips that suffix to find a resource key.
        ''' </summary>
        Private m_NameResourceStreamIcon As String

#Region "Eigenschaft"

        Public Property StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
            Get
                '' Statikwerte aus den Ressourcen laden, wenn keine vorhanden
                If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                    ' A table that is Nothing or whose Werte are Nothing or empty is replaced by
                    ' one parsed from a string in the application resources.
                    Dim resourceManager As System.Resources.ResourceManager = My.Resources.ResourceManager
                    Dim resourceName As String = m_NameResourceStreamIcon
                    ' Replace removes every occurrence of .ico, not only a trailing one. For
                    ' example, a stored "Profil.ico" gives the key "Profil", and that resource
                    ' string is handed to the table through a StringReader.
                    resourceName = resourceName.Replace(".ico", "")
                    m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(resourceManager.GetString(resourceName)))
                End If
                Return m_StatikWerteTabelle
            End Get
            Set(value As Galnelio.Statik.StatikWerteTabelle)
                m_StatikWerteTabelle = value
            End Set
        End Property

        Public Property Arten As List(Of Galnelio.Typ.Profilart)
            Get
                Return m_Arten
            End Get
            Set(value As List(Of Galnelio.Typ.Profilart))
                m_Arten = value
            End Set
        End Property

        Public Property Name As Galnelio.Interface.Artikel.IArtikelText
            Get
                Return m_Name
            End Get
            Set(value As Galnelio.Interface.Artikel.IArtikelText)
                m_Name = value
            End Set
        End Property

        Public Property Kabelkanal As Boolean
            Get
                Return m_Kabelkanal
            End Get
            Set(value As Boolean)
                m_Kabelkanal = value
            End Set
        End Property

        Public Property Bezeichnung As String
            Get
                Return m_Bezeichnung
            End Get
            Set(value As String)
                m_Bezeichnung = value
            End Set
        End Property

        Public Property NameResourceStreamIcon As String
            Get
                Return m_NameResourceStreamIcon
            End Get
            Set(value As String)
                m_NameResourceStreamIcon = value
            End Set
        End Property
#End Region
#Region "Funktion"
        ''' <summary>
        ''' Initialisierung mit den Typen
        ''' </summary>
        ''' <param name="p_Spannweitentabelle">Statikwerte</param>
        ''' <param name="p_Arten">Type-Liste für den Schienentyp</param>
        ''' <param name="p_Name">Name des Schienentyp</param>
        ''' <param name="p_Bezeichnung">Typbezeichnung</param>
        ''' <param name="p_NameResourceStreamIcon">Anhang für die Ikone</param>
        Public Sub New(p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, p_Arten As List(Of Galnelio.Typ.Profilart), p_Name As Galnelio.Interface.Artikel.IArtikelText, p_Kabelkanal As Boolean, p_Bezeichnung As String,
                       p_NameResourceStreamIcon As String)
            '' Injection
            m_StatikWerteTabelle = p_Spannweitentabelle
            m_Arten = p_Arten
            m_Name = p_Name
            m_Kabelkanal = p_Kabelkanal
            m_Bezeichnung = p_Bezeichnung
            ' The suffix is added only here; values from XML or from the property setter are kept
            ' as they are, so the written XML already carries the suffix.
            m_NameResourceStreamIcon = String.Concat(p_NameResourceStreamIcon, ".ico")
        End Sub

        ''' <summary>
        ''' Konstruktor für die Deserialisierung
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Clone)
        ''' </summary>
        Public Sub New(ByVal p_Schienentyp As Schienentyp)
            MyBase.New()
            ' The static table and the name are shared with the source object. Arten is copied
            ' into a new list, so adding or removing kinds on the copy leaves the source list
            ' alone; a Nothing list stays Nothing.
            Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
            If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
            Me.m_Name = p_Schienentyp.m_Name
            Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
            Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
            Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
        End Sub

        ''' <summary>
        ''' Alle Profilarten für die übergebene Dacheindeckung
        ''' </summary>
        ''' <param name="p_Dacheindeckung">Abgrenzung nach Sinn</param>
        ''' <returns>Liste der möglichen Profilart</returns>
        Public Shared Function GetSchienentypen(p_Dacheindeckung As Galnelio.Typ.Dacheindeckung) As List(Of Schienentyp)

            ' Builds the list from three database lookups in a fixed order, adding each lookup's
            ' result exactly as it is returned.
            Dim schienentyplist As New List(Of Schienentyp)

            schienentyplist.Add(Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp(Schienentyp.c_Typ_Universal)) '' TW1_45 Basisprofil
            schienentyplist.Add(Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp(Schienentyp.c_Typ_Medium)) '' Nemesis Profil 80x42 
            schienentyplist.Add(Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp(Schienentyp.c_Typ_Chronos)) '' Chronos Clickprofil

            Return schienentyplist
        End Function
#End Region

#Region "XML"

        ''' <summary>
        ''' Handles the element at the reader's current position and returns True once it has
        ''' consumed it. Any other element name goes to the base implementation, and its result is
        ''' returned.
        ''' </summary>
        Public Overrides Function ReadXMLSelect(p_Reader As XmlReader) As Boolean

            With p_Reader

                Select Case .LocalName

                    Case c_XML_ELEMENT_STATIKWERTETABELLE
                        ' Creates a fresh table, which then reads its own content from the same
                        ' reader.
                        m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle()
                        m_StatikWerteTabelle.ReadXml(p_Reader)

                    Case c_XML_ELEMENT_LISTE_ARTEN
                        m_Arten = New List(Of Galnelio.Typ.Profilart)()
                        ' The Read steps off the Arten start element and MoveToContent skips any
                        ' whitespace before the loop. The Read after the loop moves past the closing
                        ' element.
                        .Read()
                        .MoveToContent()
                        Do While .NodeType <> XmlNodeType.EndElement
                            If .LocalName = c_XML_ELEMENT_ART Then
                                ' Enum.Parse accepts both member names and numeric strings, so the
                                ' integer values that WriteXml writes read back correctly.
                                ' ReadElementString also moves the reader past the Art element.
                                Dim TypArt As Galnelio.Typ.Profilart = CType([Enum].Parse(GetType(Galnelio.Typ.Profilart), .ReadElementString()), Galnelio.Typ.Profilart)
                                Me.Arten.Add(TypArt)
                            ' Whitespace and text nodes have an empty LocalName, so they are
                            ' skipped one node at a time.
                            ElseIf .LocalName.Equals(String.Empty) Then
                                .Read()
                            End If
                        Loop
                        .Read()

                    Case c_XML_ELEMENT_NAME
                        ' The name is always rebuilt as an ArtikelText, whichever IArtikelText
                        ' implementation was written out.
                        Me.Name = New Galnelio.Datentypen.ArtikelText()
                        Me.Name.ReadXml(p_Reader)

                    Case c_XML_ELEMENT_KABELKANAL
                        ' XmlConvert.ToBoolean accepts true, false, 1 and 0, which covers the
                        ' true/false text that WriteXml produces.
                        Me.Kabelkanal = XmlConvert.ToBoolean(.ReadElementString())

                    Case c_XML_ELEMENT_BEZEICHNUNG
                        Me.Bezeichnung = .ReadElementString()

                    Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
                        ' Taken exactly as stored, without appending .ico again.
                        Me.NameResourceStreamIcon = .ReadElementString()

                    Case Else
                        Return MyBase.ReadXMLSelect(p_Reader)
                End Select
            End With
            Return True

        End Function
        ''' <summary>
        ''' Serialisierung
        ''' </summary>
        ''' <param name="p_Writer"></param>
        Public Overrides Sub WriteXml(p_Writer As System.Xml.XmlWriter)
            ' The base class content is written first, then this class's elements follow in a
            ' fixed order.
            MyBase.WriteXml(p_Writer)

            With p_Writer
                ' Statikwerte
                If m_StatikWerteTabelle IsNot Nothing Then
                    .WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
                    m_StatikWerteTabelle.WriteXml(p_Writer)
                    .WriteEndElement()
                End If

                ' Profilarten
                If Not Me.Arten Is Nothing Then
                    ' An empty list writes nothing. An object started from the parameterless
                    ' constructor therefore reads it back as Nothing, not as an empty list.
                    If Me.Arten.Count > 0 Then
                        .WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
                        For Each TypArt As Galnelio.Typ.Profilart In Me.Arten
                            ' Each kind is written as its integer value; for example, a member
                            ' with value 2 becomes the text 2 inside an Art element.
                            .WriteElementString(c_XML_ELEMENT_ART, XmlConvert.ToString(CInt(TypArt)))
                        Next
                        .WriteEndElement()
                    End If
                End If

                If Not Me.Name Is Nothing Then
                    ' Written only when set, so on reading a missing Name element leaves Name as
                    ' Nothing.
                    .WriteStartElement(c_XML_ELEMENT_NAME)
                    Me.Name.WriteXml(p_Writer)
                    .WriteEndElement()
                End If

                ' Kabelkanal
                .WriteElementString(c_XML_ELEMENT_KABELKANAL, XmlConvert.ToString(Me.Kabelkanal))

                ' Typbezeichnung
                .WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, Me.Bezeichnung)

                ' Kabelkanal, Bezeichnung and this element are written every time, unlike the
                ' three optional elements above.
                .WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, Me.NameResourceStreamIcon)
            End With
        End Sub

#End Region

        Public Overrides Function ToString() As String
            ' Uses the article text of Name as the display string.
            Return Me.Name.getArtikelText
        End Function

        ''' <summary>
        ''' Requires Galnelio.BasisKlasse.Equals to pass first, then compares the profile kinds in
        ''' order, the name, the cable-duct flag and the designation. The static table and the icon
        ''' name are not compared, so two types that differ only there count as equal.
        ''' </summary>
        Public Overloads Shared Function Equals(p_ObjA As Object, p_ObjB As Object) As Boolean

            '' Gleichbehandlung Nothing
            If Not Galnelio.BasisKlasse.Equals(p_ObjA, p_ObjB) Then
                Return False
            End If
            ' Two Nothing arguments count as equal once the base check has passed.
            If p_ObjA Is Nothing AndAlso p_ObjB Is Nothing Then
                Return True
            End If
            If Not TypeOf p_ObjA Is Schienentyp Then
                Return False
            End If

            Dim a As Schienentyp = CType(p_ObjA, Schienentyp)
            Dim b As Schienentyp = CType(p_ObjB, Schienentyp)

            '' Kontrolle auf unterschiede in der Typart
            If a.Arten Is Nothing Then
                If Not b.Arten Is Nothing Then
                    Return False
                End If
            End If
            If Not a.Arten Is Nothing Then
                If b.Arten Is Nothing Then
                    Return False
                End If
            End If

            ' Lists of the same length are compared index by index, so the same kinds in a
            ' different order (for example A, B against B, A) make the objects unequal. Two
            ' Nothing lists count as equal.
            If Not a.Arten Is Nothing Then

                If Not b.Arten Is Nothing Then

                    '' Verschiedene Adresstypen
                    If a.Arten.Count = b.Arten.Count Then
                        If a.Arten.Count > 0 Then
                            For i As Integer = 0 To a.Arten.Count - 1
                                If a.Arten(i) <> b.Arten(i) Then
                                    Return False
                                End If
                            Next
                        End If
                    Else
                        Return False
                    End If
                End If
            End If

            If a.m_Name Is Nothing Then
                If Not b.m_Name Is Nothing Then
                    Return False
                End If
            End If
            If Not a.m_Name Is Nothing Then
                If b.m_Name Is Nothing Then
                    Return False
                End If
            End If

            ' Both names are set at this point, because the checks above have already returned
            ' False when only one of them is Nothing.
            If Not a.m_Name Is Nothing Then
                '' Filter Firma
                If Not Galnelio.Datentypen.ArtikelText.Equals(a.Name, b.Name) Then
                    Return False
                End If
            End If

            '' Kontrolle auf unterschiede im Kabelkanal
            If a.m_Kabelkanal = b.m_Kabelkanal Then

                ' Typbezeichnung
                If String.Equals(a.m_Bezeichnung, b.m_Bezeichnung) Then
                    ' String.Equals is ordinal and case-sensitive, and it treats two Nothing
                    ' designations as equal.
                    Return True
                End If
                Return False
            Else
                Return False
            End If
        End Function

        Public Overrides Function Equals(p_Obj As Object) As Boolean
            ' Calls the shared two-argument Equals, so instance comparison and shared comparison
            ' always give the same answer.
            Return Equals(Me, p_Obj)
        End Function

        Public Overrides Function Clone() As Object
            ' The clone shares the table and the name with this object but gets its own Arten
            ' list.
            Return New Schienentyp(Me)
        End Function


        ''' <summary>
        ''' Both operators reuse the shared Equals, and &lt;&gt; is exactly its negation.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_Left As Schienentyp, ByVal p_Right As Schienentyp) As Boolean

            Return Equals(p_Left, p_Right)

        End Operator

        Public Overloads Shared Operator <>(ByVal p_Left As Schienentyp, ByVal p_Right As Schienentyp) As Boolean

            Return Not Equals(p_Left, p_Right)

        End Operator

    End Class

End Namespace
