' Describes a module clamping system by a text key, an icon resource name, a gap between modules
' in millimetres and a frame kind, and offers four shared preset instances grouped for framed and
' frameless modules. Instances are written to and read from XML through IXmlSerializable, and the
' frame kind is passed on to PVModulrahmen's own ReadXml and WriteXml. Equality, the = and <>
' operators and Copy all look at the same four fields. ToString turns the text key into display
' text through a replaceable shared delegate.
Imports Galnelio.Typ
Imports System.Xml.Serialization
Imports System.Xml

Namespace MiveTro.Typ

    <System.Diagnostics.DebuggerDisplay("{TextKey}")> _
    Partial Public Class Klemmsystem
        Implements System.Xml.Serialization.IXmlSerializable

        ''' <summary>Name des XML-Elements, unter dem die Gestellsysteme das Klemmsystem schreiben.</summary>
        Public Const Gruppe As String = "Klemmsystem"

#Region "öffentliche Eigenschaften"

        ''' <summary>
        ''' The presets are mutable shared fields, and the getKlemmsysteme functions hand out these
        ''' same objects, so a change made through a returned element changes the preset everywhere;
        ''' use Copy before editing. ALUMINIUM and ALUMINIUM_ELOXIERT are built with identical
        ''' values, so Klemmsystem.Equals reports them as equal.
        ''' </summary>
        Public Shared ALUMINIUM As New Klemmsystem("", "", 20, PVModulrahmen.RAHMEN, "", String.Empty, True, String.Empty, String.Empty, String.Empty)
        Public Shared ALUMINIUM_ELOXIERT As New Klemmsystem("", "", 20, PVModulrahmen.RAHMEN, "", String.Empty, True, String.Empty, String.Empty, String.Empty)
        ''' <summary>
        ''' The two frameless presets differ only in their gap: 28 mm for LAMINAT_STD and 31 mm for
        ''' LAMINAT_PRO.
        ''' </summary>
        Public Shared LAMINAT_STD As New Klemmsystem("", "", 28, PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, String.Empty, String.Empty, String.Empty)
        Public Shared LAMINAT_PRO As New Klemmsystem("", "", 31, PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, String.Empty, String.Empty, String.Empty)

#End Region

#Region "öffentliche Ereignisse"

        Delegate Function delegateGetText(ByVal p_index As String) As String
        ''' <summary>
        ''' ToString calls through this shared delegate, so assigning another function changes the
        ''' display text of every instance at once.
        ''' </summary>
        Public Shared funcGetText As delegateGetText = AddressOf PVscout.Sprache.Sprache.getText

#End Region

#Region "private Eigenschaften"

        Private m_TextKey As String
        Private m_NameResourceStreamIcon As String
        Private m_SpaltZwischenDenModulen_mm As Single
        ''' <summary>
        ''' May be Nothing: WriteXml then omits the Rahmen element, Copy keeps Nothing, and Equals
        ''' passes it on to PVModulrahmen.Equals.
        ''' </summary>
        Private m_RahmenArt As Galnelio.Typ.PVModulrahmen

#End Region

#Region "IXmlSerializable"

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            '  gibt NULL zurück, da wir das Schema nicht explizit angeben wollen
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim base_name, name As String
            Try
                ' An empty element has no children, so it is consumed to move the reader past it
                ' and every field keeps its current value.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If
                base_name = CType(reader.LocalName, String)
                reader.ReadStartElement(base_name)
                ' Child elements may come in any order; the loop stops at the end tag with the
                ' same local name as the start tag read above.
                Do Until reader.LocalName = base_name And reader.NodeType = XmlNodeType.EndElement

                    ' Weiterlesen, wenn nicht beim nächsten Element
                    If reader.NodeType <> XmlNodeType.Element Then
                        ' If the input ends before the closing tag, the method returns without
                        ' calling ReadEndElement.
                        If reader.Read() = False Then Exit Sub
                    Else
                        name = CType(reader.LocalName, String)

                        If name = "Textschluessel" Then
                            m_TextKey = reader.ReadElementString()
                        ElseIf name = "NameResourceStreamIcon" Then
                            m_NameResourceStreamIcon = CType(reader.ReadElementString(), String)
                        ElseIf name = "SpaltZwischenDenModulen_mm" Then
                            m_SpaltZwischenDenModulen_mm = Galnelio.Helper.XML.XMLStringToSingle(reader.ReadElementString(), 0)
                        ElseIf name = "Rahmen" Then
                            'ab V4 Rahmenklasse
                            m_RahmenArt = New PVModulrahmen
                            ' A fresh PVModulrahmen replaces the current one, and the reader is
                            ' handed over while it is still on the Rahmen start tag, matching the
                            ' start and end tags that WriteXml writes around
                            ' PVModulrahmen.WriteXml.
                            m_RahmenArt.ReadXml(reader)
                        Else
                            ' Unknown elements are skipped together with their inner content, so
                            ' extra data does not stop the read.
                            reader.Skip()
                        End If
                    End If
                Loop
                ' Consumes the closing tag of this Klemmsystem, so the caller's reader ends up
                ' positioned after it.
                reader.ReadEndElement()
            Catch ex As Exception
                ' Read errors are written to the console and passed on to the caller; fields read
                ' before the error keep their values.
                System.Console.WriteLine("Fehler beim Lesen in Klemmsystem:ReadXml" & ex.Message & "" & ex.StackTrace)
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Writes only the child elements, because the enclosing element is written by the caller,
        ''' and ReadXml expects to find that element when it starts.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("Textschluessel", m_TextKey)
            writer.WriteElementString("NameResourceStreamIcon", m_NameResourceStreamIcon)
            ' XmlConvert formats the Single independently of the current culture, so a gap of 20.5
            ' is written as 20.5 even where the decimal separator is a comma.
            writer.WriteElementString("SpaltZwischenDenModulen_mm", Xml.XmlConvert.ToString(m_SpaltZwischenDenModulen_mm))
            If Not m_RahmenArt Is Nothing Then
                writer.WriteStartElement("Rahmen")
                m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

#End Region

#Region "öffentliche Methoden"

        ''' <summary>
        ''' Each call returns a new array, but its elements are the shared preset objects
        ''' themselves.
        ''' </summary>
        Public Shared Function getKlemmsysteme() As Klemmsystem()
            Dim res(3) As Klemmsystem
            res(0) = ALUMINIUM
            res(1) = ALUMINIUM_ELOXIERT
            res(2) = LAMINAT_STD
            res(3) = LAMINAT_PRO
            Return res
        End Function

        ''' <summary>
        ''' Returns the two presets built with PVModulrahmen.RAHMEN; getKlemmsystemeRahmenlos
        ''' returns the two built with RAHMENLOS.
        ''' </summary>
        Public Shared Function getKlemmsystemeRahmen() As Klemmsystem()
            Dim res(1) As Klemmsystem
            res(0) = ALUMINIUM
            res(1) = ALUMINIUM_ELOXIERT
            Return res
        End Function

        Public Shared Function getKlemmsystemeRahmenlos() As Klemmsystem()
            Dim res(1) As Klemmsystem
            res(0) = LAMINAT_STD
            res(1) = LAMINAT_PRO
            Return res
        End Function

        ''' <summary>
        ''' An instance created here, for example by the XML serializer before ReadXml, starts with
        ''' an empty text key and frame kind UNBEKANNT, while the icon name stays Nothing and the
        ''' gap stays 0.
        ''' </summary>
        Public Sub New()
            m_TextKey = String.Empty
            m_RahmenArt = PVModulrahmen.UNBEKANNT
        End Sub

        ''' <summary>
        ''' Legt ein Klemmsystem mit allen Werten an, in der Reihenfolge der Eigenschaften.
        ''' Die Artikelnummern (Vierkantmutter, Sperrkantring, Sicherheitshaken) und die Inbusschraube führt dieses Klemmsystem nicht.
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_SpaltZwischenDenModulen_mm As Single, ByVal p_RahmenArt As Galnelio.Typ.PVModulrahmen,
                       ByVal p_ArtikelNummerVierkantmutterM8 As String, ByVal p_ArtikelNummerSperrkantring8 As String, ByVal p_InbusschraubeM8Noetig As Boolean,
                       ByVal p_ArtikelNummerSicherheitsHakenMitte As String, ByVal p_ArtikelNummerSicherheitsHakenEndeLinks As String, ByVal p_ArtikelNummerSicherheitsHakenEndeRechts As String)
            Me.m_TextKey = p_TextKey
            Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
            Me.m_SpaltZwischenDenModulen_mm = p_SpaltZwischenDenModulen_mm
            Me.m_RahmenArt = p_RahmenArt
        End Sub

        Public Function Copy() As Klemmsystem
            Try
                Dim kopie As New Klemmsystem
                kopie.m_TextKey = m_TextKey
                ' The copy holds the result of PVModulrahmen.Copy rather than the original
                ' reference.
                If Not m_RahmenArt Is Nothing Then kopie.m_RahmenArt = CType(m_RahmenArt.Copy(), PVModulrahmen) Else kopie.m_RahmenArt = Nothing
                kopie.m_NameResourceStreamIcon = m_NameResourceStreamIcon
                kopie.m_SpaltZwischenDenModulen_mm = m_SpaltZwischenDenModulen_mm
                Return kopie
            Catch ex As Exception
                Console.WriteLine("Fehler beim Copy von Klemmsystem." & ex.Message & "" & ex.StackTrace)
                ' Any failure is only logged to the console and reported as Nothing, so callers
                ' must check the result.
                Return Nothing
            End Try
        End Function

        Public Shared Overloads Function Equals(ByVal p_objA As Klemmsystem, _
                                                ByVal p_objB As Klemmsystem) As Boolean

            ' Two Nothing values are equal and a single Nothing is unequal, which lets the = and
            ' <> operators accept Nothing on either side.
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
            ' VB string comparison treats Nothing like an empty string, so a key of Nothing equals
            ' a key of "".
            If p_objA.m_TextKey <> p_objB.m_TextKey Then Return False
            ' Icon names are compared after Trim, so "Rahmen " matches "Rahmen".
            If Trim(p_objA.m_NameResourceStreamIcon) <> Trim(p_objB.m_NameResourceStreamIcon) Then Return False
            ' The gap is compared exactly as a Single, with no tolerance.
            If p_objA.m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm Then Return False
            If Not PVModulrahmen.Equals(p_objA.m_RahmenArt, p_objB.m_RahmenArt) Then Return False

            Return True
        End Function

        ''' <summary>
        ''' This overload takes a Klemmsystem and does not override Object.Equals, so a call through
        ''' an Object reference still uses reference equality.
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Klemmsystem) As Boolean
            Return Klemmsystem.Equals(Me, p_obj)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Klemmsystem, _
                                           ByVal p_objB As Klemmsystem) As Boolean
            Return Klemmsystem.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Klemmsystem, _
                                            ByVal p_objB As Klemmsystem) As Boolean
            Return Not Klemmsystem.Equals(p_objA, p_objB)
        End Operator

#End Region

#Region "öffentliche überladene Eigenschaften"

        Public Property TextKey() As String
            Get
                Return Me.m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            ' Passes the text key to funcGetText, so the result depends entirely on the function
            ' assigned there.
            Return funcGetText(m_TextKey)
        End Function

        Public Property NameResourceStreamIcon() As String
            Get
                Return Me.m_NameResourceStreamIcon
            End Get
            Set(ByVal value As String)
                m_NameResourceStreamIcon = value
            End Set
        End Property

        Public Property SpaltZwischenDenModulen_mm() As Single
            Get
                Return Me.m_SpaltZwischenDenModulen_mm
            End Get
            Set(ByVal value As Single)
                m_SpaltZwischenDenModulen_mm = value
            End Set
        End Property

#End Region

#Region "öffentliche überladene eindeutige Eigenschaften"

        Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
            Get
                Return Me.m_RahmenArt
            End Get
            Set(ByVal value As Galnelio.Typ.PVModulrahmen)
                ' No check is made, so Nothing may be stored here; WriteXml then leaves out the
                ' Rahmen element.
                m_RahmenArt = value
            End Set
        End Property

#End Region

    End Class

End Namespace
