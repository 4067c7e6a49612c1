' Reads and writes an Anwenderdaten as a flat run of child elements, through overrides of the base
' class's XmlReader and XmlWriter methods. WriteXml lets the base write its part first, then emits
' one element per field of this class in a fixed order, with the optional LandLaenderfreigabe
' last. ReadXml walks the children of the current element by name, so order does not matter and
' unknown elements are skipped. Both methods use the m_ fields and properties declared in the
' other part of the class, and numbers travel in XmlConvert's culture-independent format.
Imports System.Xml

Namespace Galnelio.Kontakt
Partial Public Class Anwenderdaten
#Region "Serialize"

    ''' <summary>
    ''' No schema is supplied, so callers get Nothing.
    ''' </summary>
    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Deserialisieren
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As XmlReader)

        Try
            ' An empty wrapper such as <Anwenderdaten /> has no end tag to wait for, so it is
            ' consumed whole and every field keeps its current value.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            ' The wrapper's own name marks where the loop stops, so the same code works whatever
            ' the enclosing element is called.
            Dim parentName As String = reader.LocalName
            reader.ReadStartElement(parentName)
            ' Text, whitespace and end tags of other elements fall to the Else branch; only the
            ' end tag carrying parentName ends the loop.
            While Not (reader.LocalName = parentName And reader.NodeType = XmlNodeType.EndElement)
                If reader.NodeType = XmlNodeType.Element Then
                    Dim nodeName As String = reader.LocalName
                    Select Case nodeName
                        ' These elements are consumed and their content discarded.
                        Case "tx_Name", "tx_Firmenname", "tx_Name2"
                            reader.ReadInnerXml()
                        ' Both the plain and the tx_ spellings are accepted for the bank fields;
                        ' if both occur, the later one wins.
                        Case "NameDerBank"
                            NameDerBank = reader.ReadElementString()
                        Case "BLZ"
                            BLZ = reader.ReadElementString()
                        Case "Kontonummer"
                            Kontonummer = reader.ReadElementString()
                        Case "BIC"
                            BIC = reader.ReadElementString()
                        ' Base data found as a nested Kontakt element is handed to the base class
                        ' from this reader position.
                        Case "Kontakt"
                            MyBase.ReadXml(reader)
                        Case "tx_Ansprechpartner"
                            Ansprechpartner = reader.ReadElementString()
                        Case "tx_Angebotstext"
                            Angebotstext = reader.ReadElementString()
                        Case "tx_Internet"
                            Internet = reader.ReadElementString()
                        Case "tx_NameDerBank"
                            NameDerBank = reader.ReadElementString()
                        Case "tx_BLZ"
                            BLZ = reader.ReadElementString()
                        Case "tx_Kontonummer"
                            Kontonummer = reader.ReadElementString()
                        Case "tx_BIC"
                            BIC = reader.ReadElementString()
                        Case "tx_IBAN"
                            IBAN = reader.ReadElementString()
                        Case "tx_HRB"
                            HRB = reader.ReadElementString()
                        Case "tx_UStID"
                            UStID = reader.ReadElementString()
                        Case "tx_SteuerNummer"
                            SteuerNummer = reader.ReadElementString()
                        Case "tx_Logo"
                            Logo = Galnelio.Helper.XML.XMLStringToImage(reader.ReadElementString())
                        Case "tx_MarktpartnerID"
                            MarktpartnerID = reader.ReadElementString()
                        Case "tx_VertriebsgesellschaftKuerzel"
                            VertriebsgesellschaftKuerzel = reader.ReadElementString()
                        Case "tx_NiederlassungsNummer"
                            NiederlassungsNummer = reader.ReadElementString()
                        ' The element holds the enum's number, and Visual Basic's implicit
                        ' conversion turns it back into the enum, e.g. "2" becomes Rechts.
                        Case "tx_Druckposition"
                            Druckposition = reader.ReadElementString()
                        Case "RabattGestell"
                            m_RabattGestell = XmlConvert.ToDouble(reader.ReadElementString())
                        Case "RabattPVModule"
                            m_RabattPVModule = XmlConvert.ToDouble(reader.ReadElementString())
                        Case "RabattSonstiges"
                            m_RabattSonstiges = XmlConvert.ToDouble(reader.ReadElementString())
                        Case "RabattSpeicher"
                            m_RabattSpeicher = XmlConvert.ToDouble(reader.ReadElementString())
                        Case "RabattWechselrichter"
                            m_RabattWechselrichter = XmlConvert.ToDouble(reader.ReadElementString())
                        Case "MWST"
                            m_MWST = XmlConvert.ToDouble(reader.ReadElementString())
                        Case "LandLaenderfreigabe"
                            ' A fresh Land is created and given the reader positioned on this
                            ' element, so any earlier value is replaced rather than merged.
                            m_LandLaenderfreigabe = New Galnelio.Artikel.Laenderfreigabe.Land
                            m_LandLaenderfreigabe.ReadXml(reader)
                        Case Else
                            ' Skip moves past the whole unknown element, children included.
                            reader.Skip()
                    End Select
                Else
                    ' At end of input the method returns without consuming an end tag.
                    If Not reader.Read() Then Return
                End If
            End While
            reader.ReadEndElement()
        Catch ex As Exception
            ' Any exception stops reading: fields assigned before the failure keep their new
            ' values, the rest keep their old ones, and the caller gets no exception.
            Console.WriteLine("Fehler beim Lesen der Anwenderdaten: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Serialisieren
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

        ' The base class writes its part first, into the element the caller opened.
        MyBase.WriteXml(writer)

        ' A Nothing string is written as an empty element and reads back through ReadXml as an
        ' empty string, not as Nothing.
        writer.WriteElementString("tx_Ansprechpartner", Ansprechpartner)
        writer.WriteElementString("tx_Angebotstext", Angebotstext)
        writer.WriteElementString("tx_Internet", Internet)
        writer.WriteElementString("tx_NameDerBank", NameDerBank)
        writer.WriteElementString("tx_BLZ", BLZ)
        writer.WriteElementString("tx_Kontonummer", Kontonummer)
        writer.WriteElementString("tx_BIC", BIC)
        writer.WriteElementString("tx_IBAN", IBAN)
        writer.WriteElementString("tx_HRB", HRB)
        writer.WriteElementString("tx_UStID", UStID)
        writer.WriteElementString("tx_SteuerNummer", SteuerNummer)
        writer.WriteElementString("tx_Logo", Galnelio.Helper.XML.ImageToXMLString(Logo))
        writer.WriteElementString("tx_MarktpartnerID", MarktpartnerID)
        writer.WriteElementString("tx_VertriebsgesellschaftKuerzel", VertriebsgesellschaftKuerzel)
        writer.WriteElementString("tx_NiederlassungsNummer", NiederlassungsNummer)
        ' The enum is turned into its number by implicit conversion, e.g. Mittig is written as
        ' "1".
        writer.WriteElementString("tx_Druckposition", Druckposition)
        ' XmlConvert writes invariant format, e.g. 0.05 becomes "0.05" whatever the machine's
        ' culture.
        writer.WriteElementString("RabattGestell", XmlConvert.ToString(m_RabattGestell))
        writer.WriteElementString("RabattPVModule", XmlConvert.ToString(m_RabattPVModule))
        writer.WriteElementString("RabattSonstiges", XmlConvert.ToString(m_RabattSonstiges))
        writer.WriteElementString("RabattSpeicher", XmlConvert.ToString(m_RabattSpeicher))
        writer.WriteElementString("RabattWechselrichter", XmlConvert.ToString(m_RabattWechselrichter))
        writer.WriteElementString("MWST", XmlConvert.ToString(m_MWST))


        ' With no value, the element is left out entirely, and ReadXml then leaves the field as it
        ' was.
        If m_LandLaenderfreigabe IsNot Nothing Then
            writer.WriteStartElement("LandLaenderfreigabe")
            m_LandLaenderfreigabe.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

#End Region
End Class
End Namespace
