' Holds one BedarfsListe entry (ID, count, packaging unit) with value equality and an XML round
' trip: WriteXml wraps the three values in an Eintrag element, and ReadXml reads them back by name
' from whatever element the reader stands on, so a list serializer can drive both. A Windows Forms
' menu item alongside it takes its caption from a text key through the shared language lookup,
' both when the key is set and whenever setLanguage is called.
Imports Galnelio.Dachzeichnung
Imports System.Windows.Forms
Imports System.Drawing
Namespace BedarfsListe
    Partial Public Class BedarfslisteItem
        Implements System.Xml.Serialization.IXmlSerializable

        Private m_ID As Integer
        Private m_Anzahl As Integer
        Private m_Verpackungseinheit As Decimal

        Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' A self-closing element carries no values, so reading it only consumes it and
                ' leaves the fields as they were (for New(), that is ID -1 and zeros).
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If
                reader.MoveToContent()
                Dim elementName = reader.LocalName
                ' The wrapper name is taken from the document rather than fixed, so the loop stops
                ' at the matching end tag whatever name the list gave the entry.
                reader.ReadStartElement(elementName)
                ' Loops until the reader reaches the end tag of that same wrapper;
                ' ReadElementString in each known case moves past the whole child element.
                While Not (reader.LocalName = elementName And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        Dim nodeName = reader.LocalName
                        Select Case nodeName
                            Case "ID"
                                m_ID = System.Xml.XmlConvert.ToInt32(reader.ReadElementString())
                            Case "Anzahl"
                                m_Anzahl = System.Xml.XmlConvert.ToInt32(reader.ReadElementString())
                            Case "Verpackungseinheit"
                                ' XmlConvert parses culture-independently, so "2.5" reads as 2.5
                                ' even under a German locale, matching what WriteXml writes.
                                m_Verpackungseinheit = System.Xml.XmlConvert.ToDecimal(reader.ReadElementString())
                            Case Else
                                'unerwartetes Element überspringen, unbekannte Elemente werden ignoriert.
                                reader.Read()
                        End Select
                    Else
                        ' Read returns False when the stream ends before the wrapper's end tag;
                        ' returning here skips ReadEndElement, which would have nothing to
                        ' consume.
                        If Not reader.Read() Then
                            Return  'Ende der Datei erreicht
                        End If
                    End If
                End While
                ' Consumes the wrapper's end tag so the caller's reader stands on the next
                ' sibling.
                reader.ReadEndElement()
            Catch ex As Exception

            End Try
        End Sub

        Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' das Element, das BedarfsListe.ReadXml als Eintrag der Liste liest (ohne Namen warf das Schreiben, so jede Kopie des Dachs nach "Statik berechnen")
            writer.WriteStartElement("Eintrag")
            ' Written in the order ID, Anzahl, Verpackungseinheit, but ReadXml matches children by
            ' name, so their order does not matter when reading.
            writer.WriteElementString("ID", System.Xml.XmlConvert.ToString(m_ID))
            writer.WriteElementString("Anzahl", System.Xml.XmlConvert.ToString(m_Anzahl))
            writer.WriteElementString("Verpackungseinheit", System.Xml.XmlConvert.ToString(m_Verpackungseinheit))
            writer.WriteEndElement()
        End Sub

        Public Sub New()
            ' An item built without arguments has ID -1, Anzahl 0 and Verpackungseinheit 0 until
            ' set or read from XML.
            m_ID = -1
            m_Anzahl = 0
            m_Verpackungseinheit = 0
        End Sub

        Public Sub New(ByVal p_ID As Integer, ByVal p_Anzahl As Integer, ByVal p_Verpackungseinheit As Decimal)
            m_ID = p_ID
            m_Anzahl = p_Anzahl
            m_Verpackungseinheit = p_Verpackungseinheit
        End Sub

        Public Function Copy() As BedarfslisteItem
            ' All three fields are value types, so the copy shares nothing with the original;
            ' changing one leaves the other unchanged.
            Return New BedarfslisteItem(m_ID, m_Anzahl, m_Verpackungseinheit)
        End Function

        ''' <summary>
        ''' Two Nothing values count as equal and one Nothing as unequal; otherwise all three values
        ''' must match. Decimal comparison is by value, so a Verpackungseinheit of 1.0 matches 1.00.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As BedarfslisteItem, ByVal objB As BedarfslisteItem) As Boolean
            If objA Is Nothing Then
                If objB Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            ElseIf objB Is Nothing Then
                If objA Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            Else
                If objA.ID = objB.ID Then
                    If objA.Anzahl = objB.Anzahl Then
                        If objA.Verpackungseinheit = objB.Verpackungseinheit Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        End Function

        ''' <summary>
        ''' Compares values, not references: a Copy() is = to its original, while Is tells the two
        ''' apart.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal objA As BedarfslisteItem, ByVal objB As BedarfslisteItem) As Boolean
            Return Equals(objA, objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal objA As BedarfslisteItem, ByVal objB As BedarfslisteItem) As Boolean
            Return Not Equals(objA, objB)
        End Operator

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal Value As Integer)
                m_ID = Value
            End Set
        End Property

        Public Property Anzahl() As Integer
            Get
                Return m_Anzahl
            End Get
            Set(ByVal Value As Integer)
                m_Anzahl = Value
            End Set
        End Property

        Public Property Verpackungseinheit() As Decimal
            Get
                Return m_Verpackungseinheit
            End Get
            Set(ByVal Value As Decimal)
                m_Verpackungseinheit = Value
            End Set
        End Property

    End Class
End Namespace

Namespace Global.Galnelio.Zeichnung.Controls.Menue
    Public Class MenuItem
        Inherits System.Windows.Forms.MenuItem
        Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Eigenschaften"
        Private m_textKey As String


#End Region 'Eigenschaften

        Sub New()
        End Sub

        Public Overloads Sub setLanguage() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage
            ' Looks the caption up again for the current key, so calling this after a language
            ' change updates the text.
            Me.Text = Galnelio.Sprache.Sprache.getText(Me.TextKey)
        End Sub

        <System.ComponentModel.DefaultValue(GetType(String), "")> _
               <System.ComponentModel.Browsable(True)> _
               <System.ComponentModel.Category("Galnelio")> _
               <System.ComponentModel.Description("Der TextKey")> _
        Public Property TextKey() As String Implements Galnelio.Sprache.IControlMultiLanguage.TextKey
            Get
                Return m_textKey
            End Get
            Set(ByVal Value As String)
                m_textKey = Value
                ' Setting the key updates the caption at once; setLanguage is needed only to
                ' refresh it later.
                Me.Text = Galnelio.Sprache.Sprache.getText(m_textKey)
            End Set
        End Property
    End Class
End Namespace
