' Describes a mounting clamp article. It adds a module thickness range, a grounding flag, a module
' spacing, an anodised flag, a frame type and a clamp type to the base article. WriteXml writes
' the base fields first, then the scalars, then the two nested types when set. ReadXml walks the
' child elements of the wrapper and hands each one to ReadXmlSelect. ReadXmlSelect handles this
' class's element names, passes others to the base class, and any element left unclaimed is
' skipped. The = and <> operators use the shared field-by-field Equals, and Copy builds a new
' instance from the properties.
Imports Galnelio.Typ
Imports System.Xml
Imports Galnelio.Interface.Artikel

Namespace LANNELIA.Artikel
<System.Diagnostics.DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
Public Class Klemme
    Inherits Galnelio.Artikel.Artikel

    Public Const c_ArtNrLaminatMittelklemme As String = "GPV-01-0003-26"
    Public Const c_ArtNrLaminatEndklemme As String = "GPV-01-0003-27"

    Public Const c_ArtNrLaminatMittelklemmePro As String = "GPV-01-0003-43"
    Public Const c_ArtNrLaminatEndklemmePro As String = "GPV-01-0003-42"


    Private m_MinModulDicke_mm As Decimal
    Private m_MaxModulDicke_mm As Decimal
    Private m_MitErdung As Boolean
    Private m_AbstandPVModule_mm As Decimal

#Region " Öffentliche Properties "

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


    Private m_RahmenArt As PVModulrahmen
    Public Property RahmenArt() As PVModulrahmen
        Get
            Return m_RahmenArt
        End Get
        Set(ByVal value As PVModulrahmen)
            m_RahmenArt = value
        End Set
    End Property

    Private m_KlemmenArt As KlemmenArt
    Public Property KlemmenArt() As KlemmenArt
        Get
            Return m_KlemmenArt
        End Get
        Set(ByVal value As KlemmenArt)
            m_KlemmenArt = value
        End Set
    End Property


    Private m_Eloxiert As Boolean
    Public Property Eloxiert() As Boolean
        Get
            Return m_Eloxiert
        End Get
        Set(ByVal value As Boolean)
            m_Eloxiert = value
        End Set
    End Property

#End Region

#Region " XML - Serialisierung "

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

        ' Any exception while reading is passed on to the caller. Fields read before the failure
        ' keep their new values, and the rest keep whatever they held before.
        Try

            ' A self-closing element has no children, so it is consumed and every field keeps its
            ' current value.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            ' Basiselemente einlesen
            Dim strLocName As String = p_reader.LocalName
            ' The wrapper's name is kept so the loop below can stop on its own matching end tag
            ' rather than on an inner end tag.
            p_reader.ReadStartElement(strLocName)

            While Not (p_reader.LocalName = strLocName And p_reader.NodeType = XmlNodeType.EndElement)

                If p_reader.NodeType = XmlNodeType.Element Then
                    ' Skip moves past the whole unclaimed element, including its children, so the
                    ' loop still advances on unknown content.
                    If ReadXmlSelect(p_reader) = False Then
                        p_reader.Skip()
                    End If
                Else
                    ' Whitespace, comments and other non-element nodes are stepped over one at a
                    ' time. If the stream ends first, the method returns without reading an end
                    ' tag.
                    If Not p_reader.Read() Then Exit Sub
                End If
            End While

            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Each handled case consumes exactly its own element, which is what keeps the loop in ReadXml
    ''' moving forward. True tells ReadXml the element was handled.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean


        Select Case p_reader.LocalName

            Case "Klemme"
                ' A nested Klemme element is read recursively into this same instance, so its
                ' values overwrite any values already read.
                Me.ReadXml(p_reader)
            Case "MinModulDicke_mm"
                m_MinModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "MaxModulDicke_mm"
                m_MaxModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
            Case "MitErdung"
                m_MitErdung = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "AbstandPVModule_mm"
                m_AbstandPVModule_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())

            Case "PVModulrahmen"
                ' A fresh object is created for each occurrence, so a frame instance that another
                ' clamp shares after Copy is not changed in place.
                m_RahmenArt = New PVModulrahmen()
                m_RahmenArt.ReadXml(p_reader)
            Case "KlemmenArt"
                m_KlemmenArt = New KlemmenArt()
                m_KlemmenArt.ReadXml(p_reader)
            Case "Eloxiert"
                m_Eloxiert = XmlConvert.ToBoolean(p_reader.ReadElementString())

            Case Else
                ' The base class decides for all other names, and a False result from it makes
                ' ReadXml skip the element.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' The output order is base fields, then scalars, then nested types. The reader matches by
        ' name, so it does not depend on this order.
        MyBase.WriteXml(writer)

        writer.WriteElementString("MinModulDicke_mm", XmlConvert.ToString(m_MinModulDicke_mm))
        writer.WriteElementString("MaxModulDicke_mm", XmlConvert.ToString(m_MaxModulDicke_mm))
        writer.WriteElementString("MitErdung", XmlConvert.ToString(m_MitErdung))
        writer.WriteElementString("AbstandPVModule_mm", XmlConvert.ToString(m_AbstandPVModule_mm))
        writer.WriteElementString("Eloxiert", XmlConvert.ToString(m_Eloxiert))


        ' When the frame or clamp type is Nothing, no element is written. Reading that output then
        ' leaves the field untouched, which is Nothing on a new instance.
        If Not m_RahmenArt Is Nothing Then
            writer.WriteStartElement("PVModulrahmen")
            m_RahmenArt.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Not m_KlemmenArt Is Nothing Then
            writer.WriteStartElement("KlemmenArt")
            m_KlemmenArt.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

#End Region


#Region " Konstruktor "

    Sub New()
        MyBase.New()
    End Sub

#End Region


#Region " Equals "


    ''' <summary>
    ''' The base article fields are checked first, then each clamp field in turn, and the first
    ''' difference returns False. The frame and clamp types are compared with their own shared
    ''' Equals.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean


        If (Not Equals(CType(objA, Galnelio.Artikel.Artikel), CType(objB, Galnelio.Artikel.Artikel))) Then Return (False)

        If (objA.m_MinModulDicke_mm <> objB.m_MinModulDicke_mm) Then Return (False)
        If (objA.m_MaxModulDicke_mm <> objB.m_MaxModulDicke_mm) Then Return (False)
        If (objA.m_MitErdung <> objB.m_MitErdung) Then Return (False)
        If (objA.m_AbstandPVModule_mm <> objB.m_AbstandPVModule_mm) Then Return (False)

        If ((Not Galnelio.Typ.PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt))) Then Return (False)
        If ((Not Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt))) Then Return (False)

        If (objA.m_Eloxiert <> objB.m_Eloxiert) Then Return (False)

        Return True

    End Function

#End Region


#Region " Copy "

    ''' <summary>
    ''' Base fields are copied one by one, so a new field added to the base article must also be
    ''' added here or copies will lose it.
    ''' </summary>
    Public Function Copy() As Klemme

        Dim objB As New Klemme


        objB.UpdateDatum = Me.UpdateDatum
        objB.Artikelnummer = Me.Artikelnummer
        objB.Hersteller = Me.Hersteller
        objB.Einheit = Me.Einheit
        objB.Image = Me.Image
        objB.HerstellerID = Me.HerstellerID
        objB.HerstellerWeb = Me.HerstellerWeb
        objB.VersionsNummer = Me.VersionsNummer
        objB.BestellNummer = Me.BestellNummer
        objB.VersionsZusatzNummer = Me.VersionsZusatzNummer
        objB.Preis = Me.Preis
        objB.Beschreibung1 = Me.Beschreibung1
        objB.Beschreibung2 = Me.Beschreibung2
        objB.Verpackungseinheit = Me.Verpackungseinheit
        objB.IstEigenerArtikel = Me.IstEigenerArtikel

        objB.MinModulDicke_mm = Me.MinModulDicke_mm
        objB.MaxModulDicke_mm = Me.MaxModulDicke_mm
        objB.MitErdung = Me.MitErdung
        objB.AbstandPVModule_mm = Me.AbstandPVModule_mm

        ' These are reference assignments, so the copy and the original share the same frame and
        ' clamp type objects. Changing one of those objects through either clamp affects both.
        objB.RahmenArt = Me.RahmenArt
        objB.KlemmenArt = Me.KlemmenArt
        objB.Eloxiert = Me.Eloxiert

        Return objB
    End Function
#End Region

#Region " Operatoren "

    ''' <summary>
    ''' Equality is by field values, not by reference, so two separate instances with identical data
    ''' compare as equal.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

        If Equals(objA, objB) Then Return True

        Return False

    End Operator


    ''' <summary>
    ''' This is the exact negation of =, going through the same shared Equals.
    ''' </summary>
    Public Overloads Shared Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

        If Equals(objA, objB) Then Return False

        Return True

    End Operator

#End Region

End Class
End Namespace
