' Item holds the data of one cable run (material, laying method, length in metres, cross-section
' in mm² and voltage drop in percent) and reads and writes itself as XML through IXmlSerializable.
' ReadXml walks the child elements of whatever element the reader is on and picks fields by local
' name. WriteXml writes an "Item" element whose child names match the names ReadXml looks for.
' Kabelmaterial and KabelVerlegeart each serialize their own content inside the wrapper element
' that Item writes or reads.
Imports Galnelio.Typ
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema


Namespace Galnelio.ACAnschlussPlan
    Public Class Item : Implements IXmlSerializable
        ''' <summary>
        ''' Primäreindeutiger Wert.
        ''' </summary>
        Public Property ID As Integer
        ''' <summary>
        ''' Kupfer-/Aluminiumkabel etc.
        ''' </summary>
        Public Property KabelMaterial As Kabelmaterial
        ''' <summary>
        ''' Auf Putz, im Rohr/Kanal etc.
        ''' </summary>
        Public Property KabelVerlegeart As KabelVerlegeart
        ''' <summary>
        ''' Kabellänge in Meter.
        ''' </summary>
        Public Property KabelLaenge_m As Decimal
        ''' <summary>
        ''' Kabelquerschnitt in mm².
        ''' </summary>
        Public Property KabelQuerschnitt_qmm As Decimal
        ''' <summary>
        ''' Spannungsabfall in Prozent (normalerweise kleiner als 3%).
        ''' </summary>
        Public Property Spannungsabfall_prozent As Decimal
        ''' <summary>
        ''' Returning Nothing is the usual IXmlSerializable answer when no schema is provided.
        ''' </summary>
        Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim MySchemaName As String
            ' A self-closing element is consumed whole, so every field keeps the value it had
            ' before the call, such as the constructor defaults.
            If reader.IsEmptyElement Then 'Leeres Element überspringen und beenden
                reader.ReadElementString()
                Exit Sub
            End If
            ' The element name is taken from the input rather than fixed, so the loop stops at the
            ' end tag that matches the start tag, whatever that tag is called.
            MySchemaName = reader.LocalName

            reader.ReadStartElement(MySchemaName)
            While Not ((reader.LocalName = MySchemaName) And (reader.NodeType = Xml.XmlNodeType.EndElement)) 'Solange es sich nicht um das eigene End-Ereignis handelt...
                ' Nodes that are not elements, such as whitespace, are skipped one at a time. If
                ' the input ends first, the sub returns without reading an end tag.
                If reader.NodeType = Xml.XmlNodeType.Element Then 'Nur wenn es sich um ein Element handelt..
                    Select Case reader.LocalName
                        ' Case labels are compared case-sensitively and must match the names
                        ' WriteXml uses, including the lowercase q in "Kabelquerschnitt_qmm".
                        Case "ID"
                            ID = XmlConvert.ToInt32(CStr(reader.ReadElementString))
                        Case "Kabelmaterial"
                            KabelMaterial = New Kabelmaterial
                            KabelMaterial.ReadXml(reader)
                            ' Kabelmaterial.ReadXml reads the whole element with its TextKey. A known
                            ' key replaces the object read with the shared ALUMINIUM or KUPFER
                            ' instance, and an unknown key keeps it.
                            Select Case KabelMaterial.TextKey
                                Case Kabelmaterial.ALUMINIUM.TextKey
                                    KabelMaterial = Kabelmaterial.ALUMINIUM
                                Case Kabelmaterial.KUPFER.TextKey
                                    KabelMaterial = Kabelmaterial.KUPFER
                            End Select
                        Case "KabelVerlegeart"
                            ' Unlike the material, the laying method read here stays a new
                            ' instance and is not swapped for a shared one.
                            KabelVerlegeart = New KabelVerlegeart
                            KabelVerlegeart.ReadXml(reader)
                        Case "KabelLaenge_m"
                            ' XmlConvert parses the culture-independent form, so 2.5 mm² must
                            ' appear as "2.5" and not "2,5".
                            KabelLaenge_m = XmlConvert.ToDecimal(CStr(reader.ReadElementString))
                        Case "Kabelquerschnitt_qmm"
                            KabelQuerschnitt_qmm = XmlConvert.ToDecimal(CStr(reader.ReadElementString))
                        Case "Spannungsabfall_prozent"
                            Spannungsabfall_prozent = XmlConvert.ToDecimal(CStr(reader.ReadElementString))
                        Case Else : reader.ReadElementString() 'Unbekanntes Element überspringen
                    End Select
                Else : If Not reader.Read() Then Exit Sub 'Ansonsten den nächsten Wert im Reader lesen/überspringen
                End If
            End While
            reader.ReadEndElement()
        End Sub

        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteStartElement("Item")
            ' XmlConvert.ToString writes culture-independent text, which ReadXml's XmlConvert
            ' calls can parse back on any machine.
            writer.WriteElementString("ID", CStr(XmlConvert.ToString(ID)))
            writer.WriteElementString("KabelLaenge_m", CStr(XmlConvert.ToString(KabelLaenge_m)))
            writer.WriteElementString("Kabelquerschnitt_qmm", CStr(XmlConvert.ToString(KabelQuerschnitt_qmm)))
            ' A material of Nothing produces no element. When that output is read into a new Item,
            ' the constructor's KUPFER remains.
            If KabelMaterial IsNot Nothing Then
                writer.WriteStartElement("Kabelmaterial")
                KabelMaterial.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If KabelVerlegeart IsNot Nothing Then
                writer.WriteStartElement("KabelVerlegeart")
                KabelVerlegeart.WriteXml(writer)
                writer.WriteEndElement()
            End If
            writer.WriteElementString("Spannungsabfall_prozent", CStr(XmlConvert.ToString(Spannungsabfall_prozent)))
            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The defaults are 10 m, KUPFER and AUFPUTZIMROHRODERKANAL. The cross-section and the
        ''' voltage drop start at 0 until they are set.
        ''' </summary>
        Public Sub New()
            ID = 0
            KabelLaenge_m = 10
            KabelMaterial = Kabelmaterial.KUPFER
            KabelQuerschnitt_qmm = 0
            KabelVerlegeart = KabelVerlegeart.AUFPUTZIMROHRODERKANAL
            Spannungsabfall_prozent = 0
        End Sub
    End Class
End Namespace
