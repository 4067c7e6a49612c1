Imports System.Globalization

Namespace Galnelio.Helper

    Partial Public Module XML

        ''' <summary>
        ''' Ein Wert als Text, wie die XMLStringTo…-Funktionen ihn lesen (kulturunabhängig; Farben als
        ''' ARGB-Zahl, Datum im Roundtrip-Format, Nothing als leerer Text).
        ''' </summary>
        Public Function ConvertToString(ByVal p_Wert As Object) As String
            If p_Wert Is Nothing Then Return String.Empty
            If TypeOf p_Wert Is Boolean Then Return Global.System.Xml.XmlConvert.ToString(CBool(p_Wert))
            If TypeOf p_Wert Is Date Then Return Global.System.Xml.XmlConvert.ToString(CDate(p_Wert), Global.System.Xml.XmlDateTimeSerializationMode.RoundtripKind)
            If TypeOf p_Wert Is Color Then Return Global.System.Xml.XmlConvert.ToString(CType(p_Wert, Color).ToArgb())
            If TypeOf p_Wert Is Global.System.Enum Then Return p_Wert.ToString()
            Return Convert.ToString(p_Wert, CultureInfo.InvariantCulture)
        End Function

        Public Sub WriteString(ByVal p_writer As Global.System.Xml.XmlWriter, ByVal p_Name As String, ByVal p_Wert As String)
            p_writer.WriteElementString(p_Name, p_Wert)
        End Sub

        Public Sub WriteStartElement(ByVal p_writer As Global.System.Xml.XmlWriter, ByVal p_Name As String)
            p_writer.WriteStartElement(p_Name)
        End Sub

        Public Sub WriteEndElement(ByVal p_writer As Global.System.Xml.XmlWriter)
            p_writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Schreibt die Texte als Element p_Name mit je einem Element Item.
        ''' </summary>
        Public Sub WriteStringArray(ByVal p_writer As Global.System.Xml.XmlWriter, ByVal p_Name As String, ByVal p_Texte As String())
            p_writer.WriteStartElement(p_Name)
            For Each l_Text As String In p_Texte
                p_writer.WriteElementString("Item", l_Text)
            Next
            p_writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Liest, was WriteStringArray geschrieben hat. Der Reader steht auf dem Element der Liste
        ''' oder schon in ihm (auf dem ersten Item); danach steht er hinter dem Ende der Liste.
        ''' </summary>
        Public Function ReadStringArray(ByVal p_reader As Global.System.Xml.XmlReader) As String()
            Dim l_Texte As New List(Of String)
            p_reader.MoveToContent()
            If p_reader.NodeType = Global.System.Xml.XmlNodeType.Element AndAlso p_reader.LocalName <> "Item" Then
                If p_reader.IsEmptyElement Then
                    p_reader.Read()
                    Return l_Texte.ToArray()
                End If
                p_reader.ReadStartElement()
            End If
            Do While p_reader.MoveToContent() = Global.System.Xml.XmlNodeType.Element AndAlso p_reader.LocalName = "Item"
                l_Texte.Add(p_reader.ReadElementString())
            Loop
            If p_reader.NodeType = Global.System.Xml.XmlNodeType.EndElement Then p_reader.ReadEndElement()
            Return l_Texte.ToArray()
        End Function

        ''' <summary>
        ''' Schreibt die Farbe als Element Color (ARGB-Zahl) in das offene Element.
        ''' </summary>
        Public Sub WriteColorToXML(ByVal p_writer As Global.System.Xml.XmlWriter, ByVal p_Name As String, ByVal p_Farbe As Color)
            p_writer.WriteElementString("Color", Global.System.Xml.XmlConvert.ToString(p_Farbe.ToArgb()))
        End Sub

        ''' <summary>
        ''' Liest die Farbe, die WriteColorToXML in das Element geschrieben hat, auf dem der Reader
        ''' steht; danach steht der Reader auf dem Ende dieses Elements.
        ''' </summary>
        Public Function ReadColorToXML(ByVal p_reader As Global.System.Xml.XmlReader, ByVal p_Name As String) As Color
            Dim l_Farbe As Color = Color.Empty
            p_reader.ReadStartElement()
            Do While p_reader.MoveToContent() = Global.System.Xml.XmlNodeType.Element
                If p_reader.LocalName = "Color" Then
                    l_Farbe = Color.FromArgb(XMLStringToInt32(p_reader.ReadElementString(), 0))
                Else
                    p_reader.Skip()
                End If
            Loop
            Return l_Farbe
        End Function

        ''' <summary>
        ''' Schreibt das Objekt (Typ zur Laufzeit) nach p_Pfad (Datei oder Ordner).
        ''' </summary>
        Public Function Serialize(ByVal p_Pfad As String, ByVal p_Objekt As Object, ByVal p_Typ As enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
            Return Serialisation(Of Object).startSerialize(p_Pfad, p_Objekt, p_Typ, p_boOverwrite)
        End Function

        ''' <summary>
        ''' Schreibt das Objekt unter dem Dateinamen p_Dateiname in den Ordner p_Pfad.
        ''' </summary>
        Public Function Serialize(ByVal p_Pfad As String, ByVal p_Dateiname As String, ByVal p_Objekt As Object, ByVal p_Typ As enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
            Return Serialisation(Of Object).startSerialize(Global.System.IO.Path.Combine(p_Pfad, p_Dateiname), p_Objekt, p_Typ, p_boOverwrite)
        End Function

        Public Function XmlSerialize(Of T)(ByVal p_Pfad As String, ByVal p_Objekt As T, ByVal p_Typ As enumSerialisationType, ByVal p_boOverwrite As Boolean) As Boolean
            Return Serialisation(Of T).startSerialize(p_Pfad, p_Objekt, p_Typ, p_boOverwrite)
        End Function

    End Module

End Namespace
