' Describes a clamp article for mounting solar modules, adding a module thickness range,
' grounding, anodizing, module spacing, article-set membership, frame type and clamp type to the
' base article. ReadXml walks the children of one element and hands each one to ReadXmlSelect,
' which fills a field by element name or passes it to the base class. WriteXml writes the base
' data followed by these fields, and because reading matches by name, element order does not
' matter. Equals compares lengths with a 0.01 mm tolerance and backs both operators, Copy builds a
' new instance property by property, and getKlemmen loads the two stored clamp versions from the
' database.
Imports System.Xml
Imports Galnelio.Artikel
Imports Galnelio.Typ

Namespace LANDANEX.Artikel

    ''' <summary>
    ''' Klemme für die Montage von Solarmodulen (in Anwendung bei Panel Sleek, Compact, Sleek-Xtra)
    '''  Rückschiene
    '''  Montageklammern
    '''  Sonstige Klemmen, Erdung etc.  
    ''' </summary>
    <System.Diagnostics.DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
    Public Class Klemme
        Inherits Renvotro.Artikel.Artikel

#Region "Klasseneigenschaften"
        ''' <summary>
        ''' Module thickness range in mm that the clamp fits; both stay 0.0 until they are set or
        ''' read from XML.
        ''' </summary>
        Private m_MinModulDicke_mm As Double = 0.0
        Private m_MaxModulDicke_mm As Double = 0.0
        Private m_MitErdung As Boolean = False
        Private m_AbstandPVModule_mm As Double = 0.0 'Abstand zwischen 2 Modulen in Querrichtung der Klemme

        ''' <summary>
        ''' Stays Nothing until set or read; while it is Nothing, WriteXml leaves out the RahmenArt
        ''' element, and a later read leaves this field as it is.
        ''' </summary>
        Private m_RahmenArt As PVModulrahmen 'Rahmenart, für die die Klemme bestimmt ist.
        ''' <summary>
        ''' Same Nothing handling as m_RahmenArt: no KlemmenArt element is written while it is
        ''' Nothing.
        ''' </summary>
        Private m_KlemmenArt As KlemmenArt 'Typ der Klemme (Rückschiene, Mittenklammer, etc.)

        Private m_Eloxiert As Boolean = False
        ''' <summary>
        ''' Gibt an ob die Klemme zu einem Artikel-Set gehört.
        ''' </summary>
        ''' <remarks>Bedeutet, dass die Klemme an keiner normalen Materialliste ausgegeben wird sondern nur innerhalb des Artikelsets im mission CAD.</remarks>
        Private m_ArtikelSet As Boolean = False

#End Region

        ''' <summary>
        ''' Expects the reader to be on this object's own start element, which the caller's writer
        ''' wrapped around the output of WriteXml, and leaves the reader just past the matching end
        ''' element.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)
            ' Any exception while reading ends reading and is passed on to the caller. Fields read
            ' before the error keep their new values.
            Try
                ' An empty element such as <Klemme/> has no children, so it is consumed and every
                ' field keeps its current value.
                If (p_Reader.IsEmptyElement) Then
                    p_Reader.ReadElementString()
                    Exit Sub
                End If

                ' The outer element's name is remembered so that the loop stops only at its own
                ' end tag.
                Dim ct As String = p_Reader.LocalName
                p_Reader.ReadStartElement(ct)

                While (True)
                    If ((p_Reader.LocalName = ct) And (p_Reader.NodeType = XmlNodeType.EndElement)) Then
                        Exit While
                    ElseIf (p_Reader.NodeType <> XmlNodeType.Element) Then
                        'unwichtige Elemente
                        If (Not p_Reader.Read()) Then Exit Sub
                        Continue While
                    End If

                    ' ReadXmlSelect returns False only when neither this class nor the base class
                    ' knows the element; Skip then moves past it together with all of its
                    ' children.
                    If Not ReadXmlSelect(p_Reader) Then
                        p_Reader.Skip()
                    End If
                End While

                p_Reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when the current element was consumed; every branch that returns True reads
        ''' the whole element, so the loop in ReadXml continues at the next sibling.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean
            Dim ct As String = p_Reader.LocalName

            Select Case ct
                ' Reading the wrapper element through ReadXml consumes its start and end tags and
                ' loads its children into this same object, so the wrapped values end up as direct
                ' fields.
                Case "PLATZHALTER_ELEMENT"
                    Call ReadXml(p_Reader)
                Case "MinModulDicke_mm"
                    m_MinModulDicke_mm = XmlConvert.ToDouble(p_Reader.ReadElementString())
                Case "MaxModulDicke_mm"
                    m_MaxModulDicke_mm = XmlConvert.ToDouble(p_Reader.ReadElementString())
                Case "MitErdung"
                    m_MitErdung = XmlConvert.ToBoolean(p_Reader.ReadElementString())
                Case "AbstandPVModule_mm" 'Backward compatibility
                    m_AbstandPVModule_mm = XmlConvert.ToDouble(p_Reader.ReadElementString())
                Case "RahmenArt"
                    ' A fresh instance is created on each read, and its ReadXml consumes the whole
                    ' RahmenArt element written by WriteXml.
                    m_RahmenArt = New PVModulrahmen
                    m_RahmenArt.ReadXml(p_Reader)
                Case "KlemmenArt"
                    m_KlemmenArt = New KlemmenArt
                    m_KlemmenArt.ReadXml(p_Reader)
                Case "Eloxiert"
                    m_Eloxiert = XmlConvert.ToBoolean(p_Reader.ReadElementString())
                Case "ArtikelSet"
                    m_ArtikelSet = XmlConvert.ToBoolean(p_Reader.ReadElementString())
                Case Else
                    ' Unknown names go to the base class, whose result decides whether ReadXml
                    ' skips the element.
                    Return MyBase.ReadXmlSelect(p_Reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)
            ' Base article elements come first, then this class's values, all as siblings inside
            ' the element the caller opened.
            MyBase.WriteXml(p_Writer)

            Call p_Writer.WriteElementString("MinModulDicke_mm", XmlConvert.ToString(m_MinModulDicke_mm))
            Call p_Writer.WriteElementString("MaxModulDicke_mm", XmlConvert.ToString(m_MaxModulDicke_mm))

            Call p_Writer.WriteElementString("MitErdung", XmlConvert.ToString(m_MitErdung))
            Call p_Writer.WriteElementString("AbstandPVModule_mm", XmlConvert.ToString(m_AbstandPVModule_mm))

            Call p_Writer.WriteElementString("Eloxiert", XmlConvert.ToString(m_Eloxiert))
            Call p_Writer.WriteElementString("ArtikelSet", XmlConvert.ToString(m_ArtikelSet))

            ' Each nested object gets its own wrapper element, so the name in ReadXmlSelect
            ' selects the right type before its ReadXml runs.
            If (m_RahmenArt IsNot Nothing) Then
                Call p_Writer.WriteStartElement("RahmenArt")
                Call m_RahmenArt.WriteXml(p_Writer)
                Call p_Writer.WriteEndElement()
            End If

            If (m_KlemmenArt IsNot Nothing) Then
                Call p_Writer.WriteStartElement("KlemmenArt")
                Call m_KlemmenArt.WriteXml(p_Writer)
                Call p_Writer.WriteEndElement()
            End If

        End Sub

        ''' <summary>
        ''' A new clamp has zero thicknesses and spacing, all flags False, and no frame type or
        ''' clamp type.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Lengths count as equal when they differ by at most 0.01 mm: 35.005 and 35.0 (difference
        ''' 0.005) match, but 35.02 and 35.0 do not. The method returns False at the first field
        ''' that differs.
        ''' </summary>
        Shared Shadows Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            If Galnelio.Artikel.Artikel.Equals(objA, objB) = False Then Return False
            If Math.Abs(objA.m_MinModulDicke_mm - objB.m_MinModulDicke_mm) > 0.01 Then Return False
            If Math.Abs(objA.m_MaxModulDicke_mm - objB.m_MaxModulDicke_mm) > 0.01 Then Return False
            If objA.m_MitErdung <> objB.m_MitErdung Then Return False
            If Math.Abs(objA.m_AbstandPVModule_mm - objB.m_AbstandPVModule_mm) > 0.01 Then Return False
            If PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) = False Then Return False
            If Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) = False Then Return False
            If objA.m_Eloxiert <> objB.m_Eloxiert Then Return False
            If objA.m_ArtikelSet <> objB.m_ArtikelSet Then Return False

            Return True 'Wenn Abweichungen kleiner 0.01 mm sind, sollen die Klemmen als identisch angesehen werden
        End Function

        ''' <summary>
        ''' Copies the listed base properties and all properties of this class; RahmenArt and
        ''' KlemmenArt are reference types, so the copy refers to the same objects and changes made
        ''' to them through either clamp show up in both.
        ''' </summary>
        Public Shadows Function Copy() As Klemme
            Dim m_Copy As Klemme
            m_Copy = New Klemme()

            m_Copy.UpdateDatum = Me.UpdateDatum
            m_Copy.Artikelnummer = Me.Artikelnummer
            m_Copy.Hersteller = Me.Hersteller
            m_Copy.Einheit = Me.Einheit
            m_Copy.Image = Me.Image
            m_Copy.HerstellerID = Me.HerstellerID
            m_Copy.HerstellerWeb = Me.HerstellerWeb
            m_Copy.VersionsNummer = Me.VersionsNummer
            m_Copy.BestellNummer = Me.BestellNummer
            m_Copy.VersionsZusatzNummer = Me.VersionsZusatzNummer
            m_Copy.Preis = Me.Preis
            m_Copy.Beschreibung1 = Me.Beschreibung1
            m_Copy.Beschreibung2 = Me.Beschreibung2
            m_Copy.Verpackungseinheit = Me.Verpackungseinheit
            m_Copy.IstEigenerArtikel = Me.IstEigenerArtikel

            m_Copy.MinModulDicke_mm = Me.MinModulDicke_mm
            m_Copy.MaxModulDicke_mm = Me.MaxModulDicke_mm
            m_Copy.MitErdung = Me.MitErdung
            m_Copy.AbstandPVModule_mm = Me.AbstandPVModule_mm
            m_Copy.RahmenArt = Me.RahmenArt
            m_Copy.KlemmenArt = Me.KlemmenArt
            m_Copy.Eloxiert = Me.Eloxiert
            m_Copy.ArtikelSet = Me.ArtikelSet

            Return m_Copy
        End Function

        ''' <summary>
        ''' Inside this class, Equals with two Klemme arguments binds to the shared tolerance
        ''' comparison above, so = uses the same 0.01 mm rule.
        ''' </summary>
        Shared Shadows Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            If Equals(objA, objB) Then
                Return True
            Else
                Return False
            End If
        End Operator

        ''' <summary>
        ''' Always returns the opposite of =, because both operators rely on the same comparison.
        ''' </summary>
        Shared Shadows Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            If Klemme.Equals(objA, objB) Then
                Return False
            Else
                Return True
            End If
        End Operator

#Region "Klasseneigenschaften"
        Public Property MinModulDicke_mm() As Double
            Get
                Return m_MinModulDicke_mm
            End Get
            Set(ByVal value As Double)
                m_MinModulDicke_mm = value
            End Set
        End Property

        Public Property MaxModulDicke_mm() As Double
            Get
                Return m_MaxModulDicke_mm
            End Get
            Set(ByVal value As Double)
                m_MaxModulDicke_mm = value
            End Set
        End Property

        Public Property MitErdung() As Boolean
            Get
                Return m_MitErdung
            End Get
            Set(ByVal value As Boolean)
                m_MitErdung = value
            End Set
        End Property

        Public Property AbstandPVModule_mm() As Double
            Get
                Return m_AbstandPVModule_mm
            End Get
            Set(ByVal value As Double)
                m_AbstandPVModule_mm = value
            End Set
        End Property

        Public Property RahmenArt() As PVModulrahmen
            Get
                Return m_RahmenArt
            End Get
            Set(ByVal value As PVModulrahmen)
                m_RahmenArt = value
            End Set
        End Property

        Public Property KlemmenArt() As KlemmenArt
            Get
                Return m_KlemmenArt
            End Get
            Set(ByVal value As KlemmenArt)
                m_KlemmenArt = value
            End Set
        End Property

        Public Property Eloxiert() As Boolean
            Get
                Return m_Eloxiert
            End Get
            Set(ByVal value As Boolean)
                m_Eloxiert = value
            End Set
        End Property

        Public Property ArtikelSet() As Boolean
            Get
                Return m_ArtikelSet
            End Get
            Set(ByVal value As Boolean)
                m_ArtikelSet = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' The display text is whatever getBeschreibung1 returns, which is also what lists and the
        ''' debugger show for the clamp.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return getBeschreibung1()
        End Function


        'Wird für KlemmenDB benötigt
        Public Function istVersion2() As Boolean
            ' True only for the article number "211126", the same number that getKlemmen loads as
            ' the newer clamp version.
            Return If(Artikelnummer = "211126", True, False)
        End Function


        ''' <summary>
        ''' The list has zero, one or two entries: the old version comes first when the database
        ''' returns it, then the new version, and a version that returns Nothing is left out.
        ''' </summary>
        Public Shared Function getKlemmen() As List(Of Renvotro.Artikel.Klemme)
            Dim klemmen_alte_Version = Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen("211123") 'version1 siehe Klemmen.xml
            Dim klemmen_neue_Version = Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen("211126") 'version2 siehe Klemmen neu.xml
            Dim klemmen As New List(Of Renvotro.Artikel.Klemme)
            If klemmen_alte_Version IsNot Nothing Then klemmen.Add(klemmen_alte_Version)
            If klemmen_neue_Version IsNot Nothing Then klemmen.Add(klemmen_neue_Version)

            Return klemmen
        End Function


    End Class
End Namespace
