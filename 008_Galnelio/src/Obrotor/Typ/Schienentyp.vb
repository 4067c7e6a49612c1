' Holds one selectable rail type: its statics table, its list of profile kinds, its display text,
' a cable-duct flag, a designation and an icon resource name. The data round-trips through XML:
' WriteXml writes the base class elements first and then this type's elements, and ReadXMLSelect
' reads one element at the reader's position, passing names it does not know to the base class.
' The StatikWerteTabelle getter loads a table on demand from the resource named by Bezeichnung.
' Equality compares the profile kinds in order, then Name, Kabelkanal, Bezeichnung and the icon
' name, and leaves the statics table out. Clone and the copy constructor give a new object with
' its own Arten list.
Namespace Obrotor.Typ
''' <summary>
''' Beinhaltet die Schienentypen, die auswählbar sind. 
''' </summary>
''' <remarks></remarks>
Partial Public Class Schienentyp
    Inherits Galnelio.BasisKlasse

#Region "Eigenschaften"

    ''' <summary>
    ''' ReadXMLSelect and WriteXml both use these element names, so renaming one stops existing XML
    ''' from being read back into that field.
    ''' </summary>
    Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
    Protected Const c_XML_ELEMENT_LISTE_ARTEN As String = "Arten"
    Protected Const c_XML_ELEMENT_ART As String = "Art"
    Protected Const c_XML_ELEMENT_NAME As String = "Name"
    Protected Const c_XML_ELEMENT_KABELKANAL As String = "Kabelkanal"
    Protected Const c_XML_ELEMENT_BEZEICHNUNG As String = "Bezeichnung"
    Protected Const c_XML_ELEMENT_NAMERESOURCESTREAMICON As String = "NameResourceStreamIcon"
    Protected Const c_XML_ELEMENT_LISTE_BASISSCHIENEN As String = "Basisschienen"
    Protected Const c_XML_ELEMENT_BASISSCHIENE As String = "Basisschiene"
    Protected Const c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN As String = "Modultraegerschienen"
    Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE As String = "Modultraegerschiene"
    '
    Protected Const c_XML_ATTRIBUTE_TYP As String = "Type"
    '
    Public Const c_Typ_BodenProfil_L As String = "Bodenprofil L"
    Public Const c_Typ_TraegerModul_L As String = "Träger Modul L"
    '
    ''' <summary>
    ''' Ist das StatikWerteTabelle zur bestimmten Kombo: Dachhaut + Montagesystem
    ''' </summary>
    ''' <remarks></remarks>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811")> _
    Public Property StatikWerteTabelle() As Galnelio.Statik.StatikWerteTabelle
        Get
            ' A missing table, a table with no Werte, or one with zero entries all cause a reload,
            ' so an empty table set through the setter is replaced on the next read.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 Then
                Dim DefaultXMLStringStatikTable As System.Resources.ResourceManager = My.Resources.ResourceManager
                ' The resource key is the designation itself, so Bezeichnung must match the name
                ' of a string resource that holds the table's XML.
                Dim sDefaultXMLStringStatikTable As String = Me.Bezeichnung
                ' The loaded table is stored in the field, so later reads reuse it until it is
                ' replaced or emptied.
                m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(DefaultXMLStringStatikTable.GetString(sDefaultXMLStringStatikTable)))
            End If
            Return m_StatikWerteTabelle
        End Get
        Set(value As Galnelio.Statik.StatikWerteTabelle)
            ' No check is made here; the getter decides later whether the stored table is usable.
            m_StatikWerteTabelle = value
        End Set
    End Property
    Private m_StatikWerteTabelle As Galnelio.Statik.StatikWerteTabelle
    ''' <summary>
    ''' Werden nur bei Basisschienen genutzt
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Arten As System.Collections.Generic.List(Of Galnelio.Typ.Profilart)
        Get
            ' This can be Nothing after the parameterless constructor or after reading XML that
            ' has no Arten element.
            Return m_Arten
        End Get
        Set(value As System.Collections.Generic.List(Of Galnelio.Typ.Profilart))
            m_Arten = value
        End Set
    End Property
    Private m_Arten As System.Collections.Generic.List(Of Galnelio.Typ.Profilart)
    ''' <summary>
    ''' Name in der GUI (Neu: IArtikelText)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Name As Galnelio.Interface.Artikel.IArtikelText
        Get
            Return m_Name
        End Get
        Set(value As Galnelio.Interface.Artikel.IArtikelText)
            m_Name = value
        End Set
    End Property
    Private m_Name As Galnelio.Interface.Artikel.IArtikelText
    ''' <summary>
    ''' Kabelkanal/Module_System
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Kabelkanal As Boolean
        Get
            Return m_Kabelkanal
        End Get
        Set(value As Boolean)
            m_Kabelkanal = value
        End Set
    End Property
    Private m_Kabelkanal As Boolean
    ''' <summary>
    ''' Wie in m_StatikWerteTabelle
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Bezeichnung As String
        Get
            Return m_Bezeichnung
        End Get
        Set(value As String)
            m_Bezeichnung = value
        End Set
    End Property
    Private m_Bezeichnung As String
    ''' <summary>
    ''' XML-Ressource-Name
    ''' </summary>
    ''' <remarks></remarks>
    Public Property NameResourceStreamIcon As String
        Get
            Return m_NameResourceStreamIcon
        End Get
        Set(value As String)
            m_NameResourceStreamIcon = value
        End Set
    End Property
    Private m_NameResourceStreamIcon As String

#End Region

#Region "Konstruktoren"
    ''' <summary>
    ''' Konstruktor
    ''' </summary>            
    ''' <remarks>
    ''' </remarks>
    <CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214")> _
    Public Sub New(ByVal p_Spannweitentabelle As Galnelio.Statik.StatikWerteTabelle, ByVal p_Arten As System.Collections.Generic.List(Of Galnelio.Typ.Profilart), ByVal p_Name As Galnelio.Interface.Artikel.IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
        MyBase.New()

        Me.m_StatikWerteTabelle = p_Spannweitentabelle
        Me.m_Arten = p_Arten
        Me.m_Name = p_Name
        Me.m_Kabelkanal = p_Kabelkanal
        Me.m_Bezeichnung = p_Bezeichnung
        ' The suffix is added only here, so a value of "Icon_" is stored as
        ' "Icon_SHTraegerschiene"; the copy constructor and XML reading take the stored value as
        ' it is, without appending again.
        Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon & "SHTraegerschiene"

    End Sub

    ''' <summary>
    ''' Konstruktor für die Deserialisierung
    ''' </summary>
    Public Sub New()
        ' All fields keep their defaults (Kabelkanal False, the rest Nothing) until ReadXMLSelect
        ' fills them.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Kopierkonstruktor (Clone)
    ''' </summary>
    Public Sub New(ByVal p_Schienentyp As Schienentyp)
        MyBase.New()
        ' The statics table and Name are shared with the source by reference, so changing their
        ' contents affects both objects.
        Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
        ' The list is copied into a new list, so adding to or removing from the clone's Arten
        ' leaves the source's list unchanged; a Nothing list stays Nothing.
        If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New System.Collections.Generic.List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
        Me.m_Name = p_Schienentyp.m_Name
        Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
        Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
        Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Returns True when the element at the reader was one of this type's elements and was
    ''' consumed; any other name goes to the base class, which decides the result.
    ''' </summary>
    Public Overrides Function ReadXMLSelect(reader As Xml.XmlReader) As Boolean
        'Element
        Dim strElement As String = Nothing
        'falls ein Element ausgelesen werden soll
        Dim Art As Galnelio.Typ.Profilart
        '
        'Eigenschaften des Elements
        strElement = reader.LocalName

        If strElement = c_XML_ELEMENT_STATIKWERTETABELLE Then
            'StatikWerteTabelle
            Me.m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle
            ' The new table reads its own content from the reader, starting at the
            ' StatikWerteTabelle element.
            Me.m_StatikWerteTabelle.ReadXml(reader)

        ElseIf strElement = c_XML_ELEMENT_LISTE_ARTEN Then
            'Arten
            Me.m_Arten = New System.Collections.Generic.List(Of Galnelio.Typ.Profilart)
            ' These calls move past the Arten start tag and any whitespace so the loop starts at the first child.
            reader.Read()
            reader.MoveToContent()
            'alle Kinder durchlaufen
            While reader.NodeType <> Xml.XmlNodeType.EndElement
                If reader.LocalName = c_XML_ELEMENT_ART Then
                    'Art
                    Art = System.Enum.Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString())
                    Me.Arten.Add(Art)
                ElseIf reader.LocalName.Equals(String.Empty) Then
                    ' Nodes with no local name, such as text or whitespace, are stepped over here.
                    reader.Read()
                End If
            End While
            ' Moves past the closing Arten tag so the next call starts at the following sibling.
            reader.Read()

        ElseIf strElement = c_XML_ELEMENT_NAME Then
            'Name
            Me.m_Name = New Galnelio.Datentypen.ArtikelText
            ' A new ArtikelText is always created here, whatever IArtikelText implementation was
            ' in the object when it was written.
            Me.m_Name.ReadXml(reader)

        ElseIf strElement = c_XML_ELEMENT_KABELKANAL Then
            'Kabelkanal
            Me.m_Kabelkanal = System.Xml.XmlConvert.ToBoolean(reader.ReadElementString)

        ElseIf strElement = c_XML_ELEMENT_BEZEICHNUNG Then
            'Bezeichnung
            Me.m_Bezeichnung = reader.ReadElementString

        ElseIf strElement = c_XML_ELEMENT_NAMERESOURCESTREAMICON Then
            'Name Icon
            Me.m_NameResourceStreamIcon = reader.ReadElementString

        Else
            Return MyBase.ReadXMLSelect(reader)
        End If

        Return True
    End Function

    Public Overrides Sub WriteXml(writer As Xml.XmlWriter)
        ' Base class elements are written first, so they come before this type's elements in the
        ' output.
        MyBase.WriteXml(writer)

        'StatikWerteTabelle
        If Me.m_StatikWerteTabelle IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
            Me.m_StatikWerteTabelle.WriteXml(writer)
            writer.WriteEndElement()
        End If

        'Arten
        If Me.Arten IsNot Nothing AndAlso Me.Arten.Count > 0 Then
            writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
            For Each Art As Galnelio.Typ.Profilart In Me.Arten
                ' Each kind is written as its integer value, so a Profilart with value 3 becomes
                ' "3", which the Enum.Parse in ReadXMLSelect reads back.
                writer.WriteElementString(c_XML_ELEMENT_ART, System.Xml.XmlConvert.ToString(CType(Art, Integer)))
            Next
            writer.WriteEndElement()
        End If

        'Name
        If Me.m_Name IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_NAME)
            Me.m_Name.WriteXml(writer)
            writer.WriteEndElement()
        End If

        'Kabelkanal
        writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, System.Xml.XmlConvert.ToString(Me.m_Kabelkanal))

        'Bezeichnung
        writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, Me.m_Bezeichnung)

        'NameResourceStreamIcon
        writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, Me.m_NameResourceStreamIcon)

    End Sub

    Public Overrides Function ToString() As String
        ' Requires Name to be set; with Name Nothing this line throws a NullReferenceException.
        Return Me.m_Name.getArtikelText()

    End Function

    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        ' The base class comparison must pass before any field of this type is compared.
        If Not Galnelio.BasisKlasse.Equals(p1, p2) Then
            Return False
        End If
        If p1 Is Nothing AndAlso p2 Is Nothing Then
            Return True
        End If

        ' Only p1's type is checked here; the casts below treat p2 as a Schienentyp.
        If Not TypeOf p1 Is Obrotor.Typ.Schienentyp Then
            Return False
        End If

        If CType(p1, Obrotor.Typ.Schienentyp).Arten Is Nothing AndAlso
           CType(p2, Obrotor.Typ.Schienentyp).Arten IsNot Nothing Then
            Return False
        ElseIf CType(p1, Obrotor.Typ.Schienentyp).Arten IsNot Nothing AndAlso
               CType(p2, Obrotor.Typ.Schienentyp).Arten Is Nothing Then
            Return False
        ElseIf CType(p1, Obrotor.Typ.Schienentyp).Arten Is Nothing AndAlso
               CType(p2, Obrotor.Typ.Schienentyp).Arten Is Nothing Then
            'Case: Gleich

        Else
            'Case: Bide sind Listen

            If CType(p1, Obrotor.Typ.Schienentyp).Arten.Count <> CType(p2, Obrotor.Typ.Schienentyp).Arten.Count Then
                Return False
            ElseIf CType(p1, Obrotor.Typ.Schienentyp).Arten.Count > 0 Then
                ' Kinds are compared position by position, so lists holding the same kinds in a
                ' different order are not equal.
                For i As Integer = 0 To CType(p1, Obrotor.Typ.Schienentyp).Arten.Count - 1
                    'Automatischer Vergleich -> Funktioniert nur bei ValueTypes... (Integer etc. sind reine ByValue-Zuweisungen)
                    If CType(p1, Obrotor.Typ.Schienentyp).Arten(i) = CType(p2, Obrotor.Typ.Schienentyp).Arten(i) = False Then
                        Return False
                    End If
                Next
            End If

        End If

        ' IArtikelText 
        If CType(p1, Obrotor.Typ.Schienentyp).Name Is Nothing AndAlso
           CType(p2, Obrotor.Typ.Schienentyp).Name IsNot Nothing Then
            Return False
        ElseIf CType(p1, Obrotor.Typ.Schienentyp).Name IsNot Nothing AndAlso
               CType(p2, Obrotor.Typ.Schienentyp).Name Is Nothing Then
            Return False
        ElseIf CType(p1, Obrotor.Typ.Schienentyp).Name Is Nothing AndAlso
               CType(p2, Obrotor.Typ.Schienentyp).Name Is Nothing Then
            'Case: Gleich 
        ElseIf Galnelio.Datentypen.ArtikelText.Equals(CType(p1, Obrotor.Typ.Schienentyp).Name, CType(p2, Obrotor.Typ.Schienentyp).Name) = False Then
            Return False
        End If

        ' Kabelkanal 
        If CType(p1, Obrotor.Typ.Schienentyp).Kabelkanal <> CType(p2, Obrotor.Typ.Schienentyp).Kabelkanal Then
            Return False
        End If

        ' Bezeichnung 
        If String.Equals(CType(p1, Obrotor.Typ.Schienentyp).Bezeichnung, CType(p2, Obrotor.Typ.Schienentyp).Bezeichnung) = False Then
            Return False
        End If

        ' NameResourceStreamIcon 
        If CType(p1, Obrotor.Typ.Schienentyp).NameResourceStreamIcon <> CType(p2, Obrotor.Typ.Schienentyp).NameResourceStreamIcon Then
            Return False
        End If

        'Statik-Werte: Das Lager brauchts nicht unbedingt... (Das ist eine Auslegungs-Liste)

        Return True
    End Function

    Public Overrides Function Equals(p As Object) As Boolean
        ' Passes this object as p1 to the shared Equals, so the instance and shared comparisons
        ' give the same result.
        Return Equals(CType(Me, Obrotor.Typ.Schienentyp), p)
    End Function

    ''' <summary>
    ''' Standard-Clone-Methode
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Clone() As Object
        ' Uses the copy constructor, so the clone shares the statics table and Name with this
        ' object but gets its own Arten list.
        Return New Obrotor.Typ.Schienentyp(Me)
    End Function

    Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        ' Both operators use the shared Equals, so a comparison where either side is Nothing is
        ' handled there.
        Return Equals(p_left, p_right)
    End Operator

    Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
        Return Not Equals(p_left, p_right)
    End Operator

#End Region
End Class
End Namespace
