' Holds a customer for external parameters (name, customer number, article-conversion file name
' and a text key) and lets XmlSerializer round-trip it by hand. Equality compares field values,
' and the = and <> operators route through the shared Equals. WriteXml emits four child elements.
' ReadXml reads them back in any order into the private fields, which the read-only properties
' expose. Fields are set only by the constructor or by ReadXml.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.Xml

Namespace Welvotia.Typ

    ''' <summary>
    ''' Kundentyp für Fremdparameter (z.B. Welvotia)
    ''' </summary>
    <System.Diagnostics.DebuggerDisplay("{TextKey}")>
    Partial Public Class FremdKunde
        Implements IXmlSerializable
        ' Property Field
        Private m_TextKey As String

        ''' <summary>
        ''' Der Kundenname als Klartext als beliebiger String.
        ''' </summary>
        Private m_NameKunde As String
        ''' <summary>
        ''' Die Kundennummer als beliebiger Text
        ''' </summary>
        Private m_Kundennummer As String
        ''' <summary>
        ''' Der Dateiname der Datei, die die Artikelkonvertierung enthält für Welvotia.
        ''' </summary>
        Private m_DateiNameArtikelkonvert As String

        ' Constructor
        Public Sub New()
            ' Yields a customer whose four fields are all empty strings, which ReadXml then fills
            ' when XmlSerializer creates the object.
            Me.New("", "", "")
        End Sub 'New

        ' Constructor
        Public Sub New(ByVal p_name As String, ByVal p_Kundennummer As String, ByVal p_DateiNameArtikelkonvert As String)
            ' The text key starts out equal to the name, e.g. New FremdKunde("Meier", "42",
            ' "a.txt") gives TextKey "Meier"; only ReadXml can make them differ.
            m_TextKey = p_name
            m_NameKunde = p_name
            m_Kundennummer = p_Kundennummer
            m_DateiNameArtikelkonvert = p_DateiNameArtikelkonvert
        End Sub
        ''' <summary>
        ''' Macht eine exakte Kopie des Typobjekts
        ''' </summary>
        Function Copy() As FremdKunde
            Return New FremdKunde(Me)
        End Function
        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Equals(Me, p_obj)
        End Function
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

            ' Also covers both arguments being Nothing, which count as equal.
            If p_objA Is p_objB Then Return True

            If p_objA Is Nothing Or p_objB Is Nothing Then
                Return False
            End If
            If Not TypeOf p_objA Is FremdKunde OrElse Not TypeOf p_objB Is FremdKunde Then Return p_objA.GetType Is p_objB.GetType

            Dim refA As FremdKunde = CType(p_objA, FremdKunde)
            Dim refB As FremdKunde = CType(p_objB, FremdKunde)

            ' Only these three values decide equality. With VB string comparison, a field holding
            ' Nothing matches one holding "".
            If refA.NameKunde <> refB.NameKunde Then Return False
            If refA.Kundennummer <> refB.Kundennummer Then Return False
            If refA.DateiNameArtikelkonvert <> refB.DateiNameArtikelkonvert Then Return False

            Return True
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' Every instance returns the same hash, so objects that Equals treats as equal always
            ' share a hash, whatever their field values.
            Return 54
        End Function
        ' = Operator overloaded for comparing FremdKunde objects
        Public Shared Operator =(ByVal objA As FremdKunde, ByVal objB As FremdKunde) As Boolean
            Return (Equals(objA, objB))
        End Operator
        ' <> Operator overloaded for comparing FremdKunde objects
        Public Shared Operator <>(ByVal objA As FremdKunde, ByVal objB As FremdKunde) As Boolean
            ' Defined through = so both operators always give opposite answers.
            Return Not (objA = objB)
        End Operator
        Public Overrides Function ToString() As String
            Return Me.NameKunde
        End Function

        Public ReadOnly Property NameKunde() As String
            Get
                Return m_NameKunde
            End Get
        End Property
        Public ReadOnly Property Kundennummer() As String
            Get
                Return m_Kundennummer
            End Get
        End Property
        Public ReadOnly Property DateiNameArtikelkonvert() As String
            Get
                Return m_DateiNameArtikelkonvert
            End Get
        End Property
        Public ReadOnly Property TextKey() As String
            Get
                Return m_TextKey
            End Get
        End Property

#Region "XMLSerialization"


        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim xmlString As String

                ' The wrapper element's own name marks where the loop must stop.
                Dim endNode As String = reader.LocalName
                ' A self-closing wrapper has no children; consuming it leaves every field at its
                ' current value.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                Else
                    reader.ReadStartElement(endNode)
                    ' Children may come in any order. An element that is absent leaves its field
                    ' unchanged, and a repeated element overwrites the earlier value.
                    While Not (reader.LocalName = endNode And reader.NodeType = XmlNodeType.EndElement)
                        If reader.NodeType = XmlNodeType.Element Then
                            xmlString = reader.LocalName
                            Select Case xmlString
                                Case "Kundennummer"
                                    m_Kundennummer = reader.ReadElementString
                                Case "TextKey"
                                    m_TextKey = reader.ReadElementString
                                Case "NameKunde"
                                    m_NameKunde = reader.ReadElementString
                                Case "DateiNameArtikelkonvert"
                                    m_DateiNameArtikelkonvert = reader.ReadElementString
                                Case Else
                                    ' Unknown elements are consumed so the loop moves past them.
                                    reader.ReadElementString()
                            End Select
                        Else
                            ' Text, whitespace or comments between children are skipped one node
                            ' at a time; the method returns if the stream ends before the closing
                            ' tag.
                            If reader.Read = False Then Exit Sub
                        End If

                    End While
                    ' Consumes the wrapper's end tag so the caller's reader is positioned after
                    ' this object.
                    reader.ReadEndElement()

                End If


            Catch ex As Exception

            End Try

        End Sub

        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' Written inside the wrapper element that the serializer opens; ReadXml does not
            ' depend on this order.
            writer.WriteElementString("TextKey", m_TextKey)
            writer.WriteElementString("NameKunde", m_NameKunde)
            writer.WriteElementString("Kundennummer", m_Kundennummer)
            writer.WriteElementString("DateiNameArtikelkonvert", m_DateiNameArtikelkonvert)

        End Sub

#End Region
    End Class 'FremdKunde
End Namespace
