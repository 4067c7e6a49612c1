' Holds the technical data of a mounting clamp on top of the inherited article fields: a module
' thickness range, a grounding flag, a module spacing, a frame type, a clamp type and an anodized
' flag. For XML, WriteXml writes the base fields first and then its own. ReadXml walks the child
' elements and hands each one to ReadXmlSelect, which fills a matching field, passes unknown tags
' to the base class, and has the rest skipped. Equals compares the base part and then every own
' field, and the = and <> operators are built on it. Copy builds a new instance property by
' property.
Option Strict On
Option Explicit On
Imports System.Xml
Imports System.Xml.Serialization

Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Sprache
Imports Galnelio.Interface.Artikel

Namespace Obrotor.Artikel


    ''' <summary>
    ''' The debugger shows clamp type, clamp system, frame type and the thickness range instead of
    ''' the type name.
    ''' </summary>
    <System.Diagnostics.DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
    Public Class Klemme
        Inherits Artikel

        ''' <summary>
        ''' The lower and upper module thickness in millimetres; no code here checks that the
        ''' minimum is not above the maximum.
        ''' </summary>
        Private m_MinModulDicke_mm As Decimal
        Private m_MaxModulDicke_mm As Decimal
        Private m_MitErdung As Boolean
        Private m_AbstandPVModule_mm As Decimal
        ''' <summary>
        ''' Stays Nothing unless it is set or read from XML, and WriteXml leaves out the element
        ''' while it is Nothing.
        ''' </summary>
        Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
        Private m_KlemmenArt As Galnelio.Typ.KlemmenArt
        Private m_Eloxiert As Boolean

#Region " Serialisation "
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' An empty element such as <Klemme/> has no children, so it is consumed whole and
                ' every field keeps its current value.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                Dim TagName As String
                ' The tag name is kept so the loop below stops at the end tag that matches it,
                ' whatever the enclosing element is called.
                TagName = p_reader.LocalName
                p_reader.ReadStartElement(TagName)

                While Not (p_reader.LocalName = TagName And p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then

                        ' Any tag that ReadXmlSelect does not know returns False, and Skip then
                        ' moves past that element and its subtree so the loop cannot stall on it.
                        If ReadXmlSelect(p_reader) = False Then
                            p_reader.Skip()
                        End If

                    Else
                        ' Text, whitespace and comment nodes are simply stepped over; if the
                        ' stream ends early the method returns without reading an end element.
                        If Not p_reader.Read() Then Exit Sub

                    End If
                End While

                p_reader.ReadEndElement()

            Catch ex As Exception
                ' A bare Throw rethrows the exception with its original stack trace.
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            Dim sTagName As String


            sTagName = p_reader.LocalName
            Select Case sTagName
                Case "Klemme"
                    ' A nested Klemme element is read into this same instance, so its children
                    ' overwrite fields already set.
                    Me.ReadXml(p_reader)

                Case "MinModulDicke_mm"
                    ' XmlConvert expects the invariant format, for example "12.5" and not "12,5";
                    ' bad text raises a FormatException that propagates out of ReadXml.
                    m_MinModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "MaxModulDicke_mm"
                    m_MaxModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "MitErdung"
                    m_MitErdung = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case "AbstandPVModule_mm"
                    m_AbstandPVModule_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case "RahmenArt"
                    ' A fresh instance is created for each RahmenArt element and reads its own
                    ' content starting at this start tag.
                    m_RahmenArt = New Galnelio.Typ.PVModulrahmen
                    m_RahmenArt.ReadXml(p_reader)

                Case "KlemmenArt"
                    m_KlemmenArt = New Galnelio.Typ.KlemmenArt
                    m_KlemmenArt.ReadXml(p_reader)

                Case "Eloxiert"
                    m_Eloxiert = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case Else
                    ' Tags not handled here go to the base class, and its result decides whether
                    ' the caller skips the element.
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            Return True

        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            ' Element order does not matter on reading, because ReadXmlSelect dispatches by tag
            ' name.
            MyBase.WriteXml(writer)

            writer.WriteElementString("MinModulDicke_mm", XmlConvert.ToString(m_MinModulDicke_mm))
            writer.WriteElementString("MaxModulDicke_mm", XmlConvert.ToString(m_MaxModulDicke_mm))
            writer.WriteElementString("MitErdung", XmlConvert.ToString(m_MitErdung))
            writer.WriteElementString("AbstandPVModule_mm", XmlConvert.ToString(m_AbstandPVModule_mm))
            writer.WriteElementString("Eloxiert", XmlConvert.ToString(m_Eloxiert))

            ' When the field is Nothing no element is written, so a freshly read object keeps
            ' Nothing as well.
            If m_RahmenArt IsNot Nothing Then
                writer.WriteStartElement("RahmenArt")
                m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If m_KlemmenArt IsNot Nothing Then
                writer.WriteStartElement("KlemmenArt")
                m_KlemmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub
#End Region

#Region " Konstruktor "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " Methods "

        Public Shared Shadows Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

            If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then Return False
            ' If either argument is Nothing, the result is True only when both are Nothing.
            If objA Is Nothing OrElse objB Is Nothing Then Return objA Is objB

            If objA.m_MinModulDicke_mm <> objB.m_MinModulDicke_mm Then Return False
            If objA.m_MaxModulDicke_mm <> objB.m_MaxModulDicke_mm Then Return False
            If objA.m_MitErdung <> objB.m_MitErdung Then Return False
            If objA.m_AbstandPVModule_mm <> objB.m_AbstandPVModule_mm Then Return False

            ' The nested types are compared with their own shared Equals, not by reference.
            If Not Galnelio.Typ.PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) Then Return False
            If Not Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) Then Return False

            If objA.m_Eloxiert <> objB.m_Eloxiert Then Return False

            Return True

        End Function

        ''' <summary>
        ''' Shadows hides the base Copy, so a call through a variable typed as Artikel runs the base
        ''' version instead.
        ''' </summary>
        Public Shadows Function Copy() As Klemme
            Dim objClone As New Klemme

            ' Each base property is copied by hand, so a property added to Artikel must also be
            ' added here.
            objClone.UpdateDatum = Me.UpdateDatum
            objClone.Artikelnummer = Me.Artikelnummer
            objClone.Hersteller = Me.Hersteller
            objClone.Einheit = Me.Einheit
            objClone.Image = Me.Image
            objClone.HerstellerID = Me.HerstellerID
            objClone.HerstellerWeb = Me.HerstellerWeb
            objClone.VersionsNummer = Me.VersionsNummer
            objClone.BestellNummer = Me.BestellNummer
            objClone.VersionsZusatzNummer = Me.VersionsZusatzNummer
            objClone.Preis = Me.Preis
            objClone.Beschreibung1 = Me.Beschreibung1
            objClone.Beschreibung2 = Me.Beschreibung2
            objClone.Verpackungseinheit = Me.Verpackungseinheit
            objClone.IstEigenerArtikel = Me.IstEigenerArtikel

            objClone.MinModulDicke_mm = Me.MinModulDicke_mm
            objClone.MaxModulDicke_mm = Me.MaxModulDicke_mm
            objClone.MitErdung = Me.MitErdung
            objClone.AbstandPVModule_mm = Me.AbstandPVModule_mm
            ' Plain assignment means the clone and the original share the same RahmenArt and
            ' KlemmenArt objects.
            objClone.RahmenArt = Me.RahmenArt
            objClone.KlemmenArt = Me.KlemmenArt
            objClone.Eloxiert = Me.Eloxiert

            Return objClone
        End Function

        Public Shared Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            ' Compares field by field through the shared Equals, not by identity.
            Return Equals(objA, objB)
        End Operator

        Public Shared Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
            Return Not Equals(objA, objB)
        End Operator

#End Region

#Region " Properties "

        ''' <summary>
        ''' None of the setters validate their input, so negative values or a minimum above the
        ''' maximum are accepted.
        ''' </summary>
        Public Property MinModulDicke_mm() As Decimal
            Get
                Return Me.m_MinModulDicke_mm
            End Get
            Set(ByVal Value As Decimal)
                Me.m_MinModulDicke_mm = Value
            End Set
        End Property

        Public Property MaxModulDicke_mm() As Decimal
            Get
                Return Me.m_MaxModulDicke_mm
            End Get
            Set(ByVal Value As Decimal)
                Me.m_MaxModulDicke_mm = Value
            End Set
        End Property

        Public Property MitErdung() As Boolean
            Get
                Return Me.m_MitErdung
            End Get
            Set(ByVal Value As Boolean)
                Me.m_MitErdung = Value
            End Set
        End Property

        Public Property AbstandPVModule_mm() As Decimal
            Get
                Return Me.m_AbstandPVModule_mm
            End Get
            Set(ByVal Value As Decimal)
                Me.m_AbstandPVModule_mm = Value
            End Set
        End Property

        Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
            Get
                Return Me.m_RahmenArt
            End Get
            Set(ByVal Value As Galnelio.Typ.PVModulrahmen)
                Me.m_RahmenArt = Value
            End Set
        End Property

        Public Property KlemmenArt() As Galnelio.Typ.KlemmenArt
            Get
                Return Me.m_KlemmenArt
            End Get
            Set(ByVal Value As Galnelio.Typ.KlemmenArt)
                Me.m_KlemmenArt = Value
            End Set
        End Property

        Public Property Eloxiert() As Boolean
            Get
                Return Me.m_Eloxiert
            End Get
            Set(ByVal value As Boolean)
                Me.m_Eloxiert = value
            End Set
        End Property

#End Region

#Region " Override "
        Public Overrides Function ToString() As String
            ' The text comes from getBeschreibung1 and not from the clamp fields.
            Return getBeschreibung1()
        End Function
#End Region

    End Class

End Namespace
