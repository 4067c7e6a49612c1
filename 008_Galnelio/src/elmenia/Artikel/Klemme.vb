' Klemme extends the base Artikel with a module thickness range, a grounding flag, module spacing,
' an anodised flag, a frame type and a clamp type. WriteXml writes the base fields first and then
' its own elements. ReadXml walks the children of the current element and passes each one to
' ReadXmlSelect, which reads its own tags and hands any other tag to the base class. The shared
' Equals compares the base fields first and then each specific field, and the = and <> operators
' rely on it. Copy builds a new instance by setting each property in turn.
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports System.Xml.Serialization
Imports Galnelio.Interface

Namespace elmenia.Artikel
<DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
Public Class Klemme
    Inherits Galnelio.Artikel.Artikel


    ''' <summary>
    ''' Min and max are stored, written and compared as plain decimals, and the setters accept any
    ''' value.
    ''' </summary>
    Private m_MinModulDicke_mm As Decimal
    Private m_MaxModulDicke_mm As Decimal
    Private m_MitErdung As Boolean
    Private m_AbstandPVModule_mm As Decimal
    ''' <summary>
    ''' This can be Nothing. WriteXml then leaves out its element, and ReadXml creates a new
    ''' instance only when a RahmenArt element is present.
    ''' </summary>
    Dim m_RahmenArt As PVModulrahmen
    Dim m_KlemmenArt As KlemmenArt
    Private m_Eloxiert As Boolean


#Region "IXmlSerializable"

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            Dim s As String

            ' An empty element has no children and no end tag. ReadElementString consumes it, so
            ' the reader ends up after it and every field keeps its default.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            ' The name is kept so the loop can recognise its own matching end tag.
            s = p_reader.LocalName
            p_reader.ReadStartElement(s)
            ' Elements are sent to ReadXmlSelect, and Skip passes over any element it does not
            ' handle, subtree included. Other nodes such as whitespace are stepped over with Read.
            ' If the input ends first, the sub returns without reading an end tag.
            Do Until p_reader.LocalName = s And p_reader.NodeType = Xml.XmlNodeType.EndElement
                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    ' A handled element is read completely, end tag included, so the reader
                    ' already points at the following node.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                Else
                    ' Get next
                    If Not p_reader.Read() Then Exit Sub
                End If
            Loop
            ' This consumes the closing tag, so the caller continues after this element.
            p_reader.ReadEndElement()
        Catch ex As Exception
            ' Throw without an argument rethrows the same exception with its stack trace, so the
            ' Try changes nothing for callers.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' ließt das Objekt. wenn Read zurückgibt wird kein weites read ausgeführt!!!!
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim tagName As String
        tagName = p_reader.LocalName
        Select Case tagName
            ' A nested element with this name is read recursively into the same object, and its
            ' children fill the same fields.
            Case "Klemme_Element" : Me.ReadXml(p_reader)
            ' XmlConvert.ToBoolean accepts true, false, 1 and 0. Any other text throws, and the
            ' exception passes straight out of ReadXml.
            Case "MitErdung" : m_MitErdung = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case "Eloxiert" : m_Eloxiert = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
            ' A fresh instance replaces any earlier value before it reads its own content.
            Case "RahmenArt" : m_RahmenArt = New PVModulrahmen : m_RahmenArt.ReadXml(p_reader)
            Case "KlemmenArt" : m_KlemmenArt = New KlemmenArt : m_KlemmenArt.ReadXml(p_reader)
            Case "MaxModulDicke_mm" : m_MaxModulDicke_mm = Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case "MinModulDicke_mm" : m_MinModulDicke_mm = Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case "AbstandPVModule_mm" : m_AbstandPVModule_mm = Xml.XmlConvert.ToDecimal(p_reader.ReadElementString)
            Case Else
                ' For a tag the base class also does not know, the False result makes ReadXml skip
                ' the element.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        ' The order on write does not matter for reading, because ReadXmlSelect dispatches by tag
        ' name.
        MyBase.WriteXml(writer)
        ' XmlConvert formats with the invariant culture, for example 3.5 and never 3,5, so
        ' ToDecimal can read the value back.
        writer.WriteElementString("MinModulDicke_mm", Xml.XmlConvert.ToString(m_MinModulDicke_mm))
        writer.WriteElementString("MaxModulDicke_mm", Xml.XmlConvert.ToString(m_MaxModulDicke_mm))
        writer.WriteElementString("MitErdung", Xml.XmlConvert.ToString(m_MitErdung))
        writer.WriteElementString("AbstandPVModule_mm", Xml.XmlConvert.ToString(m_AbstandPVModule_mm))
        writer.WriteElementString("Eloxiert", Xml.XmlConvert.ToString(m_Eloxiert))
        If m_RahmenArt IsNot Nothing Then
            writer.WriteStartElement("RahmenArt") : m_RahmenArt.WriteXml(writer) : writer.WriteEndElement()
        End If
        If m_KlemmenArt IsNot Nothing Then
            writer.WriteStartElement("KlemmenArt") : m_KlemmenArt.WriteXml(writer) : writer.WriteEndElement()
        End If
    End Sub

#End Region


    Sub New()
        MyBase.New()


    End Sub


    Public Shared Overloads Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
        ' The comparison stops at the first difference. Decimal comparison treats 35 and 35.0 as
        ' equal.
        If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then Return False
        If objA.m_MinModulDicke_mm <> objB.m_MinModulDicke_mm Then Return False
        If objA.m_MaxModulDicke_mm <> objB.m_MaxModulDicke_mm Then Return False
        If objA.m_MitErdung <> objB.m_MitErdung Then Return False
        If objA.m_AbstandPVModule_mm <> objB.m_AbstandPVModule_mm Then Return False
        If Not Galnelio.Typ.PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) Then Return False
        If Not Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) Then Return False
        If objA.m_Eloxiert <> objB.m_Eloxiert Then Return False

        Return True
    End Function


    Public Shadows Function Copy() As Klemme

        Dim k As New Klemme

        k.UpdateDatum = Me.UpdateDatum
        k.Artikelnummer = Me.Artikelnummer
        k.Hersteller = Me.Hersteller
        k.Einheit = Me.Einheit
        k.Image = Me.Image
        k.HerstellerID = Me.HerstellerID
        k.HerstellerWeb = Me.HerstellerWeb
        k.VersionsNummer = Me.VersionsNummer
        k.BestellNummer = Me.BestellNummer
        k.VersionsZusatzNummer = Me.VersionsZusatzNummer
        k.Preis = Me.Preis
        k.Beschreibung1 = Me.Beschreibung1
        k.Beschreibung2 = Me.Beschreibung2
        k.Verpackungseinheit = Me.Verpackungseinheit
        k.IstEigenerArtikel = Me.IstEigenerArtikel
        '--- spezifisch ---
        k.MinModulDicke_mm = Me.MinModulDicke_mm
        k.MaxModulDicke_mm = Me.MaxModulDicke_mm
        k.MitErdung = Me.MitErdung
        k.AbstandPVModule_mm = Me.AbstandPVModule_mm
        ' Only the reference is assigned, so the copy and the original share the same frame and
        ' clamp type objects, and a change to one shows in both.
        k.RahmenArt = Me.RahmenArt
        k.KlemmenArt = Me.KlemmenArt
        k.Eloxiert = Me.Eloxiert

        Return k
    End Function


#Region "Equals"

    Public Shared Shadows Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

        ' The operators compare field values through the shared Equals, not object identity.
        If Klemme.Equals(objA, objB) Then Return True
        Return False
    End Operator

    Public Shared Shadows Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

        If Klemme.Equals(objA, objB) Then Return False
        Return True
    End Operator


#End Region


#Region "properties"
    Public Property MinModulDicke_mm() As Decimal
        Get
            Return m_MinModulDicke_mm
        End Get
        Set(ByVal value As Decimal)
            m_MinModulDicke_mm = value
        End Set
    End Property

    Public Property MaxModulDicke_mm() As Decimal
        Get
            Return m_MaxModulDicke_mm
        End Get
        Set(ByVal value As Decimal)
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

    Public Property AbstandPVModule_mm() As Decimal
        Get
            Return m_AbstandPVModule_mm
        End Get
        Set(ByVal value As Decimal)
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

    ''' <summary>
    ''' This property is declared without a type, so it returns an Object holding a Boolean. The
    ''' result is True only when Artikelnummer exactly matches one of the four listed values.
    ''' </summary>
    Public ReadOnly Property istFuerFirstSolar
        Get
            Select Case Me.Artikelnummer
                Case "Abo-Wertpaket", "FSXFirstRail-HD-40", "FS-Artikel-03", "FS-Artikel-04"
                    Return True
            End Select
            Return False
        End Get
    End Property
    Public ReadOnly Property istFuerAboundSolar
        Get
            Select Case Me.Artikelnummer
                ' Any Artikelnummer not in this list, including Nothing, falls through and gives
                ' False.
                Case "Elmenia Aero Rail", "Aero Rail", "Elmenia BatSafe", "AS-Artikel-04"

                    Return True
            End Select
            Return False
        End Get
    End Property
#End Region

    Public Overrides Function ToString() As String
        ' The text comes from the base class's getBeschreibung1.
        Return Me.getBeschreibung1()
    End Function
End Class
End Namespace
