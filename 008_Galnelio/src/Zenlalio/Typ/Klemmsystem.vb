' Describes a clamp system by a text key, an icon resource name, a gap between modules in
' millimetres and a frame kind, and provides four shared presets built once in the shared
' constructor. The rail-type lookup hands out these same preset instances in a two- or four-entry
' list. Instances round-trip through XML as the child elements TextKey, ResourceStreamIcon, mm and
' RahmenArt. Equality compares all four values, and ToString turns the text key into display text
' through a shared, replaceable delegate.
#Region "Imports"

Imports System.Xml.Serialization
Imports Galnelio.Helper
Imports PVScout.Sprache
Imports Galnelio.Typ

#End Region

Namespace Zenlalio.Typ
<System.Diagnostics.DebuggerDisplay("{TextKey}")>
Partial Public Class Klemmsystem
    Implements IXmlSerializable


#Region "Delegates"

    ''' <summary>
    ''' Signature of the text lookup that ToString calls with TextKey.
    ''' </summary>
    Public Delegate Function delegateGetText(ByVal p_index As String) As String

#End Region 'Delegates


#Region "Shared Fields"

    ''' <summary>
    ''' Public and shared, so assigning another function changes ToString for every instance at
    ''' once.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

#End Region 'Shared Fields


#Region "Fields"

    Private m_TextKey As String
    Private m_NameResourceStreamIcon As String
    Private m_SpaltZwischenDenModulen_mm As Single
    Private m_RahmenArt As PVModulrahmen

#End Region 'Fields


#Region "Constructor"

    ''' <summary>
    ''' Runs once, before the first shared member is used or the first instance is created. All four
    ''' presets get an empty icon name, an 18 mm gap and the frame kind RAHMEN; only their text keys
    ''' differ.
    ''' </summary>
    Shared Sub New()

        ' ALUMINIUM
        ALUMINIUM = New Klemmsystem("98127", String.Empty, 18.0F, PVModulrahmen.RAHMEN)
        ALUMINIUM_ELOXIERT = New Klemmsystem("98128", String.Empty, 18.0F, PVModulrahmen.RAHMEN)

        ' Teleskopklemme
        TELESKOPKLEMME = New Klemmsystem("98129", String.Empty, 18.0F, PVModulrahmen.RAHMEN)
        TELESKOPKLEMME_ELOXIERT = New Klemmsystem("98130", String.Empty, 18.0F, PVModulrahmen.RAHMEN)

        funcGetText = New delegateGetText(AddressOf Sprache.getText)

    End Sub

    ''' <summary>
    ''' Parameterless constructor as XML deserialization needs it; the icon name stays Nothing and
    ''' the gap 0.
    ''' </summary>
    Public Sub New()

        m_TextKey = String.Empty
        m_RahmenArt = PVModulrahmen.UNBEKANNT

    End Sub

    ''' <summary>
    ''' Legt ein Klemmsystem mit allen Werten an, in der Reihenfolge der Eigenschaften.
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_SpaltZwischenDenModulen_mm As Single, ByVal p_RahmenArt As PVModulrahmen)
        Me.m_TextKey = p_TextKey
        Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
        Me.m_SpaltZwischenDenModulen_mm = p_SpaltZwischenDenModulen_mm
        Me.m_RahmenArt = p_RahmenArt
    End Sub

#End Region 'Constructor


#Region "Methods"

#Region "Public Methods"

    ''' <summary>
    ''' Deep-copies the frame kind through its own Copy and assigns the string and Single fields
    ''' directly. Any exception is written to the console and Nothing is returned, so callers must
    ''' be ready for a Nothing result.
    ''' </summary>
    Public Function Copy() As Klemmsystem

        Try
            Dim x_Klemmsystem As New Klemmsystem

            x_Klemmsystem.m_TextKey = m_TextKey
            x_Klemmsystem.m_SpaltZwischenDenModulen_mm = m_SpaltZwischenDenModulen_mm

            If m_RahmenArt IsNot Nothing _
            Then
                x_Klemmsystem.m_RahmenArt = CType(m_RahmenArt.Copy(), PVModulrahmen)

            Else
                x_Klemmsystem.m_RahmenArt = Nothing

            End If

            x_Klemmsystem.m_NameResourceStreamIcon = m_NameResourceStreamIcon

            Return x_Klemmsystem

        Catch ex As Exception
            Console.WriteLine("ERROR in Zenlalio.Typ.Klemmsystem.Copy(): " + ex.Message + vbCrLf + ex.StackTrace)
            Return Nothing
        End Try

    End Function

#End Region 'Public Methods


#Region "Shared Methods"

    ''' <summary>
    ''' Two Nothing values are equal and exactly one Nothing is unequal. Because OrElse
    ''' short-circuits, the field comparisons only run when both objects exist. Icon names are
    ''' trimmed and Nothing counts as empty, so Nothing and "  " match. The gap is compared as an
    ''' exact Single, so 18.0 and 18.0001 differ.
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean

        If (p_objA Is Nothing) And (p_objB Is Nothing) _
        Then
            Return True

        ElseIf ((((p_objA IsNot Nothing) And (p_objB Is Nothing)) OrElse ((p_objA Is Nothing) And (p_objB IsNot Nothing))) OrElse (p_objA.m_TextKey <> p_objB.m_TextKey)) OrElse (If(p_objA.m_NameResourceStreamIcon, String.Empty).Trim <> If(p_objB.m_NameResourceStreamIcon, String.Empty).Trim) OrElse (p_objA.m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm) OrElse Not PVModulrahmen.Equals(p_objA.m_RahmenArt, p_objB.m_RahmenArt) _
        Then
            Return False
        Else
            Return True
        End If

    End Function

#End Region 'Shared Methods

    ''' <summary>
    ''' Routes to the shared overload, so a Nothing argument yields False rather than an exception.
    ''' </summary>
    Public Overloads Function Equals(ByVal p_obj As Klemmsystem) As Boolean
        Return Equals(Me, p_obj)
    End Function

#Region "Operator overloading"

    ''' <summary>
    ''' Both operators use the shared Equals, so comparing against Nothing is allowed on either
    ''' side.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

#End Region 'Operator overloading


#End Region 'Methods


#Region "XMLSerialization"

#Region "Public Methods"

    ''' <summary>
    ''' Expects the reader on the wrapping element and reads its children in any order; unknown
    ''' children are skipped. An empty wrapper is just consumed. Exceptions are logged and
    ''' swallowed, so the object may be left partly filled.
    ''' </summary>
    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Try
            If Not reader.IsEmptyElement _
            Then
                Dim sXMLAlias As String = reader.LocalName
                Dim sNodeName As String
                Dim I As Integer = 0

                reader.ReadStartElement(sXMLAlias)

                ' Ends at the end tag whose name matches the wrapper, not at the first end tag, so
                ' nested RahmenArt content cannot stop the loop early.
                Do While Not (reader.LocalName = sXMLAlias And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                    If reader.NodeType = System.Xml.XmlNodeType.Element _
                    Then
                        sNodeName = reader.LocalName

                        If sNodeName = "mm" _
                        Then
                            Me.m_SpaltZwischenDenModulen_mm = XMLStringToSingle(reader.ReadElementString, 0.0F)

                        ElseIf sNodeName = "RahmenArt" _
                        Then
                            ' A fresh frame kind object receives the reader while it is still on
                            ' the RahmenArt start tag, so its ReadXml has to consume that whole
                            ' element for this loop to continue correctly.
                            RahmenArt = New Galnelio.Typ.PVModulrahmen
                            m_RahmenArt.ReadXml(reader)

                        ElseIf sNodeName = "ResourceStreamIcon" _
                        Then
                            m_NameResourceStreamIcon = CStr(reader.ReadElementString())

                        ElseIf sNodeName = "TextKey" _
                        Then
                            m_TextKey = CStr(reader.ReadElementString())

                        Else
                            reader.Skip()

                        End If

                    Else
                        ' Steps over text, whitespace and comments; at end of input it returns
                        ' without reading the end tag.
                        If Not reader.Read() _
                        Then
                            Exit Sub

                        End If

                    End If

                Loop

                ' Consumes the wrapper end tag so the caller resumes at the next sibling.
                reader.ReadEndElement()

            Else
                reader.ReadElementString()

            End If

        Catch ex As Exception

            Console.WriteLine("ERROR in Zenlalio.PVScout.Modulreihe.InitXML: " + ex.Message + vbCrLf + ex.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Writes only child elements; the wrapper is written by the caller. XmlConvert gives
    ''' culture-independent text, so 18 becomes "18" on any locale.
    ''' </summary>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        writer.WriteElementString("TextKey", m_TextKey)
        writer.WriteElementString("ResourceStreamIcon", m_NameResourceStreamIcon)
        writer.WriteElementString("mm", System.Xml.XmlConvert.ToString(m_SpaltZwischenDenModulen_mm))

        ' A Nothing frame kind writes no element; reading that back into a fresh instance leaves
        ' the constructor's UNBEKANNT, not Nothing.
        If m_RahmenArt IsNot Nothing _
        Then
            writer.WriteStartElement("RahmenArt")
            m_RahmenArt.WriteXml(writer)
            writer.WriteEndElement()

        End If

    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema

        ' No schema is supplied, as usual for IXmlSerializable.
        Return Nothing

    End Function


#End Region 'Public Methods

#End Region 'XMLSerialization


#Region "Properties"

    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(value As String)
            m_TextKey = value
        End Set
    End Property

    Public Overrides Function ToString() As String

        ' Depends on funcGetText being set.
        Return funcGetText(TextKey)

    End Function

    Public Property NameResourceStreamIcon() As String
        Get
            Return m_NameResourceStreamIcon
        End Get
        Set(value As String)
            m_NameResourceStreamIcon = value
        End Set
    End Property

    Public Property SpaltZwischenDenModulen_mm() As Single
        Get
            Return m_SpaltZwischenDenModulen_mm
        End Get
        Set(value As Single)
            m_SpaltZwischenDenModulen_mm = value
        End Set
    End Property

    Public Property RahmenArt() As PVModulrahmen
        Get
            Return m_RahmenArt
        End Get
        Set(value As PVModulrahmen)
            m_RahmenArt = value
        End Set
    End Property

#End Region 'Properties


#Region "Klemmsystem"

#Region "Shared Fields"

    Public Shared ALUMINIUM As Klemmsystem
    Public Shared ALUMINIUM_ELOXIERT As Klemmsystem
    Public Shared TELESKOPKLEMME As Klemmsystem
    Public Shared TELESKOPKLEMME_ELOXIERT As Klemmsystem

#End Region 'Shared Fields

#Region "Shared Methods"

    ''' <summary>
    ''' Builds a new two-element array on each call, but its entries are the shared preset objects,
    ''' so changing one changes the preset.
    ''' </summary>
    Public Shared Function getKlemmsysteme() As Klemmsystem()

        Dim x_Klemmsysteme() As Klemmsystem

        ReDim x_Klemmsysteme(1)

        x_Klemmsysteme(0) = ALUMINIUM
        x_Klemmsysteme(1) = ALUMINIUM_ELOXIERT

        Return x_Klemmsysteme

    End Function

    ''' <summary>
    ''' Nothing, or any rail type not equal to the SUPERFLEX entry from
    ''' getDatabase_ZenlalioSchienentyp, gets the two aluminium presets. SUPERFLEX additionally gets
    ''' the two telescopic clamps, four entries in all.
    ''' </summary>
    Public Shared Function getKlemmsysteme(p_SchienenTyp As Schienentyp) As Klemmsystem()

        Dim x_Klemmsysteme() As Klemmsystem

        If p_SchienenTyp Is Nothing _
        Then
            Return getKlemmsysteme()

        Else
            If p_SchienenTyp = getDatabase_ZenlalioSchienentyp(Schienentyp.SUPERFLEX) _
            Then
                ReDim x_Klemmsysteme(3)

                x_Klemmsysteme(0) = ALUMINIUM
                x_Klemmsysteme(1) = ALUMINIUM_ELOXIERT
                x_Klemmsysteme(2) = TELESKOPKLEMME
                x_Klemmsysteme(3) = TELESKOPKLEMME_ELOXIERT

            Else
                Return getKlemmsysteme()

            End If

        End If

        Return x_Klemmsysteme

    End Function


#End Region 'Shared Methods

#Region "Public Properties"

    ''' <summary>
    ''' Decides by text key alone: any instance whose key matches one of the two anodized presets
    ''' counts as anodized, whatever its other values.
    ''' </summary>
    Public ReadOnly Property IstEloxiert As Boolean
        Get
            If Me.TextKey = ALUMINIUM_ELOXIERT.TextKey _
            OrElse Me.TextKey = TELESKOPKLEMME_ELOXIERT.TextKey _
            Then
                Return True

            Else
                Return False

            End If
        End Get
    End Property


#End Region 'Public Properties

#End Region 'Klemmsystem

End Class

End Namespace
