' Describes a module clamping system by a text key, an icon resource name, the gap between modules
' in millimetres and the module frame type, and keeps five preset instances built in the shared
' constructor. Instances are compared by value through the shared Equals, which the instance
' Equals and the = and <> operators all call. Display text comes from a shared delegate that the
' shared constructor points at Sprache.getText, so ToString looks the text key up through it. XML
' persistence goes through IXmlSerializable: WriteXml emits child elements in a fixed order, and
' ReadXml accepts them in any order and skips unknown ones.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.IO

Imports Galnelio.Berechnung
Imports Galnelio.Wirtschaftlichkeit
Imports PVscout.Sprache
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Dachzeichnung



Namespace elmenia.Typ

''' <summary>
''' Klemmsystem
''' </summary>
<System.Diagnostics.DebuggerDisplay("{TextKey}")> _
 Partial Public Class Klemmsystem
    Implements IXmlSerializable

#Region "Variablen"
    ''' <summary>
    ''' Klemmsystem aus Aluminium
    ''' </summary>
    Public Shared ALUMINIUM As Klemmsystem
    ''' <summary>
    ''' Klemmsystem aus Aluminium - eloxiert
    ''' </summary>
    Public Shared ALUMINIUM_ELOXIERT As Klemmsystem
    ''' <summary>
    ''' Klemmsystem für Schienen und Teleskop-Schienen
    ''' </summary>
    Public Shared TELESKOPKLEMME As Klemmsystem
    ''' <summary>
    ''' Klemmsystem für Schienen und Teleskop-Schienen
    ''' </summary>
    Public Shared TELESKOPKLEMME_ELOXIERT As Klemmsystem

    ''' <summary>
    ''' Klemmsystem aus Aluminium für Laminat
    ''' </summary>
    Public Shared ALUMINIUM_LAMINAT As Klemmsystem
#End Region

    ''' <summary>
    ''' Delegate to avoid dependency to Language class
    ''' </summary>
    ''' <remarks>used to give the correct text for an link in xml file </remarks>
    Public Delegate Function delegateGetText(ByVal p_index As String) As String
    ''' <summary>
    ''' delegate to get text based on key
    ''' </summary>
    Public Shared funcGetText As delegateGetText

#Region " Konstruktor "

    ''' <summary>
    ''' Konstruktor für die Deserialisierung
    ''' </summary>
    Public Sub New()
        ' The parameterless constructor is the one XML deserialization uses, so a document without
        ' a RahmenArt element leaves the frame type at UNBEKANNT; the icon name stays Nothing and
        ' the gap stays 0.
        m_TextKey = String.Empty
        m_RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
    End Sub

    ''' <summary>
    ''' Legt ein Klemmsystem mit allen Werten an, in der Reihenfolge der Eigenschaften.
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_SpaltZwischenDenModulen_mm As Single, ByVal p_RahmenArt As Galnelio.Typ.PVModulrahmen)
        Me.m_TextKey = p_TextKey
        Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
        Me.m_SpaltZwischenDenModulen_mm = p_SpaltZwischenDenModulen_mm
        Me.m_RahmenArt = p_RahmenArt
    End Sub

#End Region

#Region " Funktionen "

    Public Function Copy() As Klemmsystem
        Try
            ' Builds a new instance field by field; the frame type is copied through its own Copy
            ' so the result does not share that object with the source.
            Dim ret As New Klemmsystem

            ret.m_TextKey = m_TextKey
            ret.m_NameResourceStreamIcon = m_NameResourceStreamIcon
            ret.m_SpaltZwischenDenModulen_mm = m_SpaltZwischenDenModulen_mm
            If Not m_RahmenArt Is Nothing Then
                ret.m_RahmenArt = m_RahmenArt.Copy
            Else
                ret.m_RahmenArt = Nothing
            End If
            Return ret

        Catch ex As Exception
            ' Any failure during copying is logged to the console and the caller gets Nothing
            ' instead of an exception.
            Console.WriteLine("Klemmsystem.Copy" & " : " & ex.Message & " : " & ex.StackTrace)
            Return Nothing
        End Try
    End Function
    Public Shared Shadows Function Equals(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        ' Two Nothing references count as equal, and exactly one Nothing counts as unequal, so the
        ' = and <> operators are safe to use with Nothing on either side.
        If p_objA Is Nothing And p_objB Is Nothing Then Return True
        If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
        If p_objA Is Nothing And Not p_objB Is Nothing Then Return False

        ' VB string comparison treats Nothing and an empty string as equal here.
        If p_objA.m_TextKey <> p_objB.m_TextKey Then Return False
        ' Concatenating with an empty string turns Nothing into "" before Trim, so a missing icon
        ' name matches an empty or blank one, and surrounding spaces are ignored.
        If (p_objA.m_NameResourceStreamIcon & String.Empty).Trim <> (p_objB.m_NameResourceStreamIcon & String.Empty).Trim Then Return False
        If p_objA.m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm Then Return False
        ' The frame types are compared by value through PVModulrahmen.Equals rather than by
        ' reference.
        If Not Galnelio.Typ.PVModulrahmen.Equals(p_objA.m_RahmenArt, p_objB.m_RahmenArt) Then Return False
        Return True
    End Function
    Public Shadows Function Equals(ByVal p_obj As Klemmsystem) As Boolean
        Return Klemmsystem.Equals(Me, p_obj)
    End Function
    Public Shared Shadows Operator =(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        Return Klemmsystem.Equals(p_objA, p_objB)
    End Operator
    Public Shared Shadows Operator <> (ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        Return Not Klemmsystem.Equals(p_objA, p_objB)
    End Operator
    ''' <summary>
    ''' TextKey eindeutiger Identifizierer für Klemmsystem
    ''' </summary>
    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(ByVal value As String)
            m_TextKey = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        ' ToString depends on funcGetText being set; the shared constructor assigns it before any
        ' instance can exist, but because it is a public field it can be replaced later.
        Return funcGetText(m_TextKey)
    End Function
#End Region

#Region " Eigenschaften "

    Public Property NameResourceStreamIcon() As String
        Get

            Return m_NameResourceStreamIcon
        End Get
        Set(ByVal value As String)
            m_NameResourceStreamIcon = value
        End Set
    End Property
    Public Property SpaltZwischenDenModulen_mm() As Single
        Get
            Return m_SpaltZwischenDenModulen_mm
        End Get
        Set(ByVal value As Single)
            m_SpaltZwischenDenModulen_mm = value
        End Set
    End Property
    ''' <summary>
    ''' Modulart mit der dieses Klemmsystem verwendet werden kann
    ''' </summary>
    Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
        Get
            Return m_RahmenArt
        End Get
        Set(ByVal value As Galnelio.Typ.PVModulrahmen)
            m_RahmenArt = value
        End Set
    End Property
    ''' <summary>
    ''' Gibt es als eloxiertes System
    ''' </summary>
    Public ReadOnly Property IstEloxiert() As Boolean
        Get
            ' Only the two anodised presets count, and the match is by text key, so a copy or a
            ' deserialized instance with the same key also reports True.
            If Me.TextKey = ALUMINIUM_ELOXIERT.TextKey _
                            OrElse Me.TextKey = TELESKOPKLEMME_ELOXIERT.TextKey Then
                Return True
            End If
            Return False
        End Get
    End Property
#End Region

#Region "Member"

    ''' <summary>
    ''' Acts as the identifier: IstEloxiert and ToString both work from it.
    ''' </summary>
    Private m_TextKey As String
    ''' <summary>
    ''' Name of the resource image in exeucting assembly
    ''' </summary>
    Private m_NameResourceStreamIcon As String
    Private m_SpaltZwischenDenModulen_mm As Single
    Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
#End Region

#Region "static methodes"
    Public Shared Function getKlemmsysteme() As Klemmsystem()
        ' Returns a new two-element array holding only the plain and anodised aluminium presets;
        ' the telescopic and laminate presets are not included.
        Dim ret(0 To 1) As Klemmsystem

        ret(0) = ALUMINIUM

        ret(1) = ALUMINIUM_ELOXIERT

        Return ret
    End Function

    Public Shared Function getKlemmsysteme(ByVal p_SchienenTyp As Schienentyp) As Klemmsystem()
        ' Returns the same two presets as the parameterless overload, whatever rail type is
        ' passed.
        Return getKlemmsysteme()
    End Function
#End Region


#Region "Feste KS"
    ''' <summary>
    ''' Runs once before the first use of the type. It builds every preset with an empty icon name,
    ''' an 18 mm module gap and the RAHMEN frame type, and also connects the text lookup used by
    ''' ToString.
    ''' </summary>
    Shared Sub New()
        ALUMINIUM = New Klemmsystem("KS_ALUMINIUM", _
                                    String.Empty, _
                                    18.0!, _
                                    Galnelio.Typ.PVModulrahmen.RAHMEN)

        ALUMINIUM_ELOXIERT = New Klemmsystem("KS_ALUMINIUM_ELOXIERT", _
                                        String.Empty, _
                                        18.0!, _
                                        Galnelio.Typ.PVModulrahmen.RAHMEN)

        TELESKOPKLEMME = New Klemmsystem("KS_TELESKOPKLEMME", _
                                        String.Empty, _
                                        18.0!, _
                                        Galnelio.Typ.PVModulrahmen.RAHMEN)
        TELESKOPKLEMME_ELOXIERT = New Klemmsystem("KS_TELESKOPKLEMME_ELOXIERT", _
                                        String.Empty, _
                                        18.0!, _
                                        Galnelio.Typ.PVModulrahmen.RAHMEN)

        ALUMINIUM_LAMINAT = New Klemmsystem("KS_ALUMINIUM_LAMINAT", _
                                            String.Empty, _
                                            18.0!, _
                                            Galnelio.Typ.PVModulrahmen.RAHMEN)

        funcGetText = New delegateGetText(AddressOf Sprache.getText)
    End Sub

#End Region

#Region " IXmlSerializable-Implementation "

    Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Try
            ' For a self-closing element, the element is consumed and all fields keep their
            ' constructor defaults.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If

            ' The wrapper element's own name is remembered so the loop knows which end tag closes
            ' this object, whatever name the caller used.
            Dim nameOwner As String = reader.LocalName
            reader.ReadStartElement(nameOwner)

            ' Child elements are handled in any order. Each case consumes its whole element, so
            ' the next pass of the loop starts on the following node.
            Do While Not (reader.LocalName = nameOwner And reader.NodeType = XmlNodeType.EndElement)
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "TextKey"
                            m_TextKey = reader.ReadElementString
                        Case "NameResourceStreamIcon"
                            m_NameResourceStreamIcon = reader.ReadElementString
                        Case "SpaltZwischenDenModulen_mm"
                            ' The text is converted by the helper and not by XmlConvert, although
                            ' WriteXml writes it with XmlConvert.ToString.
                            m_SpaltZwischenDenModulen_mm = Galnelio.Helper.XML.XMLStringToSingle(reader.ReadElementString,
                                                                                                     0)
                        Case "RahmenArt"
                            ' A fresh frame object is created and handed the reader while it sits
                            ' on the RahmenArt element, matching WriteXml, which wraps the frame's
                            ' output in that element.
                            m_RahmenArt = New Galnelio.Typ.PVModulrahmen
                            m_RahmenArt.ReadXml(reader)
                        Case Else
                            ' skip
                            reader.Skip()
                    End Select
                Else
                    ' Whitespace, comments and other non-element nodes are stepped over; if the
                    ' input ends early, the method returns without reading an end tag.
                    If Not reader.Read Then
                        Return
                    End If
                End If
            Loop
            reader.ReadEndElement()

        Catch ex As Exception
            ' A parse error is only logged, so the fields read before the error keep their new
            ' values and the rest keep what they had.
            Console.WriteLine("Klemmsystem.ReadXml" & " : " & ex.Message & " : " & ex.StackTrace)
        End Try
    End Sub

    Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        ' Only the child elements are written, because the serializer writes the enclosing
        ' element. TextKey, icon name and gap are always written in this order.
        writer.WriteElementString("TextKey", m_TextKey)
        writer.WriteElementString("NameResourceStreamIcon", m_NameResourceStreamIcon)
        ' XmlConvert produces a culture-independent number format, so a gap of 18 is written the
        ' same way on every system.
        writer.WriteElementString("SpaltZwischenDenModulen_mm", XmlConvert.ToString(m_SpaltZwischenDenModulen_mm))

        ' With no frame type the RahmenArt element is left out, and reading that file back gives
        ' UNBEKANNT through the parameterless constructor, not Nothing.
        If Not m_RahmenArt Is Nothing Then
            writer.WriteStartElement("RahmenArt")
            m_RahmenArt.WriteXml(writer)
            writer.WriteEndElement()
        End If
    End Sub

#End Region

End Class

End Namespace
